' Imports text into the repository data set held by the clsDBRep passed in through lclsDBRep,
' after the user has marked its lines with runs of asterisks in txtImport. mnuImport_Click walks
' the lines, classifies each entry by its leading asterisks, and adds or reuses Medikament,
' KoerperTeile, Leitsymptome and Symptome rows, linking each symptom and Leitsymptom to the
' current Medikament. Body parts form a hierarchy kept as path names joined with ": ", which dash
' and "+" prefixes move up or down. The ID counters start at the stored maxima and are written
' back before SaveChanges, and any exception rejects all pending changes. The other handlers load
' and save the text, in UTF-8 or through legacy file I/O as remembered in _FileOpenMethod, and
' rewrite it with regular expressions that strip comments or numbering or insert marks.
Imports System.IO
Imports System.Text

Public Class frmImportText
    ''' <summary>
    ''' Repository whose tables, max-ID getters, ID counters and SaveChanges/RejectChanges the
    ''' import uses; it must be set through lclsDBRep before an import is started.
    ''' </summary>
    Friend _clsdbRep As clsDBRep
    Private _frmMain As frmMain
    Private _frmSymptome As frmSymptome
    ''' <summary>
    ''' Records how the current text was loaded. SaveFile writes with PrintLine when it is Text, and
    ''' with File.WriteAllText when it is UTF8 or undefined, which is the starting value.
    ''' </summary>
    Private _FileOpenMethod As FileOpenMethod

    ''' <summary>
    ''' Each value equals the number of asterisks that marks a line, so the parser turns a matched
    ''' run length into a mark with CType. For example, "***" gives Leitsymptom (3). undefined means
    ''' the line carries no mark.
    ''' </summary>
    Private Enum MedMarks
        Medikament = 5
        Beschreibung = 4
        Leitsymptom = 3
        Koerperteil = 2
        Symptom = 1
        undefined = 0
    End Enum
    Private Enum FileOpenMethod
        undefined = 0
        Text = 1
        UTF8 = 2
    End Enum
    Friend WriteOnly Property lfrmSymptome() As frmSymptome
        Set(ByVal Value As frmSymptome)
            _frmSymptome = Value
        End Set
    End Property
    Friend WriteOnly Property lfrmMain() As frmMain
        Set(ByVal Value As frmMain)
            _frmMain = Value
        End Set
    End Property
    Friend WriteOnly Property lclsDBRep() As clsDBRep
        Set(ByVal Value As clsDBRep)
            _clsdbRep = Value
        End Set
    End Property
    ''' <summary>
    ''' Localizes the file dialog filter and the form's controls, then sets the help file namespace
    ''' from the current language.
    ''' </summary>
    Friend Sub InitLang()
        cdlg1.Filter = GetLang("cdlg1Filter", cdlg1.Filter, Me)
        modGlobal.InitLang(Me, 0)
        Dim lLanguage As String
        lLanguage = Language(True)
        ' German uses the help file without a language part; "English" would give
        ' "Nordevel.Net.T.English.chm".
        If lLanguage = "Deutsch" Then
            lLanguage = ""
        Else
            lLanguage = lLanguage & "."
        End If
        Help.HelpNamespace = "Nordevel.Net.T." & lLanguage & "chm"
    End Sub
    ''' <summary>
    ''' Reads txtImport.Lines with the cursor i. Each pass of the outer loop handles one entry,
    ''' which is either the remainder pushed back in lLinepush or the next non-blank line. A pass
    ''' finds the entry's mark and dash level, splits any further mark on the same line into
    ''' lLinepush, joins unmarked following lines, and then acts on the mark. State shared across
    ''' passes: lMedikamentRow/lNewMedID for the current medicine, lNewBeschreibung for its
    ''' collected description, lKTName for the current body-part path, lKoerperTeilText for its
    ''' parent path, and lNewKoerperTeil for the current body-part row.
    ''' </summary>
    Private Sub mnuImport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuImport.Click
        ' -- Code für 'ButtonImport_click'
        ' -- Dieser Code macht es möglich, dass der Import der Symptome in die Datenbank
        ' -- auch eine entsprechende Hierkeit aufbaut.
        Dim lMark As MedMarks
        Dim lMarkText() As String
        Dim i As Int32
        Dim lLine As String = ""
        Dim lLinepush As String = ""
        Dim lNewKTID As Int32
        Dim lNewMedikamentID As Int32
        Dim lNewMedID As Int32
        Dim lNewLSID As Int32
        Dim lColonPos As Int32
        Dim lKoerperTeile() As dsRep.KoerperTeileRow = Nothing
        Dim lLeitSymptome() As dsRep.LeitsymptomeRow
        Dim lNewLeitsymptomRow As dsRep.LeitsymptomeRow
        Dim lNewSymptomRow As dsRep.SymptomeRow
        Dim lMedikamente() As dsRep.MedikamenteRow
        Dim lMedikamentRow As dsRep.MedikamenteRow = Nothing
        Dim lc As Int32
        Dim lNewBeschreibung As String = ""
        Dim lNeueKoerperTeilID As Int32
        Dim lNewKoerperTeil As dsRep.KoerperTeileRow = Nothing
        Dim lNewLeitsymptomID As Int32
        Dim lFirstAsteriskPos As Int32
        Dim lAsteriskPos As Int32
        Dim lgesuchteZeichen As String
        Dim lStars As Int32
        Dim lIndent As Boolean
        Dim ldashloop As Int32
        Dim lthispart As Boolean
        Dim lKTName As String
        Dim lKoerperTeilText As String
        Dim lAsteriskofLastLoop As MedMarks
        Dim ldsRep_Medikamente As dsRep.MedikamenteDataTable
        Dim ldsRep_Leitsymptome As dsRep.LeitsymptomeDataTable
        Dim ldsRep_KoerperTeile As dsRep.KoerperTeileDataTable
        lKTName = ""
        lKoerperTeilText = ""
        lMedikamente = Nothing
        lNewKoerperTeil = Nothing
        lMedikamentRow = Nothing
        lNewBeschreibung = ""
        Cursor = Cursors.WaitCursor
        ' Nothing is imported unless the text is longer than 10 characters and has at least two
        ' lines; the cursor is still reset at the end.
        If Len(txtImport.Text) > 10 Then
            lMarkText = txtImport.Lines
            i = lMarkText.GetLowerBound(0)
            If lMarkText.GetUpperBound(0) > i Then
                Try
                    ' Every new row takes the counter plus one, so imported IDs continue after the
                    ' largest stored ones; the counters are written back to _clsdbRep after the
                    ' loop.
                    lNewMedikamentID = _clsdbRep.getMaxMedID(Nothing)
                    lNewKTID = _clsdbRep.getMaxKTID(Nothing)
                    lNewLSID = _clsdbRep.getMaxLSID(Nothing)

                    ldsRep_Medikamente = _clsdbRep.Medikamente
                    ldsRep_Leitsymptome = _clsdbRep.Leitsymptome
                    ldsRep_KoerperTeile = _clsdbRep.KoerperTeile

                    ' The loop also runs while a pushed-back remainder waits, so a mark found in
                    ' the middle of the last line is still processed as its own entry.
                    Do While i <= lMarkText.GetUpperBound(0) OrElse lLinepush <> ""

                        If lLinepush <> "" Then
                            lLine = lLinepush
                            lLinepush = ""
                        Else
                            ' Skips blank lines and shows each line read in the status label; a
                            ' blank last line is still taken, because the loop stops at the end of
                            ' the array.
                            Do
                                lLine = lMarkText(i)
                                i = i + 1
                                tslblStatus.Text = lLine
                            Loop While i <= lMarkText.GetUpperBound(0) AndAlso Trim(lLine) = ""
                        End If

                        ' Remembers the previous entry's mark, so that an unmarked line after a
                        ' Beschreibung continues that description.
                        lAsteriskofLastLoop = lMark
                        lFirstAsteriskPos = InStr(1, lLine, "*")
                        lStars = 0
                        ldashloop = 0
                        lIndent = False

                        ' Counts the dashes directly in front of the first asterisk, longest run
                        ' first and at most 5, as the level to climb in the body-part path. For
                        ' example, "--*Kopf" gives lFirstAsteriskPos 3; the tests for 5, 4 and 3
                        ' dashes fail, and Mid(lLine, 1, 2) = "--" gives lStars 2.
                        If lFirstAsteriskPos Then
                            If lFirstAsteriskPos > 1 AndAlso Mid(lLine, lFirstAsteriskPos - 1, 1) = "-" Then
                                lStars = 5
                                Do
                                    If lFirstAsteriskPos > lStars AndAlso Mid(lLine, lFirstAsteriskPos - lStars, lStars) = New String("-"c, lStars) Then
                                        Exit Do
                                    End If
                                    lStars = lStars - 1
                                Loop While lStars >= 1
                            Else
                                ' Without a dash, the position of "+**" is kept, which marks a
                                ' body part nested under the current one.
                                ldashloop = InStr(1, lLine, "+**")
                            End If
                        End If
                        ' Tries runs of 5 down to 1 asterisks. The first run that starts at the
                        ' first asterisk sets the mark, and that run and everything before it are
                        ' cut off. For "**Kopf", the runs "*****", "****" and "***" are not found,
                        ' "**" is found at position 1, and Right(lLine, 6 - 1 - 2 + 1) leaves
                        ' "Kopf" with mark 2. A line with no asterisk ends with undefined.
                        lc = 5
                        Do
                            lgesuchteZeichen = New String("*"c, lc)
                            lAsteriskPos = InStr(1, lLine, lgesuchteZeichen)
                            If lAsteriskPos = lFirstAsteriskPos And lAsteriskPos <> 0 Then
                                lLine = Microsoft.VisualBasic.Right(lLine, Len(lLine) - lAsteriskPos - lc + 1)
                                lMark = CType(lc, MedMarks)
                                Exit Do
                            Else
                                If lc = 1 Then lMark = MedMarks.undefined
                                lc = lc - 1
                            End If
                        Loop While lc >= 1

                        ' "+**Name" sets ldashloop to 1 and finds "**" at 2, so the body part is
                        ' indented under the current path.
                        If ldashloop <> 0 AndAlso lMark = MedMarks.Koerperteil AndAlso ldashloop + 1 = lAsteriskPos Then
                            lIndent = True
                        End If
                        If lMark = MedMarks.undefined And lAsteriskofLastLoop = MedMarks.Beschreibung Then
                            lMark = lAsteriskofLastLoop
                        End If
' Re-entered after continuation lines have been joined, so that joined text is searched for
' further marks.
Begin:
                        ' Looks for the next mark inside the entry: first a dash run before an
                        ' asterisk (5 dashes down to 1), then "+**", then any asterisk. Everything
                        ' from that position on becomes lLinepush and is parsed as a separate
                        ' entry in the next pass.
                        lAsteriskPos = InStr(1, lLine, "-*")
                        If lAsteriskPos Then
                            lStars = 5
                            Do
                                lAsteriskPos = InStr(1, lLine, New String("-"c, lStars) & "*")

                                If lAsteriskPos Then Exit Do
                                lStars = lStars - 1
                            Loop While lStars >= 1
                        Else
                            lAsteriskPos = InStr(1, lLine, "+**")
                            If lAsteriskPos = 0 Then
                                lAsteriskPos = InStr(1, lLine, "*")
                            End If
                        End If
                        If lAsteriskPos Then
                            lLinepush = Microsoft.VisualBasic.Right(lLine, Len(lLine) - lAsteriskPos + 1)
                            lLine = Microsoft.VisualBasic.Left(lLine, lAsteriskPos - 1)
                        End If
                        lLine = Trim(lLine)
                        ' For marked entries other than Beschreibung, following lines are appended
                        ' with a space until a line starts with "*", with "-" and contains "-*",
                        ' or with "+**". Joining stops as soon as a remainder is pushed back. If
                        ' anything was appended, control returns to Begin to split the joined
                        ' text.
                        If (lMark <> MedMarks.Beschreibung And lMark <> MedMarks.undefined) And lMarkText.GetUpperBound(0) >= i Then
                            lthispart = False
                            GoTo Jump
Loop1:
                            If Not String.IsNullOrEmpty(lMarkText(i).Trim()) Then
                                lLine = lLine & " " & lMarkText(i)
                                lthispart = True
                            End If
                            i = i + 1
                            ' At the end of the lines, joining stops without reading past the
                            ' array.
                            If i > lMarkText.GetUpperBound(0) Then
                                GoTo JumpOuter
                            End If
Jump:
                            If Not (Microsoft.VisualBasic.Left(Trim(lMarkText(i)), 1) = "*" Or _
                              (Microsoft.VisualBasic.Left(Trim(lMarkText(i)), 1) = "-" AndAlso lMarkText(i).Trim().IndexOf("-*") <> -1) Or _
                              (Microsoft.VisualBasic.Left(Trim(lMarkText(i)), 1) = "+" AndAlso lMarkText(i).Trim().IndexOf("+**") = 0)) And lLinepush = "" Then GoTo Loop1
JumpOuter:
                            If lthispart Then GoTo Begin
                        End If


                        If lMark <> MedMarks.undefined Then

                            ' Every mark below Medikament needs a current medicine, so the first
                            ' marked entry must be a five-asterisk line.
                            If lMark < 5 And lNewMedID = 0 Then
                                Throw New ApplicationException("Import: Invalid MedID!")
                            End If

                            Select Case lMark
                                Case MedMarks.Medikament
                                    ' Before switching medicines, the description collected so far
                                    ' is stored on the previous medicine's row.
                                    If lNewBeschreibung <> "" And lNewMedID <> 0 Then
                                        lMedikamentRow.Item("Beschreibung") = lNewBeschreibung
                                    End If
                                    lNewBeschreibung = ""
                                    lKTName = ""
                                    lKoerperTeilText = ""
' Repeats until the name is new or the user agrees to merge. An empty name, including the result
' of a cancelled InputBox, aborts the whole import.
MedLoop:
                                    If lLine = "" Then
                                        Throw New ApplicationException("Import: pin empty!")
                                    End If
                                    tslblStatus.Text = "Med: " & lLine
                                    lMedikamente = ldsRep_Medikamente.Select("Name='" & MakeFitForQuery(lLine, True) & "'")
                                    ' A new name gets a new row and the next ID. For an existing
                                    ' name, merging reuses that row and ID and seeds
                                    ' lNewBeschreibung with its stored description, so new
                                    ' Beschreibung lines are appended to it.
                                    If UBound(lMedikamente) < 0 Then
                                        lMedikamentRow = ldsRep_Medikamente.NewMedikamenteRow
                                        lNewMedikamentID = lNewMedikamentID + 1
                                        lNewMedID = lNewMedikamentID
                                        lMedikamentRow("ID") = lNewMedID
                                        lMedikamentRow("Name") = lLine
                                        ldsRep_Medikamente.AddMedikamenteRow(lMedikamentRow)
                                    Else
                                        If MsgBox(String.Format(GetLang("MedAlreadyThereCombine", "Medikament {0} ist schon vorhanden." & vbCrLf & "Zusammenführen?", Me), lLine), MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                                            lMedikamentRow = lMedikamente(0)
                                            lNewMedID = CInt(lMedikamentRow.Item("ID"))
                                            lNewBeschreibung = lMedikamentRow.Beschreibung & vbCrLf
                                        Else
                                            lLine = InputBox(GetLang("PlsChangeName", "Bitte Namen abändern!", Me), GetLang("NewName", "Neuer Name", "general"), lLine)
                                            GoTo MedLoop
                                        End If
                                    End If
                                    ' A new medicine starts without a current body part.
                                    lNeueKoerperTeilID = 0
                                    lNewKoerperTeil = Nothing
                                Case MedMarks.Beschreibung
                                    ' Beschreibung lines collect with CRLF and are written to the
                                    ' row when the next medicine starts or after the loop.
                                    ' Body-part context is cleared.
                                    lNewBeschreibung = lNewBeschreibung & lLine & vbCrLf
                                    lKTName = ""
                                    lKoerperTeilText = ""
                                    lNewKoerperTeil = Nothing
                                Case MedMarks.Symptom
                                    ' Dashes attach the symptom higher in the path. The path is
                                    ' cut by lStars-1 segments to give lKTName, and by one more to
                                    ' give the parent. For example, with parent "A: B", "-*x"
                                    ' files under "A" with parent "", and "--*x" files under "A"
                                    ' with parent "".
                                    If lStars > 0 Then
                                        For lc = 2 To lStars
                                            lColonPos = InStrRev(lKoerperTeilText, ": ")
                                            If lColonPos Then
                                                lKoerperTeilText = Microsoft.VisualBasic.Left(lKoerperTeilText, lColonPos - 1)
                                            Else
                                                lKoerperTeilText = ""
                                            End If
                                        Next
                                        lKTName = lKoerperTeilText

                                        lColonPos = InStrRev(lKoerperTeilText, ": ")
                                        If lColonPos Then
                                            lKoerperTeilText = Microsoft.VisualBasic.Left(lKoerperTeilText, lColonPos - 1)
                                        Else
                                            lKoerperTeilText = ""
                                        End If

                                        ' Body parts are matched by their full path name. A
                                        ' missing one is created with the next ID, but names over
                                        ' 50 characters abort. Duplicates are reported and the
                                        ' first match is used.
                                        lKoerperTeile = ldsRep_KoerperTeile.Select("[Name] = '" & MakeFitForQuery(lKTName, True) & "'")
                                        tslblStatus.Text = "KT: " & lLine
                                        Select Case lKoerperTeile.GetUpperBound(0)
                                            Case -1
                                                lNewKTID = lNewKTID + 1
                                                lNeueKoerperTeilID = lNewKTID
                                                If lKTName.Length > 50 Then
                                                    MsgBox(String.Format(GetLang("KTNameTooLong", "Der Name des KoerperTeils {0} ist zu lang!", Me), lKTName))
                                                    Throw New ApplicationException("KTName too long! " & lKTName)
                                                End If
                                                lNewKoerperTeil = ldsRep_KoerperTeile.AddKoerperTeileRow(lNeueKoerperTeilID, lKTName)
                                            Case 0
                                                lNewKoerperTeil = lKoerperTeile(0)
                                                lNeueKoerperTeilID = lNewKoerperTeil.ID
                                            Case Else
                                                MsgBox(String.Format(GetLang("BodypartDouble", "KoerperTeil {0} doppelt!", Me), lLine))
                                                lNewKoerperTeil = lKoerperTeile(0)
                                                lNeueKoerperTeilID = lNewKoerperTeil.ID
                                        End Select
                                    End If
                                    ' Entries of one character or less after EraseRightDotsEtc add
                                    ' no symptom.
                                    lLine = EraseRightDotsEtc(lLine)
                                    If Len(lLine) > 1 Then
                                        ' The symptom goes under the current body-part row, which
                                        ' is Nothing when there is none. The link to the medicine
                                        ' takes getMaxSOMID + 1. A ConstraintException, such as an
                                        ' existing link, is only shown in the status label. Any
                                        ' other failure is rethrown and rolls back the whole
                                        ' import.
                                        lNewSymptomRow = _clsdbRep.InsertSymptom(lLine, _
                                                    lNewKoerperTeil)
                                        tslblStatus.Text = "Sympt: " & lLine
                                        Try

                                            _clsdbRep.SymptomeOFMedikament.AddSymptomeOFMedikamentRow(_clsdbRep.getMaxSOMID(Nothing) + 1, lMedikamentRow, lNewSymptomRow)
                                        Catch ex As ConstraintException
                                            tslblStatus.Text = "Symptom " & lLine & "doppelt"
                                        Catch e1 As Exception
                                            Throw New Exception("insertSymptomIntoSOM failed!", e1)
                                        End Try

                                    End If

                                Case MedMarks.Koerperteil
                                    ' The new path depends on the prefix. With parent "A: B" and
                                    ' current "A: B: C": "**D" gives sibling "A: B: D", "+**D"
                                    ' makes "A: B: C" the parent and gives "A: B: C: D", and
                                    ' "-**D" strips one segment from the parent and gives "A: D".
                                    lLine = EraseRightDotsEtc(lLine).Trim()

                                    If lStars = 0 Then
                                        If (Not lIndent) Then
                                            lKTName = If(lKoerperTeilText = "", "", lKoerperTeilText & ": ") & lLine
                                        Else
                                            lKoerperTeilText = lKTName
                                            lKTName = If(lKTName = "", "", lKTName & ": ") & lLine
                                        End If
                                    Else
                                        For lc = 1 To lStars
                                            lColonPos = InStrRev(lKoerperTeilText, ": ")
                                            If lColonPos Then
                                                lKoerperTeilText = Microsoft.VisualBasic.Left(lKoerperTeilText, lColonPos - 1)
                                            Else
                                                lKoerperTeilText = ""
                                            End If
                                        Next
                                        lKTName = If(lKoerperTeilText = "", "", lKoerperTeilText & ": ") & lLine
                                    End If

                                    lKoerperTeile = ldsRep_KoerperTeile.Select("[Name] = '" & MakeFitForQuery(lKTName, True) & "'")
                                    tslblStatus.Text = "KT: " & lLine
                                    Select Case lKoerperTeile.GetUpperBound(0)
                                        Case -1
                                            lNewKTID = lNewKTID + 1
                                            lNeueKoerperTeilID = lNewKTID
                                            If lKTName.Length > 50 Then
                                                MsgBox(String.Format(GetLang("KTNameTooLong", "Der Name des KoerperTeils {0} ist zu lang!", Me), lKTName))
                                                Throw New ApplicationException("KTName too long! " & lKTName)
                                            End If
                                            lNewKoerperTeil = ldsRep_KoerperTeile.AddKoerperTeileRow(lNeueKoerperTeilID, lKTName)
                                        Case 0
                                            lNewKoerperTeil = lKoerperTeile(0)
                                            lNeueKoerperTeilID = lNewKoerperTeil.ID
                                        Case Else
                                            MsgBox(String.Format(GetLang("BodypartDouble", "KoerperTeil {0} doppelt!", Me), lLine))
                                            lNewKoerperTeil = lKoerperTeile(0)
                                            lNeueKoerperTeilID = lNewKoerperTeil.ID
                                    End Select
                                    lMark = MedMarks.Symptom
                                ' A Leitsymptom ends any body-part context. A line starting with
                                ' "Leitsymptom" is skipped, and longer texts are cut to 255
                                ' characters after a warning.
                                Case MedMarks.Leitsymptom
                                    lKTName = ""
                                    lKoerperTeilText = ""
                                    lNewKoerperTeil = Nothing
                                    If Not lLine Like "Leitsymptom*" Then
                                        lLine = EraseRightDotsEtc(lLine)
                                        If Len(lLine) > 255 Then
                                            MsgBox(String.Format(GetLang("LSTooLong", "Leitsymptom {0} zu lang", "general"), lLine))
                                            lLine = Microsoft.VisualBasic.Left(lLine, 255)
                                        End If
                                        tslblStatus.Text = "LS: " & lLine
                                        lLeitSymptome = ldsRep_Leitsymptome.Select("[Name] LIKE '" & MakeFitForQuery(lLine, True).Replace("["c, "?"c).Replace("]"c, "?"c) & "'")
                                        ' An existing Leitsymptom is reused. More than one match
                                        ' throws, which rejects the whole import.
                                        If UBound(lLeitSymptome) < 0 Then
                                            lNewLSID = lNewLSID + 1
                                            lNewLeitsymptomID = lNewLSID
                                            lNewLeitsymptomRow = ldsRep_Leitsymptome.AddLeitsymptomeRow(lNewLeitsymptomID, lLine.Trim)
                                        ElseIf UBound(lLeitSymptome) = 0 Then
                                            lNewLeitsymptomRow = lLeitSymptome(0)
                                            lNewLeitsymptomID = lNewLeitsymptomRow.ID
                                        Else
                                            Throw New Exception("Leitsymptom " & lLine & " double!")
                                        End If
                                        Try
                                            ' The link takes getMaxLSOMID + 1. A
                                            ' ConstraintException is reported in the status label
                                            ' and not rethrown.
                                            _clsdbRep.LeitsymptomeOfMedikament.AddLeitsymptomeOfMedikamentRow(_clsdbRep.getMaxLSOMID(Nothing) + 1, lMedikamentRow, lNewLeitsymptomRow)
                                        Catch ex As ConstraintException
                                            tslblStatus.Text = String.Format(GetLang("doubleLS", "Leitsymptom {0} doppelt", "general"), lLine)
                                        End Try
                                    End If
                            End Select
                        End If
                        ' Lets the form repaint the status label during a long import.
                        System.Windows.Forms.Application.DoEvents()
                    Loop
                    ' Stores the description of the last medicine, which no later Medikament entry
                    ' flushes.
                    lMedikamentRow.Item("Beschreibung") = lNewBeschreibung

                    _clsdbRep.MedID = lNewMedikamentID
                    _clsdbRep.KTID = lNewKTID
                    _clsdbRep.LSID = lNewLSID

                    ' Pending rows are handed to SaveChanges together with the localized question
                    ' about saving the imported data.
                    _clsdbRep.SaveChanges(False, True, GetLang("SaveImportedData", "Möchten Sie die importierten Daten speichern?", "general"), "")
                Catch ex As Exception
                    ' Any failure discards every change made in this import, including the rows
                    ' added before the error.
                    _clsdbRep.RejectChanges()
                    HandleError(ex, "frmImportText.mnuImport_Click")
                Finally
                    ldsRep_KoerperTeile = Nothing
                    ldsRep_Leitsymptome = Nothing
                    ldsRep_Medikamente = Nothing
                End Try

                ' The tree views are refreshed whether the import succeeded or was rolled back.
                _frmMain.RefreshTreeView()
                If FormLoaded("frmSymptome") Then
                    _frmSymptome.RefreshTreeview()
                End If

            End If
        End If
        Cursor = Cursors.Default
    End Sub

    Private Sub frmImportText_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
    End Sub

    ''' <summary>
    ''' The folder of the last chosen file is saved and read back at load. Skipping
    ''' "OpenFileDialog1" avoids storing the dialog's default name. A user close only hides the
    ''' form, which keeps its text for reuse; during shutdown it really closes.
    ''' </summary>
    Private Sub frmImportText_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' -- der FileName soll nicht ganz umsonst hergeholt werden, also abspeichern
        If cdlg1.FileName <> "" And cdlg1.FileName <> "OpenFileDialog1" Then
            SaveSetting("nordevel", "frmImportText", "Path", Path.GetDirectoryName(cdlg1.FileName))
        End If
        ' -- User Close-Reasons hide the Form instead of closing it.
        If e.CloseReason = CloseReason.UserClosing And gShutdown = False Then
            e.Cancel = True
            Me.Hide()
        End If
    End Sub

    Private Sub frmImportText_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles Me.HelpRequested

    End Sub

    ''' <summary>
    ''' Applies the layout, sets the initial import state and the shared start folder, and keeps
    ''' Save disabled until a file has been opened, because Save writes to cdlg1.FileName.
    ''' </summary>
    Private Sub frmImportText_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        frmImportText_Resize(sender, e)
        If txtImport.TextLength < 10 Then
            mnuImport.Enabled = False
        End If
        tslblStatus.Text = GetLang("InsertTextAndMark", "Text einfügen und mit * markieren!", "general")
        ' Load the folder of the last opened file
        cdlg1.InitialDirectory = GetSetting("nordevel", "frmImportText", "Path", My.Application.Info.DirectoryPath)
        cdlg2.InitialDirectory = cdlg1.InitialDirectory
        cdlg1.CheckFileExists = True
        cdlg1.CheckPathExists = True
        mnuFileSave.Enabled = False
    End Sub

    Private Sub frmImportText_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize

        ' Wenn es Probleme mit einmal wachsendem Fenster gibt, hier in
        ' Dock = none aendern (fixed)


        txtImport.Dock = DockStyle.None

        ' Fills the client area between the menu strip and the status strip.
        txtImport.SetBounds(1, MenuStrip1.Top + MenuStrip1.Height, Me.ClientRectangle.Width, Me.ClientRectangle.Height - StatusStrip1.Height - (MenuStrip1.Top + MenuStrip1.Height))

    End Sub

    ''' <summary>
    ''' Save As needs more than 10 characters. Import also needs a "*****" followed later by at
    ''' least three asterisks; the "***" search also finds "****". For example, "*****Arnica" then
    ''' "***Kopfweh" enables Import, but "*****Arnica" then "*Kopf" does not.
    ''' </summary>
    Private Sub txtImport_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtImport.TextChanged
        Dim lpos1 As Int32
        Dim lpos2 As Int32

        If txtImport.TextLength > 10 Then
            mnuFileSaveAs.Enabled = True
            lpos1 = InStr(1, txtImport.Text, "*****")
            If lpos1 Then
                lpos2 = InStr(lpos1 + 5, txtImport.Text, "****")
                If lpos2 Then
                    mnuImport.Enabled = True
                Else
                    lpos2 = InStr(lpos1 + 5, txtImport.Text, "***")
                    If lpos2 Then
                        mnuImport.Enabled = True
                    Else
                        mnuImport.Enabled = False
                    End If
                End If
            Else
                mnuImport.Enabled = False
            End If
        Else
            mnuFileSaveAs.Enabled = False
            mnuImport.Enabled = False
        End If

    End Sub

    Private Sub mnuBInsert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuBInsert.Click
        ' Pastes the clipboard text over the current selection.
        txtImport.SelectedText = Clipboard.GetText()
    End Sub

    Private Sub mnuBCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuBCopy.Click
        If Not String.IsNullOrEmpty(txtImport.SelectedText) Then Clipboard.SetText(txtImport.SelectedText)
    End Sub

    Private Sub mnuBSelAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuBSelAll.Click
        txtImport.SelectAll()
    End Sub

    ''' <summary>
    ''' Reads the whole file as UTF-8 and remembers that method for saving. Errors go to
    ''' HandleError, and the reader is closed in every case.
    ''' </summary>
    Private Sub mnuFileOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileOpen.Click
        ' -- funktioniert aufjedenfall mit utf-8
        Dim lStreamReader As StreamReader = Nothing
        Dim lfileName As String
        cdlg1.CheckFileExists = True
        If cdlg1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            lfileName = cdlg1.FileName
            Me.Text = lfileName
            Try
                lStreamReader = My.Computer.FileSystem.OpenTextFileReader(lfileName, Encoding.UTF8)
                txtImport.Text = lStreamReader.ReadToEnd
                _FileOpenMethod = FileOpenMethod.UTF8
                mnuFileSave.Enabled = True
            Catch ex As Exception
                HandleError(ex, "frmImportText.mnuFileOpen")
            Finally
                If lStreamReader Is Nothing = False Then
                    lStreamReader.Close()
                    lStreamReader = Nothing
                End If
            End Try


        End If
    End Sub

    ''' <summary>
    ''' Reads FileLen characters through legacy file I/O, and an empty file raises an error. Errors
    ''' are rethrown wrapped, not handled here. gStatus names the step reached for error reports.
    ''' </summary>
    Private Sub mnuFileOpentT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileOpentT.Click
        ' -- reads normal text files (Ascii)
        Dim lFileNum As Int32
        Dim lLen As Int32
        Dim lfileName As String

        cdlg1.CheckFileExists = True

        If cdlg1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Try
                lfileName = cdlg1.FileName
                Me.Text = lfileName

                gStatus = "frmImportText.mnuFileOpenT_Click FreeFile"
                lFileNum = FreeFile()

                gStatus = "frmImportText.mnuFileOpenT_Click fLen"
                lLen = FileLen(lfileName)
                If lLen <= 0 Then
                    Throw New ApplicationException("File contains no Data!")
                End If

                gStatus = "frmImportText.mnuFileOpenT_Click FileOpen"
                FileOpen(lFileNum, lfileName, OpenMode.Input, OpenAccess.Read)

                gStatus = "frmImportText.mnuFileOpenT_Click InputString"
                txtImport.Text = InputString(lFileNum, lLen)
                _FileOpenMethod = FileOpenMethod.Text
                mnuFileSave.Enabled = True
            Catch ex As Exception
                Throw New ApplicationException("_frmImportText.mnuFileOpenT_Click Error", ex)

            Finally
                ' The close is attempted even when opening failed, and its own errors are ignored.
                Try
                    gStatus = "frmImportText.mnuFileOpenT_Click FileClose"
                    FileClose(lFileNum)
                Catch
                End Try
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Overwrites the file last chosen in the open dialog, using the method it was loaded with.
    ''' </summary>
    Private Sub mnuFileSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileSave.Click
        Dim lFileName As String
        gStatus = "_frmImportText.mnuFileOpenT_Click Start"
        lFileName = cdlg1.FileName
        SaveFile(lFileName)
    End Sub

    ''' <summary>
    ''' Writes to a file chosen in the second dialog, and only when a name was given.
    ''' </summary>
    Private Sub mnuFileSaveAs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileSaveAs.Click

        Dim DLGResults As DialogResult
        Dim lFilename As String

        DLGResults = cdlg2.ShowDialog

        If DLGResults = DialogResult.OK Then
            lFilename = cdlg2.FileName
            If Not String.IsNullOrEmpty(lFilename) Then

                SaveFile(lFilename)

            End If
        End If
    End Sub

    ''' <summary>
    ''' Text mode writes the text with PrintLine, which adds a line break at the end, and wraps
    ''' errors in an exception that it rethrows. UTF8 or undefined mode writes with
    ''' File.WriteAllText, which uses UTF-8, and reports errors through HandleError instead.
    ''' </summary>
    Private Sub SaveFile(ByVal FileName As String)
        Dim lFileNum As Int32

        gStatus = "_frmImportText.SaveFile Start"

        Me.Text = FileName

        If _FileOpenMethod = FileOpenMethod.Text Then
            Try

                If FileName <> "" Then
                    ' Get a free file descriptor
                    lFileNum = FreeFile()
                    ' then open the file for output
                    FileOpen(lFileNum, FileName, OpenMode.Output, OpenAccess.Write, OpenShare.Shared)
                    PrintLine(lFileNum, txtImport.Text)
                End If
            Catch ex As Exception
                Throw New ApplicationException("_frmImportText.SaveFile", ex)
            Finally
                Try
                    If FileName <> "" Then FileClose(lFileNum)
                Catch
                End Try
            End Try
        End If
        If _FileOpenMethod = FileOpenMethod.UTF8 Or _FileOpenMethod = FileOpenMethod.undefined Then
            Try
                File.WriteAllText(FileName, txtImport.Text)
            Catch ex As Exception
                HandleError(ex, "_frmImportText.SaveFile")
            End Try
        End If
    End Sub

    Private Sub mnuRemoveComments_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRemoveComments.Click
        Dim lregex As System.Text.RegularExpressions.Regex
        ' Removes each bracketed span separately because of the lazy match; a span does not cross
        ' a line break, and "[]" stays. For example, "Kopf [S. 12] weh" becomes "Kopf  weh".
        lregex = New System.Text.RegularExpressions.Regex("\[.+?\]")
        txtImport.Text = lregex.Replace(txtImport.Text, "")
    End Sub

    Private Sub mnuRemoveNum_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRemoveNum.Click
        Dim lregex As System.Text.RegularExpressions.Regex
        ' Removes numbering after a line feed: optional spaces, digits, an optional dot and one
        ' space. For example, LF + " 12. Kopf" becomes LF + "Kopf". The CR of a CRLF stays, and
        ' the first line has no preceding line feed, so it is not changed.
        lregex = New System.Text.RegularExpressions.Regex("\n *\d+\.? ")
        txtImport.Text = lregex.Replace(txtImport.Text, vbLf)
    End Sub

    Private Sub mnuAutoLS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAutoLS.Click
        Dim lregex As System.Text.RegularExpressions.Regex
        ' Marks the first selected line and every later line that ends in a line break (LF or
        ' CRLF). Blank lines and a last line without a line break stay unmarked.
        lregex = New System.Text.RegularExpressions.Regex("\n([^\r\n]+)(?=[\r\n])")
        ' Marks lines as Leitsymptom. For example, "a" CRLF "b" CRLF becomes "***a" CRLF "***b"
        ' CRLF.
        txtImport.SelectedText = "***" & lregex.Replace(txtImport.SelectedText, vbLf & "***$1")
    End Sub

    Private Sub mnuAutoSympt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAutoSympt.Click
        Dim lregex As System.Text.RegularExpressions.Regex

        ' Marks the first selected line and every later non-blank line that ends in a line break
        ' with one asterisk, the Symptom mark. A last line without a line break stays unmarked.
        lregex = New System.Text.RegularExpressions.Regex("\n([^\r\n]+)(?=[\r\n])")
        txtImport.SelectedText = "*" & lregex.Replace(txtImport.SelectedText, vbLf & "*$1")
    End Sub

End Class
