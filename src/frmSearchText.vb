' Finds Medikamente rows whose Leitsymptome names, Symptome texts or Beschreibung match the text
' typed into this dialog, gathers them in one result table and passes that table to frmMain for
' display. btnSearch_Click runs the searches in a fixed order: exact and contains matches for the
' whole phrase, then per-word AND searches, then (after asking the user) searches over word
' subsets, and finally an OR search. Each pass either filters the in-memory tables of the clsDBRep
' object with DataTable.Select or runs SQL through its GetDataTable. Every pass adds only IDs that
' are not yet in the shared result table. The clsDBRep and frmMain references must be set through
' the write-only properties before Search shows the form.
Option Explicit On 
Imports repTools
Friend Class frmSearchText
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' With type1 the CreateMultiSearch functions return a filter expression for DataTable.Select
    ''' on the in-memory tables. With type2 they return a full SQL statement on Medikamente, which
    ''' SearchMultiFromString runs through GetDataTable.
    ''' </summary>
    Private Enum EnumSearchType
        type1
        type2
    End Enum
    ''' <summary>
    ''' Result table shared by all search passes. btnSearch_Click replaces it with a new empty table
    ''' on every click, so hits never carry over between clicks, and Search returns it once the
    ''' dialog is hidden.
    ''' </summary>
    Dim _dtMedikamente As dsRep.MedikamenteDataTable
    ''' <summary>
    ''' Supplies both the in-memory tables (Medikamente, Symptome, Leitsymptome, Bedeutungen) and
    ''' GetDataTable for SQL. Search and every pass use it without a null check, so it must be
    ''' assigned through lclsDBRep before Search is called.
    ''' </summary>
    Friend _clsdbRep As clsDBRep
    ''' <summary>
    ''' Receives the result table through InitTreeBydtMed when a search finds rows, so it must be
    ''' assigned through lfrmMain before such a search runs.
    ''' </summary>
    Dim _frmMain As frmMain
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
    ''' Reads the global Language, so calling it again after that value changes also updates the
    ''' help file name.
    ''' </summary>
    Friend Sub InitLang()
        modGlobal.InitLang(Me, 0)
        ' For German the base help file is used; any other language is put into the name. Example:
        ' Language "English" gives "Nordevel.Net.T.English.chm".
        Help.HelpNamespace = "Nordevel.Net.T." & IIf(Language = "Deutsch", "", Language & ".") & "chm"
    End Sub
    ''' <summary>
    ''' Sets the Cancel flag and hides the form. Hiding ends the modal ShowDialog in Search, which
    ''' then returns whatever _dtMedikamente holds at that moment.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnCancel.Click
        On Error GoTo ErrHandler
        gStatus = "_frmSearchText.btnCancel_Click Start"
        Cancel = True
        Me.Hide()
        Exit Sub
ErrHandler:
        'Der folgende Befehl erzeugt die MessageBox mit dem Windows-error-text,
        'damit der User den Fehler melden kann!
        Dim strError As String = "Status: " & gStatus & vbCrLf & "Fehler in _frmSearchText.btnCancel_Click" & vbCrLf & MakeErrText(Err)
        ' Abort ends the whole application at once. Retry and Ignore both fall through to logging
        ' and leave the handler, so nothing is actually retried.
        If MsgBox(strError, MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.Critical, "Fehler! in Programmversion " & APPVersion) = MsgBoxResult.Abort Then
            End
        End If
        My.Application.Log.WriteEntry(strError, TraceEventType.Error)
        ' Overwrites the status text that was just logged, marking that an error handler ran.
        gStatus = "xxxErrHandler"
        Exit Sub
    End Sub

    ''' <summary>
    ''' Runs the whole search order for one click and shows the outcome. gStatus is updated before
    ''' each stage, so an error report names the stage that was running when it failed.
    ''' </summary>
    Private Sub btnSearch_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnSearch.Click
        gStatus = "_frmSearchText.btnSearch_Click Start"
        Dim strSearch As String = ""
        Dim strOrder As String = ""
        Dim arr() As String
        Dim colArr As ArrayList
        Dim blnBreak As Boolean
        Dim intNumberMaxFind As Integer
        Dim intIter As Integer
        Dim intCnt As Integer
        Dim intMinFindedWords As Integer
        Dim intWordCount As Integer
        Dim strararrLongStrings As clsStrResults
        ' Start time in seconds from DateAndTime.Timer. The final message subtracts it and the
        ' time spent in the Yes/No dialog.
        Dim intTime As Double = DateAndTime.Timer
        Dim dblWaitTime As Double
        ' A new table is created instead of clearing the old one, so a table that Search returned
        ' earlier keeps its rows.
        _dtMedikamente = New dsRep.MedikamenteDataTable   'ClearDatensatz
        'find all medikamente with all words in it.
        btnSearch.Enabled = False
        ' The trimmed text is written back to the box, so the user sees exactly what was searched.
        txtSearch.Text = Trim(txtSearch.Text)
        Me.Cursor = Cursors.WaitCursor
        ' An empty box skips every pass. strSearch then stays empty, so the Yes/No question below
        ' is not asked and only the not-found message appears.
        If txtSearch.Text <> "" Then
            'replace all low chars that are no comperator by an space
            strSearch = ReplaceLowerCharsBySpace(txtSearch.Text)
            ' The six single-phrase passes run only when the text contains no " and " or " or "
            ' (in any case) and no "(". Example: "a or b" skips them and reaches only the
            ' multi-word search below.
            If InStr(1, strSearch, " and ", CompareMethod.Text) = 0 And InStr(1, strSearch, " or ", CompareMethod.Text) = 0 And InStr(1, strSearch, "(", CompareMethod.Binary) = 0 Then
                'search single words in LSQuery
                gStatus = "_frmSearchText.btnSearch_Click Search LS1"
                ' Exact pass first: SelectLSComplete accepts only Name values equal to the whole
                ' phrase. The WithFB variant repeats it for the FachbegriffeRow texts reached
                ' through Bedeutungen.
                If chkSearchLS.CheckState = CheckState.Checked Then
                    SelectLSComplete(strSearch)
                    If chkFachBegr.Checked Then
                        SelectLSCompleteWithFB(strSearch)
                    End If
                End If

                gStatus = "_frmSearchText.btnSearch_Click Search Symp1"
                If chkSearchSymp.CheckState = CheckState.Checked Then
                    SelectSympComplete(strSearch)
                    If chkFachBegr.Checked Then
                        SelectSympCompleteWithFB(strSearch)
                    End If
                End If

                gStatus = "_frmSearchText.btnSearch_Click Search Beschr1"
                If chkSearchBeschr.CheckState = CheckState.Checked Then
                    ' Lets the form repaint and process queued messages before the Beschreibung
                    ' pass, which scans every Medikamente row.
                    System.Windows.Forms.Application.DoEvents()
                    SearchBeschrComplete(strSearch)
                    If chkFachBegr.Checked Then
                        SearchBeschrCompleteWithFB(strSearch)
                    End If
                End If

                ' Second round: these passes send SQL to the database with the phrase prepared by
                ' MakeFitForQueryWCP, so they see the database content rather than the in-memory
                ' tables.
                gStatus = "_frmSearchText.btnSearch_Click Search LS2"
                If chkSearchLS.CheckState = CheckState.Checked Then
                    SearchLSWC(strSearch)
                    If chkFachBegr.Checked Then
                        SearchLSWCWithFB(strSearch)
                    End If
                End If

                gStatus = "_frmSearchText.btnSearch_Click Search Symp2"
                If chkSearchSymp.CheckState = CheckState.Checked Then
                    SearchSymptWC(strSearch)
                    If chkFachBegr.Checked Then
                        SearchSymptWCWithFB(strSearch)
                    End If
                End If

                gStatus = "_frmSearchText.btnSearch_Click Search Beschr2"
                If chkSearchBeschr.CheckState = CheckState.Checked Then
                    SearchBeschr2(strSearch)
                    If chkFachBegr.Checked Then
                        SearchBeschr2WithFB(strSearch)
                    End If
                End If
            End If
            'search multiple words 
            If UBound(CreateArrFromString(strSearch, False, False)) > 0 Then
                gStatus = "_frmSearchText.btnSearch_Click SearchMultiFromString1"
                SearchMultiFromString(strSearch, "AND", EnumSearchType.type1)
                gStatus = "_frmSearchText.btnSearch_Click SearchMultiFromString2"
                SearchMultiFromString(strSearch, "AND", EnumSearchType.type2)
            End If
        End If
        ' When nothing has been found, the looser searches are offered. The time spent in this
        ' dialog is measured so that it can be left out of the reported duration.
        If _dtMedikamente.Rows.Count = 0 And strSearch <> "" Then
            dblWaitTime = DateAndTime.Timer
            Dim strMSG As String
            strMSG = GetLang("NoMedWithAllWordsFoundGoOn", "Es wurde kein passendes Medikament mit allen Wörtern gefunden!" & vbCrLf & "Soll auch nach einzelnen Wörtern gesucht werden?", Me)
            Dim answer As DialogResult = MessageBox.Show(strMSG, "", MessageBoxButtons.YesNo)
            gStatus = "_frmSearchText.btnSearch_Click DLGRes " & [Enum].GetName(answer.[GetType](), answer)
            If answer = Windows.Forms.DialogResult.Yes Then
                ' Only on Yes does dblWaitTime become a duration. On No nothing more is added, so
                ' the timing message that uses it is not reached.
                dblWaitTime = DateAndTime.Timer - dblWaitTime
                gStatus = "_frmSearchText.btnSearch_Clickbefore CreateArrFromString words found"
                arr = CreateArrFromString(strSearch, True, False)
                intWordCount = arr.Length
                gStatus = "_frmSearchText.btnSearch_Click" & intWordCount & " words found"

                ' More than five words triggers a warning. Cancel sets blnBreak, which skips the
                ' subset searches but not the OR search below.
                If intWordCount > 5 Then
                    If MsgBox(GetLang("MoreThan5Words", "Achtung mehr als 5 Wörter! " & vbCrLf & "Die Suche nach einzelnen Wörtern kann sehr lange dauern!", Me), MsgBoxStyle.OkCancel) = MsgBoxResult.Cancel Then
                        blnBreak = True
                    End If
                End If
                ' Subset searches need at least two words. ArrangeStringArr3 returns a list of
                ' clsStrResults, which is walked from the last entry to the first; each entry's
                ' strResult is searched with AND as type2, with Beschreibung included.
                If Not blnBreak And intWordCount >= 2 Then
                    gStatus = "_frmSearchText.btnSearch_Click ArrangeStringArr3"
                    colArr = ArrangeStringArr3(arr)
                    intIter = 0
                    intCnt = colArr.Count - 1
                    ' Once a search leaves more than five rows in the table, that entry's
                    ' FindSpaces is stored in intNumberMaxFind. The loop then stops at the first
                    ' later entry with a smaller FindSpaces. Example: entries at indexes 2, 1, 0
                    ' have FindSpaces 2, 1, 1, and the search for index 2 yields 7 rows;
                    ' intNumberMaxFind becomes 2, and index 1 ends the loop. While
                    ' intNumberMaxFind is 0, the check is off.
                    For intMinFindedWords = intCnt To intIter Step -1
                        strararrLongStrings = colArr(intMinFindedWords)
                        If intNumberMaxFind > 0 AndAlso strararrLongStrings.FindSpaces < intNumberMaxFind Then Exit For
                        gStatus = "_frmSearchText.btnSearch_Click SearchMultiFromString: " & strararrLongStrings.strResult
                        SearchMultiFromString(strararrLongStrings.strResult, "AND", EnumSearchType.type2, True, True)
                        If _dtMedikamente.Rows.Count > 5 Then
                            intNumberMaxFind = strararrLongStrings.FindSpaces
                        End If
                    Next
                End If
                ' Last resort: the whole text is searched with OR as type1, so a single matching
                ' word is enough for a hit.
                If _dtMedikamente.Rows.Count = 0 And strSearch <> "" Then
                    gStatus = "_frmSearchText.btnSearch_Click SearchMultiFromString Or"
                    SearchMultiFromString(strSearch, "OR", EnumSearchType.type1)
                End If
            End If
        End If
        btnSearch.Enabled = True
        ' With hits, the table is handed to frmMain before the form hides, and the count and time
        ' are shown afterwards. Example: start at 100.0 s, 3.0 s spent in the dialog and the end
        ' at 106.5 s reports 3.5 seconds.
        If _dtMedikamente.Rows.Count > 0 Then
            gStatus = "_frmSearchText.btnSearch_Click InitTreeBydtMed"
            _frmMain.InitTreeBydtMed(_dtMedikamente, False, True) 'Anzeigen
            Me.Hide()
            Me.Cursor = Cursors.Default
            MsgBox(_dtMedikamente.Rows.Count & GetLang("MedFound", " Medikamente wurden gefunden!", Me) & vbCrLf & String.Format(GetLang("TimeInSeconds", "Zeit {0} Sekunden", Me), DateAndTime.Timer - intTime - dblWaitTime))
        Else
            Me.Cursor = Cursors.Default
            MsgBox(GetLang("NoMedFound", "Keine passenden Medikamente gefunden", "general"))
        End If
    End Sub
    ''' <summary>
    ''' Queries the database for Beschreibung values matching the phrase as prepared by
    ''' MakeFitForQueryWCP. Each hit that passes the optional whole-word check is looked up by ID in
    ''' the in-memory Medikamente table, and that row is copied into the results. The result
    ''' therefore holds the in-memory values, not the queried ones.
    ''' </summary>
    Private Sub SearchBeschr2(ByVal strSearch As String)
        ' Keeps the form responsive before the database round trip.
        System.Windows.Forms.Application.DoEvents()
        Dim drc As DataTable
        Dim strQuery As String
        strQuery = "Select * FROM Medikamente WHERE Beschreibung LIKE " & MakeFitForQueryWCP(strSearch) & ""
        gStatus = "frmSearchText.SearchBeschr2qry Beschr2: " & strQuery
        drc = _clsdbRep.GetDataTable(strQuery, Nothing)

        gStatus = "frmSearchText.SearchBeschr2found: " & drc.Rows.Count
        Dim drcRow As DataRow
        Dim cdrcExcp As ConstraintException
        Dim excpRow As Exception
        For Each drcRow In drc.Rows
            ' With chkWholeWord on, ChkFoundWholeWord filters the SQL hits afterwards. With it
            ' off, OrElse short-circuits and every hit is accepted.
            If Not chkWholeWord.Checked OrElse ChkFoundWholeWord(CStr(drcRow.Item("Beschreibung")), strSearch, -1) Then
                ' Skips IDs that an earlier pass already added, so each Medikamente ID appears in
                ' the result once.
                If _dtMedikamente.FindByID(CType(drcRow("ID"), Integer)) Is Nothing Then
                    Try
                        gStatus = "frmSearchText.SearchBeschr2 Import Row Beschr2 " & drcRow.ToString
                        ' ImportRow copies the row with its values into the result table; the row
                        ' in clsDBRep's table stays where it is.
                        _dtMedikamente.ImportRow(_clsdbRep.Medikamente.FindByID(CType(drcRow("ID"), Integer)))
                    Catch cdrcExcp	'Table alreday has a row with Name
                    Catch excpRow
                        Throw New ApplicationException("frmSearchText.SearchBeschr2 Error ImportRow!", excpRow)
                    End Try
                Else
                    'is existing in table
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Expands the phrase through Bedeutungen. Each Bedeutungen row whose Text contains the phrase
    ''' (DataTable.Select with * on both ends) leads to its FachbegriffeRow, and SearchBeschr2 runs
    ''' again with that row's Text. Hits go into the same result table, where duplicates are
    ''' skipped. With no matching Bedeutungen row, nothing is searched.
    ''' </summary>
    Private Sub SearchBeschr2WithFB(ByVal strSearch As String)
        gStatus = "frmSearchText.SearchLSWCFB Start"
        Dim bedRows() As dsRep.BedeutungenRow
        Dim strFilter As String
        strFilter = "Text LIKE '*" & MakeFitForQuery(strSearch, True) & "*'"
        bedRows = _clsdbRep.Bedeutungen.Select(strFilter)
        Dim bedRow As dsRep.BedeutungenRow
        For Each bedRow In bedRows
            SearchBeschr2(bedRow.FachbegriffeRow.Text)

        Next
    End Sub
    ''' <summary>
    ''' Same pattern as SearchBeschr2 for Symptome, using a join of Medikamente,
    ''' SymptomeOfMedikament and Symptome. A Medikamente row linked to several matching symptoms
    ''' comes back once per symptom, and the FindByID check keeps only the first. The whole-word
    ''' check reads the joined symptom Text column, not Beschreibung.
    ''' </summary>
    Private Sub SearchSymptWC(ByVal strSearch As String)
        Dim drc As DataTable
        Dim strQuery As String
        strQuery = "SELECT Medikamente.*, Symptome.Text FROM Medikamente, SymptomeOfMedikament, Symptome WHERE Medikamente.ID = SymptomeOfMedikament.MedikamentID AND SymptomeOfMedikament.SymptomID = Symptome.ID AND Symptome.Text LIKE " & MakeFitForQueryWCP(strSearch) & ""
        gStatus = "frmSearchText.SearchSymptWCqry Symp2: " & strQuery
        drc = _clsdbRep.GetDataTable(strQuery, Nothing)
        Dim drcRow As DataRow
        Dim cdrcExcpSymp2 As ConstraintException
        Dim excpSymp2 As Exception
        For Each drcRow In drc.Rows
            If Not chkWholeWord.Checked OrElse ChkFoundWholeWord(CStr(drcRow.Item("Text")), strSearch, -1) Then
                If _dtMedikamente.FindByID(CType(drcRow("ID"), Integer)) Is Nothing Then
                    Try
                        gStatus = "frmSearchText.SearchSymptWC Import Row Symp2" & drcRow.ToString
                        _dtMedikamente.ImportRow(_clsdbRep.Medikamente.FindByID(CType(drcRow("ID"), Integer)))
                    Catch cdrcExcpSymp2
                    Catch excpSymp2
                        ' Errors other than the duplicate constraint are passed to HandleError
                        ' together with the method name.
                        HandleError(excpSymp2, "frmSearchText.SearchSymptWC")
                    End Try
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Runs SearchSymptWC once for the FachbegriffeRow text of every Bedeutungen row whose Text
    ''' contains the phrase.
    ''' </summary>
    Private Sub SearchSymptWCWithFB(ByVal strSearch As String)
        gStatus = "frmSearchText.SearchLSWCFB Start"
        Dim bedRows() As dsRep.BedeutungenRow
        Dim strFilter As String
        strFilter = "Text LIKE '*" & MakeFitForQuery(strSearch, True) & "*'"
        bedRows = _clsdbRep.Bedeutungen.Select(strFilter)
        Dim bedRow As dsRep.BedeutungenRow
        For Each bedRow In bedRows
            SearchSymptWC(bedRow.FachbegriffeRow.Text)
        Next
    End Sub
    ''' <summary>
    ''' Joins Medikamente to Leitsymptome through LeitsymptomeOfMedikament. The Leitsymptom name is
    ''' aliased LSName, and that column is what the whole-word check reads. The ID column is
    ''' Medikamente.ID.
    ''' </summary>
    Private Sub SearchLSWC(ByVal strSearch As String)
        Dim drc As DataTable
        Dim strQuery As String
        strQuery = "Select Medikamente.*, Leitsymptome.Name as LSName FROM Medikamente, Leitsymptome, LeitsymptomeOfMedikament WHERE Medikamente.ID = LeitsymptomeOfMedikament.MedikamentID AND  LeitsymptomeOfMedikament.LeitsymptomID = Leitsymptome.ID AND Leitsymptome.Name LIKE " & MakeFitForQueryWCP(strSearch) & ""
        gStatus = "frmSearchText.SearchLSWCqry LS2: " & strQuery
        drc = _clsdbRep.GetDataTable(strQuery, Nothing)
        Dim drcRow As DataRow
        Dim cdrcExcpLS2 As ConstraintException
        Dim excpLS2 As Exception
        For Each drcRow In drc.Rows
            If Not chkWholeWord.Checked OrElse ChkFoundWholeWord(CStr(drcRow.Item("LSName")), strSearch, -1) Then
                If _dtMedikamente.FindByID(CType(drcRow("ID"), Integer)) Is Nothing Then
                    Try
                        gStatus = "frmSearchText.SearchLSWC Import Row LS2 " & drcRow.ToString
                        _dtMedikamente.ImportRow(_clsdbRep.Medikamente.FindByID(CType(drcRow("ID"), Integer)))
                    Catch cdrcExcpLS2
                    Catch excpLS2
                        HandleError(excpLS2, "frmSearchText.SearchLSWC")
                    End Try
                Else
                    'is existing in table
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Runs SearchLSWC for the FachbegriffeRow text of each Bedeutungen row whose Text contains the
    ''' phrase.
    ''' </summary>
    Private Sub SearchLSWCWithFB(ByVal strSearch As String)
        gStatus = "frmSearchText.SearchLSWCFB Start"
        Dim bedRows() As dsRep.BedeutungenRow
        Dim strFilter As String
        strFilter = "Text LIKE '*" & MakeFitForQuery(strSearch, True) & "*'"
        bedRows = _clsdbRep.Bedeutungen.Select(strFilter)
        Dim bedRow As dsRep.BedeutungenRow
        For Each bedRow In bedRows
            SearchLSWC(bedRow.FachbegriffeRow.Text)

        Next

    End Sub
    ''' <summary>
    ''' Filters the in-memory Medikamente table directly, so it reflects the current in-memory state
    ''' rather than the database. The * wildcards on both ends make the whole phrase a contains test
    ''' on Beschreibung. Matching rows are imported as they are, with no second lookup by ID.
    ''' </summary>
    Private Sub SearchBeschrComplete(ByVal strSearch As String)
        Dim strFinding As String
        '3. Beschreibung 1 nach allen wörtern suchen
        strFinding = "Beschreibung LIKE '*" & MakeFitForQuery(strSearch, False) & "*'"
        gStatus = "frmSearchText.SearchBeschrCompleteqry Beschreibung: " & strFinding
        Dim tMedRow As dsRep.MedikamenteRow
        Dim cdrcExcpBeschr As ConstraintException
        Dim excpBeschr As Exception
        ' Select returns DataRow items; each one is cast to the typed row to reach Beschreibung
        ' and ID.
        For Each drcSearchRow As DataRow In _clsdbRep.Medikamente.Select(strFinding)
            tMedRow = CType(drcSearchRow, dsRep.MedikamenteRow)
            If Not chkWholeWord.Checked OrElse ChkFoundWholeWord(tMedRow.Beschreibung, strSearch, -1) Then
                If _dtMedikamente.FindByID(tMedRow.ID) Is Nothing Then
                    Try
                        gStatus = "frmSearchText.SearchBeschrComplete Import Row Beschr 1 medRow " & tMedRow.ToString
                        _dtMedikamente.ImportRow(tMedRow)
                    Catch cdrcExcpBeschr
                    Catch excpBeschr
                        HandleError(excpBeschr, "frmSearchText.SearchBeschrComplete")
                    End Try
                End If
            End If
        Next

    End Sub
    ''' <summary>
    ''' Runs SearchBeschrComplete for the FachbegriffeRow text of each Bedeutungen row whose Text
    ''' contains the phrase.
    ''' </summary>
    Private Sub SearchBeschrCompleteWithFB(ByVal strSearch As String)
        gStatus = "frmSearchText.SelectLSCompleteWithFB Start"
        Dim bedRows() As dsRep.BedeutungenRow
        Dim strFilter As String
        strFilter = "Text LIKE '*" & MakeFitForQuery(strSearch, True) & "*'"
        bedRows = _clsdbRep.Bedeutungen.Select(strFilter)
        Dim bedRow As dsRep.BedeutungenRow
        For Each bedRow In bedRows
            SearchBeschrComplete(bedRow.FachbegriffeRow.Text)

        Next
    End Sub
    ''' <summary>
    ''' Exact match: finds Symptome rows whose Text equals the phrase, with case handled by the
    ''' table's CaseSensitive setting. From each one it follows GetSymptomeOFMedikamentRows to the
    ''' linked Medikamente rows. No whole-word check is applied, since an equal text already matches
    ''' as a whole.
    ''' </summary>
    Private Sub SelectSympComplete(ByVal strSearch As String)
        Dim strFinding As String
        Dim sympRows() As dsRep.SymptomeRow
        Dim sympRow As dsRep.SymptomeRow
        strFinding = "Text = '" & MakeFitForQuery(strSearch, False) & "'"
        gStatus = "frmSearchText.SelectSympCompleteqry Symptome: " & strFinding
        sympRows = _clsdbRep.Symptome.Select(strFinding)
        Dim mRows() As dsRep.SymptomeOFMedikamentRow
        Dim mRow As dsRep.SymptomeOFMedikamentRow
        Dim cdrcExcpSymp1 As ConstraintException
        Dim excp1 As Exception
        For Each sympRow In sympRows
            mRows = sympRow.GetSymptomeOFMedikamentRows
            For Each mRow In mRows
                If _dtMedikamente.FindByID(mRow.MedikamentID) Is Nothing Then
                    Try
                        gStatus = "frmSearchText.SelectSympComplete Import Row SOMRow " & mRow.ToString
                        ' MedikamenteRow is the parent row of the link row, so the full
                        ' Medikamente row is imported rather than the link row.
                        _dtMedikamente.ImportRow(mRow.MedikamenteRow)
                    Catch cdrcExcpSymp1
                    Catch excp1
                        HandleError(excp1, "frmSearchText.SelectSympComplete")
                    End Try
                End If
            Next
        Next
    End Sub
    ''' <summary>
    ''' Runs SelectSympComplete for the FachbegriffeRow text of each Bedeutungen row whose Text
    ''' contains the phrase.
    ''' </summary>
    Private Sub SelectSympCompleteWithFB(ByVal strSearch As String)
        gStatus = "frmSearchText.SelectSympompleteWithFB Start"
        Dim bedRows() As dsRep.BedeutungenRow
        Dim strFilter As String
        strFilter = "Text LIKE '*" & MakeFitForQuery(strSearch, True) & "*'"
        bedRows = _clsdbRep.Bedeutungen.Select(strFilter)
        Dim bedRow As dsRep.BedeutungenRow
        For Each bedRow In bedRows
            SelectSympComplete(bedRow.FachbegriffeRow.Text)

        Next
    End Sub
    ''' <summary>
    ''' Exact match on Leitsymptome.Name, then follows each matching row's LeitsymptomeOfMedikament
    ''' rows to their Medikamente parent rows.
    ''' </summary>
    Private Sub SelectLSComplete(ByVal strSearch As String)
        Dim strFinding As String
        Dim lsRows() As dsRep.LeitsymptomeRow
        'Complete SelectLS
        strFinding = "Name = '" & MakeFitForQuery(strSearch, False) & "'"
        gStatus = "frmSearchText.SelectLSCompleteqry Leitsymptome: " & strFinding
        lsRows = _clsdbRep.Leitsymptome.Select(strFinding)
        Dim mRows() As dsRep.LeitsymptomeOfMedikamentRow
        Dim mRow As dsRep.LeitsymptomeOfMedikamentRow
        Dim cdrcExcpLS1 As ConstraintException
        Dim excpLS1 As Exception
        For Each lsRow As dsRep.LeitsymptomeRow In lsRows
            mRows = lsRow.GetLeitsymptomeOfMedikamentRows
            For Each mRow In mRows
                If _dtMedikamente.FindByID(mRow.MedikamentID) Is Nothing Then
                    Try
                        gStatus = "frmSearchText.SelectLSComplete Import Row LSOMRow " & mRow.ToString
                        _dtMedikamente.ImportRow(mRow.MedikamenteRow)
                    Catch cdrcExcpLS1
                    Catch excpLS1
                        HandleError(excpLS1, "frmSearchText.SelectLSComplete")
                    End Try
                End If
            Next
        Next
    End Sub
    ''' <summary>
    ''' Runs SelectLSComplete for the FachbegriffeRow text of each Bedeutungen row whose Text
    ''' contains the phrase.
    ''' </summary>
    Private Sub SelectLSCompleteWithFB(ByVal strSearch As String)
        gStatus = "frmSearchText.SelectLSCompleteWithFB Start"
        Dim bedRows() As dsRep.BedeutungenRow
        Dim strFilter As String
        strFilter = "Text LIKE '*" & MakeFitForQuery(strSearch, True) & "*'"
        bedRows = _clsdbRep.Bedeutungen.Select(strFilter)
        Dim bedRow As dsRep.BedeutungenRow
        For Each bedRow In bedRows
            SelectLSComplete(bedRow.FachbegriffeRow.Text)
        Next
    End Sub

    ''' <summary>
    ''' Runs a built multi-term expression over Leitsymptome, Symptome and Beschreibung and adds the
    ''' hits to the result table. For Leitsymptome and Symptome, pass 1 uses the words alone, and
    ''' pass 2 runs only when chkFachBegr is checked. type2 runs SQL and maps the returned IDs to
    ''' in-memory rows; type1 filters the in-memory table and follows the relation to Medikamente.
    ''' </summary>
    Private Sub SearchMultiFromString(ByRef strSearch As String, ByRef strOP As String, Optional ByRef SearchType As EnumSearchType = EnumSearchType.type1, Optional ByVal blnFast As Boolean = False, Optional ByVal blnSearchBeschr As Boolean = False)
        gStatus = "_frmSearchText.SearchMultiFromString Start"
        Dim drc As DataRow
        Dim intCnt As Integer
        Dim strFinding As String
        Dim tblSearchMed As DataTable
        Dim strarrFinding() As dsRep.LeitsymptomeRow
        Dim arrSymp() As dsRep.SymptomeRow
        Dim cdrcExcp1, cdrcExcpSymp1, cdrcExcpSympt2, cdrcExcpLS1 As ConstraintException
        Dim Excp1, ExcpSymp1, ExcpSymp2, Excp1LS1 As Exception
        Dim intLenArr As Integer = strSearch.Split(" "c).Length
        'Searchterme enstanden durch CreateSearchStrings
        If chkSearchLS.CheckState = CheckState.Checked Then
            gStatus = "_frmSearchText.SearchMultiFromString CreateMultiSearchLS"
            For intCnt = 1 To 2  'intCnt = 1 sucht in LS2 ohne Fachbegriffe, intCnt = 2 mit Fachbegriffen
                strFinding = CreateMultiSearchLS(strSearch, strOP, SearchType, blnFast, intCnt = 2)
                gStatus = "_frmSearchText.SearchMultiFromStringqry CreateMultiSearchLS2:  " & strFinding
                ' In type2 the SQL already carries REGEXP word-boundary terms when chkWholeWord is
                ' on, so no client-side check follows. type1 rows get MultipleFindWholeWord
                ' instead.
                If SearchType = EnumSearchType.type2 Then
                    tblSearchMed = _clsdbRep.GetDataTable(strFinding, Nothing)
                    For Each drc In tblSearchMed.Rows
                        If _dtMedikamente.FindByID(CType(drc("ID"), Integer)) Is Nothing Then
                            Try
                                gStatus = "_frmSearchText.SearchMultiFromString Import Row CreateMultiSearchLS2 " & drc.ToString
                                _dtMedikamente.ImportRow(_clsdbRep.Medikamente.FindByID(CType(drc("ID"), Integer)))
                            Catch cdrcExcp1
                            Catch Excp1
                                HandleError(Excp1, "_frmSearchText.SearchMultiFromString")
                            End Try
                        End If
                    Next
                Else
                    gStatus = "_frmSearchText.SearchMultiFromString qry CreateMultiSearchLS Type1: " & strFinding
                    strarrFinding = _clsdbRep.Leitsymptome.Select(strFinding)
                    For Each drc In strarrFinding
                        ' The whole-word test uses the full search text and operator, not just the
                        ' token that made the row match. A Leitsymptom name matched by one term of
                        ' an AND can therefore be dropped here.
                        If Not chkWholeWord.Checked OrElse MultipleFindWholeWord(CType(drc, dsRep.LeitsymptomeRow).Name, strSearch, strOP) Then
                            For Each mRow As dsRep.LeitsymptomeOfMedikamentRow In CType(drc, dsRep.LeitsymptomeRow).GetLeitsymptomeOfMedikamentRows
                                If _dtMedikamente.FindByID(mRow.MedikamentID) Is Nothing Then
                                    Try
                                        gStatus = "_frmSearchText.SearchMultiFromString CreateMultiSearchLS1 ImportRow: " & mRow.ToString
                                        _dtMedikamente.ImportRow(mRow.MedikamenteRow)
                                    Catch cdrcExcpLS1
                                    Catch Excp1LS1
                                        HandleError(Excp1LS1, "_frmSearchText.SearchMultiFromString")
                                    End Try
                                End If
                            Next
                        End If
                    Next
                End If
                ' Without chkFachBegr the second, expanded pass is skipped.
                If Not chkFachBegr.Checked Then
                    Exit For
                End If
            Next
        End If

        If chkSearchSymp.CheckState = CheckState.Checked Then
            For intCnt = 1 To 2  'intCnt = 1 sucht in Symp2 ohne Fachbegriffe, intCnt = 2 mit Fachbegriffen
                gStatus = "_frmSearchText.SearchMultiFromString CreateMultiSearchSympt"
                strFinding = CreateMultiSearchSympt(strSearch, strOP, SearchType, blnFast, intCnt = 2)
                If SearchType = EnumSearchType.type2 Then
                    gStatus = "_frmSearchText.SearchMultiFromString CreateMultiSearchSympt2 qry: " & strFinding
                    tblSearchMed = _clsdbRep.GetDataTable(strFinding, Nothing)
                    For Each drc In tblSearchMed.Rows
                        If _dtMedikamente.FindByID(CType(drc("ID"), Integer)) Is Nothing Then
                            Try
                                gStatus = "_frmSearchText.SearchMultiFromString CreateMultiSearchSympt2 ImportRow: " & drc.ToString
                                _dtMedikamente.ImportRow(_clsdbRep.Medikamente.FindByID(CType(drc("ID"), Integer)))
                            Catch cdrcExcpSympt2
                            Catch ExcpSymp2
                                HandleError(ExcpSymp2, "_frmSearchText.SearchMultiFromString")
                            End Try
                        End If
                    Next
                Else
                    gStatus = "_frmSearchText.SearchMultiFromString CreateMultiSearchSympt1 qry: " & strFinding
                    arrSymp = _clsdbRep.Symptome.Select(strFinding)
                    For Each drc In arrSymp
                        If Not chkWholeWord.Checked OrElse MultipleFindWholeWord(CType(drc, dsRep.SymptomeRow).Text, strSearch, strOP) Then
                            For Each mRow As dsRep.SymptomeOFMedikamentRow In CType(drc, dsRep.SymptomeRow).GetSymptomeOFMedikamentRows
                                If _dtMedikamente.FindByID(mRow.MedikamentID) Is Nothing Then
                                    Try
                                        gStatus = "_frmSearchText.SearchMultiFromString CreateMultiSearchSympt1 ImportRow: " & mRow.ToString
                                        _dtMedikamente.ImportRow(mRow.MedikamenteRow)
                                    Catch cdrcExcpSymp1
                                    Catch ExcpSymp1
                                        HandleError(ExcpSymp1, "_frmSearchText.SearchMultiFromString")
                                    End Try
                                End If
                            Next
                        End If
                    Next
                End If
                If Not chkFachBegr.Checked Then
                    Exit For
                End If

            Next
        End If
        Dim blnGO As Boolean
        If chkSearchBeschr.CheckState = CheckState.Checked Then
            ' Beschreibung is searched for type1 calls and for type2 calls that pass
            ' blnSearchBeschr. btnSearch_Click's plain type2 AND call therefore leaves
            ' Beschreibung to the type1 call made just before it.
            If SearchType = EnumSearchType.type1 Or blnSearchBeschr Then blnGO = True
        End If

        If blnGO Then
            System.Windows.Forms.Application.DoEvents()
            ' Built in a single pass, with the Bedeutungen expansions included directly when
            ' chkFachBegr is checked, and used as a filter on the in-memory Medikamente table.
            strFinding = CreateMultiSearchBeschr(strSearch, strOP, blnFast, chkFachBegr.Checked)
            gStatus = "_frmSearchText.SearchMultiFromStringCreateMultiSearchBeschr qry: " & strFinding
            Dim drcMed As DataRow
            For Each drcMed In _clsdbRep.Medikamente.Select(strFinding)
                If Not chkWholeWord.Checked OrElse MultipleFindWholeWord(CType(drcMed, dsRep.MedikamenteRow).Beschreibung, strSearch, strOP) Then
                    If _dtMedikamente.FindByID(CType(drcMed, dsRep.MedikamenteRow).ID) Is Nothing Then
                        Try
                            gStatus = "_frmSearchText.SearchMultiFromStringCreateMultiSearchBeschr Import Row: " & drcMed.ToString
                            _dtMedikamente.ImportRow(drcMed)
                        Catch cdrcExcp1
                        Catch Excp1
                            HandleError(Excp1, "_frmSearchText.SearchMultiFromString")
                        End Try
                    End If
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Checks each term of strWords against strText as a whole word and combines the results
    ''' strictly left to right, with no precedence. strOp joins two adjacent terms; an AND or OR
    ''' token in the list replaces it for the term that follows. Example with tokens x, OR, y where
    ''' isOperator flags OR: blnDo becomes found(x), then found(y) Or found(x). Without any term
    ''' token, blnDo stays False.
    ''' </summary>
    Private Function MultipleFindWholeWord(ByVal strText As String, ByVal strWords As String, ByVal strOp As String) As Boolean
        Dim blnDo As Boolean
        Dim strOpLast As String = ""
        Dim arrWords() As String = CreateArrFromString(strWords, False, False)
        Dim intLoop As Integer
        Dim strActWord As String
        Dim blnFound As Boolean
        For intLoop = arrWords.GetLowerBound(0) To arrWords.GetUpperBound(0)
            strActWord = arrWords(intLoop)
            If Not isOperator(strActWord) Then
                blnFound = ChkFoundWholeWord(strText, strActWord, -1)
                If strOpLast.ToUpper = "AND" Then
                    blnDo = blnFound And blnDo
                ElseIf strOpLast.ToUpper = "OR" Then
                    blnDo = blnFound Or blnDo
                Else
                    blnDo = blnFound
                End If
                ' strOpLast is set to strOp only when the next token is a term. If the next token
                ' is an operator, that token sets strOpLast itself.
                If intLoop < arrWords.GetUpperBound(0) AndAlso Not isOperator(arrWords(intLoop + 1)) Then
                    strOpLast = strOp
                End If
            Else
                ' Tokens flagged by isOperator other than AND or OR, such as brackets, leave
                ' strOpLast unchanged.
                If strActWord.ToUpper = "AND" OrElse strActWord.ToUpper = "OR" Then strOpLast = strActWord
            End If
        Next
        MultipleFindWholeWord = blnDo
    End Function

    ''' <summary>
    ''' Turns the token list of strSearch into one Leitsymptome expression. type1 gives a
    ''' DataTable.Select filter on Name with * wildcards; type2 gives "Select * from Medikamente
    ''' WHERE " followed by ID IN subqueries. Parentheses and explicit AND/OR tokens are copied, and
    ''' strOp is inserted where two terms have no operator between them. Example, tokens x, y with
    ''' strOp AND, type1 without expansion: Name LIKE '*x*' AND Name LIKE '*y*', with x and y as
    ''' MakeFitForQuery returns them.
    ''' </summary>
    Private Function CreateMultiSearchLS(ByRef strSearch As String, ByRef strOp As String, Optional ByRef SearchType As EnumSearchType = EnumSearchType.type1, Optional ByVal blnfast As Boolean = False, Optional ByVal blnSearchFB As Boolean = False) As String
        'if SearchType = Type 1 then in strArr(0) there is no Operator.
        Dim blnSearchObjectToDo As Boolean
        ' blnSearchObjectToDo turns True at the first parenthesis; before that, strOp goes between
        ' every pair of terms. After it, strOp is inserted only while blnLastObjectSearched is
        ' True, which is right after a term or after a ")" not followed by another ")". Directly
        ' after "(" no operator is added.
        Dim blnLastObjectSearched As Boolean
        Dim intI As Integer
        Dim strSearchfor As String = ""
        Dim strSearchAnd As String = ""
        CreateMultiSearchLS = Nothing
        Dim arrFBList() As dsRep.BedeutungenRow
        If SearchType = EnumSearchType.type1 Then
            strSearchfor = ""
        ElseIf SearchType = EnumSearchType.type2 Then
            strSearchfor = "Select * from Medikamente WHERE "
        End If
        Dim strArray() As String = CreateArrFromString(strSearch, False, blnfast)
        Dim intLastItem As Integer = UBound(strArray)
        Dim intII As Integer
        For intI = LBound(strArray) To intLastItem
            ' Example, tokens (, x, ), y with strOp AND: "(" is copied, x follows with no
            ' operator, and ")" is copied. Because y is not ")", the group counts as searched, so
            ' y gets " AND ", giving (Name LIKE '*x*' ) AND Name LIKE '*y*'.
            If strArray(intI) = "(" OrElse strArray(intI) = ")" Then
                strSearchAnd = strSearchAnd & strArray(intI)
                If intI < UBound(strArray) AndAlso strArray(intI) = ")" AndAlso strArray(intI + 1) <> ")" Then
                    blnLastObjectSearched = True
                End If
                blnSearchObjectToDo = True
            Else
                'strOP holding the OP between >Called Objects<
                'only the first found OP will be taken!
                If strSearchAnd <> "" Then
                    If intI < UBound(strArray) Then
                        ' An explicit AND or OR is copied, then intI is advanced so the token
                        ' after it is handled in this same iteration. The loop's Next then moves
                        ' past that token.
                        If UCase(strArray(intI)) = "AND" OrElse UCase(strArray(intI)) = "OR" Then 'there is an OP later
                            blnLastObjectSearched = False
                            blnSearchObjectToDo = True
                            strSearchAnd = strSearchAnd & " " & strArray(intI) & " "
                            intI = intI + 1
                        ElseIf blnSearchObjectToDo = False OrElse blnLastObjectSearched = True Then
                            strSearchAnd = strSearchAnd & " " & strOp & " "
                            blnLastObjectSearched = False
                        End If
                    Else
                        If blnSearchObjectToDo = False OrElse blnLastObjectSearched = True Then
                            blnLastObjectSearched = False
                            strSearchAnd = strSearchAnd & " " & strOp & " "
                        End If
                    End If
                End If
                ' Reached for a parenthesis only when the operator step above has moved intI onto
                ' it.
                If strArray(intI) = "(" OrElse strArray(intI) = ")" Then
                    strSearchAnd = strSearchAnd & strArray(intI)
                    blnSearchObjectToDo = True
                    If intI < UBound(strArray) Then
                        If strArray(intI) = ")" AndAlso strArray(intI + 1) <> ")" Then
                            blnLastObjectSearched = True
                        End If
                    End If

                ElseIf SearchType = EnumSearchType.type1 Then
                    ' Without expansion the term is a single contains test on Name.
                    If Not blnSearchFB Then
                        strSearchAnd = strSearchAnd & "Name LIKE '*" & MakeFitForQuery(strArray(intI), True) & "*' "
                        blnLastObjectSearched = True
                    Else
                        ' Each Bedeutungen row matching the term adds its FachbegriffeRow text as
                        ' an OR alternative. Example, term x with rows leading to f1 and f2: (Name
                        ' LIKE '*x*' OR Name LIKE '*f1*' OR Name LIKE '*f2*'). With no matching
                        ' row the loop runs zero times, and the plain term below is used.
                        Dim strQ As String = "Text LIKE " & MakeFitForQueryWCPT(strArray(intI)) & ""
                        arrFBList = _clsdbRep.Bedeutungen.Select(strQ)
                        For intII = arrFBList.GetLowerBound(0) To arrFBList.GetUpperBound(0)
                            If intII = arrFBList.GetLowerBound(0) Then
                                strSearchAnd = strSearchAnd & "(Name LIKE '*" & MakeFitForQuery(strArray(intI), True) & "*' OR "
                            End If
                            strSearchAnd = strSearchAnd & "Name LIKE '*" & MakeFitForQuery(arrFBList(intII).FachbegriffeRow.Text, True) & "*'"
                            If intII < arrFBList.GetUpperBound(0) Then
                                strSearchAnd = strSearchAnd & " OR "
                            Else
                                strSearchAnd = strSearchAnd & ")"
                            End If
                        Next
                        If arrFBList.Length > 0 Then
                            blnLastObjectSearched = True
                        Else
                            strSearchAnd = strSearchAnd & "Name LIKE '*" & MakeFitForQuery(strArray(intI), True) & "*' "
                            blnLastObjectSearched = True
                        End If
                    End If
                ElseIf SearchType = EnumSearchType.type2 Then
                    If Not blnSearchFB Then
                        ' Each term becomes its own ID IN subquery, so type2 terms are combined
                        ' over Medikamente IDs. With AND, a Medikamente row matches when different
                        ' Leitsymptome linked to it match different terms; type1 needs one Name to
                        ' match every term.
                        strSearchAnd = strSearchAnd & "ID IN (Select LeitsymptomeOfMedikament.MedikamentID as ID from LeitsymptomeOfMedikament WHERE LeitsymptomID in (Select ID from Leitsymptome where "
                        If Not chkWholeWord.Checked Then
                            strSearchAnd = strSearchAnd & "Name LIKE '%" & MakeFitForQuery(strArray(intI), True) & "%')) "
                        Else
                            ' With chkWholeWord, the term is wrapped in \b word boundaries for
                            ' REGEXP, and single quotes are doubled instead of going through
                            ' MakeFitForQuery.
                            strSearchAnd = strSearchAnd & "Name REGEXP '\b" & Replace(strArray(intI), "'", "''") & "\b'))"
                        End If
                        blnLastObjectSearched = True
                    Else
                        Dim drcBed() As dsRep.BedeutungenRow
                        Dim strQ As String = "Text LIKE " & MakeFitForQueryWCPT(strArray(intI)) & ""
                        drcBed = _clsdbRep.Bedeutungen.Select(strQ)
                        ' The subquery prefix is written before it is known whether expansions
                        ' exist. With none, the plain term closes it. Otherwise the loop below
                        ' writes the term and every alternative joined by OR and closes both
                        ' parentheses after the last one.
                        strSearchAnd = strSearchAnd & "ID IN (Select LeitsymptomeOfMedikament.MedikamentID as ID from LeitsymptomeOfMedikament WHERE LeitsymptomID in (Select ID from Leitsymptome where "
                        blnLastObjectSearched = True
                        If drcBed.Length = 0 Then
                            If Not chkWholeWord.Checked Then
                                strSearchAnd = strSearchAnd & "Name LIKE '%" & MakeFitForQuery(strArray(intI), True) & "%')) "
                            Else
                                strSearchAnd = strSearchAnd & "Name REGEXP '\b" & Replace(strArray(intI), "'", "''") & "\b'))"
                            End If
                        End If
                        For intII = drcBed.GetLowerBound(0) To drcBed.GetUpperBound(0)
                            If intII = drcBed.GetLowerBound(0) Then
                                If Not chkWholeWord.Checked Then
                                    strSearchAnd = strSearchAnd & "Name LIKE '%" & MakeFitForQuery(strArray(intI), True) & "%' OR "
                                Else
                                    strSearchAnd = strSearchAnd & "Name REGEXP '\b" & Replace(strArray(intI), "'", "''") & "\b' OR "
                                End If
                            End If
                            If Not chkWholeWord.Checked Then
                                strSearchAnd = strSearchAnd & "Name LIKE '%" & MakeFitForQuery(drcBed(intII).FachbegriffeRow.Text, True) & "%'"
                            Else
                                strSearchAnd = strSearchAnd & "Name REGEXP '\b" & Replace(drcBed(intII).FachbegriffeRow.Text, "'", "''") & "\b'"
                            End If
                            If intII < drcBed.GetUpperBound(0) Then
                                strSearchAnd = strSearchAnd & " OR "
                            Else
                                strSearchAnd = strSearchAnd & ")) "
                            End If
                        Next

                    End If
                End If
            End If
        Next
        If SearchType = EnumSearchType.type1 Then
            CreateMultiSearchLS = strSearchfor & strSearchAnd & ""
        ElseIf SearchType = EnumSearchType.type2 Then
            CreateMultiSearchLS = strSearchfor & strSearchAnd
        End If
    End Function

    ''' <summary>
    ''' Builds the same kind of expression as CreateMultiSearchLS for Symptome.Text, linking through
    ''' SymptomeOfMedikament for type2. The operator and parenthesis rules are identical, including
    ''' the skip past explicit AND/OR tokens.
    ''' </summary>
    Private Function CreateMultiSearchSympt(ByRef strSearch As String, ByRef strOp As String, Optional ByRef SearchType As EnumSearchType = EnumSearchType.type1, Optional ByVal blnfast As Boolean = False, Optional ByVal blnSearchFB As Boolean = False) As String
        'strSearch sind alle begriffe eines Suchausdruckes getrennt durch Klemmern und OP
        'strOP is der OP der Objekte er wird nur genommen wenn keiner vorgegeben ist
        Dim blnSearchObjectToDo As Boolean
        Dim blnLastObjectSearched As Boolean
        Dim intI As Integer
        Dim strSearchfor As String = ""
        Dim strSearchAnd As String = ""
        CreateMultiSearchSympt = Nothing
        Dim arrFBList() As dsRep.BedeutungenRow
        Select Case SearchType
            Case EnumSearchType.type1
                strSearchfor = ""
            Case EnumSearchType.type2
                strSearchfor = "Select * from Medikamente WHERE "
        End Select
        Dim strArray() As String = CreateArrFromString(strSearch, False, blnfast)
        Dim intLastItem As Integer = UBound(strArray)
        Dim intII As Integer
        For intI = LBound(strArray) To intLastItem
            If strArray(intI) = "(" Or strArray(intI) = ")" Then
                strSearchAnd = strSearchAnd & strArray(intI)
                If intI < UBound(strArray) Then
                    If strArray(intI) = ")" And strArray(intI + 1) <> ")" Then
                        blnLastObjectSearched = True
                    End If
                End If

                blnSearchObjectToDo = True
            Else
                'strOP holding the OP between >Called Objects<
                'only the first found OP will be taken!
                If strSearchAnd <> "" Then
                    If intI < UBound(strArray) Then
                        If UCase(strArray(intI)) = "AND" Or UCase(strArray(intI)) = "OR" Then 'there is an OP later
                            blnLastObjectSearched = False
                            blnSearchObjectToDo = True
                            strSearchAnd = strSearchAnd & " " & strArray(intI) & " "
                            intI = intI + 1
                        ElseIf Not blnSearchObjectToDo Or blnLastObjectSearched Then
                            strSearchAnd = strSearchAnd & " " & strOp & " "
                            blnLastObjectSearched = False
                        End If
                    Else
                        If Not blnSearchObjectToDo Or blnLastObjectSearched Then
                            blnLastObjectSearched = False
                            strSearchAnd = strSearchAnd & " " & strOp & " "
                        End If
                    End If
                End If
                If strArray(intI) = "(" Or strArray(intI) = ")" Then
                    strSearchAnd = strSearchAnd & strArray(intI)
                    blnSearchObjectToDo = True
                    If intI < UBound(strArray) Then
                        If strArray(intI) = ")" And strArray(intI + 1) <> ")" Then
                            blnLastObjectSearched = True
                        End If
                    End If

                ElseIf SearchType = EnumSearchType.type1 Then
                    If Not blnSearchFB Then
                        strSearchAnd = strSearchAnd & "Text LIKE '*" & MakeFitForQuery(strArray(intI), True) & "*' "
                        blnLastObjectSearched = True
                    Else
                        Dim strQ As String = "Text LIKE " & MakeFitForQueryWCPT(strArray(intI)) & ""
                        arrFBList = _clsdbRep.Bedeutungen.Select(strQ)
                        For intII = arrFBList.GetLowerBound(0) To arrFBList.GetUpperBound(0)
                            If intII = arrFBList.GetLowerBound(0) Then
                                strSearchAnd = strSearchAnd & "(Text LIKE '*" & MakeFitForQuery(strArray(intI), True) & "*' OR "
                            End If
                            strSearchAnd = strSearchAnd & "Text LIKE '*" & MakeFitForQuery(arrFBList(intII).FachbegriffeRow.Text, True) & "*'"
                            If intII < arrFBList.GetUpperBound(0) Then
                                strSearchAnd = strSearchAnd & " OR "
                            Else
                                strSearchAnd = strSearchAnd & ")"
                            End If
                        Next
                        If arrFBList.Length > 0 Then
                            blnLastObjectSearched = True
                        Else
                            strSearchAnd = strSearchAnd & "Text LIKE '*" & MakeFitForQuery(strArray(intI), True) & "*' "
                            blnLastObjectSearched = True
                        End If
                    End If
                    blnLastObjectSearched = True
                ElseIf SearchType = EnumSearchType.type2 Then
                    If Not blnSearchFB Then
                        ' Here the subquery for a term without expansion already ends in "Text ",
                        ' so the term adds only the comparison and pattern.
                        strSearchAnd = strSearchAnd & "ID IN (Select SymptomeOfMedikament.MedikamentID as ID from SymptomeOfMedikament WHERE SymptomID in (Select ID from Symptome where Text "
                        If Not chkWholeWord.Checked Then
                            strSearchAnd = strSearchAnd & "LIKE '%" & MakeFitForQuery(strArray(intI), True) & "%')) "
                        Else
                            strSearchAnd = strSearchAnd & "REGEXP '\b" & Replace(strArray(intI), "'", "''") & "\b'))"
                        End If
                        blnLastObjectSearched = True
                    Else
                        Dim drcBed() As dsRep.BedeutungenRow
                        Dim strQ As String = "Text LIKE " & MakeFitForQueryWCPT(strArray(intI)) & ""
                        drcBed = _clsdbRep.Bedeutungen.Select(strQ)
                        ' Unlike the Leitsymptome version, the prefix depends on the lookup. With
                        ' expansions it stops at "where ", because each alternative written below
                        ' names Text itself; without them it ends in "Text ", and the plain term
                        ' closes it.
                        If drcBed.Length > 0 Then
                            strSearchAnd = strSearchAnd & "ID IN (Select SymptomeOfMedikament.MedikamentID as ID from SymptomeOfMedikament WHERE SymptomID in (Select ID from Symptome where "
                            blnLastObjectSearched = True
                        Else
                            strSearchAnd = strSearchAnd & "ID IN (Select SymptomeOfMedikament.MedikamentID as ID from SymptomeOfMedikament WHERE SymptomID in (Select ID from Symptome where Text "
                            If Not chkWholeWord.Checked Then
                                strSearchAnd = strSearchAnd & "LIKE '%" & MakeFitForQuery(strArray(intI), True) & "%')) "
                            Else
                                strSearchAnd = strSearchAnd & "REGEXP '\b" & Replace(strArray(intI), "'", "''") & "\b'))"
                            End If
                            blnLastObjectSearched = True
                        End If

                        For intII = drcBed.GetLowerBound(0) To drcBed.GetUpperBound(0)
                            If intII = drcBed.GetLowerBound(0) Then
                                If Not chkWholeWord.Checked Then
                                    strSearchAnd = strSearchAnd & "Text LIKE '%" & MakeFitForQuery(strArray(intI), True) & "%' OR "
                                Else
                                    strSearchAnd = strSearchAnd & "Text REGEXP '\b" & Replace(strArray(intI), "'", "''") & "\b' OR "
                                End If
                            End If
                            If Not chkWholeWord.Checked Then
                                strSearchAnd = strSearchAnd & "Text LIKE '%" & MakeFitForQuery(drcBed(intII).FachbegriffeRow.Text, True) & "%'"
                            Else

                                strSearchAnd = strSearchAnd & "Text REGEXP '\b" & Replace(drcBed(intII).FachbegriffeRow.Text, "'", "''") & "\b'"
                            End If
                            If intII < drcBed.GetUpperBound(0) Then
                                strSearchAnd = strSearchAnd & " OR "
                            Else
                                strSearchAnd = strSearchAnd & ")) "
                            End If
                        Next

                    End If

                End If
            End If
        Next
        If SearchType = EnumSearchType.type1 Then
            CreateMultiSearchSympt = strSearchfor & strSearchAnd & ""
        ElseIf SearchType = EnumSearchType.type2 Then
            CreateMultiSearchSympt = strSearchfor & strSearchAnd
        End If
    End Function
    ''' <summary>
    ''' Builds a DataTable.Select filter on Beschreibung using the same token and operator rules as
    ''' the other two builders. It has no SQL form, and whole-word filtering is left to the caller.
    ''' </summary>
    Private Function CreateMultiSearchBeschr(ByRef strSearch As String, ByRef strOp As String, Optional ByVal blnfast As Boolean = False, Optional ByVal blnSearchFB As Boolean = False) As String
        Dim blnSearchObjectToDo As Boolean
        Dim blnLastObjectSearched As Boolean
        Dim intI As Integer
        Dim strSearchfor As String = ""
        Dim strSearchAnd As String = ""
        Dim arrFBList() As dsRep.BedeutungenRow
        strSearchfor = ""

        Dim strArray() As String = CreateArrFromString(strSearch, False, blnfast)
        Dim intLastItem As Integer = UBound(strArray)
        Dim intII As Integer
        For intI = LBound(strArray) To intLastItem
            If strArray(intI) = "(" Or strArray(intI) = ")" Then
                strSearchAnd = strSearchAnd & strArray(intI)
                blnSearchObjectToDo = True
                If intI < UBound(strArray) Then
                    If strArray(intI) = ")" And strArray(intI + 1) <> ")" Then
                        blnLastObjectSearched = True
                    End If
                End If

            Else
                'strOP holding the OP between >Called Objects<
                'only the first found OP will be taken!
                If strSearchAnd <> "" Then
                    ' Same operator handling as the other builders. An explicit AND or OR is
                    ' copied, and intI moves to the token after it.
                    If intI < UBound(strArray) Then
                        If UCase(strArray(intI)) = "AND" Or UCase(strArray(intI)) = "OR" Then 'there is an OP later
                            blnSearchObjectToDo = True
                            strSearchAnd = strSearchAnd & " " & strArray(intI) & " "
                            intI = intI + 1
                            blnLastObjectSearched = False
                        ElseIf Not blnSearchObjectToDo Or blnLastObjectSearched Then
                            strSearchAnd = strSearchAnd & " " & strOp & " "
                            blnLastObjectSearched = False
                        End If
                    Else
                        If Not blnSearchObjectToDo Or blnLastObjectSearched Then
                            strSearchAnd = strSearchAnd & " " & strOp & " "
                        End If
                    End If
                End If
                If strArray(intI) = "(" Or strArray(intI) = ")" Then
                    strSearchAnd = strSearchAnd & strArray(intI)
                    If intI < UBound(strArray) Then
                        If strArray(intI) = ")" And strArray(intI + 1) <> ")" Then
                            blnLastObjectSearched = True
                        End If
                    End If
                    blnSearchObjectToDo = True
                Else
                    ' Without expansion the term is a contains test on Beschreibung. With
                    ' expansion, the Bedeutungen alternatives are joined by OR in parentheses, as
                    ' in CreateMultiSearchLS.
                    If Not blnSearchFB Then

                        strSearchAnd = strSearchAnd & "Beschreibung LIKE '*" & MakeFitForQuery(strArray(intI), True) & "*' "
                        blnLastObjectSearched = True
                    Else
                        Dim strQ As String = "Text LIKE " & MakeFitForQueryWCPT(strArray(intI)) & ""
                        arrFBList = _clsdbRep.Bedeutungen.Select(strQ)
                        For intII = arrFBList.GetLowerBound(0) To arrFBList.GetUpperBound(0)
                            If intII = arrFBList.GetLowerBound(0) Then
                                strSearchAnd = strSearchAnd & "(Beschreibung LIKE '*" & MakeFitForQuery(strArray(intI), True) & "*' OR "
                            End If
                            strSearchAnd = strSearchAnd & "Beschreibung LIKE '*" & MakeFitForQuery(arrFBList(intII).FachbegriffeRow.Text, True) & "*'"
                            If intII < arrFBList.GetUpperBound(0) Then
                                strSearchAnd = strSearchAnd & " OR "
                            Else
                                strSearchAnd = strSearchAnd & ")"
                            End If
                        Next
                        If arrFBList.Length > 0 Then
                            blnLastObjectSearched = True
                        Else
                            strSearchAnd = strSearchAnd & "Beschreibung LIKE '*" & MakeFitForQuery(strArray(intI), True) & "*' "
                            blnLastObjectSearched = True
                        End If
                    End If
                End If
            End If
        Next
        CreateMultiSearchBeschr = strSearchfor & strSearchAnd & ""
    End Function
    ''' <summary>
    ''' Saves pending changes through clsDBRep before showing the form modally, because several
    ''' passes query the database rather than the in-memory tables. Returns the result table of the
    ''' last search, which is Nothing if no search has run on this form instance.
    ''' </summary>
    Public Function Search() As dsRep.MedikamenteDataTable
        _clsdbRep.SaveChanges(False, True, "", "")
        btnSearch.Enabled = True
        Me.ShowDialog()
        Search = _dtMedikamente
    End Function
    ''' <summary>
    ''' A close by the user only hides the form, so the instance keeps its settings for the next
    ''' Search call. Closes for other reasons go ahead.
    ''' </summary>
    Private Sub frmSearchText_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Me.Hide()
        End If
    End Sub
    ''' <summary>
    ''' Escape only sets Cancel and does not hide the form. The character is written back unchanged,
    ''' and a key with character code 0 is marked handled.
    ''' </summary>
    Private Sub frmSearchText_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress
        Dim KeyAscii As Integer = Asc(eventArgs.KeyChar)
        If KeyAscii = System.Windows.Forms.Keys.Escape Then
            Cancel = True
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    Private Sub frmSearchText_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
    End Sub

    Private Sub frmSearchText_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Read with GetSetting, defaulting to True, and set to False right after the notice. The
        ' notice is therefore shown on the first load only, and later loads read False.
        Dim blnFirst As Boolean = CBool(GetSetting("nordevel", "Settings", "frmSearchTextFirst", CStr(True)))
        If blnFirst Then
            MessageBox.Show(GetLang("AttentionSaveDatabase", "Achtung! Diese Suche greift teilweise direkt auf die Datenbank zu! " & vbCrLf & "Wenn Sie aktuelle Änderungen sehen wollen, müssen Sie die Datenbank erst abspeichern!", "general"))
            SaveSetting("nordevel", "Settings", "frmSearchTextFirst", CStr(False))
        End If
    End Sub

    Private Sub frmSearchText_HelpButtonClicked(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.HelpButtonClicked

    End Sub

    Private Sub frmSearchText_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles Me.HelpRequested

    End Sub

    Private Sub frmSearchText_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Leave

    End Sub
End Class
