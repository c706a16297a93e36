Imports System.IO
Imports System.Threading

''' <summary>
''' The main window's jobs as a user works them: Datei (new window, open, test data, empty, save,
''' page preview, close), Bearbeiten (add, delete, rename, refresh, properties) and drag and drop.
''' </summary>
Public Class MainWindowTests

#Region "Helpers"
    Private Shared Function Unique() As String
        Return Guid.NewGuid().ToString("N").Substring(0, 8)
    End Function

    ''' <summary>Clicks a menu item of a window; returns at once.</summary>
    Private Shared Sub Click(ByVal item As ToolStripItem)
        User.Start(Sub() item.PerformClick())
        Thread.Sleep(100)
    End Sub

    Private Shared Sub Raise(ByVal c As Control, ByVal method As String, ByVal e As EventArgs)
        GetType(Control).GetMethod(method, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(c, New Object() {e})
    End Sub

    ''' <summary>Presses and releases the mouse on a node (the press sets the menus) and clicks it.</summary>
    Private Shared Function Pick(ByVal tv As TreeView, ByVal key As String, Optional ByVal button As MouseButtons = MouseButtons.Left) As TreeNode
        User.Ui(Sub()
                    Dim n = tv.Nodes.Find(key, True)(0)
                    n.EnsureVisible()
                    Dim e As New MouseEventArgs(button, 1, n.Bounds.X + 2, n.Bounds.Y + 2, 0)
                    Raise(tv, "OnMouseDown", e)
                    Raise(tv, "OnMouseUp", e)
                End Sub)
        Return User.SelectNode(tv, key, button)
    End Function

    ''' <summary>Types a path into the open file dialog and opens it.</summary>
    Private Shared Sub ChooseFile(ByVal path As String)
        Dim d = User.WaitFor("DialogForm")
        User.Ui(Sub()
                    For Each c As Control In d.Controls
                        If TypeOf c Is ComboBox AndAlso Not c.Text.Contains("*") AndAlso c.GetType() Is GetType(ComboBox) Then c.Text = path
                    Next
                End Sub)
        User.Click(d, "Open")
    End Sub

    ''' <summary>A fresh copy of the shipped empty database.</summary>
    Private Shared Function NewDatabase() As String
        Dim p = Path.Combine(Path.GetTempPath(), "mainA_" & Unique() & ".sqlite")
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "empty", "RepLite.sqlite"), p)
        Return p
    End Function

    ''' <summary>Reads a database file back as the program opens one.</summary>
    Private Shared Function Reread(ByVal fileName As String) As clsDBRep
        Return User.Ui(Function()
                           Dim db As New clsDBRep
                           db.OpenDatabase(fileName, Path.GetDirectoryName(fileName))
                           db.FillDSREPT()
                           Return db
                       End Function)
    End Function

    ''' <summary>
    ''' Adds a remedy with the given leading symptoms and symptoms ("body part|text", an empty body
    ''' part for none) to the window's database, refreshes the tree and returns the remedy's ID.
    ''' </summary>
    Private Shared Function MakeRemedy(ByVal m As frmMain, ByVal name As String, ByVal leading As String(), ByVal symptoms As String()) As Integer
        Return User.Ui(Function()
                           Dim db = m.lclsDBRep
                           Dim med = db.Medikamente.AddMedikamenteRow(db.getMaxMedID() + 1, name, False, False, False, False, 0, 0, "")
                           For Each l In leading
                               db.InsertLeitsymptomIntoLSOM(db.AddLeitsymptom(l), med)
                           Next
                           For Each s In symptoms
                               Dim parts = s.Split("|"c)
                               Dim kt = If(parts(0) = "", Nothing, db.InsertKT(parts(0)))
                               db.insertSymptomIntoSofMed(db.AddSymptomeRow(parts(1), kt), med)
                           Next
                           m.RefreshTreeView()
                           Return med.ID
                       End Function)
    End Function

    Private Shared Function NodeExists(ByVal m As frmMain, ByVal key As String) As Boolean
        Return User.Ui(Function() m.tvMed.Nodes.Find(key, True).Length = 1)
    End Function

    Private Shared Function SymptomKey(ByVal m As frmMain, ByVal medID As Integer, ByVal text As String) As String
        Return User.Ui(Function()
                           Dim som = m.lclsDBRep.Medikamente.FindByID(medID).GetSymptomeOFMedikamentRows().Single(Function(r) r.SymptomeRow.Text = text)
                           Return "Med" & medID & "Sympt" & som.SymptomID & "SOM" & som.ID
                       End Function)
    End Function

    Private Shared Function LSKey(ByVal m As frmMain, ByVal medID As Integer, ByVal name As String) As String
        Return User.Ui(Function()
                           Dim lsom = m.lclsDBRep.Medikamente.FindByID(medID).GetLeitsymptomeOfMedikamentRows().Single(Function(r) r.LeitsymptomeRow.Name = name)
                           Return "Med" & medID & "LS" & lsom.LeitsymptomID & "LSOMID" & lsom.ID
                       End Function)
    End Function

    ''' <summary>Drags a node of one tree over a node of another (or the same) tree and drops it there.</summary>
    Private Shared Function DragOnto(ByVal source As TreeNode, ByVal target As TreeView, ByVal targetKey As String) As DragDropEffects
        Dim e = User.Ui(Function()
                            Dim t = target.Nodes.Find(targetKey, True)(0)
                            t.EnsureVisible()
                            Dim p = target.PointToScreen(New Drawing.Point(t.Bounds.X + 2, t.Bounds.Y + t.Bounds.Height \ 2))
                            Dim args As New DragEventArgs(New DataObject(source), 0, p.X, p.Y, DragDropEffects.Copy Or DragDropEffects.Move, DragDropEffects.None)
                            Raise(target, "OnDragOver", args)
                            Return args
                        End Function)
        User.Start(Sub() Raise(target, "OnDragDrop", e))
        Return e.Effect
    End Function

    ''' <summary>Datei › Neues Fenster on a database file; returns the new window.</summary>
    Private Shared Function OpenWindow(ByVal m As frmMain, ByVal fileName As String) As frmMain
        Dim before = User.Ui(Function() Application.OpenForms.OfType(Of frmMain)().ToList())
        Click(m.mnuOpenNewWindow)
        ChooseFile(fileName)
        ' The new window says so when its database has no remedies, and warns about the 32-bit
        ' system as the first window does.
        Dim deadline = Now.AddSeconds(20)
        Do Until User.Ui(Function() m.mnuInstances.DropDownItems.Cast(Of ToolStripItem)().Any(Function(i) TypeOf i.Tag Is frmMain AndAlso Not before.Contains(CType(i.Tag, frmMain))))
            If Now > deadline Then Throw New TimeoutException("The new window did not open.")
            If User.Ui(Function() Application.OpenForms.OfType(Of Form)().Any(Function(f) f.Visible AndAlso f.GetType().Name = "MessageBoxForm")) Then User.Answer("OK")
            Thread.Sleep(100)
        Loop
        Return User.Ui(Function() Application.OpenForms.OfType(Of frmMain)().Single(Function(f) Not before.Contains(f)))
    End Function

    Private Shared Function WindowItems(ByVal m As frmMain) As String()
        Return User.Ui(Function() m.mnuInstances.DropDownItems.Cast(Of ToolStripItem)().Where(Function(i) TypeOf i.Tag Is frmMain).Select(Function(i) i.Text).ToArray())
    End Function
    ''' <summary>Datei › Datenbank öffnen on a file.</summary>
    Private Shared Sub OpenDatabase(ByVal m As frmMain, ByVal fileName As String)
        Click(m.mnuFileOpenDatabase)
        ChooseFile(fileName)
        Dim deadline = Now.AddSeconds(20)
        Do Until User.Ui(Function() m.lclsDBRep.FileName = fileName AndAlso m.tvMed.Nodes.Count > 0 AndAlso m.tvMed.Nodes(0).Text.Contains(fileName))
            If Now > deadline Then Throw New TimeoutException("The database did not open.")
            If User.Ui(Function() Application.OpenForms.OfType(Of Form)().Any(Function(f) f.Visible AndAlso f.GetType().Name = "MessageBoxForm")) Then User.Answer("OK")
            Thread.Sleep(100)
        Loop
    End Sub

    ''' <summary>Adds a leading symptom to a remedy with F5 on its leading-symptom folder.</summary>
    Private Shared Sub AddLeadingSymptom(ByVal m As frmMain, ByVal medID As Integer, ByVal name As String)
        Pick(m.tvMed, "LeitsymptomeMed" & medID)
        User.Start(Sub() Raise(m.tvMed, "OnKeyDown", New KeyEventArgs(Keys.F5)))
        Dim f = User.WaitFor("frmAddLS")
        User.Ui(Sub() CType(f, frmAddLS).lstLs.Text = name)
        User.Click(f, "OK")
        WaitUntil(Function() m.tvMed.Nodes.Find("LeitsymptomeMed" & medID, True)(0).Nodes.Cast(Of TreeNode).Any(Function(n) n.Text = name))
    End Sub

    ''' <summary>Bearbeiten › Löschen (or the context menu's löschen) on a node, answered Yes.</summary>
    Private Shared Sub Delete(ByVal m As frmMain, ByVal key As String, Optional ByVal context As Boolean = False)
        Pick(m.tvMed, key, If(context, MouseButtons.Right, MouseButtons.Left))
        Click(If(context, CType(m.mnuC_Delete, ToolStripItem), m.mnuDelete))
        User.Answer("Yes")
        Thread.Sleep(200)
    End Sub

    ''' <summary>Bearbeiten › umbenennen on a node, types the new label and ends the edit.</summary>
    Private Shared Sub Rename(ByVal m As frmMain, ByVal key As String, ByVal text As String)
        Dim n = Pick(m.tvMed, key)
        Click(m.mnuRename)
        WaitUntil(Function() m.tvMed.Controls.OfType(Of TextBox)().Any(Function(t) t.Visible))
        User.Ui(Sub() m.tvMed.Controls.OfType(Of TextBox)().First(Function(t) t.Visible).Text = text)
        User.Start(Sub() n.EndEdit(False))
        User.Idle()
    End Sub
#End Region

    <Fact>
    Public Sub AddLeadingSymptomAndSymptomToARemedyAndSave()
        Dim m = User.Main()
        Dim u = Unique()
        Dim medID = MakeRemedy(m, "Add" & u, {}, {})
        ' F5 on the leading-symptom folder adds a leading symptom through frmAddLS.
        AddLeadingSymptom(m, medID, "LS" & u)
        ' Bearbeiten › Hinzufügen on the symptom folder adds a symptom through frmAddSympt.
        Pick(m.tvMed, "SymptomeMed" & medID)
        Assert.True(User.Ui(Function() m.mnuAdd.Enabled))
        Click(m.mnuAdd)
        Dim s = User.WaitFor("frmAddSympt")
        User.Ui(Sub()
                    CType(s, frmAddSympt).cbKoerperTeile.Text = "KT" & u
                    CType(s, frmAddSympt).lstSymptome.Text = "S" & u
                End Sub)
        User.Click(s, "OK")
        WaitUntil(Function() m.tvMed.Nodes.Find("SymptomeMed" & medID, True)(0).Nodes.Cast(Of TreeNode).Any(Function(n) n.Text = "KT" & u AndAlso n.Nodes.Count = 1 AndAlso n.Nodes(0).Text = "S" & u))
        ' The context menu's hinzufügen on that symptom adds a second one to its body part.
        Pick(m.tvMed, SymptomKey(m, medID, "S" & u), MouseButtons.Right)
        Click(m.mnuC_add)
        s = User.WaitFor("frmAddSympt")
        Assert.Equal("KT" & u, User.Ui(Function() CType(s, frmAddSympt).cbKoerperTeile.Text))
        User.Ui(Sub() CType(s, frmAddSympt).lstSymptome.Text = "T" & u)
        User.Click(s, "OK")
        WaitUntil(Function() m.tvMed.Nodes.Find(SymptomKey(m, medID, "S" & u), True)(0).Parent.Nodes.Count = 2)
        Assert.True(User.Ui(Function() m.Enabled))
        ' Datei › Datenbank speichern, then the file read back as at a restart.
        Click(m.mnuSaveDB)
        WaitUntil(Function() Not m.lclsDBRep.HasChanges())
        Dim db = Reread(m.lclsDBRep.FileName)
        Dim med = CType(db.Medikamente.Select("Name = 'Add" & u & "'")(0), dsRep.MedikamenteRow)
        Assert.Equal("LS" & u, med.GetLeitsymptomeOfMedikamentRows().Single().LeitsymptomeRow.Name)
        Assert.Equal({"S" & u, "T" & u}, med.GetSymptomeOFMedikamentRows().Select(Function(r) r.SymptomeRow.Text).OrderBy(Function(t) t).ToArray())
        Assert.True(med.GetSymptomeOFMedikamentRows().All(Function(r) r.SymptomeRow.KoerperTeileRow.Name = "KT" & u))
        User.Ui(Sub() db.Dispose())
    End Sub

    <Fact>
    Public Sub DeleteEachKindOfNodeButNotTheRoot()
        Dim m = User.Main()
        Dim u = Unique()
        Dim a = MakeRemedy(m, "DelA" & u, {"L1" & u, "L2" & u}, {"K" & u & "|S1" & u, "K" & u & "|S2" & u, "|S3" & u})
        Dim b = MakeRemedy(m, "DelB" & u, {"L1" & u}, {"K" & u & "|S1" & u})
        Delete(m, LSKey(m, a, "L1" & u))
        Assert.False(User.Ui(Function() m.tvMed.Nodes.Find("LeitsymptomeMed" & a, True)(0).Nodes.Cast(Of TreeNode).Any(Function(n) n.Text = "L1" & u)))
        Delete(m, SymptomKey(m, a, "S1" & u), True)
        Delete(m, User.Ui(Function() m.tvMed.Nodes.Find(SymptomKey(m, a, "S2" & u), True)(0).Parent.Name))
        Delete(m, "LeitsymptomeMed" & a)
        Delete(m, "undefMed" & a, True)
        Assert.Equal(0, User.Ui(Function() m.tvMed.Nodes.Find("LeitsymptomeMed" & a, True)(0).Nodes.Count + m.tvMed.Nodes.Find("SymptomeMed" & a, True)(0).Nodes.Count))
        Delete(m, "Med" & b)
        Assert.False(NodeExists(m, "Med" & b))
        ' The database root offers no Löschen.
        Pick(m.tvMed, "Root", MouseButtons.Right)
        Assert.False(User.Ui(Function() m.mnuDelete.Enabled OrElse m.mnuC_Delete.Enabled))
        Click(m.mnuSaveDB)
        WaitUntil(Function() Not m.lclsDBRep.HasChanges())
        Dim db = Reread(m.lclsDBRep.FileName)
        Dim med = CType(db.Medikamente.Select("Name = 'DelA" & u & "'")(0), dsRep.MedikamenteRow)
        Assert.Empty(med.GetLeitsymptomeOfMedikamentRows())
        Assert.Empty(med.GetSymptomeOFMedikamentRows())
        Assert.Empty(db.Medikamente.Select("Name = 'DelB" & u & "'"))
        User.Ui(Sub() db.Dispose())
    End Sub

    <Fact>
    Public Sub RenameASymptomToAnotherMergesThem()
        Dim m = User.Main()
        Dim u = Unique()
        Dim a = MakeRemedy(m, "RenA" & u, {}, {"K" & u & "|X1" & u})
        Dim b = MakeRemedy(m, "RenB" & u, {}, {"K" & u & "|X2" & u})
        Rename(m, SymptomKey(m, b, "X2" & u), "X1" & u)
        ' One symptom X1 is left, linked to both remedies, and B's node shows it.
        WaitUntil(Function() m.lclsDBRep.Symptome.Select("Text = 'X2" & u & "'").Length = 0)
        Dim x1 = User.Ui(Function() CType(m.lclsDBRep.Symptome.Select("Text = 'X1" & u & "'").Single(), dsRep.SymptomeRow))
        Assert.Equal(2, User.Ui(Function() x1.GetSymptomeOFMedikamentRows().Length))
        Dim node = User.Ui(Function() m.tvMed.Nodes.Find(SymptomKey(m, b, "X1" & u), True).Single())
        Assert.Same(x1, User.Ui(Function() node.Tag))
        Assert.Equal("X1" & u, User.Ui(Function() node.Text))
    End Sub

    <Fact>
    Public Sub RenameMergesLeadingSymptomsAndBodyPartsAndRefusesADoubleRemedy()
        Dim m = User.Main()
        Dim u = Unique()
        Dim a = MakeRemedy(m, "RnA" & u, {"P1" & u}, {"K1" & u & "|Y" & u})
        Dim b = MakeRemedy(m, "RnB" & u, {"P2" & u}, {"K2" & u & "|Y" & u})
        ' A leading symptom renamed to another's name becomes that one.
        Rename(m, LSKey(m, b, "P2" & u), "P1" & u)
        WaitUntil(Function() m.lclsDBRep.Leitsymptome.Select("Name = 'P2" & u & "'").Length = 0)
        Assert.True(NodeExists(m, LSKey(m, b, "P1" & u)))
        ' A body part renamed to another's name takes its symptoms; the same text joins that
        ' symptom.
        Dim k2 = User.Ui(Function() m.tvMed.Nodes.Find(SymptomKey(m, b, "Y" & u), True)(0).Parent.Name)
        Rename(m, k2, "K1" & u)
        WaitUntil(Function() m.lclsDBRep.KoerperTeile.Select("Name = 'K2" & u & "'").Length = 0)
        Dim y = User.Ui(Function() CType(m.lclsDBRep.Symptome.Select("Text = 'Y" & u & "'").Single(), dsRep.SymptomeRow))
        Assert.Equal("K1" & u, User.Ui(Function() y.KoerperTeileRow.Name))
        Assert.Equal("Med" & b & "KT" & User.Ui(Function() y.KoerperTeilID), User.Ui(Function() m.tvMed.Nodes.Find(SymptomKey(m, b, "Y" & u), True).Single().Parent.Name))
        ' A remedy can't take another remedy's name, nor an empty one.
        Rename(m, "Med" & b, "RnA" & u)
        User.Answer("OK")
        Rename(m, "Med" & b, "")
        User.Answer("OK")
        Assert.Equal("RnB" & u, User.Ui(Function() m.lclsDBRep.Medikamente.FindByID(b).Name))
        Assert.Equal("RnB" & u, User.Ui(Function() m.tvMed.Nodes.Find("Med" & b, True)(0).Text))
    End Sub

    <Fact>
    Public Sub AddARemedyEditItsPropertiesAndRefresh()
        Dim m = User.Main()
        Dim u = Unique()
        Dim a = MakeRemedy(m, "Prop" & u, {}, {})
        ' Medikament hinzufügen (on a remedy node) opens frmAddMed; the new remedy joins the tree.
        Pick(m.tvMed, "Med" & a)
        Click(m.mnuAddMed)
        Dim f = User.WaitFor("frmAddMed")
        User.Type(f, "txtMedName", "New" & u)
        User.Click(f, "OK")
        WaitUntil(Function() m.lclsDBRep.Medikamente.Select("Name = 'New" & u & "'").Length = 1)
        Dim id = User.Ui(Function() CType(m.lclsDBRep.Medikamente.Select("Name = 'New" & u & "'")(0), dsRep.MedikamenteRow).ID)
        Assert.Equal("New" & u, User.Ui(Function() m.tvMed.Nodes.Find("Med" & id, True).Single().Text))
        ' Eigenschaften edits it in frmAddMed.
        Pick(m.tvMed, "Med" & id)
        Click(m.mnuProp)
        f = User.WaitFor("frmAddMed")
        Assert.Equal("New" & u, User.Ui(Function() CType(f, frmAddMed).txtMedName.Text))
        User.Type(f, "txtMedName", "Edited" & u)
        User.Click(f, "OK")
        WaitUntil(Function() m.tvMed.Nodes.Find("Med" & id, True).Single().Text = "Edited" & u)
        ' Right after that OK, the add dialog closed with its close box adds nothing.
        Click(m.mnuAddMed)
        f = User.WaitFor("frmAddMed")
        User.Type(f, "txtMedName", "Closed" & u)
        User.Type(f, "txtPotenzMin", "0")
        User.Type(f, "txtPotenzMax", "0")
        User.Start(Sub() f.Close())
        WaitUntil(Function() Not f.Visible AndAlso m.Enabled)
        Assert.Empty(User.Ui(Function() m.lclsDBRep.Medikamente.Select("Name = 'Closed" & u & "'")))
        ' A double-click on the remedy opens the same dialog.
        Pick(m.tvMed, "Med" & id)
        User.Start(Sub() Raise(m.tvMed, "OnDoubleClick", EventArgs.Empty))
        f = User.WaitFor("frmAddMed")
        User.Click(f, "Cancel")
        WaitUntil(Function() Not f.Visible AndAlso m.Enabled)
        ' aktualisieren on the root rebuilds the tree from the data.
        User.Ui(Sub() m.lclsDBRep.Medikamente.AddMedikamenteRow(m.lclsDBRep.getMaxMedID() + 1, "Fresh" & u, False, False, False, False, 0, 0, ""))
        Pick(m.tvMed, "Root")
        Click(m.mnuRefresh)
        WaitUntil(Function() m.tvMed.Nodes(0).Nodes.Cast(Of TreeNode).Any(Function(n) n.Text = "Fresh" & u))
    End Sub

    <Fact>
    Public Sub DragASymptomToAnotherRemedy()
        Dim m = User.Main()
        Dim u = Unique()
        Dim a = MakeRemedy(m, "DragA" & u, {}, {"K" & u & "|S1" & u})
        Dim b = MakeRemedy(m, "DragB" & u, {}, {"K" & u & "|S2" & u})
        Dim source = User.Ui(Function() m.tvMed.Nodes.Find(SymptomKey(m, a, "S1" & u), True)(0))
        Dim target = User.Ui(Function() m.tvMed.Nodes.Find(SymptomKey(m, b, "S2" & u), True)(0).Parent.Name)
        Assert.Equal(DragDropEffects.Move, DragOnto(source, m.tvMed, target))
        User.Answer("Yes")
        WaitUntil(Function() m.lclsDBRep.Medikamente.FindByID(b).GetSymptomeOFMedikamentRows().Length = 2)
        Assert.Empty(User.Ui(Function() m.lclsDBRep.Medikamente.FindByID(a).GetSymptomeOFMedikamentRows()))
        Assert.True(NodeExists(m, SymptomKey(m, b, "S1" & u)))
        Assert.Equal(0, User.Ui(Function() m.tvMed.Nodes.Find("Med" & a & "Sympt", True).Length + m.tvMed.Nodes.Find("SymptomeMed" & a, True)(0).Nodes.Cast(Of TreeNode).Sum(Function(n) n.Nodes.Count)))
    End Sub

    <Fact>
    Public Sub NewWindowOnASecondDatabaseThenCloseIt()
        Dim m = User.Main()
        Dim second = NewDatabase()
        Dim w = OpenWindow(m, second)
        Assert.Equal(second, User.Ui(Function() w.lclsDBRep.FileName))
        Assert.Contains(second, User.Ui(Function() w.tvMed.Nodes(0).Text))
        Dim item = User.Ui(Function() m.mnuInstances.DropDownItems.Cast(Of ToolStripItem)().Single(Function(i) i.Tag Is w))
        Assert.StartsWith("Fenster ", User.Ui(Function() item.Text))
        ' The same file is refused.
        Dim windows = Function() User.Ui(Function() Application.OpenForms.OfType(Of frmMain)().Where(Function(x) x.Visible).ToList())
        Dim before = windows()
        Click(m.mnuOpenNewWindow)
        ChooseFile(second)
        User.Answer("OK")
        User.Idle()
        Assert.Equal(before, windows())
        ' Fenster › Instanzen › "Fenster N" and Parent anzeigen switch between them.
        Click(item)
        Click(w.mnuShowParent)
        ' Hinzufügen on the new window's root adds a remedy through frmAddMed; both windows stay
        ' usable after the dialog.
        Pick(w.tvMed, "Root")
        Click(w.mnuAdd)
        Dim f = User.WaitFor("frmAddMed")
        User.Type(f, "txtMedName", "InSecond")
        User.Click(f, "OK")
        WaitUntil(Function() w.tvMed.Nodes(0).Nodes.Cast(Of TreeNode).Any(Function(n) n.Text = "InSecond"))
        Assert.True(User.Ui(Function() m.Enabled AndAlso w.Enabled))
        ' Datei › schliessen closes the new window (its change not saved) and takes it off the
        ' Fenster menu.
        Click(w.mnuCloseWindow)
        User.Answer("No")
        WaitUntil(Function() w.IsDisposed OrElse Not w.Visible)
        Assert.Empty(WindowItems(m))
        ' Fenster › Alle schließen closes every other window.
        Dim w1 = OpenWindow(m, NewDatabase())
        Dim w2 = OpenWindow(m, NewDatabase())
        ' A window opened after one was closed gets a number no open window has.
        Click(w1.mnuCloseWindow)
        WaitUntil(Function() w1.IsDisposed OrElse Not w1.Visible)
        Dim w3 = OpenWindow(m, NewDatabase())
        Assert.Equal(2, WindowItems(m).Distinct().Count())
        Click(m.mnuCloseAllInstances)
        WaitUntil(Function() w2.IsDisposed AndAlso w3.IsDisposed)
        Assert.Empty(WindowItems(m))
        Assert.True(User.Ui(Function() m.Visible AndAlso m.Enabled))
    End Sub

    <Fact>
    Public Sub ClosingAWindowWithUnsavedChangesAsksToSave()
        Dim m = User.Main()
        Dim u = Unique()
        Dim file = NewDatabase()
        Dim w = OpenWindow(m, file)
        MakeRemedy(w, "Unsaved" & u, {}, {})
        ' Cancel keeps the window open, also under Fenster › Alle schließen.
        Click(m.mnuCloseAllInstances)
        User.Answer("Cancel")
        User.Idle()
        Assert.False(User.Ui(Function() Application.OpenForms.OfType(Of Form)().Any(Function(f) f.Visible AndAlso f.GetType().Name = "MessageBoxForm")))
        Assert.True(User.Ui(Function() w.Visible AndAlso Not w.IsDisposed))
        Assert.Single(WindowItems(m))
        ' Yes saves the window's database and closes it.
        Click(w.mnuCloseWindow)
        User.Answer("Yes")
        WaitUntil(Function() w.IsDisposed OrElse Not w.Visible)
        Dim db = Reread(file)
        Assert.Single(db.Medikamente.Select("Name = 'Unsaved" & u & "'"))
        User.Ui(Sub() db.Dispose())
        ' The first window asks too; Cancel keeps the program open.
        MakeRemedy(m, "Keep" & u, {}, {})
        User.Start(Sub() m.Close())
        User.Answer("Cancel")
        User.Idle()
        Assert.True(User.Ui(Function() m.Visible AndAlso Not m.IsDisposed))
    End Sub

    <Fact>
    Public Sub OpenAnotherDatabase()
        Dim m = User.Main()
        Dim u = Unique()
        Dim first = User.Ui(Function() m.lclsDBRep.FileName)
        Dim a = MakeRemedy(m, "First" & u, {}, {})
        AddLeadingSymptom(m, a, "LS1" & u)
        Dim second = NewDatabase()
        Dim db = Reread(second)
        User.Ui(Sub()
                    db.Medikamente.AddMedikamenteRow(db.getMaxMedID() + 1, "Second" & u, False, False, False, False, 0, 0, "")
                    db.SaveChanges(True, False)
                    db.Dispose()
                End Sub)
        OpenDatabase(m, second)
        Assert.Equal({"Second" & u}, User.Ui(Function() m.tvMed.Nodes(0).Nodes.Cast(Of TreeNode).Select(Function(n) n.Text).ToArray()))
        ' The add dialogs work on the database now open.
        Dim b = User.Ui(Function() CType(m.lclsDBRep.Medikamente.Select("Name = 'Second" & u & "'")(0), dsRep.MedikamenteRow).ID)
        AddLeadingSymptom(m, b, "LS2" & u)
        Assert.Single(User.Ui(Function() m.lclsDBRep.Leitsymptome.Select("Name = 'LS2" & u & "'")))
        ' Back to the first database: the changes there were kept.
        OpenDatabase(m, first)
        Assert.True(NodeExists(m, LSKey(m, a, "LS1" & u)))
    End Sub
    <Fact>
    Public Sub TestDataThenEmptyTheDatabase()
        Dim m = User.Main()
        Dim file = NewDatabase()
        Dim w = OpenWindow(m, file)
        ' Cancel in the count box inserts nothing, and the click ends without an error.
        Dim clickError As Exception = Nothing
        User.Start(Sub()
                       Try
                           w.mnuInsertTestData.PerformClick()
                       Catch ex As Exception
                           clickError = ex
                       End Try
                   End Sub)
        User.AnswerInput(Nothing)
        User.Idle()
        Assert.Null(clickError)
        Assert.Equal(0, User.Ui(Function() w.lclsDBRep.KoerperTeile.Count))
        ' Datei › Test Daten with 3 remedies, one of them a favourite.
        Click(w.mnuInsertTestData)
        Dim f = User.WaitFor("Form")
        User.Ui(Sub() f.Controls.OfType(Of TextBox)().Single().Text = "3")
        User.Click(f, "OK")
        WaitUntil(Function() w.tvMed.Nodes(0).Nodes.Count = 3)
        Assert.Equal({"Med00001", "Med00002", "Med00003"}, User.Ui(Function() w.tvMed.Nodes(0).Nodes.Cast(Of TreeNode).Select(Function(n) n.Text).ToArray()))
        Assert.True(User.Ui(Function() w.lclsDBRep.Medikamente.Cast(Of dsRep.MedikamenteRow).All(Function(r) r.GetLeitsymptomeOfMedikamentRows().Length > 0 AndAlso r.GetSymptomeOFMedikamentRows().Length > 0)))
        Pick(w.tvMed, User.Ui(Function() w.tvMed.Nodes(0).Nodes(0).Name))
        Click(w.mnuFavAdd)
        WaitUntil(Function() w.mnuFavorites.DropDownItems.Count = 4)
        Click(w.mnuSaveDB)
        WaitUntil(Function() Not w.lclsDBRep.HasChanges())
        ' Datei › Datenbank leeren asks twice, then the tree and the file are empty.
        Click(w.mnuDelDB)
        User.Answer("Yes")
        User.Answer("Yes")
        User.Answer("OK") ' Keine Medikamente gefunden!
        WaitUntil(Function() w.tvMed.Nodes.Count = 1 AndAlso w.tvMed.Nodes(0).Nodes.Count = 0)
        Assert.Equal(3, User.Ui(Function() w.mnuFavorites.DropDownItems.Count)) ' the favourite went too
        Dim db = Reread(file)
        Assert.Equal(0, User.Ui(Function() db.Medikamente.Count + db.Leitsymptome.Count + db.Symptome.Count + db.KoerperTeile.Count + db.LeitsymptomeOfMedikament.Count + db.SymptomeOFMedikament.Count))
        User.Ui(Sub() db.Dispose())
        Click(w.mnuCloseWindow)
        WaitUntil(Function() w.IsDisposed OrElse Not w.Visible)
    End Sub
    <Fact>
    Public Sub TheTreeFillsTheWindowBelowTheMenu()
        Dim m = User.Main()
        Dim fits = Function() m.tvMed.Top = m.mnuMain.Bottom AndAlso m.tvMed.Width = m.ClientSize.Width AndAlso m.tvMed.Bottom = m.ClientSize.Height
        Assert.True(User.Ui(fits))
        Dim size = User.Ui(Function() m.Size)
        User.Ui(Sub() m.Size = New Drawing.Size(size.Width + 50, size.Height + 40))
        Assert.True(User.Ui(fits))
        User.Ui(Sub() m.Size = size)
    End Sub
    <Fact>
    Public Sub ThePrintedPageShowsTheTree()
        Dim m = User.Main()
        MakeRemedy(m, "Print" & Unique(), {}, {})
        ' The page as the preview and the printer ask for it (Datei › Seitenansicht / Drucken).
        Dim inked = User.Ui(Function()
                                Dim before = m.tvMed.Bounds
                                Using page As New Drawing.Bitmap(850, 1100), g = Drawing.Graphics.FromImage(page)
                                    g.Clear(Drawing.Color.White)
                                    Dim e As New Drawing.Printing.PrintPageEventArgs(g, New Drawing.Rectangle(50, 50, 750, 1000), New Drawing.Rectangle(0, 0, 850, 1100), New Drawing.Printing.PageSettings())
                                    GetType(Drawing.Printing.PrintDocument).GetMethod("OnPrintPage", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(m.PrintDocument1, New Object() {e})
                                    Assert.False(e.HasMorePages)
                                    Assert.Equal(before, m.tvMed.Bounds)
                                    Dim n = 0
                                    For y = 0 To 300 Step 2
                                        For x = 0 To 400 Step 2
                                            If page.GetPixel(x, y).ToArgb() <> Drawing.Color.White.ToArgb() Then n += 1
                                        Next
                                    Next
                                    Return n
                                End Using
                            End Function)
        Assert.True(inked > 100, "The tree was not drawn on the page: " & inked)
    End Sub
    <Fact>
    Public Sub DragARemedyFromAnotherDatabasesWindowCopiesItWithItsData()
        Dim m = User.Main()
        Dim u = Unique()
        Dim w = OpenWindow(m, NewDatabase())
        Dim c = MakeRemedy(w, "Copy" & u, {"L" & u}, {"K" & u & "|S" & u, "|T" & u})
        Dim source = User.Ui(Function() w.tvMed.Nodes.Find("Med" & c, True)(0))
        Assert.Equal(DragDropEffects.Copy, DragOnto(source, m.tvMed, "Root"))
        WaitUntil(Function() m.lclsDBRep.Medikamente.Select("Name = 'Copy" & u & "'").Length = 1)
        Dim med = User.Ui(Function() CType(m.lclsDBRep.Medikamente.Select("Name = 'Copy" & u & "'")(0), dsRep.MedikamenteRow))
        Assert.Equal({"L" & u}, User.Ui(Function() med.GetLeitsymptomeOfMedikamentRows().Select(Function(r) r.LeitsymptomeRow.Name).ToArray()))
        Assert.Equal({"K" & u & "|S" & u, "|T" & u}, User.Ui(Function() med.GetSymptomeOFMedikamentRows().Select(Function(r) If(r.SymptomeRow.KoerperTeileRow Is Nothing, "", r.SymptomeRow.KoerperTeileRow.Name) & "|" & r.SymptomeRow.Text).OrderBy(Function(t) t, StringComparer.Ordinal).ToArray()))
        Assert.True(NodeExists(m, "Med" & med.ID))
        Assert.True(NodeExists(m, LSKey(m, med.ID, "L" & u)))
        Assert.True(NodeExists(m, SymptomKey(m, med.ID, "S" & u)))
        ' Dragged once more, the copy is refused as a double.
        DragOnto(source, m.tvMed, "Med" & med.ID)
        User.Answer("OK")
        Click(w.mnuCloseWindow)
        User.Answer("No")
        WaitUntil(Function() w.IsDisposed OrElse Not w.Visible)
    End Sub
End Class
