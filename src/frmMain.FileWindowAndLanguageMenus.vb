' Runs the main window's menu commands and the tree helpers behind them. Two lookups find a
' comparison node in tvMed by its key and then by a two-way text match. Timers drive scrolling,
' hover expansion and hover tooltips, all keyed off the shared fields mSelNode, mHoverNode,
' mHovercount and _lastMouseLocation. The database commands all work through _clsdbRep, and the
' tree is rebuilt after bulk changes. Extra main windows are opened only by the top window, kept
' in FrmsMain and listed in mnuInstances under the key "Fenster N". SympRowExistsException lets a
' thrown error carry the symptom row involved.
Option Compare Text

Imports System.Data.SQLite
Imports Nordevel.net.T.SQLITE.frmSymptome
Imports System.Windows.Forms.TreeView

Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Declared WithEvents so that the Handles clauses for mnuMain.MouseDown and
    ''' ContextMenuStripChanged further down can attach to it.
    ''' </summary>
    Public WithEvents mnuMain As System.Windows.Forms.MenuStrip

    ''' <summary>
    ''' Returns the first child of the node keyed "LeitsymptomeMed" plus MedID whose text, after
    ''' EraseRightDotsEtc and UCase, contains txtVgl or is contained in it. For example, txtVgl
    ''' "KOPF" matches a child reading "KOPFSCHMERZ". It returns Nothing when no child matches, and
    ''' also when the parent node is missing, after showing a message.
    ''' </summary>
    Private Overloads Function FindVglLSNode(ByVal MedID As Integer, ByVal txtVgl As String) As TreeNode

        Dim lNodelst As TreeNode = Nothing
        Dim lNodeActNode As TreeNode = Nothing

        gStatus = "frmMain.FindVglLSNode : " & MedID & txtVgl

        ' Find returns an empty array when no node has the key, so indexing (0) raises an error.
        ' Resume Next swallows that error and leaves lNodelst as Nothing. When several nodes
        ' match, only the first is used.
        On Error Resume Next
        lNodelst = tvMed.Nodes.Find("LeitsymptomeMed" & MedID, True)(0)

        ' Turns the error trap off again, so that later failures in this function are not silently
        ' skipped.
        On Error GoTo 0

        If lNodelst Is Nothing Then
            MsgBox(GetLang("SimileNotVisiblePressRefresh", "Das Vergleichsmedikament ist evtl. nicht sichtbar. " & vbNewLine & "Bitte gehen sie auf aktualisieren", "general"))
            Exit Function
        Else
            lNodeActNode = lNodelst.FirstNode
            ' Cleared here so that it ends up holding either the matched child or Nothing when the
            ' loop runs out of siblings.
            lNodelst = Nothing
        End If

        Dim lLSText As String
        Dim sLSText As String
        While Not (lNodeActNode Is Nothing)

            lLSText = lNodeActNode.Text
            sLSText = UCase(EraseRightDotsEtc(lLSText))

            ' Like is case-insensitive under Option Compare Text, and both operands act as
            ' patterns, so any *, ?, # or [ in either text is read as a wildcard. The
            ' non-short-circuit Or evaluates both tests.
            If sLSText Like "*" & txtVgl & "*" Or txtVgl Like "*" & sLSText & "*" Then

                lNodelst = lNodeActNode
                Exit While
            End If
            lNodeActNode = lNodeActNode.NextNode
        End While

        Return lNodelst
    End Function
    ''' <summary>
    ''' Works like FindVglLSNode, but the parent key is "undefMed" plus MedID when KTRow is Nothing,
    ''' and "Med" plus MedID plus "KT" plus the row's ID otherwise. Exactly one node may carry that
    ''' key: none shows a message and returns Nothing, and more than one throws.
    ''' </summary>
    Private Function FindVglSympNode(ByVal MedID As Integer, _
                               ByRef KTRow As dsRep.KoerperTeileRow, _
                               ByVal txtVgl As String) As TreeNode

        Dim lNodelst() As TreeNode
        Dim lNodelst2 As TreeNode
        Dim lNodeActNode As TreeNode

        If IsNothing(KTRow) Then
            lNodelst = tvMed.Nodes.Find("undefMed" & MedID, True)
        Else
            lNodelst = tvMed.Nodes.Find("Med" & MedID & "KT" & KTRow.ID, True)
        End If
        ' UBound is -1 for the empty array Find returns, 0 for a single hit, and higher for
        ' duplicate keys.
        If UBound(lNodelst) = 0 Then
            lNodeActNode = lNodelst(0)
        ElseIf UBound(lNodelst) < 0 Then
            lNodelst2 = Nothing
            lNodeActNode = Nothing
        Else
            Throw New ApplicationException("FindVglSympNode: Node Double! " & lNodelst(0).Name)
        End If

        If lNodeActNode Is Nothing Then
            MsgBox(GetLang("SimileNotVisiblePressRefresh", "Das Vergleichsmedikament ist evtl. nicht sichtbar. " & vbNewLine & "Bitte gehen sie auf aktualisieren", "general"))
            Exit Function
        Else
            lNodeActNode = lNodeActNode.FirstNode
        End If

        Dim lLSText As String
        Dim sLSText As String
        While Not (lNodeActNode Is Nothing)

            lLSText = lNodeActNode.Text
            sLSText = UCase(EraseRightDotsEtc(lLSText))

            If sLSText Like "*" & txtVgl & "*" Or _
                txtVgl Like "*" & sLSText & "*" Then

                lNodelst2 = lNodeActNode
                Exit While
            End If
            lNodeActNode = lNodeActNode.NextNode
        End While

        ' Stays Nothing when no child matched.
        Return lNodelst2
    End Function

    ''' <summary>
    ''' For m_iScrollDir -1 it sends message 277 with wParam 0 to the tree's window, and for 1 it
    ''' sends it with wParam 1. Any other value sends nothing. The timer stops itself afterwards, so
    ''' each Start gives exactly one step.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        gStatus = "frmMain.Timer1_Tick Start"

        If m_iScrollDir = -1 Then
            SendMessage(tvMed.Handle, 277, 0, 1)
        ElseIf m_iScrollDir = 1 Then
            SendMessage(tvMed.Handle, 277, 1, 1)
        End If

        Timer1.Stop()

    End Sub

    ''' <summary>
    ''' Expands a node the pointer rests on. The first tick only moves the count from 0 to 1. Each
    ''' later tick adds 1 while mHoverNode is the same object as mSelNode, so the count passes 8 on
    ''' the ninth tick. The first child is then scrolled into view, which expands its parent, and
    ''' the timer stops. A node without children keeps the timer counting.
    ''' </summary>
    Private Sub Timer2_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer2.Tick
        gStatus = "frmMain.Timer2_Tick Start"

        If mHovercount = 0 Then
            mHovercount += 1
        ElseIf mHovercount >= 1 Then
            If Not (mHoverNode Is Nothing Or mSelNode Is Nothing) Then
                If mHoverNode Is mSelNode Then
                    mHovercount += 1
                    If mHovercount > 8 Then
                        If Not (mHoverNode.FirstNode Is Nothing) Then
                            mHoverNode.FirstNode.EnsureVisible()
                            mHovercount = 0
                            Timer2.Enabled = False
                        End If
                    End If
                Else
                    ' The hover left the selected node, so the wait is abandoned and the next
                    ' hover starts counting again from zero.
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
    ''' Keeps a single import window, creating a new one only when none exists or the old one was
    ''' closed. The form, symptom window and repository references are passed only at creation.
    ''' </summary>
    Private Sub mnuImportText_Click(sender As System.Object, e As System.EventArgs) Handles mnuImportText.Click
        If _frmImportText Is Nothing OrElse _frmImportText.IsDisposed Then
            _frmImportText = New frmImportText()
            _frmImportText.lfrmMain = Me
            _frmImportText.lfrmSymptome = Me._frmSymptome
            _frmImportText.lclsDBRep = Me._clsdbRep
        End If

        _frmImportText.Show()
        _frmImportText.BringToFront()
    End Sub
    Private Sub LogAnzeigenToolStripMenuItem_Click(ByVal sender As System.Object, _
                                                   ByVal e As System.EventArgs) Handles LogAnzeigenToolStripMenuItem.Click
        frmLog.ShowDialog()
    End Sub

    ''' <summary>
    ''' Two Yes answers are required. The rows that link medications, symptoms, leading symptoms and
    ''' favorites are deleted before the Symptome, LeitSymptome, KoerperTeile, FavFolder and
    ''' Medikamente tables they point to. After that, the in-memory data is cleared, refilled from
    ''' the database and redrawn in the tree.
    ''' </summary>
    Private Sub mnuDelDB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDelDB.Click

        If MessageBox.Show(GetLang("ReallyDeleteAllEntries", "Möchten Sie wirklich alle Einträge in der Datenbank löschen?", Me), _
                           "DeleteDB", _
                           MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.Yes Then
            If MessageBox.Show(GetLang("Really", "Wirklich?", "general"), "DeleteDB", MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.Yes Then
                Me.Cursor = Cursors.WaitCursor
                _clsdbRep.ExecuteCommand("DELETE FROM LeitsymptomeOfMedikament")
                _clsdbRep.ExecuteCommand("DELETE FROM LeitsymptomeOfMedikament")
                _clsdbRep.ExecuteCommand("DELETE FROM SymptomeOfMedikament")
                _clsdbRep.ExecuteCommand("DELETE FROM Favorites")
                _clsdbRep.ExecuteCommand("DELETE FROM Symptome")
                _clsdbRep.ExecuteCommand("DELETE FROM LeitSymptome")
                _clsdbRep.ExecuteCommand("DELETE FROM KoerperTeile")
                _clsdbRep.ExecuteCommand("DELETE FROM FavFolder")
                _clsdbRep.ExecuteCommand("DELETE FROM Medikamente")
                _clsdbRep.Clear()
                _clsdbRep.FillDSREPT()
                RefreshTreeView()
                Me.Cursor = Cursors.Default
            End If
        End If
    End Sub

    Private Sub mnuSaveDB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSaveDB.Click
        _clsdbRep.SaveChanges(False, False)
    End Sub

    ''' <summary>
    ''' Moves mSelNode to the parent of the current selection, or to _RootNode when nothing is
    ''' selected, before the add dialog runs. EnableForms is called whatever the dialog returns. A
    ''' node is added only when a new MedikamenteRow comes back.
    ''' </summary>
    Private Sub mnuAddMed_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAddMed.Click, _
                                                                                                    mnuAddMed2.Click
        If Not (mSelNode Is Nothing) Then
            mSelNode = mSelNode.Parent
        Else
            mSelNode = _RootNode
        End If

        Dim lMedRow As dsRep.MedikamenteRow
        lMedRow = _frmAddMed.AddMedikament()
        EnableForms()
        If Not lMedRow Is Nothing Then
            addNewMedNode(lMedRow, Nothing, Nothing)
        End If
        Exit Sub
    End Sub

    Private Sub frmMain_HelpRequested(ByVal sender As System.Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles Me.HelpRequested

    End Sub

    Private Sub frmMain_HelpButtonClicked(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.HelpButtonClicked

    End Sub

    Private Sub mnuHelpShow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelpShow.Click
        ' Help.HelpNamespace holds the file name chosen in mnuLang_Click. Process.Start opens that
        ' file with the program the shell associates with it.
        Process.Start(System.IO.Path.Combine(My.Application.Info.DirectoryPath, Help.HelpNamespace))
    End Sub

    Private Sub mnuImportDBMDB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuImportDBMDB.Click
        ' The import window is handed this window's repository each time, so it always imports
        ' into the database of the window it was opened from.
        _frmImportDBMDB.lclsDBRep = _clsdbRep
        _frmImportDBMDB.Show()
    End Sub

    Private Sub mnuPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPrint.Click
        ' Mono's print dialog and preview each leave their own controller on PrintDocument1.
        PrintDocument1.PrintController = New Printing.StandardPrintController()
        If PrintDialog1.ShowDialog() = DialogResult.OK Then

            PrintDocument1.Print()
        End If
    End Sub

    Private Sub mnuPageSetup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPageSetup.Click
        PageSetupDialog1.ShowDialog()
    End Sub


    ''' <summary>
    ''' Draws the tree as a single page. tvMed is briefly resized to the page bounds and rendered
    ''' into a bitmap of the same size. That bitmap is drawn at the page origin with pixels as the
    ''' page unit, and the tree's original bounds are then restored. HasMorePages is never set, so
    ''' the document ends after one page.
    ''' </summary>
    Private Sub PrintDocument1_PrintPage(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage
        Dim lBitmap As Bitmap
        Dim Size As Rectangle

        Size = tvMed.Bounds 'rectangle orgsize

        e.Graphics.PageUnit = GraphicsUnit.Pixel

        Dim myRectangle As Rectangle


        myRectangle = e.PageBounds
        tvMed.Bounds = myRectangle

        lBitmap = New Bitmap(e.PageBounds.Width, e.PageBounds.Height, System.Drawing.Imaging.PixelFormat.Format32bppArgb)

        tvMed.DrawToBitmap(lBitmap, myRectangle)

        e.Graphics.DrawImage(lBitmap, New Point(0, 0))

        tvMed.Bounds = Size 'back to original size
    End Sub

    Private Sub mnuPagePreview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPagePreview.Click
        PrintDocument1.PrintController = New Printing.StandardPrintController()
        ' The check keeps a second ShowDialog call off a preview that is already on screen.
        If Not PrintPreviewDialog1.Visible Then PrintPreviewDialog1.ShowDialog()
    End Sub

    ''' <summary>
    ''' Fills the database with random test data. It inserts ten body parts "TestKT0" to "TestKT9"
    ''' and then medications "Med00001" up to the entered count. Each medication gets 5 to 10
    ''' leading symptoms and 5 to 25 symptoms, with names drawn from random numbers so that many
    ''' repeat.
    ''' </summary>
    Private Sub mnuInsertTestData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuInsertTestData.Click
        Dim i As Int32
        Dim iMedCount As Integer
        ' Cancel gives "", which is no number, so nothing is inserted.
        If Not Integer.TryParse(InputBox(GetLang("MedNumber", "Anzahl der Medikamente", Me), "Test", "10"), iMedCount) Then Exit Sub
        Dim arrKT(10) As dsRep.KoerperTeileRow

        Dim lLSRows As dsRep.LeitsymptomeRow
        Dim lMedRow As dsRep.MedikamenteRow
        Dim lMedRows As dsRep.MedikamenteRow()
        Dim lSympRow As dsRep.SymptomeRow
        Dim j As Integer

        Me.Cursor = Cursors.WaitCursor

        Try

            ' Slot 10 stays Nothing. The index Int(Rnd(1) * 11) below ranges over 0 to 10, so
            ' about one symptom in eleven gets no body part.
            For j = 0 To 9 'arrKT can also be indexed with 10, but it is just nothing then
                arrKT(j) = _clsdbRep.InsertKT("TestKT" & j)
            Next
            arrKT(10) = Nothing

            'Medikamente einfügen
            For j = 1 To iMedCount
                ' Lets the window process events during the long loop, which is how mCancel can
                ' become True while it runs.
                My.Application.DoEvents()
                If mCancel Then Exit For
                ' An existing medication with the same generated name is reused rather than
                ' inserted again. Two rows with that name throw.
                lMedRows = _clsdbRep.Medikamente.Select("Name = 'Med" & Format(j, "00000") & "'")
                Select Case lMedRows.GetUpperBound(0)
                    Case -1

                        ' Int(Rnd() + 0.5) is 0 or 1 with about even odds, so each of the four
                        ' flags is True about half the time. The two numeric fields fall between 0
                        ' and 1000.
                        lMedRow = _clsdbRep.Medikamente.AddMedikamenteRow(_clsdbRep.getMaxMedID() + 1, _
                                                            "Med" & Format(j, "00000"), _
                                                            Not (Int(Rnd() + 0.5) = 0), _
                                                            Not (Int(Rnd() + 0.5) = 0), _
                                                            Not (Int(Rnd() + 0.5) = 0), _
                                                            Not (Int(Rnd() + 0.5) = 0), _
                                                            Rnd() * 1000, _
                                                            Rnd() * 1000, _
                                                            "Test")
                    Case 0
                        lMedRow = lMedRows(0)
                    Case Else
                        Throw New ApplicationException("Med " & j & " double!")
                End Select

                'Leitsymptome einfügen
                For i = 1 To CInt(Rnd() * 5) + 5
                    If mCancel Then Exit For
                    lLSRows = _clsdbRep.AddLeitsymptom("TestLS" & Int(Rnd() * iMedCount))
                    _clsdbRep.InsertLeitsymptomIntoLSOM(lLSRows, lMedRow)
                Next


                'Symptome einfügen
                For i = 1 To CInt(Rnd() * 20) + 5
                    If mCancel Then Exit For
                    lSympRow = _clsdbRep.AddSymptomeRow(_clsdbRep.getMaxSymptID() + 1, _
                                                        "TestSympt" & Int(Rnd() * iMedCount * 5), _
                                                        arrKT(Int(Rnd(1) * 11)))
                    _clsdbRep.insertSymptomIntoSofMed(lSympRow, lMedRow)
                Next
            Next
            ' Cancelling keeps the rows already inserted but skips rebuilding the trees. The
            ' Finally block still restores the cursor.
            If mCancel Then Exit Sub
            initTreeviewT(tvMed)
            If FormLoaded("frmSymptome") Then _frmSymptome.RefreshTreeview()
        Catch ex As Exception
            HandleError(ex, "frmMain.mnuInsertTestData_Click")
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' In a child window the call is forwarded to _Parent, so only the top window opens new windows
    ''' and owns the window list. FileName is cleared before the dialog, so cancelling leaves "" and
    ''' nothing opens.
    ''' </summary>
    Protected Sub mnuOpenNewWindow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOpenNewWindow.Click

        gStatus = "frmMain.mnuOpenNewWindow Start"

        Dim lmnuItem As ToolStripItem
        Dim lMainForm As frmMain
        If _Parent IsNot Nothing Then
            _Parent.mnuOpenNewWindow_Click(sender, e)
            Exit Sub
        End If
        Try

            cdlg1Open.CheckFileExists = True
            cdlg1Open.CheckPathExists = True
            cdlg1Open.FileName = ""
            cdlg1Open.InitialDirectory = My.Application.Info.DirectoryPath

            cdlg1Open.ShowDialog()
            If cdlg1Open.FileName <> "" Then

                If DataBaseFileNameExists(cdlg1Open.FileName) Then
                    MsgBox(GetLang("DatabaseExists", "Datenbank wurde bereits geöffnet!", Me))
                    Exit Sub
                End If

                lMainForm = New frmMain()

                ' The new window joins FrmsMain before it is numbered, so the numbering loop below
                ' skips it by reference. With windows 1 and 3 open, for example, it becomes 4.
                FrmsMain.Add(lMainForm)

                With lMainForm
                    ' ParentFrmMain is set before the database is opened and the window
                    ' initialised. Number is one more than the highest number of an open window, so
                    ' the first child is 1 and no two open windows share one.
                    .ParentFrmMain = Me
                    .OpenDatabase(cdlg1Open.FileName)
                    .Number = 1
                    For Each lfrmMain As frmMain In FrmsMain
                        If lfrmMain IsNot lMainForm AndAlso lfrmMain.Number >= .Number Then .Number = lfrmMain.Number + 1
                    Next
                    .initialize()
                    .BringToFront()
                    .InitLang()
                    .Show()
                    ' The title is the translated "Main" directly followed by the number, for
                    ' example "Main2".
                    .Text = GetLang("Main", "Main", "general") & "" & .Number
                End With

                'Fenstermenü fertigstellen!
                lmnuItem = mnuInstances.DropDownItems.Add _
                                          (GetLang("Window", "Fenster ", "general") & lMainForm.Number, _
                                            Nothing, _
                                            AddressOf MnuWindows_Click)
                ' The key uses the fixed text "Fenster " whatever the display language, because
                ' RemoveMNUWindow looks the item up by exactly this name. Tag holds the form that
                ' MnuWindows_Click brings forward.
                lmnuItem.Name = "Fenster " & lMainForm.Number
                lmnuItem.Tag = lMainForm
            End If


        Catch ex As Exception
            HandleError(ex, "frmMain.mnuOpenNewWindow")
        End Try

    End Sub
    ''' <summary>
    ''' Returns True when the file picked in cdlg1Open is this window's own database, or when any
    ''' window in FrmsMain already has FileName open. Under Option Compare Text both comparisons
    ''' ignore case.
    ''' </summary>
    Private Function DataBaseFileNameExists(ByVal FileName As String) As Boolean

        If cdlg1Open.FileName = _clsdbRep.FileName Then
            Return True
        End If

        For Each lfrmMain As frmMain In FrmsMain
            If lfrmMain._clsdbRep.FileName = FileName Then
                Return True
            End If
        Next

        Return False
    End Function
    ''' <summary>
    ''' Every entry added to the window menu stores its frmMain in Tag. This handler reads the form
    ''' from there and shows it.
    ''' </summary>
    Private Sub MnuWindows_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim lmnuItem As ToolStripMenuItem
        Dim lMainForm As frmMain
        lmnuItem = CType(sender, ToolStripMenuItem)
        lMainForm = CType(lmnuItem.Tag, frmMain)
        lMainForm.Show()
        lMainForm.BringToFront()

    End Sub
    ''' <summary>
    ''' Always closes the first entry. The loop moves on only because a closed window leaves
    ''' FrmsMain, so closing must remove the form from that list.
    ''' </summary>
    Private Sub mnuCloseAllWindows_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCloseAllInstances.Click
        Do While FrmsMain.Count > 0
            FrmsMain.Item(0).Close()
            ' A window whose save question was cancelled stays open, and so do the others.
            If FrmsMain.Count > 0 AndAlso FrmsMain.Item(0).CloseCanceled Then Exit Do
        Loop
    End Sub
    ''' <summary>
    ''' The key "Fenster " plus Number must match the Name given to the item in
    ''' mnuOpenNewWindow_Click.
    ''' </summary>
    Public Sub RemoveMNUWindow(ByVal Number As Int32)
        Me.mnuInstances.DropDownItems.Remove(Me.mnuInstances.DropDownItems.Item("Fenster " & Number))
    End Sub

    Private Sub mnuShowParent_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuShowParent.Click
        If _Parent IsNot Nothing Then
            _Parent.Show()
            _Parent.BringToFront()
        End If
    End Sub

    Private Sub mnuCloseWindow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCloseWindow.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Clears all three checks and checks the clicked item, so the three items behave as one
    ''' choice. The tag "New Language" asks for a name. A name that is entered replaces the item's
    ''' tag and text and is stored with SaveSetting, so later clicks use it directly.
    ''' </summary>
    Private Sub mnuLang_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuLangNewLanguage.Click, _
                                                                                                mnuLangGerman.Click, _
                                                                                                mnuLangEnglish.Click
        Dim lItem As ToolStripMenuItem
        lItem = CType(sender, ToolStripMenuItem)
        Dim lLang As String

        mnuLangGerman.Checked = False
        mnuLangEnglish.Checked = False
        mnuLangNewLanguage.Checked = False
        lItem.Checked = True

        If CType(lItem.Tag, String) = "New Language" Then
            lLang = InputBox(GetLang("NewLang", "New Language", Me), GetLang("Lang", "Language", "general"))
            If lLang <> "" Then
                lItem.Tag = lLang
                lItem.Text = lLang
                SaveSetting("nordevel", "Settings", "New Language", lLang)
            End If
        Else
            lLang = CType(lItem.Tag, String)
        End If

        If lLang <> "" Then
            Language = lLang

            ' A top window reloads its own texts and help file. A child window only asks its
            ' parent to reload its texts.
            If ParentFrmMain Is Nothing Then
                InitLang()
                ' German uses "Nordevel.Net.T.chm". Any other language adds its name, e.g.
                ' "English" gives "Nordevel.Net.T.English.chm".
                Help.HelpNamespace = "Nordevel.Net.T." & IIf(Language(True) = "Deutsch", "", Language(True) & ".") & "chm"
            Else
                ParentFrmMain.InitLang()

            End If
        End If
    End Sub
    Private Sub mnuImportLang_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuImportLang.Click
        frmImportLang.ImportLang()
    End Sub

    Private Sub mnuEditLang_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEditLang.Click
        frmImportLang.EditLang(LangSettings)
    End Sub

    Private Sub mnuMain_ContextMenuStripChanged(sender As Object, e As EventArgs) Handles mnuMain.ContextMenuStripChanged

    End Sub

    ''' <summary>
    ''' Removes the context menus from the main menu and from the tree on every mouse press over the
    ''' main menu.
    ''' </summary>
    Private Sub mnuMain_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles mnuMain.MouseDown
        mnuMain.ContextMenuStrip = Nothing
        tvMed.ContextMenuStrip = Nothing
    End Sub

    ''' <summary>
    ''' A right click on either favorites add item removes the context menu from the strip that
    ''' holds those items.
    ''' </summary>
    Private Sub mnuFav_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles mnuFavAdd.MouseDown, _
                                                                                                      mnuFavAddFolder.MouseDown
        If (e.Button = Windows.Forms.MouseButtons.Right) Then
            mnuFavAdd.GetCurrentParent.ContextMenuStrip = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Deletes the folder row or the favorite row behind the selected favorites entry, depending on
    ''' its kind, and then removes the entry itself. Nothing happens when no entry is selected.
    ''' </summary>
    Private Sub cmnuFavdelete_Click(sender As System.Object, e As System.EventArgs) Handles cmnuFavdelete.Click
        If Not IsNothing(_SelMenuFav) Then
            If _SelMenuFav.isFolder Then
                _clsdbRep.DeleteFolder(_SelMenuFav.FolderRow)
            Else
                _clsdbRep.DeleteFavorite(_SelMenuFav.FavRow)
            End If
            _SelMenuFav.Remove()
        End If
    End Sub
    ''' <summary>
    ''' Only folders can be renamed here. For a favorite, a message points to renaming in the tree
    ''' instead.
    ''' </summary>
    Private Sub cmnuFavRename_Click(sender As Object, e As EventArgs) Handles cmnuFavRename.Click
        Dim lNewFolder As String
        If Not IsNothing(_SelMenuFav) Then
            If _SelMenuFav.isFolder Then
                lNewFolder = InputBox(GetLang("NewName", "Neuer Name", "general"), _SelMenuFav.Caption, _SelMenuFav.Caption)
                ' InputBox returns "" on Cancel, so cancelling keeps the old name.
                If lNewFolder <> "" Then
                    _SelMenuFav.Caption = lNewFolder
                    _clsdbRep.UpdateFolder(_SelMenuFav.FolderRow, lNewFolder)
                End If
            Else
                MsgBox(GetLang("MedCanBeRenamedOnlyInTreeview", "Medikament kann nur im Treeview umbenannt werden!", "general"))
            End If
        End If
    End Sub

    Private Sub mnuAutoSelectSymptoms_CheckedChanged(sender As Object, e As EventArgs) Handles mnuAutoSelectSymptoms.CheckedChanged
        ' Stored per user through SaveSetting under "nordevel", "Settings", so the choice persists
        ' between runs.
        SaveSetting("nordevel", "Settings", "AutoSelectSymptoms", mnuAutoSelectSymptoms.Checked)
    End Sub

    ''' <summary>
    ''' Writes the pressed button and the pointer position into gStatus, the same trace the other
    ''' handlers update.
    ''' </summary>
    Private Sub frmMain_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        gStatus = "frmMain._MouseMove Button " & System.Enum.GetName(e.Button.GetType, e.Button) & " Location " & e.Location.ToString
    End Sub

    Public Delegate Sub DatabaseChangedEventHandler()

    ''' <summary>
    ''' Runs once per Start. It takes the node and the word under the last mouse position in tvMed.
    ''' Only nodes with image index 5, 6 or 7 are handled: their meaning is looked up, the word goes
    ''' into the window title and a tooltip, and both change-term menu items are enabled.
    ''' </summary>
    Private Sub TimerHover_Tick(sender As Object, e As EventArgs) Handles TimerHover.Tick
        Dim clsTreenode As TreeNode
        Dim bedeutung As String

        clsTreenode = tvMed.GetNodeAt(_lastMouseLocation)
        bedeutung = GetWordAt(tvMed, _lastMouseLocation, 2)
        If Not String.IsNullOrEmpty(bedeutung) Then
            If clsTreenode.ImageIndex = 5 OrElse _
            clsTreenode.ImageIndex = 6 OrElse _
            clsTreenode.ImageIndex = 7 Then
                _clsdbRep.FindBedeutung(bedeutung)
                Me.Text = bedeutung
                ToolTip1.AutoPopDelay = 20000
                ' The point is converted from tree coordinates to screen coordinates and then to
                ' form coordinates, because the tooltip is shown on the form. 20000 ms keeps it up
                ' for 20 seconds.
                ToolTip1.Show(bedeutung, Me, Me.PointToClient(tvMed.PointToScreen(_lastMouseLocation)), 20000)

                ' 1 = 1 evaluates to True, so both items are simply enabled.
                mnuChangeTerm.Enabled = 1 = 1
                cmnuChangeTerm.Enabled = 1 = 1
            End If
        End If
        TimerHover.Stop()
    End Sub

    ''' <summary>
    ''' Picks the word under the last mouse position, the same way TimerHover_Tick does, and opens
    ''' the term editor for it. Nothing happens when no word is found.
    ''' </summary>
    Private Sub ChangeTerm_Click(sender As Object, e As EventArgs) Handles cmnuChangeTerm.Click, _
                                                                                mnuChangeTerm.Click
        Dim ls As String

        ls = GetWordAt(tvMed, _lastMouseLocation, 2)
        If Not String.IsNullOrEmpty(ls) Then
            frmTerm.AddOrEditTerm(ls)
        End If
    End Sub

    Private Sub ToolTip1_Draw(sender As Object, e As DrawToolTipEventArgs) Handles ToolTip1.Draw

    End Sub

    Private Sub ToolTip1_Popup(sender As Object, e As PopupEventArgs) Handles ToolTip1.Popup

    End Sub
End Class

''' <summary>
''' An exception that can carry the SymptomeRow it concerns, read through Symprow. It has the usual
''' message, inner-exception and serialization constructors.
''' </summary>
<Serializable()> _
Public Class SympRowExistsException
    Inherits Exception

    ''' <summary>
    ''' Set only by the constructor that takes a SymptomeRow. Every other constructor leaves it
    ''' Nothing.
    ''' </summary>
    Dim _SympRow As dsRep.SymptomeRow
    ' Constructor accepting a single string message 
    Public Sub New(ByVal message As String)
        MyBase.New(message)
    End Sub

    ' Constructor accepting a string message and 
    ' an inner exception that will be wrapped by this custom exception class
    Public Sub New(ByVal message As String, ByVal inner As Exception)
        MyBase.New(message, inner)
    End Sub

    Public Sub New(ByVal message As String, ByRef SympRow As dsRep.SymptomeRow)
        MyBase.New(message)
        _SympRow = SympRow
    End Sub
    ''' <summary>
    ''' The constructor the runtime calls to rebuild the exception from serialized data, passing the
    ''' data on to Exception.
    ''' </summary>
    Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context)
    End Sub
    ' A different name than Message because this does not override anything.
    Public ReadOnly Property Symprow() As dsRep.SymptomeRow
        Get
            Return _SympRow
        End Get
    End Property
End Class
