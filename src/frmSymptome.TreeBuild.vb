' Builds and maintains the symptom tree of frmSymptome: a root node labelled with the database
' connection string, a Leitsymptome branch, and a Symptome branch whose children are body-part
' ("KT"+ID) groups plus an "undefMed" group holding the "Sympt"+ID nodes. There are two ways to
' fill it: from stored query strings (or the full cached tables when no query is given), or from a
' Medikamente table, in which case only rows linked to those medicines are shown. Across rebuilds,
' _colSelLS and _colSelSympt collect the rows actually shown, while _colCheckedLS,
' _colCheckedSympt and _colCheckedNodes carry check marks. The public update and remove methods
' find nodes again through these key strings with Nodes.Find. Option Compare Text makes the string
' = and < comparisons in this file case-insensitive.
Option Compare Text

Partial Friend Class frmSymptome
    Inherits System.Windows.Forms.Form

#Region " Deklaration"

#End Region 'Dekalration

#Region " Form_Activated"
    ''' <summary>
    ''' The tree is built only on the first activation that happens outside query mode. bActivated
    ''' then stays True, so later activations keep the existing tree.
    ''' </summary>
    Private Sub frmSymptome_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Activated
        On Error GoTo L0
        gNoMsgBox = True
        gStatus = "frmSymptome.Form_Activate Start"
        gNoMsgBox = False
        If ((Not mnuQueryOn.Checked) AndAlso (Not bActivated)) Then
            enableMenus(False, False, False)
            initTreeview(tvSympt)
            bActivated = True
        End If
        Exit Sub
L0:
        Dim msg As String
        msg = "Status: " & gStatus & vbCrLf & _
            "Fehler in frmSymptome.Form_Activate" & vbCrLf & _
            MakeErrText(Err)
        ' Abort ends the whole application. Retry and Ignore both fall through to logging, and
        ' because the handler has no Resume the sub simply ends after that.
        If MsgBox(msg, MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.Critical, _
                    "Fehler! in Programmversion " & APPVersion) = vbAbort Then
            End
        End If
        My.Application.Log.WriteEntry(msg, TraceEventType.Error)
        gStatus = "xxxErrHandler"
    End Sub
#End Region 'Form_Activated

#Region " Initialisieren"

    ''' <summary>
    ''' Rebuilds the whole tree from the query strings, or from all cached rows when both strings
    ''' are empty. Optionally it reselects the node that was selected before.
    ''' </summary>
    Private Sub initTreeview(ByRef tv As System.Windows.Forms.TreeView, Optional ByVal oldKeyEnsureVisible As Boolean = False, Optional ByRef qryLeit As String = "", Optional ByRef qrySympt As String = "")
        gStatus = "frmSymptome.initTreeview Start"
        Dim AltKey As String = ""
        ' Re-entry guard. Initializing is set before the Try and reset in the Finally, so a call
        ' made while a build is running returns at once.
        If Initializing Then Exit Sub
        Initializing = True
        If qryLeit = "" Then _QueryLeit = ""
        If qrySympt = "" Then _QuerySympt = ""
        ' Two empty queries mean an unfiltered tree, so all stored check marks are dropped. If
        ' either query is set, the checked collections are kept so the add routines can re-add and
        ' re-check those rows.
        If qryLeit = "" And qrySympt = "" Then
            Selected = False
            _colCheckedLS.Clear()
            _colCheckedSympt.Clear()
            _colCheckedNodes.Clear()
        Else : Selected = True
        End If
        ' The add routines refill these with the rows shown by this build. The Meds overloads also
        ' read them as a filter.
        _colSelSympt.Clear()
        _colSelLS.Clear()
        tv.Cursor = System.Windows.Forms.Cursors.WaitCursor
        Try
            tv.BeginUpdate()
            Initializing = True
            ' The key of mSelNode must be captured before Nodes.Clear destroys the nodes.
            If (oldKeyEnsureVisible And tv.Nodes.Count > 0 And (Not (mSelNode Is Nothing))) Then
                AltKey = mSelNode.Name
            End If
            gStatus = "frmSymptome.initTreeviewClear tv and add new nodes"
            tv.Nodes.Clear()
            'Root-Node
            Dim root As System.Windows.Forms.TreeNode
            ' The root node's text and its Tag both hold the connection string.
            root = tv.Nodes.Add("Root", mCon.ConnectionString)
            root.Tag = mCon.ConnectionString
            root.ImageIndex = 1
            _RootNode = root
            'LS-Nodes
            Dim LSNode As System.Windows.Forms.TreeNode
            LSNode = root.Nodes.Add("Leitsymptome", GetLang("CardSympt", "Leitsymptome", "general"))
            ' Group nodes get their check state back from _colCheckedNodes, which is keyed by node
            ' name. When both queries are empty it was cleared above, so nothing is re-checked.
            If _colCheckedNodes.ContainsKey(LSNode.Name) Then LSNode.Checked = True
            LSNode.ImageIndex = 2
            _LSNode = LSNode
            addLeitsymptome(LSNode, qryLeit)
            'S-Nodes
            Dim SNode As System.Windows.Forms.TreeNode
            SNode = root.Nodes.Add("Symptome", GetLang("Sympt", "Symptome", "general"))
            If _colCheckedNodes.ContainsKey(SNode.Name) Then SNode.Checked = True
            SNode.ImageIndex = 3
            _SymptNode = SNode
            addSymptome(SNode, qrySympt)
            gStatus = "frmSymptome.initTreeviewShow old key (Node)"
            Dim SelNodes() As System.Windows.Forms.TreeNode
            Dim SelNode As System.Windows.Forms.TreeNode

            If oldKeyEnsureVisible And Not (AltKey = "") Then
                SelNodes = tv.Nodes.Find(AltKey, True)
                ' GetUpperBound is -1 for no match, 0 for one match and above 0 for duplicates.
                ' The duplicate exception goes to the Catch below, so the selection is not
                ' restored, but the Finally still runs.
                Select Case SelNodes.GetUpperBound(0)
                    Case 0
                        SelNode = SelNodes(0)
                    Case -1
                        SelNode = Nothing
                    Case Else
                        Throw New ApplicationException("frmSymptome.initTreeviewChildNode " & AltKey & " double!")
                End Select
                If Not (SelNode Is Nothing) Then
                    SelNode.EnsureVisible()
                    tvSympt.SelectedNode = SelNode
                End If
            End If
        Catch ex As System.Exception
            HandleError(ex, "frmSymptome.initTreeview")
        Finally
            ' The Finally always re-enables and shows the tree, this form and mfrmMain. It also
            ' clears _colCheckedNodes, so group check marks survive only a single rebuild.
            tv.Cursor = System.Windows.Forms.Cursors.Default
            tv.EndUpdate()
            tv.Enabled = True
            tv.Show()
            Me.Enabled = True
            Me.Visible = True
            Me.mfrmMain.Enabled = True
            Me.mfrmMain.Visible = True
            Initializing = False
            _colCheckedNodes.Clear()
            gStatus = "frmSymptome.initTreeview finished"
        End Try
    End Sub

    ''' <summary>
    ''' The medicine-based rebuild. It has no Initializing guard and does not touch the query
    ''' fields, the checked collections, or _RootNode, _LSNode and _SymptNode. Selected only
    ''' reflects whether Meds was passed.
    ''' </summary>
    Private Sub initTreeview(ByRef tv As System.Windows.Forms.TreeView, ByRef Meds As dsRep.MedikamenteDataTable, Optional ByVal oldKeyEnsureVisible As Boolean = False)
        gStatus = "frmSymptome.initTreeview Start"
        Dim AltKey As String = ""
        If Not (Meds Is Nothing) Then Selected = True Else Selected = False
        tv.Cursor = System.Windows.Forms.Cursors.WaitCursor
        Try
            tv.BeginUpdate()
            Initializing = True
            If (oldKeyEnsureVisible And tv.Nodes.Count > 0 And (Not (mSelNode Is Nothing))) Then
                AltKey = mSelNode.Name
            End If
            gStatus = "frmSymptome.initTreeviewClear tv and add new nodes"
            tv.Nodes.Clear()
            'Root-Node
            Dim root As System.Windows.Forms.TreeNode
            root = tv.Nodes.Add("Root", mCon.ConnectionString)
            root.Tag = mCon.ConnectionString
            root.ImageIndex = 1
            'LS-Nodes
            Dim LSNode As System.Windows.Forms.TreeNode
            LSNode = root.Nodes.Add("Leitsymptome", GetLang("CardSympt", "Leitsymptome", "general"))
            LSNode.ImageIndex = 2
            addLeitsymptome(LSNode, Meds)
            'S-Nodes
            Dim SNode As System.Windows.Forms.TreeNode
            SNode = root.Nodes.Add("Symptome", GetLang("Sympt", "Symptome", "general"))
            SNode.ImageIndex = 3
            addSymptome(SNode, Meds)
            gStatus = "frmSymptome.initTreeviewShow old key (Node)"
            Dim SelNode As System.Windows.Forms.TreeNode
            If oldKeyEnsureVisible And Not (AltKey = "") Then
                Try
                    ' Indexing (0) raises an error when Find returns nothing, and the inner Catch
                    ' turns that into Nothing. When several nodes share the key, the first one is
                    ' taken.
                    SelNode = tv.Nodes.Find(AltKey, True)(0)
                Catch
                    SelNode = Nothing
                End Try
                If Not (SelNode Is Nothing) Then
                    SelNode.EnsureVisible()
                    tvSympt.SelectedNode = SelNode
                End If
            End If
        Catch ex As System.Exception
            HandleError(ex, "frmSymptome.initTreeview")
        Finally
            tv.Cursor = System.Windows.Forms.Cursors.Default
            tv.EndUpdate()
            tv.Enabled = True
            tv.Visible = True
            Me.Enabled = True
            Me.Visible = True
            Me.Show()
            Initializing = False
        End Try
    End Sub

    ''' <summary>
    ''' Collects the distinct Leitsymptome linked to any medicine in Meds, in the order they are
    ''' first met. For example, medicine A linking LS 3 and 5 and medicine B linking 5 and 7 give
    ''' the nodes LS3, LS5 and LS7, with no sorting.
    ''' </summary>
    Private Sub addLeitsymptome(ByRef LSNode As System.Windows.Forms.TreeNode, ByRef Meds As dsRep.MedikamenteDataTable)
        gStatus = "frmSymptome.addLeitsymptome Start"
        Dim colLS As New ObjectModel.Collection(Of dsRep.LeitsymptomeRow)
        Dim LSrow As dsRep.LeitsymptomeRow
        Dim LSNod As System.Windows.Forms.TreeNode
        Dim medRow As dsRep.MedikamenteRow
        For Each medRow In Meds
            For Each leitsymptOfMedRow As dsRep.LeitsymptomeOfMedikamentRow In medRow.GetLeitsymptomeOfMedikamentRows
                If Not colLS.Contains(leitsymptOfMedRow.LeitsymptomeRow) Then
                    ' An empty _colSelLS means no restriction. Otherwise only Leitsymptome already
                    ' in _colSelLS are kept.
                    If _colSelLS.Count = 0 OrElse _colSelLS.Contains(leitsymptOfMedRow.LeitsymptomeRow) Then
                        colLS.Add(leitsymptOfMedRow.LeitsymptomeRow)
                    End If
                End If
            Next
        Next
        For Each LSrow In colLS
            LSNod = LSNode.Nodes.Add("LS" & LSrow.ID, LSrow.Name)
            LSNod.Tag = LSrow
            LSNod.ImageIndex = 6
        Next LSrow
    End Sub

    ''' <summary>
    ''' Fills the Leitsymptome branch from the SQL in QueryLeit, or from all cached rows when
    ''' QueryLeit is empty.
    ''' </summary>
    Private Sub addLeitsymptome(ByRef LSNode As System.Windows.Forms.TreeNode, Optional ByRef QueryLeit As String = "")
        gStatus = "frmSymptome.addLeitsymptome Start"
        Dim qryLS As String = ""
        Dim lsdtRead As Data.SQLite.SQLiteDataReader = Nothing
        Dim LSrow As dsRep.LeitsymptomeRow
        Dim LSrows() As dsRep.LeitsymptomeRow
        Dim frstRead As Boolean = True
        Dim qry As String
        Dim LSNod As System.Windows.Forms.TreeNode
        qry = ""
        qryLS = "Name ASC"
        gStatus = "frmSymptome.addLeitsymptome Query: " & QueryLeit
        If QueryLeit <> "" Then
            ' In auto-select mode the previously checked Leitsymptome come first, as checked
            ' nodes, and are recorded in _colSelLS.
            If lAutoSelect Then
                gStatus = "frmSymptome.addLeitsymptome AddCheckedLS"
                For Each LSrow In _colCheckedLS
                    _colSelLS.Add(LSrow)
                    LSNod = LSNode.Nodes.Add("LS" & LSrow.ID, LSrow.Name)
                    LSNod.Tag = LSrow
                    LSNod.ImageIndex = 6
                    LSNod.Checked = True
                Next
            End If
            Try
                ' CommandBehavior.CloseConnection makes closing the reader in the Finally also
                ' close its connection.
                lsdtRead = _clsdbRep.GetReader(QueryLeit, Data.CommandBehavior.CloseConnection, Nothing)
                If lsdtRead.HasRows Then
                    Do Until Not lsdtRead.Read
                        ' Only the ID column of the query result is used. Each ID is mapped to the
                        ' cached row, and IDs without a cached row are skipped.
                        LSrow = _clsdbRep.Leitsymptome.FindByID(CInt(lsdtRead.Item("ID")))
                        If Not (LSrow Is Nothing) Then
                            ' In auto-select mode, rows already added as checked nodes are
                            ' skipped, so each Leitsymptom appears once.
                            If (Not lAutoSelect) OrElse (Not _colSelLS.Contains(LSrow)) Then
                                _colSelLS.Add(LSrow)
                                LSNod = LSNode.Nodes.Add("LS" & LSrow.ID, LSrow.Name)
                                LSNod.Tag = LSrow
                                LSNod.ImageIndex = 6

                            End If
                        End If
                    Loop
                    ' Leaving here still runs the Finally, so the reader is closed. When the query
                    ' returns no rows, the branch holds only the auto-selected checked nodes.
                    Exit Sub
                Else : qry = "Name = 'jowieruhdvnskhwzuwz7974356'"
                End If
            Finally
                If Not (lsdtRead Is Nothing) Then
                    lsdtRead.Close()
                    lsdtRead = Nothing
                End If
            End Try
        Else
            gStatus = "frmSymptome.addLeitsymptome Leitsymptome.Select qry: " & qry
            ' qry is empty on this path, so Select returns every cached Leitsymptom sorted by
            ' Name.
            LSrows = _clsdbRep.Leitsymptome.Select(qry, qryLS)
            gStatus = "frmSymptome.addLeitsymptome " & LSrows.GetUpperBound(0) + 1 & " LS found"
            For Each LSrow In LSrows
                LSNod = LSNode.Nodes.Add("LS" & LSrow.ID, LSrow.Name)
                LSNod.Tag = LSrow
                LSNod.ImageIndex = 6
                ' Check marks from _colCheckedLS are restored only while query mode is on.
                If mnuQueryOn.Checked Then
                    If _colCheckedLS.Contains(LSrow) Then LSNod.Checked = True
                End If
            Next
        End If
    End Sub

#End Region 'Initialisieren

#Region " AddOrDeleteSymptome "
    ''' <summary>
    ''' Removes the symptom node with key "Sympt"+ID from anywhere in the tree. No match does
    ''' nothing. Duplicate keys raise an exception, which HandleError reports, and nothing is
    ''' removed.
    ''' </summary>
    Public Sub RemoveSymptNode(ByRef ID As Integer)
        Dim FoundNodes() As System.Windows.Forms.TreeNode
        gStatus = "frmSymptome.RemoveSymptNode Start"
        If tvSympt.Nodes.Count > 0 Then
            Try
                FoundNodes = tvSympt.Nodes.Find("Sympt" & ID, True)
                If UBound(FoundNodes) >= 0 Then
                    If UBound(FoundNodes) = 0 Then
                        FoundNodes(0).Remove()
                    Else : Throw New ApplicationException("frmSymptome.RemoveSymptNodeDouble Node Sympt" & ID)
                    End If
                End If
            Catch ex As Exception
                HandleError(ex, "frmSymptome.RemoveSymptNode")
            End Try
        End If
    End Sub

    ''' <summary>
    ''' A silent removal. If no node matches, the (0) index and the Remove call on Nothing both
    ''' raise errors that On Error Resume Next skips. With several matches, only the first is
    ''' removed.
    ''' </summary>
    Public Sub DeleteSympt(ByRef ID As Integer)
        Dim MSNode As System.Windows.Forms.TreeNode
        gStatus = "frmSymptome.DeleteSympt Start"
        If tvSympt.Nodes.Count > 0 Then
            On Error Resume Next
            MSNode = tvSympt.Nodes.Find("Sympt" & ID, True)(0)
            MSNode.Remove()
        End If

    End Sub
#End Region 'AddOrDeleteSymptom
#Region " UpdateSymptome"
    ''' <summary>
    ''' Sets the display text of the single matching symptom node. No match is ignored, and a
    ''' duplicate key throws to the caller.
    ''' </summary>
    Public Sub UpdateSymptText(ByRef NewText As String, ByRef ID As Integer)
        Dim MSNodes() As System.Windows.Forms.TreeNode
        Dim MSNode As System.Windows.Forms.TreeNode
        gStatus = "frmSymptome.UpdateSymptText Start"
        If tvSympt.Nodes.Count > 0 Then
            MSNodes = tvSympt.Nodes.Find("Sympt" & ID, True)
            Select Case MSNodes.GetUpperBound(0)
                Case 0
                    MSNode = MSNodes(0)
                    MSNode.Text = NewText
                Case -1
                Case Is > 0
                    Throw New ApplicationException("Node Sympt" & ID & " double!")
            End Select
        End If
    End Sub
    ''' <summary>
    ''' Moves a symptom node under the group of its new body part, or under "undefMed" when KTRow is
    ''' Nothing, keeping the children in alphabetical order.
    ''' </summary>
    Public Sub UpdateSymptKT(ByRef SympRow As dsRep.SymptomeRow, ByRef KTRow As dsRep.KoerperTeileRow)
        Dim node As System.Windows.Forms.TreeNode
        Dim foundNodes() As System.Windows.Forms.TreeNode
        Dim KTNode As System.Windows.Forms.TreeNode
        Dim MSNode As System.Windows.Forms.TreeNode
        ' An empty tree or a symptom that is not shown means there is nothing to move.
        If tvSympt.Nodes.Count <= 0 Then Exit Sub
        foundNodes = tvSympt.Nodes.Find("Sympt" & SympRow.ID, True)
        Select Case foundNodes.GetUpperBound(0)
            Case 0
                MSNode = foundNodes(0)
            Case -1
                Exit Sub
            Case Else
                Throw New ApplicationException("SympNode " & SympRow.ID & " double!")
        End Select
        If Not IsNothing(KTRow) Then
            foundNodes = tvSympt.Nodes.Find("KT" & KTRow.ID, True)
            Select Case foundNodes.GetUpperBound(0)
                Case 0
                    KTNode = foundNodes(0)
                Case -1
                    KTNode = Nothing
                Case Else
                    Throw New ApplicationException("KTNode " & KTRow.ID & " double!")
            End Select
        Else : KTNode = tvSympt.Nodes.Find("undefMed", True)(0)
        End If
        ' The node is detached before the target is checked. If the body-part group is not in the
        ' tree, the symptom simply leaves the tree.
        MSNode.Remove()
        If Not (KTNode Is Nothing) Then
            node = KTNode.FirstNode
            Do Until node Is Nothing
                ' Because of Option Compare Text this equality ignores case. By this point the
                ' node has already been detached, so the raise leaves it out of the tree.
                If MSNode.Text = node.Text Then Err.Raise(vbObjectError, "frmSymptome.UpdateSympKT", "Node " & MSNode.Text & " double!")
                ' Insert before the first sibling with a greater text. For example, siblings "Arm"
                ' and "Kopf" with a moved node "Hals": "HALS" is not less than "ARM" but is less
                ' than "KOPF", so it goes in at Kopf's index 1. If no sibling is greater, it is
                ' appended.
                If UCase(MSNode.Text) < UCase(node.Text) Then Exit Do
                node = node.NextNode
            Loop
            If node Is Nothing Then
                KTNode.Nodes.Insert(KTNode.Nodes.Count, MSNode)
            Else : KTNode.Nodes.Insert(node.Index, MSNode)
            End If
        End If
    End Sub
#End Region 'UpdateSymptome

#Region " AddSymptome"

    ''' <summary>
    ''' Collects the distinct symptoms of all medicines in Meds, filtered by _colSelSympt when that
    ''' is non-empty. It then groups them under body-part nodes.
    ''' </summary>
    Private Sub addSymptome(ByRef SNode As System.Windows.Forms.TreeNode, ByRef Meds As dsRep.MedikamenteDataTable)
        Dim colSelSymptMeds As New ObjectModel.Collection(Of dsRep.SymptomeRow)
        Dim Symptrow As dsRep.SymptomeRow
        Dim krpRow As dsRep.KoerperTeileRow
        Dim medRow As dsRep.MedikamenteRow
        Dim KTNode As System.Windows.Forms.TreeNode
        Dim MSNode As System.Windows.Forms.TreeNode
        Dim undefinedNode As System.Windows.Forms.TreeNode
        gStatus = "frmSymptome.addSymptomeMeds Start"
        For Each medRow In Meds
            For Each SymptMedRow As dsRep.SymptomeOFMedikamentRow In medRow.GetSymptomeOFMedikamentRows
                If Not colSelSymptMeds.Contains(SymptMedRow.SymptomeRow) Then
                    If _colSelSympt.Count = 0 OrElse _colSelSympt.Contains(SymptMedRow.SymptomeRow) Then
                        colSelSymptMeds.Add(SymptMedRow.SymptomeRow)
                    End If
                End If
            Next
        Next
        ' The "undefMed" group is always created first, even when no symptom lacks a body part.
        undefinedNode = SNode.Nodes.Add("undefMed", GetLang("undef", "undefiniert", "general"))
        For Each Symptrow In colSelSymptMeds
            If Symptrow.IsKoerperTeilIDNull Then
                KTNode = undefinedNode
            Else
                krpRow = Symptrow.KoerperTeileRow
                ' The body-part group is looked up by key and created on first use. Groups
                ' therefore follow the order in which symptoms are met, not alphabetical order.
                KTNode = SNode.Nodes("KT" & krpRow.ID)
                If KTNode Is Nothing Then
                    KTNode = SNode.Nodes.Add("KT" & krpRow.ID, krpRow.Name)
                    KTNode.Tag = krpRow
                    KTNode.ImageIndex = 7
                End If
            End If
            MSNode = KTNode.Nodes.Add("Sympt" & Symptrow.ID, Symptrow.Text)
            MSNode.Tag = Symptrow
            MSNode.ImageIndex = 5
        Next Symptrow
    End Sub

    ''' <summary>
    ''' The undefined group is added before the defined groups, so "undefMed" already exists when
    ''' the defined-query helper looks groups up by key.
    ''' </summary>
    Private Sub addSymptome(ByRef SNode As System.Windows.Forms.TreeNode, Optional ByRef QuerySympt As String = "")
        gStatus = "frmSymptome.addSymptome Start"
        If QuerySympt <> "" Then
            AddSymptomeUndefinedQuery(SNode, QuerySympt)
            Dim qrySymptSortBy As String = "TEXT ASC"
        Else : AddSymptomeUndefinedNoQuery(SNode)
        End If
        If QuerySympt <> "" Then 'Select undefinierte/definierte
            AddSymptomeDefinedQuery(SNode, QuerySympt)
        Else : AddSymptomeDefinedNoQuery(SNode)
        End If
    End Sub
    ''' <summary>
    ''' Adds one group per body part, sorted by Name, and under each its symptoms sorted by Text.
    ''' Groups with no symptoms still appear, empty.
    ''' </summary>
    Private Sub AddSymptomeDefinedNoQuery(ByRef SNode As System.Windows.Forms.TreeNode)
        gStatus = "frmSymptome.addSymptome Start"
        Dim KTrows() As dsRep.KoerperTeileRow
        Dim KTNod As System.Windows.Forms.TreeNode
        Dim qrySympt As String
        Dim qrySymptSortBy As String = ""
        Dim Symptrows() As dsRep.SymptomeRow
        Dim MSNod As System.Windows.Forms.TreeNode
        Dim qryKTSort As String = ""
        KTNod = Nothing
        Dim dtread As Data.SQLite.SQLiteDataReader = Nothing
        Dim krpRow As dsRep.KoerperTeileRow
        Dim symptomRow As dsRep.SymptomeRow
        Dim frstRead As Boolean = True
        qryKTSort = "Name ASC"
        KTrows = _clsdbRep.KoerperTeile.Select("", qryKTSort)
        For Each krpRow In KTrows
            ' The body-part row whose name equals strUndefined is skipped here, since undefined
            ' symptoms are handled by the "undefMed" group.
            If krpRow.Name <> strUndefined Then
                KTNod = SNode.Nodes.Add("KT" & krpRow.ID, krpRow.Name)
                If _colCheckedNodes.ContainsKey(KTNod.Name) Then KTNod.Checked = True
                KTNod.Tag = krpRow
                KTNod.ImageIndex = 7
                Symptrows = _clsdbRep.Symptome.Select("KoerperTeilID = " & krpRow.ID, "Text ASC")
                For Each symptomRow In Symptrows
                    MSNod = KTNod.Nodes.Add("Sympt" & symptomRow.ID, symptomRow.Text)
                    MSNod.Tag = symptomRow
                    MSNod.ImageIndex = 5
                    ' A symptom is re-checked only in auto-select mode and only when it is in
                    ' _colCheckedSympt.
                    If lAutoSelect AndAlso _colCheckedSympt.Contains(symptomRow) Then
                        MSNod.Checked = True
                    End If
                Next
            End If
        Next krpRow
    End Sub
    ''' <summary>
    ''' Shows the symptoms matching the query, grouped by body part, then inserts the previously
    ''' checked symptoms at the top of their groups as checked nodes.
    ''' </summary>
    Private Sub AddSymptomeDefinedQuery(ByRef SNode As System.Windows.Forms.TreeNode, ByVal qrySympt As String)
        gStatus = "frmSymptome.addSymptomeDefinedQuery Start"
        Dim KTNod As System.Windows.Forms.TreeNode
        Dim qrySymptNEW As String = ""
        Dim qrySymptSortBy As String = ""
        Dim MSNod As System.Windows.Forms.TreeNode
        KTNod = Nothing
        Dim dtread As Data.SQLite.SQLiteDataReader = Nothing
        Dim symptomRow As dsRep.SymptomeRow
        Dim frstRead As Boolean = True
        Dim dtDefSympt As Data.DataTable
        Dim row As Data.DataRow
        Dim the_last_ID As Integer = -1 'für KoerperTeil
        qrySymptNEW = ExtractWhereFROMSQL(qrySympt, False)
        ' The result of ExtractWhereFROMSQL is spliced between the join and the ORDER BY. The
        ' INNER JOIN returns only symptoms whose KoerperTeilID matches a body-part row. Sorting by
        ' body-part name first keeps each group's rows together.
        qrySymptNEW = "SELECT symptome.*,KoerperTeile.Name FROM Symptome INNER JOIN KoerperTeile ON KoerperTeile.ID = symptome.KoerperTeilID " & qrySymptNEW & " ORDER BY KoerperTeile.Name ASC, Symptome.Text ASC"
        Try
            gStatus = "frmSymptome.addSymptomeDefinedQuery Open Query: " & qrySymptNEW
            dtDefSympt = _clsdbRep.GetDataTable(qrySymptNEW, Nothing)
        Catch ex As Exception
            ' A failing query is rethrown with the SQL text attached and the original exception as
            ' the inner exception.
            Throw New ApplicationException("frmSymptome.addSymptomeDefinedQuery Error! QRY: " & qrySymptNEW, ex)
        End Try
        For Each row In dtDefSympt.Rows
            symptomRow = _clsdbRep.Symptome.FindByID(row.Item("ID"))
            If Not (symptomRow Is Nothing) Then
                ' the_last_ID starts at -1, so the first row always triggers a group lookup. Later
                ' rows look up a group only when the body part changes, and a missing
                ' KoerperTeilID counts as 0.
                If (If(symptomRow.IsKoerperTeilIDNull, 0, symptomRow.KoerperTeilID) <> the_last_ID) Then
                    ' The string indexer returns Nothing for an unknown key, and the next line
                    ' then appends a new group.
                    KTNod = SNode.Nodes.Item(If(symptomRow.IsKoerperTeilIDNull, "undefMed", "KT" & symptomRow.KoerperTeilID))
                    If KTNod Is Nothing Then KTNod = SNode.Nodes.Add(If(symptomRow.IsKoerperTeilIDNull, "undefMed", "KT" & symptomRow.KoerperTeilID), If(symptomRow.IsKoerperTeilIDNull, GetLang("undef", "undefiniert", "general"), (symptomRow.KoerperTeileRow.Name)))
                    If _colCheckedNodes.ContainsKey(KTNod.Name) Then KTNod.Checked = True
                    KTNod.Tag = symptomRow.KoerperTeileRow
                    KTNod.ImageIndex = 7
                    the_last_ID = If(symptomRow.IsKoerperTeilIDNull, 0, symptomRow.KoerperTeilID)
                End If
                ' In auto-select mode, checked symptoms are left out here because the loop below
                ' adds them as checked nodes.
                If (Not lAutoSelect) OrElse (Not _colCheckedSympt.Contains(symptomRow)) Then
                    MSNod = KTNod.Nodes.Add("Sympt" & symptomRow.ID, symptomRow.Text)
                    MSNod.Tag = symptomRow
                    _colSelSympt.Add(symptomRow)
                    MSNod.ImageIndex = 5
                End If
            End If
        Next row
        gStatus = "frmSymptome.addSymptomeDefinedQueryAddCheckedSymptoms"
        ' Each row in _colCheckedSympt is inserted at index 0 and checked, so these nodes end up
        ' above the query hits and in reverse collection order. A missing group is likewise
        ' inserted at the top of SNode.
        For Each symptomRow In _colCheckedSympt
            If Not (symptomRow Is Nothing) Then
                If If(symptomRow.IsKoerperTeilIDNull, 0, symptomRow.KoerperTeilID) <> the_last_ID OrElse KTNod Is Nothing Then
                    KTNod = SNode.Nodes.Item(If(symptomRow.IsKoerperTeilIDNull, "undefMed", "KT" & symptomRow.KoerperTeilID))
                    If KTNod Is Nothing Then KTNod = SNode.Nodes.Insert(0, If(symptomRow.IsKoerperTeilIDNull, "undefMed", "KT" & symptomRow.KoerperTeilID), If(symptomRow.IsKoerperTeilIDNull, strUndefined, (symptomRow.KoerperTeileRow.Name)))
                    KTNod.Tag = symptomRow.KoerperTeileRow
                    KTNod.ImageIndex = 7
                    If _colCheckedNodes.ContainsKey(KTNod.Name) Then KTNod.Checked = True
                    the_last_ID = If(symptomRow.IsKoerperTeilIDNull, 0, symptomRow.KoerperTeilID)
                End If
                MSNod = KTNod.Nodes.Insert(0, "Sympt" & symptomRow.ID, symptomRow.Text)
                MSNod.Tag = symptomRow
                _colSelSympt.Add(symptomRow)
                MSNod.ImageIndex = 5
                MSNod.Checked = True
            End If
        Next
    End Sub
    ''' <summary>
    ''' Adds the "undefMed" group with every symptom that has no body part, sorted by text.
    ''' </summary>
    Private Sub AddSymptomeUndefinedNoQuery(ByRef Snode As System.Windows.Forms.TreeNode)
        Dim qrySympt As String
        Dim qrySymptSortBy As String = ""
        Dim Symptrows() As dsRep.SymptomeRow
        Dim Symptrow As dsRep.SymptomeRow
        Dim MSNod As System.Windows.Forms.TreeNode
        Dim UndefinedSymptNode As System.Windows.Forms.TreeNode
        Dim dtread As Data.SQLite.SQLiteDataReader = Nothing
        Dim frstRead As Boolean = True
        gStatus = "frmSymptome.addSymptomeUndefinedNoQuery Start"
        qrySympt = "KoerperTeilID IS NULL"
        qrySymptSortBy = "TEXT ASC"
        gStatus = "frmSymptome.addSymptomeUndefinedNoQuery Select qry: " & qrySympt
        UndefinedSymptNode = Snode.Nodes.Add("undefMed", GetLang("undef", "undefiniert", "general"))
        If _colCheckedNodes.ContainsKey(UndefinedSymptNode.Name) Then UndefinedSymptNode.Checked = True
        UndefinedSymptNode.Tag = Nothing
        UndefinedSymptNode.ImageIndex = 7
        ' qrySympt was just set to the null-body-part filter, so this comparison holds and the
        ' block runs.
        If qrySympt <> "Text = 'AKZB794'" Then
            Symptrows = _clsdbRep.Symptome.Select(qrySympt, qrySymptSortBy)
            For Each Symptrow In Symptrows
                ' QuerySympt is not a parameter here but a member of the form. When it is set,
                ' every symptom shown is recorded in _colSelSympt.
                If QuerySympt <> "" Then
                    _colSelSympt.Add(Symptrow)
                End If
                MSNod = UndefinedSymptNode.Nodes.Add("Sympt" & Symptrow.ID, Symptrow.Text)
                MSNod.Tag = Symptrow
                ' Check marks from _colCheckedSympt are restored only while query mode is on.
                If mnuQueryOn.Checked Then
                    If _colCheckedSympt.Contains(Symptrow) Then MSNod.Checked = True
                End If
                MSNod.ImageIndex = 5
            Next Symptrow
        End If
    End Sub


#End Region 'AddSymptome

End Class
