Option Compare Text
Option Strict Off
Option Explicit On

Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Creates the favourites menu collection and hands every sub-form this window, its symptom
    ''' window and its database. Runs again whenever a new clsDBRep is opened.
    ''' </summary>
    Private Sub InitClasses()
        ' Runs on load and again for each newly opened clsDBRep. colMenus is rebuilt on mnuMain,
        ' then each sub-form below gets the current _clsdbRep, so none of them keeps writing to a
        ' previous database. _frmAddMed and _frmEditFav get only the database, no window
        ' references.
        colMenus = New clscolMenus(mnuMain)
        ' The symptom window gets the database, the connection and the main, search and add forms,
        ' so it can open and update them alongside this window.
        _frmSymptome._clsdbRep = _clsdbRep
        _frmSymptome.Connection = mCon
        _frmSymptome.lfrmMain = Me
        _frmSymptome.lfrmSRLSS = _frmSRLSS
        _frmSymptome.lfrmSearch = _frmSearch
        _frmSymptome.lfrmAddSympt = _frmAddSympt
        _frmSymptome.lfrmAddLS = _frmAddLS
        _frmAddLS.lfrmMain = Me
        _frmAddLS.lfrmSymptome = _frmSymptome
        _frmAddLS.lclsDBRep = _clsdbRep
        _frmAddMed.lclsDBRep = _clsdbRep
        _frmAddSympt.lfrmMain = Me
        _frmAddSympt.lfrmSymptome = _frmSymptome
        _frmAddSympt.lclsDBRep = _clsdbRep
        _frmEditFav.lclsDBRep = _clsdbRep
        _frmImportDB.lfrmMain = Me
        _frmImportDB.lfrmSymptome = _frmSymptome
        _frmImportDB.lclsDBRep = _clsdbRep
        _frmImportDBMDB.lfrmMain = Me
        _frmImportDBMDB.lfrmSymptome = _frmSymptome
        _frmImportDBMDB.lclsDBRep = _clsdbRep
        _frmImportText.lfrmMain = Me
        _frmImportText.lfrmSymptome = _frmSymptome
        _frmImportText.lclsDBRep = _clsdbRep
        _frmSRLSS.lfrmMain = Me
        _frmSRLSS.lclsDBRep = _clsdbRep
        _frmSearch.lfrmMain = Me
        _frmSearch.lfrmSymptome = _frmSymptome
        _frmSearch.lfrmAddSympt = _frmAddSympt
        _frmSearch.lfrmAddLS = _frmAddLS
        _frmSearch.lclsDBRep = _clsdbRep
        _frmSearch2.lfrmMain = Me
        _frmSearch2.lfrmAddSympt = _frmAddSympt
        _frmSearch2.lfrmAddLS = _frmAddLS
        _frmSearch2.lclsDBRep = _clsdbRep
        _frmSearchText.lfrmMain = Me
        _frmSearchText.lclsDBRep = _clsdbRep
    End Sub

    ''' <summary>
    ''' Rebuilds the favourites menu and the whole tree from the database and keeps the selected
    ''' node in view.
    ''' </summary>
    Friend Sub RefreshTreeView()
        ' Also runs whenever the symptom window raises DatabaseChanged, so the favourites menu and
        ' the tree are rebuilt together.
        InitFav()
        initTreeviewT(tvMed, True, "", "", "NAME ASC", False, False, False)
    End Sub

    ''' <summary>
    ''' Adds the node of a remedy with its leading symptoms and symptoms under the root, built as
    ''' initTreeviewT builds it, and returns it.
    ''' </summary>
    Private Function addExistingMedNode(ByRef Med As dsRep.MedikamenteRow) As TreeNode
        Dim MedNode As TreeNode
        Dim SNode As TreeNode
        ' The key is "Med" plus the row ID; remedy 12 gets "Med12". ImageIndex 4 is the mark that
        ' MedRowOfNode climbs to, so every remedy node must carry it.
        MedNode = _RootNode.Nodes.Add("Med" & Med.ID, Med.Name) ' Medikamenteknoten eintragen
        MedNode.Tag = Med
        MedNode.ImageIndex = 4

        ' The folder key becomes "LeitsymptomeMed12" for remedy 12. tvMed_DragOver recognises
        ' sources under a remedy by parent names starting with "LeitsymptomeMed". The Tag holds
        ' the remedy row, so drops onto the folder find the remedy.
        SNode = MedNode.Nodes.Add("Leitsymptome" & MedNode.Name, GetLang("CardSympt", "Leitsymptome", "general"))
        SNode.Tag = Med
        SNode.ImageIndex = 2
        addLeitsymptomeT(SNode, Med) 'add Leitsymptome

        ' The key becomes "SymptomeMed12" for remedy 12. tvMed_DragOver checks a symptom's
        ' grandparent for this prefix, because symptoms sit one level lower, under a body part
        ' node.
        SNode = MedNode.Nodes.Add("Symptome" & MedNode.Name, GetLang("Sympt", "Symptome", "general"))
        If SNode Is Nothing Then
            Err.Raise(-2147220100, "frmMain.initTreeview", "Could not add SymptNOde to " & MedNode.Name)
        Else
            SNode.ImageIndex = 3
            SNode.Tag = Med

            addSymptomeT(SNode, Med) 'add Symptome
        End If
        Return MedNode
    End Function

    ''' <summary>
    ''' Adds the node of a new remedy, with the leading symptom and symptom link given, and
    ''' selects it.
    ''' </summary>
    Private Sub addNewMedNode(ByRef MedRow As dsRep.MedikamenteRow, ByRef LSOMRow As dsRep.LeitsymptomeOfMedikamentRow, ByRef SOMRow As dsRep.SymptomeOFMedikamentRow)
        gStatus = "frmMain.addNewMedNode Start"
        Try
            ' The complete subtree is built first, and then the optional new links are added into
            ' it. Any failure is rethrown with this method's name and the original exception as
            ' InnerException.
            Dim MedNode As TreeNode = addExistingMedNode(MedRow)
            If LSOMRow IsNot Nothing Then addNewLsNode(MedNode, LSOMRow)
            If SOMRow IsNot Nothing Then addnewSympNode(SOMRow)
            MedNode.EnsureVisible()
            tvMed.SelectedNode = MedNode
        Catch ex As Exception
            Throw New ApplicationException("frmMain.addNewMedNode Error!", ex)
        End Try
    End Sub

    '*************************************************************************
    Public Sub RemoveSymptomNodes(ByRef SymptRow As dsRep.SymptomeRow)
        '*************************************************************************
        gStatus = "frmMain.RemoveSymptomNodes Start"
        Dim nodes() As TreeNode
        Try
            ' There is one node per link of this symptom to a remedy, so each link row is looked
            ' up separately.
            For Each SOMrow As dsRep.SymptomeOFMedikamentRow In SymptRow.GetSymptomeOFMedikamentRows
                ' The key is "Med" & remedy ID & "Sympt" & symptom ID & "SOM" & link ID; remedy 3,
                ' symptom 7 and link 20 give "Med3Sympt7SOM20". True searches the whole tree. No
                ' match gives an empty array with UBound -1, so nothing happens. One match is
                ' removed, and more than one throws.
                nodes = tvMed.Nodes.Find("Med" & CStr(SOMrow.MedikamentID) & "Sympt" & CStr(SymptRow.ID) & "SOM" & CStr(SOMrow.ID), True)
                If UBound(nodes) = 0 Then
                    nodes(0).Remove()
                ElseIf UBound(nodes) > 0 Then
                    Throw New ApplicationException("frmMain.RemoveSymptomNodesNode double: Med" & CStr(SOMrow.MedikamentID) & "Sympt" & CStr(SymptRow.ID) & "SOM" & CStr(SOMrow.ID))
                End If
            Next
        Catch ex As Exception
            Throw New ApplicationException("frmMain.RemoveSymptomNodes Error!", ex)
        End Try
    End Sub

    ''' <summary>
    ''' The remedy a node belongs to: the Tag of the remedy node it lies under.
    ''' </summary>
    Private Function MedRowOfNode(ByVal Node As TreeNode) As dsRep.MedikamenteRow
        ' Precondition: Node is a remedy node or lies under one. Above the root, Parent is Nothing
        ' and reading ImageIndex throws.
        Do Until Node.ImageIndex = 4
            Node = Node.Parent
        Loop
        Return CType(Node.Tag, dsRep.MedikamenteRow)
    End Function


    ''' <summary>
    ''' One handler serves both the main menu and the context menu entry. What is added depends on
    ''' the kind of the selected node.
    ''' </summary>
    Private Sub mnuAdd_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuAdd.Click, mnuC_add.Click
        On Error GoTo ErrHandler
        gStatus = "frmMain.mnuAdd_Click Start"
        Dim stMessage As String = ""
        Dim drLs As dsRep.LeitsymptomeRow
        Dim drSympt As dsRep.SymptomeRow
        Dim drKT As dsRep.KoerperTeileRow = Nothing

        If mSelNode Is Nothing Then Exit Sub
        ' 2 is the leading-symptom folder and 6 a leading symptom, 3 the symptom folder, 7 a body
        ' part and 5 a symptom, 1 the database root.
        Select Case mSelNode.ImageIndex
            Case 1
                mnuAddMed_Click(eventSender, eventArgs)
            Case 2, 6
                drLs = _frmAddLS.AddLS(stMessage)
                If drLs IsNot Nothing Then
                    ' mSelNode, either the folder or a leading symptom, is passed as the target
                    ' node. The link is made for the remedy above it. When AddLS returns Nothing,
                    ' nothing is inserted.
                    addNewLsNode(mSelNode, _clsdbRep.InsertLeitsymptomIntoLSOM(drLs, MedRowOfNode(mSelNode)))
                End If
            Case 3, 5, 7
                ' The body part is preset from the selection. Body part node 7 gives its own row,
                ' and symptom 5 gives its parent's row. On folder 3 drKT stays Nothing.
                If mSelNode.ImageIndex = 7 Then
                    drKT = CType(mSelNode.Tag, dsRep.KoerperTeileRow)
                ElseIf mSelNode.ImageIndex = 5 Then
                    drKT = CType(mSelNode.Parent.Tag, dsRep.KoerperTeileRow)
                End If
                drSympt = _frmAddSympt.AddSymp(drKT)
                If drSympt IsNot Nothing Then
                    addnewSympNode(_clsdbRep.insertSymptomIntoSofMed(drSympt, MedRowOfNode(mSelNode)))
                End If
            Case Else
                ' Under On Error GoTo, Err.Raise jumps to ErrHandler, which shows this text to the
                ' user.
                Err.Raise(ErrfrmMain_mnuAdd_ClickElse, "frmMain.mnuAdd_Click", GetLang("AddNotPossible", "Hier kann nichts hinzugefügt werden!", "general"))
        End Select
        Exit Sub
ErrHandler:
        ' The entry is logged with the last gStatus. Abort ends the whole program with End. Retry
        ' and Ignore both just leave the handler, because there is no Resume.
        Dim stErr As String = "Status: " & gStatus & vbCrLf & "Fehler in frmMain.mnuAdd_Click" & vbCrLf & MakeErrText(Err)
        My.Application.Log.WriteEntry(stErr, TraceEventType.Error)
        gStatus = "xxxErrHandler"
        If MsgBox(stErr, MsgBoxStyle.Critical + MsgBoxStyle.AbortRetryIgnore, "Fehler! in Programmversion " & APPVersion()) = MsgBoxResult.Abort Then End
    End Sub

    Private Sub mnuDelete_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuDelete.Click, mnuC_Delete.Click
        On Error GoTo ErrHandler
        gStatus = "frmMain.mnuDelete_Click Start"
        If mSelNode Is Nothing Then Exit Sub
        Dim Node As TreeNode = mSelNode
        ' The root raises an error that goes through ErrHandler. Node kind 8 is ignored without a
        ' message.
        If Node.ImageIndex = 1 Then
            Err.Raise(ErrfrmMain_mnuDelete_ClickDatabaseNotDeletable, "frmMain.mnuDelete_Click", GetLang("DatabaseNotDeletable", "Die Datenbank kann nicht gelöscht werden!", "general"))
        End If
        If Node.ImageIndex = 8 Then Exit Sub
        If MsgBox(String.Format(GetLang("ReallyDelete", "{0} wirklich löschen?", "general"), Node.Text), MsgBoxStyle.YesNo) <> MsgBoxResult.Yes Then Exit Sub
        ' The remedy is looked up before the Select for every node kind, so the node must lie
        ' under a remedy node.
        Dim MedRow As dsRep.MedikamenteRow = MedRowOfNode(Node)
        ' The rows are marked deleted in the DataSet; the database changes when it is saved.
        Select Case Node.ImageIndex
            Case 4
                _clsdbRep.DeleteMedikament(MedRow)
            Case 2
                _clsdbRep.DeleteLeitsymptomeOfMedikament(MedRow)
            Case 6
                _clsdbRep.DeleteLeitSymptomFromLSOM(CType(Node.Tag, dsRep.LeitsymptomeRow), MedRow)
            Case 3
                _clsdbRep.DeleteSymptomeOfMedikament(MedRow)
            Case 7
                _clsdbRep.DeleteSymptomeOfKoerperTeilFromSOM(MedRow, CType(Node.Tag, dsRep.KoerperTeileRow))
            Case 5
                _clsdbRep.DeleteSymptomFromSOM(CType(Node.Tag, dsRep.SymptomeRow), MedRow)
        End Select
        ' Folders stay and lose their entries; every other node goes.
        If Node.ImageIndex = 2 Or Node.ImageIndex = 3 Then
            ' Folders 2 and 3 delete every link of their kind for the remedy. The folder node
            ' itself stays, so later additions still have a place.
            Node.Nodes.Clear()
        Else
            Node.Remove()
        End If
        Exit Sub
ErrHandler:
        Dim stErr As String = "Status: " & gStatus & vbCrLf & "Fehler in frmMain.mnuDelete_Click" & vbCrLf & MakeErrText(Err)
        My.Application.Log.WriteEntry(stErr, TraceEventType.Error)
        gStatus = "xxxErrHandler"
        If MsgBox(stErr, MsgBoxStyle.Critical + MsgBoxStyle.AbortRetryIgnore, "Fehler! in Programmversion " & APPVersion()) = MsgBoxResult.Abort Then End
    End Sub

    Private Sub frmMain_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' CloseCanceled becomes True when SaveChanges returns False. Other windows read this flag
        ' afterwards.
        CloseCanceled = False
        If _clsdbRep IsNot Nothing Then
            CloseCanceled = Not _clsdbRep.SaveChanges(False, True, "", "")
        End If
        ' The first window closes its child windows too; one that stays open keeps it open.
        For Each frm As frmMain In New List(Of frmMain)(FrmsMain)
            If CloseCanceled Then Exit For
            frm.Close()
            ' Close runs the child's own FormClosing, which sets its CloseCanceled. Reading it
            ' afterwards tells whether that child stayed open.
            CloseCanceled = frm.CloseCanceled
        Next
        e.Cancel = CloseCanceled
        ' Only the top window, the one without _Parent, sets gShutdown, and only if nothing was
        ' cancelled.
        If _Parent Is Nothing And Not CloseCanceled Then gShutdown = True
    End Sub

    Private Sub frmMain_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' After the sub-forms close, a child window detaches itself from its parent's list and
        ' from the parent's window menu entry given by Number.
        CloseForms()
        If _Parent IsNot Nothing Then
            _Parent.FrmsMain.Remove(Me)
            _Parent.RemoveMNUWindow(Number)
        End If
    End Sub

    Private Sub frmMain_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' The tree fills the client area below the menu strip.
        tvMed.SetBounds(0, mnuMain.Top + mnuMain.Height, ClientRectangle.Width, ClientRectangle.Height - (mnuMain.Top + mnuMain.Height))
    End Sub

    Private Sub _frmSymptome_DatabaseChanged() Handles _frmSymptome.DatabaseChanged
        RefreshTreeView()
    End Sub

    Private Sub mnuAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAbout.Click
        ' The default instance is shown. Its Load translates only the first time, because
        ' blnTranslated records that it was already done.
        frmInfo.ShowDialog()
    End Sub

End Class
