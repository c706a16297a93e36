Imports System.Drawing
Imports System.Threading
Imports System.Data.SQLite

''' <summary>
''' The symptoms window (Fenster › Symptome → frmSymptome) on three remedies that share symptoms:
''' A and B share S1 and L1, B and C share S2; S3 ("S1 text" + " stechend") belongs to C, S4 to A.
''' </summary>
Public Class SymptomWindowTests
    Implements IDisposable

    ' After each test the user lets the pointer rest until a drag's hover timer has opened its node,
    ' saves the database (Datei › Datenbank speichern) and switches the query mode off, so no other
    ' test meets a ticking timer, pending changes or check boxes.
    Public Sub Dispose() Implements IDisposable.Dispose
        Dim m = User.Main()
        WaitUntil(Function() Not m.lfrmSymptome.Timer2.Enabled, "the drag's hover timer")
        User.Ui(Sub()
                    m.mnuSaveDB.PerformClick()
                    If m.lfrmSymptome.mnuQueryOn.Checked Then m.lfrmSymptome.mnuQueryOn.PerformClick()
                End Sub)
    End Sub

    Private Class Remedies
        Friend T As String
        Friend A, B, C As dsRep.MedikamenteRow
        Friend L1, L2 As dsRep.LeitsymptomeRow
        Friend K1, K2 As dsRep.KoerperTeileRow
        Friend S1, S2, S3, S4 As dsRep.SymptomeRow
    End Class

    ' Three remedies of a unique tag, saved to the file (the searches read the file).
    Private Shared Function ThreeRemedies() As Remedies
        Dim x As New Remedies With {.T = "x" & Guid.NewGuid().ToString("N").Substring(0, 6)}
        Dim m = User.Main()
        User.Ui(Sub()
                    Dim db = m.lclsDBRep
                    Dim med = Function(n As String) db.Medikamente.AddMedikamenteRow(db.getMaxMedID() + 1, n & x.T, False, False, False, False, 0, 0, "")
                    x.A = med("Arnica") : x.B = med("Belladonna") : x.C = med("Calendula")
                    x.L1 = db.AddLeitsymptom("Unruhe" & x.T) : x.L2 = db.AddLeitsymptom("Fieber" & x.T)
                    x.K1 = db.InsertKT("Kopf" & x.T) : x.K2 = db.InsertKT("Haut" & x.T)
                    x.S1 = db.AddSymptomeRow("Schmerz" & x.T, x.K1) : x.S2 = db.AddSymptomeRow("Schwindel" & x.T, x.K1)
                    x.S3 = db.AddSymptomeRow("Schmerz" & x.T & " stechend", x.K2) : x.S4 = db.AddSymptomeRow("Roetung" & x.T, x.K2)
                    db.InsertLeitsymptomIntoLSOM(x.L1, x.A) : db.InsertLeitsymptomIntoLSOM(x.L1, x.B) : db.InsertLeitsymptomIntoLSOM(x.L2, x.C)
                    db.insertSymptomIntoSofMed(x.S1, x.A) : db.insertSymptomIntoSofMed(x.S1, x.B)
                    db.insertSymptomIntoSofMed(x.S2, x.B) : db.insertSymptomIntoSofMed(x.S2, x.C)
                    db.insertSymptomIntoSofMed(x.S3, x.C) : db.insertSymptomIntoSofMed(x.S4, x.A)
                    db.SaveChanges(True, False)
                End Sub)
        Return x
    End Function

    ' Fenster › Symptome, the window comes to the front, Bearbeiten › aktualisieren.
    Private Shared Function OpenSymptoms() As frmSymptome
        Dim m = User.Main()
        Click(m.mnuSymptome)
        Dim s = CType(User.WaitFor("frmSymptome"), frmSymptome)
        User.Activate(s)
        User.Ui(Sub() s.mnuRefresh.PerformClick())
        Return s
    End Function

    ' Clicks a menu item; returns at once, as the item may open a modal dialog.
    Private Shared Sub Click(ByVal item As ToolStripItem)
        User.Start(Sub() item.PerformClick())
        Thread.Sleep(100)
    End Sub

    ' Clicks a node of the symptom tree: the mouse goes down on it (the window sets its menus), then
    ' the node is clicked.
    Private Shared Sub Pick(ByVal tv As TreeView, ByVal key As String)
        User.Ui(Sub()
                    Dim n = tv.Nodes.Find(key, True)(0)
                    n.EnsureVisible()
                    Dim b = n.Bounds
                    GetType(Control).GetMethod("OnMouseDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(tv, New Object() {New MouseEventArgs(MouseButtons.Left, 1, b.X + 2, b.Y + 2, 0)})
                End Sub)
        User.SelectNode(tv, key)
    End Sub

    Private Shared Function Node(ByVal tv As TreeView, ByVal key As String) As TreeNode
        Return User.Ui(Function() tv.Nodes.Find(key, True).FirstOrDefault())
    End Function

    ' Waits until cond holds; the one-time notices ("Achtung! Diese Suche ...") are read and closed.
    Private Shared Sub WaitUntil(ByVal cond As Func(Of Boolean), Optional ByVal what As String = "")
        Dim deadline = Now.AddSeconds(20)
        Do Until User.Ui(cond)
            Dim box = User.Ui(Function() Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.Visible AndAlso f.GetType().Name = "MessageBoxForm"))
            If box IsNot Nothing AndAlso BoxText(box).StartsWith("Achtung!") Then User.Click(box, "OK")
            If Now > deadline Then Throw New TimeoutException(what)
            Thread.Sleep(100)
        Loop
    End Sub

    ' Abfragen › Ein, with Abfragemodus, Automatische Selektion and Automatische Suche as given
    ' (each assignment is the user's click on that item).
    Private Shared Sub QueryMode(ByVal s As frmSymptome, Optional ByVal wide As Boolean = False, Optional ByVal autoSelect As Boolean = False, Optional ByVal autoAnd As Boolean = False, Optional ByVal autoOr As Boolean = False)
        User.Ui(Sub()
                    s.mnuAutoQueryAnd.Checked = False
                    s.mnuAutoQueryOr.Checked = False
                    s.mnuAutoSelectWide.Checked = False
                    s.mnuAutoSelectNarrow.Checked = autoSelect
                    s.mnuQueryModeWide.Checked = wide
                    If Not s.mnuQueryOn.Checked Then s.mnuQueryOn.PerformClick()
                    s.mnuAutoQueryAnd.Checked = autoAnd
                    s.mnuAutoQueryOr.Checked = autoOr
                End Sub)
    End Sub

    ' Ticks (or unticks) the check box of a node.
    Private Shared Sub Tick(ByVal s As frmSymptome, ByVal key As String, Optional ByVal value As Boolean = True)
        User.Ui(Sub() s.tvSympt.Nodes.Find(key, True)(0).Checked = value)
    End Sub

    ' The remedies of this test that the main tree shows, by name.
    Private Shared Function Shown(ByVal x As Remedies) As String
        Return User.Ui(Function() String.Join(",", User.Main().tvMed.Nodes(0).Nodes.Cast(Of TreeNode).Select(Function(n) n.Text).Where(Function(t) t.EndsWith(x.T)).Select(Function(t) t.Substring(0, t.Length - x.T.Length)).OrderBy(Function(t) t)))
    End Function

    ' Waits until the main tree shows just these remedies.
    Private Shared Sub WaitShown(ByVal x As Remedies, ByVal names As String)
        Dim deadline = Now.AddSeconds(20)
        WaitUntil(Function() Shown(x) = names OrElse Now > deadline)
        Assert.Equal(names, Shown(x))
    End Sub

    ' A row deleted from the data set: Deleted, or Detached when it was never saved.
    Private Shared Function Gone(ByVal r As DataRow) As Boolean
        Return r.RowState = DataRowState.Deleted OrElse r.RowState = DataRowState.Detached
    End Function

    Private Shared Function BoxText(ByVal box As Form) As String
        Return User.Ui(Function() CStr(box.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(box)))
    End Function

    ' Answers the next message box and returns its text.
    Private Shared Function Answer(ByVal button As String) As String
        Dim box = User.WaitFor("MessageBoxForm")
        Dim text = BoxText(box)
        User.Click(box, button)
        Return text
    End Function

    ' The user edits the label of a node: umbenennen opens the tree's edit box (Mono's
    ' edit_text_box), the new text is typed, and the edit ends as Enter ends it.
    Private Shared Sub Rename(ByVal s As frmSymptome, ByVal n As TreeNode, ByVal text As String)
        Pick(s.tvSympt, n.Name)
        User.Ui(Sub()
                    s.mnuRename.PerformClick()
                    Dim tvType = GetType(TreeView)
                    Dim box = CType(tvType.GetField("edit_text_box", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(s.tvSympt), Control)
                    box.Text = text
                    tvType.GetMethod("EndEdit", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(s.tvSympt, New Object() {n})
                End Sub)
    End Sub

    <Fact>
    Public Sub AddRenameDeleteAndRefreshLeadingSymptomsBodyPartsAndSymptoms()
        Dim x = ThreeRemedies()
        Dim s = OpenSymptoms()
        Dim tv = s.tvSympt
        Dim db = User.Main().lclsDBRep

        ' Hinzufügen on the Leitsymptome folder: frmAddLS, a new name, OK.
        Pick(tv, "Leitsymptome")
        Click(s.mnuAdd)
        Dim fLS = CType(User.WaitFor("frmAddLS"), frmAddLS)
        User.Ui(Sub() fLS.lstLs.Text = "Angst" & x.T)
        User.Click(fLS, "OK")
        Dim newLS As dsRep.LeitsymptomeRow = Nothing
        WaitUntil(Function()
                      newLS = db.Leitsymptome.Select("Name = 'Angst" & x.T & "'").Cast(Of dsRep.LeitsymptomeRow).FirstOrDefault()
                      Return newLS IsNot Nothing AndAlso tv.Nodes.Find("LS" & newLS.ID, True).Length = 1
                  End Function, "new leading symptom")
        Dim lsKey = "LS" & User.Ui(Function() newLS.ID)
        Assert.Equal("Leitsymptome", Node(tv, lsKey).Parent.Name)
        Assert.True(User.Ui(Function() s.Enabled AndAlso User.Main().Enabled), "the windows can be used again")

        ' Hinzufügen on a body part: frmAddSympt, a new symptom of that body part.
        Pick(tv, "KT" & x.K1.ID)
        Click(s.mnuAdd)
        Dim fS = CType(User.WaitFor("frmAddSympt"), frmAddSympt)
        User.Ui(Sub() fS.lstSymptome.Text = "Druck" & x.T)
        User.Click(fS, "OK")
        Dim newS As dsRep.SymptomeRow = Nothing
        WaitUntil(Function()
                      newS = db.Symptome.Select("Text = 'Druck" & x.T & "'").Cast(Of dsRep.SymptomeRow).FirstOrDefault()
                      Return newS IsNot Nothing AndAlso tv.Nodes.Find("Sympt" & newS.ID, True).Length = 1
                  End Function, "new symptom")
        Dim sKey = "Sympt" & User.Ui(Function() newS.ID)
        Assert.Equal(x.K1.ID, User.Ui(Function() newS.KoerperTeilID))
        Assert.Equal("KT" & x.K1.ID, Node(tv, sKey).Parent.Name)

        ' umbenennen: symptom, body part, leading symptom.
        Rename(s, Node(tv, sKey), "Druckgefuehl" & x.T)
        Rename(s, Node(tv, "KT" & x.K1.ID), "Schaedel" & x.T)
        Rename(s, Node(tv, lsKey), "Furcht" & x.T)
        Assert.Equal("Druckgefuehl" & x.T, User.Ui(Function() newS.Text))
        Assert.Equal("Schaedel" & x.T, User.Ui(Function() x.K1.Name))
        Assert.Equal("Furcht" & x.T, User.Ui(Function() newLS.Name))
        Assert.Equal("Druckgefuehl" & x.T, Node(tv, sKey).Text)

        ' Löschen: a symptom, a leading symptom, a body part (its symptoms become undefined).
        Pick(tv, sKey)
        Click(s.mnuDelete)
        Assert.Equal("Symptom Druckgefuehl" & x.T & " löschen?", Answer("Yes"))
        WaitUntil(Function() Gone(newS) AndAlso tv.Nodes.Find(sKey, True).Length = 0, "symptom deleted")
        ' The deleted node is no longer the selection: Löschen again asks nothing.
        Click(s.mnuDelete)
        User.Idle()
        Assert.False(User.Ui(Function() Application.OpenForms.Cast(Of Form).Any(Function(f) f.Visible AndAlso f.GetType().Name = "MessageBoxForm")))

        Pick(tv, lsKey)
        Click(s.mnuDelete)
        Answer("Yes")
        WaitUntil(Function() Gone(newLS) AndAlso tv.Nodes.Find(lsKey, True).Length = 0, "leading symptom deleted")

        Dim k2Key = "KT" & x.K2.ID
        Pick(tv, k2Key)
        Click(s.mnuDelete)
        Assert.Equal("KoerperTeil Haut" & x.T & " auf undefiniert setzen?", Answer("Yes"))
        ' The main window, told of the blank name, asks once more before it deletes the row.
        Assert.Equal("Möchten Sie KoerperTeil Haut" & x.T & " wirklich auf undefiniert setzen?", Answer("Yes"))
        WaitUntil(Function() Gone(x.K2), "body part deleted")
        Assert.True(User.Ui(Function() x.S4.IsKoerperTeilIDNull))
        Assert.Equal("undefMed", Node(tv, "Sympt" & x.S4.ID).Parent.Name)

        ' aktualisieren rebuilds the tree from the data.
        User.Ui(Sub() tv.Nodes.Clear())
        Click(s.mnuRefresh)
        WaitUntil(Function() tv.Nodes.Find("Sympt" & x.S4.ID, True).Length = 1, "refreshed")
        Assert.Equal("Schaedel" & x.T, Node(tv, "KT" & x.K1.ID).Text)
        Assert.Empty(User.Ui(Function() tv.Nodes.Find(k2Key, True)))
    End Sub

    <Fact>
    Public Sub QueryModeSearchesAndOrAndEditSqlFilterTheMainTree()
        Dim x = ThreeRemedies()
        Dim s = OpenSymptoms()
        QueryMode(s)
        Assert.True(User.Ui(Function() s.tvSympt.CheckBoxes))
        Tick(s, "Sympt" & x.S1.ID)
        Tick(s, "Sympt" & x.S2.ID)

        Click(s.mnuQuerySearchOr)
        WaitShown(x, "Arnica,Belladonna,Calendula")
        Click(s.mnuQuerySearch)
        WaitShown(x, "Belladonna")

        ' Edit SQL: the user narrows the query in frmEdit and keeps the change.
        Tick(s, "Sympt" & x.S2.ID, False)
        Click(s.mnuQueryEditSQL)
        Dim ed = CType(User.WaitFor("frmEdit"), frmEdit)
        Dim sql = User.Ui(Function() ed.txtEdit.Text)
        Assert.Equal("Select * from Medikamente where ID in (Select MedikamentID from SymptomeOfMedikament where SymptomID = " & x.S1.ID & ")", sql)
        User.Ui(Sub() ed.txtEdit.Text = sql & " AND Name = 'Arnica" & x.T & "'")
        Click(ed.mnuClose)
        Assert.Equal("Änderungen speichern?", Answer("Yes"))
        WaitShown(x, "Arnica")
    End Sub

    ' The query rules: narrow matches the ticked symptom, wide every symptom containing its text;
    ' leading symptoms join the symptom part with AND / OR; no match keeps the tree; AND takes at
    ' most six ticked symptoms.
    <Fact>
    Public Sub QueryRulesWideNarrowLeadingSymptomsNoMatchAndTheSixSymptomCap()
        Dim x = ThreeRemedies()
        Dim s = OpenSymptoms()
        QueryMode(s)
        Tick(s, "Sympt" & x.S1.ID)
        Click(s.mnuQuerySearch)
        WaitShown(x, "Arnica,Belladonna")
        QueryMode(s, wide:=True)
        Click(s.mnuQuerySearch)
        WaitShown(x, "Arnica,Belladonna,Calendula")

        QueryMode(s)
        Tick(s, "LS" & x.L2.ID)
        Click(s.mnuQuerySearchOr)
        WaitShown(x, "Arnica,Belladonna,Calendula")
        Click(s.mnuQuerySearch)
        Assert.Equal("Keine Daten gefunden!", Answer("OK"))
        WaitShown(x, "Arnica,Belladonna,Calendula")

        ' Seven ticked symptoms (Haut before Kopf, Schwindel last): AND stops after the sixth.
        Tick(s, "LS" & x.L2.ID, False)
        User.Ui(Sub()
                    Dim db = User.Main().lclsDBRep
                    For i = 1 To 3
                        db.insertSymptomIntoSofMed(db.AddSymptomeRow("Extra" & i & x.T, x.K1), x.A)
                    Next
                    db.SaveChanges(True, False)
                End Sub)
        Click(s.mnuRefresh)
        QueryMode(s)
        For Each key In User.Ui(Function() s.tvSympt.Nodes.Find("KT" & x.K1.ID, True)(0).Nodes.Cast(Of TreeNode).Select(Function(n) n.Name).ToList())
            Tick(s, key)
        Next
        Tick(s, "Sympt" & x.S3.ID)
        Tick(s, "Sympt" & x.S4.ID)
        Click(s.mnuQueryEditSQL)
        Assert.Equal("Maximale Größe der Abfrage erreicht!", Answer("OK"))
        Dim ed = CType(User.WaitFor("frmEdit"), frmEdit)
        Dim sql = User.Ui(Function() ed.txtEdit.Text)
        Assert.Equal(6, (sql.Length - sql.Replace("SymptomID = ", "").Length) \ "SymptomID = ".Length)
        Assert.DoesNotContain("SymptomID = " & x.S2.ID & ")", sql)
        Click(ed.mnuClose)
        Assert.Equal("Keine Daten gefunden!", Answer("OK"))
    End Sub

    ' Automatische Selektion narrows the symptom tree to what the matching remedies have, with the
    ' ticked ones kept; Automatische Suche Und / Oder filters the main tree at each tick.
    <Fact>
    Public Sub AutomaticSelectionAndSearchFollowEachTick()
        Dim x = ThreeRemedies()
        Dim s = OpenSymptoms()
        QueryMode(s, autoSelect:=True, autoAnd:=True)
        Tick(s, "Sympt" & x.S1.ID)
        WaitShown(x, "Arnica,Belladonna")
        Assert.NotNull(Node(s.tvSympt, "Sympt" & x.S4.ID))
        Assert.Null(Node(s.tvSympt, "Sympt" & x.S3.ID))
        Assert.True(User.Ui(Function() s.tvSympt.Nodes.Find("Sympt" & x.S1.ID, True)(0).Checked))

        Tick(s, "Sympt" & x.S2.ID)
        WaitShown(x, "Belladonna")
        Assert.Null(Node(s.tvSympt, "Sympt" & x.S4.ID))
        Assert.Equal("LS" & x.L1.ID, User.Ui(Function() String.Join(",", s.tvSympt.Nodes.Find("Leitsymptome", True)(0).Nodes.Cast(Of TreeNode).Select(Function(n) n.Name))))

        User.Ui(Sub() s.mnuAutoQueryOr.PerformClick())
        Assert.False(User.Ui(Function() s.mnuAutoQueryAnd.Checked))
        WaitShown(x, "Arnica,Belladonna,Calendula")
        QueryMode(s)
    End Sub

    ' The keys of the symptom nodes the symptom tree shows, sorted.
    Private Shared Function SymptomKeys(ByVal s As frmSymptome) As String
        Return User.Ui(Function() String.Join(",", s.tvSympt.Nodes.Find("Symptome", True)(0).Nodes.Cast(Of TreeNode).SelectMany(Function(kt) kt.Nodes.Cast(Of TreeNode)).Select(Function(n) n.Name).OrderBy(Function(k) k)))
    End Function

    ' Symptome suchen: the search window (its one-time notice read), the texts typed, OK.
    Private Shared Sub SearchSymptoms(ByVal s As frmSymptome, ByVal sympt As String, Optional ByVal sympt2 As String = "", Optional ByVal leit As String = "", Optional ByVal wholeWord As Boolean = False)
        Click(s.mnuQuerySympt)
        Dim fs As frmSearch = Nothing
        WaitUntil(Function()
                      fs = Application.OpenForms.OfType(Of frmSearch).FirstOrDefault(Function(f) f.Visible)
                      Return fs IsNot Nothing AndAlso fs.Enabled
                  End Function, "frmSearch")
        User.Ui(Sub()
                    fs._txtSympt_0.Text = sympt : fs._txtSympt_1.Text = sympt2 : fs._txtSympt_2.Text = ""
                    fs._txtLeit_0.Text = leit : fs._txtLeit_1.Text = "" : fs._txtLeit_2.Text = ""
                    fs.chkWholeWord.Checked = wholeWord
                End Sub)
        User.Click(fs, "OK")
        WaitUntil(Function() Not fs.Visible, "search done")
    End Sub

    ' Search and replace: the options, then the texts (typing resets the hits).
    Private Shared Sub SearchReplaceOptions(ByVal sr As frmSRLSS, ByVal search As String, ByVal replace As String, Optional ByVal regex As Boolean = False, Optional ByVal wholeWord As Boolean = False, Optional ByVal matchCase As Boolean = False)
        User.Ui(Sub()
                    sr.chkLS.Checked = False : sr.chkSymptome.Checked = True
                    sr.chkRegEx.Checked = regex : sr.chkHoleWord.Checked = wholeWord : sr.chkOptionCompare.Checked = matchCase
                    sr.txtSearch.Text = "" : sr.txtSearch.Text = search : sr.txtreplace.Text = replace
                End Sub)
    End Sub

    Private Shared Function OpenSearchReplace(ByVal s As frmSymptome) As frmSRLSS
        Click(s.mnuSearchReplace)
        If User.Ui(Function() s.Selected) Then Assert.Equal("Es sind nicht alle Symptome sichtbar, soll die Baumansicht aktualisiert werden?", Answer("Yes"))
        Return CType(User.WaitFor("frmSRLSS"), frmSRLSS)
    End Function

    ' Runs SQL with its values as parameters on a connection of its own to the program's file.
    Private Shared Sub Exec(ByVal c As SQLiteConnection, ByVal q As String, ByVal ParamArray v() As Object)
        Using cmd As New SQLiteCommand(q, c)
            For Each p In v
                cmd.Parameters.Add(New SQLiteParameter With {.Value = p})
            Next
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    ' The rows a query reads from the file, fields joined with ":", rows with ",".
    Private Shared Function Rows(ByVal con As String, ByVal q As String) As String
        Using c As New SQLiteConnection(con)
            c.Open()
            Using cmd As New SQLiteCommand(q, c), r = cmd.ExecuteReader()
                Dim l As New List(Of String)
                While r.Read()
                    l.Add(String.Join(":", Enumerable.Range(0, r.FieldCount).Select(Function(i) r(i).ToString())))
                End While
                Return String.Join(",", l)
            End Using
        End Using
    End Function

    ' Symptome suchen, Suchen und Ersetzen (plain, then a regex from the syntax menu), and
    ' DBUtilities › doppelte Leitsymptome / Symptome löschen on a file that holds duplicates.
    <Fact>
    Public Sub SearchSearchAndReplaceAndDeleteDuplicates()
        Dim x = ThreeRemedies()
        Dim s = OpenSymptoms()
        SearchSymptoms(s, "Schwindel" & x.T)
        Assert.Equal("Sympt" & x.S2.ID, SymptomKeys(s))
        Assert.Equal(0, User.Ui(Function() s.tvSympt.Nodes.Find("Leitsymptome", True)(0).Nodes.Count))

        Dim sr = OpenSearchReplace(s)
        Assert.True(SymptomKeys(s).Contains("Sympt" & x.S4.ID))
        SearchReplaceOptions(sr, "Schwindel" & x.T, "Taumel" & x.T)
        User.Click(sr, "Suchen")
        Assert.Equal("1 Symptome gefunden", Answer("OK"))
        User.Click(sr, "Ersetzen")
        WaitUntil(Function() x.S2.Text = "Taumel" & x.T, "replaced")
        Assert.Equal("Taumel" & x.T, Node(s.tvSympt, "Sympt" & x.S2.ID).Text)

        ' ^ from the search syntax menu in front of (Schmerz...), $1 from the replace menu.
        SearchReplaceOptions(sr, "(Schmerz" & x.T & ")", "Kopf", regex:=True)
        User.Ui(Sub()
                    sr.txtSearch.Select(0, 0)
                    sr.cmnuRegExSearch.Items.Cast(Of ToolStripItem).First(Function(i) i.Text = "^").PerformClick()
                    sr.txtreplace.Select(sr.txtreplace.TextLength, 0)
                    sr.cmnuRegExReplace.Items.Cast(Of ToolStripItem).First(Function(i) i.Text = "$1").PerformClick()
                End Sub)
        Assert.Equal("^(Schmerz" & x.T & ")", User.Ui(Function() sr.txtSearch.Text))
        Assert.Equal("Kopf$1", User.Ui(Function() sr.txtreplace.Text))
        User.Click(sr, "Suchen")
        Assert.Equal("2 Symptome gefunden", Answer("OK"))
        User.Click(sr, "Alle ersetzen")
        WaitUntil(Function() x.S3.Text = "KopfSchmerz" & x.T & " stechend", "replaced all")
        Assert.Equal("KopfSchmerz" & x.T, User.Ui(Function() x.S1.Text))
        User.Click(sr, "Schließen")

        ' Duplicates written into the file: L1 again (linked to C), S4 again (linked to A and B).
        Dim con = User.Ui(Function() User.Main().lclsDBRep.ConMed.ConnectionString)
        Dim dupID = 900000 + New Random().Next(90000)
        Using c As New SQLiteConnection(con)
            c.Open()
            Exec(c, "INSERT INTO Leitsymptome (ID, Name) VALUES (?, ?)", dupID, x.L1.Name)
            Exec(c, "INSERT INTO LeitsymptomeOfMedikament (ID, MedikamentID, LeitsymptomID) VALUES (?, ?, ?)", dupID, x.C.ID, dupID)
            Exec(c, "INSERT INTO Symptome (ID, Text, KoerperTeilID) VALUES (?, ?, ?)", dupID, x.S4.Text, x.K2.ID)
            Exec(c, "INSERT INTO SymptomeOfMedikament (ID, MedikamentID, SymptomID) VALUES (?, ?, ?)", dupID, x.A.ID, dupID)
            Exec(c, "INSERT INTO SymptomeOfMedikament (ID, MedikamentID, SymptomID) VALUES (?, ?, ?)", dupID + 1, x.B.ID, dupID)
        End Using

        Click(s.mnuDelDblLS)
        WaitUntil(Function() Rows(con, "SELECT ID FROM Leitsymptome WHERE Name = '" & x.L1.Name & "'") = CStr(x.L1.ID), "duplicate leading symptom deleted")
        Assert.Equal(CStr(x.L1.ID), Rows(con, "SELECT LeitsymptomID FROM LeitsymptomeOfMedikament WHERE ID = " & dupID))

        ' frmSymptome tells the main window, which shows all remedies again.
        User.Ui(Sub() User.Main().InitTreeBySQL("Select * from Medikamente where ID = " & x.A.ID))
        WaitShown(x, "Arnica")
        Click(s.mnuDelDblSympt)
        WaitUntil(Function() Rows(con, "SELECT ID FROM Symptome WHERE Text = '" & x.S4.Text & "'") = CStr(x.S4.ID), "duplicate symptom deleted")
        Assert.Equal(x.A.ID & ":" & x.S4.ID & "," & x.B.ID & ":" & x.S4.ID, Rows(con, "SELECT MedikamentID, SymptomID FROM SymptomeOfMedikament WHERE SymptomID = " & x.S4.ID & " ORDER BY MedikamentID"))
        WaitShown(x, "Arnica,Belladonna,Calendula")
    End Sub

    Private Shared Function Keys(ByVal ParamArray rows() As dsRep.SymptomeRow) As String
        Return String.Join(",", rows.Select(Function(r) "Sympt" & r.ID).OrderBy(Function(k) k))
    End Function

    ' Symptome suchen: the boxes are joined with OR, a leading symptom box fills the leading
    ' symptoms, and "ganzes Wort suchen" matches whole words only.
    <Fact>
    Public Sub SymptomSearchJoinsItsBoxesWithOrAndMatchesWholeWords()
        Dim x = ThreeRemedies()
        Dim s = OpenSymptoms()
        SearchSymptoms(s, "Schwindel" & x.T, "Roetung" & x.T, leit:="Unruhe" & x.T)
        Assert.Equal(Keys(x.S2, x.S4), SymptomKeys(s))
        Assert.Equal("LS" & x.L1.ID, User.Ui(Function() String.Join(",", s.tvSympt.Nodes.Find("Leitsymptome", True)(0).Nodes.Cast(Of TreeNode).Select(Function(n) n.Name))))
        SearchSymptoms(s, "chmerz" & x.T)
        Assert.Equal(Keys(x.S1, x.S3), SymptomKeys(s))
        SearchSymptoms(s, "chmerz" & x.T, wholeWord:=True)
        Assert.Equal("", SymptomKeys(s))
        SearchSymptoms(s, "Schmerz" & x.T, wholeWord:=True)
        Assert.Equal(Keys(x.S1, x.S3), SymptomKeys(s))
    End Sub

    ' Suchen und Ersetzen: part of a word or whole words only, case ignored or matched, stepping
    ' through the hits with "weitersuchen", equal texts refused, a broken regex cannot be searched.
    <Fact>
    Public Sub SearchAndReplaceRulesWholeWordCaseSteppingEqualTextsAndBadRegex()
        Dim x = ThreeRemedies()
        Dim d = User.Ui(Function()
                            Dim row = User.Main().lclsDBRep.AddSymptomeRow("Druck" & x.T & " Druck" & x.T & "gefuehl", x.K1)
                            User.Main().lclsDBRep.SaveChanges(True, False)
                            Return row
                        End Function)
        Dim s = OpenSymptoms()
        ' Search and replace once, then Symptome suchen cancelled: both windows can be used again.
        User.Click(OpenSearchReplace(s), "Schließen")
        Click(s.mnuQuerySympt)
        WaitUntil(Function() Application.OpenForms.OfType(Of frmSearch).Any(Function(f) f.Visible AndAlso f.Enabled), "frmSearch")
        User.Click(Application.OpenForms.OfType(Of frmSearch).First(), "Cancel")
        WaitUntil(Function() Not Application.OpenForms.OfType(Of frmSearch).Any(Function(f) f.Visible), "search cancelled")
        Assert.True(User.Ui(Function() s.Enabled AndAlso User.Main().Enabled), "the windows can be used again")
        Dim sr = OpenSearchReplace(s)
        Assert.True(User.Ui(Function() sr.Enabled))
        Dim hits = Function(search As String, wholeWord As Boolean, matchCase As Boolean) As String
                       SearchReplaceOptions(sr, search, "X", wholeWord:=wholeWord, matchCase:=matchCase)
                       User.Click(sr, "Suchen")
                       Return Answer("OK")
                   End Function
        Const NotFound = "Suchtext wurde unter den Symptomen nicht gefunden"
        Assert.Equal("2 Symptome gefunden", hits("chmerz" & x.T, False, False))
        Assert.Equal(NotFound, hits("chmerz" & x.T, True, False))
        Assert.Equal("2 Symptome gefunden", hits("Schmerz" & x.T, True, False))
        Assert.Equal(NotFound, hits("schmerz" & x.T, False, True))
        Assert.Equal("2 Symptome gefunden", hits("schmerz" & x.T, False, False))

        ' The hits in tree order: Haut (S3) before Kopf (S1); after the last one it starts again.
        Assert.Equal("Sympt" & x.S3.ID, User.Ui(Function() s.tvSympt.SelectedNode.Name))
        User.Click(sr, "weitersuchen")
        WaitUntil(Function() s.tvSympt.SelectedNode.Name = "Sympt" & x.S1.ID, "second hit")
        User.Click(sr, "weitersuchen")
        Assert.Equal("Letzter Node erreicht! Wieder bei erstem starten?", Answer("Yes"))
        WaitUntil(Function() s.tvSympt.SelectedNode.Name = "Sympt" & x.S3.ID, "first hit again")

        SearchReplaceOptions(sr, "Schmerz" & x.T, "Schmerz" & x.T)
        User.Click(sr, "Suchen")
        Assert.Equal("Die beiden Texte sind gleich!", Answer("OK"))
        SearchReplaceOptions(sr, "(Schmerz" & x.T, "X", regex:=True)
        Assert.False(User.Ui(Function() sr.btnSearch.Enabled))
        ' Whole words only: the word inside a longer word stays.
        SearchReplaceOptions(sr, "Druck" & x.T, "Zug" & x.T, wholeWord:=True)
        User.Click(sr, "Suchen")
        Assert.Equal("1 Symptome gefunden", Answer("OK"))
        User.Click(sr, "Ersetzen")
        WaitUntil(Function() d.Text <> "Druck" & x.T & " Druck" & x.T & "gefuehl", "replaced")
        Assert.Equal("Zug" & x.T & " Druck" & x.T & "gefuehl", User.Ui(Function() d.Text))
        User.Click(sr, "Schließen")
        Assert.Equal("Schmerz" & x.T, User.Ui(Function() x.S1.Text))
    End Sub

    ' Drags a node over the node with the given key in a tree and lets it go there, as the mouse
    ' does: DragOver, then DragDrop at the target's screen point, with the node as the data.
    ' Returns the effect DragOver showed and the one DragDrop set.
    Private Shared Function Drop(ByVal source As TreeNode, ByVal tv As TreeView, ByVal key As String) As String
        Return User.Ui(Function()
                           Dim t = tv.Nodes.Find(key, True)(0)
                           t.EnsureVisible()
                           Dim p = tv.PointToScreen(New Point(t.Bounds.X + 2, t.Bounds.Y + t.Bounds.Height \ 2))
                           Dim data As New DataObject(source)
                           Dim flags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
                           Dim over As New DragEventArgs(data, 0, p.X, p.Y, DragDropEffects.Copy Or DragDropEffects.Move, DragDropEffects.None)
                           GetType(Control).GetMethod("OnDragOver", flags).Invoke(tv, New Object() {over})
                           Dim down As New DragEventArgs(data, 0, p.X, p.Y, DragDropEffects.Copy Or DragDropEffects.Move, over.Effect)
                           If over.Effect <> DragDropEffects.None Then GetType(Control).GetMethod("OnDragDrop", flags).Invoke(tv, New Object() {down})
                           Return over.Effect.ToString() & "/" & down.Effect.ToString()
                       End Function)
    End Function

    ' Drag and drop: a symptom onto another body part in the window, a symptom onto a remedy in
    ' the main window.
    <Fact>
    Public Sub DragASymptomOntoABodyPartAndOntoARemedyOfTheMainWindow()
        Dim x = ThreeRemedies()
        Dim s = OpenSymptoms()
        Dim m = User.Main()
        Assert.Equal("Move/Move", Drop(Node(s.tvSympt, "Sympt" & x.S4.ID), s.tvSympt, "KT" & x.K1.ID))
        Assert.Equal(x.K1.ID, User.Ui(Function() x.S4.KoerperTeilID))
        Assert.Equal("KT" & x.K1.ID, Node(s.tvSympt, "Sympt" & x.S4.ID).Parent.Name)

        User.Ui(Sub() m.RefreshTreeView())
        Assert.Equal("Copy/Copy", Drop(Node(s.tvSympt, "Sympt" & x.S2.ID), m.tvMed, "Med" & x.A.ID))
        Assert.True(User.Ui(Function() x.S2.GetSymptomeOFMedikamentRows().Any(Function(r) r.MedikamentID = x.A.ID)))
    End Sub

    ' What a drop in the symptom window does, by source and target: nothing on the own body part,
    ' a symptom on the leading symptom folder becomes the leading symptom "body part: text", a
    ' leading symptom on the symptom folder a symptom without body part, a leading symptom on its
    ' own folder nothing, a symptom on a symptom moves to that one's body part, a symptom of a
    ' remedy from the main window nothing.
    <Fact>
    Public Sub DropRulesOfTheSymptomWindow()
        Dim x = ThreeRemedies()
        Dim s = OpenSymptoms()
        Dim tv = s.tvSympt
        Dim db = User.Main().lclsDBRep
        Assert.Equal("None/None", Drop(Node(tv, "Sympt" & x.S1.ID), tv, "KT" & x.K1.ID))
        Assert.Equal("Copy/Copy", Drop(Node(tv, "Sympt" & x.S2.ID), tv, "Leitsymptome"))
        Assert.Single(User.Ui(Function() db.Leitsymptome.Select("Name = 'Kopf" & x.T & ": Schwindel" & x.T & "'")))
        Assert.Equal("Copy/Copy", Drop(Node(tv, "LS" & x.L1.ID), tv, "Symptome"))
        Dim fromLS = User.Ui(Function() db.Symptome.Select("Text = 'Unruhe" & x.T & "'").Cast(Of dsRep.SymptomeRow).Single())
        Assert.True(User.Ui(Function() fromLS.IsKoerperTeilIDNull))
        Assert.Equal("undefMed", Node(tv, "Sympt" & User.Ui(Function() fromLS.ID)).Parent.Name)
        Assert.Equal("None/None", Drop(Node(tv, "LS" & x.L1.ID), tv, "Leitsymptome"))
        Assert.Equal("Move/Move", Drop(Node(tv, "Sympt" & x.S3.ID), tv, "Sympt" & x.S1.ID))
        Assert.Equal(x.K1.ID, User.Ui(Function() x.S3.KoerperTeilID))

        Dim m = User.Main()
        User.Ui(Sub() m.RefreshTreeView())
        Dim remedySymptom = User.Ui(Function()
                                        Dim n = m.tvMed.Nodes.Find("Med" & x.C.ID, True)(0)
                                        n.ExpandAll()
                                        Dim all As New List(Of TreeNode) From {n}
                                        Dim i = 0
                                        Do While i < all.Count
                                            all.AddRange(all(i).Nodes.Cast(Of TreeNode))
                                            i += 1
                                        Loop
                                        Return all.FirstOrDefault(Function(c) c.Name.StartsWith("Med" & x.C.ID & "Sympt" & x.S2.ID & "SOM"))
                                    End Function)
        Assert.NotNull(remedySymptom)
        Assert.Equal("None/None", Drop(remedySymptom, tv, "KT" & x.K2.ID))
    End Sub

    ' A symptom added with a body part typed anew keeps the typed text: the new body part joins the
    ' list of body parts, and the symptom list that follows that list must not change what was typed.
    <Fact>
    Public Sub SymptomAddedWithANewBodyPartKeepsItsText()
        Dim x = ThreeRemedies()
        Dim s = OpenSymptoms()
        Dim db = User.Main().lclsDBRep
        Pick(s.tvSympt, "KT" & x.K2.ID)
        Click(s.mnuAdd)
        Dim f = CType(User.WaitFor("frmAddSympt"), frmAddSympt)
        User.Ui(Sub()
                    f.cbKoerperTeile.Text = "Hals" & x.T
                    f.lstSymptome.Text = "Kratzen" & x.T
                End Sub)
        User.Click(f, "OK")
        WaitUntil(Function() db.KoerperTeile.Select("Name = 'Hals" & x.T & "'").Length = 1, "new body part")
        Dim kt = User.Ui(Function() db.KoerperTeile.Select("Name = 'Hals" & x.T & "'").Cast(Of dsRep.KoerperTeileRow).Single())
        Assert.Equal({"Kratzen" & x.T}, User.Ui(Function() kt.GetSymptomeRows().Select(Function(r) r.Text).ToArray()))
    End Sub
End Class
