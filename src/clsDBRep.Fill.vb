' Loads the remedy database from the SQLite connection ConMed into data tables, and adds symptoms
' to them. FillDSREP builds a separate untyped DataSet and adds its keys, unique rules and
' relations in code. FillDSREPT fills this class's typed tables through adapters held in a
' TableAdapterManager, one table at a time, from remedies down to technical terms. When a fill
' hits a constraint violation, most stages run cleanup routines for orphaned or duplicate rows and
' then retry once. Both loaders set _Initializing while they run, which switches off the
' remedy-name check. The AddSymptomeRow overloads return an existing symptom that has the same
' text and body part, or else add a new one.
Option Explicit On

Imports System.Data.SQLite


Partial Public Class clsDBRep
    Inherits dsRep
#Region "Variables"
    ''' <summary>
    ''' Set to True only on the last line of FillDSREPT's Try block, so it stays False if any stage
    ''' failed.
    ''' </summary>
    Private _dsRepTInizialized As Boolean
    ''' <summary>
    ''' Set when the Favorites fill reports the ErrorCode that FillDSREPT treats as a missing table,
    ''' and reset to False by a successful Favorites fill.
    ''' </summary>
    Private _FavoritesIsMissing As Boolean
    ''' <summary>
    ''' True while FillDSREP or FillDSREPT runs; each Finally block resets it, even after a failure.
    ''' </summary>
    Private _Initializing As Boolean
    ''' <summary>
    ''' The adapter fields below are taken from this manager in FillDSREPT. Each data table field
    ''' points at the matching typed table of this class, so its events reach the handlers declared
    ''' here.
    ''' </summary>
    Friend WithEvents dsRepTM As dsRepTableAdapters.TableAdapterManager
    Friend WithEvents TAMedikamente As dsRepTableAdapters.MedikamenteTableAdapter
    Friend WithEvents dtMedikamente As dsRep.MedikamenteDataTable
    Friend WithEvents TALSOM As dsRepTableAdapters.LeitsymptomeOfMedikamentTableAdapter
    Friend WithEvents dtLSOM As dsRep.LeitsymptomeOfMedikamentDataTable
    Friend WithEvents TASOM As dsRepTableAdapters.SymptomeOFMedikamentTableAdapter
    Friend WithEvents dtSOM As dsRep.SymptomeOFMedikamentDataTable
    Friend WithEvents TALS As dsRepTableAdapters.LeitsymptomeTableAdapter
    Friend WithEvents TAS As dsRepTableAdapters.SymptomeTableAdapter
    Friend WithEvents dtS As dsRep.SymptomeDataTable
    Friend WithEvents TAKT As dsRepTableAdapters.KoerperTeileTableAdapter
    Friend WithEvents dtKT As dsRep.KoerperTeileDataTable
    Friend WithEvents TAfavFolder As dsRepTableAdapters.FavFolderTableAdapter
    Friend WithEvents dtFavFolder As dsRep.FavFolderDataTable
    Friend WithEvents TAFavorites As dsRepTableAdapters.FavoritesTableAdapter
    Friend WithEvents dtFavorites As dsRep.FavoritesDataTable
    Friend WithEvents TAFachbegriffe As dsRepTableAdapters.FachbegriffeTableAdapter
    Friend WithEvents dtFachbegriffe As dsRep.FachbegriffeDataTable
    Friend WithEvents TABedeutungen As dsRepTableAdapters.BedeutungenTableAdapter
    Friend WithEvents dtBedeutungen As dsRep.BedeutungenDataTable

#End Region 'Variables

    ''' <summary>
    ''' Outside the fills a remedy added or renamed must have a name. An empty one is refused with
    ''' a ConstraintException, as a double one is, which the callers show.
    ''' </summary>
    Private Sub dtMedikamente_MedikamenteRowChanging(ByVal sender As Object, ByVal e As MedikamenteRowChangeEvent) Handles dtMedikamente.MedikamenteRowChanging
        ' Throwing from RowChanging stops the add or change before it takes effect. The handler
        ' only runs after FillDSREPT has assigned dtMedikamente, and loaded rows pass unchecked
        ' because _Initializing is True during the fill.
        If Not _Initializing AndAlso (e.Action = DataRowAction.Add Or e.Action = DataRowAction.Change) AndAlso (e.Row.IsNameNull OrElse e.Row.Name.Trim = "") Then Throw New ConstraintException(GetLang("MedNameEmpty", "Das Medikament braucht einen Namen!", "general"))
    End Sub

#Region "DataSet"

#Region "Fill Data"
    ''' <summary>
    ''' Builds the untyped DataSet "Nordevelorium" from the open or reopened ConMed, with keys,
    ''' unique rules and relations. Any failure is rethrown as ApplicationException.
    ''' </summary>
    Friend Sub FillDSREP()
        ' Raised first so that every row loaded below skips the remedy-name check.
        _Initializing = True
        Dim blnclose As Boolean
        Try
            Dim da As SQLiteDataAdapter
            Dim blnSymptRetried As Boolean
            Do
                ' Each pass of the loop starts from a new DataSet. On a retry after the Symptome
                ' cleanup, every table is read again, and the relations are not added a second
                ' time under the same names, which Relations.Add would refuse.
                dsRep = New DataSet("Nordevelorium")
                ' The connection is opened only if it was closed, and blnclose records this so
                ' that Finally closes only a connection this method opened.
                If ConMed.State = ConnectionState.Closed Then
                    ConMed.Open()
                    blnclose = True
                End If
                ' One adapter is reused for every table; only its CommandText changes before each
                ' Fill.
                da = New SQLiteDataAdapter("Select * FROM MEDIKAMENTE", ConMed)
                da.Fill(dsRep, "Medikamente")
                With dsRep.Tables("Medikamente")
                    .PrimaryKey = New DataColumn() {.Columns("ID")}
                    ' Setting Unique on loaded data that already repeats a name throws. This table
                    ' has no cleanup path, so such a failure ends the whole load through the outer
                    ' Catch.
                    .Columns("Name").Unique = True
                End With
                da.SelectCommand.CommandText = "Select * FROM LeitsymptomeOFMedikament"
                da.Fill(dsRep, "LeitsymptomeOFMedikament")
                With dsRep.Tables("LeitsymptomeOFMedikament")
                    .PrimaryKey = New DataColumn() {.Columns("ID")}
                    ' A remedy can list a given lead symptom only once.
                    .Constraints.Add(New UniqueConstraint("UCLSOM_MedID_LSID", New DataColumn() {.Columns("MedikamentID"), .Columns("LeitsymptomID")}))

                End With
                ' Passing True creates a foreign key constraint. Any loaded
                ' LeitsymptomeOFMedikament row whose MedikamentID has no remedy makes this Add
                ' throw.
                dsRep.Relations.Add("MED_LSOM", dsRep.Tables("Medikamente").Columns("ID"), dsRep.Tables("LeitsymptomeOFMedikament").Columns("MedikamentID"), True)

                da.SelectCommand.CommandText = "Select * FROM Leitsymptome"
                da.Fill(dsRep, "Leitsymptome")
                With dsRep.Tables("Leitsymptome")
                    .PrimaryKey = New DataColumn() {.Columns("ID")}
                    .Constraints.Add(New UniqueConstraint(New DataColumn() {.Columns("Name")}))
                End With

                ' Same kind of check against Leitsymptome, which is filled only after the link
                ' table it constrains.
                dsRep.Relations.Add("LS_LSOM", dsRep.Tables("Leitsymptome").Columns("ID"), dsRep.Tables("LeitsymptomeOFMedikament").Columns("LeitsymptomID"), True)
                da.SelectCommand.CommandText = "Select * FROM SymptomeOFMedikament"
                da.Fill(dsRep, "SymptomeOFMedikament")
                With dsRep.Tables("SymptomeOFMedikament")
                    .PrimaryKey = New DataColumn() {.Columns("ID")}
                    .Constraints.Add(New UniqueConstraint("UCSOM_MedID_SID", New DataColumn() {.Columns("MedikamentID"), .Columns("SymptomID")}))
                End With
                dsRep.Relations.Add("MED_SOM", dsRep.Tables("Medikamente").Columns("ID"), dsRep.Tables("SymptomeOFMedikament").Columns("MedikamentID"), True)

                da.SelectCommand.CommandText = "Select * FROM Symptome"
                da.Fill(dsRep, "Symptome")
                With dsRep.Tables("Symptome")
                    .PrimaryKey = New DataColumn() {.Columns("ID")}
                    ' The pair Text plus KoerperTeilID must be unique, so the same symptom text
                    ' may appear once for each body part, and once with no body part.
                    Dim ucSympt As New UniqueConstraint(New DataColumn() {.Columns("Text"), .Columns("KoerperTeilID")})
                    Try
                        .Constraints.Add(ucSympt)
                        ' The loop ends once the Symptome constraint is accepted. Only one
                        ' cleanup is tried; duplicates that survive deleteDoubleSympt end the
                        ' load with an error.
                        Exit Do
                    Catch ex As ArgumentException
                        ' Only one cleanup is allowed. A second rejection goes to the outer Catch
                        ' and is wrapped there.
                        If blnSymptRetried Then Throw
                        MsgBox(GetLang("DoubleEntriesSympt", "Doppelte Einträge in Symptome!", "general"))
                        ' After the cleanup, the loop returns to the top and rereads every table
                        ' from the database.
                        deleteDoubleSympt(Nothing)
                        blnSymptRetried = True
                    End Try
                End With
            Loop
            Try
                ' Unlike the other relations, a failure here is only shown to the user. The load
                ' then continues without the S_SOM relation.
                dsRep.Relations.Add("S_SOM", dsRep.Tables("Symptome").Columns("ID"), dsRep.Tables("SymptomeOFMedikament").Columns("SymptomID"), True)
            Catch ex As Exception
                MsgBox(ex.ToString)
            End Try


            da.SelectCommand.CommandText = "Select * FROM KoerperTeile"
            da.Fill(dsRep, "KoerperTeile")
            With dsRep.Tables("KoerperTeile")
                .PrimaryKey = New DataColumn() {.Columns("ID")}
                .Constraints.Add(New UniqueConstraint(New DataColumn() {.Columns("Name")}))
            End With
            ' KoerperTeile is filled after Symptome, so adding this relation checks every loaded
            ' KoerperTeilID against the body parts.
            dsRep.Relations.Add("KT_S", dsRep.Tables("KoerperTeile").Columns("ID"), dsRep.Tables("Symptome").Columns("KoerperTeilID"), True)

            da.SelectCommand.CommandText = "Select * FROM FavFolder"
            da.Fill(dsRep, "FavFolder")
            With dsRep.Tables("FavFolder")
                .PrimaryKey = New DataColumn() {.Columns("ID")}
                ' A folder name must be unique within its parent folder.
                .Constraints.Add(New UniqueConstraint(New DataColumn() {.Columns("Name"), .Columns("ParentID")}))
            End With

            da.SelectCommand.CommandText = "Select * FROM Favorites"
            da.Fill(dsRep, "Favorites")
            With dsRep.Tables("Favorites")
                .PrimaryKey = New DataColumn() {.Columns("ID")}
                ' A remedy can appear in a given folder only once.
                .Constraints.Add(New UniqueConstraint(New DataColumn() {.Columns("FolderID"), .Columns("MedID")}))
            End With
            dsRep.Relations.Add("FavFolder_Fav", dsRep.Tables("FavFolder").Columns("ID"), dsRep.Tables("Favorites").Columns("FolderID"), True)
            dsRep.Relations.Add("Med_Fav", dsRep.Tables("Medikamente").Columns("ID"), dsRep.Tables("Favorites").Columns("MedID"), True)
        Catch ex As Exception
            ' Every failure, including the ones from the relation adds, reaches the caller as one
            ' ApplicationException with the original exception inside it.
            Throw New ApplicationException("clsDBRep.FillDSRep Error!", ex)
        Finally
            If blnclose Then ConMed.Close()
            _Initializing = False
        End Try
    End Sub

    ''' <summary>
    ''' Fills the typed tables of this class in a fixed order: Medikamente, Leitsymptome, their link
    ''' table, KoerperTeile, Symptome, their link table, FavFolder, Favorites, Fachbegriffe and
    ''' Bedeutungen. Most stages follow the same pattern: on the first ConstraintException, run the
    ''' cleanup for that table, clear the table and fill it again; on the second, fail or give up,
    ''' depending on the stage. modGlobal.gStatus records the current step before each stage.
    ''' </summary>
    Friend Sub FillDSREPT()
        modGlobal.gStatus = "clsDBRep.FillDSRepT Start"
        _Initializing = True
        Dim blnclose As Boolean
        Try
            ' On this branch, the user is first offered the chance to save pending changes, and
            ' the tables are then cleared so the fill below does not add to old rows. The other
            ' branch builds the adapters once.
            If dsRepTInizialized Then
                modGlobal.gStatus = "clsDBRep.FillDSRepT Save Changes"
                SaveChanges(False, True, GetLang("SaveChangesDB", "Möchten Sie die Datenbank speichern?" & vbCrLf & "Achtung! Änderungen gehen sonst verloren!", "general"), "")
                Clear()
            Else
                modGlobal.gStatus = "clsDBRep.FillDSRepT Init Tableadapters"
                dsRepTM = New dsRepTableAdapters.TableAdapterManager
                ' With InsertUpdateDelete, an update through the manager writes inserts first,
                ' then updates, then deletes.
                dsRepTM.UpdateOrder = dsRepTableAdapters.TableAdapterManager.UpdateOrderOption.InsertUpdateDelete
                dsRepTM.Connection = ConMed
                dsRepTM.MedikamenteTableAdapter = New dsRepTableAdapters.MedikamenteTableAdapter()
                dsRepTM.LeitsymptomeTableAdapter = New dsRepTableAdapters.LeitsymptomeTableAdapter
                dsRepTM.SymptomeTableAdapter = New dsRepTableAdapters.SymptomeTableAdapter
                dsRepTM.LeitsymptomeOfMedikamentTableAdapter = New dsRepTableAdapters.LeitsymptomeOfMedikamentTableAdapter
                dsRepTM.SymptomeOFMedikamentTableAdapter = New dsRepTableAdapters.SymptomeOFMedikamentTableAdapter
                dsRepTM.KoerperTeileTableAdapter = New dsRepTableAdapters.KoerperTeileTableAdapter
                dsRepTM.FavFolderTableAdapter = New dsRepTableAdapters.FavFolderTableAdapter
                dsRepTM.FavoritesTableAdapter = New dsRepTableAdapters.FavoritesTableAdapter
                dsRepTM.FachbegriffeTableAdapter = New dsRepTableAdapters.FachbegriffeTableAdapter
                dsRepTM.BedeutungenTableAdapter = New dsRepTableAdapters.BedeutungenTableAdapter
            End If
            If ConMed.State = ConnectionState.Closed Then
                ConMed.Open()
                blnclose = True
            End If
            ' The constraints are turned on before any table is filled, so duplicates and broken
            ' links show up as ConstraintException during Fill.
            EnforceConstraints = True

            modGlobal.gStatus = "clsDBRep.FillDSRepT Medikamente"
            TAMedikamente = dsRepTM.MedikamenteTableAdapter
            ' With this set to False, rows keep their RowState after an Update through this
            ' adapter instead of being marked unchanged. The same setting is applied to every
            ' adapter below.
            TAMedikamente.Adapter.AcceptChangesDuringUpdate = False
            TAMedikamente.Connection = ConMed
            ' Assigning the WithEvents field attaches the remedy-name handler to the live
            ' Medikamente table.
            dtMedikamente = Me.Medikamente
            Dim blnset As Boolean
            Do
                Try
                    modGlobal.gStatus = "TAMedikamente.Fill"
                    TAMedikamente.Fill(dtMedikamente)
                    Exit Do
                Catch ex As System.Data.ConstraintException
                    ' First failure: remove duplicate remedies, empty the half-filled table, turn
                    ' the constraints back on and go round the loop again. A second
                    ' ConstraintException throws.
                    If Not blnset Then
                        deleteDoubleMed()
                        dtMedikamente.Clear()
                        EnforceConstraints = True
                        blnset = True
                    Else
                        Throw New Exception("dtMedikamente Constraint Exception!", ex)
                    End If
                Catch ex As Exception
                    ' Errors other than constraint violations are not retried.
                    Throw New Exception("Error Fill dtMedikamente!", ex)
                End Try
            Loop


            modGlobal.gStatus = "clsDBRep.FillDSRepT Leitsymptome"
            TALS = dsRepTM.LeitsymptomeTableAdapter
            TALS.Adapter.AcceptChangesDuringUpdate = False
            dtLS = Me.Leitsymptome
            TALS.Connection = ConMed
            ' blnset is reset for each stage, so every table gets its own single retry.
            blnset = False
            Do
                Try
                    modGlobal.gStatus = "TALS.Fill"
                    TALS.Fill(dtLS)
                    Exit Do
                Catch ex As System.Data.ConstraintException
                    If Not blnset Then
                        deleteDoubleLS(Nothing)
                        blnset = True
                        dtLS.Clear()
                        EnforceConstraints = True
                    Else
                        ' A second failure here is accepted without a message. The loop ends, and
                        ' the load goes on with whatever this Fill left in dtLS.
                        Exit Do
                    End If
                End Try
            Loop

            modGlobal.gStatus = "clsDBRep.FillDSRepT LSOM"
            TALSOM = dsRepTM.LeitsymptomeOfMedikamentTableAdapter
            TALSOM.Adapter.AcceptChangesDuringUpdate = False
            dtLSOM = LeitsymptomeOfMedikament
            TALSOM.Connection = ConMed
            Dim blnConstraint As Boolean
            Do
                Try
                    modGlobal.gStatus = "TALSOM.Fill"
                    TALSOM.Fill(dtLSOM)
                    Exit Do
                Catch ex As ConstraintException
                    If Not blnConstraint Then
                        ' Rows that point at a missing remedy or a missing lead symptom are
                        ' removed before duplicates are removed. A second failure ends the load.
                        DeleteLSOMNotInMed()
                        DeleteLSOMNotInLS()
                        deleteDoubleLSOM(Nothing)
                        blnConstraint = True
                        dtLSOM.Clear()
                        EnforceConstraints = True
                    Else
                        Throw New ApplicationException("Fill dtLSOM Constraint-Exception!", ex)
                    End If
                End Try
            Loop

            TAKT = dsRepTM.KoerperTeileTableAdapter
            TAKT.Adapter.AcceptChangesDuringUpdate = False
            dtKT = Me.KoerperTeile
            TAKT.Connection = ConMed
            blnset = False

            Do
                Try
                    modGlobal.gStatus = "TAKT.Fill"
                    TAKT.Fill(dtKT)
                    Exit Do
                Catch ex As ConstraintException
                    If Not blnset Then
                        deleteDoubleKT(Nothing)
                        blnset = True
                        dtKT.Clear()
                        EnforceConstraints = True
                    Else
                        Throw New Exception("Constraint Exception! Could not fill dtKT!", ex)
                    End If
                Catch ex As Exception
                    Throw New Exception("Could not fill dtKT Error!", ex)
                End Try
            Loop

            blnset = False
            Do
                ' The adapter is fetched from the manager on every pass, so a retry uses the new
                ' adapter that the cleanup stores in the manager.
                TAS = dsRepTM.SymptomeTableAdapter
                TAS.Adapter.AcceptChangesDuringUpdate = False
                TAS.Connection = ConMed
                dtS = Me.Symptome
                Try
                    modGlobal.gStatus = "TAS.Fill"
                    TAS.Fill(dtS)
                    Exit Do
                Catch ex As ConstraintException
                    If Not blnset Then
                        ' Symptoms whose body part does not exist are handled by
                        ' SetSymptomeNullNotInKT before duplicate symptoms are removed.
                        SetSymptomeNullNotInKT()
                        deleteDoubleSympt(Nothing)
                        blnset = True
                        dtS.Clear()
                        dsRepTM.SymptomeTableAdapter = New dsRepTableAdapters.SymptomeTableAdapter()
                        EnforceConstraints = True
                    Else
                        ' A second failure is shown to the user together with the exception text,
                        ' and loading continues. This stage and Leitsymptome are the two that
                        ' continue after a failed retry.
                        MsgBox(GetLang("Inconsitencies", "Im Symptome-Table gibt es Inkonsistenzen! Bitte beheben Sie diese!", "general") & vbCrLf & ex.ToString)
                        Exit Do
                    End If
                Catch ex As Exception
                    Throw New Exception("Error Fill dtS!", ex)
                End Try
            Loop

            TASOM = dsRepTM.SymptomeOFMedikamentTableAdapter
            TASOM.Adapter.AcceptChangesDuringUpdate = False
            TASOM.Connection = ConMed
            dtSOM = Me.SymptomeOFMedikament
            blnset = False
            Do
                Try
                    modGlobal.gStatus = "TASOM.Fill"
                    TASOM.Fill(dtSOM)
                    Exit Do
                Catch ex As System.Data.ConstraintException
                    If Not blnset Then
                        ' Link rows that point at a missing remedy or a missing symptom are
                        ' removed first, then duplicate links. A second failure throws.
                        DeleteSOMNotInMed()
                        DeleteSOMNotInSympt()
                        deleteDoubleSOM(Nothing)
                        dtSOM.Clear()
                        EnforceConstraints = True
                        blnset = True
                    Else
                        Throw New Exception("dtSOM Constraint Exception!", ex)
                    End If
                Catch ex As Exception
                    Throw New Exception("dtSOM.fill Exception!", ex)
                End Try
            Loop
            TAfavFolder = dsRepTM.FavFolderTableAdapter
            TAfavFolder.Adapter.AcceptChangesDuringUpdate = False
            TAfavFolder.Connection = ConMed
            dtFavFolder = Me.FavFolder
            blnset = False
            ' This Fill has no retry loop. After the cleanup, dtFavFolder is filled once more,
            ' and blnset is always False at this point.
            Try
                modGlobal.gStatus = "TAFavFolder.Fill"
                TAfavFolder.Fill(dtFavFolder)
            Catch ex As ConstraintException
                If Not blnset Then
                    blnset = True
                    ' Folders whose parent folder does not exist are removed before duplicate
                    ' folders. The refill below is not protected, so a second failure goes
                    ' straight to the outer Catch.
                    DeleteFavFolderNotInFavFolder()
                    deleteDoubleFavFolder(Nothing)
                    dtFavFolder.Clear()
                    EnforceConstraints = True
                    TAfavFolder.Fill(dtFavFolder)
                End If
            Catch ex As SQLiteException
                ' For this one ErrorCode, the user is told the table was not found and loading
                ' continues with no folders. Any other SQLite error ends the load.
                If ex.ErrorCode = -2147217865 Then
                    MsgBox(GetLang("FavFolderNotFound", "Tabelle FavFolder wurde nicht gefunden", "general"))
                Else
                    Throw New ApplicationException("Fill FavFolder SQLITEException", ex)
                End If
            End Try

            TAFavorites = dsRepTM.FavoritesTableAdapter
            TAFavorites.Adapter.AcceptChangesDuringUpdate = False
            TAFavorites.Connection = ConMed
            dtFavorites = Me.Favorites
            blnset = False
            Do
                Try
                    modGlobal.gStatus = "TAFavorites.Fill"
                    TAFavorites.Fill(dtFavorites)
                    ' A successful fill marks the Favorites table as present again.
                    _FavoritesIsMissing = False
                    Exit Do
                Catch ex As ConstraintException
                    If Not blnset Then
                        DeleteFavoritesNotInMed()
                        ' Favorites that point at a missing remedy are removed before duplicate
                        ' entries.
                        deleteDoubleFav(Nothing)
                        blnset = True
                        dtFavorites.Clear()
                        EnforceConstraints = True
                    Else
                        Throw New Exception("FilldtFavorites Constraint Error!", ex)
                    End If
                Catch ex As SQLiteException
                    If ex.ErrorCode = -2147217865 Then
                        MsgBox(GetLang("FavNotFound", "Tabelle Favorites wurde nicht gefunden", "general"))
                        _FavoritesIsMissing = True
                    Else
                        Throw New ApplicationException("Fill Favavorites SQLITEException", ex)
                    End If
                    ' Reached only in the missing-table case, because the Else branch has already
                    ' thrown. Favorites then stays without rows and _FavoritesIsMissing stays
                    ' True.
                    Exit Do
                Catch ex As Exception
                    Throw New Exception("FilldtFavorites Error!", ex)
                End Try
            Loop


            TAFachbegriffe = dsRepTM.FachbegriffeTableAdapter
            TAFachbegriffe.Adapter.AcceptChangesDuringUpdate = False
            TAFachbegriffe.Connection = ConMed
            dtFachbegriffe = Me.Fachbegriffe
            Do
                Try
                    modGlobal.gStatus = "TAFachbegriffe.Fill"
                    TAFachbegriffe.Fill(dtFachbegriffe)
                    Exit Do
                Catch ex As ConstraintException
                    ' Constraint violations in Fachbegriffe have no cleanup and end the load.
                    Throw New Exception("dtFachbegriffe Constraint Exception!", ex)
                Catch ex As Exception
                    ' Any other error asks the user whether to create the tables. Yes runs the two
                    ' CREATE TABLE commands and the loop tries the Fill again; No ends the load.
                    ' The question comes back each time the Fill fails and the user answers Yes.
                    If MsgBox(GetLang("TableDoesNotExist", "Die Tabelle Fachbegriffe existiert noch nicht!" & vbCrLf & "Möchten Sie sie erstellen?", Name), MsgBoxStyle.YesNo, "Create") = MsgBoxResult.Yes Then
                        ' Bedeutungen is created together with Fachbegriffe, since it is filled
                        ' right after this loop.
                        ExecuteCommand("CREATE TABLE ""Bedeutungen"" (""ID"" Integer PRIMARY KEY  NOT NULL  UNIQUE , ""FachbegriffsID"" Integer NOT NULL , ""Text"" Text NOT NULL )", Nothing)
                        ExecuteCommand("CREATE TABLE ""Fachbegriffe"" (""ID"" Integer PRIMARY KEY  NOT NULL  UNIQUE , ""Text"" VARCHAR NOT NULL  UNIQUE )", Nothing)
                    Else
                        Throw New Exception("Error Fill dtFachbegriffe!", ex)
                    End If
                End Try
            Loop
            TABedeutungen = dsRepTM.BedeutungenTableAdapter
            TABedeutungen.Adapter.AcceptChangesDuringUpdate = False
            TABedeutungen.Connection = ConMed
            dtBedeutungen = Me.Bedeutungen
            Try
                modGlobal.gStatus = "TABedeutungen.Fill"
                ' A single attempt with no cleanup: any error ends the load, wrapped according to
                ' its type.
                TABedeutungen.Fill(dtBedeutungen)
            Catch ex As ConstraintException
                Throw New Exception("dtBedeutungen Constraint Exception!", ex)
            Catch ex As Exception
                Throw New Exception("Error Fill dtBedeutungen!", ex)
            End Try
            ' Reached only after every stage has either filled its table or been allowed to
            ' continue.
            _dsRepTInizialized = True
        Catch ex As Exception
            Throw New ApplicationException("clsDBRep.FillDSRepT Error!", ex)
        Finally
            ' Closes the connection only if this method opened it. _Initializing is reset on both
            ' success and failure.
            If blnclose Then ConMed.Close()
            _Initializing = False
        End Try
    End Sub

#End Region 'Fill Data

#End Region 'DataSet

#Region "MedikamentRoutines"

    ''' <summary>
    ''' The caller supplies the ID. Before anything is added, an existing symptom with the same text
    ''' and the same body part, or with no body part when the parent is Nothing, is looked up and
    ''' returned.
    ''' </summary>
    Public Overloads Function AddSymptomeRow(ByVal ID As Integer, ByVal strText As String, ByRef parentKoerperTeileRowByKoerperTeileSymptome As dsRep.KoerperTeileRow) As dsRep.SymptomeRow
        Dim Rows() As dsRep.SymptomeRow
        If Not parentKoerperTeileRowByKoerperTeileSymptome Is Nothing Then
            ' The filter combines the text, as prepared by MakeFitForQueryP, with the ID of the
            ' body part. For a body part with ID 7, it ends in "AND KoerperTeilID = 7".
            Rows = DirectCast(Symptome.Select("Text = " & MakeFitForQueryP(strText, True) & " AND KoerperTeilID = " & parentKoerperTeileRowByKoerperTeileSymptome.ID), dsRep.SymptomeRow())
        Else
            ' Without a body part, only symptoms whose KoerperTeilID is null match, because a
            ' comparison with "=" never matches null.
            Rows = DirectCast(Symptome.Select("Text = " & MakeFitForQueryP(strText, True) & " AND KoerperTeilID IS Null"), dsRep.SymptomeRow())
        End If
        ' An empty result has UBound -1, so this branch returns the first match only when one
        ' exists. The lookup uses the text as passed, while a new row stores it trimmed.
        If UBound(Rows) >= 0 Then
            Return Rows(0)
        Else
            Try
                ' The row is added through the typed table itself, so the Symptome constraints
                ' apply to the new row.
                Return Me.Symptome.AddSymptomeRow(ID, strText.Trim, parentKoerperTeileRowByKoerperTeileSymptome)
            Catch ex As ConstraintException
                ' Constraint violations come back as ApplicationException and other errors as
                ' Exception; both carry the prepared text.
                Throw New ApplicationException("Constraint exception for Symptom: " & MakeFitForQueryP(strText, True), ex)
            Catch ex As Exception
                Throw New Exception("Could not insert Symptom: " & MakeFitForQueryP(strText, True), ex)
            End Try
        End If
    End Function


    ''' <summary>
    ''' Same lookup as the overload above, but the ID of a new row is derived from the current
    ''' highest symptom ID.
    ''' </summary>
    Public Overloads Function AddSymptomeRow(ByVal strText As String, ByRef parentKoerperTeileRowByKoerperTeileSymptome As dsRep.KoerperTeileRow) As dsRep.SymptomeRow
        Dim Rows() As dsRep.SymptomeRow
        If Not parentKoerperTeileRowByKoerperTeileSymptome Is Nothing Then
            Rows = DirectCast(Symptome.Select("Text = " & MakeFitForQueryP(strText, True) & " AND KoerperTeilID = " & parentKoerperTeileRowByKoerperTeileSymptome.ID), dsRep.SymptomeRow())
        Else
            Rows = DirectCast(Symptome.Select("Text = " & MakeFitForQueryP(strText, True) & " AND KoerperTeilID IS Null"), dsRep.SymptomeRow())
        End If
        If UBound(Rows) >= 0 Then
            Return Rows(0)
        Else
            Try
                ' The new ID is one above the value getMaxSymptID returns, so a value of 41 gives
                ' the new symptom ID 42.
                Dim intID As Integer = getMaxSymptID(Nothing) + 1
                Return Symptome.AddSymptomeRow(intID, strText.Trim, parentKoerperTeileRowByKoerperTeileSymptome)
            Catch ex As ConstraintException
                Throw New ApplicationException("Constraint exception for Symptom: " & MakeFitForQueryP(strText, True), ex)
            Catch ex As Exception
                Throw New Exception("Could not insert Symptom: " & MakeFitForQueryP(strText, True), ex)
            End Try
        End If
    End Function


#End Region 'MedikamentRoutines

End Class
