Imports System.IO
Imports System.Threading
Imports System.Data.SQLite

''' <summary>
''' Datei › Import DB (frmImportDB), Fenster › Import Textfile (frmImportText) and
''' Datei › Sprachdatei editieren / importieren (frmImportLang, frmSRLang), worked from the main window.
''' </summary>
Public Class ImportTests

#Region " Import DB "

    <Fact>
    Public Sub ImportDbMergesAnExistingRemedyAndAddsANewOneThatStayAfterARestart()
        ' The test works in the main window's open database. Every name carries a fresh id so that
        ' rows left by other tests never collide with this test's lookups, which use Single().
        Dim m = User.Main()
        Dim id = NewId()
        Dim both = "Both" & id, neu = "New" & id
        ' "Both" already exists locally with the description "alt" and the leading symptom "Old
        ' Both…" before the import; "New…" does not.
        AddRemedy(m, both, "alt")
        ' In the source, Both is remedy 1 and New is remedy 2, so New is the favourite that
        ' SourceDb creates.
        Dim src = SourceDb(id, {both, neu})

        Dim f = OpenImportDb(m, src)
        ' The analysis only reports; it counts the two source remedies.
        User.Click(f, "analysieren")
        Assert.Contains("Anzahl der Medikamente: 2", Press("MessageBoxForm", "OK"))
        ' The Press calls must follow the program's order of questions, because each call waits
        ' for the next dialog of the given type and fails after 20 seconds if it does not appear.
        User.Click(f, "Importieren")
        Assert.Contains("2 Medikamente importieren?", Press("MessageBoxForm", "Yes"))
        Assert.Contains(both & " schon vorhanden", Press("frmAlert", "Zusammenführen"))
        Assert.Contains(neu & " importieren?", Press("dlgYesNoAlways", "Ja"))
        Assert.Contains("Favoriten", Press("MessageBoxForm", "Yes"))
        Assert.Contains("speichern", Press("MessageBoxForm", "Yes"))
        Assert.Contains("erfolgreich importiert", Press("MessageBoxForm", "OK"))
        User.Click(f, "schließen")

        ' The new remedy must appear under the tree's first root node without a restart.
        Assert.True(User.Ui(Function() m.tvMed.Nodes(0).Nodes.Cast(Of TreeNode).Any(Function(n) n.Text = neu)))
        ' Read back from the file, as the next start does.
        Using db = User.Ui(Function() ReadBack(m))
            Dim rowBoth = MedRow(db, both)
            ' The merged description is the old text followed directly by the imported one, with
            ' no separator. The two leading symptom names differ in length by one character ("LS "
            ' against "Old "), which gives the fixed order sorted by length.
            Assert.Equal("alt" & "Text " & both, rowBoth.Beschreibung)
            Assert.Equal({"LS " & both, "Old " & both}, rowBoth.GetLeitsymptomeOfMedikamentRows().Select(Function(r) r.LeitsymptomeRow.Name).OrderBy(Function(x) x.Length))
            Dim rowNew = MedRow(db, neu)
            Assert.Equal({"LS " & neu}, rowNew.GetLeitsymptomeOfMedikamentRows().Select(Function(r) r.LeitsymptomeRow.Name))
            Dim sympt = rowNew.GetSymptomeOFMedikamentRows().Single().SymptomeRow
            Assert.Equal("Sympt " & neu, sympt.Text)
            Assert.Equal("KT" & id, sympt.KoerperTeileRow.Name)
            ' The favourite folder arrives only because the Favoriten question was answered Yes.
            Assert.Equal("Folder" & id, rowNew.GetFavoritesRows().Single().FavFolderRow.Name)
            ' The term is found with a DataTable.Select filter on its text.
            Dim term = CType(db.Fachbegriffe.Select("Text = 'Term" & id & "'").Single(), dsRep.FachbegriffeRow)
            Assert.Equal("Meaning" & id, term.GetBedeutungenRows().Single().Text)
        End Using
    End Sub

    <Fact>
    Public Sub ImportDbDuplicatesAreReplacedRenamedOrSkippedAndCancelKeepsNothing()
        Dim m = User.Main()
        Dim id = NewId()
        Dim rep = "Rep" & id, ren = "Ren" & id, skip1 = "SkipA" & id, skip2 = "SkipB" & id, no = "No" & id
        For Each name In {rep, ren, skip1, skip2}
            AddRemedy(m, name, "alt")
        Next
        ' Remembers the existing row's ID so the test can show that Ersetzen stores a new row
        ' instead of updating the old one.
        Dim oldRepId = User.Ui(Function() MedRow(m._clsdbRep, rep).ID)
        ' Source order decides the sequence of questions: rep, ren, skipA and skipB clash with
        ' local remedies, and no is new.
        Dim src = SourceDb(id, {rep, ren, skip1, skip2, no})
        Dim f = OpenImportDb(m, src)

        ' Abbrechen ends the run and rejects what was imported so far.
        User.Click(f, "Importieren")
        Press("MessageBoxForm", "Yes")
        Dim alert = User.WaitFor("frmAlert")
        User.Click(alert, "Abbrechen")
        Assert.Contains("abbrechen", Press("MessageBoxForm", "Yes"))
        WaitClosed(alert)
        ' The import button being enabled again marks the end of the cancelled run; only then is
        ' HasChanges False meaningful.
        WaitUntil(Function() CType(f, frmImportDB).cmdImport.Enabled)
        Assert.False(User.Ui(Function() m._clsdbRep.HasChanges()))

        User.Click(f, "Importieren")
        Press("MessageBoxForm", "Yes")
        ' The first duplicate is rep, replaced; the next alert must name ren, which confirms the
        ' source order.
        Press("frmAlert", "Ersetzen")
        alert = User.WaitFor("frmAlert")
        Assert.Contains(ren, User.Ui(Function() MessageOf(alert)))
        User.Click(alert, "Umbenennen")
        ' The rename prompt is a plain Form with exactly one TextBox.
        Dim input = User.WaitFor("Form")
        User.Ui(Sub() input.Controls.OfType(Of TextBox)().Single().Text = ren & "x")
        User.Click(input, "OK")
        Assert.Contains(ren & "x importieren?", Press("dlgYesNoAlways", "Ja"))
        ' Wiederholen + Überspringen skips this and every later duplicate without asking again.
        alert = User.WaitFor("frmAlert")
        ' The single CheckBox is ticked before Überspringen, so skipB draws no alert. The next
        ' question is about importing no.
        User.Ui(Sub() alert.Controls.OfType(Of CheckBox)().Single().Checked = True)
        Press("frmAlert", "Überspringen")
        User.Ui(Sub() alert.Controls.OfType(Of CheckBox)().Single().Checked = False)
        ' Answering Nein leaves no out, and the No to Favoriten keeps the favourite folder out.
        Assert.Contains(no & " importieren?", Press("dlgYesNoAlways", "Nein"))
        Assert.Contains("Favoriten", Press("MessageBoxForm", "No"))
        Assert.Contains("speichern", Press("MessageBoxForm", "Yes"))
        Press("MessageBoxForm", "OK")
        User.Click(f, "schließen")

        Using db = User.Ui(Function() ReadBack(m))
            Dim rowRep = MedRow(db, rep)
            ' After Ersetzen the remedy has a new ID and only the imported description and leading
            ' symptom.
            Assert.NotEqual(oldRepId, rowRep.ID)
            Assert.Equal("Text " & rep, rowRep.Beschreibung)
            Assert.Equal({"LS " & rep}, rowRep.GetLeitsymptomeOfMedikamentRows().Select(Function(r) r.LeitsymptomeRow.Name))
            ' The original ren keeps its old leading symptom, while the renamed copy "ren x"
            ' receives the imported one.
            Assert.Equal("Old " & ren, MedRow(db, ren).GetLeitsymptomeOfMedikamentRows().Single().LeitsymptomeRow.Name)
            Assert.Equal({"LS " & ren}, MedRow(db, ren & "x").GetLeitsymptomeOfMedikamentRows().Select(Function(r) r.LeitsymptomeRow.Name))
            For Each name In {skip1, skip2}
                Assert.Equal("alt", MedRow(db, name).Beschreibung)
                Assert.Equal("Old " & name, MedRow(db, name).GetLeitsymptomeOfMedikamentRows().Single().LeitsymptomeRow.Name)
            Next
            ' Select returns an empty array when the skipped remedy was never stored.
            Assert.Empty(db.Medikamente.Select("Name = '" & no & "'"))
        End Using
    End Sub

    ''' <summary>A second database: a copy of the shipped empty one, filled with SQL. Each remedy has
    ''' the description "Text name", the leading symptom "LS name" and the symptom "Sympt name" at body
    ''' part "KT id"; the last one is a favourite in "Folder id", and there is a term with a meaning.</summary>
    Private Shared Function SourceDb(ByVal id As String, ByVal names() As String) As String
        ' The file name depends only on id, so copying with overwrite set to True lets a rerun
        ' with the same id replace an older file.
        Dim file = Path.Combine(Path.GetTempPath(), "ImportSource" & id & ".sqlite")
        IO.File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "empty", "RepLite.sqlite"), file, True)
        Using con As New SQLiteConnection("Data Source=" & file & ";Version=3;")
            con.Open()
            ' The unnamed inserts rely on the shipped schema's column order. Remedy i (1-based)
            ' gets leading symptom i, link i, symptom i and symptom link i, all with ID i and all
            ' at body part 1.
            Exec(con, "insert into KoerperTeile values (1, ?)", "KT" & id)
            For i = 1 To names.Length
                Exec(con, "insert into Medikamente values (?, ?, 1, 0, 0, 0, 6, 30, ?)", i, names(i - 1), "Text " & names(i - 1))
                Exec(con, "insert into Leitsymptome values (?, ?)", i, "LS " & names(i - 1))
                Exec(con, "insert into LeitsymptomeOfMedikament values (?, ?, ?)", i, i, i)
                Exec(con, "insert into Symptome values (?, ?, 1)", i, "Sympt " & names(i - 1))
                Exec(con, "insert into SymptomeOfMedikament values (?, ?, ?)", i, i, i)
            Next
            Exec(con, "insert into FavFolder values (1, ?, NULL)", "Folder" & id)
            ' Favourite 1 points at remedy names.Length, the last one, and at folder 1.
            Exec(con, "insert into Favorites values (1, ?, 1)", names.Length)
            Exec(con, "insert into Fachbegriffe values (1, ?)", "Term" & id)
            Exec(con, "insert into Bedeutungen values (1, 1, ?)", "Meaning" & id)
        End Using
        Return file
    End Function

    ''' <summary>
    ''' The parameters carry no names, so they are added in the order of the ? placeholders in sql.
    ''' </summary>
    Private Shared Sub Exec(ByVal con As SQLiteConnection, ByVal sql As String, ByVal ParamArray values() As Object)
        Using cmd As New SQLiteCommand(sql, con)
            For Each v In values
                cmd.Parameters.Add(New SQLiteParameter() With {.Value = v})
            Next
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>Puts a remedy with the leading symptom "Old name" into the open database and
    ''' saves it, as an earlier session left it.</summary>
    Private Shared Sub AddRemedy(ByVal m As frmMain, ByVal name As String, ByVal text As String)
        ' Runs on the window's thread because it changes the dataset the main window holds. The
        ' first save writes anything pending before new IDs are taken from the getMax methods.
        User.Ui(Sub()
                    Dim db = m._clsdbRep
                    db.SaveChanges(True, False)
                    Dim newId = db.getMaxMedID(Nothing) + 1
                    Dim med = db.Medikamente.AddMedikamenteRow(newId, name, False, False, False, False, 6, 30, text)
                    db.MedID = newId
                    Dim ls = db.Leitsymptome.AddLeitsymptomeRow(db.getMaxLSID(Nothing) + 1, "Old " & name)
                    db.LeitsymptomeOfMedikament.AddLeitsymptomeOfMedikamentRow(db.getMaxLSOMID(Nothing) + 1, med, ls)
                    db.SaveChanges(True, False)
                End Sub)
    End Sub

    Private Shared Function OpenImportDb(ByVal m As frmMain, ByVal file As String) As Form
        ' Started rather than run, so the test can go on to drive the window the menu opens.
        User.Start(Sub() m.mnuImportDB.PerformClick())
        Dim f = User.WaitFor("frmImportDB")
        User.Click(f, "auswählen")
        AnswerFileDialog(file)
        ' The path in txtFileName shows that the file dialog's answer reached the import window.
        Assert.Equal(file, User.Ui(Function() CType(f, frmImportDB).txtFileName.Text))
        Return f
    End Function

    Private Shared Function ReadBack(ByVal m As frmMain) As clsDBRep
        ' A separate instance on the main window's file, loaded as at a restart. Callers dispose
        ' it through Using.
        Dim db As New clsDBRep(m._clsdbRep.FileName)
        db.FillDSREPT()
        Return db
    End Function

    Private Shared Function MedRow(ByVal db As clsDBRep, ByVal name As String) As dsRep.MedikamenteRow
        ' Single throws when there is no row or more than one, so the lookup also asserts that the
        ' name is unique. Names used here contain no quotes that would break the filter.
        Return CType(db.Medikamente.Select("Name = '" & name & "'").Single(), dsRep.MedikamenteRow)
    End Function

#End Region

#Region " Import Textfile "

    <Fact>
    Public Sub TextFileOpenedAndImportedShowsItsRemedyInTreeAndDatabase()
        Dim m = User.Main()
        Dim id = NewId()
        Dim file = Path.Combine(Path.GetTempPath(), "ImportText" & id & ".txt")
        ' Traced by the assertions: ***** gives the remedy name, **** the description (stored with
        ' its line end), *** a leading symptom, ** a body part and * a symptom at that body part.
        ' The file is written as UTF-8 because of the ü.
        IO.File.WriteAllText(file, "*****Text" & id & vbCrLf & "****Für Kinder" & vbCrLf & "***Zorn" & id & vbCrLf & "**Kopf" & id & vbCrLf & "*Hitze" & id & vbCrLf, Text.Encoding.UTF8)
        Dim f = OpenImportText(m)
        ' With empty text the import menu is disabled; opening the file enables it.
        User.Ui(Sub() f.txtImport.Text = "")
        Assert.False(User.Ui(Function() f.mnuImport.Enabled))

        User.Start(Sub() f.mnuFileOpen.PerformClick())
        AnswerFileDialog(file)
        Assert.True(User.Ui(Function() f.mnuImport.Enabled))
        User.Start(Sub() f.mnuImport.PerformClick())
        Assert.Contains("speichern", Press("MessageBoxForm", "Yes"))
        ' Waits until the tree shows the remedy, since the import is started rather than run to
        ' completion.
        WaitUntil(Function() m.tvMed.Nodes(0).Nodes.Cast(Of TreeNode).Any(Function(n) n.Text = "Text" & id))
        User.Ui(Sub() f.Hide())

        Using db = User.Ui(Function() ReadBack(m))
            Dim med = MedRow(db, "Text" & id)
            Assert.Equal("Für Kinder" & vbCrLf, med.Beschreibung)
            Assert.Equal("Zorn" & id, med.GetLeitsymptomeOfMedikamentRows().Single().LeitsymptomeRow.Name)
            Dim sympt = med.GetSymptomeOFMedikamentRows().Single().SymptomeRow
            Assert.Equal("Hitze" & id, sympt.Text)
            Assert.Equal("Kopf" & id, sympt.KoerperTeileRow.Name)
        End Using
    End Sub

    <Fact>
    Public Sub TextImportMarkersAndBodyPartLevels()
        Dim m = User.Main()
        Dim id = NewId()
        Dim r = "R" & id, a = "A" & id
        Dim f = OpenImportText(m)
        ' The assertions expect: "Zeile zwei" continues the description; "***Leitsymptome" is not
        ' stored as a leading symptom; "lang" joins a1 as "a1 lang"; +** nests under the current
        ' body part (A: B, A: B: C); a leading - moves up one level (b1 at A: B); **D replaces B
        ' (A: D); -- moves up two levels to G; and one line may hold several markers.
        User.Ui(Sub() f.txtImport.Text = String.Join(vbCrLf, {
            "*****" & r, "****Zeile eins", "Zeile zwei", "***Leitsymptome", "***LS" & id & " **" & a,
            "*a1", "lang", "+**B", "+**C", "*c1", "-*b1", "**D", "+**E *e1", "--**G" & id, "*g1 *g2"}))
        User.Start(Sub() f.mnuImport.PerformClick())
        Assert.Contains("speichern", Press("MessageBoxForm", "Yes"))
        ' The same remedy again is merged on request.
        User.Ui(Sub() f.txtImport.Text = "*****" & r & vbCrLf & "***LS2" & id & vbCrLf)
        User.Start(Sub() f.mnuImport.PerformClick())
        Assert.Contains("Zusammenführen?", Press("MessageBoxForm", "Yes"))
        Assert.Contains("speichern", Press("MessageBoxForm", "Yes"))
        User.Ui(Sub() f.Hide())

        User.Ui(Sub()
                    Dim med = MedRow(m._clsdbRep, r)
                    Assert.StartsWith("Zeile eins" & vbCrLf & "Zeile zwei" & vbCrLf, med.Beschreibung)
                    Assert.Equal({"LS" & id, "LS2" & id}.OrderBy(Function(x) x), med.GetLeitsymptomeOfMedikamentRows().Select(Function(x) x.LeitsymptomeRow.Name).OrderBy(Function(x) x))
                    Dim kt = med.GetSymptomeOFMedikamentRows().ToDictionary(Function(x) x.SymptomeRow.Text, Function(x) x.SymptomeRow.KoerperTeileRow.Name)
                    Assert.Equal(a, kt("a1 lang"))
                    Assert.Equal(a & ": B: C", kt("c1"))
                    Assert.Equal(a & ": B", kt("b1"))
                    Assert.Equal(a & ": D: E", kt("e1"))
                    Assert.Equal("G" & id, kt("g1"))
                    Assert.Equal("G" & id, kt("g2"))
                    ' Six symptoms in all: a1 lang, c1, b1, e1, g1 and g2. D has none of its own.
                    Assert.Equal(6, kt.Count)
                End Sub)
    End Sub

    <Fact>
    Public Sub TextImportEditHelpersRewriteTheTextAndSaveWritesTheFile()
        Dim m = User.Main()
        Dim id = NewId()
        Dim f = OpenImportText(m)
        ' RemoveComments drops the bracketed part and leaves both spaces around it; RemoveNum
        ' removes the leading " 12. ".
        User.Ui(Sub() f.txtImport.Text = "Kopf [Kommentar] weh" & vbCrLf & " 12. Schwindel" & vbCrLf)
        Click(f.mnuRemoveComments)
        Click(f.mnuRemoveNum)
        Assert.Equal("Kopf  weh" & vbCrLf & "Schwindel" & vbCrLf, User.Ui(Function() f.txtImport.Text))
        Click(f.mnuBSelAll)
        Click(f.mnuAutoLS)
        ' AutoLS puts *** before each selected line.
        Assert.Equal("***Kopf  weh" & vbCrLf & "***Schwindel" & vbCrLf, User.Ui(Function() f.txtImport.Text))
        ' Copy all and paste it at the end.
        User.Ui(Sub() f.txtImport.Text = "a" & vbCrLf & "b" & vbCrLf)
        Click(f.mnuBSelAll)
        Click(f.mnuBCopy)
        User.Ui(Sub() f.txtImport.Select(f.txtImport.TextLength, 0))
        Click(f.mnuBInsert)
        Assert.Equal("a" & vbCrLf & "b" & vbCrLf & "a" & vbCrLf & "b" & vbCrLf, User.Ui(Function() f.txtImport.Text))
        ' Linux line ends, as typed under Mono.
        User.Ui(Sub() f.txtImport.Text = "a" & vbLf & "b" & vbLf)
        Click(f.mnuBSelAll)
        Click(f.mnuAutoSympt)
        ' AutoSympt keeps bare LF line ends instead of turning them into CRLF.
        Assert.Equal("*a" & vbLf & "*b" & vbLf, User.Ui(Function() f.txtImport.Text))

        ' A plain text file: opened, edited, saved back; then saved under another name.
        Dim file = Path.Combine(Path.GetTempPath(), "EditText" & id & ".txt")
        IO.File.WriteAllText(file, "1. Zeile" & vbCrLf & "2. Zeile" & vbCrLf)
        User.Start(Sub() f.mnuFileOpentT.PerformClick())
        AnswerFileDialog(file)
        ' The assertion expects the first line unchanged and only the second without its number.
        Click(f.mnuRemoveNum)
        Click(f.mnuFileSave)
        Assert.StartsWith("1. Zeile" & vbCrLf & "Zeile" & vbCrLf, IO.File.ReadAllText(file))
        Dim copy = Path.Combine(Path.GetTempPath(), "EditTextCopy" & id & ".txt")
        User.Start(Sub() f.mnuFileSaveAs.PerformClick())
        ' confirmCreate answers the save dialog's question before it creates the new copy.
        AnswerFileDialog(copy, confirmCreate:=True)
        Assert.StartsWith("1. Zeile" & vbCrLf & "Zeile" & vbCrLf, IO.File.ReadAllText(copy))
        User.Ui(Sub() f.Hide())
    End Sub

    Private Shared Function OpenImportText(ByVal m As frmMain) As frmImportText
        User.Start(Sub() m.mnuImportText.PerformClick())
        Return CType(User.WaitFor("frmImportText"), frmImportText)
    End Function

    ''' <summary>Clicks a menu item and waits until its handler has run.</summary>
    Private Shared Sub Click(ByVal item As ToolStripItem)
        User.Ui(Sub() item.PerformClick())
    End Sub

#End Region

#Region " Sprachdatei "

    <Fact>
    Public Sub LanguageFileImportedThenEditedWithSearchReplaceAndSaved()
        Dim m = User.Main()
        Dim id = NewId()
        Dim form = "frm" & id
        WithLanguageFileRestored(
            Sub(langFile)
                User.Start(Sub() m.mnuImportLang.PerformClick())
                ' The import is expected to write into the program's own language file; the wait
                ' below polls that file.
                AnswerFileDialog(WriteLangFile(id, "<" & form & "><KeyOld><English>Wert" & id & "</English></KeyOld></" & form & ">"))
                WaitUntil(Function() IO.File.ReadAllText(langFile).Contains("Wert" & id))

                User.Start(Sub() m.mnuEditLang.PerformClick())
                Dim f = CType(User.WaitFor("frmImportLang"), frmImportLang)
                ' The user renames the entry by editing its label.
                User.Ui(Sub()
                            ' Find(form, True) searches every level of the tree by node name; the
                            ' key is then looked up directly under that form's node.
                            Dim n = f.tvLang.Nodes.Find(form, True).Single().Nodes.Find("KeyOld", False).Single()
                            ' OnAfterLabelEdit is protected, so reflection invokes it to raise
                            ' AfterLabelEdit as if the user had finished editing the label.
                            GetType(TreeView).GetMethod("OnAfterLabelEdit", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f.tvLang, New Object() {New NodeLabelEditEventArgs(n, "KeyNew")})
                        End Sub)
                User.Click(f, "Ersetzen")
                Dim sr = CType(User.WaitFor("frmSRLang"), frmSRLang)
                User.Ui(Sub()
                            sr.txtSearch.Text = "Wert" & id
                            sr.txtreplace.Text = "Value" & id
                        End Sub)
                User.Click(sr, "Suchen")
                ' The search reports the number of matches first, expected to be 1.
                Assert.StartsWith("1 ", Press("MessageBoxForm", "OK"))
                User.Click(sr, "Ersetzen")
                User.Click(sr, "Schließen")
                WaitClosed(sr)
                User.Click(f, "Speichern")
                User.Click(f, "Schließen")
                WaitClosed(f)

                Dim text = IO.File.ReadAllText(langFile)
                Assert.Contains("<KeyNew>", text)
                Assert.DoesNotContain("<KeyOld>", text)
                Assert.Contains("<English>Value" & id & "</English>", text)
            End Sub)
    End Sub

    <Fact>
    Public Sub LanguageImportAsksBeforeOverwritingAndCancelStopsIt()
        Dim m = User.Main()
        Dim id = NewId()
        Dim form = "frm" & id
        ' The first two characters of each value become its key, for example "K1a" gives
        ' <K1><English>K1a</English></K1>.
        Dim entries = Function(values() As String) "<" & form & ">" & String.Concat(values.Select(Function(v) "<" & v.Substring(0, 2) & "><English>" & v & "</English></" & v.Substring(0, 2) & ">")) & "</" & form & ">"
        WithLanguageFileRestored(
            Sub(langFile)
                ' The first file adds K1 to K4. The second asks about each key that already
                ' exists: K1 Nein keeps K1a, K2 Ja takes K2b, and Immer nein keeps K3 and K4
                ' without asking. K5 is new and is added.
                ImportLanguage(m, WriteLangFile(id, entries({"K1a", "K2a", "K3a", "K4a"})))
                ImportLanguage(m, WriteLangFile(id, entries({"K1b", "K2b", "K3b", "K4b", "K5b"})))
                Assert.Contains("<K1a>", Press("dlgYesNoAlways", "Nein"))
                Assert.Contains("<K2a>", Press("dlgYesNoAlways", "Ja"))
                Assert.Contains("<K3a>", Press("dlgYesNoAlways", "Immer nein"))
                WaitUntil(Function() IO.File.ReadAllText(langFile).Contains("K5b"))
                ' Abbrechen at K1 stops the third file, so K6 is never added.
                ImportLanguage(m, WriteLangFile(id, entries({"K1c", "K6c"})))
                Press("dlgYesNoAlways", "Abbrechen")
                ' Gives a write after the cancel time to happen before the file is read.
                Thread.Sleep(300)

                Dim doc As New Xml.XmlDocument
                doc.Load(langFile)
                ' The element indexer returns the first child element with that name.
                Dim values = doc.DocumentElement(form).ChildNodes.Cast(Of Xml.XmlNode).Select(Function(x) x("English").InnerText)
                Assert.Equal({"K1a", "K2b", "K3a", "K4a", "K5b"}, values)
            End Sub)
    End Sub

    Private Shared Sub ImportLanguage(ByVal m As frmMain, ByVal file As String)
        User.Start(Sub() m.mnuImportLang.PerformClick())
        AnswerFileDialog(file)
    End Sub

    ''' <summary>A language file laid out root/Form/Key/Language.</summary>
    Private Shared Function WriteLangFile(ByVal id As String, ByVal forms As String) As String
        ' A random suffix keeps files apart when one test writes several files for the same id.
        Dim file = Path.Combine(Path.GetTempPath(), "Lang" & id & Guid.NewGuid().ToString("N").Substring(0, 4) & ".xml")
        IO.File.WriteAllText(file, "<?xml version=""1.0"" encoding=""utf-8""?><root>" & forms & "</root>")
        Return file
    End Function

    ''' <summary>The program saves its language file in its folder: it is put back afterwards, on
    ''' disk and in memory.</summary>
    Private Shared Sub WithLanguageFileRestored(ByVal body As Action(Of String))
        ' The language file sits in the program's directory; its bytes are kept for restoring.
        Dim langFile = Path.Combine(Global.Nordevel.net.T.SQLITE.My.MyProject.Application.Info.DirectoryPath, "NordevelLangSettings.XML")
        Dim saved = IO.File.ReadAllBytes(langFile)
        Try
            body(langFile)
        Finally
            IO.File.WriteAllBytes(langFile, saved)
            ' Reloading on the window's thread brings the program's in-memory texts back to the
            ' restored file.
            User.Ui(Sub() LangSettings.Load(langFile))
        End Try
    End Sub

#End Region

#Region " Dialogs "

    Private Shared Function NewId() As String
        ' Six hex characters of a new GUID.
        Return Guid.NewGuid().ToString("N").Substring(0, 6)
    End Function

    ''' <summary>The text a dialog shows: a message box's message, else its labels.</summary>
    Private Shared Function MessageOf(ByVal f As Form) As String
        ' Reads the private field msgbox_text when the form type has one. Forms without it fall
        ' back to their labels joined by spaces.
        Dim fi = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        If fi IsNot Nothing Then Return CStr(fi.GetValue(f))
        Return String.Join(" ", f.Controls.OfType(Of Label)().Select(Function(l) l.Text))
    End Function

    ''' <summary>Waits for a dialog, clicks one of its buttons, waits until it has answered and returns
    ''' what it said.</summary>
    Private Shared Function Press(ByVal typeName As String, ByVal button As String) As String
        Dim f = User.WaitFor(typeName)
        ' The text is read before the click, because afterwards the form may close or already show
        ' the next question.
        Dim text = User.Ui(Function() MessageOf(f))
        User.Click(f, button)
        WaitClosed(f, text)
        Return text
    End Function

    ''' <summary>Waits until a dialog is gone, or (given its text) shows the next question.</summary>
    Private Shared Sub WaitClosed(ByVal f As Form, Optional ByVal text As String = Nothing)
        Dim deadline = Now.AddSeconds(20)
        ' Keeps polling while the form is visible and not disposed and, if text was given, still
        ' shows that same text. The same dialog showing a new question therefore also ends the
        ' wait.
        Do While User.Ui(Function() f.Visible AndAlso Not f.IsDisposed AndAlso (text Is Nothing OrElse MessageOf(f) = text))
            ' After 20 seconds the timeout message lists each visible form's type, title, message
            ' and buttons with their enabled state.
            If Now > deadline Then Throw New TimeoutException(f.GetType().Name & " stayed open: " & User.Ui(Function() String.Join(", ", Application.OpenForms.Cast(Of Form).Where(Function(x) x.Visible).Select(Function(x) x.GetType().Name & "/" & x.Text & "/" & MessageOf(x) & "/" & String.Join("+", x.Controls.OfType(Of Button)().Select(Function(b) b.Text & ":" & b.Enabled))))))
            ' Mono's file dialog now and then fails to paint (GDI+ GenericError); the program's
            ' error box offers Ignore, which a user clicks to go on.
            Dim box = User.Ui(Function() Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(x) x.Visible AndAlso x.GetType().Name = "MessageBoxForm" AndAlso x.Text = "Error!" AndAlso MessageOf(x).Contains("GDI+")))
            If box IsNot Nothing Then User.Click(box, "Ignore")
            Thread.Sleep(50)
        Loop
    End Sub

    ''' <summary>Answers Mono's open/save file dialog with a full path.</summary>
    Private Shared Sub AnswerFileDialog(ByVal file As String, Optional ByVal confirmCreate As Boolean = False)
        Dim f = User.WaitFor("DialogForm")
        ' A click lost to a failed paint (see WaitClosed) is given again, as a user clicks again.
        For attempt = 1 To 3
            Dim button = User.Ui(Function()
                                     ' The file-name box is the one whose type is exactly ComboBox
                                     ' and whose style is DropDown. The visible Open or Save
                                     ' button tells an open dialog from a save dialog.
                                     f.Controls.OfType(Of ComboBox)().Single(Function(c) c.GetType() Is GetType(ComboBox) AndAlso c.DropDownStyle = ComboBoxStyle.DropDown).Text = file
                                     Return f.Controls.OfType(Of Button)().Single(Function(b) b.Visible AndAlso (b.Text = "Open" OrElse b.Text = "Save")).Text
                                 End Function)
            User.Click(f, button)
            ' The save dialog asks before it creates a new file.
            If confirmCreate Then Assert.Contains("create", Press("MessageBoxForm", "OK"))
            ' The first two timeouts retry the click; the filter lets the third timeout propagate.
            Try
                WaitClosed(f)
                Exit For
            Catch ex As TimeoutException When attempt < 3
            End Try
        Next
    End Sub

#End Region

End Class
