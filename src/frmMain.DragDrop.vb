' Implements drag and drop inside the tvMed tree view, where node types come from each node's
' ImageIndex cast to NodeTypes and each node's Tag holds its data row. tvMed_ItemDrag starts a
' drag for symptom, leitsymptom and medikament nodes. While the drag moves, tvMed_DragOver
' auto-scrolls, expands hovered nodes and picks Copy, Move or None from the source and target node
' types, their parent names, and whether the source row's DataSet is _clsdbRep. The DragDrop
' helpers then create or reuse rows in _clsdbRep, link them to a medikament through
' SymptomeOFMedikament or LeitsymptomeOfMedikament rows, add tree nodes, and mirror new rows into
' _frmSymptome when that form is loaded. State shared across these handlers includes mSelNode,
' mHoverNode, mHovercount, m_iScrollDir, Timer1, Timer2 and the gStatus progress string.
Option Compare Text

Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

    ' Die Datenquelle für das Formular

#Region "     Drag and Drop Handlers"

#Region "          Symptome"

    ''' <summary>
    ''' Symptom auf Medikament, immer kopieren 
    ''' </summary>
    ''' <param name="SourceSympRow"></param>
    ''' <param name="TargetMedNode"></param>
    ''' <param name="blnIsSameDS">Symptom stammt aus der DB oder aus einer SOM Node unter MeikamenteMed</param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub DragDropSymptOnMedCopy(ByRef SourceSympRow As dsRep.SymptomeRow, ByRef TargetMedNode As TreeNode, ByVal blnIsSameDS As Boolean, ByRef e As System.Windows.Forms.DragEventArgs)

        ' Stays Nothing when the source symptom has no body part, so the recreated symptom is
        ' added without one.
        Dim KTRowNew As dsRep.KoerperTeileRow = Nothing
        Dim SOM As dsRep.SymptomeOFMedikamentRow
        Dim SymptRowNew As dsRep.SymptomeRow = Nothing

        ' A row from another dataset cannot be linked directly, so it is rebuilt in _clsdbRep: the
        ' body part is inserted by its name and a new symptom row is created with the same text. A
        ' row already in _clsdbRep is reused as it is.
        If Not blnIsSameDS Then
            ' The IsKoerperTeilIDNull check is needed because following the KoerperTeileRow
            ' relation on a null foreign key would fail.
            If Not SourceSympRow.IsKoerperTeilIDNull Then KTRowNew = _clsdbRep.InsertKT(SourceSympRow.KoerperTeileRow.Name)
            SymptRowNew = _clsdbRep.AddSymptomeRow(SourceSympRow.Text, KTRowNew)

            ' The symptom list form is only updated while it is open; otherwise it is assumed to
            ' pick up the new row when it loads.
            If FormLoaded(frmSymptome.Name) Then _frmSymptome.addnewSympNode(SymptRowNew)
        Else
            SymptRowNew = SourceSympRow
        End If

        ' The target node's Tag must hold a MedikamenteRow, otherwise CType throws
        ' InvalidCastException. The returned link row is what the new tree node is built from.
        SOM = _clsdbRep.insertSymptomIntoSofMed(SymptRowNew, CType(TargetMedNode.Tag, dsRep.MedikamenteRow))

        addnewSympNode(SOM, Nothing)

        ' Reports Copy in both branches because the source symptom keeps its existing links.
        e.Effect = DragDropEffects.Copy

    End Sub
    ''' <summary>
    ''' Symptom auf Symptom kopieren unter Medikament.
    ''' Symptom aus der DB oder SOM, immer kopieren auch wenn target genau wie source 
    ''' </summary>
    ''' <param name="SourceSympNode">Node des Source Knots</param>
    ''' <param name="TargetKTNode">Node des Target</param>
    ''' <param name="SourceSympRow">Row des Source Knots</param>
    ''' <param name="strOpt">Nameder Node des Targets z.B. Symptome, Symptome bei Med</param>
    ''' <param name="blnIsSameDS">Symptom aus der DB oder SOM</param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub DragDropSymptOnSymptCopy(ByRef SourceSympNode As TreeNode, ByRef TargetKTNode As TreeNode, ByRef SourceSympRow As dsRep.SymptomeRow, ByVal strOpt As String, ByVal blnIsSameDS As Boolean, ByRef e As System.Windows.Forms.DragEventArgs)

        Dim SOM As dsRep.SymptomeOFMedikamentRow
        Dim KTRow As dsRep.KoerperTeileRow
        Dim SymptRowNew As dsRep.SymptomeRow = Nothing

        ' For a foreign row, the new symptom gets the body part of the target node, not the
        ' source's own body part.
        If Not blnIsSameDS Then ' Target immer komplett mit SOM kopieren

            ' Implicit conversion from Object, so the target node's Tag must be a KoerperTeileRow
            ' or Nothing.
            KTRow = TargetKTNode.Tag

            SymptRowNew = _clsdbRep.AddSymptomeRow(SourceSympRow.Text, KTRow)

            If FormLoaded(frmSymptome.Name) Then _frmSymptome.addnewSympNode(SymptRowNew)

        Else


            SymptRowNew = SourceSympRow

        End If

        ' The medikament is read from the target body part's parent, so the target must sit
        ' directly under a node tagged with a MedikamenteRow.
        SOM = _clsdbRep.insertSymptomIntoSofMed(SymptRowNew, CType(TargetKTNode.Parent.Tag, dsRep.MedikamenteRow))

        addnewSympNode(SOM, Nothing)

        e.Effect = DragDropEffects.Copy

    End Sub
    ''' <summary>
    ''' Symptom auf Symptom unter Medikament
    ''' Source nur    Symptom from SOM
    ''' Target können symptome unter Med oder Symptomeordner bei Med sein
    ''' </summary>
    ''' <param name="SourceSympNode"></param>
    ''' <param name="TargetKTNode"></param>
    ''' <param name="SourceSympRow"></param>
    ''' <param name="strOpt"></param>
    ''' <param name="blnIsSameDS"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub DragDropSymptOnSympt(ByRef SourceSympNode As TreeNode, ByRef TargetKTNode As TreeNode, ByRef SourceSympRow As dsRep.SymptomeRow, ByVal strOpt As String, ByVal blnIsSameDS As Boolean, ByRef e As System.Windows.Forms.DragEventArgs)
        ' Asks for confirmation with a localized text that falls back to the German default.
        ' Answering No reports None so nothing is changed.
        If MsgBox(String.Format(GetLang("CopySymptOrMove", "Symptom {0} hierher {1}", "general"), SourceSympNode.Text, strOpt), vbYesNo, strOpt) = vbYes Then

            Dim blnKTChanged As Boolean
            Dim intTrashID As Integer
            Dim SOMNew As dsRep.SymptomeOFMedikamentRow
            Dim SymptRowNew As dsRep.SymptomeRow
            Dim KTRow As dsRep.KoerperTeileRow
            Dim mediRowTarget As dsRep.MedikamenteRow
            Dim mediRowSource As dsRep.MedikamenteRow
            Dim SymptRowSource As dsRep.SymptomeRow
            Dim blnChanged As Boolean

            ' The source symptom sits two levels below its medikament (symptom, body part, symptom
            ' folder), while the target body part is only one level below, which is why the parent
            ' depths differ.
            mediRowTarget = TargetKTNode.Parent.Tag
            mediRowSource = CType(SourceSympNode.Parent.Parent.Tag, dsRep.MedikamenteRow)
            ' Keeps the original row so the old link can still be deleted after the row reference
            ' may have changed.
            SymptRowSource = SourceSympRow
            KTRow = TargetKTNode.Tag
            If blnIsSameDS Then
                ' A different body part node means the symptom itself is re-assigned. mSelNode is
                ' the node under the cursor as last recorded by tvMed_DragOver.
                If TargetKTNode.Tag IsNot SourceSympNode.Parent.Tag Then
                    blnKTChanged = UpdateSymptomKTID2(SourceSympRow, KTRow, mSelNode)
                End If
                ' The second test can only be true if the call above replaced SourceSympRow
                ' through a ByRef parameter, since both variables held the same row before it.
                If mediRowSource IsNot mediRowTarget Or SourceSympRow IsNot SymptRowSource Then
                    ' The new link is inserted before the old one is deleted, so the symptom is
                    ' never left without a link to a medikament in between.
                    SOMNew = _clsdbRep.insertSymptomIntoSofMed(SourceSympRow, mediRowTarget)

                    _clsdbRep.DeleteSymptomFromSOM(SymptRowSource, mediRowSource, Nothing)

                    blnChanged = True
                Else
                    ' Recovers the link ID from the text after "SOM" in the node name. For a name
                    ' such as "xxSOM42", Len is 7 and InStr returns 3, so Right takes 7 - 3 - 2 =
                    ' 2 characters and yields 42. A name without digits there makes CInt throw.
                    intTrashID = CInt(Microsoft.VisualBasic.Right(SourceSympNode.Name, Len(SourceSympNode.Name) - InStr(1, SourceSympNode.Name, "SOM", CompareMethod.Text) - 2))
                    ' Same medikament and same row, so the existing link row is looked up instead
                    ' of creating a new one.
                    SOMNew = _clsdbRep.SymptomeOFMedikament.FindByID(intTrashID)

                End If
                ' The old node is replaced only when something actually changed; otherwise
                ' e.Effect is not set on this path and keeps its incoming value.
                If blnKTChanged Or blnChanged Then
                    SourceSympNode.Remove()
                    addnewSympNode(SOMNew, Nothing)
                    If blnKTChanged Then
                        ' Only a body part change needs to reach the symptom list form, because no
                        ' new symptom row was created.
                        If FormLoaded("frmSymptome") Then _frmSymptome.UpdateSymptKT(SourceSympRow, KTRow)
                    End If
                    e.Effect = DragDropEffects.Move
                End If
            Else
                ' A foreign symptom is copied into the target body part and linked to the target
                ' medikament, leaving the source untouched.
                SymptRowNew = _clsdbRep.AddSymptomeRow(SourceSympRow.Text, KTRow)

                SOMNew = _clsdbRep.insertSymptomIntoSofMed(SymptRowNew, mediRowTarget)

                addnewSympNode(SOMNew, Nothing)
                If FormLoaded("frmSymptome") Then _frmSymptome.addnewSympNode(SymptRowNew)
                e.Effect = DragDropEffects.Copy
            End If
        Else
            e.Effect = DragDropEffects.None
        End If

    End Sub
    Private Sub DragDropLSOnSympt(ByRef TargetNode As TreeNode _
                            , ByRef SourceLSNode As TreeNode _
                            , ByRef e As System.Windows.Forms.DragEventArgs)
        'Ein Leitsymptom soll in ein Koerperteil unter Med kopiert werden
        'Funktioniert auch beim Ordner Symptome, dann kommt es direkt ins LS
        'Deswegen muss dann erst einmal das KT daraus ermittelt werden
        'Ist das KT nicht vorhanden muss auch eins angelegt werden.
        'Wenn es angelegt wird, wird frmSymptome aktualisiert.
        'Das KT KAnn NULL sein, dann wird es dort als n.def eingetragen.
        'Dann wird der Node Selektiert.

        Dim TargetKTName As String
        Dim TargetKTRow As dsRep.KoerperTeileRow
        Dim NodeType As NodeTypes
        Dim SymptRowNew As dsRep.SymptomeRow
        Dim SOMNew As dsRep.SymptomeOFMedikamentRow
        Dim SymptWerText As String
        Dim FolderSymptRow As dsRep.MedikamenteRow

        ' The drop target's type decides where the body part and the medikament are read from.
        NodeType = CType(TargetNode.ImageIndex, NodeTypes)

        If MsgBox(String.Format(GetLang("TurnCardSymptS", "Leitsymptom {0} in ein Symptom verwandeln" & vbNewLine & "und hierher kopieren?", "general"), SourceLSNode.Text), MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            ' A symptom folder gives no body part and is itself tagged with the medikament. A body
            ' part node carries its own row. A symptom node takes both from its parent and
            ' grandparent.
            Select Case NodeType
                Case NodeTypes.folderSymptom
                    TargetKTRow = Nothing
                    TargetKTName = strUndefined
                    FolderSymptRow = TargetNode.Tag
                Case NodeTypes.KoerperTeil
                    TargetKTRow = TargetNode.Tag
                    TargetKTName = TargetNode.Text
                    FolderSymptRow = TargetNode.Parent.Tag
                Case NodeTypes.Symptom
                    TargetKTRow = CType(TargetNode.Parent.Tag, dsRep.KoerperTeileRow)
                    TargetKTName = TargetNode.Parent.Text
                    FolderSymptRow = TargetNode.Parent.Parent.Tag
                Case Else

                    TargetKTRow = Nothing
                    TargetKTName = ""
                    FolderSymptRow = Nothing
                    ' Any other target type aborts the drop with an exception instead of creating
                    ' an unlinked symptom.
                    Throw New ApplicationException("frmMain.DragDropLSOnSympt Wrong NodeType!")
            End Select
            SymptWerText = SourceLSNode.Text
            ' The leitsymptom's node text becomes the new symptom's text. The body part may be
            ' Nothing when the drop went onto the folder.
            SymptRowNew = _clsdbRep.InsertSymptom(SymptWerText, TargetKTRow)

            If FormLoaded("frmSymptome") Then _frmSymptome.addnewSympNode(SymptRowNew)

            ' The new symptom is linked to the medikament found for the target node, so it appears
            ' under that medikament.
            SOMNew = _clsdbRep.insertSymptomIntoSofMed(SymptRowNew, FolderSymptRow)

            addnewSympNode(SOMNew, Nothing)
            e.Effect = DragDropEffects.Copy
        Else
            e.Effect = DragDropEffects.None
        End If

    End Sub

    ''' <summary>
    ''' Wird Behandelt:
    ''' Symptom auf Symptom Unter Med oder unter KT (in einen Symptome folder) 
    ''' </summary>
    ''' <param name="SourceSympNode">Source node</param>
    ''' <param name="TargetSympFolderNode">Die Node in der Symptom  eingetragen werden soll (Ordner Symptome oder Folder bei Med.)</param>
    ''' <param name="SourceSympRow">Row des Source Nodes</param>
    ''' <param name="blnIsSameDS">Gleiche DS also von SymptomeMed nach SymptomeMed</param>
    ''' <param name="e">e über Node Rückgabe effekt</param>
    ''' <remarks></remarks>
    Private Sub DragDropSymptOnFolderSympt(ByRef SourceSympNode As TreeNode, ByRef TargetSympFolderNode As TreeNode, ByRef SourceSympRow As dsRep.SymptomeRow, ByVal blnIsSameDS As Boolean, ByRef e As System.Windows.Forms.DragEventArgs, Optional ByVal blnCopy As Boolean = False)
        ' OrElse skips the confirmation entirely when blnCopy is True.
        If blnCopy OrElse MsgBox(String.Format(GetLang("CopySympt", "Symptom {0} hierher kopieren", "general"), SourceSympNode.Text), MsgBoxStyle.YesNo, "kopieren") = MsgBoxResult.Yes Then
            Dim TargetFolderSymptRow As dsRep.MedikamenteRow
            Dim KTRow As dsRep.KoerperTeileRow
            Dim SOM As dsRep.SymptomeOFMedikamentRow
            Dim SymptRowNew As dsRep.SymptomeRow

            ' The symptom folder node must be tagged with its MedikamenteRow, otherwise CType
            ' throws.
            TargetFolderSymptRow = CType(TargetSympFolderNode.Tag, dsRep.MedikamenteRow)
            If Not blnIsSameDS Then
                ' The body part of a foreign symptom is taken over by name, or left empty when the
                ' source has none.
                If SourceSympRow.IsKoerperTeilIDNull Then
                    KTRow = Nothing
                Else
                    KTRow = _clsdbRep.InsertKT(SourceSympRow.KoerperTeileRow.Name)
                End If

                SymptRowNew = _clsdbRep.AddSymptomeRow(SourceSympRow.Text, KTRow)

                If FormLoaded(frmSymptome.Name) Then _frmSymptome.addnewSympNode(SymptRowNew)
            Else
                SymptRowNew = SourceSympRow
            End If

            ' For a row already in _clsdbRep, only this new link is added and the row is shared
            ' with its other medikamente.
            SOM = _clsdbRep.insertSymptomIntoSofMed(SymptRowNew, TargetFolderSymptRow)

            addnewSympNode(SOM, Nothing)

            e.Effect = DragDropEffects.Copy
        Else
            e.Effect = DragDropEffects.None
        End If

    End Sub

#End Region

#Region "          Leitsymptom"
    ' Die Row war aus der selben Dataview doer aus einer anderen, 
    ' also könnte das auch nur auf Kopieren heissen wenn source aus der DB und taget aus einer anderen DB kommt
    ' Im letzteren Fall Wenn schon vorhanden auch nur kopieren 

#Region "               Ls auf ??"
    ''' <summary>
    ''' Verpackung entweder  kopieren oder bewegen, je nach Parameter und ds
    ''' </summary>
    ''' <param name="SourceLSNode"></param>
    ''' <param name="TargetMedNode"></param>
    ''' <param name="SourceLSRow"></param>
    ''' <param name="stropt"></param>
    ''' <param name="blnIsSameDS"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub DragDropLSOnLS(ByRef SourceLSNode As TreeNode, ByRef TargetMedNode As TreeNode, ByRef SourceLSRow As dsRep.LeitsymptomeRow, ByVal stropt As String, ByVal blnIsSameDS As Boolean, ByRef e As System.Windows.Forms.DragEventArgs, Optional ByVal blnCopy As Boolean = False)

        Dim LSOMRowNew As dsRep.LeitsymptomeOfMedikamentRow
        Dim LSRowNew As dsRep.LeitsymptomeRow
        Dim MediRow As dsRep.MedikamenteRow

        ' blnCopy both suppresses the confirmation and, further down, keeps the source link in
        ' place.
        If blnCopy OrElse MsgBox(String.Format(GetLang("CopyCardSympt", "Leitsymptom {0} hierher {1}", "general"), SourceLSNode.Text, stropt), MsgBoxStyle.YesNo, stropt) = MsgBoxResult.Yes Then

            If blnIsSameDS Then

                If Not blnCopy Then
                    ' For a move within _clsdbRep, the link to the source medikament (the source
                    ' node's parent Tag) is deleted and its node removed before the new link is
                    ' inserted. A typed Nothing is passed so the delete call can resolve the link
                    ' from the row and the medikament.
                    _clsdbRep.DeleteLeitSymptomFromLSOM(SourceLSRow, CType(SourceLSNode.Parent.Tag, dsRep.MedikamenteRow), CType(Nothing, dsRep.LeitsymptomeOfMedikamentRow))
                    SourceLSNode.Remove()
                End If

                ' The leitsymptom row itself is reused; only its medikament link changes.
                LSRowNew = SourceLSRow

                e.Effect = DragDropEffects.Move
            Else

                ' A foreign leitsymptom is recreated in _clsdbRep from its name and added to the
                ' symptom list form if it is open.
                LSRowNew = _clsdbRep.AddLeitsymptom(SourceLSRow.Name)

                If FormLoaded("frmSymptome") Then _frmSymptome.addNewLsNode(LSRowNew)
                e.Effect = DragDropEffects.Copy
            End If
            ' The target node must be tagged with a MedikamenteRow; the new link row is then shown
            ' under that node.
            MediRow = CType(TargetMedNode.Tag, dsRep.MedikamenteRow)
            LSOMRowNew = _clsdbRep.InsertLeitsymptomIntoLSOM(LSRowNew, MediRow)

            addNewLsNode(TargetMedNode, LSOMRowNew)
        Else
            e.Effect = DragDropEffects.None
        End If


    End Sub
    ''' <summary>
    ''' Ein Symptom aud einem Symptomordner unter Med  unter einen Leitsymptom Ordner unter med kopieren
    ''' 
    ''' </summary>
    ''' <param name="SourceSymptNode">Sourcenode</param>
    ''' <param name="TargetLSFolderNode">Ordnernode Leitsymptome</param>
    ''' <param name="SourceSympRow">Sourcerow</param>
    ''' <param name="e">e zur Rückgabe der effects</param>
    ''' <remarks></remarks>
    Private Sub DragDropSymptOnLS(ByRef SourceSymptNode As TreeNode _
                                 , ByRef TargetLSFolderNode As TreeNode _
                                 , ByRef SourceSympRow As dsRep.SymptomeRow _
                                 , ByRef e As System.Windows.Forms.DragEventArgs)

        If MsgBox(String.Format(GetLang("MakeCardSympt", "Symptom {0} in Leitsymptom umwandeln" & vbNewLine & "und hierher kopieren?", "general"), SourceSymptNode.Text), MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            'Selektierter Node ist Symptom
            Dim LSLocalText As String
            Dim SymptText As String
            Dim KTText As String
            Dim LSOMRowNew As dsRep.LeitsymptomeOfMedikamentRow
            Dim LSRowNew As dsRep.LeitsymptomeRow
            Dim FolderSymptRow As dsRep.MedikamenteRow

            SymptText = SourceSymptNode.Text
            KTText = SourceSymptNode.Parent.Text
            ' A symptom with a body part is prefixed with the body part node's text. A body part
            ' "Head" with the symptom "Ache" gives "Head: Ache"; without a body part the plain
            ' symptom text is used.
            If SourceSympRow.IsKoerperTeilIDNull Then
                LSLocalText = SymptText
            Else
                LSLocalText = String.Concat(KTText, ": ", SymptText)
            End If


            LSRowNew = _clsdbRep.AddLeitsymptom(LSLocalText)
            'Symptomname ist ja gleich der selbe .. KT Name wird eh vorgestellt, den Rest packen wir in den node text
            If FormLoaded(frmSymptome.Name) Then _frmSymptome.addNewLsNode(LSRowNew)
            ' Implicit conversion, so the leitsymptom folder node's Tag must be the MedikamenteRow
            ' it belongs to.
            FolderSymptRow = TargetLSFolderNode.Tag
            LSOMRowNew = _clsdbRep.InsertLeitsymptomIntoLSOM(LSRowNew, FolderSymptRow)


            addNewLsNode(TargetLSFolderNode, LSOMRowNew)
            e.Effect = DragDropEffects.Copy
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub

#End Region

#End Region

#End Region

    Private Sub tvMed_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles tvMed.DragOver

        ' gStatus is overwritten at each stage, so its last value names the step reached when an
        ' error occurs.
        gStatus = "frmMain.tvMed_DragOver Start"
        Dim SourceNode As TreeNode
        Dim pt As Point
        Dim SourceLSRow As dsRep.LeitsymptomeRow
        Dim SourceSympRow As dsRep.SymptomeRow
        Dim SourceMedRow As dsRep.MedikamenteRow
        Dim NodeTypeSource As NodeTypes

        Try

            gStatus = "frmMain.tvMed_DragOver GetData"

            SourceLSRow = Nothing
            SourceMedRow = Nothing
            SourceSympRow = Nothing

            ' Only TreeNode payloads are handled; any other drag data leaves without touching
            ' e.Effect.
            If e.Data.GetDataPresent(GetType(TreeNode)) Then
                gStatus = "frmMain.tvMed_DragOverSet Sourcenode"
                'Source Node wird gesetzt
                SourceNode = CType(e.Data.GetData(GetType(TreeNode)), TreeNode)

                gStatus = String.Concat("frmMain.tvMed_DragOver SourceNode Set to ", SourceNode.Name)
            Else
                gStatus = "frmMain.tvMed_DragOver GetDataPresent is false!"
                Exit Sub
            End If

            ' Reading SourceNode.Parent throws for a root source node, and that exception is
            ' caught below by HandleError.
            gStatus = String.Concat("frmMain.tvMed_DragOver Nodes: ", SourceNode.Name, " ", SourceNode.Parent.Name)

            gStatus = "frmMain.tvMed_DragOver PointToClient"
            ' The drag coordinates are in screen pixels and must be converted before hit-testing
            ' the tree.
            pt = CType(sender, TreeView).PointToClient(New Point(e.X, e.Y))
            gStatus = "frmMain.tvMed_DragOver Scroll"
            ' Within 10 pixels of the bottom or top edge, Timer1 auto-scrolls in the direction in
            ' m_iScrollDir. For example, with a client height of 300 a cursor at Y 295 gives 305 >
            ' 300 and scrolls down.
            If pt.Y + 10 > tvMed.ClientRectangle.Height Then
                m_iScrollDir = 1 ' We want to scroll down.
                Timer1.Enabled = True
            ElseIf pt.Y < tvMed.ClientRectangle.Top + 10 Then
                m_iScrollDir = -1 ' We want to scroll up.
                Timer1.Enabled = True
            Else
                Timer1.Enabled = False
            End If

            gStatus = "frmMain.tvMed_DragOver GetNodeAt"
            ' mSelNode is refreshed on every move, so it holds the last node under the cursor when
            ' the drop happens.
            mSelNode = CType(sender, TreeView).GetNodeAt(pt)

            If mSelNode IsNot Nothing Then
                With mSelNode
                    ' A collapsed node that has children becomes the hover node. Its counter is
                    ' reset and Timer2 is started only when the cursor moves onto a different
                    ' node, so staying on the same node keeps the count running.
                    If .FirstNode IsNot Nothing AndAlso Not .FirstNode.IsVisible And Not mHoverNode Is mSelNode Then
                        mHovercount = 0
                        mHoverNode = mSelNode
                        Timer2.Enabled = True
                    End If
                    ' Selecting the node under the cursor highlights the current drop target.
                    tvMed.SelectedNode = mSelNode

                    gStatus = "frmMain.tvMed_DragOver ReadSource"
                    ' Only leitsymptom, symptom and medikament sources are accepted; any other
                    ' type throws and ends in HandleError without an effect being set.
                    NodeTypeSource = CType(SourceNode.ImageIndex, NodeTypes)
                    If NodeTypeSource = NodeTypes.Leitsymptom Then
                        SourceLSRow = CType(SourceNode.Tag, dsRep.LeitsymptomeRow)
                    ElseIf NodeTypeSource = NodeTypes.Symptom Then
                        SourceSympRow = CType(SourceNode.Tag, dsRep.SymptomeRow)
                    ElseIf NodeTypeSource = NodeTypes.Medikament Then
                        SourceMedRow = CType(SourceNode.Tag, dsRep.MedikamenteRow)
                    Else
                        Throw New ApplicationException("Invalid Source!")
                    End If

                    ' First block: sources linked to a medikament, recognized by a parent name
                    ' starting with "LeitsymptomeMed" or a grandparent starting with
                    ' "SymptomeMed". Every case below ends in Exit Try, so the later blocks run
                    ' only if this prefix test fails.
                    If NodeTypeSource <> NodeTypes.Medikament Then
                        ' Wenn Source in medikamente 
                        If SourceNode.Parent.Name.IndexOf("LeitsymptomeMed") = 0 _
                            OrElse SourceNode.Parent.Parent.Name.IndexOf("SymptomeMed") = 0 Then
                            gStatus = String.Concat("frmMain.tvMed_DragOver Move Source ", SourceNode.Name, " Dest ", .Name)
                            gStatus = "frmMain.tvMed_DragOver ShowPicture"
                            'nicht mit sich selbst

                            Select Case .ImageIndex

                                ' The condition reduces to "different parent folder or foreign
                                ' dataset". A leitsymptom already in this folder and in _clsdbRep
                                ' gets None, one from _clsdbRep elsewhere is moved, and a foreign
                                ' one is copied. A symptom can be copied in as a new leitsymptom.
                                Case NodeTypes.folderLeitsymptome 'Leitsymptome Med
                                    If NodeTypeSource = NodeTypes.Leitsymptom AndAlso _
                                        (SourceNode.Parent.Name <> .Name And _
                                        SourceLSRow.Table.DataSet Is _clsdbRep Or _
                                        Not SourceLSRow.Table.DataSet Is _clsdbRep) Then
                                        If SourceLSRow.Table.DataSet Is _clsdbRep Then
                                            e.Effect = DragDropEffects.Move
                                        Else
                                            e.Effect = DragDropEffects.Copy
                                        End If
                                    ElseIf NodeTypeSource = NodeTypes.Symptom Then
                                        e.Effect = DragDropEffects.Copy
                                    Else
                                        e.Effect = DragDropEffects.None
                                    End If
                                    Exit Try
                                ' Symptoms are always copied here. The grandparent of a symptom is
                                ' its symptom folder, so re-dropping into its own folder from
                                ' _clsdbRep is refused.
                                Case NodeTypes.folderSymptom '3 Symptome Med
                                    If NodeTypeSource = NodeTypes.Symptom Then
                                        'Keine Verschiebung auf denselben Vater erlauben
                                        'Kopieren  aus  anderen DBs oder eigener nicht gleicher vater
                                        If SourceNode.Parent.Parent.Name <> .Name Or Not SourceSympRow.Table.DataSet Is _clsdbRep Then
                                            e.Effect = DragDropEffects.Copy
                                        Else
                                            e.Effect = DragDropEffects.None
                                        End If
                                    ElseIf NodeTypeSource = NodeTypes.Leitsymptom Then
                                        e.Effect = DragDropEffects.Copy
                                    Else
                                        e.Effect = DragDropEffects.None
                                    End If
                                    Exit Try
                                ' A symptom dropped onto a symptom is compared by body part names:
                                ' the same body part in _clsdbRep gives None, a different one
                                ' gives Move, and foreign rows are copied.
                                Case NodeTypes.Symptom
                                    If NodeTypeSource = NodeTypes.Symptom AndAlso _
                                        (SourceNode.Parent.Name <> .Parent.Name Or Not SourceSympRow.Table.DataSet Is _clsdbRep) Then
                                        If SourceSympRow.Table.DataSet Is _clsdbRep Then
                                            e.Effect = DragDropEffects.Move
                                        Else
                                            e.Effect = DragDropEffects.Copy
                                        End If
                                    ElseIf NodeTypeSource = NodeTypes.Leitsymptom Then
                                        e.Effect = DragDropEffects.Copy
                                    Else
                                        e.Effect = DragDropEffects.None
                                    End If
                                    Exit Try
                                ' The target is the body part itself, so its name is compared with
                                ' the source symptom's parent body part.
                                Case NodeTypes.KoerperTeil
                                    'Nur erlauben wenn Source Und target nicht Eqal sind

                                    'Verschiebe aus eigener DB wenn gleicher Vater nicht erlauben
                                    If NodeTypeSource = NodeTypes.Symptom AndAlso _
                                        (.Name <> SourceNode.Parent.Name Or Not SourceSympRow.Table.DataSet Is _clsdbRep) Then
                                        If SourceSympRow.Table.DataSet Is _clsdbRep Then
                                            'Aus eigener DB verschieben, wenn nicht gleicher Vater
                                            e.Effect = DragDropEffects.Move
                                        Else
                                            'Nicht eigene DB immer kopieren
                                            e.Effect = DragDropEffects.Copy
                                        End If
                                    ElseIf NodeTypeSource = NodeTypes.Leitsymptom Then
                                        e.Effect = DragDropEffects.Copy
                                    Else
                                        e.Effect = DragDropEffects.None
                                    End If
                                    Exit Try
                                ' A leitsymptom dropped onto a leitsymptom in the same folder from
                                ' _clsdbRep is refused; otherwise it is moved or copied by
                                ' dataset.
                                Case NodeTypes.Leitsymptom
                                    If NodeTypeSource = NodeTypes.Leitsymptom AndAlso _
                                        (.Parent.Name <> SourceNode.Parent.Name Or Not SourceLSRow.Table.DataSet Is _clsdbRep) Then
                                        If SourceLSRow.Table.DataSet Is _clsdbRep Then
                                            e.Effect = DragDropEffects.Move
                                        Else
                                            e.Effect = DragDropEffects.Copy
                                        End If
                                    ElseIf NodeTypeSource = NodeTypes.Symptom Then
                                        e.Effect = DragDropEffects.Copy
                                    Else
                                        e.Effect = DragDropEffects.None
                                    End If
                                    Exit Try
                                ' The leitsymptom's grandparent is its medikament node, so
                                ' dropping onto its own medikament from _clsdbRep is refused.
                                ' Symptoms cannot be dropped onto a medikament here.
                                Case NodeTypes.Medikament
                                    If NodeTypeSource = NodeTypes.Leitsymptom AndAlso _
                                        (.Name <> SourceNode.Parent.Parent.Name Or Not SourceLSRow.Table.DataSet Is _clsdbRep) Then
                                        If SourceLSRow.Table.DataSet Is _clsdbRep Then
                                            e.Effect = DragDropEffects.Move
                                        Else
                                            e.Effect = DragDropEffects.Copy
                                        End If
                                    ElseIf NodeTypeSource = NodeTypes.Symptom Then
                                        e.Effect = DragDropEffects.None
                                    Else
                                        e.Effect = DragDropEffects.None
                                    End If
                                    Exit Try
                                Case Else
                                    e.Effect = DragDropEffects.None
                                    Exit Try
                            End Select
                        End If
                    End If

                    ' Second block: sources from the plain lists, whose parent is exactly
                    ' "Leitsymptome" or whose grandparent is exactly "Symptome" (case-insensitive
                    ' under Option Compare Text). These only ever produce Copy or None.
                    If NodeTypeSource <> NodeTypes.Medikament Then
                        If SourceNode.Parent.Name = "Leitsymptome" Or _
                            SourceNode.Parent.Parent.Name = "Symptome" Then
                            gStatus = String.Concat("frmMain.tvMed_DragOver Copy SourceNT: ", [Enum].GetName(GetType(NodeTypes), NodeTypeSource), " on Target ", .Name)

                            Select Case .ImageIndex
                                Case NodeTypes.folderLeitsymptome
                                    If NodeTypeSource = NodeTypes.Leitsymptom Then
                                        e.Effect = DragDropEffects.Copy
                                    Else
                                        e.Effect = DragDropEffects.None
                                    End If
                                Case NodeTypes.folderSymptom
                                    If NodeTypeSource = NodeTypes.Symptom Then
                                        e.Effect = DragDropEffects.Copy
                                    Else
                                        e.Effect = DragDropEffects.None
                                    End If
                                Case NodeTypes.Symptom
                                    If NodeTypeSource = NodeTypes.Symptom Then
                                        ' With a body part on both sides, the copy is allowed only
                                        ' when the names match. Otherwise it is allowed only when
                                        ' both lack one. For example, source without body part and
                                        ' target parent Tag Nothing gives True = True and Copy,
                                        ' while source with body part and target Tag Nothing gives
                                        ' False = True and None.
                                        If Not SourceSympRow.IsKoerperTeilIDNull And Not .Parent.Tag Is Nothing Then
                                            'KT nur hinzf wenn target kt = source kt
                                            If CType(.Parent.Tag, dsRep.KoerperTeileRow).Name = _
                                                SourceSympRow.KoerperTeileRow.Name Then
                                                e.Effect = DragDropEffects.Copy
                                            Else
                                                e.Effect = DragDropEffects.None
                                            End If

                                            'Kein Kt als Target sollte schon als Effekt ergeben, kann nur X oder copy sein
                                        ElseIf NodeTypeSource = NodeTypes.Symptom And SourceSympRow.IsKoerperTeilIDNull = IsNothing(.Parent.Tag) Then
                                            e.Effect = DragDropEffects.Copy
                                        Else
                                            e.Effect = DragDropEffects.None
                                        End If
                                    Else
                                        e.Effect = DragDropEffects.None
                                    End If

                                ' The same body part matching as above, but the target node's own
                                ' Tag is the body part row.
                                Case NodeTypes.KoerperTeil

                                    If NodeTypeSource = NodeTypes.Symptom Then
                                        If Not SourceSympRow.IsKoerperTeilIDNull() And Not IsNothing(.Tag) Then
                                            'KT nur hinzf wenn target kt = source kt
                                            If CType(.Tag, dsRep.KoerperTeileRow).Name = _
                                                SourceSympRow.KoerperTeileRow.Name Then
                                                e.Effect = DragDropEffects.Copy
                                            Else
                                                e.Effect = DragDropEffects.None
                                            End If

                                            'Kein Kt als Target sollte schon als Effekt ergeben, kann nur X oder copy sein
                                        ElseIf SourceSympRow.IsKoerperTeilIDNull = IsNothing(.Tag) Then
                                            e.Effect = DragDropEffects.Copy
                                        Else
                                            e.Effect = DragDropEffects.None
                                        End If
                                    Else
                                        e.Effect = DragDropEffects.None
                                    End If

                                Case NodeTypes.Leitsymptom
                                    If NodeTypeSource = NodeTypes.Leitsymptom Then
                                        e.Effect = DragDropEffects.Copy
                                    Else
                                        e.Effect = DragDropEffects.None
                                    End If
                                ' Both leitsymptoms and symptoms can be copied straight onto a
                                ' medikament node from the plain lists.
                                Case NodeTypes.Medikament
                                    If NodeTypeSource = NodeTypes.Leitsymptom Or _
                                        NodeTypeSource = NodeTypes.Symptom Then
                                        e.Effect = DragDropEffects.Copy
                                    Else
                                        e.Effect = DragDropEffects.None
                                    End If
                                Case Else
                                    'Kein Symptom auf Medikamente oder anderes
                                    e.Effect = DragDropEffects.None
                            End Select


                            ' Skips the medikament check and the final None below.
                            Exit Try
                        End If
                    End If

                    ' Medikamente may only be copied in from another dataset, onto the medikament
                    ' folder or onto a medikament node. A medikament already in _clsdbRep is
                    ' refused.
                    If NodeTypeSource = NodeTypes.Medikament Then
                        If Not SourceMedRow.Table.DataSet Is _clsdbRep Then
                            Select Case .ImageIndex
                                Case NodeTypes.folderMeds
                                    e.Effect = DragDropEffects.Copy
                                Case NodeTypes.Medikament
                                    e.Effect = DragDropEffects.Copy
                                Case Else
                                    e.Effect = DragDropEffects.None
                            End Select
                        Else
                            e.Effect = DragDropEffects.None
                        End If
                        Exit Try
                    End If
                    ' Reached by any source that matched none of the blocks, for example a symptom
                    ' whose parent names fit neither pattern.
                    e.Effect = DragDropEffects.None

                End With
            Else
                ' No node under the cursor, so the drop is refused.
                e.Effect = DragDropEffects.None
            End If

        Catch ex As Exception
            ' Errors are reported but not rethrown, so the drag continues with whatever effect was
            ' set before the failure.
            HandleError(ex, "frmMain.tvMed_DragOver")
        End Try
        gStatus = "frmMain.tvMed_DragOver finished"
    End Sub


    ''' <summary>
    ''' A drag starts only with the left button, and only when the dragged item is the node already
    ''' held in mSelNode.
    ''' </summary>
    Private Sub tvMed_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles tvMed.ItemDrag
        gStatus = "frmMain.tvMed_ItemDrag Start"
        Try
            If mSelNode IsNot Nothing AndAlso (Not e.Item Is Nothing) Then
                Dim NodeType As NodeTypes
                NodeType = CType(mSelNode.ImageIndex, NodeTypes)
                Select Case NodeType
                    Case NodeTypes.Symptom, NodeTypes.Leitsymptom
                        If e.Button = Windows.Forms.MouseButtons.Left Then
                            If e.Item Is mSelNode Then
                                gStatus = String.Concat("frmMain.tvMed_ItemDrag Drag ", [Enum].GetName(GetType(NodeTypes), NodeType))
                                DragedNode = mSelNode
                                ' DoDragDrop blocks until the drop finishes. The returned effect
                                ' is only logged; any removal of the source is handled by the drop
                                ' helpers, not here.
                                Dim eResult As DragDropEffects = tvMed.DoDragDrop(mSelNode, DragDropEffects.Copy Or DragDropEffects.Move)
                                gStatus = String.Concat("frmMain.tvMed_ItemDrag DropEffect: ", [Enum].GetName(GetType(DragDropEffects), eResult))
                            End If
                        End If
                    Case NodeTypes.Medikament
                        If e.Button = Windows.Forms.MouseButtons.Left Then
                            If e.Item Is mSelNode Then
                                gStatus = String.Concat("frmMain.tvMed_ItemDrag Drag ", [Enum].GetName(GetType(NodeTypes), NodeType))
                                DragedNode = mSelNode
                                ' Medikamente offer only Copy, so a drop target can never move
                                ' them out of this tree.
                                Dim eResult As DragDropEffects = tvMed.DoDragDrop(mSelNode, DragDropEffects.Copy)  'drag nur copy

                                gStatus = String.Concat("frmMain.tvMed_ItemDrag DropEffect: ", [Enum].GetName(GetType(DragDropEffects), eResult))
                            End If

                        End If
                End Select

            End If
        Catch ex As Exception
            ' Unlike DragOver, failures here are wrapped and rethrown to the caller.
            Throw New ApplicationException("tvMed.ItemDrag Error!", ex)
        End Try
        gStatus = "frmMain.tvMed_ItemDrag Finished"

    End Sub

    Private Sub mnudbDefault_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnudbDefault.Click
        ' Nothing is saved while mDBPath is empty. Path and file name are stored as separate
        ' values under the "nordevel" Settings key in the registry.
        If mDBPath <> "" Then
            SaveSetting("nordevel", "Settings", "DBPath", mDBPath)
            ' Only the file name part of the open dataset's FileName is stored, while the
            ' directory stored comes from mDBPath.
            SaveSetting("nordevel", "Settings", "DBFilename", System.IO.Path.GetFileName(_clsdbRep.FileName))
        End If
    End Sub

    Private Sub tvMed_BeforeSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles tvMed.BeforeSelect
        gStatus = "frmMain.tvMed_BeforeSelect Start"
        ' A pending selection of the node held in mClickedNode is cancelled once. Clearing the
        ' field lets the next selection of that node go through.
        If mClickedNode IsNot Nothing AndAlso e.Node IsNot Nothing Then
            If mClickedNode Is e.Node Then
                e.Cancel = True
                mClickedNode = Nothing
            End If


        End If
        gStatus = "frmMain.tvMed_BeforeSelect Finished"
    End Sub

End Class
