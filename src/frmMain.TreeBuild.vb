Option Compare Text
Imports Nordevel.Net.T.SQLITE.dsRep
Imports System.Data.SQLite

Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

    Public WithEvents mnuRename As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuDelete As System.Windows.Forms.ToolStripMenuItem

    'shows only the needed Menu Items for current selection
    Private Sub enableMenus(ByRef FlagAdd As Boolean, ByRef FlagDel As Boolean, ByRef FlagRen As Boolean)
        ' disableMenus resets every item first, so only flagged items end up enabled. Refresh,
        ' properties and add-medicament items always stay hidden after this call.
        On Error GoTo ErrHandler
        gStatus = "frmMain.enableMenus Start"
        disableMenus()
        If FlagAdd Then
            mnuAdd.Enabled = True
            mnuC_add.Enabled = True
        End If
        If FlagDel Then
            mnuDelete.Enabled = True
            mnuC_Delete.Enabled = True
        End If
        If FlagRen Then
            mnuRename.Enabled = True
            mnuC_Rename.Enabled = True
        End If
        gStatus = "frmMain.enableMenus Finished"
        Exit Sub
ErrHandler:
        Dim tmpstr As String
        tmpstr = "Status: " & gStatus & " //Fehler in frmMain.enableMenus" & MakeErrText(Err)
        gStatus = "xxxErrHandler"
        Raiseerror(-2147220103, tmpstr, APPVersion)
    End Sub

    Private Sub disableMenus()
        On Error GoTo ErrHandler
        gStatus = "frmMain.disableMenus Start"
        mnuAdd.Enabled = False
        mnuDelete.Enabled = False
        mnuRename.Enabled = False
        mnuRefresh.Visible = False
        mnuProp.Visible = False
        mnuAddMed.Visible = False
        mnuAddMed2.Visible = False

        mnuC_add.Enabled = False
        mnuC_Delete.Enabled = False
        mnuC_Properties.Visible = False
        mnuC_Refresh.Visible = False
        mnuC_Rename.Enabled = False

        gStatus = "frmMain.disableMenus Finished"
        Exit Sub
ErrHandler:
        Dim tmpstr As String
        tmpstr = "Status: " & gStatus & " //Fehler in frmMain.disableMenus" & MakeErrText(Err)
        gStatus = "xxxErrHandler"
        Raiseerror(-2147220102, tmpstr, APPVersion)
    End Sub

    ''' <summary>
    ''' Rebuilds the whole tree from Medikamente filtered by FilterExpression and ordered by Sort.
    ''' FilterExpression goes both into DataTable.Select and, unchanged, into the SQL for the
    ''' symptom window, so it must be valid in both.
    ''' </summary>
    Private Sub initTreeviewT(ByRef tv As TreeView, Optional ByRef oldKeyEnsureVisible As Boolean = False, Optional ByRef newKey As String = "", Optional ByVal FilterExpression As String = "", Optional ByVal Sort As String = "NAME ASC", Optional ByVal DontSelectSymptoms As Boolean = False, Optional ByVal NewQuery As Boolean = False, Optional ByVal AddToLastNewQuery As Boolean = False)
        '' Sort as Actual Year Desc ("Datefund Desc, ID Desc")
        ' Sort as ID ("ID ASC")
        Initialized = True ' -> sonst macht Call resizeform(z.B. mnuOptGrö?e) Probs
        gStatus = "frmMain.initTreeview Start"
        Dim MedNode As TreeNode ' Node of Medcard
        Dim MedNodes() As TreeNode ' Node of Medcard
        Dim Med As MedikamenteRow ' MedRow of new Medcard
        Dim MedRows() As MedikamenteRow ' Selected MedRows
        Dim SNode As TreeNode
        Dim ID As Integer
        Dim oldkey As String = ""

        t = DateAndTime.Timer
        Try

            Cursor = Cursors.WaitCursor
            tv.Visible = False
            tv.BeginUpdate()
            Application.DoEvents()

            ' Empty filter clears the stored one. NewQuery stores it. AddToLastNewQuery ANDs it
            ' with the stored one without storing the result. Example: stored "ID < 50" and new
            ' "Name LIKE 'A%'" give "(ID < 50)AND (Name LIKE 'A%')".
            If FilterExpression = "" Then
                Selected = False
                _FilterExPression = ""
            Else
                Selected = True
                If NewQuery Then
                    _FilterExPression = FilterExpression
                Else
                    If AddToLastNewQuery Then
                        If _FilterExPression <> "" Then
                            FilterExpression = "(" & _FilterExPression & ")AND (" & FilterExpression & ")"
                        End If
                    End If
                End If

            End If

            ' The key is read before Nodes.Clear discards the selected node; a non-empty newKey
            ' takes precedence.
            If oldKeyEnsureVisible = True And tv.Nodes.Count > 0 And newKey = "" AndAlso Not mSelNode Is Nothing Then
                oldkey = mSelNode.Name
            End If


            If newKey <> "" Then
                oldkey = newKey
                oldKeyEnsureVisible = True
            End If

            ' With no medicaments only the root is rebuilt. Exit Try still runs Finally and the
            ' symptom query step after it.
            If _clsdbRep.Medikamente.Rows.Count <= 0 Then
                MsgBox(GetLang("NoMedFound", "Keine Medikamente gefunden!", "general"))
                tv.Nodes.Clear()
                _RootNode = tv.Nodes.Add("Root", mCon.ConnectionString)
                _RootNode.Tag = mCon.ConnectionString
                _RootNode.ImageIndex = 1
                Exit Try
            End If

            tv.Nodes.Clear()

            ' The root is recreated on every rebuild and carries the connection string as text and
            ' tag.
            _RootNode = tv.Nodes.Add("Root", mCon.ConnectionString)
            _RootNode.Tag = mCon.ConnectionString
            _RootNode.ImageIndex = 1

            MedRows = _clsdbRep.Medikamente.Select(FilterExpression, Sort)  'für Root : alle Medikamenten Kopfknoten eintragen
            For Each Med In MedRows
                ID = Med.ID

                ' Node keys follow fixed patterns ("Med12", "Med12Sympt7SOM40", "Med12KT3").
                ' UpdateSymptomKTID2 and DeleteDoublesInSOM look them up with Nodes.Find, so any
                ' change must be made in all places.
                MedNode = addExistingMedNode(Med)

                ' mCancel is checked once per medicament. A cancelled build keeps the medicaments
                ' added so far and skips scrolling back to the old node.
                If mCancel Then
                    Exit For
                End If

            Next Med

            If Not mCancel Then
                gStatus = "frmMain.initTreeview oldkeyensurevisible"
                If oldKeyEnsureVisible And oldkey <> "" Then
                    Try
                        MedNodes = tv.Nodes.Find(oldkey, True)
                        ' GetUpperBound is -1 for no match and 0 for one. A duplicate key throws,
                        ' and the inner Catch turns that into no scrolling.
                        Select Case MedNodes.GetUpperBound(0)
                            Case 0
                                MedNode = MedNodes(0)
                            Case -1
                                MedNode = Nothing
                            Case Else
                                Throw New ApplicationException("ChildNode " & oldkey & " double!")
                        End Select
                    Catch ex As Exception
                        MedNode = Nothing
                    End Try
                    If Not MedNode Is Nothing Then MedNode.EnsureVisible()
                End If
            End If
            _RootNode.Expand()
        Catch ex As Exception
            HandleError(ex, "frmMain.initTreeview")
        Finally
            gStatus = "Init Treeview lasted: " & DateAndTime.Timer - t & " Seconds!"

            ' Runs even when building failed, so EndUpdate always pairs with BeginUpdate and the
            ' form is enabled and shown again.
            Try
                Cursor = Cursors.Default
                tv.EndUpdate()
                tv.Visible = True
                tv.Enabled = True
                Me.Enabled = True
                Me.Show()
                gStatus = "frmMain.initTreeview Show finished"
                'sonst wird Formular gar nicht gezeigt.
            Catch ex As Exception
                HandleError(ex, "frmMain.initTreeview")
            End Try
        End Try

        BringToFront() 'sonst kommt es manchmal nach vorne beim Aufruf des Datenbankfensters!?!

        Application.DoEvents()

        Try
            ' Queries are rebuilt only while a filter is active. With DontSelectSymptoms set the
            ' previous queries are kept; without a filter both are cleared.
            If Not DontSelectSymptoms And Selected Then
                ' Always Select All: LeitSymptomes which are selected and SymptomRows
                gStatus = "frmMain.initTreeview Select Symptoms"
                _qryLeit = "Select * FROM Leitsymptome WHERE Leitsymptome.ID IN(Select LeitsymptomID " & "FROM LeitsymptomeOfMedikament WHERE MedikamentID IN (Select Medikamente.ID FROM Medikamente WHERE " & FilterExpression & ")) ORDER BY Name"
                _qrySympt = "Select * FROM Symptome WHERE Symptome.ID IN(Select SymptomID " & "FROM SymptomeOfMedikament WHERE MedikamentID IN (Select Medikamente.ID FROM Medikamente WHERE " & FilterExpression & ")) ORDER BY Text"

                ' frmSymptome is refreshed only when auto-select is checked and that form is open.
                If mnuAutoSelectSymptoms.Checked AndAlso FormLoaded("frmSymptome") Then
                    _frmSymptome.mnuQueryOn.Checked = True
                    _frmSymptome.InitTreeviewBySQL(_qryLeit, _qrySympt)
                End If
            Else
                If Not Selected Then
                    gStatus = "frmMain.initTreeview Not Selected"
                    _qryLeit = ""
                    _qrySympt = ""
                End If
            End If
        Catch ex As Exception
            HandleError(ex, "frmMain.initTreeview")
        End Try

        gStatus = "frmMain.initTreeview Finished"


    End Sub 'initTreeviewT

    ''' <summary>
    ''' The key includes the link ID, so a key symptom linked twice to one medicament still gets two
    ''' distinct nodes.
    ''' </summary>
    Private Sub addLeitsymptomeT(ByRef LSNode As TreeNode, ByRef MedRow As MedikamenteRow)
        gStatus = "frmMain.addLeitsymptome Start"
        Dim LSRow As LeitsymptomeRow
        Dim LsLinkRow As LeitsymptomeOfMedikamentRow
        Dim LSOMRows() As LeitsymptomeOfMedikamentRow
        Dim newnode As TreeNode

        LSOMRows = MedRow.GetLeitsymptomeOfMedikamentRows
        For Each LsLinkRow In LSOMRows
            LSRow = LsLinkRow.LeitsymptomeRow
            newnode = LSNode.Nodes.Add("Med" & MedRow.ID & "LS" & LSRow.ID & "LSOMID" & LsLinkRow.ID, LSRow.Name)
            newnode.Tag = LSRow
            newnode.ImageIndex = 6
        Next LsLinkRow
    End Sub 'addLeitsymptome

    ''' <summary>
    ''' LssNode must sit two levels below a medicament node, whose Tag is the MedikamenteRow.
    ''' mnuSettingsVglSlow picks the slow or fast comparison query. Errors are rethrown wrapped.
    ''' </summary>
    Private Sub addVergleichsmedikamenteToLS(ByRef LssNode As TreeNode)
        gStatus = "frmMain.addVergleichsmedikamenteToLS Start"
        Dim MedTable As MedikamenteDataTable
        Dim LSRow As LeitsymptomeRow
        Dim MedRow As MedikamenteRow
        Dim LSText As String

        LSRow = DirectCast(LssNode.Tag, LeitsymptomeRow)
        LSText = LSRow.Name

        MedRow = DirectCast(LssNode.Parent.Parent.Tag, MedikamenteRow)

        Try
            Cursor = Cursors.WaitCursor
            EraseRightDotsEtc(LSText)

            If mnuSettingsVglSlow.Checked Then
                MedTable = _clsdbRep.GetvglMedLSSlow(MedRow, LSRow)
            Else
                MedTable = _clsdbRep.GetvglMedLSFast(MedRow, LSRow)
            End If

            If MedTable.Rows.Count <> 0 Then
                AddNewVglNodes(MedTable, LssNode, MedRow.ID, LSRow.ID)
            End If

        Catch ex As Exception
            Throw New ApplicationException("frmMain.addVergleichsmedikamenteToLS Error! ", ex)
        Finally
            If Not MedTable Is Nothing Then
                MedTable = Nothing
            End If
            Cursor = Cursors.Default
        End Try
    End Sub 'addVergleichsmedikamenteToLS

    'correct according to frmSymptome.addVglMedikamenteToVglSymptom
    Private Sub AddNewVglNodes(ByRef dtMed As MedikamenteDataTable, ByRef Node As TreeNode, ByVal MedID As Integer, ByVal ID As Integer)
        ' med : the original MED's ID , id : LS oder Symptom ID
        On Error GoTo ErrHandler
        ' Replaces Node's children with one node per comparison medicament, each tagged with its
        ' MedikamenteRow. Keys are "VGLMED" & MedID & "X" & ID & "X" & row ID, e.g. VGLMED12X7X30.
        gStatus = "frmMain.AddNewVglNodes Start"

        Dim MED As MedikamenteRow
        Dim NewNode As TreeNode
        Dim dtrowenum As System.Collections.IEnumerator = dtMed.Rows.GetEnumerator

        Node.Nodes.Clear()

        While dtrowenum.MoveNext
            MED = DirectCast(dtrowenum.Current, MedikamenteRow)

            ' add : "VGLMED" & .MedikamentID & "X" & .SymptomID & "X" & .ID
            On Error Resume Next    'nach gleich doppelten Symptomnamen doppelte TN vermeiden
            'dies trat bei gepulvert (beide Einträge VglSymptome unter einem KT) auf!
            NewNode = Node.Nodes.Add("VGLMED" & MedID & "X" & ID & "X" & MED.ID, MED.Name, 8)
            ' Error 35602 skips only this row; any other error ends in ErrHandler. Restoring GoTo
            ' ErrHandler after each Add limits Resume Next to the Add call.
            If Err.Number = 35602 Then
                '... cannot contain more than 32767 child nodes.
                ' zuviele Symptome des Med, kein Eintrag
                On Error GoTo ErrHandler
            ElseIf Err.Number = 0 Then
                On Error GoTo ErrHandler
                NewNode.Tag = MED
            Else
                GoTo ErrHandler
            End If

        End While
        Exit Sub
ErrHandler:
        NewNode = Nothing
        Dim tmpstr As String
        tmpstr = "Status: " & gStatus & " //Fehler in frmMain.AddNewVglNodes" & MakeErrText(Err)
        gStatus = "xxxErrHandler"
        Raiseerror(-2147220101, tmpstr, APPVersion)
    End Sub

    'correct according to frmSymptome.addVglMedikamenteToVglSymptom
    Private Sub AddNewVglNodes(ByRef dtMed As DataTable, ByRef Node As TreeNode, ByVal medID As Integer, ByVal SympId As Integer)
        ' med : the original MED's ID , id : LS oder Symptom ID
        On Error GoTo ErrHandler
        ' Like the overload above, but existing children are kept and each node's Tag holds the
        ' medicament ID instead of the row.
        gStatus = "frmMain.AddNewVglNodes Start"

        Dim med As MedikamenteRow
        Dim NewNode As TreeNode
        Dim dtrowenum As System.Collections.IEnumerator = dtMed.Rows.GetEnumerator

        While dtrowenum.MoveNext
            med = DirectCast(dtrowenum.Current, MedikamenteRow)

            ' add : "VGLMED" & .MedikamentID & "X" & .SymptomID & "X" & .ID
            On Error Resume Next    'nach gleich doppelten Symptomnamen doppelte TN vermeiden
            'dies trat bei gepulvert (beide Einträge VglSymptome unter einem KT) auf!
            NewNode = Node.Nodes.Add("VGLMED" & medID & "X" & SympId & "X" & med.ID, med.Name, 8)
            If Err.Number = 35602 Then
                '... cannot contain more than 32767 child nodes.
                On Error GoTo ErrHandler
            ElseIf Err.Number = 0 Then
                On Error GoTo ErrHandler
                NewNode.Tag = med.ID
            Else
                GoTo ErrHandler
            End If

        End While
        Exit Sub
ErrHandler:
        NewNode = Nothing
        Dim tmpstr As String
        tmpstr = "Status: " & gStatus & " //Fehler in frmMain.AddNewVglNodes" & MakeErrText(Err)
        gStatus = "xxxErrHandler"
        Raiseerror(-2147220101, tmpstr, APPVersion)
    End Sub


    ''' <summary>
    ''' SympNode sits under a body-part node, two levels below its medicament node. The undefined
    ''' group has Tag Nothing, so the slow search then uses the variant for symptoms without a body
    ''' part.
    ''' </summary>
    Private Sub addVergleichsMedikamenteToSymptom(ByRef SympNode As TreeNode)
        gStatus = "frmMain.addVergleichsMedikamenteToSymptom Start"

        Dim vglMedTable As MedikamenteDataTable
        Dim SymptText As String = ""

        Dim SympRow As SymptomeRow
        Dim MedRow As MedikamenteRow
        Dim KTRow As KoerperTeileRow

        SymptText = SympNode.Text

        SympRow = DirectCast(SympNode.Tag, SymptomeRow)
        MedRow = DirectCast(SympNode.Parent.Parent.Tag, MedikamenteRow)
        Try


            EraseRightDotsEtc(SymptText)   'Dreck-Punkte weg
            SymptText = MakeFitForQuery(SymptText, True)  'nur wenn nicht von Adv.Suche

            'paste to Nodes
            KTRow = DirectCast(SympNode.Parent.Tag, KoerperTeileRow)
            If mnuSettingsVglSlow.Checked Then
                If IsNothing(KTRow) Then
                    vglMedTable = _clsdbRep.GetvglMedSymptSlowKTNull(MedRow, SympRow)
                Else
                    vglMedTable = _clsdbRep.GetvglMedSymptSlow(MedRow, SympRow)
                End If
            Else
                vglMedTable = _clsdbRep.GetvglMedSymptFast(MedRow, SympRow)
            End If
            If Not vglMedTable Is Nothing AndAlso vglMedTable.Rows.Count > 0 Then
                AddNewVglNodes(vglMedTable, SympNode, MedRow.ID, SympRow.ID)
            End If
        Catch ex As Exception
            Throw New ApplicationException("frmMain.addVergleichsMedikamenteToSymptom Error! ", ex)
        Finally
            If Not vglMedTable Is Nothing Then
                vglMedTable = Nothing
            End If
        End Try
    End Sub 'addVergleichsmedikamenteToSymptom

    ''' <summary>
    ''' Groups a medicament's symptoms under one node per body part. Symptoms without a body part go
    ''' under a single "undefined" node, created only when the first such symptom occurs.
    ''' </summary>
    Private Sub addSymptomeT(ByRef SNode As TreeNode, ByRef MedRow As MedikamenteRow)
        gStatus = "frmMain.addSymptome Start"

        Dim sympRow As SymptomeRow
        Dim KTID As Integer
        Dim sTmp As String = ""

        Dim KTNode As TreeNode
        Dim UnDefKTNode As TreeNode = Nothing

        'prepare
        KTNode = Nothing
        Dim OldNodeArr() As TreeNode = Nothing
        ' -1 forces a lookup for the first symptom with a body part. KTID caches only the last
        ' body part, so the lookup by key below reuses an existing node when a body part reappears
        ' after others.
        KTID = -1

        For Each SomRow As SymptomeOFMedikamentRow In MedRow.GetSymptomeOFMedikamentRows  'nach MedID

            If SomRow.SymptomeRow.IsKoerperTeilIDNull Then

                If UnDefKTNode Is Nothing Then 'add nach "undef" sortieren?

                    UnDefKTNode = SNode.Nodes.Add("undefMed" & MedRow.ID, GetLang("undef", "undefiniert", "general"))
                    UnDefKTNode.Tag = Nothing
                    UnDefKTNode.ImageIndex = 7
                End If

                sympRow = SomRow.SymptomeRow
                With sympRow
                    '"node.key" :  set to MedSOMId's or else to KTId of Node
                    With UnDefKTNode.Nodes.Add("Med" & MedRow.ID & "Sympt" & sympRow.ID & "SOM" & SomRow.ID, sympRow.Text)
                        .Tag = sympRow
                        .ImageIndex = 5
                    End With
                End With
            Else
                sympRow = SomRow.SymptomeRow
                'end the first time
                If KTID <> sympRow.KoerperTeilID Then 'new KT ?

                    KTID = sympRow.KoerperTeilID  'KoerperteilId =nothing?->quatsch!
                    KTNode = SNode.Nodes("Med" & MedRow.ID & "KT" & sympRow.KoerperTeilID)

                    If KTNode Is Nothing Then
                        KTNode = SNode.Nodes.Add("Med" & MedRow.ID & "KT" & sympRow.KoerperTeilID, sympRow.KoerperTeileRow.Name)
                        KTNode.Tag = sympRow.KoerperTeileRow
                        KTNode.ImageIndex = 7
                    End If
                End If

                'begin : also the first time, always end
                With KTNode.Nodes.Add("Med" & MedRow.ID & "Sympt" & sympRow.ID & "SOM" & SomRow.ID, sympRow.Text)
                    .Tag = sympRow
                    .ImageIndex = 5
                End With
            End If

        Next SomRow 'nach MedID
    End Sub 'addSymptome

    ''' <summary>
    ''' Moves SympRow to body part KTRow (Nothing means undefined). If a symptom with the same text
    ''' already exists there, SympRow is replaced by that row and False is returned. Otherwise
    ''' SympRow gets the new body part, its tree nodes are rebuilt and True is returned. More than
    ''' one match throws.
    ''' </summary>
    Public Function UpdateSymptomKTID2(ByRef SympRow As SymptomeRow, ByRef KTRow As KoerperTeileRow, Optional ByRef SelNode As TreeNode = Nothing) As Boolean
        ' dont do anything if sympt does not exist yet

        gStatus = "modDBFunctions.UpdateSymptomKTID2 Start"

        Dim yRows() As SymptomeRow
        Dim Node As TreeNode
        Dim SomNode As TreeNode
        Dim Nodes() As TreeNode
        Dim strQuery As String = ""
        Dim SOMRow As SymptomeOFMedikamentRow

        If KTRow Is Nothing Then
            ' A null column needs IS NULL; "= value" never matches null in DataTable.Select.
            strQuery = "KoerperTeilID IS NULL AND Text = '" & MakeFitForQuery(SympRow.Text, False) & "'"
        Else
            strQuery = "KoerperTeilID = " & KTRow.ID & " AND Text = '" & MakeFitForQuery(SympRow.Text, False) & "'"

        End If

        yRows = CType(_clsdbRep.Symptome.Select(strQuery), SymptomeRow()) ' Stufe 1 = gleicher KTeil
        Select Case yRows.GetUpperBound(0)
            Case 0
                SympRow = yRows(0)
                Return False 'Ja, SympRow enthält neuen Daten, nein alte Row ist gelöscht
            Case -1
                ' Setting the parent row changes KoerperTeilID in the dataset; the tree nodes,
                ' keyed by SOM row, are rebuilt in the loop below.
                SympRow.KoerperTeileRow = KTRow
                For Each SOMRow In SympRow.GetSymptomeOFMedikamentRows
                    Nodes = tvMed.Nodes.Find("Med" & SOMRow.MedikamentID & "Sympt" & SOMRow.SymptomID & "SOM" & SOMRow.ID, True)
                    Select Case Nodes.GetUpperBound(0)
                        Case -1
                            Node = Nothing
                        Case 0
                            Node = Nodes(0)
                            'Delete TN : first --> a) better handle selnode b) less Isnothing() probs in configuration  
                            Node.Remove()
                            SomNode = addnewSympNode(SOMRow, Node)
                            If Node Is SelNode Then SelNode = SomNode
                        Case Else
                            Throw New ApplicationException("Double Node Med" & SOMRow.MedikamentID & "Sympt" & SOMRow.SymptomID & "SOM" & SOMRow.ID)
                    End Select
                Next SOMRow
                Return True 'Nein, SympRow enthält alte Daten (nur neue KTID wurde eingetragen)

            Case Else
                Throw New ApplicationException("Symp double! qry: " & strQuery)

        End Select
    End Function 'UpdateSymptomKTID2

    'Deletes all dupplicate Sympt in all nodes? Get all moms for this eltern, sort after mediD
    'delete oldest: maybe have modifyied the SOM- Moms, but no the SOm-Rows
    'or modify daughters: nasty, stays a problem in DB, but only in rare cases...
    Friend Function DeleteDoublesInSOM(ByVal FirstID As Integer, Optional ByRef SelNode As TreeNode = Nothing, Optional ByRef dtrans As SQLiteTransaction = Nothing) As Integer
        ' Keeps the first link row of each medicament for symptom FirstID and deletes every
        ' further row of the same medicament, together with its tree node. This only works if the
        ' rows of one medicament arrive next to each other in lDT. Returns how many rows were
        ' deleted.
        Dim medid As Integer
        Dim lastMedID As Integer
        DeleteDoublesInSOM = 0
        Dim DR As DataRow
        Dim lDT As DataTable
        Dim tmpNodes() As TreeNode 'thats needed? maybe all doublettes are in the same med!?

        Try
            lDT = _clsdbRep.GetDTSOMBySIDSort(FirstID, dtrans)

            For Each DR In lDT.Rows
                medid = CInt(DR("MedikamentID")) 'all dupplicate MedR's 

                ' Delete Doubles In Nodes (of found dupplicate SOMs)
                If Not SelNode Is Nothing AndAlso (medid = DirectCast(SelNode.Parent.Parent.Tag, MedikamenteRow).ID And medid <> lastMedID) Then
                    'not lastmedID: Multiple Entries or all SubRows are not exist anymore
                    SelNode = tvMed.Nodes.Find("Med" & medid & "Sympt" & FirstID & "SOM" & CInt(DR("ID")), True)(0)
                End If

                ' A repeat of the previous medicament ID marks a duplicate link. Example: rows for
                ' medicament 12 with SOM 40, 41, 45 in that order delete 41 and 45 and keep 40.
                If medid = lastMedID Then
                    tmpNodes = tvMed.Nodes.Find("Med" & medid & "Sympt" & FirstID & "SOM" & CInt(DR("ID")), True)
                    ' Exactly one node must carry the key built in addSymptomeT. None or several
                    ' means tree and table disagree. The throw then skips the database update, but
                    ' nodes removed in earlier passes stay removed.
                    If UBound(tmpNodes) < 0 Then
                        ' should exist indeed
                        Throw New ApplicationException("frmMain.DeleteDoublesINSOMNode not found: Med" & medid & "Sympt" & _
                             FirstID & "SOM" & CInt(DR("ID")))
                    End If
                    If UBound(tmpNodes) > 0 Then
                        'Should never occur?: if for an existing SOM row no SOMRows of daughters are found and no
                        '   own Leit Symptoms belong to this symptom then doubles within a MEd could occur
                        '   but that will not happen since then these SOMrows wouldt exit as shown
                        Throw New ApplicationException("frmMain.DeleteDoublesINSOMNode double: Med" & medid & "Sympt" & _
                             FirstID & "SOM" & CInt(DR("ID")))
                    End If
                    tmpNodes(0).Remove() 'remove doubles TN
                    'muss bei mehr als 200 Nodes auch in IE.Sort überprüft werden! 
                    DR.Delete() 'latest one is always deleted--> in case of values in user defined rows: take old one into account !!
                    DeleteDoublesInSOM += 1
                End If
                lastMedID = medid

            Next

            ' GetChanges is Nothing when no row was marked, so the update is skipped when there
            ' were no duplicates.
            If Not lDT.GetChanges Is Nothing Then
                _clsdbRep.UpdateDTSOMDelete(lDT, dtrans)
            End If
            Exit Function
        Catch ex As Exception
            Throw New ApplicationException("frmMain.DeleteDoublesINSOM Error!", ex)
        Finally
            lDT = Nothing
            DR = Nothing
        End Try
    End Function 'DeleteDoublesInSOM

End Class
