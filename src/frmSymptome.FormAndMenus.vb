' Manages the symptom tree view of the form: it fills, extends and prunes a three-level tree of
' lead symptoms, body parts and their symptoms, and it persists the menu options between sessions.
' Node keys follow fixed prefixes ("LS", "KT", "Sympt" plus the row ID, and "undefMed"), and the
' image index marks the node kind; the add, delete and remove routines locate nodes through these
' keys and dispatch on these indexes. mSelNode holds the node the menus act on, and the add
' routines also move it. New nodes are inserted in alphabetical order instead of rebuilding the
' tree, while the duplicate cleanups rebuild it with initTreeview. Option Compare Text makes the
' string comparisons and Like tests here case-insensitive.
Option Compare Text

Imports System.Data.SQLite
Imports System.ComponentModel
Imports Nordevel.net.T.SQLITE.My.Resources
Imports VB = Microsoft.VisualBasic
Imports System.Collections.ObjectModel

Partial Friend Class frmSymptome
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Raised without arguments after duplicate symptoms have been deleted, so that listeners can
    ''' reload their own data.
    ''' </summary>
    Public Event DatabaseChanged As DatabaseChangedEventHandler

    ''' <summary>
    ''' Adds an "undefMed" child under SNode and lists under it the symptoms that qrySympt returns
    ''' and that have no body part; qrySympt must already end in a WHERE condition, because only an
    ''' AND clause is attached.
    ''' </summary>
    Private Sub AddSymptomeUndefinedQuery(ByRef SNode As TreeNode, ByVal qrySympt As String)
        Dim lFirst As Boolean
        Dim dr As SQLiteDataReader
        Dim r As dsRep.SymptomeRow

        Dim i As Integer
        Dim qry As String = ""
        Dim un As TreeNode
        Dim kNode As TreeNode
        Dim SelSymp As String = ""

        dr = Nothing
        lFirst = True
        ' CompareMethod.Text finds "ORDER BY" in any letter case, so the extra condition goes
        ' before the sort clause instead of after it.
        i = InStr(1, qrySympt, "Order By", CompareMethod.Text)
        If i <> 0 Then
            ' Example: for "SELECT ID FROM Symptome WHERE X=1 Order By Text", the text up to "X=1
            ' " is kept, the NULL test is added, and "Order By Text" follows unchanged.
            qry = VB.Left(qrySympt, i - 1) _
                & " AND KoerperTeilID is NULL " _
                & VB.Right(qrySympt, Len(qrySympt) - i + 1)
        Else
            qry = qrySympt & " AND KoerperTeilID is NULL "
        End If
        Try
            gStatus = "frmSymptomeAddSymptomeUndefinedQuery qry: " & qry
            ' CloseConnection ties the connection to the reader, so closing the reader in Finally
            ' also releases the connection, including on the early Exit Sub.
            dr = _clsdbRep.GetReader(qry, CommandBehavior.CloseConnection, Nothing)
            ' A checked state is restored when the key "undefMed" was remembered in
            ' _colCheckedNodes.
            un = SNode.Nodes.Add("undefMed", GetLang("undef", "undefiniert", "general"))
            If _colCheckedNodes.ContainsKey(un.Name) Then
                un.Checked = True
            End If
            ' A Nothing Tag marks this node as the undefined group; addnewSympNode relies on this
            ' to skip it when sorting body parts, and mnuDelete_Click then passes this Nothing Tag
            ' on.
            un.Tag = Nothing
            un.ImageIndex = 7
            If dr.HasRows Then
                Do While dr.Read
                    r = _clsdbRep.Symptome.FindByID(CInt(dr("ID")))
                    ' With auto-select on, symptoms that are already checked are left out of the
                    ' tree and out of _colSelSympt; with it off, every returned row is added.
                    If Not lAutoSelect OrElse Not _colCheckedSympt.Contains(r) Then
                        _colSelSympt.Add(r)
                        kNode = un.Nodes.Add("Sympt" & r.ID, r.Text)
                        kNode.Tag = r
                        kNode.ImageIndex = 5
                    End If
                Loop
                Exit Sub
            Else
                qry = "Text = 'AKZB794'"
            End If
        Finally
            If dr IsNot Nothing Then
                dr.Close()
                dr = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Runs only when the form really closes, because FormClosing hides it on a user close; the
    ''' menu states are written as "True"/"False" for frmSymptome_Load to read back with CBool.
    ''' </summary>
    Private Sub frmSymptome_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SaveSetting("nordevel", "Settings", "autoselectNarrow", CStr(mnuAutoSelectNarrow.Checked))
        SaveSetting("nordevel", "Settings", "autoselectWide", CStr(mnuAutoSelectWide.Checked))
        SaveSetting("nordevel", "Settings", "QueryModeWide", CStr(mnuQueryModeWide.Checked))
        SaveSetting("nordevel", "Settings", "AutoQueryAnd", CStr(mnuAutoQueryAnd.Checked))
        SaveSetting("nordevel", "Settings", "AutoQueryOr", CStr(mnuAutoQueryOr.Checked))

        ' Drops the shared reference to the form, so that a later use builds a new instance.
        mfrmMain = Nothing
    End Sub

    Private Sub frmSymptome_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Closing by the user only hides the form, so the tree and the selection stay as they are;
        ' the form really closes when gShutdown is set or for another close reason.
        If e.CloseReason = System.Windows.Forms.CloseReason.UserClosing And Not gShutdown Then
            e.Cancel = True
            Me.Hide()

        End If

    End Sub

    ''' <summary>
    ''' Left empty, so e.Cancel stays False and the help button behaves as it would without a
    ''' handler.
    ''' </summary>
    Private Sub frmSymptome_HelpButtonClicked(ByVal sender As Object, ByVal e As CancelEventArgs) Handles Me.HelpButtonClicked


    End Sub

    Private Sub frmSymptome_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles Me.HelpRequested

    End Sub


    Private Sub frmSymptome_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim conTrue As Boolean = True
        gStatus = "frmSymptome.Form_Load Start"
        ' Each option falls back to the given default when no setting has been stored yet.
        mnuQueryModeWide.Checked = CBool(GetSetting("nordevel", "Settings", "QueryModeWide", CStr(True)))
        ' Xor with True negates, so the narrow query mode is always the opposite of the wide mode.
        mnuQueryModeNarrow.Checked = mnuQueryModeWide.Checked Xor conTrue
        mnuAutoSelectWide.Checked = CBool(GetSetting("nordevel", "Settings", "autoselectWide", CStr(True)))
        mnuAutoSelectNarrow.Checked = CBool(GetSetting("nordevel", "Settings", "autoselectNarrow", CStr(False)))

        mnuAutoQueryAnd.Checked = CBool(GetSetting("nordevel", "Settings", "AutoQueryAnd", CStr(True)))
        mnuAutoQueryOr.Checked = CBool(GetSetting("nordevel", "Settings", "AutoQueryOr", CStr(False)))
        tvSympt.ShowNodeToolTips = False
        Me.ContextMenuStrip = Nothing
        Me.ContextMenu = Nothing
        ' Marks the form as not yet activated, so that the work keyed to bActivated is still
        ' pending.
        bActivated = False

    End Sub

    Private Sub frmSymptome_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Resize
        On Error GoTo ErrHandler
        gStatus = "frmSymptome.Form_Resize Start"

        Dim TVTop As Integer
        TVTop = MainMenu1.Top + MainMenu1.Height
        ' Places the tree directly below the menu and lets it fill the rest of the client area in
        ' width and height.
        With tvSympt
            .SetBounds(1, _
                    MainMenu1.Top + MainMenu1.Height, _
                    Me.ClientRectangle.Width, _
                    Me.ClientRectangle.Height - (MainMenu1.Top + MainMenu1.Height))
        End With
        Exit Sub
' Abort ends the whole application; Retry and Ignore both log the error and leave the layout as it
' is.
ErrHandler:
        Dim stErr As String = "Status: " & gStatus & vbCrLf _
            & "Fehler in frmSymptome.Form_Resize" & vbCrLf _
            & MakeErrText(Err)
        If MsgBox(stErr, MsgBoxStyle.Critical + MsgBoxStyle.AbortRetryIgnore, _
                    "Fehler! in Programmversion " & APPVersion) = MsgBoxResult.Abort Then
            End
        End If
        My.Application.Log.WriteEntry(stErr, TraceEventType.Error)
        gStatus = "xxxErrHandler"
    End Sub


    ''' <summary>
    ''' Rebuilds the whole tree from the database.
    ''' </summary>
    Public Sub DatabaseChanged_Renamed()
        initTreeview(tvSympt, True, "", "")
    End Sub


    ''' <summary>
    ''' Serves both the main menu and the context menu; the kind of the selected node, read from its
    ''' image index, decides whether a lead symptom or a symptom is added.
    ''' </summary>
    Public Sub mnuAdd_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuAdd.Click, CMenu_Add.Click
        On Error GoTo ErrHandler
        gStatus = "frmSymptome.mnuAdd_Click Start"
        Dim stSuchMuster As String = ""
        Dim stTmp As String = ""
        Dim drLs As dsRep.LeitsymptomeRow = Nothing
        Dim drSympt As dsRep.SymptomeRow = Nothing
        Dim drKT As dsRep.KoerperTeileRow = Nothing
        Dim stMessage As String = ""

        If mSelNode Is Nothing Then Exit Sub
        Select Case mSelNode.ImageIndex
            Case 2
                drLs = _frmAddLS.AddLS(stMessage)
                addNewLsNode(drLs)
            Case 1, 4
                'Do Nothing
            Case 3
                ' Image 3 adds a symptom without a body part, because drKT is still Nothing here.
                drSympt = _frmAddSympt.AddSymp(drKT)
                addnewSympNode(drSympt)
            Case 5
                ' A symptom node sits under its body part node, whose Tag holds the body part row
                ' that the new symptom receives.
                drKT = CType(mSelNode.Parent.Tag, dsRep.KoerperTeileRow)
                drSympt = _frmAddSympt.AddSymp(drKT)
                ' Moves the selection two levels up, from the symptom past its body part, before
                ' the new node is placed.
                mSelNode = mSelNode.Parent.Parent
                addnewSympNode(drSympt)
            Case 7
                ' For the undefined group the Tag is Nothing, so the new symptom gets no body
                ' part.
                drKT = CType(mSelNode.Tag, dsRep.KoerperTeileRow)
                drSympt = _frmAddSympt.AddSymp(drKT)
                mSelNode = mSelNode.Parent  'now doing with parent to select only
                addnewSympNode(drSympt)
            Case 6
                drLs = _frmAddLS.AddLS(stMessage)
                addNewLsNode(drLs)
        End Select
        Exit Sub
ErrHandler:
        Dim stErr As String = "Status: " & gStatus & vbCrLf _
            & "Fehler in frmSymptome.mnuAdd_Click" & vbCrLf _
            & MakeErrText(Err)
        If MsgBox(stErr, MsgBoxStyle.Critical + MsgBoxStyle.AbortRetryIgnore, _
                    "Fehler! in Programmversion " & APPVersion) = MsgBoxResult.Abort Then
            End
        End If
        ' Clears the selection after an error, so that the next menu action cannot reuse a node in
        ' an unknown state.
        mSelNode = Nothing
        My.Application.Log.WriteEntry(stErr, TraceEventType.Error)
        gStatus = "xxxErrHandler"
    End Sub


    ''' <summary>
    ''' Removes the node of one lead symptom; ID is only read.
    ''' </summary>
    Public Sub RemoveLSNode(ByRef ID As Integer)
        On Error GoTo ErrHandler
        gStatus = "frmSymptome.RemoveLSNode Start"

        If tvSympt.Nodes.Count <= 0 Then Exit Sub

        Dim foundnodes As TreeNode() = tvSympt.Nodes.Find("LS" & ID, True)
        ' GetUpperBound is -1 for no match and 0 for exactly one; a duplicate key raises an error,
        ' which On Error sends to ErrHandler.
        Select Case foundnodes.GetUpperBound(0)
            Case 0
                foundnodes(0).Remove()
            Case -1
                gStatus = "frmSymptome.RemoveLSNode LSNode " & ID & " not found!"
            Case Else
                Throw New ApplicationException(" LSNode " & ID & " double!")
        End Select

        Exit Sub
ErrHandler:
        Dim stErr As String = "Status: " & gStatus & " //Fehler in frmSymptome.RemoveLSNode" _
                    & MakeErrText(Err)
        gStatus = "xxxErrHandler"
        RaiseError(-2147219916, stErr, APPVersion)

    End Sub

    ''' <summary>
    ''' Shows a lead symptom row in the tree: an existing node only gets the new name, a missing one
    ''' is inserted alphabetically under the "Leitsymptome" node, and the result is then selected.
    ''' </summary>
    Public Sub addNewLsNode(ByRef LSRow As dsRep.LeitsymptomeRow)
        On Error GoTo ErrHandler
        gStatus = "frmSymptome.addNewLsNode Start"

        If LSRow Is Nothing Or tvSympt.Nodes.Count = 0 Then Exit Sub

        Dim lsNode As TreeNode
        Dim nNode As TreeNode
        Dim lsParentNode As TreeNode
        ' Indexing an empty Find result fails; Resume Next swallows that, so lsParentNode stays
        ' Nothing and the next test reports the missing node.
        On Error Resume Next
        lsParentNode = tvSympt.Nodes.Find("Leitsymptome", True)(0)
        On Error GoTo ErrHandler
        If lsParentNode Is Nothing Then
            Throw New ApplicationException("frmSymptome.addNewLsNodeLeitsymptome Node not found!")
        End If
        Dim foundnodes As TreeNode() = lsParentNode.Nodes.Find("LS" & LSRow.ID, True)
        Select Case foundnodes.GetUpperBound(0)
            Case 0
                lsNode = foundnodes(0)
            Case -1
                lsNode = Nothing
            Case Else
                Throw New ApplicationException("frmSymptome.addNewLsNodeNode double LS" & LSRow.ID)
        End Select

        If lsNode Is Nothing Then
            If lsParentNode.GetNodeCount(False) > 0 Then
                nNode = lsParentNode.FirstNode
                ' Walks forward while the new name sorts after the current sibling. Example: for
                ' "Angst", "Kopf", "Zorn", the name "Mut" stops at "Zorn" and goes before it,
                ' while "Zweifel" reaches the end and goes after "Zorn".
                While UCase(LSRow.Name) > UCase(nNode.Text)
                    If nNode.NextNode Is Nothing Then
                        Exit While
                    Else
                        nNode = nNode.NextNode
                    End If
                End While
                ' The test is repeated because the loop also ends at the last sibling, where the
                ' new name may still sort after it.
                If UCase(LSRow.Name) > UCase(nNode.Text) Then
                    lsNode = nNode.Parent.Nodes.Insert(nNode.Index + 1, "LS" & LSRow.ID, LSRow.Name, 6)
                    lsNode.Tag = LSRow
                Else
                    lsNode = nNode.Parent.Nodes.Insert(nNode.Index, "LS" & LSRow.ID, LSRow.Name, 6)
                    lsNode.Tag = LSRow
                End If
            Else
                lsNode = lsParentNode.Nodes.Add("LS" & LSRow.ID, LSRow.Name, 6)
                lsNode.Tag = LSRow
            End If
        Else
            lsNode.Text = LSRow.Name
        End If

        lsNode.EnsureVisible()
        ' Selecting the node also scrolls it into view and makes it the current tree selection.
        tvSympt.SelectedNode = lsNode

        Exit Sub

ErrHandler:
        ' Clears the local references before RaiseError passes the error on to the caller.
        lsParentNode = Nothing
        lsNode = Nothing
        nNode = Nothing
        Dim stErr As String = "Status: " & gStatus & " //Fehler in frmSymptome.addNewLsNode" _
                    & MakeErrText(Err)
        gStatus = "xxxErrHandler"
        RaiseError(-2147219933, stErr, APPVersion)

    End Sub


    ''' <summary>
    ''' Shows a symptom row in the tree: it finds or creates the body part node (or uses the
    ''' undefined group), then finds or creates the symptom node, both in alphabetical order, and
    ''' scrolls it into view; errors go to HandleError.
    ''' </summary>
    Public Sub addnewSympNode(ByVal sympRow As dsRep.SymptomeRow)
        gStatus = "frmSymptome.addnewSympNode Start"

        If sympRow Is Nothing Or tvSympt.Nodes.Count < 1 Then Exit Sub

        Try
            Dim ktNode As TreeNode
            Dim nNode As TreeNode
            If sympRow.IsKoerperTeilIDNull Then
                ' Symptoms without a body part go under the undefined group; if that node is
                ' missing, the index fails and the error reaches HandleError.
                ktNode = tvSympt.Nodes.Find("undefMed", True)(0)
            Else
                Dim foundnodes As TreeNode() = tvSympt.Nodes.Find("KT" & sympRow.KoerperTeilID, True)
                Select Case foundnodes.GetUpperBound(0)
                    Case 0
                        ktNode = foundnodes(0)
                    Case -1
                        ktNode = Nothing
                    Case Else
                        ktNode = Nothing
                        Throw New ApplicationException("KTNODE double! KT: " & sympRow.KoerperTeilID)
                End Select

                ' The "Symptome" node becomes the new selection as a side effect, but only on this
                ' branch.
                mSelNode = tvSympt.Nodes.Find("Symptome", True)(0)

                If ktNode Is Nothing Then
                    ' With at most one child, the new body part is simply appended.
                    If mSelNode.GetNodeCount(False) > 1 Then
                        nNode = mSelNode.FirstNode
                        ' The undefined group has no Tag and stays first, so the sorting starts at
                        ' the next sibling.
                        If IsNothing(nNode.Tag) Then  'this should be the undefined node
                            nNode = nNode.NextNode
                        End If

                        While UCase(sympRow.KoerperTeileRow.Name) > UCase(nNode.Text)
                            If nNode.NextNode Is Nothing Then
                                Exit While
                            Else
                                nNode = nNode.NextNode
                            End If
                        End While
                        ' Needed because the loop also stops at the last sibling; the body part
                        ' node gets the "KT" key and image 7 that mnuDelete_Click dispatches on.
                        If UCase(sympRow.KoerperTeileRow.Name) > UCase(nNode.Text) Then
                            ktNode = nNode.Parent.Nodes.Insert(nNode.Index + 1, "KT" & sympRow.KoerperTeilID, sympRow.KoerperTeileRow.Name, 7)
                            ktNode.Tag = sympRow.KoerperTeileRow
                        Else
                            ktNode = nNode.Parent.Nodes.Insert(nNode.Index, "KT" & sympRow.KoerperTeilID, sympRow.KoerperTeileRow.Name, 7)
                            ktNode.Tag = sympRow.KoerperTeileRow
                        End If
                    Else
                        ktNode = mSelNode.Nodes.Add("KT" & sympRow.KoerperTeilID, sympRow.KoerperTeileRow.Name, 7)
                        ktNode.Tag = sympRow.KoerperTeileRow
                    End If
                End If
            End If 'sympRow.IsKoerperTeilIDNull
            ktNode.EnsureVisible()
            Dim symptomeNode As TreeNode
            Dim foundsymptnodes As TreeNode() = tvSympt.Nodes.Find("Sympt" & sympRow.ID, True)
            Select Case foundsymptnodes.GetUpperBound(0)
                Case 0
                    symptomeNode = foundsymptnodes(0)
                Case -1
                    symptomeNode = Nothing
                Case Else
                    Throw New ApplicationException("Node Sympt " & sympRow.ID & " double!")
            End Select
            ' An existing symptom node is left unchanged (its text is not updated) and is only
            ' made visible.
            If symptomeNode Is Nothing Then
                If ktNode.GetNodeCount(False) > 0 Then
                    nNode = ktNode.FirstNode
                    ' Same sorted insertion as for body parts, here between the symptoms of one
                    ' body part.
                    While UCase(sympRow.Text) > UCase(nNode.Text)
                        If nNode.NextNode Is Nothing Then
                            Exit While
                        Else
                            nNode = nNode.NextNode
                        End If
                    End While
                    If UCase(sympRow.Text) > UCase(nNode.Text) Then
                        symptomeNode = nNode.Parent.Nodes.Insert(nNode.Index + 1, "Sympt" & sympRow.ID, sympRow.Text, 5)
                        symptomeNode.Tag = sympRow
                    Else
                        symptomeNode = nNode.Parent.Nodes.Insert(nNode.Index, "Sympt" & sympRow.ID, sympRow.Text, 5)
                        symptomeNode.Tag = sympRow
                    End If
                Else
                    symptomeNode = ktNode.Nodes.Add("Sympt" & sympRow.ID, sympRow.Text, 5)
                    symptomeNode.Tag = sympRow
                End If

            End If
            symptomeNode.EnsureVisible()
        Catch ex As Exception
            HandleError(ex, "frmSymptome.addnewSympNode")
        End Try
    End Sub

    Public Sub mnuDelDblLS_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuDelDblLS.Click
        On Error GoTo ErrHandler
        gStatus = "frmSymptome.mnuDelDblLS_Click Start"

        ' The wait cursor is reset before the tree is rebuilt from the cleaned data.
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        _clsdbRep.deleteDoubleLS(Nothing)
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        initTreeview(tvSympt, True, "", "")

        Exit Sub
ErrHandler:
        Dim stErr As String = "Status: " & gStatus & vbCrLf _
            & "Fehler in frmSymptome.mnuDelDblLS_Click" & vbCrLf _
            & MakeErrText(Err)
        If MsgBox(stErr, MsgBoxStyle.Critical + MsgBoxStyle.AbortRetryIgnore, _
                    "Fehler! in Programmversion " & APPVersion) = MsgBoxResult.Abort Then
            End
        End If
        My.Application.Log.WriteEntry(stErr, TraceEventType.Error)
        gStatus = "xxxErrHandler"
    End Sub

    Public Sub mnuDelDblSympt_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuDelDblSympt.Click
        On Error GoTo ErrHandler
        gStatus = "frmSymptome.mnuDelDblSympt_Click Start"

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        _clsdbRep.deleteDoubleSympt(Nothing)
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        initTreeview(tvSympt, True, "", "")
        ' Only this cleanup raises DatabaseChanged; removing duplicate lead symptoms only rebuilds
        ' the tree.
        RaiseEvent DatabaseChanged()
        Exit Sub
ErrHandler:
        Dim stErr As String = "Status: " & gStatus _
            & vbCrLf & "Fehler in frmSymptome.mnuDelDblSympt_Click" _
            & vbCrLf & MakeErrText(Err)
        If MsgBox(stErr, MsgBoxStyle.Critical + MsgBoxStyle.AbortRetryIgnore, _
                    "Fehler! in Programmversion " & APPVersion) = MsgBoxResult.Abort Then
            End
        End If
        My.Application.Log.WriteEntry(stErr, TraceEventType.Error)
        gStatus = "xxxErrHandler"
    End Sub


    ''' <summary>
    ''' Serves both the main menu and the context menu; each node kind asks its own confirmation
    ''' before its rows are deleted or reassigned.
    ''' </summary>
    Public Sub mnuDelete_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuDelete.Click, Cmenu_Delete.Click
        On Error GoTo ErrHandler
        gStatus = "frmSymptome.mnuDelete_Click Start"
        If Not mSelNode Is Nothing Then
            Select Case mSelNode.ImageIndex
                Case 2
                    If MsgBox(GetLang("ReallyDelAllLS", "Wirklich alle Leitsymptome löschen?", Me), _
                        MsgBoxStyle.YesNo) = MsgBoxResult.Yes _
                    Then
                        DeleteLeitsymptome(mSelNode)
                    End If
                Case 1, 4
                    'Do Nothing
                Case 3
                    If MsgBox(GetLang("ReallyDelAllSympt", "Wirklich alle Symptome löschen?", Me), MsgBoxStyle.YesNo) = MsgBoxResult.Yes _
                    Then
                        DeleteSymptome(mSelNode)
                    End If
                Case 5
                    If MsgBox(String.Format(GetLang("DelSympt", "Symptom {0} löschen?", Me), mSelNode.Text) _
                    , MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                        DeleteSymptom(mSelNode)
                    End If
                Case 7  'Body part node or the undefined node!
                    ' Like compares without regard to case under Option Compare Text, so the
                    ' undefined group is recognised by its key and not by its image, which it
                    ' shares with the body parts.
                    If mSelNode.Name Like "undefMed*" Then
                        ' An empty undefined group asks nothing and deletes nothing.
                        If mSelNode.GetNodeCount(False) > 0 Then
                            If MsgBox(GetLang("DelAllUndefinedSympt", "Alle undefinierten Symptome löschen?", Me) _
                                   , MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                                DeleteSymptomeOfKoerperTeil(CType(mSelNode.Tag, dsRep.KoerperTeileRow))
                            End If
                        End If
                    Else
                        ' For a real body part the symptoms are not deleted; SetKTNull runs first,
                        ' then the main form is updated with the body part row from the node's
                        ' Tag.
                        If MsgBox(String.Format(GetLang("SetKTUndefined", "KoerperTeil {0} auf undefiniert setzen?", "general"), mSelNode.Text) _
                                    , MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                            SetKTNull(mSelNode)
                            mfrmMain.UpdateKoerperTeil(CType(mSelNode.Tag, dsRep.KoerperTeileRow), "", modArrangeArray.Cancel)
                        End If
                    End If
                Case 6
                    If MsgBox(String.Format(GetLang("DelLS", "Leitsymptom {0} löschen?", "general"), mSelNode.Text) _
                    , MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                        DeleteLeitSymptom(CType(mSelNode.Tag, dsRep.LeitsymptomeRow))
                    End If
            End Select
            ' A deleted node has left the tree and is no longer the selection.
            If mSelNode.TreeView Is Nothing Then mSelNode = Nothing

        End If

        Exit Sub

ErrHandler:
        Dim stErr As String = "Status: " & gStatus & vbCrLf _
            & "Fehler in frmSymptome.mnuDelete_Click" & vbCrLf _
            & MakeErrText(Err)
        If MsgBox(stErr, MsgBoxStyle.Critical + MsgBoxStyle.AbortRetryIgnore, _
                    "Fehler! in Programmversion " & APPVersion) = MsgBoxResult.Abort Then
            End
        End If
        My.Application.Log.WriteEntry(stErr, TraceEventType.Error)
        gStatus = "xxxErrHandler"
    End Sub


End Class
