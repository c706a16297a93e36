' Keeps the medication tree view tvMed in step with the dsRep symptom and Leitsymptom rows. It
' adds, finds, renames and removes nodes whose keys are built from row IDs:
' "Med{m}Sympt{s}SOM{som}" for symptom links, "Med{m}LS{l}LSOMID{lsom}" for Leitsymptom links, and
' "Med{m}KT{k}" or "undefMed{m}" for body-part groups. A lookup that finds nothing leads to a
' create or a skip, and a lookup that finds more than one node throws. UpdateSymptomText renames a
' symptom, or merges it into an existing one with the same text and body part, and then repoints
' or removes the affected nodes. Failures are wrapped in ApplicationException, and gStatus records
' the step reached.
Option Compare Text
Option Explicit On
Option Strict On

Imports System.Data.Common
Imports System.Data.SQLite
Imports Nordevel.net.T.SQLITE.Tools

Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form


#Region "Properties"
#Region "tvMed"
#End Region
#End Region

#Region "Methods"
    '*************************************************************************
    Private Function addnewSympNode(ByRef SOMRow As dsRep.SymptomeOFMedikamentRow, Optional ByRef OldSympNode As TreeNode = Nothing) As TreeNode
        '*************************************************************************
        gStatus = "frmMain.AddNewSympNode Start"

        Dim clsRepB As Boolean
        Dim MedKTNode As TreeNode
        Dim MedSymptomeNode As TreeNode
        Dim Symptomnode As TreeNode = Nothing
        Dim undefNode As TreeNode = Nothing
        Dim MedR As dsRep.MedikamenteRow
        Dim SympR As dsRep.SymptomeRow

        SympR = SOMRow.SymptomeRow
        MedR = SOMRow.MedikamenteRow


        Try
            ' Nodes.Item(key) searches only direct children and returns Nothing when no key
            ' matches. A missing medication node therefore fails on the next line, and the outer
            ' Catch wraps that error.
            MedKTNode = _RootNode.Nodes.Item("Med" & CStr(MedR.ID))
            MedSymptomeNode = MedKTNode.Nodes.Item("SymptomeMed" & CStr(MedR.ID))

            ' clsRepB is set only when the symptom has no body part, and it sends the symptom into
            ' the per-medication "undefiniert" group.
            If SympR.IsKoerperTeilIDNull() Then
                clsRepB = True
            End If

            If clsRepB Then
                Try
                    ' Symptoms without a body part share one group per medication, keyed
                    ' "undefMed{MedID}". The group is created on first use and reused after that.
                    undefNode = MedSymptomeNode.Nodes.Item("undefMed" & CStr(MedR.ID))
                Catch ex As Exception
                End Try
                If undefNode Is Nothing Then
                    ' A new group gets icon 7, like body-part groups, and becomes the selected
                    ' node. An existing group is not reselected.
                    undefNode = MedSymptomeNode.Nodes.Add("undefMed" & CStr(MedR.ID), "undefiniert")
                    undefNode.Tag = SympR.KoerperTeileRow
                    undefNode.ImageIndex = 7
                    tvMed.SelectedNode = undefNode
                End If
            Else
                Try
                    ' A body-part group is keyed per medication and body part. For example,
                    ' medication 5 with body part 3 gives "Med5KT3", labelled with the body part's
                    ' name.
                    undefNode = MedSymptomeNode.Nodes.Item("Med" & CStr(MedR.ID) & "KT" & CStr(SympR.KoerperTeilID))
                Catch ex As Exception
                    If Not IsNothing(undefNode) Then
                        Throw New ApplicationException("frmMain.AddNewSympNodeError! tvMed.Nodes.Find Med" & CStr(MedR.ID) & "KT" & CStr(SympR.KoerperTeilID), ex)
                    End If
                End Try
                If undefNode Is Nothing Then
                    undefNode = MedSymptomeNode.Nodes.Add("Med" & CStr(MedR.ID) & "KT" & CStr(SympR.KoerperTeilID), SympR.KoerperTeileRow.Name)
                    undefNode.Tag = SympR.KoerperTeileRow
                    undefNode.ImageIndex = 7
                    tvMed.SelectedNode = undefNode
                End If
            End If

            ' When a node is moved in from another medication, it is appended as the last child
            ' and keeps its own key, text and Tag, so neither the Tag nor the icon is set in this
            ' branch.
            If OldSympNode IsNot Nothing Then 'Symptom Node wird vom anderen Med nach undefNode kopiert
                undefNode.Nodes.Insert(undefNode.Nodes.Count, OldSympNode)
                Symptomnode = OldSympNode
            Else
                Try
                    ' Each symptom-of-medication row has its own key: medication 5, symptom 10 and
                    ' link row 40 give "Med5Sympt10SOM40". An existing node is reused, so a
                    ' repeated call adds no duplicate, and its Tag and icon are refreshed either
                    ' way.
                    Symptomnode = undefNode.Nodes.Item("Med" & CStr(MedR.ID) & "Sympt" & CStr(SympR.ID) & "SOM" & CStr(SOMRow.ID))
                Catch ex As Exception
                End Try
                If Symptomnode Is Nothing Then
                    Symptomnode = undefNode.Nodes.Add("Med" & CStr(MedR.ID) & "Sympt" & CStr(SympR.ID) & "SOM" & CStr(SOMRow.ID), SympR.Text)
                End If
                Symptomnode.Tag = SympR
                Symptomnode.ImageIndex = 5
            End If

            ' Both branches end by scrolling the node into view and attaching its comparison
            ' medications through addVergleichsMedikamenteToSymptom.
            Symptomnode.EnsureVisible()
            Call addVergleichsMedikamenteToSymptom(Symptomnode)

            ' The return value is assigned before Finally clears the locals, so clearing them does
            ' not affect the node handed back.
            addnewSympNode = Symptomnode
            Exit Function

        Catch ex As Exception
            Throw New ApplicationException("frmMain.AddNewSympNode Error!", ex)
        Finally
            MedSymptomeNode = Nothing
            undefNode = Nothing
            Symptomnode = Nothing
        End Try

    End Function
    ''' <summary>
    ''' Selnode is ByRef and is replaced by the Leitsymptom container node, so the caller's variable
    ''' ends up pointing at that container.
    ''' </summary>
    Private Sub addNewLsNode(ByRef Selnode As TreeNode, ByRef LSOMRow As dsRep.LeitsymptomeOfMedikamentRow)
        gStatus = "frmMain.AddNewLSNode Start"
        Dim LSnode As TreeNode
        Dim TreeNodes() As TreeNode
        Dim LSRow As dsRep.LeitsymptomeRow = LSOMRow.LeitsymptomeRow
        Dim MedRow As dsRep.MedikamenteRow = LSOMRow.MedikamenteRow

        Try
            ' Icon 6 marks a Leitsymptom node (set below), so its parent is used instead. A node
            ' with icon 4 is replaced by its "LeitsymptomeMed{ID}" child, and icon 2 is taken as
            ' it is. Any other icon raises error vbObjectError+1374, which the Catch wraps.
            If Selnode.ImageIndex = 6 Then
                Selnode = Selnode.Parent
            ElseIf Selnode.ImageIndex = 4 Then
                Selnode = Selnode.Nodes.Item("LeitsymptomeMed" & CStr(MedRow.ID))
            ElseIf Selnode.ImageIndex <> 2 Then
                Err.Raise(vbObjectError + 1374, "frmMain.AddNewLSNode", "Falscher Nodetype")
            End If

            ' Find with True searches the whole subtree, and GetUpperBound(0) is -1 for an empty
            ' result. So -1 adds the node, 0 means it already exists and nothing is done, and
            ' above 0 means duplicates and throws.
            TreeNodes = Selnode.Nodes.Find("Med" & CStr(MedRow.ID) & "LS" & CStr(LSRow.ID) & "LSOMID" & CStr(LSOMRow.ID), True)
            Select Case TreeNodes.GetUpperBound(0)
                Case -1
                    ' For example, medication 5, Leitsymptom 8 and link row 21 give the key
                    ' "Med5LS8LSOMID21".
                    LSnode = Selnode.Nodes.Add("Med" & CStr(MedRow.ID) & "LS" & CStr(LSRow.ID) & "LSOMID" & CStr(LSOMRow.ID), LSRow.Name)
                    LSnode.Tag = LSRow
                    LSnode.ImageIndex = 6
                    LSnode.EnsureVisible()
                    Call addVergleichsmedikamenteToLS(LSnode)

                Case 0

                Case Is > 0
                    Throw New ApplicationException("LSNode " & CStr(LSOMRow.LeitsymptomeRow.Name) & " double!")
            End Select

        Catch ex As Exception
            Throw New ApplicationException("frmMain.AddNewLSNode Error: ", ex)
        Finally
            LSnode = Nothing
        End Try

    End Sub
    '*************************************************************************
    Public Sub RemoveLSNodes(ByRef LSRow As dsRep.LeitsymptomeRow)
        '*************************************************************************
        gStatus = "frmMain.RemoveLSNodes Start"
        Dim LSOMrow As dsRep.LeitsymptomeOfMedikamentRow
        Dim strText As String = ""
        Dim nodes() As TreeNode

        LSOMrow = Nothing
        Try
            ' Keys are built from the link rows still related to LSRow, so nodes are found only
            ' while those rows exist. The search starts at the tree root and covers every
            ' medication.
            For Each LSOMrow In LSRow.GetLeitsymptomeOfMedikamentRows
                nodes = tvMed.Nodes.Find("Med" & CStr(LSOMrow.MedikamentID) & "LS" & CStr(LSRow.ID) & "LSOMID" & CStr(LSOMrow.ID), True)
                ' An empty result (UBound -1) is skipped. A duplicate aborts the loop, and nodes
                ' removed before it stay removed.
                If UBound(nodes) = 0 Then
                    nodes(0).Remove()
                ElseIf UBound(nodes) > 0 Then
                    Throw New ApplicationException("frmMain.RemoveLSNodesNode double: Med" & CInt(LSOMrow("MedikamentID")) & "LS" & CStr(LSRow.ID) & "LSOMID" & CInt(LSOMrow("ID")))
                Else
                    'there is no LSnode
                End If
            Next
        Catch ex As Exception
            Throw New ApplicationException("frmMain.RemoveLSNodes Error!", ex)
        Finally
        End Try
    End Sub
    '*************************************************************************
    Public Function UpdateSymptomText(ByRef SympRow As dsRep.SymptomeRow, ByVal strText As String, Optional ByRef KTRow As dsRep.KoerperTeileRow = Nothing, Optional ByRef Selnode As TreeNode = Nothing) As Boolean
        '   **************************************************************************
        '      Funktion überprüft ob Symptom mit Text und Körperteil bereits existiert.
        '   Falls nicht, wird das Symptom geändert. Alle Knoten, die auf das vorherige
        '   Symptom verweisen, werden so gewandelt, daß sie auf das vorhandene Symptom zeigen.
        '
        '   In:   Selnode     Node
        '         SympRow     Symptomrow der geändert werden soll
        '         KTRow       Körperteilrow (neues)
        '         strText     String (neuer Symptomtext)
        '
        '   Out:             Boolean (Daten geändert)
        '   **************************************************************************
        gStatus = "frmMain.UpdateSymptomText Start"
        Dim SympR As dsRep.SymptomeRow = Nothing
        Dim eIndex As Integer
        Dim CaseSensitiv As Boolean
        Dim strSelect As String = ""
        Dim myRows() As dsRep.SymptomeRow = Nothing
        Dim arrNodes() As TreeNode
        Dim SOMNode As TreeNode
        Dim SymptomOFMedRow As dsRep.SymptomeOFMedikamentRow
        Dim myKT As Boolean = False

        'nur wenn Text neu ist oder Körperteil weiterverfolgen
        If strText.Equals(SympRow.Text, StringComparison.CurrentCulture) Then
            ' Returns False without changes when the text is equal under a case-sensitive culture
            ' comparison and either both body parts are absent or KTRow is the very same row
            ' object. Equal text with KTRow Nothing, while the symptom has a body part, continues,
            ' and KTRow then falls back to the current body part below.
            If SympRow.KoerperTeileRow Is Nothing And KTRow Is Nothing Then
                'nothing to do here
                Exit Function
            ElseIf Not KTRow Is Nothing Then
                If KTRow Is SympRow.KoerperTeileRow Then
                    'nothing to do here
                    Exit Function
                End If
            End If
        End If

        ' A Nothing KTRow means the current body part is kept. After this line, Nothing means the
        ' symptom has no body part, which yields the IS NULL filter.
        If KTRow Is Nothing Then
            'find existing Symptom
            KTRow = SympRow.KoerperTeileRow
        End If

        ' The text is trimmed before the check, so whitespace-only text counts as empty, and the
        ' trimmed text is what gets stored and shown in nodes.
        If Not strText Is Nothing Then
            strText = strText.Trim
            If strText = "" Then Throw New ApplicationException("frmMain.UpdateSymptomTextLeerstring als Text für Symptom nicht erlaubt!")
        Else
            Throw New ApplicationException("frmMain.UpdateSymptomTextNullstring als Text für Symptom nicht erlaubt!")
        End If

        Try
            CaseSensitiv = _clsdbRep.CaseSensitive
            ' For example, text "y" with body part 3 gives "Text = <quoted y> AND KoerperTeilID =
            ' 3". Select filters the in-memory Symptome table.
            strSelect = "Text = " & MakeFitForQueryP(strText, False) & _
                        " AND KoerperTeilID " & _
                        CStr(If(IsNothing(KTRow), "IS NULL", "= " & CStr(KTRow.ID)))

            gStatus = "frmMain.UpdateSymptomText qry: " & strSelect
            myRows = CType(_clsdbRep.Symptome.Select(strSelect), dsRep.SymptomeRow())
            eIndex = myRows.GetUpperBound(0)

            ' SympR becomes a merge target only when exactly one other row has this text and body
            ' part. A match on SympRow itself counts as no conflict.
            Select Case eIndex
                Case 0
                    SympR = myRows(0)
                    If SympR Is SympRow Then
                        SympR = Nothing
                    End If
                Case Is > 0
                    Throw New ApplicationException("Symp double! " & strSelect)
                Case Is < 0
                    SympR = Nothing
            End Select

            ' With no conflict, the row is renamed in place. Its ID stays the same, so existing
            ' node keys stay valid and only node texts change in the loop below. An open
            ' frmSymptome gets the new text too.
            If SympR Is Nothing Then
                Try
                    gStatus = "frmMain.UpdateSymptomText SympRow.Text = " & strText
                    SympRow.Text = strText
                    gStatus = "frmMain.UpdateSymptomText SympRow.KoerperTeileRow = " & If(IsNothing(KTRow), "Nothing", CStr(KTRow.ToString))
                    If Not KTRow Is SympRow.KoerperTeileRow Then
                        SympRow.KoerperTeileRow = KTRow
                    End If
                    myKT = True
                    If FormLoaded(GetType(frmSymptome).Name) Then _frmSymptome.UpdateSymptText(strText, SympRow.ID)
                Catch ex As ConstraintException
                    Throw New ApplicationException("frmMain.UpdateSymptomTextConstraint exception!", ex)
                End Try
            End If

            ' Every node of a link row gets the new text. The first node found becomes Selnode
            ' when the caller passed none.
            For Each SymptomOFMedRow In SympRow.GetSymptomeOFMedikamentRows
                arrNodes = tvMed.Nodes.Find("Med" & CStr(SymptomOFMedRow.MedikamentID) & "Sympt" & CStr(SymptomOFMedRow.SymptomID) & "SOM" & CStr(SymptomOFMedRow.ID), True)
                If UBound(arrNodes) = 0 Then
                    SOMNode = arrNodes(0)
                    If Selnode Is Nothing Then
                        Selnode = SOMNode
                    End If
                    SOMNode.Text = strText
                ElseIf UBound(arrNodes) < 0 Then
                    SOMNode = Nothing
                Else
                    Throw New ApplicationException("frmMain.UpdateSymptomText Double Symp Node: Med" & CStr(SymptomOFMedRow.MedikamentID) & "Sympt" & CStr(SymptomOFMedRow.SymptomID) & "SOM" & CStr(SymptomOFMedRow.ID))
                End If

                ' When merging, each link row is repointed to the target, and its node's key and
                ' Tag are rebuilt to match. For example, with symptom 10 merged into 12, node
                ' "Med5Sympt10SOM40" becomes "Med5Sympt12SOM40".
                If SympR IsNot Nothing Then
                    Try
                        SymptomOFMedRow.SymptomID = SympR.ID
                        If SOMNode IsNot Nothing Then
                            SOMNode.Name = "Med" & CStr(SymptomOFMedRow.MedikamentID) & "Sympt" & CStr(SymptomOFMedRow.SymptomID) & "SOM" & CStr(SymptomOFMedRow.ID)
                            SOMNode.Tag = SympR
                        End If
                    Catch ex As ConstraintException
                        ' The handler expects the medication to already have a link row to SympR.
                        ' It selects that row and, if the node about to go is Selnode, moves
                        ' Selnode to that row's node. It then removes the node and deletes the
                        ' link row. Both (0) indexes require that row and its node to exist.
                        If SOMNode IsNot Nothing AndAlso SOMNode Is Selnode Then
                            Dim SomR As dsRep.SymptomeOFMedikamentRow = _
                                CType(_clsdbRep.SymptomeOFMedikament.Select("MedikamentID = " & CStr(SymptomOFMedRow.MedikamentID) & " AND SymptomID = " & CStr(SympR.ID))(0), dsRep.SymptomeOFMedikamentRow)
                            Selnode = tvMed.Nodes.Find("Med" & CStr(SomR.MedikamentID) & "Sympt" & CStr(SomR.SymptomID) & "SOM" & CStr(SomR.ID), True)(0)
                        End If
                        If SOMNode IsNot Nothing Then SOMNode.Remove()
                        SymptomOFMedRow.Delete()
                        myKT = True
                        SOMNode = Nothing
                    Catch ex As Exception
                        Throw New ApplicationException("frmMain.UpdateSymptomText Error changing SOMRow.SymptomID!", ex)
                    End Try
                End If
            Next

            ' Once every link has been moved or dropped, the old symptom row is deleted and taken
            ' out of an open frmSymptome. The self-match was already cleared above, so SympR
            ' differs from SympRow here.
            If SympR IsNot Nothing Then
                If SympR IsNot SympRow Then
                    If FormLoaded(GetType(frmSymptome).Name) Then _frmSymptome.RemoveSymptNode(SympRow.ID)
                    SympRow.Delete()
                    myKT = True
                End If
            End If

        Catch ex As Exception
            myKT = False
            Throw New ApplicationException("frmMain.UpdateSymptomText Error!", ex)
        Finally
        End Try

        ' Any rename, merge or deletion flags an open frmAddSympt that the data changed.
        If myKT Then
            If FormLoaded(GetType(frmAddSympt).Name) Then _frmAddSympt.blnDatabaseChanged = True
        End If

        UpdateSymptomText = myKT

    End Function
    ''' <summary>
    ''' Expects a symptom node as built by addnewSympNode: Tag holds a SymptomeRow and the parent
    ''' group's Tag a KoerperTeileRow, otherwise CType throws. Selnode is passed ByRef so a merge
    ''' can redirect the caller's selection.
    ''' </summary>
    Private Function UpdateSymptomTextFromNode(ByRef Selnode As TreeNode, ByVal strText As String) As Boolean
        '   ************************************************************************************
        Dim SympR As dsRep.SymptomeRow
        Dim KTRow As dsRep.KoerperTeileRow

        SympR = CType(Selnode.Tag, dsRep.SymptomeRow)
        KTRow = CType(Selnode.Parent.Tag, dsRep.KoerperTeileRow)
        UpdateSymptomTextFromNode = UpdateSymptomText(SympR, strText, KTRow, Selnode)

    End Function
    '******************************************************************************
    Private Sub UpdateSympNodes(ByRef SymptID As Integer, ByRef strText As String, Optional ByRef OldSymptID As Integer = 0, Optional ByRef dTrans As SQLiteTransaction = Nothing, Optional ByVal CommandBehavior As CommandBehavior = CommandBehavior.CloseConnection)
        '   ************************************************************************************
        gStatus = "frmMain.UpdateSympNodes Start"
        ' Reader rows are fetched for OldSymptID when it is non-zero, otherwise for SymptID. Each
        ' row's MedikamentID, SymptomID and ID rebuild the same node key that addnewSympNode uses.
        Dim drL As SQLiteDataReader = Nothing
        Dim ActionNodes() As TreeNode
        Dim ClsJobNode As TreeNode

        Try
            If OldSymptID = 0 Then
                drL = _clsdbRep.GetDataReaderLSOMBySymptID(SymptID, CommandBehavior, dTrans)
            Else
                drL = _clsdbRep.GetDataReaderLSOMBySymptID(OldSymptID, CommandBehavior, dTrans)
            End If
            Do While drL.Read
                'Schleife für alle Oldsymptnodes
                ActionNodes = tvMed.Nodes.Find("Med" & CStr(CInt(drL("MedikamentID"))) & "Sympt" & CStr(CInt(drL("SymptomID"))) & "SOM" & CStr(CInt(drL("ID"))), True)
                ' A row without a node is skipped, one node is updated, and several nodes throw.
                If UBound(ActionNodes) = 0 Then
                    'Symptom wurde nur geaendert. Alter Node existiert
                    ClsJobNode = ActionNodes(0)
                ElseIf UBound(ActionNodes) < 0 Then
                    'Symptom neu. Kein Node ab hier sind alle "Med" noch gleich, nur das Symptom aendert sich
                    ClsJobNode = Nothing
                Else
                    Throw New ApplicationException("frmMain.UpdateSympNodes Double Symp Node: Med" & CInt(drL("MedikamentID")) & "Sympt" & CInt(drL("SymptomID")) & "SOM" & CInt(drL("ID")))
                End If

                If ClsJobNode IsNot Nothing Then
                    ClsJobNode.Text = strText
                    'Symptomwechsel
                    If OldSymptID <> 0 Then
                        ' On a symptom change, checks whether a node with the new symptom and the
                        ' same link ID already exists. If none does, the old node is renamed and
                        ' retagged; if one does, the old node is removed; if more exist, it
                        ' throws.
                        ActionNodes = tvMed.Nodes.Find("Med" & CStr(CInt(drL("MedikamentID"))) & "Sympt" & CStr(SymptID) & "SOM" & CStr(CInt(drL("ID"))), True)
                        If UBound(ActionNodes) < 0 Then
                            ClsJobNode.Name = "Med" & CStr(CInt(drL("MedikamentID"))) & "Sympt" & CStr(SymptID) & "SOM" & CStr(CInt(drL("ID")))
                            ClsJobNode.Tag = SymptID
                        ElseIf UBound(ActionNodes) = 0 Then
                            ClsJobNode.Remove()
                            ClsJobNode = Nothing
                        Else
                            Throw New ApplicationException("frmMain.UpdateSympNodes Double entry in Treeview for Med" & CInt(drL("MedikamentID")) & "Sympt" & CStr(SymptID) & "SOM" & CInt(drL("ID")))
                        End If
                    End If
                End If
            Loop
        Catch ex As Exception
            Throw New ApplicationException("frmMain.UpdateSympNodes Error!", ex)
        Finally
            ' Finally closes the reader even after an exception. Whether the connection closes too
            ' depends on the CommandBehavior handed to the reader call, which is CloseConnection
            ' by default.
            If Not drL Is Nothing Then
                drL.Close()
                drL = Nothing
                ClsJobNode = Nothing
            End If
        End Try

    End Sub

#End Region


End Class
