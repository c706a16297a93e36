Imports System.Threading

''' <summary>
''' The main window's jobs 12, 13, 15, 17, 18 and 19 (shared/JOBS.md), worked through its menus and
''' dialogs. Each test makes three remedies of its own (names with a unique token): Alpha and Beta
''' share the leading symptom "Angst {t}dunkel", Alpha and Gamma the symptom "Schmerz {t}puls", Beta
''' has "Schmerz {t}pulsierend"; both symptoms belong to the body part "{t}Kopf".
''' </summary>
Public Class MainWindowJobsTests

    Private Class Remedies
        Public T As String
        Public Alpha, Beta, Gamma As Integer
        Public ReadOnly Property Name(ByVal id As Integer) As String
            Get
                Return T & If(id = Alpha, "Alpha", If(id = Beta, "Beta", "Gamma"))
            End Get
        End Property
    End Class

    Private Shared mCount As Integer

    ''' <summary>Makes the three remedies, shows them (aktualisieren) and saves the database.</summary>
    Private Shared Function MakeRemedies(ByVal m As frmMain) As Remedies
        mCount += 1
        Dim r As New Remedies With {.T = "Zq" & (Now.Ticks \ 10000 Mod 100000) & "x" & mCount}
        User.Ui(Sub()
                    Dim db = m._clsdbRep
                    Dim kt = db.InsertKT(r.T & "Kopf")
                    Dim add = Function(n As String) db.Medikamente.AddMedikamenteRow(db.getMaxMedID() + 1, r.T & n, True, False, False, False, 1S, 30S, "Beschreibung " & n)
                    Dim alpha = add("Alpha"), beta = add("Beta"), gamma = add("Gamma")
                    r.Alpha = alpha.ID : r.Beta = beta.ID : r.Gamma = gamma.ID
                    Dim ls = db.AddLeitsymptom("Angst " & r.T & "dunkel")
                    db.InsertLeitsymptomIntoLSOM(ls, alpha)
                    db.InsertLeitsymptomIntoLSOM(ls, beta)
                    Dim puls = db.AddSymptomeRow("Schmerz " & r.T & "puls", kt)
                    db.insertSymptomIntoSofMed(puls, alpha)
                    db.insertSymptomIntoSofMed(puls, gamma)
                    db.insertSymptomIntoSofMed(db.AddSymptomeRow("Schmerz " & r.T & "pulsierend", kt), beta)
                End Sub)
        Refresh(m)
        User.Ui(Sub() m.mnuSaveDB.PerformClick())
        Return r
    End Function

    ''' <summary>Bearbeiten › aktualisieren on the database node: the whole tree again.</summary>
    Private Shared Sub Refresh(ByVal m As frmMain)
        User.SelectNode(m.tvMed, "Root")
        User.Ui(Sub() m.mnuRefresh.PerformClick())
    End Sub

    ''' <summary>The remedies the main tree shows, by name.</summary>
    Private Shared Function Shown(ByVal m As frmMain) As String()
        Return User.Ui(Function() m.tvMed.Nodes(0).Nodes.Cast(Of TreeNode).Select(Function(n) n.Text).OrderBy(Function(x) x).ToArray())
    End Function

    Private Shared Function Names(ByVal r As Remedies, ByVal ParamArray ids() As Integer) As String()
        Return ids.Select(Function(i) r.Name(i)).OrderBy(Function(x) x).ToArray()
    End Function

    Private Shared Function Node(ByVal m As frmMain, ByVal key As String) As TreeNode
        Return User.Ui(Function() m.tvMed.Nodes.Find(key, True).Single())
    End Function

    ''' <summary>The children's texts of a node, sorted.</summary>
    Private Shared Function Children(ByVal n As TreeNode) As String()
        Return User.Ui(Function() n.Nodes.Cast(Of TreeNode).Select(Function(c) c.Text).OrderBy(Function(x) x).ToArray())
    End Function

    ''' <summary>The node of a remedy's leading symptom (its only one) and of its symptom "Schmerz ...".</summary>
    Private Shared Function LSNode(ByVal m As frmMain, ByVal med As Integer) As TreeNode
        Return User.Ui(Function() Node(m, "LeitsymptomeMed" & med).Nodes(0))
    End Function

    Private Shared Function SymptNode(ByVal m As frmMain, ByVal med As Integer) As TreeNode
        Return User.Ui(Function() Node(m, "SymptomeMed" & med).Nodes(0).Nodes(0))
    End Function

    ''' <summary>Moves the mouse onto a node's first word and returns the tooltip that the hover
    ''' timer shows there.</summary>
    Private Shared Function Hover(ByVal m As frmMain, ByVal n As TreeNode) As String
        Dim tipWindow = GetType(ToolTip).GetField("tooltip_window", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        User.Ui(Sub() n.EnsureVisible()) ' the mouse reaches only a node in view
        For Each dx In {4, 5}
            User.Ui(Sub() GetType(Control).GetMethod("OnMouseMove", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(m.tvMed, New Object() {New MouseEventArgs(MouseButtons.None, 0, n.Bounds.X + dx, n.Bounds.Y + 3, 0)}))
        Next
        Dim deadline = Now.AddSeconds(5)
        Do
            Dim tip = User.Ui(Function() CType(tipWindow.GetValue(m.ToolTip1), Control))
            If User.Ui(Function() tip.Visible) Then Return User.Ui(Function() tip.Text)
            If Now > deadline Then Throw New TimeoutException("No tooltip on " & n.Text)
            Thread.Sleep(100)
        Loop
    End Function

    ''' <summary>Opens a search dialog from the main menu, reading the one-time notice first.</summary>
    Private Shared Function OpenDialog(Of T As Form)(ByVal m As frmMain, ByVal menu As String) As T
        User.Menu(m, menu)
        Dim deadline = Now.AddSeconds(20)
        Do
            ' The notice opens in the dialog's Load, while the dialog already counts as visible:
            ' the dialog is ready only once no message box is open over it.
            Dim f = User.Ui(Function()
                                Dim open = Application.OpenForms.Cast(Of Form).Where(Function(x) x.Visible).ToList()
                                Return If(open.FirstOrDefault(Function(x) x.GetType().Name = "MessageBoxForm"), open.FirstOrDefault(Function(x) TypeOf x Is T))
                            End Function)
            If TypeOf f Is T Then Return CType(f, T)
            If f IsNot Nothing Then User.Answer("OK")
            If Now > deadline Then Throw New TimeoutException(GetType(T).Name & " did not open.")
            Thread.Sleep(100)
        Loop
    End Function

    ''' <summary>The text of the next message box, answered with the given button.</summary>
    Private Shared Function Message(ByVal button As String) As String
        Dim f = User.WaitFor("MessageBoxForm")
        Dim text = User.Ui(Function() CStr(f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f)))
        User.Click(f, button)
        User.Idle()
        Return text
    End Function

    ''' <summary>Answers every input box that opens, until none came for a while, with the given
    ''' prefix before the offered text; returns how many were answered.</summary>
    Private Shared Function AnswerInputs(ByVal prefix As String) As Integer
        Dim count = 0
        Dim last As Form = Nothing
        Dim idle = Diagnostics.Stopwatch.StartNew()
        ' The first question may take a while to come; after it they follow one another.
        Do While idle.ElapsedMilliseconds < If(count = 0, 5000, 1000)
            Dim f = User.Ui(Function() Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(x) x.Visible AndAlso x.GetType() Is GetType(Form) AndAlso x IsNot last))
            If f Is Nothing Then
                Thread.Sleep(20)
                Continue Do
            End If
            User.Ui(Sub()
                        Dim tb = f.Controls.OfType(Of TextBox)().First()
                        tb.Text = prefix & tb.Text
                        f.Controls.OfType(Of Button)().First(Function(b) b.Text = "OK").PerformClick()
                    End Sub)
            last = f
            count += 1
            idle.Restart()
        Loop
        Return count
    End Function

    ''' <summary>Einstellungen › Sprache › Deutsch twice: German again, and the program no longer
    ''' counts it as a change of language (nothing more is asked for).</summary>
    Private Shared Sub BackToGerman(ByVal m As frmMain)
        For i = 1 To 2
            User.Menu(m, "mnuLangGerman")
            AnswerInputs("")
        Next
    End Sub

    ' ---------------------------------------------------------------------------------------
    ' Job 12: Bearbeiten › Fachbegriff ändern/hinzufügen, meaning as tooltip
    ' ---------------------------------------------------------------------------------------
    <Fact>
    Public Sub TermWithTwoMeaningsIsSavedAndShownWhenHoveringTheSymptom()
        Dim m = User.Main()
        Dim r = MakeRemedies(m)
        User.Ui(Sub() Node(m, "Med" & r.Alpha).ExpandAll())
        Dim sympt = SymptNode(m, r.Alpha)
        Hover(m, sympt)
        Assert.True(User.Ui(Function() m.mnuChangeTerm.Enabled))

        User.Menu(m, "mnuChangeTerm")
        Dim f = CType(User.WaitFor("frmTerm"), frmTerm)
        Dim term = "Schmerz " & r.T & "puls"
        Assert.Equal(term, User.Ui(Function() f.txtTerm.Text))
        For Each meaning In {"pochender Schmerz", "Schmerz im Takt des Pulses"}
            User.Ui(Sub() f.txtBed.Text = meaning)
            User.Click(f, "hinzufügen")
        Next
        Assert.Equal(2, User.Ui(Function() f.cbMeanings.Items.Count))
        ' A selected meaning whose box is emptied key by key can be neither added nor changed.
        User.Ui(Sub() f.cbMeanings.SelectedIndex = 0)
        For Each typed In {"p", ""}
            User.Ui(Sub() f.txtBed.Text = typed)
        Next
        Assert.False(User.Ui(Function() f.btnAddMeaning.Enabled))
        Assert.False(User.Ui(Function() f.btnChangeMeaning.Enabled))
        User.Click(f, "OK")
        User.Ui(Sub() m.mnuSaveDB.PerformClick())

        Dim saved = User.Ui(Function() m._clsdbRep.GetDataTable("Select B.Text from Bedeutungen B, Fachbegriffe F where B.FachBegriffsID = F.ID and F.Text = '" & term & "'"))
        Assert.Equal({"pochender Schmerz", "Schmerz im Takt des Pulses"}, saved.Rows.Cast(Of DataRow).Select(Function(x) CStr(x(0))).OrderBy(Function(x) x).ToArray())
        Assert.Equal({"pochender Schmerz", "Schmerz im Takt des Pulses"}, Hover(m, sympt).Split({vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries))
    End Sub

    ''' <summary>Abbrechen in frmTerm takes back a term it made, with the meanings added to it.</summary>
    <Fact>
    Public Sub TermDialogCancelledDiscardsTheNewTerm()
        Dim m = User.Main()
        Dim r = MakeRemedies(m)
        User.Ui(Sub() Node(m, "Med" & r.Gamma).ExpandAll())
        Hover(m, SymptNode(m, r.Gamma))
        User.Menu(m, "mnuChangeTerm")
        Dim f = CType(User.WaitFor("frmTerm"), frmTerm)
        User.Ui(Sub() f.txtBed.Text = "verworfen")
        User.Click(f, "hinzufügen")
        User.Click(f, "Abbrechen")
        User.Idle()
        Dim term = "Schmerz " & r.T & "puls"
        Assert.Empty(User.Ui(Function() m._clsdbRep.Fachbegriffe.Select("Text = '" & term & "'")))
        Assert.Empty(User.Ui(Function() m._clsdbRep.Bedeutungen.Select("Text = 'verworfen'")))
    End Sub

    ' ---------------------------------------------------------------------------------------
    ' Job 13: comparison remedies
    ' ---------------------------------------------------------------------------------------
    <Fact>
    Public Sub ExpandedFoldersListComparisonRemediesAndAClickJumpsThere()
        Dim m = User.Main()
        Dim r = MakeRemedies(m)
        User.Ui(Sub() Node(m, "Med" & r.Alpha).ExpandAll())
        Dim ls = LSNode(m, r.Alpha), sympt = SymptNode(m, r.Alpha)
        Assert.Equal(Names(r, r.Beta), Children(ls))
        Assert.Equal(Names(r, r.Gamma), Children(sympt))

        User.SelectNode(m.tvMed, User.Ui(Function() ls.Nodes(0).Name))
        Assert.Same(LSNode(m, r.Beta), User.Ui(Function() m.tvMed.SelectedNode))
        User.SelectNode(m.tvMed, User.Ui(Function() sympt.Nodes(0).Name))
        Assert.Same(SymptNode(m, r.Gamma), User.Ui(Function() m.tvMed.SelectedNode))
    End Sub

    ''' <summary>schnell lists the remedies with the same entry; langsam also those whose entry
    ''' contains the text or is contained in it (symptoms: of the same body part).</summary>
    <Fact>
    Public Sub SlowComparisonAlsoListsEntriesContainingTheText()
        Dim m = User.Main()
        Dim r = MakeRemedies(m)
        User.Ui(Sub()
                    Dim db = m._clsdbRep
                    db.InsertLeitsymptomIntoLSOM(db.AddLeitsymptom("Angst " & r.T & "dunkel nachts"), db.Medikamente.FindByID(r.Gamma))
                End Sub)
        Try
            User.Ui(Sub() m.mnuSettingsVglFast.PerformClick())
            Refresh(m)
            User.Ui(Sub() Node(m, "Med" & r.Alpha).ExpandAll())
            Assert.Equal(Names(r, r.Beta), Children(LSNode(m, r.Alpha)))
            Assert.Equal(Names(r, r.Gamma), Children(SymptNode(m, r.Alpha)))

            User.Ui(Sub() m.mnuSettingsVglSlow.PerformClick())
            Refresh(m)
            User.Ui(Sub() Node(m, "Med" & r.Alpha).ExpandAll())
            Assert.Equal(Names(r, r.Beta, r.Gamma), Children(LSNode(m, r.Alpha)))
            Assert.Equal(Names(r, r.Beta, r.Gamma), Children(SymptNode(m, r.Alpha)))
            User.SelectNode(m.tvMed, User.Ui(Function() LSNode(m, r.Alpha).Nodes.Cast(Of TreeNode).Single(Function(x) x.Text = r.Name(r.Gamma)).Name))
            Assert.Equal("Angst " & r.T & "dunkel nachts", User.Ui(Function() m.tvMed.SelectedNode.Text))
        Finally
            User.Ui(Sub() m.mnuSettingsVglFast.PerformClick())
        End Try
    End Sub

    ' ---------------------------------------------------------------------------------------
    ' Job 15: favourites
    ' ---------------------------------------------------------------------------------------
    Private Shared Sub RightClick(ByVal item As ToolStripItem)
        User.Start(Sub() GetType(ToolStripItem).GetMethod("OnMouseDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(item, New Object() {New MouseEventArgs(MouseButtons.Right, 1, 2, 2, 0)}))
    End Sub

    Private Shared Function Items(ByVal menu As ToolStripMenuItem) As String()
        Return User.Ui(Function() menu.DropDownItems.Cast(Of ToolStripItem).Select(Function(x) x.Text).ToArray())
    End Function

    <Fact>
    Public Sub FavouritesAddFolderJumpRenameAndDelete()
        Dim m = User.Main()
        Dim r = MakeRemedies(m)
        Dim favs = User.Ui(Function() m.mnuFavorites)
        User.SelectNode(m.tvMed, "Med" & r.Alpha)
        User.Ui(Sub() m.mnuFavAdd.PerformClick())
        Dim alphaItem = User.Ui(Function() favs.DropDownItems.Cast(Of ToolStripItem).Single(Function(x) x.Text = r.Name(r.Alpha)))

        User.Menu(m, "mnuFavAddFolder")
        User.AnswerInput(r.T & "Ordner")
        Dim folder = User.Ui(Function() CType(favs.DropDownItems.Cast(Of ToolStripItem).Single(Function(x) x.Text = r.T & "Ordner"), ToolStripMenuItem))
        User.SelectNode(m.tvMed, "Med" & r.Beta)
        User.Ui(Sub() folder.DropDownItems(0).PerformClick()) ' hinzufügen, in the folder
        Assert.Equal({"hinzufügen", "Ordner hinzufügen", "", r.Name(r.Beta)}, Items(folder))

        ' A click on an entry selects its remedy in the tree.
        User.SelectNode(m.tvMed, "Med" & r.Gamma)
        User.Ui(Sub() alphaItem.PerformClick())
        Assert.Equal("Med" & r.Alpha, User.Ui(Function() m.tvMed.SelectedNode.Name))

        ' Right-click in the open menu: frmEditFav removes an entry, renames a folder.
        User.Ui(Sub()
                    favs.ShowDropDown()
                    folder.ShowDropDown()
                End Sub)
        RightClick(folder.DropDownItems(3))
        User.Click(User.WaitFor("frmEditFav"), "entfernen")
        Assert.Equal({"hinzufügen", "Ordner hinzufügen", ""}, Items(folder))
        User.Idle()
        Assert.True(User.Ui(Function() m.Enabled), "the window can be used again")
        ' Cancel in the name box keeps the folder's name.
        User.Ui(Sub() favs.ShowDropDown())
        RightClick(folder)
        User.Click(User.WaitFor("frmEditFav"), "umbenennen")
        User.AnswerInput(Nothing)
        Assert.Equal(r.T & "Ordner", User.Ui(Function() folder.Text))
        User.Ui(Sub() favs.ShowDropDown())
        RightClick(folder)
        User.Click(User.WaitFor("frmEditFav"), "umbenennen")
        User.AnswerInput(r.T & "Neu")
        Assert.Equal(r.T & "Neu", User.Ui(Function() folder.Text))
        ' The favourites context menu's umbenennen on that folder: Cancel keeps the name too.
        User.Start(Sub() m.cmnuFavRename.PerformClick())
        User.AnswerInput(Nothing)
        Assert.Equal(r.T & "Neu", User.Ui(Function() folder.Text))

        User.Ui(Sub() m.mnuSaveDB.PerformClick())
        Dim db = User.Ui(Function() m._clsdbRep)
        Assert.Equal(1, User.Ui(Function() db.ExecuteScalarInt("Select count(*) from FavFolder where Name = '" & r.T & "Neu'")))
        Assert.Equal(1, User.Ui(Function() db.ExecuteScalarInt("Select count(*) from Favorites where MedID = " & r.Alpha & " and FolderID IS NULL")))
        Assert.Equal(0, User.Ui(Function() db.ExecuteScalarInt("Select count(*) from Favorites where MedID = " & r.Beta)))
    End Sub

    ' ---------------------------------------------------------------------------------------
    ' Job 17: Suche › TextSuche, Suche › Suche2
    ' ---------------------------------------------------------------------------------------
    ''' <summary>Suche › TextSuche with the given text and options; "auch nach einzelnen Wörtern
    ''' suchen?" is answered with singleWords. Returns the closing message (found, or nothing found).</summary>
    Private Shared Function TextSearch(ByVal m As frmMain, ByVal text As String, Optional ByVal symptoms As Boolean = False, Optional ByVal wholeWord As Boolean = False, Optional ByVal singleWords As String = "No") As String
        Dim f = OpenDialog(Of frmSearchText)(m, "mnuSearchText")
        User.Ui(Sub()
                    f.txtSearch.Text = text
                    f.chkSearchSymp.Checked = symptoms
                    f.chkWholeWord.Checked = wholeWord
                End Sub)
        User.Click(f, "Suche")
        Dim box = User.WaitFor("MessageBoxForm")
        If User.Ui(Function() box.Controls.OfType(Of Button).Any(Function(b) b.Text = "Yes")) Then Message(singleWords)
        Dim msg = Message("OK")
        ' Nothing found leaves the dialog open.
        If User.Ui(Function() f.Visible) Then User.Click(f, "Abbrechen")
        User.Ui(Sub()
                    f.chkSearchSymp.Checked = False
                    f.chkWholeWord.Checked = False
                End Sub)
        Return msg
    End Function

    <Fact>
    Public Sub TextSearchShowsTheMatchingRemedies()
        Dim m = User.Main()
        Dim r = MakeRemedies(m)
        Try
            Assert.Contains("2 Medikamente wurden gefunden", TextSearch(m, r.T & "dunkel"))
            Assert.Equal(Names(r, r.Alpha, r.Beta), Shown(m))
            Assert.Contains("Keine passenden Medikamente", TextSearch(m, r.T & "nichts"))
            Assert.Equal(Names(r, r.Alpha, r.Beta), Shown(m))
            User.Idle()
            Assert.True(User.Ui(Function() m.Enabled), "Abbrechen leaves the window usable")
            Assert.Contains("2 Medikamente wurden gefunden", TextSearch(m, r.T & "puls", symptoms:=True, wholeWord:=True))
            Assert.Equal(Names(r, r.Alpha, r.Gamma), Shown(m))
        Finally
            Refresh(m)
        End Try
    End Sub

    ''' <summary>"ganzes Wort" keeps "puls" from matching "pulsierend": one word through the
    ''' whole-word check of the found texts, several words through REGEXP in the database.</summary>
    <Fact>
    Public Sub TextSearchWholeWordSkipsLongerWords()
        Dim m = User.Main()
        Dim r = MakeRemedies(m)
        Try
            TextSearch(m, r.T & "puls", symptoms:=True)
            Assert.Equal(Names(r, r.Alpha, r.Beta, r.Gamma), Shown(m))
            TextSearch(m, r.T & "puls Schmerz", symptoms:=True)
            Assert.Equal(Names(r, r.Alpha, r.Beta, r.Gamma), Shown(m))
            TextSearch(m, r.T & "puls Schmerz", symptoms:=True, wholeWord:=True)
            Assert.Equal(Names(r, r.Alpha, r.Gamma), Shown(m))
        Finally
            Refresh(m)
        End Try
    End Sub

    ''' <summary>Words must all stand in one entry unless joined by "or"; when nothing has all of
    ''' them, the user may search the single words.</summary>
    <Fact>
    Public Sub TextSearchJoinsWordsWithAndOrAndFallsBackToSingleWords()
        Dim m = User.Main()
        Dim r = MakeRemedies(m)
        Try
            TextSearch(m, r.T & "dunkel or " & r.T & "pulsierend", symptoms:=True)
            Assert.Equal(Names(r, r.Alpha, r.Beta), Shown(m))
            Assert.Contains("Keine passenden Medikamente", TextSearch(m, r.T & "dunkel " & r.T & "pulsierend", symptoms:=True))
            TextSearch(m, r.T & "dunkel " & r.T & "pulsierend", symptoms:=True, singleWords:="Yes")
            Assert.Equal(Names(r, r.Alpha, r.Beta), Shown(m))
        Finally
            Refresh(m)
        End Try
    End Sub

    ''' <summary>Suche › Suche2 with leading symptom and symptom texts.</summary>
    Private Shared Function Search2(ByVal m As frmMain, ByVal leit As String, ByVal sympt As String, Optional ByVal wholeWord As Boolean = False, Optional ByVal setup As Action(Of frmSearch2) = Nothing) As frmSearch2
        Dim f = OpenDialog(Of frmSearch2)(m, "mnuSearch2")
        User.Ui(Sub()
                    f._txtLeit_0.Text = leit
                    f._txtSympt_0.Text = sympt
                    f.chkWholeWord.Checked = wholeWord
                    If setup IsNot Nothing Then setup(f)
                End Sub)
        Return f
    End Function

    Private Shared Sub ResetSearch2(ByVal f As frmSearch2)
        User.Ui(Sub()
                    For Each tb In {f._txtLeit_0, f._txtLeit_1, f._txtSympt_0, f._txtSympt_1}
                        tb.Text = ""
                    Next
                    f.chkWholeWord.Checked = False
                    f._optOR_3.Checked = True
                    f._optAnd_4.Checked = True
                End Sub)
        If User.Ui(Function() f.Visible) Then User.Click(f, "Cancel")
    End Sub

    <Fact>
    Public Sub Search2ShowsTheMatchingRemediesAndRunsTheEditedSql()
        Dim m = User.Main()
        Dim r = MakeRemedies(m)
        Dim f As frmSearch2 = Nothing
        Try
            f = Search2(m, "", r.T & "puls", wholeWord:=True)
            User.Click(f, "OK")
            User.Idle()
            Assert.Equal(Names(r, r.Alpha, r.Gamma), Shown(m))

            f = Search2(m, r.T & "dunkel", "")
            User.Click(f, "Edit SQL")
            Dim e = CType(User.WaitFor("frmEdit"), frmEdit)
            Assert.StartsWith("Select * from Medikamente where (ID in (Select MedikamentID from LeitsymptomeOfMedikament", User.Ui(Function() e.txtEdit.Text))
            User.Ui(Sub() e.txtEdit.Text &= " AND Name = '" & r.Name(r.Beta) & "'")
            User.Start(Sub() e.mnuClose.PerformClick())
            Assert.Contains("Änderungen speichern?", Message("Yes"))
            User.Idle()
            Assert.Equal(Names(r, r.Beta), Shown(m))

            f = Search2(m, "", r.T & "nichts")
            User.Click(f, "OK")
            Assert.Contains("Keine Daten gefunden!", Message("OK"))
            Assert.Equal(Names(r, r.Beta), Shown(m))
        Finally
            If f IsNot Nothing Then ResetSearch2(f)
            Refresh(m)
        End Try
    End Sub

    ''' <summary>The und/oder buttons join the fields of a row; the middle pair joins the leading
    ''' symptoms with the symptoms (oder at first).</summary>
    <Fact>
    Public Sub Search2JoinsFieldsWithTheChosenAndOr()
        Dim m = User.Main()
        Dim r = MakeRemedies(m)
        Dim f As frmSearch2 = Nothing
        Dim run = Sub(leit As String, sympt As String, whole As Boolean, setup As Action(Of frmSearch2))
                      f = Search2(m, leit, sympt, whole, setup)
                      User.Click(f, "OK")
                      User.Idle()
                  End Sub
        Try
            run(r.T & "dunkel", r.T & "puls", True, Nothing)
            Assert.Equal(Names(r, r.Alpha, r.Beta, r.Gamma), Shown(m))
            run(r.T & "dunkel", r.T & "puls", True, Sub(x) x._optAnd_3.Checked = True)
            Assert.Equal(Names(r, r.Alpha), Shown(m))
            ResetSearch2(f)

            run("", r.T & "puls", False, Sub(x) x._txtSympt_1.Text = r.T & "pulsierend")
            Assert.Equal(Names(r, r.Beta), Shown(m))
            run("", r.T & "puls", False, Sub(x)
                                              x._txtSympt_1.Text = r.T & "pulsierend"
                                              x._optOR_4.Checked = True
                                          End Sub)
            Assert.Equal(Names(r, r.Alpha, r.Beta, r.Gamma), Shown(m))
        Finally
            If f IsNot Nothing Then ResetSearch2(f)
            Refresh(m)
        End Try
    End Sub

    ' ---------------------------------------------------------------------------------------
    ' Job 18: Einstellungen
    ' ---------------------------------------------------------------------------------------
    ''' <summary>English asks for every string the language file lacks and shows the answers;
    ''' Deutsch brings the German texts back; English again asks nothing more.</summary>
    <Fact>
    Public Sub LanguageAsksForUntranslatedStringsOnceAndSwitchesBack()
        Dim m = User.Main()
        Try
            User.Menu(m, "mnuLangEnglish")
            Assert.True(AnswerInputs("EN:") > 100)
            Assert.Equal("EN:&Datei", User.Ui(Function() m.mnuFile.Text))
            Assert.Equal("EN:Datenbank speichern", User.Ui(Function() m.mnuSaveDB.Text))
            Assert.True(User.Ui(Function() m.mnuLangEnglish.Checked))
            Assert.Equal("English", GetSetting("nordevel", "Settings", "Language", ""))

            User.Menu(m, "mnuLangGerman")
            Assert.Equal(0, AnswerInputs("DE:"))
            Assert.Equal("&Datei", User.Ui(Function() m.mnuFile.Text))
            User.Menu(m, "mnuLangEnglish")
            Assert.Equal(0, AnswerInputs("EN2:"))
            Assert.Equal("EN:&Datei", User.Ui(Function() m.mnuFile.Text))
        Finally
            BackToGerman(m)
        End Try
        Assert.Equal("&Datei", User.Ui(Function() m.mnuFile.Text))
        Assert.Equal("Deutsch", GetSetting("nordevel", "Settings", "Language", ""))
    End Sub

    ''' <summary>With Autoselect Symptome the symptom window shows just the symptoms of the remedies
    ''' a search found; without it a search leaves that window as it is.</summary>
    <Fact>
    Public Sub AutoSelectSymptomsFiltersTheSymptomWindowAfterASearch()
        Dim m = User.Main()
        Dim r = MakeRemedies(m)
        Dim symptoms = Function() User.Ui(Function()
                                             Dim all As New List(Of String)
                                             Dim walk As Action(Of TreeNodeCollection) = Sub(nc)
                                                                                            For Each n As TreeNode In nc
                                                                                                all.Add(n.Text)
                                                                                                walk(n.Nodes)
                                                                                            Next
                                                                                        End Sub
                                             walk(m.lfrmSymptome.tvSympt.Nodes)
                                             Return all.Where(Function(x) x.Contains(r.T)).OrderBy(Function(x) x).ToArray()
                                         End Function)
        Dim f As frmSearch2 = Nothing
        Try
            If Not User.Ui(Function() m.mnuAutoSelectSymptoms.Checked) Then User.Ui(Sub() m.mnuAutoSelectSymptoms.PerformClick())
            f = Search2(m, "", r.T & "puls", wholeWord:=True)
            User.Click(f, "OK")
            User.Idle()
            ' The symptom window's first start also rebuilds the main tree; the user waits for it.
            User.Menu(m, "mnuSymptome")
            User.Idle()
            Assert.Equal({"Angst " & r.T & "dunkel", "Schmerz " & r.T & "puls", r.T & "Kopf"}, symptoms())

            User.Ui(Sub() m.mnuAutoSelectSymptoms.PerformClick())
            Assert.Equal("False", GetSetting("nordevel", "Settings", "AutoSelectSymptoms", ""))
            f = Search2(m, "", r.T & "pulsierend")
            User.Click(f, "OK")
            User.Idle()
            Assert.Equal(Names(r, r.Beta), Shown(m))
            Assert.Equal({"Angst " & r.T & "dunkel", "Schmerz " & r.T & "puls", r.T & "Kopf"}, symptoms())
        Finally
            If f IsNot Nothing Then ResetSearch2(f)
            If Not User.Ui(Function() m.mnuAutoSelectSymptoms.Checked) Then User.Ui(Sub() m.mnuAutoSelectSymptoms.PerformClick())
            User.Ui(Sub()
                        Dim s = m.lfrmSymptome
                        If s.mnuQueryOn.Checked Then s.mnuQueryOn.PerformClick()
                        s.RefreshTreeview()
                        s.Hide()
                    End Sub)
            Refresh(m)
        End Try
    End Sub

    ''' <summary>Datenbank als Default speichern stores the open database's folder and file name,
    ''' where the next start looks first.</summary>
    <Fact>
    Public Sub DatabaseAsDefaultStoresFolderAndFileName()
        Dim m = User.Main()
        Dim file = User.Ui(Function() m._clsdbRep.FileName)
        Try
            User.Ui(Sub() m.mnudbDefault.PerformClick())
            Assert.Equal(IO.Path.GetDirectoryName(file), GetSetting("nordevel", "Settings", "DBPath", ""))
            Assert.Equal("RepLite.sqlite", GetSetting("nordevel", "Settings", "DBFilename", ""))
        Finally
            DeleteSetting("nordevel", "Settings", "DBPath")
            DeleteSetting("nordevel", "Settings", "DBFilename")
        End Try
    End Sub

    ' ---------------------------------------------------------------------------------------
    ' Job 19: Hilfe
    ' ---------------------------------------------------------------------------------------
    ''' <summary>About shows the version; Log anzeigen shows the program's log file, and Senden puts
    ''' its last 5000 characters on the clipboard for the mail.</summary>
    <Fact>
    Public Sub HelpShowsAboutAndTheLogAndCopiesTheLogToSend()
        Dim m = User.Main()
        User.Menu(m, "mnuAbout")
        Dim info = CType(User.WaitFor("frmInfo"), frmInfo)
        Assert.Equal("Nordevel.Net.T" & vbNewLine & "Version " & APPVersion(), User.Ui(Function() info.lblVersion.Text))
        User.Click(info, "OK")

        User.Menu(m, "LogAnzeigenToolStripMenuItem")
        Dim log = CType(User.WaitFor("frmLog"), frmLog)
        Try
            Dim logFile = User.Ui(Function() log.lblLogFileName.Text)
            Assert.Equal(IO.Path.Combine(Global.Nordevel.net.T.SQLITE.My.MyProject.Application.Info.DirectoryPath, "Nordevel.Net.T.SQLite.log"), logFile)
            Dim text = User.Ui(Function() log.txtLog.Text)
            Assert.Contains("Nordevel.Net.T started. Version: " & APPVersion(), text)
            User.Menu(log, "mnuSend")
            ' Then the mail program is started through the system; where none is registered (as
            ' here) that start fails after the clipboard is filled.
            User.Idle()
            If User.Ui(Function() Application.OpenForms.Cast(Of Form).Any(Function(x) x.Visible AndAlso x.GetType().Name = "MessageBoxForm")) Then User.Answer("Ignore")
            Dim clip = User.Ui(Function() Clipboard.GetText())
            Assert.Equal(Right(text, Math.Min(5000, text.Length)), clip)
        Finally
            User.Ui(Sub() log.Close())
        End Try
    End Sub
End Class
