' Keeps the tvMed tree and the dsRep tables in step when a user renames nodes in place, and
' handles the tree's mouse, key and expand events. UpdateLS and UpdateKoerperTeil either rename a
' row or, when another row already has the new name, merge the edited row into it. Merging
' repoints the link rows, deletes duplicates and rewrites or removes the matching tree nodes,
' which are found by composite Name keys. The event handlers share the current node through
' mSelNode, and gStatus records the current step so error handlers can report it. Option Compare
' Text makes = and Like ignore case here.
Option Compare Text

Imports System.Windows.Forms

Partial Friend Class frmMain
	Inherits System.Windows.Forms.Form
	
    ''' <summary>
    ''' Hidden on every mouse move to a new position while no button is pressed, so a hover tip
    ''' never outlives the pointer position it was shown for.
    ''' </summary>
    Public WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents mnuAdd As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuRefresh As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuProp As System.Windows.Forms.ToolStripMenuItem
	

    ''' <summary>
    ''' Renames a LeitsymptomeRow, or merges it into an existing row that already has the new name.
    ''' ByRef LSRow comes back as the surviving row, and LSNode may be redirected to a node that
    ''' still exists. Cancel is set True on bad input or any error. Example: renaming A to B when B
    ''' already exists moves every link of A onto B, drops links whose Medikament already links to
    ''' B, then deletes A.
    ''' </summary>
    Public Sub UpdateLS(ByRef LSRow As dsRep.LeitsymptomeRow, ByRef strName As String, ByRef Cancel As Boolean, Optional ByRef LSNode As System.Windows.Forms.TreeNode = Nothing)
        gStatus = "frmMain.UpdateLS Start"

        Dim node As System.Windows.Forms.TreeNode
        Dim LSOMrow As dsRep.LeitsymptomeOfMedikamentRow
        Dim LSOMRows() As dsRep.LeitsymptomeOfMedikamentRow
        Dim k As Integer
        Dim s As Integer
        Dim LSOMrowFound() As dsRep.LeitsymptomeOfMedikamentRow
        Dim ls_new_row As dsRep.LeitsymptomeRow
        Dim ls_new_row_found() As dsRep.LeitsymptomeRow
        Dim tmp() As System.Windows.Forms.TreeNode

        Dim bCase As Boolean


        ls_new_row = Nothing

        ' A Nothing name cancels the edit instead of clearing the name.
        If strName Is Nothing Then
            Cancel = True
            Return
        Else
            strName = strName.Trim
        End If

        ' Whitespace-only names become "" after the trim and are rejected here.
        If strName = "" Then
            Cancel = True
            Return
        End If

        If LSRow Is Nothing Then
            Cancel = True
            Return
        End If


        ' CurrentCulture Equals is case-sensitive, unlike = under Option Compare Text. A case-only
        ' change such as "bar" to "Bar" therefore continues, while identical text leaves without
        ' setting Cancel.
        If strName.Equals(LSRow.Name, StringComparison.CurrentCulture) Then
            Exit Sub
        End If


        Try
            'Reset
            bCase = _clsdbRep.CaseSensitive

            ' Paired with EndUpdate in the Finally block, so painting resumes on every exit path,
            ' including the duplicate throws below.
            tvMed.BeginUpdate()

            ' DataTable.Select returns DataRow(), which is cast to the typed row array. An upper
            ' bound of -1 means no match, 0 means exactly one, and anything higher means duplicate
            ' names.
            ls_new_row_found = CType(_clsdbRep.Leitsymptome.Select("Name = " & Tools.MakeFitForQueryP(strName, True)), dsRep.LeitsymptomeRow())
            ' A single match that is LSRow itself, such as a case-only rename matched by the
            ' filter, is treated as a plain rename, not a merge.
            If ls_new_row_found.GetUpperBound(0) = 0 Then
                ls_new_row = ls_new_row_found(0)
                If Not ls_new_row Is LSRow Then
                Else
                    ls_new_row = Nothing
                End If
            ElseIf ls_new_row_found.GetUpperBound(0) > 0 Then
                ' Duplicate names in the table abort the whole edit; the outer Catch turns this
                ' into Cancel = True.
                Throw New ApplicationException("LS " & strName.Trim & " double!")

            Else
                ls_new_row = Nothing

            End If

            ' Plain rename: no other row holds the name, so the row's Name is changed in place.
            If ls_new_row Is Nothing Then
                LSRow.Name = strName
            End If


            ' The link rows are read before any of them is repointed, so the loop covers every
            ' link the edited row had at the start.
            LSOMRows = LSRow.GetLeitsymptomeOfMedikamentRows

            For k = LSOMRows.GetLowerBound(0) To LSOMRows.GetUpperBound(0)

                LSOMrow = LSOMRows(k)

                ' s keeps the link ID only for the duplicate-node message.
                s = LSOMrow.ID

                'find the Med-System-Pair
                tmp = tvMed.Nodes.Find("Med" & LSOMrow.MedikamentID & "LS" & LSRow.ID & "LSOMID" & LSOMrow.ID, True)
                ' The node key has the form Med{MedikamentID}LS{LeitsymptomID}LSOMID{link ID}, for
                ' example Med12LS5LSOMID40, and Find searches every level. No match leaves node
                ' Nothing; more than one match throws.
                If UBound(tmp) < 0 Then
                    node = Nothing

                ElseIf UBound(tmp) = 0 Then
                    node = tmp(0)

                Else
                    Throw New ApplicationException("frmMain.UpdateLS Double Node for LSOMID " & s)
                End If

                ' Merge path: each link is moved to the surviving row, and its node's key and Tag
                ' are rewritten so later Find calls match the new LeitsymptomID.
                If Not ls_new_row Is Nothing Then
                    Try
                        ' If this Medikament already links to the target row, a table constraint
                        ' rejects the change with ConstraintException, and the link is treated as
                        ' a duplicate.
                        LSOMrow.LeitsymptomID = ls_new_row.ID
                        If node IsNot Nothing Then
                            node.Name = "Med" & LSOMrow.MedikamentID & "LS" & ls_new_row.ID & "LSOMID" & LSOMrow.ID
                            node.Tag = ls_new_row
                        End If

                    Catch ex As System.Data.ConstraintException
                        ' When the duplicate node is the one the caller is editing, LSNode is
                        ' pointed at the node of the link that already exists, so the caller keeps
                        ' a node that stays in the tree.
                        If node IsNot Nothing AndAlso node Is LSNode Then
                            LSOMrowFound = CType(_clsdbRep.LeitsymptomeOfMedikament.Select("LeitSymptomID = " & ls_new_row.ID & " AND MedikamentID = " & LSOMrow.MedikamentID), dsRep.LeitsymptomeOfMedikamentRow())
                            tmp = tvMed.Nodes.Find("Med" & LSOMrowFound(0).MedikamentID & "LS" & ls_new_row.ID & "LSOMID" & LSOMrowFound(0).ID, True)
                            LSNode = tmp(0)
                        End If

                        ' The duplicate link row is deleted and its node removed. node is cleared
                        ' so the relabel step below skips it.
                        LSOMrow.Delete()

                        If node IsNot Nothing Then
                            node.Remove()
                        End If
                        node = Nothing


                    End Try
                End If

                ' With no node supplied by the caller, the first link's node becomes LSNode; it
                ' can still be Nothing if that link had no node.
                If LSNode Is Nothing And k = 0 Then
                    LSNode = node
                End If

                If Not node Is Nothing Then
                    ' Every remaining node for this symptom gets the trimmed name, including nodes
                    ' that were just moved to the surviving row.
                    node.Text = strName
                End If


            Next

            ' Merge path: frmSymptome must drop its node while LSRow.ID can still be read, because
            ' a deleted DataRow throws on field access. LSRow is then swapped for the surviving
            ' row.
            If Not ls_new_row Is Nothing Then
                If FormLoaded("frmSymptome") Then
                    _frmSymptome.RemoveLSNode(LSRow.ID)
                End If

                LSRow.Delete()
                LSRow = ls_new_row

            Else
                ' Plain rename: frmSymptome receives the renamed row via addNewLsNode.
                If FormLoaded("frmSymptome") Then
                    _frmSymptome.addNewLsNode(LSRow)
                End If
            End If

            Exit Sub

        Catch ex As Exception
            ' Any failure, including duplicate rows or nodes, cancels the label edit and is
            ' reported through HandleError.
            Cancel = True
            HandleError(ex, "frmMain.UpdateLS")
            Exit Sub
        Finally
            tvMed.EndUpdate()
        End Try
    End Sub
	
	''' <summary>
	''' Label-edit entry point for LS nodes. It takes the row from the node's Tag and passes the
	''' node itself so UpdateLS can redirect it. Errors set Cancel and are re-raised through
	''' RaiseError with the gStatus breadcrumb.
	''' </summary>
	Private Sub UpdateLeitsymptom(ByRef LSNode As System.Windows.Forms.TreeNode, ByRef strName As String, ByRef Cancel As Boolean)
        Dim strText As String
		On Error GoTo ErrorHandler

        gStatus = "frmMain.UpdateLeitsymptom Start"


        If strName Is Nothing Then
            Cancel = True
            Return
        End If


        ' Not trimmed here: a whitespace-only name passes this check and is rejected by UpdateLS
        ' after its trim.
        If strName = "" Then
            Cancel = True
            Return
        End If


        UpdateLS(CType(LSNode.Tag, dsRep.LeitsymptomeRow), strName, Cancel, LSNode)

        Exit Sub

ErrorHandler: 
        Cancel = True
        strText = "Status: " & gStatus & " //Fehler in frmMain.UpdateLeitsymptom" & MakeErrText(Err)
        gStatus = "xxxErrHandler"
		RaiseError(-2147220119, strText, APPVersion())

    End Sub
	
	''' <summary>
	''' Renames a KoerperTeileRow, merges it into an existing row with the same name, or, for an
	''' empty name and after confirmation, deletes it and moves its symptoms to rows without a
	''' KoerperTeil. Cancel is set when nothing changes, the user declines, or an error occurs.
	''' </summary>
	Public Sub UpdateKoerperTeil(ByRef KTrow As dsRep.KoerperTeileRow, ByRef strName As String, ByRef Cancel As Boolean)
        gStatus = "frmMain.UpdateKoerperTeil Start"

        strName = strName.Trim


        ' Unlike UpdateLS, identical text sets Cancel here. The comparison is case-sensitive, so a
        ' case-only change still proceeds.
        If strName.Equals(KTrow.Name, StringComparison.CurrentCulture) Then
            Cancel = True
            Return

        End If

        If Not strName = "" Then
            Try
                Dim KT_row As dsRep.KoerperTeileRow
                Dim KTRows() As dsRep.KoerperTeileRow
                Dim bCase As Boolean

                gStatus = "frmMain.UpdateKoerperTeil_clsDBRep.GetDTKT"

                bCase = _clsdbRep.CaseSensitive
                KTRows = CType(_clsdbRep.KoerperTeile.Select("Name = " & Tools.MakeFitForQueryP(strName, False)), dsRep.KoerperTeileRow())

                ' Exactly one other row with the name triggers a merge. Both trees move their
                ' symptoms before KTrow.Delete, because UpdateKTNodes still reads the old row's
                ' child rows and ID.
                If KTRows.GetUpperBound(0) = 0 Then
                    KT_row = KTRows(0)
                    If Not KT_row Is KTrow Then
                        UpdateKTNodes(KTrow, KT_row)

                        If FormLoaded("frmSymptome") Then
                            _frmSymptome.UpdateKTNodes(KTrow, KT_row)
                        End If

                        KTrow.Delete()

                    Else
                        KT_row = Nothing
                    End If
                Else
                    KT_row = Nothing
                End If

                ' No other row holds the name, so it is renamed in place and only node labels
                ' change.
                If KT_row Is Nothing Then
                    KTrow.Name = strName
                    UpdateKTNodes(KTrow)
                    If FormLoaded("frmSymptome") Then
                        _frmSymptome.UpdateKTNodes(KTrow)
                    End If

                End If
                Exit Sub

            Catch ex As Exception
                Cancel = True
                HandleError(ex, "frmMain.UpdateKoerperTeil")
                Exit Sub
            Finally

            End Try

        Else
            ' An empty name is confirmed first. On Yes, the symptoms are matched against rows
            ' whose KoerperTeilID is NULL and the row is deleted; on No, the edit is cancelled.
            If MsgBox(String.Format(GetLang("SetKTUndefined", "Möchten Sie KoerperTeil {0} wirklich auf undefiniert setzen?", "general"), KTrow.Name), MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                Try
                    UpdateKTNodes(KTrow, Nothing)
                    KTrow.Delete()
                Catch ex As Exception
                    Cancel = True
                    HandleError(ex, "frmMain.UpdateKoerperTeil")
                End Try

            Else
                Cancel = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Moves every Symptome row of OldKTrow to NewKTRow, or to no KoerperTeil when NewKTRow is
    ''' Nothing. It rebuilds the affected tree nodes and finally removes the old KoerperTeil nodes.
    ''' Any error is rethrown wrapped, so the caller cancels.
    ''' </summary>
    Private Sub UpdateKTNodes(ByRef OldKTrow As dsRep.KoerperTeileRow, ByRef NewKTRow As dsRep.KoerperTeileRow)
        gStatus = "frmMain.UpdateKTNodes Start"

        Dim lSymptRow As dsRep.SymptomeRow
        Dim newSymptRow As dsRep.SymptomeRow = Nothing
        Dim NewSymptRows() As dsRep.SymptomeRow
        Dim LSymptRows() As dsRep.SymptomeOFMedikamentRow
        Dim sympOMrow As dsRep.SymptomeOFMedikamentRow
        Dim Node As System.Windows.Forms.TreeNode = Nothing
        Dim tmp() As System.Windows.Forms.TreeNode
        Dim sympNodeRemoved As Boolean


        sympNodeRemoved = False

        Try
            ' Beginning a treeview update
            tvMed.BeginUpdate()

            'Find the SymptomNode to be deleted
            For Each lSymptRow In OldKTrow.GetSymptomeRows

                If Not NewKTRow Is Nothing Then
                    ' A symptom with the same Text under the target decides between re-parenting
                    ' and merging. Example: old symptom "Pain" and an existing target "Pain" with
                    ' ID 9 means every link is moved to symptom 9.
                    NewSymptRows = CType(_clsdbRep.Symptome.Select("Text = " & Tools.MakeFitForQueryP(lSymptRow.Text, False) & " AND KoerperTeilID = " & NewKTRow.ID), dsRep.SymptomeRow())
                Else
                    NewSymptRows = CType(_clsdbRep.Symptome.Select("Text = " & Tools.MakeFitForQueryP(lSymptRow.Text, False) & " AND KoerperTeilID IS NULL"), dsRep.SymptomeRow())

                End If

                Select Case NewSymptRows.GetUpperBound(0)
                    Case 0
                        newSymptRow = NewSymptRows(0)
                        sympNodeRemoved = True
                    ' No counterpart: the symptom row itself is re-parented. The jump skips the
                    ' remaining cases and goes to the link loop with sympNodeRemoved False, so
                    ' only the nodes are rebuilt.
                    Case -1
                        newSymptRow = Nothing
                        sympNodeRemoved = False
                        Try
                            lSymptRow.KoerperTeileRow = NewKTRow
                            GoTo NextSymptRow

                        Catch ex As System.Data.ConstraintException
                            Throw New Exception("frmMain.UpdateKTNodes Constraint Exception!", ex)

                        End Try

                    ' Two or more counterparts throw; the outer Catch wraps the exception.
                    Case Is > 0
                        newSymptRow = NewSymptRows(0)
                        sympNodeRemoved = True
                        Throw New ApplicationException("frmMain.UpdateKTNodesOldSympRow double Error!")


                End Select

NextSymptRow:
                'Find the Medslot - Symptomslot Pair
                For Each sympOMrow In lSymptRow.GetSymptomeOFMedikamentRows

                    ' Symptom link node key: Med{MedikamentID}Sympt{SymptomID}SOM{link ID}.
                    tmp = tvMed.Nodes.Find("Med" & sympOMrow.MedikamentID & "Sympt" & sympOMrow.SymptomID & "SOM" & sympOMrow.ID, True)
                    If UBound(tmp) = 0 Then
                        Node = tmp(0)
                    ElseIf UBound(tmp) > 0 Then
                        Node = tmp(0)
                        Throw New ApplicationException("SymptNode double! SOM: " & sympOMrow.ID)
                    Else
                        Node = Nothing
                    End If

                    If Not Node Is Nothing Then
                        ' The old node is always removed, then either rebuilt below or dropped
                        ' along with a duplicate link.
                        Node.Remove()
                    End If


                    If sympNodeRemoved Then
                        ' Merge path: checks whether this Medikament already links to the
                        ' surviving symptom.
                        LSymptRows = CType(_clsdbRep.SymptomeOFMedikament.Select("MedikamentID = " & sympOMrow.MedikamentID & " AND SymptomID = " & newSymptRow.ID), dsRep.SymptomeOFMedikamentRow())

                        Select Case LSymptRows.GetUpperBound(0)

                            ' Not yet linked: the link is repointed to the surviving symptom and a
                            ' fresh node is added. Already linked: this link is a duplicate and is
                            ' deleted.
                            Case Is = -1
                                sympOMrow.SymptomID = newSymptRow.ID
                                addnewSympNode(sympOMrow, Nothing)
                            Case Is = 0
                                sympOMrow.Delete()
                            Case Is > 0
                                Throw New ApplicationException("SOMRow double!")

                        End Select

                    Else
                        ' Re-parent path: the link is unchanged and its removed node is passed
                        ' back to addnewSympNode.
                        If Not Node Is Nothing Then
                            addnewSympNode(sympOMrow, Node)

                        End If
                    End If


                Next

                ' The merged-away symptom is deleted only after all its links are repointed or
                ' deleted.
                If sympNodeRemoved Then
                    lSymptRow.Delete()

                End If

            Next


            Dim ktNode As System.Windows.Forms.TreeNode
            Dim lKTNode As System.Windows.Forms.TreeNode
            Dim lKTNode2 As System.Windows.Forms.TreeNode

            ' Under each top-level child of Root, the child keyed "Symptome" plus that child's
            ' Name holds the KoerperTeil nodes, keyed {child Name}KT{ID}. The old one is removed;
            ' a missing key gives Nothing and is skipped.
            For Each lKTNode In tvMed.Nodes("Root").Nodes
                lKTNode2 = lKTNode.Nodes("Symptome" & lKTNode.Name)
                If Not lKTNode2 Is Nothing Then

                    Try
                        ktNode = lKTNode2.Nodes(lKTNode.Name & "KT" & OldKTrow.ID)
                        If Not ktNode Is Nothing Then
                            ktNode.Remove()
                        End If
                    Catch ex As Exception
                        ktNode = Nothing
                    End Try
                End If
            Next


        Catch ex As Exception
            Throw New ApplicationException("frmMain.UpdateKTNodes Error!", ex)

        Finally
            tvMed.EndUpdate()

        End Try

        Exit Sub
    End Sub


    ''' <summary>
    ''' Rename-only counterpart: relabels the same KoerperTeil nodes with KTrow.Name. Errors are
    ''' handled here, not rethrown.
    ''' </summary>
    Private Sub UpdateKTNodes(ByRef KTrow As dsRep.KoerperTeileRow)
        gStatus = "frmMain.UpdateKTNodes(KTrow) Start"

        Dim ktNode As System.Windows.Forms.TreeNode
        Dim lKTNode As System.Windows.Forms.TreeNode
        Dim lKTNode2 As System.Windows.Forms.TreeNode

        Try
            tvMed.BeginUpdate()

            For Each lKTNode In tvMed.Nodes("Root").Nodes
                lKTNode2 = lKTNode.Nodes("Symptome" & lKTNode.Name)
                If Not lKTNode2 Is Nothing Then

                    Try
                        ktNode = lKTNode2.Nodes(lKTNode.Name & "KT" & KTrow.ID)
                        If Not ktNode Is Nothing Then
                            ktNode.Text = KTrow.Name
                        End If
                    Catch ex As Exception
                        ktNode = Nothing
                    End Try
                End If
            Next

            Exit Sub


        Catch ex As Exception
            HandleError(ex, "frmMain.UpdateKTNodes(KTrow)")
            Exit Sub

        Finally
            tvMed.EndUpdate()
        End Try

    End Sub

	
	
	''' <summary>
	''' Records the node being edited in mSelNode and blocks editing of fixed nodes. Blocked nodes
	''' are those whose text starts with Leitsymptome or Symptome (case-insensitive under Option
	''' Compare Text), names starting with undefMed, the Root node and image index 8.
	''' </summary>
	Private Sub tvMed_BeforeLabelEdit(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.NodeLabelEditEventArgs) Handles tvMed.BeforeLabelEdit
        Dim strText As String
        On Error GoTo ErrorHandler

        gStatus = "frmMain.tvMed_BeforeLabelEdit Start"
        mSelNode = eventArgs.Node

        With mSelNode
            If .Text Like "Leitsymptome*" Or .Text Like "Symptome*" Or .Name Like "undefMed*" Or .Name = "Root" Or .ImageIndex = 8 Then
                eventArgs.CancelEdit = True
                Exit Sub
            Else
                eventArgs.CancelEdit = False
            End If

        End With
        Exit Sub


ErrorHandler: 
        strText = "Status: " & gStatus & vbCrLf & "Fehler in frmMain.tvMed_BeforeLabelEdit" & vbCrLf & MakeErrText(Err)

        My.Application.Log.WriteEntry(strText, TraceEventType.Error)
        gStatus = "xxxErrHandler"
        ' On error mSelNode is cleared so later handlers do not act on a half-processed node;
        ' choosing Abort ends the application.
        mSelNode = Nothing
        If MsgBox(strText, MsgBoxStyle.Critical + MsgBoxStyle.AbortRetryIgnore, "Fehler! in Programmversion " & APPVersion()) = MsgBoxResult.Abort Then
            End
        End If

    End Sub
	
    ''' <summary>
    ''' Relies on mSelNode from MouseDown or NodeClick, not on the clicked point; only image index 4
    ''' nodes open the properties dialog.
    ''' </summary>
    Private Sub tvMed_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tvMed.DoubleClick
        Dim strText As String

        On Error GoTo ErrorHandler

        gStatus = "frmMain.tvMed_DblClick Start"
        If Not mSelNode Is Nothing Then
            If mSelNode.ImageIndex = 4 Then
                mnuProp_Click(mnuProp, New System.EventArgs())
            End If
        End If
        Exit Sub

ErrorHandler: 
        strText = "Status: " & gStatus & vbCrLf & "Fehler in frmMain.tvMed_DblClick" & vbCrLf & MakeErrText(Err)


        My.Application.Log.WriteEntry(strText, TraceEventType.Error)
        gStatus = "xxxErrHandler"
        If MsgBox(strText, MsgBoxStyle.Critical + MsgBoxStyle.AbortRetryIgnore, "Fehler! in Programmversion " & APPVersion()) = MsgBoxResult.Abort Then
            End
        End If

    End Sub
	
	''' <summary>
	''' Children are filled in lazily when a node is expanded. For image index 2 or 7 nodes, each
	''' child that has no children yet is filled once, so expanding again adds nothing. The loop
	''' walks NextNode exactly GetNodeCount times.
	''' </summary>
	Private Sub tvMed_AfterExpand(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.TreeViewEventArgs) Handles tvMed.AfterExpand

        gStatus = "frmMain.tvMed_AfterExpand Start"
        Me.Cursor = Cursors.WaitCursor

        Try

            Dim Node As System.Windows.Forms.TreeNode
            Dim cnt As Integer

            If Not eventArgs.Node Is Nothing Then
                gStatus = "frmMain.tvMed_AfterExpand Expand " & eventArgs.Node.Text
                Select Case eventArgs.Node.ImageIndex
                    Case 2 'LS
                        If eventArgs.Node.GetNodeCount(False) > 0 Then
                            Node = eventArgs.Node.FirstNode
                            tvMed.BeginUpdate()
                            For cnt = 1 To eventArgs.Node.GetNodeCount(False)
                                If Node.GetNodeCount(False) = 0 Then
                                    addVergleichsmedikamenteToLS(Node)
                                End If
                                Node = Node.NextNode
                            Next
                            tvMed.EndUpdate()
                        End If

                    Case 7
                        If eventArgs.Node.GetNodeCount(False) > 0 Then
                            Node = eventArgs.Node.FirstNode

                            tvMed.BeginUpdate()
                            For cnt = 1 To eventArgs.Node.GetNodeCount(False)
                                If Node.GetNodeCount(False) = 0 Then
                                    addVergleichsMedikamenteToSymptom(Node)

                                End If

                                Node = Node.NextNode
                            Next
                            tvMed.EndUpdate()

                        End If
                End Select

            End If



            Me.Cursor = Cursors.Default

        Catch ex As Exception
            ' EndUpdate and the cursor reset are repeated here because the normal resets are
            ' skipped when an exception is thrown.
            tvMed.EndUpdate()
            Me.Cursor = Cursors.Default
            HandleError(ex, "frmMain.tvMed_AfterExpand")
            Exit Sub

        End Try

    End Sub
	
	Private Sub tvMed_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles tvMed.KeyDown
		Dim KeyCode As Integer = eventArgs.KeyCode
		Dim Shift As Integer = eventArgs.KeyData \ 65536
		'Knopf F5

        gStatus = "frmMain.tvMed_KeyDown Start"

		
		' Key code 116 is F5; it runs the mnuAdd_Click handler.
		If KeyCode = 116 Then
			'Actualisierung angefordert
			mnuAdd_Click(mnuAdd, New System.EventArgs())


		End If
    End Sub

    ''' <summary>
    ''' Left and right clicks hit-test the node under the pointer into mSelNode and set the menu
    ''' state by its image index. A right click also selects the node and attaches mnuC as the
    ''' context menu. Clicking empty space leaves the menus unchanged.
    ''' </summary>
    Private Sub tvMed_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles tvMed.MouseDown

        gStatus = "frmMain.tvMed_MouseDown Start"

        Dim Button As System.Windows.Forms.MouseButtons = eventArgs.Button

        Try

            If (Button = System.Windows.Forms.MouseButtons.Right) Or (Button = System.Windows.Forms.MouseButtons.Left) Then
                gStatus = "frmMain.tvMed_MouseDown GetNodeAt"

                mSelNode = tvMed.GetNodeAt(eventArgs.Location)

                If Not mSelNode Is Nothing Then
                    gStatus = "frmMain.tvMed_MouseDownMouseDown: " & mSelNode.Name
                    Select Case mSelNode.ImageIndex
                        Case 2 'Leitsymptom
                            enableMenus(True, True, False)
                        Case 1
                            enableMenus(True, False, False)
                            mnuRefresh.Visible = True
                            mnuC_Refresh.Visible = True
                        Case 3
                            enableMenus(True, False, False)

                        Case 7
                            If mSelNode.Name Like "undefMed*" Then
                                enableMenus(True, True, False)
                            Else
                                enableMenus(True, True, True)
                            End If

                        Case 6
                            enableMenus(True, True, True)
                        Case 4

                            enableMenus(True, True, True)
                            mnuProp.Visible = True
                            mnuAddMed.Visible = True
                            mnuAddMed2.Visible = True

                            mnuC_Properties.Visible = True

                        Case 5

                            enableMenus(True, True, True)

                        Case Else
                            disableMenus()

                    End Select
                    gStatus = "frmMain.tvMed_MouseDown CheckButton"
                    If Button = System.Windows.Forms.MouseButtons.Right Then 'Rechter Mausknopfdown
                        tvMed.SelectedNode = mSelNode
                        tvMed.ContextMenuStrip = mnuC
                    End If


                End If


            End If
            Exit Sub

        Catch ex As Exception
            HandleError(ex, "frmMain.tvMed_MouseDown")
            Exit Sub

        Finally
            gStatus = "frmMain.tvMed_MouseDown finished"
        End Try

    End Sub


    ''' <summary>
    ''' Tracks hovering while no button is pressed. Hot tracking is on only over image index 8
    ''' nodes. Any move to a new position hides the tooltip and disables the change-term menus.
    ''' Nodes with image index 5, 6 or 7 start TimerHover. Errors are rethrown wrapped, not
    ''' reported.
    ''' </summary>
    Private Sub tvMed_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles tvMed.MouseMove

        gStatus = "frmMain.tvMed_MouseMove Start"

        If Not eventArgs Is Nothing Then
            If eventSender Is Nothing Then Exit Sub
            If Not TypeOf eventSender Is TreeView Then Exit Sub

            Dim Button As System.Windows.Forms.MouseButtons = eventArgs.Button

            Dim Node As TreeNode

            gStatus = "frmMain.tvMed_MouseMove GetNodeAt"

            Try
                Node = CType(eventSender, TreeView).GetNodeAt(eventArgs.Location)

                If Not Node Is Nothing Then

                    If Button = System.Windows.Forms.MouseButtons.None Then
                        gStatus = "frmMain.tvMed_MouseMove HotTracking"

                        If Node.ImageIndex = 8 Then
                            tvMed.HotTracking = True
                        Else
                            tvMed.HotTracking = False
                        End If
                        If _lastMouseLocation <> eventArgs.Location Then
                            _lastMouseLocation = eventArgs.Location
                            ToolTip1.Hide(Me)
                            mnuChangeTerm.Enabled = False
                            cmnuChangeTerm.Enabled = False

                        End If


                        If Node.ImageIndex = 5 OrElse Node.ImageIndex = 6 OrElse Node.ImageIndex = 7 Then

                            TimerHover.Start()

                        End If
                    End If
                End If

            Catch ex As Exception

                Throw New ApplicationException("frmMain.tvMed_MouseMove Error!", ex)

            End Try

            gStatus = "frmMain.tvMed_MouseMove finished"

            Exit Sub

        End If

    End Sub
	
	
	''' <summary>
	''' Clicking an image index 8 node jumps to its counterpart. A parent of index 6 searches by
	''' Medikament ID and the parent's text; a parent of index 5 uses the grandparent's KoerperTeile
	''' row and the cleaned, upper-cased parent text. Failures in the second search are swallowed.
	''' </summary>
	Private Sub tvMed_NodeClick(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles tvMed.NodeMouseClick
		
        Dim foundNode As System.Windows.Forms.TreeNode
        Dim MedNode As System.Windows.Forms.TreeNode
		Dim m As modGlobal.NodeTypes
        Dim KTRow As dsRep.KoerperTeileRow

        gStatus = "frmMain.tvMed_NodeClick Start"
		

		foundNode = Nothing
		
		MedNode = Nothing

        mSelNode = eventArgs.Node

        With mSelNode

            Try

                If mSelNode IsNot Nothing AndAlso .ImageIndex = 8 Then

                    m = .Parent.ImageIndex
                    Select Case m
                        Case 6 'Leitsymptom
                            MedNode = FindVglLSNode(CType(.Tag, dsRep.MedikamenteRow).ID, .Parent.Text)


                        Case 5 'Symptom
                            Try
                                KTRow = CType(.Parent.Parent.Tag, dsRep.KoerperTeileRow)

                                Dim sks As String = UCase(Tools.EraseRightDotsEtc(.Parent.Text))


                                MedNode = FindVglSympNode(CType(.Tag, dsRep.MedikamenteRow).ID, KTRow, sks)

                            Catch

                            End Try
                    End Select

                    ' On a hit, the clicked node is kept in mClickedNode and the target is
                    ' selected and becomes mSelNode. Its neighbours are scrolled into view as
                    ' well, so the target is shown with context.
                    If Not MedNode Is Nothing Then

                        mClickedNode = eventArgs.Node
                        tvMed.SelectedNode = MedNode

                        MedNode.EnsureVisible()
                        If Not MedNode.PrevNode Is Nothing Then
                            MedNode.PrevNode.EnsureVisible()
                        End If
                        If Not MedNode.NextNode Is Nothing Then
                            MedNode.NextNode.EnsureVisible()
                        End If


                        mSelNode = MedNode

                    End If

                End If
                Exit Sub

            Catch ex As Exception
                HandleError(ex, "frmMain.tvMed_NodeClick")
                Exit Sub
            Finally
                gStatus = "frmMain.tvMed_NodeClick Finished"
            End Try
        End With

    End Sub

End Class
