' Startup and tree-loading code for the main window. frmMain_Load runs the info and license
' dialogs and an OS check, then calls initialize once. initialize sets up logging and settings,
' may copy the database to the personal folder, finds and opens the database, binds the helper
' forms, and then loads favorites, the medication tree and the language texts. The first window
' (no _Parent) uses the shared default form instances and opens the database. Child windows create
' their own form instances instead. InitTreeBydtMed and InitTreeBydt turn a table of IDs into an
' OR filter for initTreeviewT. The shared state is Initialized, gStatus, Number and LangSettings.
Option Compare Text
Option Strict Off
Option Explicit On
Imports System.Data.SQLite
Imports System.IO

Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds a filter such as "ID = 3 OR ID = 7 OR ID = 12" from the IDs in dtMed, in row order,
    ''' and passes it to initTreeviewT as the second filter argument so the tree shows only those
    ''' medications. Exceptions propagate to the caller, and AddToLastNewQuery is always False here.
    ''' </summary>
    Sub InitTreeBydtMed(ByRef dtMed As dsRep.MedikamenteDataTable, Optional ByVal DontSelectSymptoms As Boolean = False, Optional ByVal NewQuery As Boolean = False)
        gStatus = "frmMain.InitTreeBydtMed Start"
        Dim drMed As dsRep.MedikamenteRow
        Dim bFirst As Boolean
        Dim iMed As Integer

        Dim strList = ""
        Dim tv As TreeView = tvMed

        ' An empty table is refused before the loop, since it would leave strList empty.
        If dtMed.Rows.Count = 0 Then Throw New ApplicationException("frmMain.InitTreeBydtMedCollection contains no Data  ")

        bFirst = True
        For Each drMed In dtMed
            iMed = drMed.ID
            ' bFirst keeps " OR " off the front of the first clause.
            If bFirst Then
                strList = "ID = " & CStr(iMed)
            Else
                strList = strList & " OR ID = " & CStr(iMed)
            End If
            bFirst = False
            ' mCancel is checked after the current ID has been appended, so a cancel keeps the IDs
            ' gathered so far, including this one.
            If mCancel Then Exit For
        Next
        initTreeviewT(tv, False, "", strList, "", DontSelectSymptoms, NewQuery, False)
    End Sub
    ''' <summary>
    ''' Same filter building as InitTreeBydtMed, but it reads "ID" from any DataTable and passes
    ''' AddToLastNewQuery through. Every error, including the empty-table exception, is shown in a
    ''' message box instead of propagating.
    ''' </summary>
    Sub InitTreeBydt(ByRef dt As DataTable, Optional ByVal DontSelectSymptoms As Boolean = False, Optional ByVal NewQuery As Boolean = False, Optional ByVal AddToLastNewQuery As Boolean = False)
        gStatus = "frmMain.InitTreeBydtMed Start"
        Dim drMed As DataRow
        Dim bFirst As Boolean
        Dim iMed As Integer

        Dim strList = ""
        Dim tv As TreeView = tvMed
        Try
            If dt.Rows.Count = 0 Then Throw New ApplicationException("frmMain.InitTreeBydtMedTable contains no Data  ")

            bFirst = True
            For Each drMed In dt.Rows
                ' CInt throws on a DBNull or non-numeric ID; the Catch below reports it.
                iMed = CInt(drMed.Item("ID"))
                If bFirst Then
                    strList = "ID = " & CStr(iMed)
                Else
                    strList = strList & " OR ID = " & CStr(iMed)
                End If
                bFirst = False
                If mCancel Then Exit For
            Next
            initTreeviewT(tv, False, "", strList, "", DontSelectSymptoms, NewQuery, AddToLastNewQuery)
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' A right-click on a favorite entry remembers it in _SelMenuFav and opens the edit dialog for
    ''' that same entry.
    ''' </summary>
    Private Sub colMenus_MenuContextMenu(ByRef Sender As Object, ByRef e As clscolMenus.MenuContextEventArgs) Handles colMenus.MenuContextMenu
        _SelMenuFav = e.clsMenu
        _frmEditFav.EditFav(e.clsMenu)
    End Sub
    ''' <summary>
    ''' Dispatches a favorite menu click on the entry's sName, matched with Like, which is
    ''' case-insensitive under Option Compare Text. Names that match none of the three patterns do
    ''' nothing.
    ''' </summary>
    Private Sub colMenus_Menuselect(ByRef Sender As Object, ByRef e As clscolMenus.MenuSelectEventArgs) Handles colMenus.Menuselect
        On Error GoTo ErrHandler
        gStatus = "frmMain.colMenus_Menuselect Start"

        ' "FavFldr*Med*" matches any name that starts with FavFldr and contains Med later, for
        ' example "FavFldr2Med15".
        If e.clsMenu.sName Like "FavFldr*Med*" Then
            Dim medRow As dsRep.MedikamenteRow = e.clsMenu.MedRow
            If medRow IsNot Nothing Then
                ' Medication nodes are keyed "Med" plus the ID, so ID 42 is found as "Med42" at
                ' any depth. UBound of an empty array is -1, which means not found. A value of 0
                ' means exactly one match, and more than one match is raised as an error.
                Dim tnn() As TreeNode = tvMed.Nodes.Find("Med" & medRow.ID, True)
                If UBound(tnn) < 0 Then
                    MsgBox(GetLang("MedNotFound", "Medikament wurde nicht gefunden!" & vbNewLine & "Bitte auf aktualisieren klicken", "general"))
                    Exit Sub
                ElseIf UBound(tnn) = 0 Then
                    Dim tn = tnn(0)
                    If (tn IsNot Nothing) Then
                        ' EnsureVisible expands the parent nodes and scrolls before the node is
                        ' selected and expanded.
                        tn.EnsureVisible()
                        tn.TreeView.SelectedNode = tn
                        tn.Expand()
                    End If
                Else
                    Throw New ApplicationException("frmMain.colMenus_MenuselectDouble MedNode! MedRow" & medRow.ID)
                End If
            Else
                Throw New ApplicationException("ErrfrmMain_mnuFav0_ClickInvalidMedRow frmMain.colMenus_Menuselect ungültiger Favoriten-Eintrag MedRow=0")
            End If
        ElseIf e.clsMenu.sName Like "fldrAddFAv*" Then
            AddFavorite(e.clsMenu)
        ElseIf e.clsMenu.sName Like "fldrAddFldr*" Then
            addFolder(e.clsMenu)
        End If
        Exit Sub
' Both thrown exceptions and runtime errors land here. The last gStatus shows how far the method
' got before RaiseError reports it.
ErrHandler:
        Dim tn2 As TreeNode = Nothing
        Dim strError = "Status: " & gStatus & " //Fehler in frmMain.colMenus_Menuselect" & MakeErrText(Err)
        gStatus = "xxxErrHandler"
        RaiseError(-2147220095, strError, APPVersion())
    End Sub
    Private Sub frmMain_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Activated
        On Error GoTo ErrHandler

        ' gNoMsgBox is raised only for the body of the handler and always lowered before a normal
        ' exit.
        gNoMsgBox = True
        gStatus = "frmMain.Form_Activate Start"

        gNoMsgBox = False
        Exit Sub
ErrHandler:
        Dim strError = "Status: " & gStatus & vbNewLine & "Fehler in frmMain.Form_Activate" & vbNewLine & MakeErrText(Err)

        My.Application.Log.WriteEntry(strError, TraceEventType.Error)
        gStatus = "xxxErrHandler"
        ' Abort ends the process at once with End; Retry and Ignore both just leave the handler.
        If MsgBox(strError, MsgBoxStyle.Critical + MsgBoxStyle.AbortRetryIgnore, "Fehler! in Programmversion " & APPVersion()) = MsgBoxResult.Abort Then End

    End Sub

    Private Sub frmMain_Load(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles MyBase.Load
        ' The match is case-sensitive and may appear anywhere in the command line.
        gDebug = Command().IndexOf("--debug") <> -1
        ' Only the first window reads the language setting and links itself to frmInfo.
        If _Parent Is Nothing Then
            Language(False) = GetSetting("nordevel", "Settings", "Language", "Deutsch")
            frmInfo._frmMain = Me
        End If
        If _Parent Is Nothing Then
            ' The flag is kept True while frmInfo is initialised and possibly shown here, and is
            ' reset afterwards.
            frmInfo.blnDontCallInitlang = True
            frmInfo.InitLang()
            ' The dialogs appear when the stored version differs from the running one, when the
            ' license was never accepted, or when "-l" appears anywhere in the command line. InStr
            ' with Text compare also matches "-L" and longer arguments that contain "-l".
            If GetSetting("nordevel", "Settings", "frmInfo", "") <> APPVersion() Or InStr(Command(), "-l", CompareMethod.Text) <> 0 Or GetSetting("nordevel", "License", "accepted", "No") = "No" Then
                frmInfo.ShowDialog()
                ' Only No counts as a refusal. Any other result records acceptance and stores the
                ' current version, so the dialogs stay hidden until the version changes.
                If frmLicense.ShowDialog() = Windows.Forms.DialogResult.No Then
                    SaveSetting("nordevel", "License", "accepted", "No")
                    Close()
                    Exit Sub
                Else
                    SaveSetting("nordevel", "Settings", "frmInfo", APPVersion())
                    SaveSetting("nordevel", "License", "accepted", "Yes")
                End If
            End If
            frmInfo.blnDontCallInitlang = False
        End If

        ' The warning appears on a 64-bit system or on any platform other than the three Win32
        ' IDs. It only informs the user, and startup continues.
        If clsWin64.Is64Bit() OrElse (Environment.OSVersion.Platform <> PlatformID.Win32NT _
            AndAlso Environment.OSVersion.Platform <> PlatformID.Win32S _
            AndAlso Environment.OSVersion.Platform <> PlatformID.Win32Windows) _
        Then
            MessageBox.Show(GetLang("WrongOS32", "Dieses Programm ist nur für die 32Bit Version von Windows geeignet!" & vbNewLine & "Bitte installieren sie die 64 Bit Version des Programms bzw. die Mono version!", Me), "Wrong OS", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If

        ' A BadImageFormatException ends the process after its message is shown. Any other error
        ' goes to HandleError, and loading carries on.
        If Not Initialized Then
            Try
                initialize()
            Catch ex As BadImageFormatException
                MsgBox(ex.Message)
                End
            Catch ex As Exception
                HandleError(ex, "frmMain.frmMain_Load")
            End Try
            tvMed.ShowNodeToolTips = False
        End If
        ContextMenuStrip = Nothing
        ContextMenu = Nothing
        If _frmSymptome IsNot Nothing Then _frmSymptome.Text = GetLang("Text", "Symptome", "frmSymptome") & Number
        ' The form is scaled to its font after the first Resize, which scales the tree past the
        ' client area; it is fitted once more here.
        frmMain_Resize(Me, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Configures logging, menu state and the database location, opens the database for the first
    ''' window, and binds the helper forms. It then loads favorites, the full medication tree and
    ''' the language texts, in that order.
    ''' </summary>
    Protected Friend Sub initialize()
        gStatus = "frmMain.Initialize Start"
        Dim newDir As String
        Dim filename As String = ""
        Dim dbPath As String = ""
        Dim bInit As Boolean

        ' Initialized is set before the work starts, so a re-entrant call made while a dialog
        ' below is open returns at once. It stays True even if a later step fails.
        If Initialized Then Exit Sub
        Initialized = True
        Try
            My.Application.Log.DefaultFileLogWriter.BaseFileName = Path.Combine(My.Application.Info.DirectoryPath, "Nordevel.Net.T.SQLite")
            My.Application.Log.WriteEntry("Nordevel.Net.T started. Version: " & APPVersion() & ". Date: " & Now.ToString)
        Catch ex As Exception
            MsgBox(GetLang("OpenLogErr", "Error opening Log! ", "general") & MakeErrText(ex, ""))
        End Try
        mnuMain.ImageList = IL
        Timer1.Enabled = False
        Timer1.Interval = 100
        Timer2.Enabled = False
        Timer2.Interval = 100
        mnuLangNewLanguage.Tag = GetSetting("nordevel", "Settings", "New Language", "New Language")
        mnuLangNewLanguage.Text = mnuLangNewLanguage.Tag
        mnuAutoSelectSymptoms.Checked = CBool(GetSetting("nordevel", "Settings", "AutoSelectSymptoms", CStr(True)))

        gStatus = "frmMain.Initialize Get Setting"

        ' By default the database is "RepLite.sqlite" in the application directory. "-d" forces
        ' the application directory; otherwise "-p" forces a fixed directory.
        newDir = GetSetting("nordevel", "Settings", "DBPath", My.Application.Info.DirectoryPath)
        filename = GetSetting("nordevel", "Settings", "DBFilename", "RepLite.sqlite")

        mnuSettingsVglFast.Checked = CBool(GetSetting("nordevel", "Settings", "mnuSettingsVglFast", CStr(True)))
        mnuSettingsVglSlow.Checked = CBool(GetSetting("nordevel", "Settings", "mnuSettingsVglSlow", CStr(False)))
        If ParseCommandLineArgs("-d", "") Then
            newDir = My.Application.Info.DirectoryPath
        ElseIf InStr(1, Command(), "-p", CompareMethod.Text) <> 0 Then
            newDir = "d:\programme\nordevel"
        End If
        Dim appTextDir = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData)
        ' InStrRev gives the 1-based position of the last separator, and Left(idx - 1) cuts it and
        ' the last folder off. So "...\AppData\Local" becomes "...\AppData".
        Dim idx = InStrRev(appTextDir, Path.DirectorySeparatorChar, , CompareMethod.Text)
        appTextDir = Strings.Left(appTextDir, idx - 1)
        ' The copy is offered only when the database directory lies under that folder and no
        ' earlier offer was recorded. DatabaseCopied is set to True whatever the answer, so the
        ' question is asked once.
        If newDir.IndexOf(appTextDir) <> -1 And GetSetting("nordevel", "Settings", "DatabaseCopied", CStr(False)) = CStr(False) Then
            If MsgBox(GetLang("CopyToPersonal", "Möchten Sie dass die Datenbank in den Ordner Eigene Dateien kopiert werden?", Me), MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                Dim pers = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Personal), "Nordevel")
                Dim filep As String
                filep = Path.Combine(newDir, filename)
                gStatus = "frmMain.Initialize TestPath"
                Try
                    gStatus = "frmMain.Initialize mkdir"
                    If Not Directory.Exists(pers) Then MkDir(pers)
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try

                gStatus = "frmMain.Initialize Filecopy"
                Try
                    ' An existing copy is replaced only on Yes. No, or any failure in the Try,
                    ' sets bInit and keeps the old DBPath. SetAttr with vbNormal clears the
                    ' read-only attribute so the copy can be written.
                    If File.Exists(Path.Combine(pers, filename)) Then
                        If MsgBox(GetLang("Overwrite", "Die Datei existiert bereits! Überschreiben?", Me), MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                            File.Delete(Path.Combine(pers, filename))
                            File.Copy(filep, Path.Combine(pers, filename))
                            filep = Path.Combine(pers, filename)
                            SetAttr(filep, vbNormal) 'Attribut Schreibgeschützt löschen
                        Else
                            bInit = True
                        End If
                    Else
                        File.Copy(filep, Path.Combine(pers, filename))
                        filep = Path.Combine(pers, filename)
                        SetAttr(filep, vbNormal) 'Attribut Schreibgeschützt löschen
                    End If
                Catch ex As Exception
                    MsgBox(ex.Message)
                    bInit = True
                End Try
                ' Only a successful copy moves DBPath to the personal folder.
                If Not bInit Then
                    gStatus = "frmMain.Initialize SaveSetting"
                    SaveSetting("nordevel", "Settings", "DBPath", pers)
                    newDir = pers
                End If
            End If
            SaveSetting("nordevel", "Settings", "DatabaseCopied", CStr(True))
        End If

        ' The first window tries newDir plus filename, then "RepLite.sqlite" in the application
        ' directory, then a file dialog. If no file is found, the process ends. Child windows skip
        ' the database and get their own form instances.
        If _Parent Is Nothing Then
            mnuShowParent.Enabled = False
            Text = Text & " " & Number
            ' Dir returns "" when the path does not exist.
            If Dir(Path.Combine(newDir, filename)) = "" Then

                newDir = My.Application.Info.DirectoryPath
                filename = "RepLite.sqlite"
                If Dir(Path.Combine(newDir, filename)) = "" Then

                    cdlg1Open.FileName = ""
                    cdlg1Open.CheckFileExists = True
                    cdlg1Open.CheckPathExists = True
                    cdlg1Open.InitialDirectory = My.Application.Info.DirectoryPath
                    cdlg1Open.Title = GetLang("DatabaseNotFoundPlsSel", "Datenbank nicht gefunden! Bitte auswählen!", "general")
                    cdlg1Open.ShowDialog()
                    If cdlg1Open.FileName <> "" Then
                        If Dir(cdlg1Open.FileName) <> "" Then
                            dbPath = cdlg1Open.FileName
                        End If
                    End If
                Else
                    dbPath = Path.Combine(newDir, filename)
                End If
            Else
                dbPath = Path.Combine(newDir, filename)
            End If
            gStatus = "frmMain.InitializeOpen DB"
            If dbPath <> "" Then
                OpenDatabase(dbPath)
            Else
                MessageBox.Show(GetLang("DatabaseNotFound", "Datenbank nicht gefunden", "general"), My.Application.Info.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly, False)
                Close()
                End
            End If
            ' One of SetExistingForms or CreateNewForms must run before InitLang, because InitLang
            ' calls InitLang on every _frm field.
            SetExistingForms()
        Else
            mnuShowParent.Enabled = True
            mnuInstances.Visible = False
            Text = Text & " " & Number
            CreateNewForms()
        End If

        InitClasses()
        gStatus = "frmMain.InitializeInitFav"
        InitFav()
        ' Empty filter arguments plus "NAME ASC" load every medication sorted by name.
        initTreeviewT(tvMed, False, "", "", "NAME ASC", False, False, False)
        If _Parent Is Nothing Then
            InitLang()
            ' Runs the same info and license check as frmMain_Load, now after the language texts
            ' have been applied.
            If GetSetting("nordevel", "Settings", "frmInfo", "") <> APPVersion() _
                Or InStr(Command(), "-l", CompareMethod.Text) <> 0 _
                Or GetSetting("nordevel", "License", "accepted", "No") = "No" _
            Then
                frmInfo.ShowDialog()
                If frmLicense.ShowDialog() = Windows.Forms.DialogResult.No Then
                    SaveSetting("nordevel", "License", "accepted", "No")
                    Close()
                    Exit Sub
                Else
                    SaveSetting("nordevel", "Settings", "frmInfo", APPVersion())
                    SaveSetting("nordevel", "License", "accepted", "Yes")
                End If
            End If
        End If

        Initialized = True
    End Sub
    ''' <summary>
    ''' The first window binds its fields to the default form instances, so anything else that uses
    ''' those default names sees the same objects.
    ''' </summary>
    Private Sub SetExistingForms()
        _frmSymptome = frmSymptome
        _frmAddLS = frmAddLS
        _frmAddMed = frmAddMed
        _frmAddSympt = frmAddSympt
        _frmEditFav = frmEditFav
        _frmImportDB = frmImportDB
        _frmImportDBMDB = frmImportDBMDB
        _frmImportText = frmImportText
        _frmSearch = frmSearch
        _frmSearch2 = frmSearch2
        _frmSearchText = frmSearchText
        _frmSRLSS = frmSRLSS
    End Sub
    ''' <summary>
    ''' Each child window gets its own instances. Its symptom form title carries the window Number
    ''' so the windows can be told apart.
    ''' </summary>
    Private Sub CreateNewForms()
        _frmSymptome = New frmSymptome
        _frmSymptome.Text = _frmSymptome.Text & " " & Number
        _frmAddLS = New frmAddLS
        _frmAddMed = New frmAddMed
        _frmAddSympt = New frmAddSympt
        _frmEditFav = New frmEditFav
        _frmImportDB = New frmImportDB
        _frmImportDBMDB = New frmImportDBMDB
        _frmImportText = New frmImportText
        _frmSearch = New frmSearch
        _frmSearch2 = New frmSearch2
        _frmSearchText = New frmSearchText
        _frmSRLSS = New frmSRLSS
    End Sub
    ''' <summary>
    ''' Applies the current language to this window and to its helper forms. For the first window,
    ''' it also applies it to the shared dialogs and to every window in FrmsMain, so one language
    ''' switch reaches all windows.
    ''' </summary>
    Friend Sub InitLang()

        ' The XML language file is loaded once for the whole application, by the first window
        ' only.
        If _Parent Is Nothing AndAlso LangSettings Is Nothing Then
            LangSettings = New Xml.XmlDocument
            LangSettings.Load(Path.Combine(My.Application.Info.DirectoryPath, "NordevelLangSettings.XML"))
        End If

        modGlobal.InitLang(Me, 0)

        ' For example "Nordevel.Net.T.chm" for Deutsch and "Nordevel.Net.T.English.chm" for English.
        Help.HelpNamespace = "Nordevel.Net.T." & If(Language(True) = "Deutsch", "", Language(True) & ".") & "chm"

        strUndefined = GetLang("strUndefined", "_undefiniert", "general")


        cdlg1Open.Filter = GetLang("cdlg1OpenFilter", cdlg1Open.Filter, Me)

        Dim kt As dsRep.KoerperTeileRow
        Try
            ' Any exception from the lookup counts as no row, so a missing table or row is
            ' skipped.
            kt = _clsdbRep.KoerperTeile.FindByID(0)
        Catch
            kt = Nothing
        End Try
        If kt IsNot Nothing Then
            ' The name is written only when it differs, so a row whose text already matches stays
            ' unchanged.
            If Not kt.Name.Equals(strUndefined) Then kt.Name = strUndefined
        End If

        mnuLangGerman.Checked = False
        mnuLangEnglish.Checked = False
        mnuLangNewLanguage.Checked = False
        ' Any language other than Deutsch or English checks the user-defined language entry.
        If Language(True) = "Deutsch" Then
            mnuLangGerman.Checked = True
        ElseIf Language(True) = "English" Then
            mnuLangEnglish.Checked = True
        Else
            mnuLangNewLanguage.Checked = True
        End If
        _frmAddLS.InitLang()
        _frmAddMed.InitLang()
        _frmAddSympt.InitLang()
        _frmEditFav.InitLang()
        _frmImportDB.InitLang()
        _frmImportDBMDB.InitLang()
        _frmImportText.InitLang()
        _frmSearch.InitLang()
        _frmSearch2.InitLang()
        _frmSearchText.InitLang()
        _frmSRLSS.InitLang()
        _frmSymptome.InitLang()

        If _Parent Is Nothing Then
            frmAlert.InitLang()
            dlgYesNoAlways.InitLang()
            frmInfo.InitLang()
            frmLog.InitLang()
            frmEdit.InitLang()
            frmSRLang.InitLang()
            frmImportLang.InitLang()
            frmTerm.InitLang()

            ' Child windows have _Parent set, so their InitLang skips this block and the loop does
            ' not recurse further.
            For Each frm As frmMain In FrmsMain
                frm.InitLang()
            Next
        End If
    End Sub

    Private Sub CloseForms()
        ' Resume Next makes sure each Close is still tried when an earlier one fails.
        On Error Resume Next
        _frmAddLS.Close()
        _frmAddMed.Close()
        _frmAddSympt.Close()
        _frmEditFav.Close()
        _frmImportDB.Close()
        _frmImportDBMDB.Close()
        _frmImportText.Close()
        _frmSearch.Close()
        _frmSearch2.Close()
        _frmSearchText.Close()
        _frmSRLSS.Close()
    End Sub

End Class
