' Handles renaming, selecting and checking nodes in the tvSympt tree. Label edits are filtered
' before and after the edit, then passed by node ImageIndex to update routines on mfrmMain. Mouse
' clicks pick the node and set which add, delete, rename and refresh menu items can be used. Check
' changes cascade to child nodes before AutoSelect builds query strings and reloads this tree and
' the main form's tree. Node keys such as "KT" plus a row ID and the typed row in each Tag tie
' nodes to data, while mSelNode, gStatus and Initializing are shared across handlers. Option
' Compare Text makes =, >= and Like on strings case-insensitive here.
Option Compare Text

Imports Nordevel.net.T.SQLITE.modErrorHandling
Partial Friend Class frmSymptome
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Opens the search and replace form; if the Selected flag is set, the user may first refresh
    ''' the tree.
    ''' </summary>
    Public Sub mnuSearchReplace_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuSearchReplace.Click
        Dim sERR_TEXT As String
        On Error GoTo ErrHandle
        gStatus = "frmSymptome.mnuSearchReplace_Click Start"
        If Selected Then
            If (MsgBox(GetLang("TreeViewSelectedRefresh", _
                               "Es sind nicht alle Symptome sichtbar, soll die Baumansicht aktualisiert werden?", _
                               Me), _
                  MsgBoxStyle.YesNo) = MsgBoxResult.Yes) Then
                RefreshTreeview()
            End If
        End If
        ' Show then BringToFront, so a form that is already open but hidden behind others comes to
        ' the front.
        _frmSRLSS.Show()
        _frmSRLSS.BringToFront()
        Exit Sub

ErrHandle:
        sERR_TEXT = "Status: " & gStatus & vbCrLf & _
                    "Fehler in frmSymptome.mnuSearchReplace_Click" & vbCrLf & _
                    modErrorHandling.MakeErrText(Err)
        ' Abort ends the whole process through End; Retry and Ignore both fall through to logging,
        ' and the sub then returns without retrying anything.
        If MsgBox(sERR_TEXT, MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.Critical, "Fehler! in Programmversion " & APPVersion) = MsgBoxResult.Abort Then End
        My.Application.Log.WriteEntry(sERR_TEXT, TraceEventType.Error)
        gStatus = "xxxErrHandler"
    End Sub

    ''' <summary>
    ''' Runs after the user finishes typing a label; setting CancelEdit keeps the old text on the
    ''' node.
    ''' </summary>
    Private Sub tvsympt_AfterLabelEdit(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.NodeLabelEditEventArgs) Handles tvSympt.AfterLabelEdit
        Dim sERR_TEXT As String
        On Error GoTo ErrHandle
        gStatus = "frmSymptome.tvsympt_AfterLabelEdit Start"

        ' A Nothing label means the edit was left without a new label, so there is nothing to
        ' save.
        If eventArgs.Label Is Nothing Then Exit Sub

        ' The equality check is case-sensitive, so renaming "Kopf" to "kopf" goes ahead as a real
        ' change, while an empty label is refused.
        If eventArgs.Label = "" Or eventArgs.Label.Equals(eventArgs.Node.Text, StringComparison.CurrentCulture) Then
            eventArgs.CancelEdit = True
            Exit Sub
        End If

        mSelNode = eventArgs.Node
        If Not (mSelNode Is Nothing) Then

            ' ImageIndex holds the node type: 5 symptom, 7 body part, 6 Leitsymptom, 4 medication;
            ' any other type raises an error, which the handler turns into a cancelled edit.
            Select Case mSelNode.ImageIndex
                Case 5
                    ' CancelEdit is a property passed ByRef, so VB copies the callee's final value
                    ' back, letting the update routine reject the rename.
                    UpdateSymptomTextFromNode(mSelNode, eventArgs.Label, eventArgs.CancelEdit)
                Case 7
                    ' Body parts whose key starts with "undefMed" are fixed and cannot be renamed
                    ' here.
                    If mSelNode.Name Like "undefMed*" Then
                        MsgBox(GetLang("NodeNotChangeable", _
                                         "Node kann nicht verändert werden", _
                                         Me))
                        eventArgs.CancelEdit = True
                        Exit Sub
                    End If
                    UpdateKoerperTeil(CType(mSelNode.Tag, dsRep.KoerperTeileRow), eventArgs.Label, eventArgs.CancelEdit)
                Case 6
                    mfrmMain.UpdateLS(CType(mSelNode.Tag, dsRep.LeitsymptomeRow), eventArgs.Label, eventArgs.CancelEdit, Nothing)
                Case 4
                    MsgBox(GetLang("NoMedInfrmSymptome", _
                                         "Medikamente gibt es nicht in frmSympome!", _
                                         Me))
                Case Else
                    Err.Raise(-2147219940, "frmSymptome.tvsympt_AfterLabelEdit", "Falscher Node Type")
            End Select
        Else
            Err.Raise(-2147219939, "frmSymptome.tvsympt_AfterLabelEdit", "No Node Selected!")
        End If
        Exit Sub

ErrHandle:
        ' Cancelling first keeps the node's old label, whatever the user then picks in the error
        ' dialog.
        eventArgs.CancelEdit = True
        sERR_TEXT = "Status: " & gStatus & vbCrLf & _
                    "Fehler in frmSymptome.tvsympt_AfterLabelEdit" & vbCrLf & _
                    modErrorHandling.MakeErrText(Err)
        If MsgBox(sERR_TEXT, MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.Critical, "Fehler! in Programmversion " & APPVersion) = MsgBoxResult.Abort Then End
        My.Application.Log.WriteEntry(sERR_TEXT, TraceEventType.Error)
        gStatus = "xxxErrHandler"
    End Sub


    ''' <summary>
    ''' Thin wrapper around mfrmMain.UpdateKoerperTeil; a failure sets Cancel so the label edit is
    ''' undone.
    ''' </summary>
    Private Sub UpdateKoerperTeil(ByRef KTRow As dsRep.KoerperTeileRow, _
                                  ByRef strName As String, _
                                  ByRef Cancel As Boolean)
        On Error GoTo ErrHandle
        gStatus = "frmSymptome.UpdateKoerperTeil Start"
        mfrmMain.UpdateKoerperTeil(KTRow, strName, Cancel)
        Exit Sub

ErrHandle:
        Cancel = True
        Dim sERR_TEXT As String = "Status: " & gStatus & " //Fehler in frmSymptome.UpdateKoerperTeil" & _
                                  modErrorHandling.MakeErrText(Err)
        gStatus = "xxxErrHandler"
        ' The error text, prefixed with this method's status, is passed to modGlobal.RaiseError
        ' with its own code.
        Call modGlobal.RaiseError(-2147219923, sERR_TEXT, APPVersion)
    End Sub
    ''' <summary>
    ''' Moves the tree from an old body-part row to a new one: the old node gets the new row, and if
    ''' the new row already has a node, the two nodes' children are merged.
    ''' </summary>
    Public Sub UpdateKTNodes(ByRef OldKTrow As dsRep.KoerperTeileRow, ByRef NewKTRow As dsRep.KoerperTeileRow)
        'Path in Treeview übertragen
        gStatus = "frmSymptome.UpdateKTNodes Start"
        tvSympt.BeginUpdate()
        Dim OldKTNode As TreeNode
        Try
            ' Find searches the whole tree; if no node has the key, the array is empty, (0)
            ' throws, and the catch yields Nothing. If several nodes share a key, the first one is
            ' used.
            OldKTNode = tvSympt.Nodes.Find("KT" & OldKTrow.ID, True)(0)
        Catch eNotfound As Exception
            OldKTNode = Nothing
        End Try

        If Not OldKTNode Is Nothing Then
            OldKTNode.Text = NewKTRow.Name
            OldKTNode.Tag = NewKTRow
            Dim NewKTNode As TreeNode
            Try
                NewKTNode = tvSympt.Nodes.Find("KT" & NewKTRow.ID, True)(0)
            Catch eNotfound As Exception
                NewKTNode = Nothing
            End Try
            ' With no node yet for the new ID, re-keying the old node is enough and no merge is
            ' needed.
            If NewKTNode Is Nothing Then
                OldKTNode.Name = "KT" & NewKTRow.ID
            Else
                ' Merge example: the new node has "Druck" and "Schmerz" and the old node has
                ' "druck" and "Jucken". "druck" matches "Druck", so its row is deleted and its
                ' node removed. "Jucken" is moved in before "Schmerz".
                If OldKTNode.GetNodeCount(False) > 0 Then
                    Dim OldSymptomTextNode As TreeNode = OldKTNode.FirstNode
                    Do While Not OldSymptomTextNode Is Nothing
                        Dim NewSymptomTextNode As TreeNode = NewKTNode.FirstNode
                        Do While Not NewSymptomTextNode Is Nothing
                            'Benutzerdefined ist case insensitive!!!
                            If NewSymptomTextNode.Text.Equals(OldSymptomTextNode.Text, StringComparison.CurrentCultureIgnoreCase) Then
                                Dim SymRow As dsRep.SymptomeRow = CType(OldSymptomTextNode.Tag, dsRep.SymptomeRow)
                                ' Delete marks the SymptomeRow for deletion in the dataset; the
                                ' node is then removed from the tree.
                                SymRow.Delete()
                                OldSymptomTextNode.Remove()
                                OldSymptomTextNode = Nothing
                                Exit Do
                            End If
                            NewSymptomTextNode = NewSymptomTextNode.NextNode
                        Loop
                        If Not OldSymptomTextNode Is Nothing Then
                            Dim insPosFounded As Boolean = False
                            ' The node must leave its old parent first, because a TreeNode that is
                            ' still in a tree cannot be inserted somewhere else.
                            OldSymptomTextNode.Remove()
                            For Each oNextNode As TreeNode In NewKTNode.Nodes
                                ' Under Option Compare Text this >= is case-insensitive, so the
                                ' node goes in front of the first sibling that sorts at or after
                                ' it.
                                If oNextNode.Text >= OldSymptomTextNode.Text Then
                                    ' Inserting changes the collection being enumerated, which is
                                    ' why the loop exits right after.
                                    NewKTNode.Nodes.Insert(oNextNode.Index, OldSymptomTextNode)
                                    insPosFounded = True
                                    Exit For
                                End If
                            Next
                            If Not insPosFounded Then
                                ' No sibling sorts after it, so the node is appended at the end.
                                NewKTNode.Nodes.Insert(NewKTNode.Nodes.Count, OldSymptomTextNode)
                            End If
                        End If
                        ' The current child has been removed or moved, so the loop starts again
                        ' from the old node's new first child and stops when it has none left.
                        OldSymptomTextNode = OldKTNode.FirstNode
                    Loop
                End If
                ' The old node is empty now and its children live under the new node, so it is
                ' dropped.
                OldKTNode.Remove()
            End If
        End If

        tvSympt.EndUpdate()
    End Sub

    ''' <summary>
    ''' Refreshes the text and Tag of one body-part node, looked up only among the children of Root
    ''' &gt; Symptome.
    ''' </summary>
    Public Sub UpdateKTNodes(ByRef KTrow As dsRep.KoerperTeileRow)
        gStatus = "frmSymptome.UpdateKTNodes Start"
        tvSympt.BeginUpdate()
        Dim KTNode As TreeNode
        Dim RootNode As TreeNode = tvSympt.Nodes.Item("Root")
        Dim SympNode As TreeNode = RootNode.Nodes.Item("Symptome")
        Try
            KTNode = SympNode.Nodes.Item("KT" & KTrow.ID)
        Catch eNotfound As Exception
            KTNode = Nothing
        End Try

        ' A missing node leaves KTNode as Nothing, and then nothing is changed.
        If Not KTNode Is Nothing Then
            KTNode.Text = KTrow.Name
            KTNode.Tag = KTrow
        End If
        tvSympt.EndUpdate()
    End Sub

    Private Sub tvsympt_BeforeLabelEdit(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.NodeLabelEditEventArgs) Handles tvSympt.BeforeLabelEdit
        ' Starts from the incoming CancelEdit, so an edit that is already cancelled stays
        ' cancelled; the name test can only add a cancel.
        Dim ReadOnly_Renamed As Boolean = eventArgs.CancelEdit
        Dim sERR_TEXT As String
        On Error GoTo ErrHandle
        gStatus = "frmSymptome.tvsympt_BeforeLabelEdit Start"
        ' Uses eventArgs.Node, the node being edited. Folder nodes, Root and
        ' "undefMed..." body parts cannot be renamed. Like "Symptome*" also matches any key that
        ' starts with that text.
        With eventArgs.Node
            ' Under Option Compare Text these Like tests ignore case, so "symptome…" is blocked as
            ' well.
            If .Name Like "Leitsymptome*" Or _
               .Name Like "Symptome*" Or _
               .Name Like "undefMed*" Or _
               .Name = "Root" Then
                ReadOnly_Renamed = True
            End If
        End With
        eventArgs.CancelEdit = ReadOnly_Renamed
        Exit Sub

ErrHandle:
        sERR_TEXT = "Status: " & gStatus & vbCrLf & _
                    "Fehler in frmSymptome.tvsympt_BeforeLabelEdit" & vbCrLf & _
                    modErrorHandling.MakeErrText(Err)
        If MsgBox(sERR_TEXT, MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.Critical, "Fehler! in Programmversion " & APPVersion) = MsgBoxResult.Abort Then End
        My.Application.Log.WriteEntry(sERR_TEXT, TraceEventType.Error)
        gStatus = "xxxErrHandler"
    End Sub

    ''' <summary>
    ''' The node under the cursor is selected explicitly because a right click does not change
    ''' SelectedNode by itself; that node then drives the menus.
    ''' </summary>
    Private Sub tvsympt_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles tvSympt.MouseDown
        Dim sERR_TEXT As String
        On Error GoTo ErrHandle
        gStatus = "frmSymptome.tvsympt_MouseDown Start"

        mSelNode = tvSympt.GetNodeAt(eventArgs.Location)
        If Not (mSelNode Is Nothing) Then
            tvSympt.SelectedNode = mSelNode
            gStatus = "frmSymptome.tvsympt_MouseDown Node Select: " & mSelNode.ImageIndex
            Select Case mSelNode.ImageIndex
                Case 2 'Leitsymptome- Ordner
                    ' enableMenus takes the flags in the order add, delete, rename.
                    enableMenus(True, True, False)
                Case 1 'Symptome- Ordner
                    enableMenus(False, False, False)
                    ' Refresh must be made visible after enableMenus, because enableMenus calls
                    ' disableMenus, which hides it.
                    mnuRefresh.Visible = True
                    CMenu_Refresh.Visible = True
                Case 3 'Medikamente - Ordner
                    enableMenus(True, False, False)
                Case 7 'Körperteil
                    ' A fixed "undefMed" body part can get new entries and be deleted, but rename
                    ' stays off, matching the label-edit checks.
                    If mSelNode.Name Like "undefMed*" Then
                        enableMenus(True, True, False)
                    Else
                        enableMenus(True, True, True)
                    End If
                Case 6 'Leitsymptom
                    enableMenus(True, True, True)
                Case 5 'Symptom
                    enableMenus(True, True, True)
                Case Else
                    disableMenus()
            End Select

            gStatus = "frmSymptome.tvsympt_MouseDown CheckButton"
            ' A right click attaches CMenu as the form's context menu.
            If eventArgs.Button = MouseButtons.Right Then
                Me.ContextMenuStrip = Me.CMenu
            End If
        End If
        gStatus = "frmSymptome.tvsympt_MouseDown Finished"
        Exit Sub

ErrHandle:
        sERR_TEXT = "Status: " & gStatus & vbCrLf & _
                    "Fehler in frmSymptome.tvsympt_MouseDown" & vbCrLf & _
                    modErrorHandling.MakeErrText(Err)
        If MsgBox(sERR_TEXT, MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.Critical, "Fehler! in Programmversion " & APPVersion) = MsgBoxResult.Abort Then End
        My.Application.Log.WriteEntry(sERR_TEXT, TraceEventType.Error)
        gStatus = "xxxErrHandler"
    End Sub


    ''' <summary>
    ''' Gets the symptom row from the node's Tag and asks mfrmMain.UpdateSymptomText to store the
    ''' new text; a False result sets Cancel.
    ''' </summary>
    Private Sub UpdateSymptomTextFromNode(ByRef Selnode As TreeNode, _
                                          ByRef strText As String, _
                                          ByRef Cancel As Boolean)
        gStatus = "frmSymptome.UpdateSymptomTextFromNode Start"
        Try
            Dim SymptomRow As dsRep.SymptomeRow = Selnode.Tag
            If Not mfrmMain.UpdateSymptomText(SymptomRow, strText, Nothing, Nothing) Then
                Cancel = True
            End If
        Catch eAll As Exception
            ' Wrapping keeps the original exception as InnerException; On Error in AfterLabelEdit
            ' catches it and reports it.
            Throw New ApplicationException("frmSymptome.UpdateSymptomTextFromNode Error!", eAll)
        End Try
    End Sub

    Private Sub tvSympt_AfterCheck(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.TreeViewEventArgs) Handles tvSympt.AfterCheck
        Dim sERR_TEXT As String
        On Error GoTo ErrHandle
        ' TransCheck sets Checked on child nodes, which fires this event again for each one; while
        ' Initializing is True those nested calls return here, so the cascade and AutoSelect run
        ' once per user click.
        If Initializing Then Exit Sub
        gStatus = "frmSymptome.tvSympt_AfterCheck Start"
        mSelNode = eventArgs.Node
        If Not (mSelNode Is Nothing) Then
            Dim x As Integer = mSelNode.ImageIndex
            gStatus = "frmSymptome.tvSympt_AfterCheck Check Nodetype " & CStr(x)
            Select Case x
                Case 2 'Leitsymptomordner
                    Initializing = True
                    tvSympt.BeginUpdate()
                    TransCheck(eventArgs.Node)
                    tvSympt.EndUpdate()
                    Initializing = False
                ' For the Symptome folder only unchecking cascades; checking it leaves the
                ' children as they are.
                Case 1 'Syptome
                    'Wenn Trans von Leitsymptom NACH Symptom
                    If eventArgs.Node.Checked <> True Then
                        Initializing = True
                        tvSympt.BeginUpdate()
                        TransCheck(eventArgs.Node)
                        tvSympt.EndUpdate()
                        Initializing = False
                    End If
                Case 3 'Medikamente
                    Initializing = True
                    tvSympt.BeginUpdate()
                    TransCheck(eventArgs.Node)
                    tvSympt.EndUpdate()
                    Initializing = False
                Case 7 'Körperteile
                    Initializing = True
                    tvSympt.BeginUpdate()
                    TransCheck(eventArgs.Node)
                    tvSympt.EndUpdate()
                    Initializing = False
            End Select

            ' AutoSelect runs if auto-select is on or either automatic query menu item is checked,
            ' also for single symptom and Leitsymptom nodes that do not cascade.
            If lAutoSelect OrElse _
            (mnuAutoQueryAnd.Checked OrElse _
             mnuAutoQueryOr.Checked) Then
                gStatus = "frmSymptome.tvSympt_AfterCheck Call AutoSelect"
                AutoSelect()
            End If
        End If
        gStatus = "frmSymptome.tvSympt_AfterCheck Finished"
        Exit Sub

ErrHandle:
        sERR_TEXT = "Status: " & gStatus & vbCrLf & _
                    "Fehler in frmSymptome.tvSympt_AfterCheck" & vbCrLf & _
                    modErrorHandling.MakeErrText(Err)
        If MsgBox(sERR_TEXT, MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.Critical, "Fehler! in Programmversion " & APPVersion) = MsgBoxResult.Abort Then End
        ' Clears the current node so later menu commands do not act on a node from a failed check.
        mSelNode = Nothing
        My.Application.Log.WriteEntry(sERR_TEXT, TraceEventType.Error)
        gStatus = "xxxErrHandler"
    End Sub

    ''' <summary>
    ''' Builds a medication ID subquery from the checked items. It can narrow this tree to items
    ''' linked to those medications and can reload the main tree with an AND or OR variant of the
    ''' query.
    ''' </summary>
    Private Sub AutoSelect()
        gStatus = "frmSymptome AutoSelect Start"

        ' Nothing is done before the tree has a root node.
        If _RootNode Is Nothing Then
            Exit Sub
        End If

        Dim strMed As String
        Dim qrys As String = Buildquerysymptome(False, mnuAutoSelectWide.Checked)
        Dim qryLeit As String = BuildqueryLeitsymptome(False, mnuAutoSelectWide.Checked)
        Dim strSQL As String = qryLeit
        ' " AND " is added only when both parts exist. With qryLeit "A" and qrys "" the result is
        ' "A". With both empty, strMed stays "" and no subquery is used.
        If Not qryLeit = "" And Not qrys = "" Then
            strSQL += " AND "
        End If
        strSQL += qrys
        If (Not strSQL = "") Then
            strMed = "Select Medikamente.ID from Medikamente where " & strSQL
        Else
            strMed = ""
        End If
        Dim strLeit As String
        Dim strSympt As String
        If lAutoSelect Then

            If Not strMed = "" Then
                ' Keeps only Leitsymptome linked to a matching medication, further limited by the
                ' WHERE part of _QueryLeit when one is set.
                strLeit = "Select * From Leitsymptome WHERE Leitsymptome.ID in (Select LeitsymptomID FROM LeitsymptomeOfMedikament WHERE MedikamentID In (" & _
                    strMed & _
                    "))" & _
                    If(_QueryLeit <> "", " AND " & ExtractWhereFROMSQL(_QueryLeit, True), "") & _
                    " ORDER BY Name"
                strSympt = "Select * From Symptome WHERE Symptome.ID in (Select SymptomID FROM SymptomeOfMedikament WHERE MedikamentID In (" & _
                  strMed & _
                  "))" & _
                  If(_QuerySympt <> "", " AND " & ExtractWhereFROMSQL(_QuerySympt, True), "") & _
                  " ORDER BY Text"
                gStatus = "frmSymptome AutoSelect InitTreeview qryMed"
                initTreeview(tvSympt, True, strLeit, strSympt)
                gStatus = "frmSymptome AutoSelect InitTreeview qryMed finished"
            Else
                gStatus = "frmSymptome AutoSelect InitTreeview"
                ' Without a subquery, the tree is reloaded with the plain QueryLeit and QuerySympt
                ' queries.
                initTreeview(tvSympt, True, QueryLeit, QuerySympt)
                gStatus = "frmSymptome AutoSelect InitTreeview finished"
            End If
        End If

        If mnuAutoQueryAnd.Checked Then
            gStatus = "frmSymptome AutoSelect InitTreeview frmMain"
            ' The AND mode reuses strMed from the first pass; with no conditions the main tree
            ' falls back to its last new query.
            If strMed <> "" Then
                mfrmMain.InitTreeBySQL(strMed, True, False, True)
                gStatus = "frmSymptome AutoSelect InitTreeviewBySQL frmMain finished"
            Else
                mfrmMain.InitTreeByLastNewQuery()
                gStatus = "frmSymptome AutoSelect InitTreeviewByLastNewQuery frmMain finished"
            End If
        ElseIf mnuAutoQueryOr.Checked Then
            gStatus = "frmSymptome AutoSelect BuildQuery OR"
            ' The OR mode rebuilds both fragments with True as the first argument, then joins them
            ' the same way as above.
            qrys = Buildquerysymptome(True, mnuAutoSelectWide.Checked)
            qryLeit = BuildqueryLeitsymptome(True, mnuAutoSelectWide.Checked)
            strSQL = qryLeit
            If Not qryLeit = "" And Not qrys = "" Then
                strSQL += " AND "
            End If
            strSQL += qrys
            If (Not strSQL = "") Then
                strMed = "Select Medikamente.ID from Medikamente where " & strSQL
            Else
                strMed = ""
            End If
            gStatus = "frmSymptome AutoSelect InitTreeview frmMain"
            If strMed <> "" Then
                mfrmMain.InitTreeBySQL(strMed, True, False, True)
                gStatus = "frmSymptome AutoSelect InitTreeview frmMain BySQL finished"
            Else
                mfrmMain.InitTreeByLastNewQuery()
                gStatus = "frmSymptome AutoSelect InitTreeview frmMain By LastNewQuery finished"
            End If
        End If

        gStatus = "frmSymptome AutoSelect finished"
    End Sub

    ''' <summary>
    ''' Copies the node's Checked state down to all descendants depth-first, recursing only into
    ''' children that have children of their own.
    ''' </summary>
    Private Sub TransCheck(ByRef oNode As TreeNode)
        On Error GoTo ErrHandle
        gStatus = "frmSymptome.TransCheck Start"
        If oNode Is Nothing Then Exit Sub
        Dim o As TreeNode
        With oNode
            o = .FirstNode
            Do While Not o Is Nothing
                o.Checked = .Checked
                If Not o.FirstNode Is Nothing Then TransCheck(o)
                o = o.NextNode
            Loop
        End With
        gStatus = "frmSymptome.TransCheck finished"
        Exit Sub

ErrHandle:
        o = Nothing
        Dim sERR_TEXT As String = "Status: " & gStatus & " //Fehler in frmSymptome.TransCheck" & _
                                  modErrorHandling.MakeErrText(Err)
        gStatus = "xxxErrHandler"
        Call modGlobal.RaiseError(-2147219921, sERR_TEXT, APPVersion)
    End Sub

    ''' <summary>
    ''' Only records the clicked node in mSelNode for later commands.
    ''' </summary>
    Private Sub tvsympt_NodeClick(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles tvSympt.NodeMouseClick
        Dim sERR_TEXT As String
        On Error GoTo ErrHandle
        gStatus = "frmSymptome.tvsympt_NodeClick Start"
        mSelNode = eventArgs.Node
        Exit Sub

ErrHandle:
        sERR_TEXT = "Status: " & gStatus & vbCrLf & _
                    "Fehler in frmSymptome.tvsympt_NodeClick" & vbCrLf & _
                    modErrorHandling.MakeErrText(Err)
        If MsgBox(sERR_TEXT, MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.Critical, "Fehler! in Programmversion " & APPVersion) = MsgBoxResult.Abort Then End
        mSelNode = Nothing
        My.Application.Log.WriteEntry(sERR_TEXT, TraceEventType.Error)
        gStatus = "xxxErrHandler"
    End Sub


    ''' <summary>
    ''' Everything is reset first, so each flag can only turn its main-menu and context-menu item
    ''' on; items whose flag is False stay off.
    ''' </summary>
    Private Sub enableMenus(ByRef FlagAdd As Boolean, ByRef FlagDel As Boolean, ByRef FlagRen As Boolean)
        On Error GoTo ErrHandle
        gStatus = "frmSymptome.enableMenus Start"
        disableMenus()

        If FlagAdd Then
            mnuAdd.Enabled = True
            CMenu_Add.Enabled = True
        End If

        If FlagDel Then
            mnuDelete.Enabled = True
            Cmenu_Delete.Enabled = True
        End If

        If FlagRen Then
            mnuRename.Enabled = True
            CMenu_Rename.Enabled = True
        End If
        Exit Sub
ErrHandle:
        Dim sERR_TEXT As String = "Status: " & gStatus & " //Fehler in frmSymptome.enableMenus" & _
                                  modErrorHandling.MakeErrText(Err)
        gStatus = "xxxErrHandler"
        Call modGlobal.RaiseError(-2147219914, sERR_TEXT, APPVersion)
    End Sub

    Private Sub disableMenus()
        gStatus = "frmSymptome.disableMenus Start"
        mnuAdd.Enabled = False
        CMenu_Add.Enabled = False
        mnuDelete.Enabled = False
        Cmenu_Delete.Enabled = False
        mnuRename.Enabled = False
        CMenu_Rename.Enabled = False
        ' Refresh is hidden here too, so callers must show it again after any enableMenus call.
        mnuRefresh.Visible = False
        CMenu_Refresh.Visible = False
    End Sub

    ''' <summary>
    ''' Clears DragedNode when a drag ends.
    ''' </summary>
    Private Sub tvSympt_OLECompleteDrag(ByRef Effect As Integer)
        gStatus = "frmSymptome.tvSympt_OLECompleteDrag Start"
        DragedNode = Nothing
    End Sub

    Private Sub tvSympt_DragLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles tvSympt.DragLeave
        ' Stops Timer1 and resets m_iScrollDir to 0 once the drag leaves the tree.
        Timer1.Enabled = False
        m_iScrollDir = 0
    End Sub
End Class
