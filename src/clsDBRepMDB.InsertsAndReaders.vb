' Holds the find-or-insert, delete and read helpers of clsDBRepMDB, and they work on two levels.
' Some work on the typed in-memory tables inherited from dsRepMDB, queried with DataTable.Select.
' The others go to the database behind the shared connection ConMed through OleDb commands,
' adapters and readers. Each database method opens ConMed only when it is not already open,
' records that in iConOpened, and closes it only in that case, so a caller that holds ConMed open
' around an OleDbTransaction passed as dTrans keeps it open. New IDs are one above the value
' returned by getMaxLSID or getMaxSymptID, not generated by the database.
Imports System.Data.OleDb

Partial Public Class clsDBRepMDB
    Inherits dsRepMDB

    ''' <summary>
    ''' Adds a Record into Leitsymptome
    ''' </summary>
    ''' <param name="Name">Text of LS</param>
    ''' <returns> Returns created new datarow</returns>
    Friend Function AddLeitsymptom(ByVal Name As String) As dsRepMDB.LeitsymptomeRow
        ' Works only on the in-memory Leitsymptome table; nothing is written to the database here.
        ' GetUpperBound(0) of the Select result is -1 for no match, 0 for exactly one match, and 1
        ' or more for duplicates.
        gStatus = "clsDBRep.AddLeitsymptom Start"
        Dim DRA() As dsRepMDB.LeitsymptomeRow
        DRA = Leitsymptome.Select("Name = " & Tools.MakeFitForQueryP(Name, False))
        ' One match returns the existing row, and no match adds a row whose ID is one above the
        ' current maximum (a maximum of 41 gives ID 42). Two or more matches throw, because the
        ' name is expected to be unique.
        Select Case DRA.GetUpperBound(0)
            Case 0
                Return DRA(0)
            Case -1
                Return Leitsymptome.AddLeitsymptomeRow(getMaxLSID(Nothing) + 1, Name)
            Case Else
                Throw New ApplicationException("clsDBRep.AddLeitsymptom ERROR! LS " & Name & " double!")
        End Select
    End Function

    ''' <summary>
    ''' Finds or creates a symptom directly in the database table Symptome and returns its ID. Both
    ''' the select and the insert command take dTrans, so the whole find-or-insert can run inside a
    ''' caller's transaction.
    ''' </summary>
    Friend Function InsertSymptom(ByVal SympText As String, ByVal KTID As Object, _
                               Optional ByVal dTrans As OleDbTransaction = Nothing) As Integer
        Dim daSym As OleDbDataAdapter
        Dim cmdInsSym As OleDbCommand
        Dim DP As OleDbParameter
        Dim DR As DataRow
        Dim ds As DataSet
        Dim SymTable As DataTable
        Dim Sql As String = ""
        Dim ID As Integer
        Dim newID As Integer
        Dim iConOpened As Boolean
        Try
            ' State is tested as a flag, so any state that includes Open counts as open. Only a
            ' connection opened here is closed again in Finally.
            If (ConMed.State And ConnectionState.Open) <> ConnectionState.Open Then
                ConMed.Open()
                iConOpened = True
            End If
            Dim SympTextQry As String = Tools.MakeFitForQuery(SympText, True)
            ' A KoerperTeilID of 0 means "no body part" and is turned into DBNull. For example,
            ' KTID = 0 takes the IS NULL query below and stores NULL on insert. A non-numeric KTID
            ' makes CInt throw, and the Catch wraps that error.
            If Not IsDBNull(KTID) Then
                If CInt(KTID) = 0 Then
                    KTID = DBNull.Value
                End If
            End If
            ' A separate IS NULL branch is needed because "= NULL" in SQL never matches a row.
            If Not IsDBNull(KTID) Then
                ' The search embeds the text returned by Tools.MakeFitForQuery, while the insert
                ' below stores the unchanged SympText through a parameter.
                Sql = "Select * FROM Symptome WHERE Text = '" & SympTextQry & "' AND KoerperTeilID = " & CInt(KTID)
            Else
                Sql = "Select * FROM Symptome WHERE Text = '" & SympTextQry & "' AND KoerperTeilID IS NULL"
            End If
            ds = New DataSet()
            daSym = New OleDbDataAdapter(Sql, ConMed)
            daSym.SelectCommand.Transaction = dTrans
            ' AddWithKey makes Fill also load the key and column information of Symptome into the
            ' new table, not only the rows.
            daSym.MissingSchemaAction = MissingSchemaAction.AddWithKey
            ' OleDb binds "?" placeholders by position, so the three parameters must be added in
            ' the same order as the column list (ID, Text, KoerperTeilID). Each parameter's source
            ' column tells Update which DataRow field to read.
            cmdInsSym = New OleDb.OleDbCommand("INSERT INTO `Symptome` (`ID`,`Text`, `KoerperTeilID`) VALUES ( ?, ?, ?)", ConMed)
            DP = cmdInsSym.Parameters.Add("@ID", OleDbType.Integer, 4, "ID")
            DP.Direction = ParameterDirection.Input
            DP = cmdInsSym.Parameters.Add("@Text", OleDbType.VarChar, 255, "Text")
            DP.Direction = ParameterDirection.Input
            DP = cmdInsSym.Parameters.Add("@KoerperTeilID", OleDbType.Integer, 4, "KoerperTeilID")
            DP.Direction = ParameterDirection.Input
            ' IsNullable lets a DBNull KoerperTeilID be sent for a symptom without a body part.
            DP.IsNullable = True
            cmdInsSym.Transaction = dTrans
            daSym.InsertCommand = cmdInsSym
            daSym.Fill(ds, "Symptome")
            SymTable = ds.Tables("Symptome")
            ' With no matching row a new one is built; otherwise the first matching row is used
            ' and any further matches are not looked at.
            If SymTable.Rows.Count = 0 Then
                DR = SymTable.NewRow
                ' getMaxSymptID receives dTrans, so the maximum is read inside the same
                ' transaction as the insert.
                newID = getMaxSymptID(dTrans)
                DR("ID") = newID + 1
                DR("Text") = SympText
                DR("KoerperTeilID") = KTID
                SymTable.Rows.Add(DR)
                ' Update sends only rows in the Added state, which here is the single new row,
                ' through cmdInsSym.
                daSym.Update(SymTable)
            Else
                DR = SymTable.Rows(0)
            End If
            ID = CInt(DR("ID"))
            Return ID
        Catch ex As Exception
            ' Every failure, including a failed open, is rethrown as an ApplicationException with
            ' the original as its inner exception.
            Throw New ApplicationException("clsDBRep.Insertsymptom Error!", ex)
        Finally
            If iConOpened Then
                ConMed.Close()
            End If
            ds = Nothing
            daSym = Nothing
            SymTable = Nothing
            DR = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Insert symptom in Symptome if not already there
    ''' </summary>
    ''' <param name="SympText">Text of Symptom</param>
    ''' <param name="KTRow">Koerperteil of Symptom or Nothing</param>
    ''' <returns>Existing or newly created row</returns>
    Friend Function InsertSymptom(ByVal SympText As String, ByRef KTRow As dsRepMDB.KoerperTeileRow) As dsRepMDB.SymptomeRow
        ' Works on the in-memory Symptome table only. The text is trimmed before both the search
        ' and the insert, so "  Husten " and "Husten" are treated as the same symptom. Note that
        ' the database overload above does not trim.
        Dim DRA() As dsRepMDB.SymptomeRow
        SympText = SympText.Trim
        ' A KTRow of Nothing selects symptoms whose KoerperTeilID is null; otherwise the filter
        ' compares against KTRow.ID.
        If KTRow Is Nothing Then
            DRA = Symptome.Select("Text = " & Tools.MakeFitForQueryP(SympText, False) & " AND KoerperTeilID IS NULL")
        Else
            DRA = Symptome.Select("Text = " & Tools.MakeFitForQueryP(SympText, False) & " AND KoerperTeilID = " & KTRow.ID)
        End If
        ' Uses the same GetUpperBound switch as AddLeitsymptom: -1 inserts a row with ID max+1, 0
        ' returns the single match, and anything higher throws.
        Select Case DRA.GetUpperBound(0)
            Case 0
                Return DRA(0)
            Case -1
                Return Symptome.AddSymptomeRow(getMaxSymptID(Nothing) + 1, SympText, KTRow)
            Case Else
                Throw New ApplicationException("Symptom " & SympText & " double!")
        End Select
    End Function

    ''' <summary>
    ''' These three commands are built only when their field is Nothing. The Finally block of
    ''' UpdateDTKT resets cmdUpdateKT and cmdInsertKT but not cmdDeleteKT. As a result, the delete
    ''' command is kept and reused across calls, while the other two are rebuilt each time.
    ''' </summary>
    Dim cmdUpdateKT As OleDbCommand
    Dim cmdInsertKT As OleDbCommand
    Dim cmdDeleteKT As OleDbCommand
    Friend Sub UpdateDTKT(ByRef dt As DataTable, Optional ByRef dTrans As OleDbTransaction = Nothing)
        Dim DA As OleDbDataAdapter
        Dim DC As OleDbParameter
        Dim Sql As String = ""
        Dim iConOpened As Boolean
        Try
            ' The adapter has an empty select text because only its insert, update and delete
            ' commands are used, via Update.
            DA = New OleDb.OleDbDataAdapter("", ConMed)
            If cmdInsertKT Is Nothing Then
                cmdInsertKT = New OleDb.OleDbCommand("INSERT INTO `KoerperTeile` (`ID`,`Name`) VALUES ( ?, ?)", ConMed)
                DC = cmdInsertKT.Parameters.Add("@ID", OleDbType.Integer, 4, "ID")
                DC.Direction = ParameterDirection.Input
                ' Insert values come from the Current version of the added row.
                DC.SourceVersion = DataRowVersion.Current
                DC = cmdInsertKT.Parameters.Add("@Name", OleDbType.VarChar, 255, "Name")
                DC.Direction = ParameterDirection.Input
                DC.SourceVersion = DataRowVersion.Current
            End If
            ' The transaction is set again on every call so a kept command never carries an
            ' earlier transaction; passing Nothing clears it.
            cmdInsertKT.Transaction = dTrans
            DA.InsertCommand = cmdInsertKT
            If cmdUpdateKT Is Nothing Then
                cmdUpdateKT = New OleDb.OleDbCommand("UPDATE KoerperTeile SET Name = ? WHERE (ID = ?)", ConMed)
                cmdUpdateKT.Parameters.Add(New OleDb.OleDbParameter("@Name", OleDbType.VarChar, 255, ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "Name", DataRowVersion.Current, Nothing))
                ' Name is taken from the Current version, but the WHERE ID comes from the Original
                ' version. This way a row whose ID was edited in memory still updates the record
                ' it was loaded from.
                cmdUpdateKT.Parameters.Add(New OleDb.OleDbParameter("@ID", OleDbType.Integer, 4, ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "ID", DataRowVersion.Original, Nothing))
            End If
            cmdUpdateKT.Transaction = dTrans
            DA.UpdateCommand = cmdUpdateKT

            If cmdDeleteKT Is Nothing Then
                cmdDeleteKT = New OleDb.OleDbCommand _
                ("Delete FROM KoerperTeile WHERE (ID = ?)", ConMed)
                ' Deleted rows have no Current version, so the key must be read from Original.
                cmdDeleteKT.Parameters.Add(New OleDb.OleDbParameter("@ID", OleDbType.Integer, 4, ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "ID", DataRowVersion.Original, Nothing))
            End If
            cmdDeleteKT.Transaction = dTrans
            DA.DeleteCommand = cmdDeleteKT
            If (ConMed.State And ConnectionState.Open) <> ConnectionState.Open Then
                ConMed.Open()
                iConOpened = True
            End If
            ' Update routes Added rows to cmdInsertKT, Modified rows to cmdUpdateKT and Deleted
            ' rows to cmdDeleteKT. AcceptChanges afterwards leaves every row Unchanged.
            DA.Update(dt)
            dt.AcceptChanges()
        Catch ex As Exception
            ' RejectChanges returns rows that still have pending changes to their original values.
            ' Rows the adapter had already sent before the error were accepted by Update and keep
            ' their new values in memory.
            dt.RejectChanges()
            Throw New ApplicationException("clsDBRep.UpdateDTKT! ", ex)
        Finally
            If iConOpened Then
                ConMed.Close()
            End If
            cmdUpdateKT = Nothing
            cmdInsertKT = Nothing
            DA = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Delete relation between Medikament and Symptom
    ''' </summary>
    ''' <param name="SymptomRow">Symptom</param>
    ''' <param name="MedRow">Medikament</param>
    ''' <param name="SOMRow">relationship SymptomeOFMedikament</param>
    Friend Sub DeleteSymptomFromSOM(ByRef SymptomRow As dsRepMDB.SymptomeRow, ByRef MedRow As dsRepMDB.MedikamenteRow, _
                                    Optional ByRef SOMRow As dsRepMDB.SymptomeOFMedikamentRow = Nothing)
        ' Only marks the link row as deleted in the in-memory SymptomeOFMedikament table; the
        ' database changes when that table is later written back. A row that was only added in
        ' memory is removed outright.
        gStatus = "clsDBRep.DeleteSymptomFromSOM Start"
        Dim Sql As String = ""
        ' With no SOMRow given, the row is looked up by SymptomID and MedikamentID and the first
        ' match is used. Indexing with (0) throws when there is no such link. Because SOMRow is
        ' ByRef, the caller receives the row that was found.
        If SOMRow Is Nothing Then
            Sql = "SymptomID = " & SymptomRow.ID & " and MedikamentID = " & MedRow.ID
            SOMRow = CType(SymptomeOFMedikament.Select(Sql)(0), dsRepMDB.SymptomeOFMedikamentRow)
        End If
        SOMRow.Delete()
    End Sub

    ''' <summary>
    ''' Deletes one symptom by ID straight in the database, optionally inside dTrans. It returns the
    ''' number of rows removed: 1 for an existing ID, 0 when the ID is not present.
    ''' </summary>
    Friend Function DeleteSymptom(ByRef ID As Integer, Optional ByRef dTrans As OleDbTransaction = Nothing) As Integer
        Dim Sql As String = ""
        Dim iConOpened As Boolean
        Sql = "Delete * from Symptome where ID = " & ID
        Dim cmd As New OleDb.OleDbCommand(Sql, ConMed)
        Dim i As Integer
        Try
            cmd.Transaction = dTrans
            If (ConMed.State And ConnectionState.Open) <> ConnectionState.Open Then
                ConMed.Open()
                iConOpened = True
            End If
            i = cmd.ExecuteNonQuery()
            Return i
        Catch ex As Exception
            ' The new exception keeps ex.Message in its text but takes ex.InnerException, not ex
            ' itself, as its inner exception.
            Throw New ApplicationException("clsDBRep.DeleteSymptom: " & ex.Message, ex.InnerException)
        Finally
            If iConOpened Then
                ConMed.Close()
            End If
            cmd = Nothing
        End Try

    End Function

    ''' <summary>
    ''' Reads the favorites of one folder from the database into a new DataTable. The connection is
    ''' opened before the Try block, so a failed open is not wrapped in an ApplicationException.
    ''' </summary>
    Friend Function GetFavoritesOfFolder(ByVal FolderID As Integer) As DataTable
        Dim iConOpened As Boolean

        If (ConMed.State And ConnectionState.Open) <> ConnectionState.Open Then
            ConMed.Open()
            iConOpened = True
        End If

        Dim Sql As String = ""
        ' FolderID 0 stands for favorites without a folder, which are stored with a null FolderID
        ' and need IS NULL.
        If FolderID = 0 Then
            Sql = "Select * from Favorites where FolderID IS Null"
        Else
            Sql = "Select * from Favorites where FolderID = " & FolderID
        End If
        Try
            Dim _ds As New DataSet
            Dim DA As New OleDbDataAdapter(Sql, ConMed)
            DA.Fill(_ds, "Favorites")
            Dim DT As DataTable = _ds.Tables("Favorites")
            Return DT
        Catch ex As Exception
            Throw New ApplicationException("clsDBRep.GetFavoritesOfFolder: " & ex.Message, ex.InnerException)
        Finally
            If iConOpened Then
                ConMed.Close()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Applies the same folder filter as GetFavoritesOfFolder, but to the in-memory Favorites
    ''' table, with no database access. The typed row array it returns holds the table's own rows,
    ''' not copies.
    ''' </summary>
    Friend Function GetFavoritesOfFolderT(ByVal FolderID As Integer) As dsRepMDB.FavoritesRow()
        Dim Sql As String = ""
        If FolderID = 0 Then
            Sql = "FolderID IS Null"
        Else
            Sql = "FolderID = " & FolderID
        End If
        Try
            Return CType(Favorites.Select(Sql), dsRepMDB.FavoritesRow())
        Catch ex As Exception
            Throw New ApplicationException("clsDBRep.GetFavoritesOfFolder: " & ex.Message, ex.InnerException)
        End Try
    End Function


    ''' <summary>
    ''' Returns Values of Medikament with ID
    ''' </summary>
    ''' <param name="ID">ID of Medikament</param>
    ''' <param name="Name">Name of Medikament</param>
    ''' <param name="Koerper">IO for field Koerper </param>
    ''' <param name="Geist">IO for field Geist</param>
    ''' <param name="Rechts">IO for field Rechts</param>
    ''' <param name="Links">IO for field Links</param>
    ''' <param name="PotenzMin">IO for field PotenzMin</param>
    ''' <param name="PotenzMax">IO for field PotenzMax</param>
    ''' <param name="Beschreibung">IO for field Beschreibung</param>
    Friend Sub GetMedikament(ByVal ID As Integer, ByRef Name As String, _
                             Optional ByRef Koerper As Boolean = False, Optional ByRef Geist As Boolean = False, _
                             Optional ByRef Rechts As Boolean = False, Optional ByRef Links As Boolean = False, _
                             Optional ByRef PotenzMin As Short = 0, Optional ByRef PotenzMax As Short = 0, _
                             Optional ByRef Beschreibung As String = "")
        ' Reads one Medikamente row into the ByRef parameters. If no row has this ID, every
        ' parameter keeps the value the caller passed in.
        Dim Sql As String = ""
        Dim iConOpened As Boolean

        Dim cmd As OleDbCommand
        Dim reader As OleDbDataReader
        Sql = "Select * from Medikamente where ID = " & ID
        Try
            If (ConMed.State And ConnectionState.Open) <> ConnectionState.Open Then
                ConMed.Open()
                iConOpened = True
            End If
            cmd = New OleDbCommand(Sql, ConMed)
            reader = cmd.ExecuteReader
            If reader.Read Then
                ' Name and the four flags are converted without a null check, so a null in any of
                ' them throws inside the Try block and is wrapped.
                Name = CStr(reader.Item("Name"))
                Koerper = CBool(reader.Item("Koerper"))
                Geist = CBool(reader.Item("Geist"))
                Rechts = CBool(reader.Item("Rechts"))
                Links = CBool(reader.Item("Links"))
                ' A null PotenzMin or PotenzMax leaves the caller's value in place, while a null
                ' Beschreibung becomes an empty string.
                If Not IsDBNull(reader.Item("PotenzMin")) Then
                    PotenzMin = CShort(reader.Item("PotenzMin"))
                End If
                If Not IsDBNull(reader.Item("PotenzMax")) Then
                    PotenzMax = CShort(reader.Item("PotenzMax"))
                End If
                Beschreibung = CStr(If(IsDBNull(reader.Item("Beschreibung")), "", reader.Item("Beschreibung")))
                ' A second row for the same ID is reported as an error. The ByRef parameters have
                ' already been filled from the first row when this throws.
                If reader.Read Then
                    Throw New ApplicationException("MedID " & ID & " is double!")
                End If
            End If
        Catch ex As Exception
            Throw New ApplicationException("clsDBRep.GetMedikament Error! ", ex)
        Finally
            ' reader is still Nothing if the failure happened before ExecuteReader. The reader is
            ' closed before the connection because an open reader keeps the connection busy.
            If reader IsNot Nothing Then
                reader.Close()
            End If
            If iConOpened Then
                ConMed.Close()
            End If
            cmd = Nothing
            reader = Nothing
        End Try
    End Sub


    ''' <summary>
    ''' Returns Name of Medikament with ID
    ''' </summary>
    ''' <param name="ID">ID of Medikament</param>
    Friend Function GetMedikamentName(ByVal ID As Integer) As String
        ' Returns the name of the Medikamente row with this ID, or Nothing when there is no such
        ' row. If several rows match, only the first is read.
        gStatus = "modDBFunctions.GetMedikamentName Start"
        Dim Sql As String = ""
        Dim iConOpened As Boolean
        Dim Name As String = Nothing
        Dim cmd As OleDbCommand
        Dim reader As OleDbDataReader
        Sql = "Select Medikamente.Name from Medikamente where ID = " & ID
        Try
            cmd = New OleDbCommand(Sql, ConMed)
            ' Unlike the other methods here, this one opens the connection only when State equals
            ' Closed exactly.
            If ConMed.State = ConnectionState.Closed Then
                ConMed.Open()
                iConOpened = True
            End If
            reader = cmd.ExecuteReader
            If reader.Read Then
                Name = CStr(reader.Item("Name"))
            End If
            Return Name
        Catch ex As Exception
            Throw New ApplicationException("modDBFunctions.GetMedikamentName Error!", ex)
        Finally
            If reader IsNot Nothing Then
                reader.Close()
            End If
            If iConOpened Then
                ConMed.Close()
            End If
            cmd = Nothing
            reader = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Retures DataTable
    ''' </summary>
    ''' <param name="qry">Qry</param>
    ''' <param name="dTrans">Transaktion</param>
    Friend Function GetDataTable(ByVal qry As String, Optional ByRef dTrans As OleDbTransaction = Nothing) As DataTable
        ' Runs any query text on ConMed and returns the rows in a new DataTable. The transaction
        ' is attached only when one is passed.
        Dim iConOpened As Boolean
        Try
            If (ConMed.State And ConnectionState.Open) <> ConnectionState.Open Then
                ConMed.Open()
                iConOpened = True
            End If
            Dim dt As New DataTable
            Dim da As OleDbDataAdapter
            da = New OleDbDataAdapter(qry, ConMed)
            If Not dTrans Is Nothing Then
                da.SelectCommand.Transaction = dTrans
            End If
            da.Fill(dt)
            Return dt
        Catch ex As Exception
            Throw New ApplicationException("clsDBRep.GetTable: " & ex.Message, ex.InnerException)
        Finally
            If iConOpened Then
                ConMed.Close()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Retures an sql reader
    ''' </summary>
    ''' <param name="qry">Qry</param>
    ''' <param name="CommandBehavior">Reader behaviour</param>
    ''' <param name="dTrans">Transaktion</param>
    Friend Function GetReader(ByVal qry As String, Optional ByVal CommandBehavior As CommandBehavior = CommandBehavior.CloseConnection, _
                                Optional ByRef dTrans As OleDbTransaction = Nothing) As OleDbDataReader
        ' Returns a still-open reader that the caller must close. With the default
        ' CloseConnection, closing the reader also closes ConMed, even if ConMed was already open
        ' before this call.
        Dim iConOpened As Boolean
        Dim Cmd As OleDbCommand
        Dim reader As OleDbDataReader
        Try
            If (ConMed.State And ConnectionState.Open) <> ConnectionState.Open Then
                ConMed.Open()
                iConOpened = True
            End If
            Cmd = New OleDbCommand(qry, ConMed)
            Cmd.Transaction = dTrans
            reader = Cmd.ExecuteReader(CommandBehavior)
            Return reader
        Catch ex As Exception
            ' On failure, ConMed is closed only if this method opened it, because no reader exists
            ' to close it.
            If iConOpened Then
                ConMed.Close()
            End If
            Throw New ApplicationException("clsDBRep.GetReader: " & ex.Message, ex.InnerException)
        Finally
            ' Clearing the locals here does not affect the caller: the reader to return was
            ' already evaluated by Return.
            Cmd = Nothing
            reader = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Command and parameter used by GetReaderLSByMedID. Its Finally block sets the command field
    ''' to Nothing, so each call builds a new command, and MedIDPara always points at that call's
    ''' parameter.
    ''' </summary>
    Dim selCmdSymptomeOFMedikamentLSbyMedID As OleDbCommand
    Dim MedIDPara As OleDbParameter
    Friend Function GetReaderLSByMedID(ByVal MedID As Integer, Optional ByVal CommandBehavior As CommandBehavior = CommandBehavior.CloseConnection) As OleDbDataReader
        Dim iConOpened As Boolean
        Dim reader As OleDbDataReader
        Try
            If (ConMed.State And ConnectionState.Open) <> ConnectionState.Open Then
                ConMed.Open()
                iConOpened = True
            End If
            If selCmdSymptomeOFMedikamentLSbyMedID Is Nothing Then
                ' The alias LSOMID keeps the ID of the link row in LeitsymptomeOfMedikament apart
                ' from Leitsymptome.ID. This command is never given a transaction.
                selCmdSymptomeOFMedikamentLSbyMedID = New OleDb.OleDbCommand _
                    ("SELECT LeitsymptomeOfMedikament.ID AS LSOMID, Leitsymptome.ID, Leitsymptome.Name FROM (Leitsymptome INNER JOIN LeitsymptomeOfMedikament ON Leitsymptome.ID = LeitsymptomeOfMedikament.LeitsymptomID)WHERE (LeitsymptomeOfMedikament.MedikamentID = ?)", ConMed)
                MedIDPara = selCmdSymptomeOFMedikamentLSbyMedID.Parameters.Add("@MedID", OleDbType.Integer, 4)
                MedIDPara.Direction = ParameterDirection.Input
            End If
            MedIDPara.Value = MedID
            ' As with GetReader, the default CloseConnection closes ConMed when the caller closes
            ' the reader.
            reader = selCmdSymptomeOFMedikamentLSbyMedID.ExecuteReader(CommandBehavior)
            Return reader
        Catch ex As Exception
            If iConOpened Then
                ConMed.Close()
            End If
            Throw New ApplicationException("clsDBRep.GetReaderLSByMedID: " & ex.Message, ex.InnerException)
        Finally
            selCmdSymptomeOFMedikamentLSbyMedID = Nothing
            reader = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Returns Datareader for Symptoms of Medikament
    ''' </summary>
    ''' <param name="MedID">ID of Medikament</param>
    ''' <param name="KTisNull">true if Symptom should not be attached to KT</param>
    ''' <param name="CommandBehavior">Behaviour of Reader</param>
    ''' <returns>Reader</returns>
    Friend Function GetReaderSympt(ByVal MedID As Integer, ByVal KTisNull As Boolean, _
                                    ByVal Sort As Boolean, _
                                    Optional ByVal CommandBehavior As CommandBehavior = CommandBehavior.Default) As OleDbDataReader
        ' Returns an open reader over the symptoms linked to one Medikament, in one of two query
        ' forms. With KTisNull, only symptoms without a body part are returned, ordered by link
        ' ID. Otherwise the inner join with KoerperTeile drops symptoms whose KoerperTeilID is
        ' null, and results are ordered by body-part name, then link ID.
        Dim iConOpened As Boolean
        Dim cmd As OleDb.OleDbCommand
        Dim reader As OleDb.OleDbDataReader
        Dim para As OleDb.OleDbParameter
        Dim SQL As String
        If KTisNull Then
            SQL = "SELECT SymptomeOFMedikament.ID AS SOMID, Symptome.ID, Symptome.[Text], Symptome.KoerperTeilID FROM " & _
                  "(SymptomeOFMedikament INNER JOIN Symptome ON SymptomeOFMedikament.SymptomID = Symptome.ID) WHERE (SymptomeOFMedikament.MedikamentID = ?)" & _
                  " AND (Symptome.KoerperTeilID IS NULL) ORDER BY SymptomeOFMedikament.ID"
        Else
            SQL = "SELECT SymptomeOFMedikament.ID AS SOMID, Symptome.ID, Symptome.[Text], Symptome.KoerperTeilID, KoerperTeile.Name FROM " & _
                                "(SymptomeOFMedikament INNER JOIN " & _
                                "(Symptome  INNER JOIN KoerperTeile ON KoerperTeile.ID = Symptome.KoerperTeilID) ON SymptomeOFMedikament.SymptomID = Symptome.ID)" & _
                                "WHERE (SymptomeOFMedikament.MedikamentID = ?)ORDER BY KoerperTeile.Name, SymptomeOFMedikament.ID"
        End If
        ' Appending works because both query forms end in an ORDER BY list. For example, KTisNull
        ' with Sort gives "... ORDER BY SymptomeOFMedikament.ID, Symptome.Text asc".
        If Sort Then
            SQL &= ", Symptome.Text asc"
        End If
        Try
            If (ConMed.State And ConnectionState.Open) <> ConnectionState.Open Then
                ConMed.Open()
                iConOpened = True
            End If
            cmd = New OleDbCommand(SQL, ConMed)
            ' MedID is bound as a positional parameter rather than concatenated into the text.
            para = cmd.Parameters.Add("@MedID", OleDbType.Integer, 4)
            para.Direction = ParameterDirection.Input
            para.Value = MedID
            ' The default behaviour here is Default, not CloseConnection. If this method opened
            ' the connection, CloseConnection is added so it closes with the reader.
            If iConOpened Then
                CommandBehavior = CommandBehavior Or System.Data.CommandBehavior.CloseConnection
            End If
            reader = cmd.ExecuteReader(CommandBehavior)
            Return reader
        Catch ex As Exception
            ' If execution fails, no reader exists to close the connection, so a connection opened
            ' here is closed directly.
            If iConOpened Then
                ConMed.Close()
            End If
            Throw New ApplicationException("clsDBRep.GetReaderSympt: " & ex.Message, ex.InnerException)
        Finally
            cmd = Nothing
            reader = Nothing
        End Try
    End Function

    ''' <summary>
    ''' State for GetReaderSymptStatic: the command, its MedID parameter, and the Sort value of the
    ''' last successful call.
    ''' </summary>
    Dim selCmdSymptomeOFMedikament As OleDbCommand
    Dim MedIDParaSomptomeOFMedikament As OleDbParameter
    Dim SympPrevSort As Boolean
    ''' <summary>
    ''' Runs the same query as the body-part branch of GetReaderSympt. Unlike that method, it does
    ''' not add CloseConnection, so with the default Default a connection opened here stays open
    ''' after the reader is closed. Pass CloseConnection to tie the two together.
    ''' </summary>
    Friend Function GetReaderSymptStatic(ByVal MedID As Integer, _
                                  ByVal Sort As Boolean, _
                                  Optional ByVal CommandBehavior As CommandBehavior = CommandBehavior.Default) As OleDbDataReader
        Dim iConOpened As Boolean
        Dim reader As OleDbDataReader
        Try
            If (ConMed.State And ConnectionState.Open) <> ConnectionState.Open Then
                ConMed.Open()
                iConOpened = True
            End If
            ' The command is built when the field is Nothing or when Sort differs from the last
            ' call. Since Finally clears the field, in practice it is rebuilt on every call.
            If selCmdSymptomeOFMedikament Is Nothing Or SympPrevSort <> Sort Then
                Dim selCmdText As String = "SELECT SymptomeOFMedikament.ID AS SOMID, Symptome.ID, Symptome.[Text], Symptome.KoerperTeilID, KoerperTeile.Name FROM " & _
                                     "(SymptomeOFMedikament INNER JOIN " & _
                                     "(Symptome  INNER JOIN KoerperTeile ON KoerperTeile.ID = Symptome.KoerperTeilID) ON SymptomeOFMedikament.SymptomID = Symptome.ID)" & _
                                     "WHERE (SymptomeOFMedikament.MedikamentID = ?)ORDER BY KoerperTeile.Name, SymptomeOFMedikament.ID"
                If Sort Then
                    selCmdText &= ", Symptome.Text asc"
                End If
                selCmdSymptomeOFMedikament = New OleDb.OleDbCommand(selCmdText, ConMed)
                MedIDParaSomptomeOFMedikament = selCmdSymptomeOFMedikament.Parameters.Add("@MedID", OleDbType.Integer, 4)
                MedIDParaSomptomeOFMedikament.Direction = ParameterDirection.Input
            End If
            MedIDParaSomptomeOFMedikament.Value = MedID
            reader = selCmdSymptomeOFMedikament.ExecuteReader(CommandBehavior)
            ' SympPrevSort is recorded only after ExecuteReader succeeds.
            SympPrevSort = Sort
            Return reader
        Catch ex As Exception
            ' Unlike GetReaderSympt, a connection opened here is not closed when execution fails.
            Throw New ApplicationException("clsDBRep.GetReaderSympt: " & ex.Message, ex.InnerException)
        Finally
            selCmdSymptomeOFMedikament = Nothing
            reader = Nothing
        End Try
    End Function


    ''' <summary>
    ''' State for GetReaderSymptStaticKTNull, following the same pattern as the fields above but for
    ''' the query that keeps only symptoms with a null KoerperTeilID.
    ''' </summary>
    Dim selCmdSymptomeOFMedikamentKTNull As OleDbCommand
    Dim MedIDParaSomptomeOFMedikamentKTNull As OleDbParameter
    Dim SympPrevSortKTNull As Boolean
    ''' <summary>
    ''' Runs the same query as the KTisNull branch of GetReaderSympt. It has the same command
    ''' rebuilding and connection behaviour as GetReaderSymptStatic.
    ''' </summary>
    Friend Function GetReaderSymptStaticKTNull(ByVal MedID As Integer, _
                                  ByVal Sort As Boolean, _
                                  Optional ByVal CommandBehavior As CommandBehavior = CommandBehavior.Default) As OleDbDataReader
        Dim iConOpened As Boolean
        Dim reader As OleDbDataReader
        Try
            If (ConMed.State And ConnectionState.Open) <> ConnectionState.Open Then
                ConMed.Open()
                iConOpened = True
            End If
            If selCmdSymptomeOFMedikamentKTNull Is Nothing Or SympPrevSortKTNull <> Sort Then
                Dim selCmdText As String = "SELECT SymptomeOFMedikament.ID AS SOMID, Symptome.ID, Symptome.[Text], Symptome.KoerperTeilID FROM " & _
                "(SymptomeOFMedikament INNER JOIN Symptome ON SymptomeOFMedikament.SymptomID = Symptome.ID) WHERE (SymptomeOFMedikament.MedikamentID = ?)" & _
                                    " AND (Symptome.KoerperTeilID IS NULL) ORDER BY SymptomeOFMedikament.ID"
                If Sort Then
                    selCmdText &= ", Symptome.Text asc"
                End If
                selCmdSymptomeOFMedikamentKTNull = New OleDb.OleDbCommand(selCmdText, ConMed)
                MedIDParaSomptomeOFMedikamentKTNull = selCmdSymptomeOFMedikamentKTNull.Parameters.Add("@MedID", OleDbType.Integer, 4)
                MedIDParaSomptomeOFMedikamentKTNull.Direction = ParameterDirection.Input
            End If
            MedIDParaSomptomeOFMedikamentKTNull.Value = MedID
            reader = selCmdSymptomeOFMedikamentKTNull.ExecuteReader(CommandBehavior)
            SympPrevSortKTNull = Sort
            Return reader
        Catch ex As Exception
            Throw New ApplicationException("clsDBRep.GetReaderSympt: " & ex.Message, ex.InnerException)
        Finally
            selCmdSymptomeOFMedikamentKTNull = Nothing
            reader = Nothing
        End Try
    End Function

    'ReturnsDataTable for Symptoms of Medikament
    ''' <summary>
    ''' Returns DataTable for Symptoms of Medikament
    ''' </summary>
    ''' <param name="MedID">ID of Medikament</param>
    ''' <param name="KTisNull">true if Symptom should not be attached to KT</param>
    ''' <returns>Datatable</returns>
    Friend Function GetDTSympt(ByVal MedID As Integer, ByVal KTisNull As Boolean, _
                                    ByVal Sort As Boolean) As DataTable
        ' Runs the same two query forms as GetReaderSympt but loads the result into a DataTable
        ' named "Sympt". The connection can therefore be closed before returning, and the caller
        ' has nothing to close.
        Dim iConOpened As Boolean
        Dim DA As OleDbDataAdapter
        Dim DS As DataSet
        Dim DT As DataTable
        Dim cmd As OleDb.OleDbCommand
        Dim para As OleDb.OleDbParameter
        Dim SQL As String
        If KTisNull Then
            SQL = "SELECT SymptomeOFMedikament.ID AS SOMID, Symptome.ID, Symptome.[Text], Symptome.KoerperTeilID FROM " & _
                  "(SymptomeOFMedikament INNER JOIN Symptome ON SymptomeOFMedikament.SymptomID = Symptome.ID) WHERE (SymptomeOFMedikament.MedikamentID = ?)" & _
                  " AND (Symptome.KoerperTeilID IS NULL) ORDER BY SymptomeOFMedikament.ID"
        Else
            SQL = "SELECT SymptomeOFMedikament.ID AS SOMID, Symptome.ID, Symptome.[Text], Symptome.KoerperTeilID, KoerperTeile.Name FROM " & _
                                "(SymptomeOFMedikament INNER JOIN " & _
                                "(Symptome  INNER JOIN KoerperTeile ON KoerperTeile.ID = Symptome.KoerperTeilID) ON SymptomeOFMedikament.SymptomID = Symptome.ID)" & _
                                "WHERE (SymptomeOFMedikament.MedikamentID = ?)ORDER BY KoerperTeile.Name, SymptomeOFMedikament.ID"
        End If
        If Sort Then
            SQL &= ", Symptome.Text asc"
        End If

        Try
            If (ConMed.State And ConnectionState.Open) <> ConnectionState.Open Then
                ConMed.Open()
                iConOpened = True
            End If
            cmd = New OleDbCommand(SQL, ConMed)
            para = cmd.Parameters.Add("@MedID", OleDbType.Integer, 4)
            para.Direction = ParameterDirection.Input
            para.Value = MedID
            DS = New DataSet
            ' The adapter takes cmd, with its MedID parameter already set, as its select command.
            DA = New OleDbDataAdapter(cmd)
            DA.Fill(DS, "Sympt")
            DT = DS.Tables("Sympt")
            Return DT
        Catch ex As Exception
            Throw New ApplicationException("clsDBRep.GetReaderSympt: " & ex.Message, ex.InnerException)
        Finally
            If iConOpened Then
                ConMed.Close()
            End If
            ' Clearing DT does not affect the table being returned, which Return had already
            ' evaluated.
            cmd = Nothing
            DT = Nothing
            DS = Nothing
        End Try
    End Function


    ''' <summary>
    ''' Command and parameter used by GetDTLSByMedID. As with GetReaderLSByMedID, the command field
    ''' is cleared in Finally, so it is rebuilt on each call.
    ''' </summary>
    Dim selCmdSymptomeOFMedikamentLSbyMedID2 As OleDbCommand
    Dim MedIDPara2 As OleDbParameter
    ''' <summary>
    ''' Loads the Leitsymptome linked to one Medikament into a DataTable named "Sympt", with the
    ''' link ID returned as LSOMID. It uses the same query as GetReaderLSByMedID.
    ''' </summary>
    Friend Function GetDTLSByMedID(ByVal MedID As Integer) As DataTable
        Dim iConOpened As Boolean
        Dim DA As OleDbDataAdapter
        Dim DS As DataSet
        Dim DT As DataTable
        Try
            If (ConMed.State And ConnectionState.Open) <> ConnectionState.Open Then
                ConMed.Open()
                iConOpened = True
            End If
            If selCmdSymptomeOFMedikamentLSbyMedID2 Is Nothing Then
                selCmdSymptomeOFMedikamentLSbyMedID2 = New OleDb.OleDbCommand("SELECT LeitsymptomeOfMedikament.ID AS LSOMID, Leitsymptome.ID, Leitsymptome.Name FROM" & _
                        " (Leitsymptome INNER JOIN LeitsymptomeOfMedikament ON Leitsymptome.ID = LeitsymptomeOfMedikament.LeitsymptomID)" & _
                        "WHERE (LeitsymptomeOfMedikament.MedikamentID = ?)", ConMed)
                MedIDPara2 = selCmdSymptomeOFMedikamentLSbyMedID2.Parameters.Add("@MedID", OleDbType.Integer, 4)
                MedIDPara2.Direction = ParameterDirection.Input
            End If
            MedIDPara2.Value = MedID
            DS = New DataSet
            DA = New OleDbDataAdapter(selCmdSymptomeOFMedikamentLSbyMedID2)
            DA.Fill(DS, "Sympt")
            DT = DS.Tables("Sympt")
            Return DT
        Catch ex As Exception
            Throw New ApplicationException("clsDBRep.GetDTLSByMedID: " & ex.Message, ex.InnerException)
        Finally
            If iConOpened Then
                ConMed.Close()
            End If
            selCmdSymptomeOFMedikamentLSbyMedID2 = Nothing
            DT = Nothing
            DS = Nothing
        End Try
    End Function

    Public Property FavID() As Integer
        Get
            ' Reading FavID returns the current maximum from getMaxFavID(Nothing), not a stored
            ' value.
            Return getMaxFavID(Nothing)
        End Get
        Set(ByVal Value As Integer)
            ' The value written here goes into _FavID, which Get does not read.
            _FavID = Value
        End Set
    End Property


End Class
