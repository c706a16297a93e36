''' <summary>
''' Opens files through classic Visual Basic file numbers, asking the user before an existing file
''' is overwritten or a missing one is created, and turns runtime file errors into German message
''' boxes. Fileopener is the entry point: when Confirm is set it checks for the file with Dir,
''' renames an existing target to a .BAK name before overwriting in mode 1, offers to create a
''' missing file, then takes a FreeFile number and opens it in the mode chosen by the SAVEFILE to
''' BINARYFILE constants. Its error handler asks FileErrors what to do, retrying the failed
''' statement on code 0 and otherwise returning 0, meaning no file is open. cdr switches to the
''' drive and directory of a path, using dirp to drop a trailing backslash. Fileopener also sets the
''' shared maxlen, which is the record length for random-access opens.
''' </summary>
Module modFileFunc
    'PUBLIC:
    Public Const NUMBOXES As Short = 5&     'Anzahl ChoiceBoxes in FileSave und FileOpen

    ''' <summary>
    ''' SAVEFILE has the same value as REPLACEFILE, and Fileopener checks for overwriting with the
    ''' literal 1, so this value must stay 1.
    ''' </summary>
    Public Const SAVEFILE As Short = 1&     'wird statt 0 verwendet, um klarzustellen, dass
    Public Const LOADFILE As Short = 2&     ' das newFlag kein boolescher Parameter ist.

    'Parameter für die SaveFile:
    Public Const REPLACEFILE As Short = 1
    'Parameter für die LoadFile:
    Public Const READFILE As Short = 2

    'Globale maximale Recordlänge
    Public maxlen As Short

    'Parameter für die Open-Prozedur:
    Public Const ADDTOFILE As Short = 3
    ''' <summary>
    ''' The mode values 1 to 5 must stay distinct, because Fileopener picks the open mode by
    ''' matching them, and any other value makes it return 0.
    ''' </summary>
    Public Const RANDOMFile As Short = 4
    Public Const BINARYFILE As Short = 5

    'VB-Fehler, bei denen File-Prozeduren zurückgehen
    Public Const Err_DeviceUnavailable As Short = 68
    Public Const Err_DiskNotReady As Short = 71
    Public Const Err_FileAlreadyExists As Short = 58
    Public Const Err_TooManyFiles As Short = 67
    Public Const Err_RenameAcrossDisks As Short = 74
    Public Const Err_Path_FileAccessError As Short = 75
    Public Const Err_DeviceIO As Short = 57
    Public Const Err_DiskFull As Short = 61
    Public Const Err_BadFileName As Short = 64
    Public Const Err_BadFileNameOrNumber As Short = 52
    Public Const Err_FileNotFound As Short = 53
    Public Const Err_PathDoesNotExist As Short = 76
    Public Const Err_BadFileMode As Short = 54
    Public Const Err_FileAlreadyOpen As Short = 55
    Public Const Err_InputPastEndOfFile As Short = 62

    'Buttons für MsgBox-Prozedur
    Public Const MB_EXCLAIM As Short = 48
    Public Const MB_STOP As Short = 16

    Public Const FileCancel As Short = 32755

    Public Const Eins As Short = 1S

    ''' <summary>
    ''' Errors from ChDrive, Dir or ChDir are shown in a message box and not passed to the caller.
    ''' </summary>
    Sub cdr(ByRef path As String)

        On Error GoTo cbErr

        Dim IndexColon As Integer
        ' If a drive/letter was  included in the path,
        ' select that drive.
        IndexColon = InStr(path, ":")
        ' For "C:\Data" the colon is at position 2, so ChDrive gets "C:"; a colon at position 1 or
        ' none leaves the drive unchanged.
        If IndexColon > 1 Then ChDrive(Left(path, 2))
        ' If path is not null , select that directory
        If Dir(path, FileAttribute.Directory) <> "" And CurDir() & "\" <> path Then
            ' Because path is passed ByRef through cdr and dirp, the caller's string also loses
            ' its trailing backslash.
            ChDir(dirp(path))
        End If

        Exit Sub

cbErr:
        Dim msg As String
        msg = "Falscher Fehler" & Err.Number & " " & Erl()
        Select Case Err.Number
            Case Err_DeviceUnavailable
                msg = "Dieses Laufwerk ist nicht verfügbar"
            Case Err_DiskNotReady
                msg = "DiskNotReady"
            ' Error 5 is what a bad drive letter in ChDrive raises.
            Case 5
                msg = "InvalidDriveLetter"
        End Select
        MsgBox(msg)
    End Sub


    ''' <summary>
    ''' Removes at most one trailing backslash and writes the result back into the caller's
    ''' variable: "C:\A\" becomes "C:\A". An empty string is left unchanged.
    ''' </summary>
    Function dirp(ByRef path As String) As String
        If Right(path, 1) = "\" Then
            path = Left(path, Len(path) - 1)
        End If
        Return path
    End Function
    ' Check, if any erros while calling funcitons belonging
    ' to files or devises. Ask, if they changed something.
    Function FileErrors(ByRef errVal As Integer) As Short
        Dim msg As String
        Dim buttons As Short

        buttons = MB_EXCLAIM
        Select Case errVal
            Case Err_DeviceUnavailable
                msg = "Dieses Gerät scheint nicht verfügbar zu sein."
                ' Only this case offers Retry, so it is the only one that can make Fileopener
                ' repeat the failing statement.
                buttons = MB_EXCLAIM + vbRetryCancel
            Case Err_DiskNotReady
                msg = "Der Datenträger ist nicht bereit."
            Case Err_DeviceIO
                msg = "Beim Zugriff auf das Gerät ist ein E/A-Fehler aufgetreten."
            Case Err_DiskFull
                msg = "Der Datenträger ist voll."
            Case Err_BadFileNameOrNumber, Err_BadFileName
                msg = "Dieser Dateiname ist nicht zulässig."
            Case Err_PathDoesNotExist
                msg = "Dieser Pfad ist nicht vorhanden."
            Case Err_BadFileMode
                msg = "Die Datei kann für diese Zugriffsart nicht geöffnet werden."
            Case Err_FileAlreadyOpen
                msg = "Die Datei ist bereits geöffnet."
            Case Err_InputPastEndOfFile
                msg = "Diese Datei hat eine nicht-standardmäßige "
                msg = msg & "Dateiendemarke, oder es wurde versucht, ."
                msg = msg & "über das Dateiende hinauszulesen."
            ' Unlisted errors show the runtime's own error text and return 3 without a second box.
            Case Else
                MsgBox(ErrorToString(errVal))
                Return 3
        End Select
        Select Case MsgBox(msg, buttons, "Dateifehler")
            ' Erneut
            Case vbRetry
                Return 0
                ' Ignorieren
            Case vbIgnore
                Return 1
                'OK und Abbrechen
            Case vbOK, vbCancel, vbAbort
                Return 2
            Case Else
                Return 3
        End Select
    End Function

    ' sorgt dafür, dass vor dem Anlegen einer neuen Datei nachgefragt wird.
    ' Der BAK-check wird von MS-WORD DOS übernommen.
    '  Auch beim überschreiben werden die Bak-regeln eingehalten.
    ' Die Vorhergehende Datei wird bei reinem speichern mit der Endung Bak versehen.
    ' Er fragt nach, ob ein existierendes File überschrieben werden darf.
    Function Fileopener(ByRef NewFileName As String, ByRef Mode As Short, ByRef Confirm As Boolean) As Integer

        On Error GoTo ErrorHandler

        Dim exists As Boolean
        Dim msg As String
        Dim freie As Integer
        Dim rueck As Short
        Const MAXRECLEN As Short = 1000

        ' maxlen is reset on every call, before any open, so random-access files always get
        ' records of 1000 bytes.
        maxlen = MAXRECLEN

        If Confirm Then
            If Dir(NewFileName) = "" Then
                exists = False
            Else
                exists = True
            End If

            If Mode = 1 And exists Then
                msg = "Soll der Inhalt von " & NewFileName & "ersetzt werden?"
                If MsgBox(msg, vbYesNo, "Datei ersetzen?") = vbNo Then
                    Return 0
                Else
                    Dim BakName As String, PtPos As Integer
                    ' "C:\D\a.txt" gives "C:\D\a.BAK"; for "C:\D.x\file" the dot comes before the
                    ' last backslash, so ".BAK" is appended instead.
                    PtPos = InStrRev(NewFileName, ".")
                    If PtPos > InStrRev(NewFileName, "\") Then
                        BakName = Left(NewFileName, PtPos) & "BAK"
                    Else
                        BakName = NewFileName & ".BAK"
                    End If
                    ' An old backup is deleted first because Rename fails when the target name
                    ' already exists.
                    If Dir(BakName) <> "" Then Kill(BakName)
                    Rename(NewFileName, BakName)
                End If
            End If

            If Not exists Then
                msg = "Die Datei  " & NewFileName & "  existiert nicht. "
                msg = msg & vbCr & "Möchten Sie sie erstellen?"
                If MsgBox(msg, vbYesNo, "Datei erstellen?") = vbNo Then _
                    Return 0
                ' Input mode cannot create a file, so an empty one is made by opening for Output
                ' and closing it.
                If Mode = LOADFILE Then
                    freie = FreeFile()
                    FileOpen(freie, NewFileName, OpenMode.Output)
                    FileClose(freie)
                End If
            End If
        End If

        freie = FreeFile()

        Select Case Mode
            Case SAVEFILE
                FileOpen(freie, NewFileName, OpenMode.Output)
            Case LOADFILE
                FileOpen(freie, NewFileName, OpenMode.Input)
            Case ADDTOFILE
                FileOpen(freie, NewFileName, OpenMode.Append)
            Case BINARYFILE
                FileOpen(freie, NewFileName, OpenMode.Binary)
            Case RANDOMFile
                FileOpen(freie, NewFileName, OpenMode.Random, , OpenShare.Shared, maxlen)
            Case Else
                Return 0
        End Select

        Return freie

ErrorHandler:
        If Err.Number = 76 Then
        End If
        ' Any failing step, including Kill and Rename, ends up here.
        rueck = FileErrors(Err.Number)
        Select Case rueck
            Case 0
                ' Resume runs the failed statement again, so a Retry repeats the same rename or
                ' open.
                Resume
        End Select
        Return 0
    End Function

End Module
