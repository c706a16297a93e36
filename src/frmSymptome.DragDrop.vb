' Handles dragging, autoscrolling and hovering in the symptom tree tvSympt, the query-mode menu
' toggles and the term tooltips. ItemDrag starts a drag only for Leitsymptom and Symptom nodes.
' DragOver decides the allowed effect from three things: the source node type, the target node
' type, and whether the source row belongs to this form's dataset _clsdbRep. DragDrop repeats that
' decision and then changes the data through DragDropOnSympt, DragDropOnFolderSympt or
' DragDropOnLS. Timer1 scrolls the tree while the pointer is near its top or bottom edge, Timer2
' expands a collapsed node after the pointer rests on it, and MouseMove with TimerHover shows a
' tooltip for the word under the pointer. DragOver's effect table and the helpers' branches must
' stay in step, so that the cursor shown during the drag matches what the drop does.
Option Compare Text
Imports System.Threading
Imports System.Data.SQLite
Partial Friend Class frmSymptome
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Starts a drag from the tree; the dragged node is also stored in mSelNode and DragedNode for
    ''' the other handlers.
    ''' </summary>
    Private Sub tvSympt_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles tvSympt.ItemDrag
        Dim clickedNode As TreeNode
        clickedNode = Nothing
        ' gStatus records the step currently running; each handler updates it before the steps
        ' that can fail.
        gStatus = "frmSymptome.tvSympt_ItemDrag Start"
        If e.Item IsNot Nothing Then
            If TypeOf (e.Item) Is TreeNode Then
                clickedNode = CType(e.Item, TreeNode)
                mSelNode = clickedNode
            End If
        End If
        If clickedNode Is Nothing Then Exit Sub

        ' Only Leitsymptom and Symptom nodes can be dragged. Their empty Case lines fall through
        ' to the drag code, while body, bereich, KTFolder and LSFolder nodes, and any other image
        ' index, end the handler without starting a drag.
        Select Case mSelNode.ImageIndex
            Case NodeTypes.body
                Exit Sub
            Case NodeTypes.bereich
                Exit Sub
            Case NodeTypes.KTFolder
                Exit Sub
            Case NodeTypes.LSFolder
                Exit Sub
            Case NodeTypes.Leitsymptom
            Case NodeTypes.Symptom
            Case Else
                Exit Sub
        End Select

        ' The payload is the TreeNode itself, which DragOver and DragDrop read back with
        ' GetData(GetType(TreeNode)). DoDragDrop returns only after the drop or cancel, so the
        ' logged effect is the final one.
        If e.Button = MouseButtons.Left Then
            DragedNode = mSelNode
            Dim eff As DragDropEffects = _
                  tvSympt.DoDragDrop(mSelNode, _
                  DragDropEffects.Copy Or DragDropEffects.Move)
            gStatus = "frmSymptome.tvSympt_ItemDrag DropEffect: " & [Enum].GetName(eff.GetType, eff)
        End If
    End Sub

    Private Sub tvSympt_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvSympt.AfterSelect


    End Sub


    ''' <summary>
    ''' F5 reuses the add menu handler, passing a fresh EventArgs in place of the key event.
    ''' </summary>
    Private Sub tvSympt_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles tvSympt.KeyDown
        If e.KeyCode = Keys.F5 Then
            mnuAdd_Click(sender, New System.EventArgs)
        End If

    End Sub

    ''' <summary>
    ''' Called repeatedly while a drag moves over the tree. It sets the autoscroll direction, the
    ''' hover-expand timer and the drop effect shown to the user, and it changes no data.
    ''' </summary>
    Private Sub tvSympt_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles tvSympt.DragOver
        gStatus = "frmSymptome.tvSympt_DragOver Start"

        Dim blnIsSameCliDB As Boolean
        Dim sourceSymptRow As dsRep.SymptomeRow
        Dim sourceLSRow As dsRep.LeitsymptomeRow 'Alternative
        Dim cliPoint As System.Drawing.Point
        Dim SourceNode As TreeNode
        Dim SourceNT As NodeTypes
        Dim sNode As TreeNode
        Dim tv As TreeView

        Try
            gStatus = "frmSymptome.tvSympt_DragOver GetData"
            ' Drags that carry anything other than a TreeNode are ignored and leave e.Effect
            ' untouched.
            If e.Data.GetDataPresent(GetType(TreeNode)) Then
                SourceNode = CType(e.Data.GetData(GetType(TreeNode)), TreeNode)
            Else
                Exit Sub
            End If

            tv = CType(sender, TreeView)
            ' e.X and e.Y are screen coordinates; they are converted to tree client coordinates
            ' for GetNodeAt and the edge tests.
            cliPoint = tv.PointToClient(New Point(e.X, e.Y))

            gStatus = "frmSymptome.tvSympt_DragOver Scroll"
            ' Within 10 pixels of the bottom the scroll direction becomes down (1), and within 10
            ' pixels of the top it becomes up (-1). With a client height of 300, Y = 295 gives 1
            ' and Y = 5 gives -1. In between, autoscroll stops at once.
            If cliPoint.Y + 10 > tvSympt.ClientRectangle.Height Then
                m_iScrollDir = 1
            ElseIf cliPoint.Y < tvSympt.ClientRectangle.Top + 10 Then
                m_iScrollDir = -1
            Else
                Timer1.Enabled = False
                m_iScrollDir = 0
            End If
            gStatus = "frmSymptome.tvSympt_DragOver GetNodeAt"
            mSelNode = CType(sender, TreeView).GetNodeAt(cliPoint)
            sNode = mSelNode
            If Not sNode Is Nothing Then
                ' Has the user Hovered over this node for a select amount of time.
                If Not sNode.FirstNode Is Nothing Then
                    ' The hover timer is restarted only when the node's children are hidden and
                    ' the node is not already being timed, so staying on the same node does not
                    ' reset Timer2's count.
                    If Not sNode.FirstNode.IsVisible And Not mHoverNode Is sNode Then
                        mHovercount = 0
                        mHoverNode = sNode
                        Timer2.Enabled = True
                    End If
                End If
                ' Selecting the node under the pointer highlights the prospective drop target.
                tvSympt.SelectedNode = sNode
                gStatus = "frmSymptome.tvSympt_DragOver ReadSource"
                ' IndexOf(...) = 0 means the name starts with that text. A Leitsymptom sits
                ' directly below its folder, while a Symptom sits two levels down below its
                ' body-part node, which is why Parent and Parent.Parent are both checked.
                If SourceNode.Parent.Name.IndexOf("LeitsymptomeMed") = 0 Or SourceNode.Parent.Parent.Name.IndexOf("SymptomeMed") = 0 Then
                    e.Effect = DragDropEffects.None
                ElseIf SourceNode.Parent.Name = "Leitsymptome" Or SourceNode.Parent.Parent.Name = "Symptome" Then
                    ' blnIsSameCliDB is true when the source row belongs to this form's own
                    ' dataset. Rows from another dataset only ever get Copy or None, never Move.
                    SourceNT = SourceNode.ImageIndex
                    If SourceNT = NodeTypes.Leitsymptom Then
                        sourceLSRow = CType(SourceNode.Tag, dsRep.LeitsymptomeRow)
                        blnIsSameCliDB = (sourceLSRow.Table.DataSet Is Me._clsdbRep)
                        sourceSymptRow = Nothing
                    ElseIf SourceNT = NodeTypes.Symptom Then
                        sourceSymptRow = CType(SourceNode.Tag, dsRep.SymptomeRow)
                        blnIsSameCliDB = (sourceSymptRow.Table.DataSet Is Me._clsdbRep)
                        sourceLSRow = Nothing
                    Else
                        sourceSymptRow = Nothing
                        sourceLSRow = Nothing
                        ' The exception is caught below and passed to HandleError, so an
                        ' unexpected node type under those folders ends this pass without setting
                        ' an effect.
                        Throw New ApplicationException("Invalid Source!")
                    End If

                    ' By target: LSFolder and Leitsymptom accept own symptoms and anything
                    ' foreign; KTFolder accepts only Leitsymptoms. Symptom and KT targets copy
                    ' Leitsymptoms and foreign rows, and they move own symptoms only to a
                    ' different body part.
                    Select Case sNode.ImageIndex
                        Case NodeTypes.LSFolder
                            If blnIsSameCliDB Then
                                If SourceNT = NodeTypes.Leitsymptom Then
                                    e.Effect = DragDropEffects.None
                                ElseIf SourceNT = NodeTypes.Symptom Then
                                    e.Effect = DragDropEffects.Copy
                                Else
                                    e.Effect = DragDropEffects.None
                                End If
                            Else
                                If SourceNT = NodeTypes.Leitsymptom Then
                                    e.Effect = DragDropEffects.Copy
                                ElseIf SourceNT = NodeTypes.Symptom Then
                                    e.Effect = DragDropEffects.Copy
                                Else
                                    e.Effect = DragDropEffects.None
                                End If
                            End If
                        Case NodeTypes.KTFolder
                            If blnIsSameCliDB Then
                                If SourceNT = NodeTypes.Symptom Then
                                    e.Effect = DragDropEffects.None
                                ElseIf SourceNT = NodeTypes.Leitsymptom Then    'Copy
                                    e.Effect = DragDropEffects.Copy
                                Else
                                    e.Effect = DragDropEffects.None
                                End If
                            Else
                                If SourceNT = NodeTypes.Symptom Then
                                    e.Effect = DragDropEffects.None
                                ElseIf SourceNT = NodeTypes.Leitsymptom Then    'Copy
                                    e.Effect = DragDropEffects.Copy
                                Else
                                    e.Effect = DragDropEffects.None
                                End If

                            End If
                        Case NodeTypes.Symptom
                            If blnIsSameCliDB Then
                                If SourceNT = NodeTypes.Symptom Then
                                    ' For a Symptom target, the body part is the Tag of the node's
                                    ' parent. A source with KoerperTeilID 3 over a symptom below
                                    ' body part ID 5 gives Move; over body part ID 3 it gives
                                    ' None.
                                    If Not (sourceSymptRow.IsKoerperTeilIDNull Or sNode.Parent.Tag Is Nothing) Then
                                        If CType(sNode.Parent.Tag, dsRep.KoerperTeileRow).ID <> sourceSymptRow.KoerperTeilID Then
                                            e.Effect = DragDropEffects.Move
                                        Else
                                            e.Effect = DragDropEffects.None
                                        End If
                                    Else
                                        ' When at least one side has no body part, Move is offered
                                        ' only if exactly one side lacks it. A source without a
                                        ' body part over a node whose parent has no Tag gives
                                        ' None; a source with body part 3 over such a node gives
                                        ' Move.
                                        If sourceSymptRow.IsKoerperTeilIDNull <> IsNothing(sNode.Parent.Tag) Then
                                            e.Effect = DragDropEffects.Move
                                        Else
                                            e.Effect = DragDropEffects.None
                                        End If
                                    End If
                                ElseIf SourceNT = NodeTypes.Leitsymptom Then    'Copy
                                    e.Effect = DragDropEffects.Copy
                                Else
                                    e.Effect = DragDropEffects.None
                                End If
                            Else
                                If SourceNT = NodeTypes.Symptom Then
                                    e.Effect = DragDropEffects.Copy
                                ElseIf SourceNT = NodeTypes.Leitsymptom Then
                                    e.Effect = DragDropEffects.Copy
                                Else
                                    e.Effect = DragDropEffects.None
                                End If
                            End If
                            ' Near an edge, hovering a symptom also brings its parent, or the
                            ' parent's next sibling, into view, scrolling by a whole group.
                            If m_iScrollDir = -1 Then
                                If sNode.Parent Is Nothing Then Exit Select

                                sNode.Parent.EnsureVisible()
                            ElseIf m_iScrollDir = 1 Then
                                If Not sNode.Parent.NextNode Is Nothing Then
                                    sNode.Parent.NextNode.EnsureVisible()
                                End If
                            End If
                        Case NodeTypes.KT
                            If blnIsSameCliDB Then
                                If SourceNT = NodeTypes.Symptom Then
                                    ' Same rule as for a Symptom target, but the body part is the
                                    ' KT node's own Tag.
                                    If Not (sourceSymptRow.IsKoerperTeilIDNull Or IsNothing(sNode.Tag)) Then
                                        If CType(sNode.Tag, dsRep.KoerperTeileRow).ID <> sourceSymptRow.KoerperTeilID Then
                                            e.Effect = DragDropEffects.Move
                                        Else
                                            e.Effect = DragDropEffects.None
                                        End If
                                    Else
                                        If sourceSymptRow.IsKoerperTeilIDNull <> IsNothing(sNode.Tag) Then
                                            e.Effect = DragDropEffects.Move
                                        Else
                                            e.Effect = DragDropEffects.None
                                        End If
                                    End If
                                ElseIf SourceNT = NodeTypes.Leitsymptom Then    'Copy
                                    e.Effect = DragDropEffects.Copy
                                Else
                                    e.Effect = DragDropEffects.None
                                End If
                            Else
                                If SourceNT = NodeTypes.Symptom Then
                                    e.Effect = DragDropEffects.Copy
                                ElseIf SourceNT = NodeTypes.Leitsymptom Then    'Copy
                                    e.Effect = DragDropEffects.Copy
                                Else
                                    e.Effect = DragDropEffects.None
                                End If
                            End If
                        Case NodeTypes.Leitsymptom
                            If blnIsSameCliDB Then
                                If SourceNT = NodeTypes.Leitsymptom Then
                                    e.Effect = DragDropEffects.None
                                ElseIf SourceNT = NodeTypes.Symptom Then
                                    e.Effect = DragDropEffects.Copy
                                Else
                                    e.Effect = DragDropEffects.None
                                End If
                            Else
                                If SourceNT = NodeTypes.Leitsymptom Then
                                    e.Effect = DragDropEffects.Copy
                                ElseIf SourceNT = NodeTypes.Symptom Then
                                    e.Effect = DragDropEffects.Copy
                                Else
                                    e.Effect = DragDropEffects.None
                                End If
                            End If
                            ' Only the down direction acts here: the next sibling of the
                            ' Leitsymptom's folder is made visible.
                            If m_iScrollDir <> 1 Then Exit Select

                            sNode.Parent.NextNode.EnsureVisible()
                        Case Else
                            e.Effect = DragDropEffects.None
                    End Select

                Else
                    e.Effect = DragDropEffects.None
                End If
            Else    'out of scope
                e.Effect = DragDropEffects.None
            End If
            ' Timer1 runs only while the pointer is within 10 pixels of an edge. This test uses
            ' the control's Height and Top rather than the client rectangle used above.
            If cliPoint.Y + 10 > tvSympt.Height Then
                Timer1.Enabled = True
            ElseIf cliPoint.Y < tvSympt.Top + 10 Then
                Timer1.Enabled = True
            Else
                Timer1.Enabled = False
            End If

        Catch ex As Exception
            ' Any exception, including a source or target without the expected parents, goes to
            ' HandleError instead of escaping the drag loop.
            HandleError(ex, "frmSymptome.tvSympt_DragOver")
        End Try

    End Sub
    ''' <summary>
    ''' Counts ticks while the pointer stays on mHoverNode. The first tick only moves the count from
    ''' 0 to 1; after it passes 16 (the 17th tick on the same node), the first child is made
    ''' visible, which expands the node, and the timer stops.
    ''' </summary>
    Private Sub Timer2_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer2.Tick
        gStatus = "frmSympt.Timer2_Tick Start"
        If mHovercount = 0 Then
            mHovercount += 1
        ElseIf mHovercount >= 1 Then
            If Not (mHoverNode Is Nothing Or mSelNode Is Nothing) Then
                If mHoverNode Is mSelNode Then
                    mHovercount += 1
                    If mHovercount > 16 Then
                        ' If the node no longer has children, counting continues until the pointer
                        ' moves to another node.
                        If mHoverNode.FirstNode IsNot Nothing Then
                            mHoverNode.FirstNode.EnsureVisible()
                            mHovercount = 0
                            Timer2.Enabled = False
                        End If
                    End If
                Else
                    ' DragOver moved mSelNode to another node, so the wait starts over on the next
                    ' qualifying node.
                    mHoverNode = Nothing
                    Timer2.Enabled = False
                    mHovercount = 0
                End If
            Else
                Timer2.Enabled = False
                mHoverNode = Nothing
                mHovercount = 0
            End If
        End If
    End Sub

    ''' <summary>
    ''' Scrolls the tree one line per tick in the direction DragOver stored in m_iScrollDir; a
    ''' direction of 0 sends nothing.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        gStatus = "frmSympt.Timer1_Tick Start"
        If m_iScrollDir = -1 Then
            SendMessage(tvSympt.Handle, 277, 0, 1) '277 Is WM_VSCROLL & 0 Is SB_LINEUP
        ElseIf m_iScrollDir = 1 Then
            SendMessage(tvSympt.Handle, 277, 1, 1) '1 Is SB_LINEDOWN
        End If
    End Sub

    ''' <summary>
    ''' Performs the drop after the same source checks as DragOver, handing the data change to the
    ''' helper for the target type; each helper sets e.Effect again.
    ''' </summary>
    Private Sub tvSympt_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles tvSympt.DragDrop
        ' Autoscroll stops first so the tree does not move while the dropped data is being added.
        Timer1.Enabled = False
        m_iScrollDir = 0
        gStatus = "frmSymptome.tvSympt_DragDrop Start"
        Dim blnIsSameCliDB As Boolean
        Dim sourceSymptRow As dsRep.SymptomeRow
        Dim sourceLSRow As dsRep.LeitsymptomeRow 'Alternativ
        Dim cliPoint As System.Drawing.Point
        Dim SourceNode As TreeNode
        Dim SourceNT As NodeTypes
        Dim sNode As TreeNode
        Dim tv As TreeView
        Try
            gStatus = "frmSymptome.tvSympt_DragDrop GetData"
            If e.Data.GetDataPresent(GetType(TreeNode)) Then
                SourceNode = CType(e.Data.GetData(GetType(TreeNode)), TreeNode)
            Else
                Exit Sub
            End If

            tv = CType(sender, TreeView)
            cliPoint = tv.PointToClient(New Point(e.X, e.Y)) 'get the location you dropped onto within the treeView co-ordinates

            gStatus = "frmSymptome.tvSympt_DragDrop GetNodeAt"
            mSelNode = CType(sender, TreeView).GetNodeAt(cliPoint)
            sNode = mSelNode
            If Not sNode Is Nothing Then
                tvSympt.SelectedNode = sNode
                gStatus = "frmSymptome.tvSympt_DragDrop ReadSource"
                If SourceNode.Parent.Name.IndexOf("LeitsymptomeMed") = 0 Or SourceNode.Parent.Parent.Name.IndexOf("SymptomeMed") = 0 Then
                    e.Effect = DragDropEffects.None
                ElseIf SourceNode.Parent.Name = "Leitsymptome" Or SourceNode.Parent.Parent.Name = "Symptome" Then
                    'Begin Drag Drop
                    SourceNT = SourceNode.ImageIndex
                    If SourceNT = NodeTypes.Leitsymptom Then
                        sourceLSRow = CType(SourceNode.Tag, dsRep.LeitsymptomeRow)
                        blnIsSameCliDB = (sourceLSRow.Table.DataSet Is Me._clsdbRep)
                        sourceSymptRow = Nothing
                    ElseIf SourceNT = NodeTypes.Symptom Then
                        sourceSymptRow = CType(SourceNode.Tag, dsRep.SymptomeRow)
                        blnIsSameCliDB = (sourceSymptRow.Table.DataSet Is Me._clsdbRep)
                        sourceLSRow = Nothing
                    Else
                        sourceSymptRow = Nothing
                        sourceLSRow = Nothing
                        Throw New ApplicationException("Invalid Source!")
                    End If

                    ' A Symptom target passes its parent node and a KT target passes itself, so
                    ' DragDropOnSympt always receives the body-part node.
                    Select Case sNode.ImageIndex
                        Case NodeTypes.LSFolder
                            DragDropOnLS(sourceSymptRow, _
                                      sourceLSRow, SourceNT, blnIsSameCliDB, e)

                        Case NodeTypes.KTFolder
                            DragDropOnFolderSympt(sourceSymptRow, _
                                       sourceLSRow, SourceNT, blnIsSameCliDB, e)

                        Case NodeTypes.Symptom
                            DragDropOnSympt(sNode.Parent, _
                                        sourceSymptRow, sourceLSRow, SourceNT, blnIsSameCliDB, e)
                            If m_iScrollDir = -1 Then
                                If sNode.Parent Is Nothing Then Exit Select

                                sNode.Parent.EnsureVisible()
                            ElseIf m_iScrollDir = 1 Then
                                If Not sNode.Parent.NextNode Is Nothing Then
                                    sNode.Parent.NextNode.EnsureVisible()
                                End If
                            End If
                        Case NodeTypes.KT
                            DragDropOnSympt(sNode, _
                                      sourceSymptRow, sourceLSRow, SourceNT, blnIsSameCliDB, e)

                        Case NodeTypes.Leitsymptom
                            ' A Leitsymptom target is handled like its folder: the new Leitsymptom
                            ' is added to the list, not placed relative to this node.
                            DragDropOnLS(sourceSymptRow, _
                                     sourceLSRow, SourceNT, blnIsSameCliDB, e)
                            If m_iScrollDir <> 1 Then Exit Select

                            sNode.Parent.NextNode.EnsureVisible()
                        Case Else   'kein Action
                            e.Effect = DragDropEffects.None
                    End Select

                Else
                    e.Effect = DragDropEffects.None
                End If
            Else    'out of scope
                e.Effect = DragDropEffects.None
            End If
            If cliPoint.Y + 10 > tvSympt.Height Then
                Timer1.Enabled = True
            ElseIf cliPoint.Y < tvSympt.Top + 10 Then
                Timer1.Enabled = True
            Else
                Timer1.Enabled = False
            End If
        Catch ex As Exception
            HandleError(ex, "frmSymptome.tvSympt_DragDrop")
        End Try
    End Sub

    ''' <summary>
    ''' Applies a drop onto a body-part node. TargetKTNode's Tag is the body-part row, or Nothing
    ''' for a group without one, and it becomes either the move target or the body part of the new
    ''' symptom.
    ''' </summary>
    Private Sub DragDropOnSympt(ByRef TargetKTNode As TreeNode, _
                              ByRef SourceSympRow As dsRep.SymptomeRow, _
                              ByRef SourceLSRow As dsRep.LeitsymptomeRow, _
                              ByVal SourceNT As NodeTypes, _
                              ByVal blnISSameClsDB As Boolean, _
                              ByRef e As DragEventArgs)
        Dim drSympt As dsRep.SymptomeRow
        Dim drKT As dsRep.KoerperTeileRow = CType(TargetKTNode.Tag, dsRep.KoerperTeileRow)
        If blnISSameClsDB Then
            If SourceNT = NodeTypes.Symptom Then
                If Not (SourceSympRow.IsKoerperTeilIDNull Or _
                        drKT Is Nothing) Then
                    If drKT.ID <> SourceSympRow.KoerperTeilID Then
                        e.Effect = DragDropEffects.Move
                        ' The body part is first changed through mfrmMain.UpdateSymptomKTID2, and
                        ' the tree is updated by UpdateSymptKT only when that call reports
                        ' success. A failed update leaves the node where it was.
                        If mfrmMain.UpdateSymptomKTID2(SourceSympRow, drKT, Nothing) Then
                            UpdateSymptKT(SourceSympRow, drKT)
                        End If
                    Else
                        e.Effect = DragDropEffects.None
                    End If
                Else
                    If SourceSympRow.IsKoerperTeilIDNull <> IsNothing(drKT) Then
                        e.Effect = DragDropEffects.Move
                        If mfrmMain.UpdateSymptomKTID2(SourceSympRow, drKT, Nothing) Then
                            UpdateSymptKT(SourceSympRow, drKT)
                        End If
                    Else
                        e.Effect = DragDropEffects.None
                    End If
                End If
            ElseIf SourceNT = NodeTypes.Leitsymptom Then
                e.Effect = DragDropEffects.Copy
                ' A Leitsymptom dropped here becomes a new symptom that has the Leitsymptom's name
                ' and the target body part.
                drSympt = _clsdbRep.AddSymptomeRow _
                         (SourceLSRow.Name, _
                          drKT)
                addnewSympNode(drSympt)
            Else
                e.Effect = DragDropEffects.None
            End If
        Else
            ' Rows from another dataset are copied by text only. The body part comes from the
            ' target node in this dataset, not from the source row.
            If SourceNT = NodeTypes.Symptom Then
                e.Effect = DragDropEffects.Copy
                Dim dkrkt As dsRep.KoerperTeileRow
                dkrkt = drKT

                drSympt = _clsdbRep.AddSymptomeRow(SourceSympRow.Text, _
                                                  dkrkt)
                addnewSympNode(drSympt)
            ElseIf SourceNT = NodeTypes.Leitsymptom Then
                e.Effect = DragDropEffects.Copy
                drSympt = _clsdbRep.AddSymptomeRow _
                        (SourceLSRow.Name, _
                         drKT)
                addnewSympNode(drSympt)
            Else
                e.Effect = DragDropEffects.None
            End If
        End If
    End Sub

    ''' <summary>
    ''' Applies a drop onto the body-part folder, which has no body-part row of its own. A foreign
    ''' symptom is copied with its body part and a Leitsymptom becomes a symptom without one; an own
    ''' symptom gets None, as in DragOver.
    ''' </summary>
    Private Sub DragDropOnFolderSympt(ByRef SourceSympRow As dsRep.SymptomeRow, _
                                          ByRef SourceLSRow As dsRep.LeitsymptomeRow, _
                                          ByVal SourceNT As NodeTypes, _
                                          ByVal blnISSameClsDB As Boolean, _
                                          ByRef e As DragEventArgs)
        Dim drkt As dsRep.KoerperTeileRow
        Dim drSympt As dsRep.SymptomeRow
        If Not blnISSameClsDB AndAlso SourceNT = NodeTypes.Symptom Then
            e.Effect = DragDropEffects.Copy
            If SourceSympRow.IsKoerperTeilIDNull Then
                drkt = Nothing
            Else
                ' The source's body-part name goes to InsertKT, and the row it returns from this
                ' dataset becomes the new symptom's body part.
                drkt = _clsdbRep.InsertKT(SourceSympRow.KoerperTeileRow.Name)
            End If
            drSympt = _clsdbRep.AddSymptomeRow _
                       (SourceSympRow.Text, _
                        drkt)
            addnewSympNode(drSympt)
        ElseIf SourceNT = NodeTypes.Leitsymptom Then
            e.Effect = DragDropEffects.Copy
            drSympt = _clsdbRep.AddSymptomeRow _
                    (SourceLSRow.Name, _
                      Nothing)
            addnewSympNode(drSympt)
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub

    ''' <summary>
    ''' Applies a drop onto the Leitsymptom folder or a Leitsymptom node by adding a new Leitsymptom
    ''' row and node. A Leitsymptom is copied only from another dataset; from this one it gets None,
    ''' as in DragOver.
    ''' </summary>
    Private Sub DragDropOnLS(ByRef SourceSympRow As dsRep.SymptomeRow, _
                               ByRef SourceLSRow As dsRep.LeitsymptomeRow, _
                               ByVal SourceNT As NodeTypes, ByVal blnISSameClsDB As Boolean, _
                                ByRef e As DragEventArgs)
        Dim strLsName As String
        Dim drLeitsympt As dsRep.LeitsymptomeRow
        If Not blnISSameClsDB AndAlso SourceNT = NodeTypes.Leitsymptom Then
            e.Effect = DragDropEffects.Copy
            drLeitsympt = _clsdbRep.AddLeitsymptom _
                  (SourceLSRow.Name)
            addNewLsNode(drLeitsympt)
        ElseIf SourceNT = NodeTypes.Symptom Then
            e.Effect = DragDropEffects.Copy
            ' The new name joins body part and text: body part "X" with text "Y" gives "X: Y", and
            ' a symptom without a body part gives just "Y". If() evaluates only one branch, so
            ' KoerperTeileRow is read only when the ID is set.
            strLsName = (If(SourceSympRow.IsKoerperTeilIDNull, "", SourceSympRow.KoerperTeileRow.Name & ": ") & SourceSympRow.Text)
            drLeitsympt = _clsdbRep.AddLeitsymptom _
                   (strLsName)
            addNewLsNode(drLeitsympt)
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub

    ''' <summary>
    ''' Narrow and Wide query modes are kept opposite, since X Xor True equals Not X. Setting the
    ''' other item raises its CheckedChanged, which writes back the value this item already has, so
    ''' the pair settles after one round. AutoSelect runs in both handlers and can run twice per
    ''' click.
    ''' </summary>
    Private Sub mnuQueryModeNarrow_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
    mnuQueryModeNarrow.CheckedChanged
        Const setting As Boolean = True
        mnuQueryModeWide.Checked = (mnuQueryModeNarrow.Checked Xor setting)
        AutoSelect()
    End Sub

    Private Sub mnuQueryModeWide_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
    mnuQueryModeWide.CheckedChanged
        Const setting As Boolean = True
        mnuQueryModeNarrow.Checked = (mnuQueryModeWide.Checked Xor setting)
        AutoSelect()
    End Sub

    ''' <summary>
    ''' Unlike the query-mode pair, the other item is cleared only when this one becomes checked.
    ''' Both auto-select items may end up unchecked, and checking either one leaves the other
    ''' unchecked.
    ''' </summary>
    Private Sub mnuAutoSelectWide_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
    mnuAutoSelectWide.CheckedChanged
        Const setting As Boolean = True
        If (mnuAutoSelectWide.Checked) Then
            mnuAutoSelectNarrow.Checked = (mnuAutoSelectWide.Checked Xor setting)
        End If
        AutoSelect()
    End Sub

    Private Sub mnuAutoSelectNarrow_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
    mnuAutoSelectNarrow.CheckedChanged
        Const setting As Boolean = True
        If mnuAutoSelectNarrow.Checked Then
            mnuAutoSelectWide.Checked = (mnuAutoSelectNarrow.Checked Xor setting)
        End If
        AutoSelect()
    End Sub

    ''' <summary>
    ''' And and Or are exclusive in the same way: checking one unchecks the other, and unchecking
    ''' one leaves both clear.
    ''' </summary>
    Private Sub mnuAutoQueryAnd_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
    mnuAutoQueryAnd.CheckedChanged
        If mnuAutoQueryAnd.Checked Then
            mnuAutoQueryOr.Checked = False
        End If
        AutoSelect()
    End Sub

    Private Sub mnuAutoQueryOr_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
    mnuAutoQueryOr.CheckedChanged
        If mnuAutoQueryOr.Checked Then
            mnuAutoQueryAnd.Checked = False
        End If
        AutoSelect()
    End Sub

    Private Sub tvSympt_BeforeCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles tvSympt.BeforeCheck
        If e.Node.ImageIndex = 1 Then
            e.Cancel = True 'Veto checking/unchecking of parent nodes. They must remain Indeterminate.
        End If
    End Sub

    ''' <summary>
    ''' Tracks the pointer only while no button is pressed. A new position hides the tooltip and
    ''' disables the change-term menus until TimerHover finds a term again, and hovering a node with
    ''' image index 5, 6 or 7 starts TimerHover.
    ''' </summary>
    Private Sub tvSympt_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles tvSympt.MouseMove
        gStatus = "frmSymptome.tvMed_MouseMove Start"
        If e Is Nothing Then Exit Sub
        If sender Is Nothing Then Exit Sub
        If Not TypeOf (sender) Is TreeView Then Exit Sub

        gStatus = "frmSymptome.tvMed_MouseMove GetNodeAt"
        Try
            Dim hoverNode As TreeNode = DirectCast(sender, TreeView).GetNodeAt(e.Location)
            If hoverNode IsNot Nothing AndAlso e.Button = Windows.Forms.MouseButtons.None Then
                gStatus = "frmSymptome.tvMed_MouseMove HotTracking"
                ' _lastMouseLocation changes only here and only with no button down, so a
                ' right-click for the context menu keeps the hovered position that
                ' mnuChangeTerm_Click reads.
                If _lastMouseLocation <> e.Location Then
                    _lastMouseLocation = e.Location
                    ToolTip1.Hide(Me)
                    mnuChangeTerm.Enabled = False
                    cmnuChangeTerm.Enabled = False
                End If
                If hoverNode.ImageIndex = 5 OrElse _
                   hoverNode.ImageIndex = 6 OrElse _
                   hoverNode.ImageIndex = 7 Then
                    TimerHover.Start()
                End If
            End If
        Catch ex As Exception
            ' Errors are wrapped with the handler name and rethrown, unlike the drag handlers,
            ' which report through HandleError.
            Throw New ApplicationException("frmSymptome.tvMed_MouseMove Error!", ex)
        End Try
        gStatus = "frmSymptome.tvMed_MouseMove finished"
    End Sub

    ''' <summary>
    ''' Runs once per start. It re-reads the node at the stored pointer position, so a pointer that
    ''' has left such a node shows nothing, and the timer always stops at the end.
    ''' </summary>
    Private Sub TimerHover_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerHover.Tick
        Dim hNode As TreeNode
        hNode = tvSympt.GetNodeAt(_lastMouseLocation)
        If hNode IsNot Nothing Then
            If hNode.ImageIndex = 5 OrElse _
                        hNode.ImageIndex = 6 OrElse _
                        hNode.ImageIndex = 7 Then
                Dim str4Term As String
                ' GetWordAt picks the word at the stored position; an empty result leaves the
                ' tooltip hidden and the menus disabled.
                str4Term = GetWordAt(tvSympt, _lastMouseLocation, 2)
                If Not String.IsNullOrEmpty(str4Term) Then
                    _clsdbRep.FindBedeutung(str4Term)
                    Me.Text = str4Term
                    ToolTip1.AutoPopDelay = 20000
                    ' The hovered point is translated from tree to form coordinates, and the
                    ' tooltip stays for 20000 ms, matching AutoPopDelay.
                    ToolTip1.Show(str4Term, Me, Me.PointToClient(tvSympt.PointToScreen(_lastMouseLocation)), 20000)
                    mnuChangeTerm.Enabled = True
                    cmnuChangeTerm.Enabled = True
                End If
            End If
        End If
        TimerHover.Stop()
    End Sub

    ''' <summary>
    ''' Serves both the main and the context menu item. They are enabled only after TimerHover has
    ''' found a non-empty word, and the word is read again from the same stored position.
    ''' </summary>
    Private Sub mnuChangeTerm_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuChangeTerm.Click, cmnuChangeTerm.Click
        Dim strTerm As String
        strTerm = GetWordAt(tvSympt, _lastMouseLocation, 2)
        If Not String.IsNullOrEmpty(strTerm) Then frmTerm.AddOrEditTerm(strTerm)
    End Sub

    ''' <summary>
    ''' Parameterless delegate type, so handlers of it receive no details of what changed.
    ''' </summary>
    Friend Delegate Sub DatabaseChangedEventHandler()

End Class
