' Loads a Jet database into memory and maintains the link rows between medicaments and their
' symptoms and leitsymptoms. OpenDatabase must run first: it points ConMed at the database file
' and reads the per-table maximum IDs into the cached fields. FillDSREP then rebuilds dsRep with
' keys, unique constraints and relations, while the two lookup functions query the database
' directly with OleDb parameters. Every method that touches ConMed opens it only if it is closed
' and closes it only if it opened it, so a caller's open connection or transaction survives. The
' insert methods take new IDs from the getMax functions plus one.
Imports System.Data.OleDb
Imports System.Data.Common
Imports System.Data.SQLite

Partial Public Class clsDBRepMDB
    Inherits dsRepMDB

#Region "Datatable"
    ''' <summary>
    ''' Returns the Symptome rows that have exactly this text and body-part ID. A DBNull KTID
    ''' switches to an IS NULL query because an SQL comparison with NULL never matches a row.
    ''' </summary>
    Friend Function GetDTSymptByTextKTID(ByVal strText As String, ByVal KTID As Object, _
                                       Optional ByRef dTrans As OleDbTransaction = Nothing) As DataTable
        Dim FirstOpen As Boolean
        Dim da As OleDbDataAdapter
        Dim cmd As OleDbCommand
        Dim dt As DataTable
        Try
            ' OleDb binds ? markers by position, so the KTID parameter must be added before the
            ' Text parameter, matching their order in the SQL.
            If Not IsDBNull(KTID) Then
                cmd = New OleDbCommand("Select * from Symptome where Symptome.KoerperTeilID = ? AND Text = ?", ConMed)
                cmd.Parameters.Add(New OleDbParameter("@KTID", OleDbType.Integer, 4, ParameterDirection.Input, True, 0, 0, "KoerperTeilID", DataRowVersion.Current, KTID))
            Else
                cmd = New OleDbCommand("Select * from Symptome where Symptome.KoerperTeilID IS NULL AND Text = ?", ConMed)
            End If
            ' When dTrans is Nothing the command runs outside any transaction. When ConMed has a
            ' pending transaction, it must be passed here or OleDb refuses to execute.
            cmd.Transaction = dTrans
            cmd.Parameters.Add(New OleDbParameter("@Text", OleDbType.WChar, 255, ParameterDirection.Input, False, 0, 0, "Text", DataRowVersion.Current, strText))
            da = New OleDbDataAdapter(cmd)
            dt = New DataTable
            ' FirstOpen records that this call opened the connection, so the Finally block closes
            ' only a connection it opened itself.
            If ConMed.State = ConnectionState.Closed Then
                ConMed.Open()
                FirstOpen = True
            End If
            da.Fill(dt)
            Return dt
        Catch ex As Exception
            ' The original exception stays available as the inner exception.
            Throw New ApplicationException("clsDBRep.GetDTSymptByTextKTID Error!", ex)
        Finally
            If FirstOpen Then
                ConMed.Close()
            End If
            da = Nothing
            cmd = Nothing
        End Try

    End Function

    ''' <summary>
    ''' Reads the SymptomeOFMedikament rows for one symptom from the database file, not from the
    ''' in-memory table, so rows added but not yet saved are not returned.
    ''' </summary>
    Friend Function GetDTSOMBySID(ByVal SymptomID As Integer, _
                                  Optional ByRef dTrans As OleDbTransaction = Nothing) As DataTable
        Dim da As OleDbDataAdapter
        Dim cmd As OleDbCommand
        Dim dt As DataTable
        Dim FirstOpen As Boolean
        Try
            cmd = New OleDbCommand("Select * from SymptomeOFMedikament WHERE SymptomID = ?", ConMed)
            cmd.Parameters.Add(New OleDbParameter("@SympID", OleDbType.Integer, 4, ParameterDirection.Input, False, 0, 0, "SymptomID", DataRowVersion.Current, SymptomID))

            cmd.Transaction = dTrans
            da = New OleDbDataAdapter(cmd)
            dt = New DataTable
            If ConMed.State = ConnectionState.Closed Then
                ConMed.Open()
                FirstOpen = True
            End If
            da.Fill(dt)
            Return dt
        Catch ex As Exception
            Throw New ApplicationException("clsDBRep.GetDTSOMBySID Error!", ex)
        Finally
            If FirstOpen Then
                ConMed.Close()
            End If
            da = Nothing
            cmd = Nothing
        End Try
    End Function
#End Region
#Region "insert..."
    Friend Sub InsertMedikament(ByRef MedRow As MedikamenteRow)
        gStatus = "clsDBRep.InsertMedikament Start"
        Try
            ' A ConstraintException raised by the table is rethrown with the medicament name so
            ' the duplicate can be identified.
            Me.Medikamente.AddMedikamenteRow(MedRow)
        Catch Ex As System.Data.ConstraintException
            Throw New ApplicationException("MedRow " & MedRow.Name & " double!", Ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the existing link row for this leitsymptom and medicament, or adds a new one when
    ''' none exists.
    ''' </summary>
    Friend Function InsertLeitsymptomIntoLSOM(ByRef lsRow As LeitsymptomeRow, _
                                              ByRef MedRow As MedikamenteRow) As LeitsymptomeOfMedikamentRow
        gStatus = "clsDBRep.InsertLeitsymptomIntoLSOM Start"
        Dim lsomRows As LeitsymptomeOfMedikamentRow()
        Dim strQry As String = ""
        strQry = "LeitsymptomID = " & lsRow.ID & " and MedikamentID = " & MedRow.ID
        gStatus = "CodeLoc Query: " & strQry
        lsomRows = DirectCast(LeitsymptomeOfMedikament.Select(strQry), LeitsymptomeOfMedikamentRow())
        ' GetUpperBound(0) is 0 for exactly one match and -1 for none. A higher value means
        ' duplicate link rows, which is treated as an error.
        If lsomRows.GetUpperBound(0) = 0 Then
            Return lsomRows(0)
        ElseIf lsomRows.GetUpperBound(0) < 0 Then
            ' The new row's ID is one more than getMaxLSOMID returns; for example, 41 gives 42.
            Return Me.LeitsymptomeOfMedikament.AddLeitsymptomeOfMedikamentRow _
                        (Me.getMaxLSOMID + 1, MedRow, lsRow)
        Else
            Throw New ApplicationException("LSOM Row double! QRY: " & strQry)
        End If
    End Function


    Friend Function insertSymptomIntoSofMed(ByRef SympRow As SymptomeRow, _
                                            ByRef MedRow As MedikamenteRow) As SymptomeOFMedikamentRow
        gStatus = "clsDBRep.insertSymptomIntoSofMed Start"
        Dim strQry As String = ""
        Dim somRows As SymptomeOFMedikamentRow()
        ' The filter is built from the two integer IDs, for example "SymptomID = 7 AND
        ' MedikamentID = 3".
        somRows = DirectCast(SymptomeOFMedikament.Select("SymptomID = " & SympRow.ID & _
                                        " AND MedikamentID = " & MedRow.ID), SymptomeOFMedikamentRow())
        Select Case somRows.GetUpperBound(0)
            Case 0
                Return somRows(0)
            Case -1
                Try
                    ' If the table still rejects the row, such as for an ID already in use, the
                    ' ConstraintException is reported as a double entry with both IDs.
                    Return SymptomeOFMedikament.AddSymptomeOFMedikamentRow(Me.getMaxSOMID + 1, _
                                                                   MedRow, SympRow)
                Catch ex As System.Data.ConstraintException
                    Throw New ApplicationException("Double Entry Med" & MedRow.ID & _
                                                       " Sympt: " & SympRow.ID, ex)
                End Try
            Case Else
                Throw New ApplicationException("Double Entry Med" & MedRow.ID & _
                                                        " Sympt: " & SympRow.ID)
        End Select
    End Function
#End Region

#Region "Delete ..."

    ''' <summary>
    ''' The link rows are found through MedRow's child accessors, so they are deleted while MedRow
    ''' is still intact. Delete only marks the rows in memory; the database changes only when these
    ''' rows are later written back.
    ''' </summary>
    Friend Sub DeleteMedikament(ByRef MedRow As MedikamenteRow)
        gStatus = "clsDBRep.DeleteMedikament Start"
        Try
            DeleteLeitsymptomeOfMedikament(MedRow)
            DeleteSymptomeOfMedikament(MedRow)
            MedRow.Delete()
        Catch ex As Exception
            Throw New ApplicationException("clsDBRep.DeleteMedikament Error!", ex)
        End Try
    End Sub

    Friend Sub DeleteLeitsymptomeOfMedikament(ByVal MedRow As MedikamenteRow)
        gStatus = "clsDBREP.DeleteLeitsymptomeOfMedikament Start"
        Dim ROW As LeitsymptomeOfMedikamentRow
        ' The accessor returns an array, so deleting rows inside the loop does not disturb the
        ' enumeration.
        For Each ROW In MedRow.GetLeitsymptomeOfMedikamentRows
            ROW.Delete()
        Next
    End Sub

    Friend Sub DeleteSymptomeOfMedikament(ByVal MedRow As MedikamenteRow)
        gStatus = "clsDBRep.DeleteSymptomeOfMedikament Start"
        Dim Row As SymptomeOFMedikamentRow
        For Each Row In MedRow.GetSymptomeOFMedikamentRows
            Row.Delete()
        Next
    End Sub

#End Region

#Region "Open Database - Jet 4.0"
    ''' <summary>
    ''' Opens the Jet 4.0 database and retries until it succeeds. The first failure switches to the
    ''' fallback file in the application folder. Every later failure asks the user for a connection
    ''' string, prefilled with the last one. An empty answer, or reaching a count of 10, ends with
    ''' an ApplicationException.
    ''' </summary>
    Friend Function OpenDatabase(ByVal FileName As String, _
                                 Optional ByRef DBPath As String = "") As OleDbConnection
        Dim Connection As String = ""
        If Not ConMed Is Nothing Then
            ConMed.Close()
            ConMed = Nothing
        End If
        Dim nConnection As New OleDbConnection
        Dim i As Integer
        Do
            gStatus = "clsDBRep.OpenDatabase Open Con" & i
            Try
                If Connection = "" Then
                    nConnection.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & FileName
                    Connection = nConnection.ConnectionString
                Else
                    nConnection.ConnectionString = Connection
                End If
                gStatus = "Open Database try! Connection:" & nConnection.ConnectionString
                nConnection.Open()
                ConMed = nConnection
                ' DataSource is the file that actually opened, so DBPath and mFileName follow the
                ' connection rather than the argument.
                FileName = nConnection.DataSource
                DBPath = IO.Path.GetDirectoryName(FileName)
                mFileName = FileName
                ' The cached maximum IDs are read only after ConMed refers to the new connection.
                _MedID = getMaxMedID()
                _SympID = getMaxSymptID()
                _LSID = getMaxLSID()
                _LSOMID = getMaxLSOMID()
                _SOMID = getMaxSOMID()
                _FavFolderID = getMaxFavFolderID()
                _FavID = getMaxFavID()
                _KTID = getMaxKTID()
                gStatus = "Open Database succeed! Connection:" & nConnection.ConnectionString
                Exit Do
            Catch Ex As Exception
                MsgBox(String.Format(GetLang("CouldNotOpenConnection", "Konnte Verbindung {0} nicht öffnen!" & vbNewLine & "Fehler {1}", "general"), nConnection.ConnectionString, MakeErrText(Err)))
                My.Application.Log.WriteException(Ex)
                Console.WriteLine(Ex.ToString())
                If i >= 10 Then Throw New ApplicationException("Could not open Database! File: " & FileName & " Connectionstring: " & Connection, Ex)
                ' On a later success, DBPath and mFileName take the file the connection opened,
                ' such as this fallback file in the application folder, not the name passed in.
                FileName = IO.Path.Combine(My.Application.Info.DirectoryPath, "NORDEVELORIUM.MDB")
                ' After the first failure the connection string is cleared, so the next pass
                ' builds it again from the fallback FileName.
                If i = 0 Then Connection = ""
                If i >= 1 Then Connection = InputBox(GetLang("EnterConString", "Bitte Verbindungszeichenfolge eingeben!", "general"), GetLang("ConTry", "Verbindungsversuch ", "general") & i, Connection)
                i += 1
                ' And binds tighter than Or here. The first retry always continues; later ones
                ' continue only when the user entered a non-empty string.
                If i > 1 And Not Connection = "" Or i <= 1 Then
                    Continue Do
                Else
                    Throw New ApplicationException("Could not open Database! File: " & FileName & " Connectionstring: " & Connection, Ex)
                End If
            Finally
                ' Finally also runs after Exit Do, so the connection is closed on success too.
                ' Later methods open it on demand.
                If Not nConnection Is Nothing Then
                    If nConnection.State <> ConnectionState.Closed Then nConnection.Close()
                End If
            End Try
        Loop
        ' The returned object is the same instance as ConMed, in the closed state.
        Return nConnection
    End Function
#End Region

#Region "FillDSREP"
    ''' <summary>
    '''     Ladet die Statischen Daten in das dataset.
    ''' </summary>
    Friend Sub FillDSREP()
        ' Rebuilds dsRep from the database. It sets primary keys, unique constraints and
        ' relations, where the True argument also creates foreign key constraints. These
        ' constraints check the rows already loaded, so an orphaned child row raises an error that
        ' ends in the outer Catch.
        Dim FirstOpen As Boolean
        Try
            Dim da As OleDbDataAdapter
            Dim M, FF, Fav, S, SOM, KT, Leitsymt, LSOM As DataTable

            ' The loop repeats the whole load until the Symptome constraint on Text plus
            ' KoerperTeilID can be added. After each failure, deleteDoubleSympt runs and the
            ' tables are read again.
            Do
                ' A fresh DataSet on each pass keeps a retry from adding tables and relations with
                ' names that already exist.
                dsRep = New DataSet("Nordevelorium") 'neues DS mit allen Tables die relevant sind
                ' On a retry the connection is already open, so FirstOpen keeps the value from the
                ' first pass.
                If ConMed.State = ConnectionState.Closed Then
                    ConMed.Open()
                    FirstOpen = True
                End If
                da = New OleDbDataAdapter("Select * FROM MEDIKAMENTE", ConMed)
                da.Fill(dsRep, "Medikamente")
                M = dsRep.Tables("Medikamente")

                ' Medikamente is keyed by ID, and no two medicaments may share a name.
                M.PrimaryKey = New DataColumn() {M.Columns("ID")}
                M.Columns("Name").Unique = True

                'Leitsymptome Of Medikamente
                da.SelectCommand.CommandText = "Select * FROM LeitsymptomeOFMedikament"
                da.Fill(dsRep, "LeitsymptomeOFMedikament")
                LSOM = dsRep.Tables("LeitsymptomeOFMedikament")
                LSOM.PrimaryKey = New DataColumn() {LSOM.Columns("ID")}
                ' The same leitsymptom can be linked to a medicament at most once.
                Dim Unique As New UniqueConstraint("UCLSOM_MedID_LSID", _
                        New DataColumn() {LSOM.Columns("MedikamentID"), LSOM.Columns("LeitsymptomID")})
                LSOM.Constraints.Add(Unique)

                dsRep.Relations.Add("MED_LSOM", M.Columns("ID"), LSOM.Columns("MedikamentID"), True)

                'Leitsymptome
                da.SelectCommand.CommandText = "Select * FROM Leitsymptome"
                da.Fill(dsRep, "Leitsymptome")
                Leitsymt = dsRep.Tables("Leitsymptome")
                Leitsymt.PrimaryKey = New DataColumn() {Leitsymt.Columns("ID")}
                Leitsymt.Constraints.Add(New UniqueConstraint(New DataColumn() {Leitsymt.Columns("Name")}))

                dsRep.Relations.Add("LS_LSOM", Leitsymt.Columns("ID"), _
                                            LSOM.Columns("LeitsymptomID"), True)

                'Symptome Of Medikamente
                da.SelectCommand.CommandText = "Select * FROM SymptomeOFMedikament"
                da.Fill(dsRep, "SymptomeOFMedikament")
                SOM = dsRep.Tables("SymptomeOFMedikament")
                SOM.PrimaryKey = New DataColumn() {SOM.Columns("ID")}
                Unique = New UniqueConstraint("UCSOM_MedID_SID", _
                        New DataColumn() {SOM.Columns("MedikamentID"), SOM.Columns("SymptomID")})
                SOM.Constraints.Add(Unique)

                dsRep.Relations.Add("MED_SOM", M.Columns("ID"), SOM.Columns("MedikamentID"), True)

                'Symptome
                da.SelectCommand.CommandText = "Select * FROM Symptome"
                da.Fill(dsRep, "Symptome")
                S = dsRep.Tables("Symptome")
                S.PrimaryKey = New DataColumn() {S.Columns("ID")}
                Unique = New UniqueConstraint(New DataColumn() {S.Columns("Text"), S.Columns("KoerperTeilID")})
                Try
                    S.Constraints.Add(Unique)
                    Exit Do
                Catch ex As ArgumentException
                    MsgBox(GetLang("DoubleEntriesInSympt", "Doppelte Einträge in Symptome!", "general"))
                    deleteDoubleSympt()
                End Try
            Loop
            Try
                ' A failure on this relation is only shown to the user, and the load continues
                ' without S_SOM.
                dsRep.Relations.Add("S_SOM", S.Columns("ID"), SOM.Columns("SymptomID"), True)
            Catch ex As Exception
                MsgBox(ex.ToString)
            End Try
            da.SelectCommand.CommandText = "Select * FROM KoerperTeile"
            da.Fill(dsRep, "KoerperTeile")
            KT = dsRep.Tables("KoerperTeile")
            KT.PrimaryKey = New DataColumn() {KT.Columns("ID")}
            KT.Constraints.Add(New UniqueConstraint(New DataColumn() {KT.Columns("Name")}))
            ' The foreign key constraint does not check Symptome rows whose KoerperTeilID is null.
            dsRep.Relations.Add("KT_S", KT.Columns("ID"), S.Columns("KoerperTeilID"), True)

            da.SelectCommand.CommandText = "Select * FROM FavFolder"
            da.Fill(dsRep, "FavFolder")
            FF = dsRep.Tables("FavFolder")
            FF.PrimaryKey = New DataColumn() {FF.Columns("ID")}
            ' A folder name must be unique only within the same ParentID, so sibling folders
            ' cannot share a name.
            FF.Constraints.Add(New UniqueConstraint(New DataColumn() {FF.Columns("Name"), FF.Columns("ParentID")}))

            da.SelectCommand.CommandText = "Select * FROM Favorites"
            da.Fill(dsRep, "Favorites")
            Fav = dsRep.Tables("Favorites")
            Fav.PrimaryKey = New DataColumn() {Fav.Columns("ID")}
            ' A medicament can appear at most once in each favorites folder.
            Fav.Constraints.Add(New UniqueConstraint(New DataColumn() {Fav.Columns("FolderID"), Fav.Columns("MedID")}))

            dsRep.Relations.Add("FavFolder_Fav", FF.Columns("ID"), Fav.Columns("FolderID"), True)
            dsRep.Relations.Add("Med_Fav", M.Columns("ID"), Fav.Columns("MedID"), True)
        Catch ex As Exception
            Throw New ApplicationException("clsDBRep.FillDSRep Error!", ex)
        Finally
            ' The connection is closed only when this method opened it, leaving a connection that
            ' was already open for the caller.
            If FirstOpen Then
                Me.ConMed.Close()
            End If
        End Try
    End Sub
#End Region

End Class
