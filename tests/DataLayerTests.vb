Imports System.IO

''' <summary>
''' The database class as the program opens it (New clsDBRep(file), FillDSREPT), on a copy of the
''' shipped database in a temporary folder.
''' </summary>
Public Class DataLayerTests
    ''' <summary>
    ''' Opens a file the way the program does, by constructing clsDBRep on the path and then calling
    ''' FillDSREPT. Each call gives a separate instance loaded from disk, so the second instance a
    ''' test opens shows what actually reached the file, not what the first instance still holds in
    ''' memory.
    ''' </summary>
    Private Shared Function Open(ByVal file As String) As clsDBRep
        Dim db As New clsDBRep(file)
        db.FillDSREPT()
        Return db
    End Function

    ''' <summary>
    ''' Each call copies the "empty" database from the test binaries' folder into its own random
    ''' folder under the temp path. Tests therefore never share or overwrite a database, and the
    ''' copy keeps the name RepLite.sqlite. The folders are left in place afterwards.
    ''' </summary>
    Private Shared Function CopyOfShippedDatabase() As String
        Dim dir = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(dir)
        Dim file = Path.Combine(dir, "RepLite.sqlite")
        IO.File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "empty", "RepLite.sqlite"), file)
        Return file
    End Function

    <Fact>
    Public Sub SavedRemedyWithLeadingSymptomAndSymptomIsReadBack()
        Dim file = CopyOfShippedDatabase()
        Dim a = Open(file)
        ' Confirms that the shipped copy holds no remedies, so every remedy read back later was
        ' written by this test.
        Assert.Equal(0, a.Medikamente.Count)
        ' The caller picks the ID as getMaxMedID() + 1; the table does not generate it. The Short
        ' values 6S and 30S fill the two potency columns, and the 30 is checked as PotenzMax after
        ' reopening.
        Dim med = a.Medikamente.AddMedikamenteRow(a.getMaxMedID() + 1, "Arnica", True, False, True, False, 6S, 30S, "Test")
        a.InsertLeitsymptomIntoLSOM(a.AddLeitsymptom("Schock"), med)
        a.insertSymptomIntoSofMed(a.InsertSymptom("Kopf schmerzt", a.InsertKT("Kopf")), med)
        ' HasChanges being False right after the save shows that every pending row was written.
        a.SaveChanges(False, False)
        Assert.False(a.HasChanges)
        ' UpdateSymptomText returns the number of rows it changed, 1 here. The new text is checked
        ' only through the second instance, so the update must reach the file itself.
        Assert.Equal(1, a.UpdateSymptomText(med.GetSymptomeOFMedikamentRows()(0).SymptomID, "Kopf pocht"))

        Dim b = Open(file)
        ' FindByID can use the ID from instance a because that ID was chosen in a and saved with
        ' the row.
        Dim bm = b.Medikamente.FindByID(med.ID)
        Assert.Equal("Arnica", bm.Name)
        Assert.Equal(30, bm.PotenzMax)
        Assert.Equal("Schock", bm.GetLeitsymptomeOfMedikamentRows()(0).LeitsymptomeRow.Name)
        Dim sympt = bm.GetSymptomeOFMedikamentRows()(0).SymptomeRow
        Assert.Equal("Kopf pocht", sympt.Text)
        Assert.Equal("Kopf", sympt.KoerperTeileRow.Name)
    End Sub

    <Fact>
    Public Sub RepairMergesDuplicateSymptomsAndLeadingSymptoms()
        Dim file = CopyOfShippedDatabase()
        Dim a = Open(file)
        ' The fixed IDs 1 and 2 match the MedikamentID values in the raw SQL below; the save
        ' writes both remedies before the link rows that refer to them.
        Dim med1 = a.Medikamente.AddMedikamenteRow(1, "A", False, False, False, False, 0S, 0S, "")
        Dim med2 = a.Medikamente.AddMedikamenteRow(2, "B", False, False, False, False, 0S, 0S, "")
        a.SaveChanges(True, True)
        ' Symptoms 10 and 11 share a text and body part 5, and 12 and 13 share a text with no body
        ' part. Remedy 1 links to 10 and 11, and remedy 2 to 11 and 13. Leading symptoms 30 and 31
        ' share a name; remedy 1 links to both and remedy 2 to 31.
        For Each statement In {"INSERT INTO KoerperTeile (ID, Name) VALUES (5, 'Kopf')",
                         "INSERT INTO Symptome (ID, Text, KoerperTeilID) VALUES (10, 'Druck', 5)",
                         "INSERT INTO Symptome (ID, Text, KoerperTeilID) VALUES (11, 'Druck', 5)",
                         "INSERT INTO Symptome (ID, Text, KoerperTeilID) VALUES (12, 'Druck', NULL)",
                         "INSERT INTO Symptome (ID, Text, KoerperTeilID) VALUES (13, 'Druck', NULL)",
                         "INSERT INTO SymptomeOfMedikament (ID, MedikamentID, SymptomID) VALUES (20, 1, 10)",
                         "INSERT INTO SymptomeOfMedikament (ID, MedikamentID, SymptomID) VALUES (21, 1, 11)",
                         "INSERT INTO SymptomeOfMedikament (ID, MedikamentID, SymptomID) VALUES (22, 2, 11)",
                         "INSERT INTO SymptomeOfMedikament (ID, MedikamentID, SymptomID) VALUES (23, 2, 13)",
                         "INSERT INTO Leitsymptome (ID, Name) VALUES (30, 'Angst')",
                         "INSERT INTO Leitsymptome (ID, Name) VALUES (31, 'Angst')",
                         "INSERT INTO LeitsymptomeOfMedikament (ID, MedikamentID, LeitsymptomID) VALUES (40, 1, 30)",
                         "INSERT INTO LeitsymptomeOfMedikament (ID, MedikamentID, LeitsymptomID) VALUES (41, 1, 31)",
                         "INSERT INTO LeitsymptomeOfMedikament (ID, MedikamentID, LeitsymptomID) VALUES (42, 2, 31)"}
            a.ExecuteCommand(statement)
        Next

        ' DBUtilities › doppelte Symptome löschen: the first symptom stays, links move to it once.
        a.deleteDoubleSympt(Nothing)
        ' Traced: 11 merges into 10 and 13 into 12, so the NULL body parts form one group. Links
        ' 20 and 21 both join remedy 1 to 10, leaving one; link 22 joins remedy 2, giving 2 links
        ' to 10. Link 23 moves to 12, giving 1.
        Assert.Equal(1, a.ExecuteScalarInt("Select count(*) from Symptome where KoerperTeilID = 5"))
        Assert.Equal(1, a.ExecuteScalarInt("Select count(*) from Symptome where KoerperTeilID IS NULL"))
        Assert.Equal(2, a.ExecuteScalarInt("Select count(*) from SymptomeOfMedikament where SymptomID = 10"))
        Assert.Equal(1, a.ExecuteScalarInt("Select count(*) from SymptomeOfMedikament where SymptomID = 12"))

        ' Loading repairs duplicate leading symptoms the same way.
        Dim b = Open(file)
        ' Links 40 (remedy 1 to 30), 41 (remedy 1 to 31) and 42 (remedy 2 to 31) become one link
        ' per remedy to 30, giving 2 rows.
        Assert.Equal(1, b.Leitsymptome.Count)
        Assert.Equal(2, b.LeitsymptomeOfMedikament.Count)
        Assert.Equal(2, b.ExecuteScalarInt("Select count(*) from LeitsymptomeOfMedikament where LeitsymptomID = 30"))
    End Sub

    <Fact>
    Public Sub TermWithTwoMeaningsIsReadBack()
        Dim file = CopyOfShippedDatabase()
        Dim a = Open(file)
        Dim term = a.Fachbegriffe.AddFachbegriffeRow(a.getMaxFachBegriffeID() + 1, "Cephalgie")
        ' Each ID is read right before its row is added, so the second meaning gets a new ID only
        ' if getMaxMeaningID counts the first, still unsaved row.
        a.Bedeutungen.AddBedeutungenRow(a.getMaxMeaningID() + 1, term, "Kopfschmerz")
        a.Bedeutungen.AddBedeutungenRow(a.getMaxMeaningID() + 1, term, "Schädelweh")
        a.SaveChanges(True, True)

        Dim b = Open(file)
        Dim meanings = b.Fachbegriffe.FindByID(term.ID).GetBedeutungenRows().Select(Function(r) r.Text).ToArray()
        ' Only the read-back texts are sorted, so the order of GetBedeutungenRows does not matter.
        Assert.Equal({"Kopfschmerz", "Schädelweh"}, meanings.OrderBy(Function(x) x).ToArray())
    End Sub

    <Fact>
    Public Sub RegexpMatchesWholeWordsOnly()
        Dim file = CopyOfShippedDatabase()
        Dim a = Open(file)
        Dim kt = a.InsertKT("Kopf")
        a.InsertSymptom("Kopf schmerzt", kt)
        a.InsertSymptom("Kopfweh", kt)
        a.SaveChanges(True, True)
        ' SQLite has no built-in REGEXP function, so this query relies on the connection supplying
        ' one. With \b, "Kopf schmerzt" matches because a space follows Kopf, while "Kopfweh" does
        ' not, since w is a word character.
        Dim dt = a.GetDataTable("Select Text from Symptome where Text REGEXP '\bKopf\b'", Nothing)
        Assert.Equal({"Kopf schmerzt"}, dt.Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0))).ToArray())
    End Sub
End Class
