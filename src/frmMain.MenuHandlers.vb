' Menu and tree-view handlers for the main form. Each one turns the selected tree node (mSelNode)
' into a data row by its ImageIndex and then calls the repository object _clsdbRep or another
' form. They share form state: mSelNode, Initialized, _qryLeit and _qrySympt. Most handlers first
' write their name into gStatus, so the error handler can report how far the work got. Option
' Compare Text makes the plain string comparisons and Like patterns below case-insensitive, for
' example "UNDEFMED1" Like "undefMed*".
Option Compare Text
Imports System.Data.SQLite
Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' WithEvents lets the Handles clauses below attach to these items. The two comparison-mode
    ''' items are kept as a pair, with exactly one of them checked by their click handlers.
    ''' </summary>
    Public WithEvents mnuFavorites As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuSettingsVglFast As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuSettingsVglSlow As System.Windows.Forms.ToolStripMenuItem

    ''' <summary>
    ''' Adds the medication behind the selected node to the favorites menu. The walk up the tree
    ''' depends on node kind: a medication node (4) is the row itself, nodes 2 and 3 sit one level
    ''' below it, nodes 6 and 7 two levels, and a symptom (5) three levels. A database node (1), an
    ''' unknown kind or no selection only shows a message.
    ''' </summary>
    Public Sub mnuFavAdd_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuFavAdd.Click

On Error GoTo ErrHandler
gStatus = "frmMain.mnuFavAdd_Click Start"

Dim Med As dsRep.MedikamenteRow
Dim mnu As clsMenu
Dim Favorite As dsRep.FavoritesRow
If Not mSelNode Is Nothing Then

Select Case mSelNode.ImageIndex
    Case 2 'Leitsymptom
        Med = mSelNode.Parent.Tag
    Case 1 'database
        Med = Nothing
        MsgBox(GetLang("NoMedSel", "Es wurde kein Medikament ausgewählt", "general"))
    Case 3 'Folder
        Med = mSelNode.Parent.Tag
    Case 7 'KoerperTeilchen
        ' Both branches take the grandparent, so an undefMed node resolves exactly like a named
        ' one.
        If mSelNode.Name Like "undefMed*" Then
            Med = mSelNode.Parent.Parent.Tag
        Else
            Med = mSelNode.Parent.Parent.Tag
        End If
    Case 6 'Leitsymptom
        Med = mSelNode.Parent.Parent.Tag
    Case 4 'Medikamente
        Med = mSelNode.Tag
    Case 5 'Symptom
        Med = CType(mSelNode.Parent.Parent.Parent.Tag, dsRep.MedikamenteRow)
    Case Else
        Med = Nothing
        MsgBox(GetLang("NoMedSel", "Es wurde kein Medikament ausgewählt", "general"))
End Select
If Not Med Is Nothing Then
    ' The favorite row is inserted with no folder and then attached to the menu. Its key is
    ' "FavFldr0Med" plus the medication ID, e.g. ID 42 gives "FavFldr0Med42", and it uses image 4.
    Favorite = _clsdbRep.InsertFavorite(Nothing, Med)
    mnu = Me.colMenus.Items("mnuFavorites").addMenu(Med.Name, Favorite, Nothing, Med, "FavFldr0Med" & Med.ID, 4)
End If
Else
MsgBox(GetLang("NoMedSel", "Es wurde kein Medikament ausgewählt", "general"))
End If

Exit Sub
' The error text is logged, then shown with Abort/Retry/Ignore. Only Abort ends the program
' through End. There is no Resume, so the other two choices just leave the Sub.
ErrHandler: 
   Dim strAll, s As String
    s = "Status: " & gStatus & "" & vbNewLine & "Fehler in frmMain.mnuFavAdd_Click" & vbNewLine & _
            MakeErrText(Err())
    strAll = s
    My.Application.Log.WriteEntry(s, TraceEventType.Error)
    gStatus = "xxxErrHandler"
    
    mnu = Nothing
    If MsgBox(strAll, MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.Critical, "Fehler! in Programmversion " & APPVersion()) = MsgBoxResult.Abort Then End
End Sub


    ''' <summary>
    ''' Creates a favorites folder from a name the user types. InputBox returns "" on Cancel, so no
    ''' row or menu is made then. The submenu key is "FavFldr" plus the new row ID, e.g. ID 7 gives
    ''' "FavFldr7", and it uses image 3. The new submenu and folder row then go to
    ''' InsertStandardItems.
    ''' </summary>
    Public Sub mnuFavAddFolder_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuFavAddFolder.Click

        On Error GoTo ErrHandler
gStatus = "frmMain.mnuFavAddFolder_Click Start"
        Dim txt As String, Favorite As dsRep.FavFolderRow, mnu As clsMenu
        Dim mnuNew As clsMenu
        txt = InputBox(GetLang("Name", "Name", "general"), GetLang("Folder", "Ordner", "general"))
        If txt <> "" Then
            Favorite = _clsdbRep.InsertFavFolder(txt, Nothing)
            mnu = Me.colMenus.Items("mnuFavorites")

            mnuNew = mnu.InsertSubMenu(txt, Nothing, Favorite, Nothing, "FavFldr" & Favorite.ID, 3)

            InsertStandardItems(mnuNew, Favorite)

        End If

        Exit Sub
ErrHandler: 
        Dim strAll, s As String
        s = "Status: " & gStatus & "" & vbNewLine & "Fehler in frmMain.mnuFavAddFolder_Click" & vbNewLine & _
                MakeErrText(Err())
        strAll = s
        My.Application.Log.WriteEntry(s, TraceEventType.Error)
        gStatus = "xxxErrHandler"

        mnu = Nothing
        If MsgBox(strAll, MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.Critical, "Fehler! in Programmversion " & APPVersion()) = MsgBoxResult.Abort Then End

    End Sub

    Public Sub mnuFileOpenDatabase_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuFileOpenDatabase.Click
        Dim s As String
        On Error GoTo ErrHandler
gStatus = "frmMain.mnuFileOpenDatabase_Click Start"
        ' The file name is cleared first, so a cancelled dialog leaves "" and the block below is
        ' skipped instead of reopening the last file.
        cdlg1Open.FileName = ""
        cdlg1Open.InitialDirectory = My.Application.Info.DirectoryPath
        cdlg1Open.ShowDialog()

        If cdlg1Open.FileName <> "" Then
            ' Dir returns "" for a path that does not exist, so a typed name with no file behind
            ' it is ignored.
            If Dir(cdlg1Open.FileName) <> "" Then

                ' Pending changes are saved before OpenDatabase, so they are written to the
                ' database that is being left.
                _clsdbRep.SaveChanges(True, True, "", "")
                OpenDatabase(cdlg1Open.FileName)
                ' The add forms are flagged so that they reload from the new database. Under Mono a
                ' hidden dialog is no longer among the open forms, so they are flagged either way.
                _frmAddLS.blnDatabaseChanged = True
                _frmAddSympt.blnDatabaseChanged = True
                ' The symptoms form gets mCon as it stands after OpenDatabase has run.
                _frmSymptome.Connection = mCon

                ' Initialized is reset so InitFav can set it. If it is still False afterwards, the
                ' medication tree is rebuilt here, sorted by NAME ASC, and the flag is set.
                Initialized = False
                InitFav()
                If Not Initialized Then
                    Me.initTreeviewT(Me.tvMed, False, "", "", "NAME ASC", False, False, False)
                    Initialized = True
                End If
                If _frmSymptome.Visible Then _frmSymptome.RefreshTreeview()

            End If
        End If

        Exit Sub
ErrHandler: 
   s = "Status: " & gStatus & "" & vbNewLine & "Fehler in frmMain.mnuFileOpenDatabase_Click" & vbNewLine & _
            MakeErrText(Err())
    My.Application.Log.WriteEntry(s, TraceEventType.Error)
    gStatus = "xxxErrHandler"
    If MsgBox(s, MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.Critical, "Fehler! in Programmversion " & APPVersion()) = MsgBoxResult.Abort Then End
    
    
    End Sub

    Public Sub mnuImportDB_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuImportDB.Click
        ' The import form receives the repository object before it is shown, and it is shown
        ' modeless.
        _frmImportDB.lclsDBRep = Me._clsdbRep
        _frmImportDB.Show()
    End Sub

''' <summary>
''' Only medication nodes (image 4) have properties. Any other node kind raises a custom error that
''' lands in ErrHandler and its message box, and no selection does nothing.
''' </summary>
Public Sub mnuProp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuProp.Click, mnuC_Properties.Click
On Error GoTo ErrHandler
gStatus = "frmMain.mnuProp_Click Start"
If Not mSelNode Is Nothing Then
	Select Case mSelNode.ImageIndex
		Case 4
		Dim Med As dsRep.MedikamenteRow
		Dim SelMed As TreeNode
		Med = mSelNode.Tag
		' The node is held in SelMed, so the label written after the edit dialog goes to the node
		' selected when it opened, even if mSelNode changes meanwhile.
		SelMed = mSelNode
		_frmAddMed.editMedikament(Med)
		EnableForms()
		SelMed.Text = Med.Name
	Case Else
		Err.Raise(-2147220115, "frmMain.mnuProp_Click", "Selektierter Node had keine Eigenschaften")
	End Select
End If
Exit Sub
ErrHandler: 
   Dim strAll, s As String
    s = "Status: " & gStatus & "" & vbNewLine & "Fehler in frmMain.mnuProp_Click" & vbNewLine & _
            MakeErrText(Err())
    strAll = s
    My.Application.Log.WriteEntry(s, TraceEventType.Error)
    gStatus = "xxxErrHandler"
    
    If MsgBox(strAll, MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.Critical, "Fehler! in Programmversion " & APPVersion()) = MsgBoxResult.Abort Then End
    
End Sub

    Public Sub mnuRefresh_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuRefresh.Click, mnuC_Refresh.Click
        On Error GoTo ErrHandler
gStatus = "frmMain.mnuRefresh_Click Start"

        ' Only the database root node (image 1) triggers a full reload. With no selection, reading
        ' ImageIndex fails and control goes to ErrHandler.
        If mSelNode.ImageIndex = 1 Then
            Me.initTreeviewT(Me.tvMed, False, "", "", "NAME ASC", False, False, False)
        End If
        Exit Sub
ErrHandler: 
   Dim strAll, s As String
    s = "Status: " & gStatus & "" & vbNewLine & "Fehler in frmMain.mnuRefresh_Click" & vbNewLine & _
            MakeErrText(Err())
    strAll = s
    My.Application.Log.WriteEntry(s, TraceEventType.Error)
    gStatus = "xxxErrHandler"
    
    If MsgBox(strAll, MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.Critical, "Fehler! in Programmversion " & APPVersion()) = MsgBoxResult.Abort Then End

    End Sub

    Public Sub mnuRename_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuRename.Click, mnuC_Rename.Click
        On Error GoTo ErrHandler
gStatus = "frmMain.mnuRename_Click Start"

        ' This only starts label editing; the new text is checked and stored in
        ' tvMed_AfterLabelEdit. Unlike the other handlers, a failure here is passed to RaiseError
        ' instead of a message box.
        Me.tvMed.SelectedNode.BeginEdit()
        Exit Sub
ErrHandler: 
        Dim s As String
        s = "Status: " & gStatus & " //" & "Fehler in frmMain.mnuRename_Click" & _
                MakeErrText(Err())
    gStatus = "xxxErrHandler"
        RaiseError(-2147220120, s, APPVersion())
    End Sub

    Public Sub mnuSearch2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuSearch2.Click
        gStatus = "frmMain.mnuSearch2_Click Start"


        ' The search dialog is modal, so EnableForms runs only after it closes. This handler has
        ' no error trap.
        _frmSearch2.ShowDialog()
        EnableForms()
    End Sub
    Public Sub mnuSearchText_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuSearchText.Click
        On Error GoTo ErrHandler
        gStatus = "frmMain.mnuSearchText_Click Start"
        _frmSearchText.Search()
        EnableForms()
        Exit Sub
ErrHandler: 
    Dim strAll, s As String
    s = "Status: " & gStatus & "" & vbNewLine & "Fehler in frmMain.mnuSearchText_Click" & vbNewLine & _
            MakeErrText(Err())
    strAll = s
    My.Application.Log.WriteEntry(s, TraceEventType.Error)
    gStatus = "xxxErrHandler"
    
    If MsgBox(strAll, MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.Critical, "Fehler! in Programmversion " & APPVersion()) = MsgBoxResult.Abort Then End

    End Sub

    Public Sub mnuSettingsVglFast_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuSettingsVglFast.Click
        Me.mnuSettingsVglFast.Checked = True
        Me.mnuSettingsVglSlow.Checked = False
        ' Both flags are written to the registry through SaveSetting under "nordevel"/"Settings"
        ' as the strings "True" and "False", so the stored pair always matches the menu checks.
        SaveSetting("nordevel", "Settings", "mnuSettingsVglFast", CStr(True))
        SaveSetting("nordevel", "Settings", "mnuSettingsVglSlow", CStr(False))
    End Sub


    Public Sub mnuSettingsVglSlow_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuSettingsVglSlow.Click
        Me.mnuSettingsVglFast.Checked = False
        Me.mnuSettingsVglSlow.Checked = True
        SaveSetting("nordevel", "Settings", "mnuSettingsVglFast", CStr(False))
        SaveSetting("nordevel", "Settings", "mnuSettingsVglSlow", CStr(True))
    End Sub

    Public Sub mnuSymptome_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuSymptome.Click
        On Error GoTo ErrHandler
gStatus = "frmMain.mnuSymptome_Click Start"
        ' The symptoms tree is filtered by SQL only when auto-select is on, Selected is True and
        ' at least one of the two queries is non-empty. Otherwise the form is shown with its
        ' current tree.
        If Me.mnuAutoSelectSymptoms.Checked Then
            If Selected Then
                If _qryLeit <> "" Or _qrySympt <> "" Then
                    _frmSymptome.mnuQueryOn.Checked = True
                    _frmSymptome.InitTreeviewBySQL(_qryLeit, _qrySympt)
                End If
            End If
        End If

        _frmSymptome.Show()
        _frmSymptome.WindowState = System.Windows.Forms.FormWindowState.Normal
        ' The window is placed against the right edge of the main form, e.g. Left 100 and Width
        ' 800 give x = 900. BoundsSpecified.Location makes the 0, 0 size arguments be ignored.
        _frmSymptome.SetBounds(Me.Left + Me.Width, Me.Top, 0, 0, BoundsSpecified.Location)
        _frmSymptome.BringToFront()

        Exit Sub
ErrHandler: 
   Dim strAll, s As String
    s = "Status: " & gStatus & "" & vbNewLine & "Fehler in frmMain.mnuSymptome_Click" & vbNewLine & _
            MakeErrText(Err())
    strAll = s
    My.Application.Log.WriteEntry(s, TraceEventType.Error)
    gStatus = "xxxErrHandler"
    
    If MsgBox(strAll, MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.Critical, "Fehler! in Programmversion " & APPVersion()) = MsgBoxResult.Abort Then End

    End Sub

    ''' <summary>
    ''' Validates and stores a renamed tree node by its kind. A Nothing label means the edit ended
    ''' without a change, and text equal to the old one (compared case-sensitively by
    ''' CurrentCulture) is cancelled with no data work. Database, folder and image-2 nodes raise
    ''' errors, which the outer Catch turns into a cancelled edit plus HandleError.
    ''' </summary>
    Private Sub tvMed_AfterLabelEdit(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.NodeLabelEditEventArgs) Handles tvMed.AfterLabelEdit
Dim OldText As String
	Dim txt As String
	
	txt = eventArgs.Label
	gStatus = "frmMain.tvMed_AfterLabelEdit Start"
	
	If txt Is Nothing Then
		eventArgs.CancelEdit = True
Exit Sub
	Else
		mSelNode = eventArgs.Node
		If txt.Equals(mSelNode.Text, StringComparison.CurrentCulture) Then
			eventArgs.CancelEdit = True
Exit Sub
		End If
	End If
	
	Try 
		If Not mSelNode Is Nothing Then
			Select Case mSelNode.ImageIndex
				
				Case 2
			Err.Raise(-2147220139, "frmMain.tvMed_AfterLabelEdit", "ErrfrmMain_tvMed_AfterLabelEditLeitsymptomnoteditable")
Exit Sub
				
				Case 1
			Err.Raise(-2147220138, "frmMain.tvMed_AfterLabelEdit", "ErrfrmMain_tvMed_AfterLabelEditfolderDatabaseNoteditable")
Exit Sub
				
				Case 3
			Err.Raise(-2147220140, "frmMain.tvMed_AfterLabelEdit", "Foldernoteditable")
Exit Sub
				
				
				Case 5
				' Symptom text may be at most 255 characters. The node text is set before the
				' update and OldText is kept so every failure path can put the label back.
				If txt.Length < 256 Then
					OldText = mSelNode.Text
					mSelNode.Text = txt
					Dim Sym As dsRep.SymptomeRow = mSelNode.Tag
					' The prompt only appears when the upper bound is above 0, that is with at
					' least two linked rows, and it shows the upper bound, e.g. 3 rows show 2.
					' With fewer rows CancelEdit keeps its default False and the update goes ahead
					' without asking.
					If Sym.GetSymptomeOFMedikamentRows.GetUpperBound(0) > 0 Then
						If MsgBox(System.String.Format(GetLang("updateallequalsympt", "Alle gleichlautenden Symptome updaten ({0})", "general"), Sym.GetSymptomeOFMedikamentRows.GetUpperBound(0)), MsgBoxStyle.YesNo, My.Application.Info.Title) = MsgBoxResult.Yes Then
							eventArgs.CancelEdit = False
						Else
							eventArgs.CancelEdit = True
						End If
					End If
					
					If eventArgs.CancelEdit = False Then
						Try 
							
							' If storing the text fails, the edit is cancelled and the old label
							' restored before HandleError, and the comparison step is skipped.
							UpdateSymptomTextFromNode(mSelNode, txt)
						Catch ex As Exception
							eventArgs.CancelEdit = True
							mSelNode.Text = OldText
							HandleError(ex, "frmMain.tvMed_AfterLabelEdit")
							Return
						End Try
						' Comparison medications need the parent node. Without a parent the
						' exception goes to the outer Catch, which cancels the edit.
						If Not mSelNode.Parent Is Nothing Then
							addVergleichsMedikamenteToSymptom(mSelNode)
						Else
							Throw New System.ApplicationException("frmMain.tvMed_AfterLabelEdit mSelnode.Parent is nothing!")
						End If
					Else
						eventArgs.CancelEdit = True
						mSelNode.Text = OldText
						Return
					End If
				Else
					MsgBox(GetLang("TextTooLong", "Der Text ist zu lang! Bitte kürzen!", "general"))
					eventArgs.CancelEdit = True
					Return
				End If
	Case 7
                    ' Names here may have at most 50 characters, and nodes whose name matches
                    ' "undefMed*" cannot be renamed.
                    If Len(txt) > 50 Then
                        MsgBox(GetLang("NameTooLong", "Der Name ist zu lang! Bitte kürzen!", "general"))
                        eventArgs.CancelEdit = True
                        Exit Sub
                    End If
                    If mSelNode.Name Like "undefMed*" Then
                        Err.Raise(-2147220131, "frmMain.tvMed_AfterLabelEdit", "Edit nicht möglich")
                        Exit Sub
                    End If

                    UpdateKoerperTeil(mSelNode.Tag, txt, eventArgs.CancelEdit)
		
	   Case 6
				If Len(txt) > 255 Then
					MsgBox(GetLang("TextTooLong", "Der Text ist zu lang! Bitte kürzen!", "general"))
					eventArgs.CancelEdit = True
Exit Sub
				End If
                    ' CancelEdit is passed into the update and read back afterwards, so comparison
                    ' medications are added only when it is still False.
                    UpdateLeitsymptom(mSelNode, txt, eventArgs.CancelEdit)
                    If Not eventArgs.CancelEdit Then
                        addVergleichsmedikamenteToLS(mSelNode)
                    End If

                Case 4
                    ' Medication names may be up to 1000 characters. Assigning the name can throw
                    ' a ConstraintException from the DataSet, for example a rejected duplicate,
                    ' which shows the message and cancels the edit without going to HandleError.
                    If Len(txt) > 1000 Then
                        MsgBox(GetLang("NameTooLong", "Der Name ist zu lang! Bitte kürzen!", "general"))
                        eventArgs.CancelEdit = True
                        Exit Sub
                    End If

                    Try
                        Dim row As dsRep.MedikamenteRow = mSelNode.Tag
                        row.Name = txt
                    Catch ex As System.Data.ConstraintException
                        MsgBox(ex.Message)
                        eventArgs.CancelEdit = True
                        Exit Try
                    End Try
                ' Any other node kind keeps its old label.
                Case Else
                    eventArgs.CancelEdit = True
            End Select
        Else
            Err.Raise(-2147220133, "frmMain.tvMed_AfterLabelEdit", "Node not selected")
        End If
    Catch ex As Exception
        eventArgs.CancelEdit = True
        HandleError(ex, "frmMain.tvMed_AfterLabelEdit")
    End Try
End Sub

   
End Class
