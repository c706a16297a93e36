' Deletes symptom and Leitsymptom rows from the dsRep tables and removes their nodes from tvSympt.
' It also turns the checked nodes of tvSympt into SQL filters on Medikamente. The delete routines
' mark rows deleted first and then remove nodes, and single deletes ask mfrmMain to drop its own
' nodes for the row. The query side has two builders: BuildquerySymptome walks _SymptNode and
' BuildqueryLeitsymptome walks _LSNode. Each records checked rows in
' _colCheckedSympt/_colCheckedLS and checked group nodes in _colCheckedNodes, then returns clauses
' joined by AND or OR; the menu handlers join both fragments and pass a full SELECT to
' mfrmMain.InitTreeBySQL. The search handlers save pending changes first because the subqueries
' run against the stored database.
Option Compare Text
Option Strict Off
Option Explicit On
Imports System.Windows.Forms

Partial Friend Class frmSymptome
    Inherits System.Windows.Forms.Form

#Region "Private Functions+Sub's"
    ''' <summary>
    ''' Detaches every symptom of the body part in KTNode: clears its KoerperTeileRow link and moves
    ''' its node, in text order, under the sibling group keyed "undefMed", then removes KTNode.
    ''' KTNode.Tag must hold a KoerperTeileRow and the "undefMed" sibling must exist. KTRow itself
    ''' is not deleted here.
    ''' </summary>
    Friend Sub SetKTNull(ByRef KTNode As TreeNode)
        Dim KTRow As dsRep.KoerperTeileRow = KTNode.Tag
        Dim undefNode As TreeNode = KTNode.Parent.Nodes.Item("undefMed")
        Dim SymptNode As TreeNode = Nothing
        Dim itemNode As TreeNode
        Dim inserted As Boolean
        ' A deleted or detached row has no readable current values, so GetSymptomeRows cannot run;
        ' the node is then left untouched.
        If KTRow.RowState = DataRowState.Deleted Or KTRow.RowState = DataRowState.Detached Then Exit Sub
        For Each SymptRow As dsRep.SymptomeRow In KTRow.GetSymptomeRows

            Try
                inserted = False
                ' Symptom nodes are keyed "Sympt" plus the row ID, e.g. ID 42 gives "Sympt42".
                SymptNode = KTNode.Nodes.Item("Sympt" & SymptRow.ID)
                ' Setting the parent row to Nothing nulls the foreign key; a ConstraintException
                ' here goes to the Catch, which deletes the row instead of moving it.
                SymptRow.KoerperTeileRow = Nothing

                ' The node must leave its old parent before Insert, because a TreeNode that still
                ' belongs to a tree cannot be added elsewhere.
                SymptNode.Remove()
                'Suche analog nach ID Einfügeposition und füge in Medi-Treeview ein!
                For Each insertItem As TreeNode In undefNode.Nodes
                    ' Finds the first existing child whose text sorts at or after the moved node's
                    ' text. Example: children "Angst", "Husten" and moving "Fieber": "Angst" sorts
                    ' before it, "Husten" after, so it lands at index 1.
                    If insertItem.Text.CompareTo(SymptNode.Text) >= 0 Then
                        ' Exit For follows right after the insert so the enumeration of
                        ' undefNode.Nodes does not continue over a collection that has just
                        ' changed.
                        undefNode.Nodes.Insert(insertItem.Index, SymptNode)
                        inserted = True
                        Exit For
                    End If
                Next

                If Not inserted Then
                    ' No child sorts at or after it, so it is appended at the end.
                    undefNode.Nodes.Insert(undefNode.Nodes.Count, SymptNode)
                End If
            Catch ec As System.Data.ConstraintException
                ' The symptom could not be unlinked, so it is removed from the data and from the
                ' tree.
                SymptRow.Delete()
                If Not SymptNode Is Nothing Then
                    SymptNode.Remove()
                End If
            End Try
        Next
        KTNode.Remove()
    End Sub

    ''' <summary>
    ''' Removes one Leitsymptom: mfrmMain drops its nodes for the row, the row is marked deleted,
    ''' and mSelNode is removed. mSelNode is assumed to be the node of LSrow. Any error is passed to
    ''' RaiseError with code vbObjectError + 1574.
    ''' </summary>
    Private Sub DeleteLeitSymptom(ByRef LSrow As dsRep.LeitsymptomeRow)
        'Removes node if pressent
        On Error GoTo ErrHandler
        gStatus = "frmSymptome.DeleteLeitSymptom Start"
        Dim FSql As String = ""

        ' Runs before Delete, while the row's current values can still be read.
        mfrmMain.RemoveLSNodes(LSrow)
        LSrow.Delete()
        mSelNode.Remove()

        Exit Sub
ErrHandler:
        Dim sText As String = "Status: " + gStatus + " //Fehler in frmSymptome.DeleteLeitSymptom" + MakeErrText(Err())
        gStatus = "xxxErrHandler"
        Call RaiseError(vbObjectError + 1574, sText, APPVersion)
    End Sub

    ''' <summary>
    ''' Same order as DeleteLeitSymptom, but for the SymptomeRow in NodeSymptom.Tag. There is no
    ''' handler here, so errors go to the caller.
    ''' </summary>
    Private Sub DeleteSymptom(ByRef NodeSymptom As TreeNode)
        gStatus = "frmSymptome.DeleteSymptom Start"
        Dim FSql As String = ""
        Dim SymptRow As dsRep.SymptomeRow

        SymptRow = NodeSymptom.Tag

        mfrmMain.RemoveSymptomNodes(SymptRow)

        SymptRow.Delete()

        NodeSymptom.Remove()
    End Sub

    ''' <summary>
    ''' After a Yes answer, marks every Symptome row deleted, removes all children of Selnode and
    ''' raises DatabaseChanged.
    ''' </summary>
    Private Sub DeleteSymptome(ByRef Selnode As TreeNode)
        gStatus = "frmSymptome.DeleteSymptome Start"
        Dim FSql As String = ""
        Dim SymptRow As dsRep.SymptomeRow

        If MsgBox(GetLang("ReallyDelAllSympt", "Wirklich alle Symptome löschen", Me), vbYesNo, "Symptome") <> vbYes Then
            Exit Sub
        End If

        ' Select() returns an array, so marking rows deleted inside the loop does not change the
        ' sequence being iterated.
        For Each SymptRow In _clsdbRep.Symptome.Select()
            SymptRow.Delete()
        Next

        If Selnode.GetNodeCount(False) > 0 Then
            ' The upper bound is read once. With 3 children the loop runs 3 times, each time
            ' removing whatever is then the first child.
            For iCount As Integer = 1 To Selnode.GetNodeCount(False)
                tvSympt.Nodes.Remove(Selnode.FirstNode)
            Next
        End If
        RaiseEvent DatabaseChanged()
    End Sub

    ''' <summary>
    ''' After a Yes answer, marks every Leitsymptom row deleted, removes all children of FolderNode
    ''' and raises DatabaseChanged. Errors are passed to RaiseError with code vbObjectError + 1577.
    ''' </summary>
    Private Sub DeleteLeitsymptome(ByRef FolderNode As TreeNode)
        'Leitsymptomknoten löschen
        On Error GoTo ErrHandler
        gStatus = "frmSymptome.DeleteLeitsymptome Start"
        Dim Fsql As String = ""
        Dim LSRow As dsRep.LeitsymptomeRow
        Dim Node As TreeNode

        If MsgBox(GetLang("ReallyDelAllLS", "Wirklich alle Leitsymptome löschen", Me), vbYesNo) <> vbYes Then
            Exit Sub
        End If

        For Each LSRow In _clsdbRep.Leitsymptome
            LSRow.Delete()
        Next
        Node = FolderNode.FirstNode
        If Not Node Is Nothing Then
            For iCount As Integer = 1 To FolderNode.GetNodeCount(False)
                ' NextNode is read before the removal because a removed node no longer has
                ' siblings to point to.
                Dim nextNode As TreeNode = Node.NextNode
                tvSympt.Nodes.Remove(Node)
                Node = nextNode
            Next
        End If
        RaiseEvent DatabaseChanged()
        Exit Sub
ErrHandler:
        Dim sText As String = "Status: " + gStatus + " //Fehler in frmSymptome.DeleteLeitsymptome" + MakeErrText(Err())
        gStatus = "xxxErrHandler"
        Call RaiseError(vbObjectError + 1577, sText, APPVersion)

    End Sub

    ''' <summary>
    ''' Deletes the symptoms of one body part, or with KTRow Nothing those whose KoerperTeilID is
    ''' null. It then clears the matching node, "KT" plus the ID or "undefMed". There is no
    ''' confirmation and no DatabaseChanged event here.
    ''' </summary>
    Private Sub DeleteSymptomeOfKoerperTeil(ByRef KTRow As dsRep.KoerperTeileRow)
        gStatus = "frmSymptome.DeleteSymptomeOfKoerperTeil Start"
        Dim filter As String = ""
        Dim SymptRows() As dsRep.SymptomeRow
        Dim ListNode As TreeNode
        Dim SelNode As TreeNode
        If IsNothing(KTRow) Then
            filter = "KoerperTeilID IS NULL"
            SymptRows = _clsdbRep.Symptome.Select(filter)
        Else
            filter = ""
            SymptRows = KTRow.GetSymptomeRows
        End If

        For Each SymptRow As dsRep.SymptomeRow In SymptRows
            SymptRow.Delete()
        Next

        If Not IsNothing(KTRow) Then
            ' Find searches all levels. Taking (0) needs at least one match, or an index error is
            ' thrown.
            ListNode = tvSympt.Nodes.Find("KT" & KTRow.ID, True)(0)
        Else
            ListNode = tvSympt.Nodes.Find("undefMed", True)(0)
        End If

        SelNode = ListNode.FirstNode
        ' Repeatedly removing the current first child empties the node whatever its count.
        While Not SelNode Is Nothing
            SelNode.Remove()
            SelNode = ListNode.FirstNode
        End While
        ' The emptied body-part node is removed as well; the "undefMed" group stays.
        If Not IsNothing(KTRow) Then ListNode.Remove()
    End Sub

    ''' <summary>
    ''' Builds the AND query in exact-ID mode and shows it in frmEdit for editing. A non-empty
    ''' result is loaded into mfrmMain. An empty string from the editor loads nothing. Unlike the
    ''' search handlers, this does not save pending changes first.
    ''' </summary>
    Public Sub mnuQueryEditSQL_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuQueryEditSQL.Click
        On Error GoTo ErrHandler
        gStatus = "frmSymptome.mnuQueryEditSQL_Click Start"

        Dim strQueryleitsympt, sWhereClset, strReturn As String

        sWhereClset = BuildquerySymptome(False)
        strQueryleitsympt = BuildqueryLeitsymptome(False)

        strReturn = strQueryleitsympt
        ' The joiner is only added when both parts are non-empty. Example: Leitsymptom 3 and
        ' symptom 7 checked give "ID in (... LeitsymptomID = 3) AND ID in (... SymptomID = 7)".
        If strQueryleitsympt <> "" And sWhereClset <> "" Then
            strReturn = strReturn & " AND "
        End If
        strReturn = strReturn & sWhereClset

        If strReturn <> "" Then
            strReturn = "Select * from Medikamente where " & strReturn

            strReturn = frmEdit.Edit(strReturn)
            If strReturn <> "" Then
                mfrmMain.InitTreeBySQL(strReturn, False, False, False)
            End If
        Else
            MsgBox(GetLang("PlsSelSymptAndLS", "Bitte Symptome und Leitsymptome aussuchen!", Me))

        End If


        Exit Sub
ErrHandler:
        ' Abort ends the whole application. Retry and Ignore both just log the text and leave the
        ' handler.
        Dim sText As String = "Status: " & gStatus & vbNewLine & "Fehler in frmSymptome.mnuQueryEditSQL_Click" & vbNewLine & MakeErrText(Err())
        If MsgBox(sText, MsgBoxStyle.Critical Or MsgBoxStyle.AbortRetryIgnore, "Fehler! in Programmversion " & APPVersion) = MsgBoxResult.Abort Then End
        My.Application.Log.WriteEntry(sText, TraceEventType.Error)
        gStatus = "xxxErrHandler"
    End Sub

    ''' <summary>
    ''' The query builders read the Checked state of nodes, so checkboxes and the three query
    ''' commands are switched on and off together.
    ''' </summary>
    Private Sub mnuQueryOn_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuQueryOn.CheckedChanged
        If mnuQueryOn.Checked = True Then
            mnuQuerySearch.Enabled = True
            mnuQuerySearchOr.Enabled = True
            mnuQueryEditSQL.Enabled = True
            tvSympt.CheckBoxes = True
        Else
            mnuQuerySearch.Enabled = False
            mnuQuerySearchOr.Enabled = False
            mnuQueryEditSQL.Enabled = False
            tvSympt.CheckBoxes = False
        End If

    End Sub

    ''' <summary>
    ''' Stores both filter strings, forgets previously checked rows and rebuilds tvSympt with them.
    ''' </summary>
    Public Sub InitTreeviewBySQL(ByRef QueryLeit As String, ByRef QuerySympt As String)
        gStatus = "frmSymptome.InitTreeviewBySQL Start"
        _QueryLeit = QueryLeit
        _QuerySympt = QuerySympt
        _colCheckedLS.Clear()
        _colCheckedSympt.Clear()
        initTreeview(tvSympt, False, QueryLeit, QuerySympt)
    End Sub

    Public Sub RefreshTreeview()
        gStatus = "frmSymptome.refreshTreeview Start"
        ' Rebuilds with no filters, the same call mnuRefresh_Click makes.
        initTreeview(tvSympt, True, "", "")
    End Sub

    Public Sub mnuQuerysearch_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuQuerySearch.Click
        On Error GoTo ErrHandler

        gStatus = "frmSymptome.mnuQuerysearch_Click Start"
        Dim strQueryleitsympt, strQuerysympt, strReturn As String

        ' The notice appears once: the setting defaults to True and is stored as False after
        ' showing. "frmSymptomeOr" keeps a separate flag for the OR search.
        If GetSetting("nordevel", "Settings", "frmSymptomeAnd", True) Then
            System.Windows.Forms.MessageBox.Show(GetLang("AttentionSaveDatabase", "Achtung! Diese Suche greift teilweise direkt auf die Datenbank zu! " & vbNewLine & "Wenn Sie aktuelle Änderungen sehen wollen, müssen Sie die Datenbank erst abspeichern!", "general"))
            SaveSetting("nordevel", "Settings", "frmSymptomeAnd", False)
        End If

        ' The subqueries read the SymptomeOfMedikament and LeitsymptomeOfMedikament tables in the
        ' database, so unsaved edits are written first.
        _clsdbRep.SaveChanges(False, True, "", "")

        ' When mnuQueryModeWide is checked, both builders match by text instead of by exact ID.
        strQuerysympt = BuildquerySymptome(False, mnuQueryModeWide.Checked)
        strQueryleitsympt = BuildqueryLeitsymptome(False, mnuQueryModeWide.Checked)

        strReturn = strQueryleitsympt

        If strQueryleitsympt <> "" And strQuerysympt <> "" Then
            strReturn = strReturn & " AND "
        End If
        strReturn = strReturn & strQuerysympt


        If strReturn <> "" Then
            strReturn = "Select * from Medikamente where " & strReturn
            mfrmMain.InitTreeBySQL(strReturn, True, False, True)
        Else
            MsgBox(GetLang("PlsSelSymptAndLS", "Bitte Symptome und Leitsymptome aussuchen!", Me))
        End If

        Exit Sub
ErrHandler:
        Dim sText As String = "Status: " & gStatus & vbNewLine & "Fehler in frmSymptome.mnuQuerysearch_Click" & vbNewLine & MakeErrText(Err())
        If MsgBox(sText, MsgBoxStyle.Critical Or MsgBoxStyle.AbortRetryIgnore, "Fehler! in Programmversion " & APPVersion) = MsgBoxResult.Abort Then End
        My.Application.Log.WriteEntry(sText, TraceEventType.Error)
        gStatus = "xxxErrHandler"
    End Sub

    ''' <summary>
    ''' Walks two levels below _SymptNode: body-part nodes, then symptom nodes. Only checked symptom
    ''' nodes produce clauses. Checked root and body-part nodes are only recorded in
    ''' _colCheckedNodes, which is never cleared here. Returns "" when _SymptNode is Nothing or
    ''' nothing is checked.
    ''' </summary>
    Private Function Buildquerysymptome(ByRef OrFlag As Boolean, Optional ByRef Wide As Boolean = False) As String
        On Error GoTo ErrHandler
        gStatus = "frmSymptome.Buildquerysymptome Start"

        Dim strReturn As String = ""
        Dim OtSymp As Integer


        If _SymptNode Is Nothing Then Return ""

        _colCheckedSympt.Clear()
        With _SymptNode
            If .Checked Then
                If Not _colCheckedNodes.ContainsKey(.Name) Then
                    _colCheckedNodes.Add(.Name, Nothing)
                End If
            End If
            'Symptome
            Dim KTNode As TreeNode = .FirstNode
            While Not KTNode Is Nothing
                If KTNode.Checked Then
                    If Not _colCheckedNodes.ContainsKey(KTNode.Name) Then
                        _colCheckedNodes.Add(KTNode.Name, Nothing)
                    End If
                End If

                Dim node As TreeNode = KTNode.FirstNode
                While Not node Is Nothing
                    If node.Checked Then
                        ' The joiner goes before every clause except the first.
                        If strReturn <> "" Then
                            If OrFlag Then
                                strReturn = strReturn & " OR "
                            Else
                                strReturn = strReturn & " AND "
                            End If
                        End If

                        If Not Wide Then
                            ' Exact mode: medicines linked to this symptom ID. The node's Tag must
                            ' hold a SymptomeRow.
                            strReturn = strReturn & "ID in (Select MedikamentID from SymptomeOfMedikament where SymptomID = " & DirectCast(node.Tag, dsRep.SymptomeRow).ID & ")"
                        Else
                            ' Wide mode: medicines linked to any symptom whose Text contains this
                            ' node's text. The text passes through MakeFitForQuery before being
                            ' placed in the LIKE pattern.
                            strReturn = strReturn & "ID in (Select MedikamentID from SymptomeOfMedikament where SymptomID IN (SELECT ID FROM Symptome WHERE Text LIKE '%" & MakeFitForQuery(node.Text, True) & "%'))"
                        End If

                        _colCheckedSympt.Add(node.Tag)
                        OtSymp = OtSymp + 1
                    End If
                    ' In AND mode the sixth checked symptom raises OtSymp to 6. The message is
                    ' shown and the walk stops with six clauses included. In OR mode the count
                    ' grows but never stops the walk.
                    If OtSymp > 5 And Not OrFlag Then
                        MsgBox(GetLang("MaxQuerySize", "Maximale Größe der Abfrage erreicht!", Me))
                        Exit While
                    End If

                    node = node.NextNode
                End While
                ' Ends the outer walk as well once the inner one stopped at the limit.
                If OtSymp > 5 And Not OrFlag Then
                    Exit While
                End If
                KTNode = KTNode.NextNode
            End While
        End With

        Return strReturn
ErrHandler:
        Dim sText As String = "Status: " + gStatus + " //Fehler in frmSymptome.Buildquerysymptome" + MakeErrText(Err())
        gStatus = "xxxErrHandler"
        Call RaiseError(vbObjectError + 1579, sText, APPVersion)
    End Function

    ''' <summary>
    ''' Same scheme as Buildquerysymptome, but over one level: the direct children of _LSNode, whose
    ''' Tags must be LeitsymptomeRow. The wide mode matches on Name. Errors are passed to RaiseError
    ''' with code vbObjectError + 1580.
    ''' </summary>
    Private Function BuildqueryLeitsymptome(ByRef OrFlag As Boolean, Optional ByVal Wide As Boolean = False) As String
        On Error GoTo ErrHandler
        gStatus = "frmSymptome.BuildqueryLeitsymptome Start"
        Dim strReturn As String = ""
        Dim OtSymp As Integer
        Dim Node As TreeNode
        Dim Lrow As dsRep.LeitsymptomeRow

        If _LSNode Is Nothing Then Return ""

        _colCheckedLS.Clear()
        With _LSNode
            'Symptome
            If .Checked Then
                If Not _colCheckedNodes.ContainsKey(.Name) Then
                    _colCheckedNodes.Add(.Name, Nothing)
                End If
            End If
            Node = .FirstNode
            While Not Node Is Nothing
                If Node.Checked Then
                    If strReturn <> "" Then
                        If OrFlag Then
                            strReturn = strReturn & " OR "
                        Else
                            strReturn = strReturn & " AND "
                        End If
                    End If
                    Lrow = Node.Tag

                    _colCheckedLS.Add(Lrow)
                    If Not Wide Then
                        strReturn = strReturn & "ID in (Select MedikamentID from LeitsymptomeOfMedikament where LeitsymptomID = " & Lrow.ID & ")"
                    Else
                        strReturn = strReturn & "ID in (Select MedikamentID from LeitsymptomeOfMedikament where LeitsymptomID IN (SELECT ID FROM Leitsymptome WHERE Name LIKE '%" & MakeFitForQuery(Lrow.Name, True) & "%'))"
                    End If

                    ' The counter only grows in AND mode, so the limit of six clauses never
                    ' applies to OR queries.
                    If Not OrFlag Then
                        OtSymp = OtSymp + 1
                    End If
                    If OtSymp > 5 And Not OrFlag Then
                        MsgBox(GetLang("MaxQuerySize", "Maximale Größe der Abfrage erreicht!", Me))
                        Exit While
                    End If
                End If

                Node = Node.NextNode
            End While
        End With
        Return strReturn
ErrHandler:
        Dim sText As String = "Status: " + gStatus + " //Fehler in frmSymptome.BuildqueryLeitsymptome" + MakeErrText(Err())
        gStatus = "xxxErrHandler"
        Call RaiseError(vbObjectError + 1580, sText, APPVersion)
    End Function

    ''' <summary>
    ''' OR variant of mnuQuerysearch_Click. OR joins clauses inside each part and also joins the two
    ''' parts. Example: Leitsymptom 3 and symptom 7 give "... LeitsymptomID = 3) OR ID in (...
    ''' SymptomID = 7)".
    ''' </summary>
    Public Sub mnuQuerySearchOr_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuQuerySearchOr.Click
        On Error GoTo ErrHandler
        gStatus = "frmSymptome.mnuQuerySearchOr_Click Start"

        Dim strQueryleitsympt, strQuerysympt, strReturn As String

        If GetSetting("nordevel", "Settings", "frmSymptomeOr", True) Then
            System.Windows.Forms.MessageBox.Show(GetLang("AttentionSaveDatabase", "Achtung! Diese Suche greift teilweise direkt auf die Datenbank zu! " & vbNewLine & "Wenn Sie aktuelle Änderungen sehen wollen, müssen Sie die Datenbank erst abspeichern!", "general"))
            SaveSetting("nordevel", "Settings", "frmSymptomeOr", False)
        End If

        _clsdbRep.SaveChanges(False, True, "", "")

        strQuerysympt = BuildquerySymptome(True, mnuQueryModeWide.Checked)
        strQueryleitsympt = BuildqueryLeitsymptome(True, mnuQueryModeWide.Checked)

        strReturn = strQueryleitsympt

        If strQueryleitsympt <> "" And strQuerysympt <> "" Then
            strReturn = strReturn & " OR "
        End If
        strReturn = strReturn & strQuerysympt


        If strReturn <> "" Then
            strReturn = "Select * from Medikamente where " & strReturn
            mfrmMain.InitTreeBySQL(strReturn, True, False, True)
        Else
            MsgBox(GetLang("PlsSelSymptAndLS", "Bitte Symptome und Leitsymptome aussuchen!", Me))
        End If

        Exit Sub
ErrHandler:
        Dim sText As String = "Status: " & gStatus & vbNewLine & "Fehler in frmSymptome.mnuQuerySearchOr_Click" & vbNewLine & MakeErrText(Err())
        If MsgBox(sText, MsgBoxStyle.Critical Or MsgBoxStyle.AbortRetryIgnore, "Fehler! in Programmversion " & APPVersion) = MsgBoxResult.Abort Then End
        My.Application.Log.WriteEntry(sText, TraceEventType.Error)
        gStatus = "xxxErrHandler"
    End Sub

    Public Sub mnuQuerySympt_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuQuerySympt.Click
        On Error GoTo ErrHandler
        gStatus = "frmSymptome.mnuQuerySympt_Click Start"

        ' Modal: EnableForms runs only after the search dialog is dismissed.
        _frmSearch.ShowDialog()
        EnableForms() ' the dialog ends by hiding itself
        Exit Sub
ErrHandler:
        Dim sText As String = "Status: " & gStatus & vbNewLine & "Fehler in frmSymptome.mnuQuerySympt_Click" & vbNewLine & MakeErrText(Err())
        If MsgBox(sText, MsgBoxStyle.Critical Or MsgBoxStyle.AbortRetryIgnore, "Fehler! in Programmversion " & APPVersion) = MsgBoxResult.Abort Then End
        My.Application.Log.WriteEntry(sText, TraceEventType.Error)
        gStatus = "xxxErrHandler"
    End Sub

    ''' <summary>
    ''' Serves both the menu item and the context menu.
    ''' </summary>
    Public Sub mnuRefresh_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuRefresh.Click, CMenu_Refresh.Click
        On Error GoTo ErrHandler
        gStatus = "frmSymptome.mnuRefresh_Click Start"
        initTreeview(tvSympt, True, "", "")
        Exit Sub
ErrHandler:
        Dim sText As String = "Status: " & gStatus & vbNewLine & "Fehler in frmSymptome.mnuRefresh_Click" & vbNewLine & MakeErrText(Err())
        If MsgBox(sText, MsgBoxStyle.Critical Or MsgBoxStyle.AbortRetryIgnore, "Fehler! in Programmversion " & APPVersion) = MsgBoxResult.Abort Then End
        My.Application.Log.WriteEntry(sText, TraceEventType.Error)
        gStatus = "xxxErrHandler"
    End Sub

    Public Sub mnuRename_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuRename.Click, CMenu_Rename.Click
        On Error GoTo ErrHandler
        gStatus = "frmSymptome.mnuRename_Click Start"
        If tvSympt.SelectedNode Is Nothing Then Exit Sub
        ' BeginEdit needs tvSympt.LabelEdit to be enabled; otherwise it throws, and the error
        ' reaches the handler below.
        tvSympt.SelectedNode.BeginEdit()
        Exit Sub
ErrHandler:
        Dim sText As String = "Status: " & gStatus & vbNewLine & "Fehler in frmSymptome.mnuRename_Click" & vbNewLine & MakeErrText(Err())
        If MsgBox(sText, MsgBoxStyle.Critical Or MsgBoxStyle.AbortRetryIgnore, "Fehler! in Programmversion " & APPVersion) = MsgBoxResult.Abort Then End
        My.Application.Log.WriteEntry(sText, TraceEventType.Error)
        gStatus = "xxxErrHandler"
    End Sub
#End Region

#Region "Private Prop's"

#End Region

End Class
