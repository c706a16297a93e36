' Manages the medication, symptom, favorites and body-part tables: some methods edit the in-memory
' DataSet rows, and others run SQL directly against the SQLite connection ConMed. Insert helpers
' first look for an existing row and give new rows an ID one above the current maximum from the
' getMax* methods. Delete helpers mark child rows deleted before their parent, so a later adapter
' pass can write the deletions out. Each SQL method opens ConMed only if it is closed and, apart
' from the reader methods, closes it again only if it opened it. OpenDatabase must run first,
' because it sets ConMed and caches the maximum IDs.
Imports System.IO
Imports System.Data.SQLite
Partial Public Class clsDBRep
    Inherits dsRep
    ''' <summary>
    ''' Full path of the database file from the last successful OpenDatabase.
    ''' </summary>
    Private mFileName As String
    Private r As SQLiteParameter

    ''' <summary>
    ''' Writes only the deleted rows of dt back to Favorites, using a single '?' placeholder bound
    ''' to each row's ID. The caller's transaction is attached, and a connection the caller already
    ''' opened is left open.
    ''' </summary>
    Friend Function UpdateDTFavDelete(ByRef dt As DataTable, Optional ByRef dTrans As SQLiteTransaction = Nothing) As Integer
        Dim ConIsClosed As Boolean
        Dim cmd As New SQLiteCommand("Delete from Favorites where ID = ?", ConMed)
        Dim ad As New SQLiteDataAdapter
        Try
            ' Deleted rows expose only their original values, so the parameter is mapped to the
            ' Original version of the ID column.
            cmd.Parameters.Add(New SQLiteParameter("@ID", DbType.Int32, 4, ParameterDirection.Input, False, 0, 0, "ID", DataRowVersion.Original, Nothing))

            If ConMed.State = ConnectionState.Closed Then
                ConMed.Open()
                ConIsClosed = True
            End If
            cmd.Transaction = dTrans
            ad.DeleteCommand = cmd
            ' The adapter has no insert or update command, so any added or modified row in dt
            ' makes Update fail and sends control to the Catch block.
            ad.Update(dt)
            dt.AcceptChanges()
        Catch ex As Exception
            ' Undoes every pending change in dt, including deletions that were already marked, so
            ' the table matches its last accepted state before the error is rethrown.
            dt.RejectChanges()
            Throw New ApplicationException("clsDBRep.UpdateDTFav Error! ", ex)
        Finally
            ' Only a connection opened by this method is closed here, so a caller's open
            ' connection and transaction survive.
            If ConIsClosed Then ConMed.Close()
            ad = Nothing
            cmd = Nothing
        End Try
    End Function
#Region " Favoriten"
    ''' <summary>
    ''' Renames only the in-memory row; the database changes only when the table is saved later.
    ''' </summary>
    Friend Sub UpdateFolder(ByRef FolderRow As FavFolderRow, ByVal strNew As String)
        FolderRow.Name = strNew
    End Sub
    ''' <summary>
    ''' Depth-first delete: the folder's favorites are marked first, then each subfolder is handled
    ''' recursively, and the folder itself goes last. For example, a folder A with a favorite F and
    ''' a subfolder B deletes F, then B's contents, then B, then A.
    ''' </summary>
    Friend Sub DeleteFolder(ByRef FolderRow As FavFolderRow)
        For Each FavRow As FavoritesRow In FolderRow.GetFavoritesRows
            FavRow.Delete()
        Next

        For Each FolderRow2 As FavFolderRow In FolderRow.GetFavFolderRows
            DeleteFolder(FolderRow2)
        Next

        FolderRow.Delete()
    End Sub
    Friend Sub DeleteFavorite(ByRef FavRow As FavoritesRow)

        FavRow.Delete()

    End Sub
    ''' <summary>
    ''' Same pattern as UpdateDTFavDelete, applied to FavFolder rows, with Original-version ID
    ''' mapping and rollback of dt on failure.
    ''' </summary>
    Friend Function UpdateDTFavFolderDelete(ByRef dt As DataTable, Optional ByRef dTrans As SQLiteTransaction = Nothing) As Integer
        Dim ConIsClosed As Boolean
        Dim cmd As New SQLiteCommand("Delete from FavFolder where ID = ?", ConMed)
        Dim ad As New SQLiteDataAdapter
        Try
            cmd.Parameters.Add(New SQLiteParameter("@ID", DbType.Int32, 4, ParameterDirection.Input, False, 0, 0, "ID", DataRowVersion.Original, Nothing))

            If ConMed.State = ConnectionState.Closed Then
                ConMed.Open()
                ConIsClosed = True
            End If
            cmd.Transaction = dTrans
            ad.DeleteCommand = cmd
            ad.Update(dt)
            dt.AcceptChanges()
        Catch ex As Exception
            dt.RejectChanges()
            Throw New ApplicationException("clsDBRep.UpdateDTFavFolder Error! ", ex)
        Finally
            If ConIsClosed Then ConMed.Close()
            ad = Nothing
            cmd = Nothing
        End Try

    End Function

#End Region
#Region "Leitsymptome"
    ''' <summary>
    ''' Points every LeitSymptomeofMedikament link from OldID to NewID and returns the number of
    ''' rows changed.
    ''' </summary>
    Friend Function updateLSOMLSID(ByVal NewID As Integer, ByVal OldID As Integer, Optional ByRef dTrans As SQLiteTransaction = Nothing) As Integer
        Dim cmd As New SQLiteCommand("Update LeitSymptomeofMedikament set LeitsymptomID = ? where LeitsymptomID = ?", ConMed)
        Dim ConIsClosed As Boolean
        Try
            ' Positional '?' parameters bind in the order they are added, so NewID must be added
            ' before OldID to match the SET and WHERE placeholders.
            cmd.Parameters.Add(New SQLiteParameter("@NewID", DbType.Int32, 4, ParameterDirection.Input, False, 0, 0, "LeitsymptomID", DataRowVersion.Current, NewID))
            cmd.Parameters.Add(New SQLiteParameter("@OldID", DbType.Int32, 4, ParameterDirection.Input, False, 0, 0, "LeitsymptomID", DataRowVersion.Current, OldID))
            cmd.Transaction = dTrans
            If ConMed.State = ConnectionState.Closed Then
                ConMed.Open()
                ConIsClosed = True
            End If
            Return cmd.ExecuteNonQuery
        Catch ex As Exception
            Throw New ApplicationException("clsDBRep.updateLSOMLSID Error!", ex)
        Finally
            cmd = Nothing
            If ConIsClosed Then ConMed.Close()
        End Try
    End Function
    ''' <summary>
    ''' Opens ConMed if needed but never closes it itself. With the default CloseConnection
    ''' behavior, closing the returned reader also closes the connection. With any other behavior,
    ''' the caller must close the connection as well as the reader.
    ''' </summary>
    Friend Function GetReaderLSOMByLSID(ByVal ID As Integer, Optional ByVal CommandBehavior As CommandBehavior = CommandBehavior.CloseConnection, Optional ByRef dTrans As SQLiteTransaction = Nothing) As SQLiteDataReader
        Dim cmd As New SQLiteCommand("Select * FROM LeitsymptomeOFMedikament WHERE LeitsymptomID = ?", ConMed)
        Try
            cmd.Parameters.Add(New SQLiteParameter("@ID", DbType.Int32, 4, ParameterDirection.Input, False, 0, 0, "LeitsymptomID", DataRowVersion.Current, ID))
            cmd.Transaction = dTrans
            If ConMed.State = ConnectionState.Closed Then ConMed.Open()
            GetReaderLSOMByLSID = cmd.ExecuteReader(CommandBehavior)
        Catch ex As Exception
            Throw New ApplicationException("clsDBRep.GetReaderLSOMByLSID", ex)
        Finally
            cmd = Nothing
        End Try
    End Function
#End Region
#Region "Symptom"
    ''' <summary>
    ''' Same reader pattern as GetReaderLSOMByLSID, filtered by SymptomID; the caller owns the
    ''' reader and its connection.
    ''' </summary>
    Friend Function GetDataReaderLSOMBySymptID(ByVal SymptID As Integer, Optional ByVal commandBehavior As CommandBehavior = CommandBehavior.CloseConnection, Optional ByRef dTrans As SQLiteTransaction = Nothing) As SQLiteDataReader
        Dim cmd As New SQLiteCommand("Select * FROM SymptomeOfMedikament where SymptomID = ?", ConMed)
        Try
            cmd.Parameters.Add(New SQLiteParameter("@ID", DbType.Int32, 4, ParameterDirection.Input, False, 0, 0, "SymptomID", DataRowVersion.Current, SymptID))
            cmd.Transaction = dTrans
            If ConMed.State = ConnectionState.Closed Then ConMed.Open()
            GetDataReaderLSOMBySymptID = cmd.ExecuteReader(commandBehavior)
        Catch ex As Exception
            Throw New ApplicationException("cldDBRep.GetDataReaderLSOMBySymptID Error!", ex)
        Finally
            cmd = Nothing
        End Try
    End Function
    ''' <summary>
    ''' Finds symptoms by exact text within a body part. A DBNull KTID selects symptoms with no body
    ''' part instead.
    ''' </summary>
    Friend Function GetDTSymptByTextKTID(ByVal strText As String, ByVal KTID As Object, Optional ByRef dTrans As SQLiteTransaction = Nothing) As DataTable
        Dim conIsClosed As Boolean
        Dim cmd As SQLiteCommand
        Dim ad As SQLiteDataAdapter
        Dim dt As DataTable
        Try
            ' A comparison such as '= NULL' never matches in SQL, so the DBNull case needs its own
            ' 'IS NULL' query with no KTID parameter.
            If Not IsDBNull(KTID) Then
                cmd = New SQLiteCommand("Select * from Symptome where Symptome.KoerperTeilID = ? AND Text = ?", ConMed)
                cmd.Parameters.Add(New SQLiteParameter("@KTID", DbType.Int32, 4, ParameterDirection.Input, True, 0, 0, "KoerperTeilID", DataRowVersion.Current, KTID))
            Else
                cmd = New SQLiteCommand("Select * from Symptome where Symptome.KoerperTeilID IS NULL AND Text = ?", ConMed)
            End If
            cmd.Transaction = dTrans
            ' Text is added after KTID so that, in the first query, the parameters line up with
            ' the placeholder order: KoerperTeilID, then Text.
            cmd.Parameters.Add(New SQLiteParameter("@Text", DbType.StringFixedLength, 255, ParameterDirection.Input, False, 0, 0, "Text", DataRowVersion.Current, strText))
            ad = New SQLiteDataAdapter(cmd)

            dt = New DataTable
            If ConMed.State = ConnectionState.Closed Then
                ConMed.Open()
                conIsClosed = True
            End If
            ad.Fill(dt)
            Return dt
        Catch ex As Exception
            Throw New ApplicationException("clsDBRep.GetDTSymptByTextKTID Error!", ex)
        Finally
            If conIsClosed Then ConMed.Close()
            ad = Nothing
            cmd = Nothing
        End Try
    End Function
    ''' <summary>
    ''' Returns a filled, detached DataTable of every SymptomeOFMedikament row for one symptom,
    ''' using the same open-if-closed and close-if-opened handling.
    ''' </summary>
    Friend Function GetDTSOMBySID(ByVal SymptomID As Integer, Optional ByRef dTrans As SQLiteTransaction = Nothing) As DataTable
        Dim ConIsClosed As Boolean
        Dim cmd As SQLiteCommand
        Dim ad As SQLiteDataAdapter
        Dim dt As DataTable

        Try

            cmd = New SQLiteCommand("Select * from SymptomeOFMedikament WHERE SymptomID = ?", ConMed)
            cmd.Parameters.Add(New SQLiteParameter("@SympID", DbType.Int32, 4, ParameterDirection.Input, False, 0, 0, "SymptomID", DataRowVersion.Current, SymptomID))

            cmd.Transaction = dTrans
            ad = New SQLiteDataAdapter(cmd)
            dt = New DataTable

            If ConMed.State = ConnectionState.Closed Then
                ConMed.Open()
                ConIsClosed = True
            End If
            ad.Fill(dt)
            Return dt
        Catch ex As Exception
            Throw New ApplicationException("clsDBRep.GetDTSOMBySID Error!", ex)
        Finally
            If ConIsClosed Then ConMed.Close()
            ad = Nothing
            cmd = Nothing
        End Try
    End Function
#End Region

#Region "Medikament"
    ''' <summary>
    ''' Adds a prepared row to the Medikamente table. A ConstraintException, such as a key or unique
    ''' clash, is rethrown with the medication name.
    ''' </summary>
    Friend Sub InsertMedikament(ByRef MedRow As MedikamenteRow)
        gStatus = "clsDBRep.InsertMedikament Start"
        Try
            Medikamente.AddMedikamenteRow(MedRow)
        Catch ex As ConstraintException
            Throw New ApplicationException("MedRow " & MedRow.Name & " double!", ex)
        End Try
    End Sub
    Friend Function AddMedikamentWithAll(ByRef MedRow As MedikamenteRow) As MedikamenteRow
        ' Builds the new row from MedRow with ID getMaxMedID()+1. Null Koerper, Geist, Rechts and
        ' Links become False, and a null PotenzMin or PotenzMax becomes 0. For example, a null
        ' Geist and a PotenzMax of 30 give Geist False and PotenzMax 30.
        AddMedikamentWithAll = Medikamente.AddMedikamenteRow(getMaxMedID() + 1, MedRow.Name, If(Not MedRow.IsKoerperNull AndAlso MedRow.Koerper, True, False), If(Not MedRow.IsGeistNull AndAlso MedRow.Geist, True, False), If(Not MedRow.IsRechtsNull AndAlso MedRow.Rechts, True, False), If(Not MedRow.IsLinksNull AndAlso MedRow.Links, True, False), If(MedRow.IsPotenzMinNull, 0S, MedRow.PotenzMin), If(MedRow.IsPotenzMaxNull, 0S, MedRow.PotenzMax), MedRow.Beschreibung)

        ' Both the source row and the newly added row are passed on, so the related entries are
        ' attached to the new ID.
        InsertLeitsymptome(MedRow, AddMedikamentWithAll)
        InsertSymptome(MedRow, AddMedikamentWithAll)
    End Function
#End Region
#Region "KT"
    ''' <summary>
    ''' Returns the body-part row with the given name, creating it with ID getMaxKTID()+1 if none
    ''' exists. The strUndefined placeholder name is rejected.
    ''' </summary>
    Friend Function InsertKT(ByVal KoerperTeil As String) As KoerperTeileRow
        Dim KTRow As KoerperTeileRow

        If KoerperTeil = strUndefined Then
            Throw New ApplicationException("KT undefined not allowed!")
        End If
        ' The name is run through Tools.MakeFitForQuery before it goes into the Select filter
        ' expression, because it is embedded inside single quotes.
        Dim ra As KoerperTeileRow() = CType(KoerperTeile.Select("Name = '" & Tools.MakeFitForQuery(KoerperTeil, True) & "'"), KoerperTeileRow())
        If UBound(ra) = -1 Then
            Try
                KTRow = KoerperTeile.NewKoerperTeileRow
                KTRow.Name = KoerperTeil
                KTRow.ID = getMaxKTID() + 1
                KoerperTeile.AddKoerperTeileRow(KTRow)
            Catch ex As Exception
                Throw New ApplicationException("clsDBRep.InsertKT Add KT Error!", ex)
            End Try
        Else
            ' If several rows share the name, the first match is returned.
            KTRow = ra(0)
        End If
        Return KTRow
    End Function
#End Region
#Region "Referenz"
    ''' <summary>
    ''' Returns the link row between a leading symptom and a medication, adding one if none exists.
    ''' An upper bound of 0 means one existing row, -1 means none, and anything higher means
    ''' duplicates, which raises LSOMEntryDoubleException.
    ''' </summary>
    Friend Function InsertLeitsymptomIntoLSOM(ByRef lsRow As LeitsymptomeRow, ByRef MedRow As MedikamenteRow) As LeitsymptomeOfMedikamentRow
        gStatus = "clsDBRep.InsertLeitsymptomIntoLSOM Start"
        Dim lsomRowQRY() As LeitsymptomeOfMedikamentRow
        Dim condition As String = ""
        condition = "LeitsymptomID = " & lsRow.ID & " and MedikamentID = " & MedRow.ID
        gStatus = "CodeLoc Query: " & condition
        lsomRowQRY = CType(LeitsymptomeOfMedikament.Select(condition), LeitsymptomeOfMedikamentRow())
        If lsomRowQRY.GetUpperBound(0) = 0 Then
            'bereits vorhanden
            Return lsomRowQRY(0)

        ElseIf lsomRowQRY.GetUpperBound(0) < 0 Then
            Return LeitsymptomeOfMedikament.AddLeitsymptomeOfMedikamentRow(getMaxLSOMID() + 1, MedRow, lsRow)
        Else
            Throw New LSOMEntryDoubleException("LSOM Row double! QRY: " & condition)
        End If
    End Function
#End Region
#Region " SOM"
    ''' <summary>
    ''' Same lookup-or-add rule as InsertLeitsymptomIntoLSOM, for the symptom-to-medication link. A
    ''' ConstraintException during the add is also reported as SOMEntryDoubleException.
    ''' </summary>
    Friend Function insertSymptomIntoSofMed(ByRef SympRow As SymptomeRow, ByRef MedRow As MedikamenteRow) As SymptomeOFMedikamentRow
        gStatus = "clsDBRep.insertSymptomIntoSofMed Start"
        Dim condition As String = ""
        Dim SOMRow As SymptomeOFMedikamentRow
        Dim somrows() As SymptomeOFMedikamentRow
        somrows = CType(SymptomeOFMedikament.Select("SymptomID = " & SympRow.ID & " AND MedikamentID = " & MedRow.ID), SymptomeOFMedikamentRow())
        Select Case somrows.GetUpperBound(0)
            Case 0 'bereits vorhanden
                SOMRow = somrows(0)
            Case -1
                Try
                    SOMRow = SymptomeOFMedikament.AddSymptomeOFMedikamentRow(getMaxSOMID() + 1, MedRow, SympRow)
                Catch ex As ConstraintException
                    Throw New SOMEntryDoubleException("Double Entry Med" & MedRow.ID & " Sympt: " & SympRow.ID, ex)
                End Try
            Case Else
                Throw New SOMEntryDoubleException("Double Entry Med" & MedRow.ID & " Sympt: " & SympRow.ID)
        End Select
        Return SOMRow
    End Function
#End Region
    ''' <summary>
    ''' Link rows are marked deleted before the medication row, so no link row is left pointing at a
    ''' medication already marked deleted.
    ''' </summary>
    Friend Sub DeleteMedikament(ByRef MedRow As MedikamenteRow)
        gStatus = "clsDBRep.DeleteMedikament Start"
        Try
            'Delete LeitsymptomeOfMedikament
            DeleteLeitsymptomeOfMedikament(MedRow)
            'Delete SymptomeOfMedikament
            DeleteSymptomeOfMedikament(MedRow)
            'Delete Med
            MedRow.Delete()
        Catch ex As Exception
            Throw New ApplicationException("clsDBRep.DeleteMedikament Error!", ex)
        End Try
    End Sub
    Friend Sub DeleteLeitsymptomeOfMedikament(ByVal MedRow As MedikamenteRow)
        gStatus = "clsDBREP.DeleteLeitsymptomeOfMedikament Start"
        For Each LSOMRow As LeitsymptomeOfMedikamentRow In MedRow.GetLeitsymptomeOfMedikamentRows
            LSOMRow.Delete()
        Next
    End Sub
    Friend Sub DeleteSymptomeOfMedikament(ByVal MedRow As MedikamenteRow)
        gStatus = "clsDBRep.DeleteSymptomeOfMedikament Start"
        For Each SOMRow As SymptomeOFMedikamentRow In MedRow.GetSymptomeOFMedikamentRows
            SOMRow.Delete()
        Next

    End Sub
    ''' <summary>
    ''' Connects to a SQLite file and retries on failure, first with RepLite.sqlite in the
    ''' application folder and then with connection strings the user types in. On success it records
    ''' the path and caches the maximum ID of each table.
    ''' </summary>
    Friend Function OpenDatabase(ByVal FileName As String, Optional ByRef DBPath As String = "") As SQLiteConnection
        Dim strConnection As String = ""
        gStatus = "clsDBRep.OpenDatabase Start"
        ' Any previous connection is closed and dropped before a new one is tried.
        If Not ConMed Is Nothing Then
            ConMed.Close()
            ConMed = Nothing
        End If
        Dim Versuche As Integer
        Dim con As New SQLiteConnection
        Do
            gStatus = "clsDBRep.OpenDatabase Save Changes"
            ' Pending changes are saved and the DataSet is cleared on every attempt, so no rows
            ' from the previous database remain in memory.
            SaveChanges(True, True, "", "")
            Clear()

            Try
                If strConnection = "" Then
                    ' Only the first attempt builds the connection string from FileName; later
                    ' attempts reuse strConnection as set in the Catch block.
                    con.ConnectionString = "Data Source=" & FileName & ";Version=3;"
                    strConnection = con.ConnectionString
                Else
                    con.ConnectionString = strConnection
                End If

                gStatus = "clsDBRep.OpenDatabase Open Connection " & con.ConnectionString
                con.Open()
                ConMed = con

                DBPath = Path.GetDirectoryName(FileName)
                mFileName = FileName
                ' The cached maximum IDs are read from the newly opened database; they are read
                ' only after ConMed points to the new connection.
                _MedID = getMaxMedID()
                _SympID = getMaxSymptID(Nothing)
                _LSID = getMaxLSID()
                _LSOMID = getMaxLSOMID()
                _SOMID = getMaxSOMID()
                _FavFolderID = getMaxFavFolderID()
                _FavID = getMaxFavID()
                _KTID = getMaxKTID()
                _FBID = getMaxFachBegriffeID()
                _MGID = getMaxMeaningID()
                gStatus = "Open Database succeed! Connection:" & con.ConnectionString
                Exit Do
            Catch ex As Exception
                MsgBox(GetLang("ConnectFailed", "Could not open Connection ", "general") & con.ConnectionString & vbCrLf & "Error " & ex.ToString)
                My.Application.Log.WriteException(ex)
                Console.WriteLine(ex.ToString)

                ' Retry trace: first failure, Versuche 0, fallback file, Versuche becomes 1.
                ' Second failure, fallback file again, Versuche becomes 2. From the third failure
                ' on, the user is prompted, with the previous string as the default.
                If Versuche < 10 Then
                    FileName = Path.Combine(My.Application.Info.DirectoryPath, "RepLite.sqlite")

                    If Versuche < 2 Then strConnection = "Data Source=" & FileName & ";Version=3;"

                    If Versuche >= 2 Then strConnection = InputBox(GetLang("EnterConString", "Enter Connection String", "general"), "Connect Try " & Versuche, strConnection)
                    Versuche += 1

                    ' And binds tighter than Or, so retrying continues while the count is 1 or
                    ' less, or while the user entered a non-empty string. An empty (cancelled)
                    ' prompt ends with an exception.
                    If Versuche > 1 And strConnection <> "" Or Versuche <= 1 Then
                        Continue Do
                    Else

                        Throw New ApplicationException("Could not open Database! File: " & FileName & " Connectionstring: " & strConnection, ex)
                    End If
                Else

                    ' After the tenth retry, no further attempt is made.
                    Throw New ApplicationException("Could not open Database! File: " & FileName & " Connectionstring: " & strConnection, ex)

                End If
            Finally
                ' This also runs on success, because Exit Do passes through Finally. ConMed is
                ' therefore left closed, and later methods open it on demand.
                If Not con Is Nothing Then
                    If con.State <> ConnectionState.Closed Then
                        con.Close()
                    End If
                End If
            End Try
        Loop

        ' The returned connection is the same object as ConMed and is already closed.
        OpenDatabase = con

    End Function
End Class
