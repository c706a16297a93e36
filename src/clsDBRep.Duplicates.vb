' Merges duplicate records in the medicine database and offers a few parameterized reads and
' updates of symptom and Leitsymptom rows. Each merge routine walks a table with a data reader and
' looks up every row sharing the current row's key. It keeps the first row returned, points other
' tables' references at that row where needed, marks the rest deleted in a DataTable and lets a
' delete-only data adapter remove them. The routines that take an optional transaction begin one
' only when none is passed, and commit or close only what they opened, so deleteDoubleMed can run
' the link-table cleanups inside its own transaction. Failures inside the Try blocks are rethrown
' as ApplicationException carrying the routine name.
Imports System
Imports System.Data
Imports System.Data.SQLite
Imports Microsoft.VisualBasic

Partial Public Class clsDBRep
    Inherits dsRep


#Region "Property Declaration"

    ''' <summary>
    ''' Typed Leitsymptome table declared WithEvents so Handles clauses can bind to it; none of the
    ''' routines below read or fill it.
    ''' </summary>
    Friend WithEvents dtLS As dsRep.LeitsymptomeDataTable



#End Region

#Region "Funktionroutinen "

    ''' <summary>
    ''' Merges Leitsymptome rows with equal Name. For each group, LeitsymptomeOfMedikament links are
    ''' moved to the kept row before the others are deleted, so no link is left pointing at a
    ''' removed ID.
    ''' </summary>
    Friend Function deleteDoubleLS(Optional ByRef dTrans As SQLiteTransaction = Nothing) As Integer
        gStatus = "clsDBRep.deleteDoubleLS Start"
        Dim reader As SQLiteDataReader = Nothing
        Dim _openHere As Boolean = False
        Dim _transHere As Boolean = False
        Try
            ' State is a flag value, so this tests the Open bit; _openHere ensures only the method
            ' that opened ConMed closes it again.
            If (Me.ConMed.State And ConnectionState.Open) <> ConnectionState.Open Then
                Me.ConMed.Open()
                _openHere = True
            End If
            ' A transaction passed in by the caller is joined rather than replaced, and _transHere
            ' marks that this call owns the one it created.
            If dTrans Is Nothing Then
                dTrans = Me.ConMed.BeginTransaction()
                _transHere = True
            End If
            ' Opened with CommandBehavior.CloseConnection, so closing this reader also closes
            ' ConMed.
            reader = GetReader("Select * from Leitsymptome", CommandBehavior.CloseConnection, dTrans)
            Dim dtDouble As DataTable
            Dim drSaveID As DataRow
            Dim drDelID As DataRow
            Dim i As Integer
            Dim SaveID As Integer
            Dim DelID As Integer
            While (reader.Read())
                ' Example: rows 4 "Fieber" and 11 "Fieber" give a two-row table here. When the
                ' reader later reaches the second one, the group has already been merged, so the
                ' lookup finds at most one row and the count test skips it.
                dtDouble = GetDataTable("Select * FROM Leitsymptome WHERE Name = " & MakeFitForQueryP(CStr(reader.Item("Name")), False), dTrans)
                If dtDouble.Rows.Count > 1 Then
                    ' The first row returned by the query survives. There is no ORDER BY, so which
                    ' ID that is follows the database's return order.
                    drSaveID = dtDouble.Rows.Item(0)
                    SaveID = CInt(drSaveID.Item("ID"))

                    For i = 1 To dtDouble.Rows.Count - 1
                        drDelID = dtDouble.Rows.Item(i)
                        DelID = CInt(drDelID.Item("ID"))
                        ' Repointing must happen before the delete is sent. Otherwise the
                        ' references would still carry DelID after the row is gone.
                        ExecuteCommand("Update LeitsymptomeOfMedikament SET LeitsymptomID = " & SaveID & " WHERE LeitsymptomID = " & DelID, dTrans)
                        drDelID.Delete()
                    Next
                    ' Sends the DELETE for every row marked Deleted in dtDouble, inside the same
                    ' transaction as the reference updates.
                    UpdateDTLSDelete(dtDouble, dTrans)
                End If
            End While
            ' A caller-supplied transaction is left open for the caller to commit, so nested
            ' merges succeed or fail together.
            If _transHere Then dTrans.Commit()
        Catch ex As Exception
            ' Only a transaction created here is rolled back; a joined one is left to the caller,
            ' which sees the rethrown exception.
            If Not dTrans Is Nothing And _transHere Then dTrans.Rollback()
            Throw New ApplicationException("clsDBRep.deleteDoubleLS Error", ex)
        Finally

            ' dTrans is ByRef, so clearing it hands the caller back Nothing instead of a finished
            ' transaction it never asked for.
            If _transHere Then dTrans = Nothing
            If Not reader Is Nothing AndAlso Not reader.IsClosed Then
                reader.Close()
                reader = Nothing
            End If
            If _openHere Then Me.ConMed.Close()
        End Try
    End Function

    ''' <summary>
    ''' Merges Medikamente rows with equal Name and always runs in its own transaction. References
    ''' in LeitsymptomeOfMedikament, SymptomeOfMedikament and Favorites are moved to the kept
    ''' medicine first.
    ''' </summary>
    Friend Function deleteDoubleMed() As Integer
        gStatus = "clsDBRep.deleteDoubleMed Start"
        Dim reader As SQLiteDataReader = Nothing
        Dim myTrans As SQLiteTransaction = Nothing
        Dim _openHere As Boolean = False
        Try
            If (Me.ConMed.State And ConnectionState.Open) <> ConnectionState.Open Then
                Me.ConMed.Open()
                _openHere = True
            End If
            myTrans = Me.ConMed.BeginTransaction()
            reader = GetReader("Select * from Medikamente", CommandBehavior.Default, myTrans)
            Dim dtDouble As DataTable
            Dim drSaveID As DataRow
            Dim drDelID As DataRow
            Dim i As Integer
            Dim SaveID As Integer
            Dim DelID As Integer
            While (reader.Read())
                dtDouble = GetDataTable("Select * FROM Medikamente WHERE Name = " & MakeFitForQueryP(CStr(reader.Item("Name")), False), myTrans)
                If dtDouble.Rows.Count > 1 Then
                    drSaveID = dtDouble.Rows.Item(0)
                    SaveID = CInt(drSaveID.Item("ID"))

                    For i = 1 To dtDouble.Rows.Count - 1
                        drDelID = dtDouble.Rows.Item(i)
                        DelID = CInt(drDelID.Item("ID"))
                        ' Repointing can create link rows that are now identical: if medicines 7
                        ' and 9 both link to Leitsymptom 3, both rows become (7, 3). The cleanups
                        ' after the loop remove such copies.
                        ExecuteCommand("Update LeitsymptomeOfMedikament SET MedikamentID = " & SaveID & " WHERE MedikamentID = " & DelID, myTrans)
                        ExecuteCommand("Update SymptomeOfMedikament SET MedikamentID = " & SaveID & " WHERE MedikamentID = " & DelID, myTrans)
                        ExecuteCommand("Update Favorites SET MedID = " & SaveID & " WHERE MedID = " & DelID, myTrans)
                        drDelID.Delete()
                    Next
                    ' Deletes the rows marked Deleted in dtDouble from Medikamente through the
                    ' shared transaction.
                    UpdateDTMedikamente(dtDouble, myTrans)
                End If
            End While
            ' myTrans is not Nothing, so these three calls join it instead of committing on their
            ' own. Their duplicate removal becomes part of the same commit or rollback.
            deleteDoubleLSOM(myTrans)
            deleteDoubleSOM(myTrans)
            deleteDoubleFav(myTrans)
            ' Commits the merges and the link cleanups together; any exception above rolls all of
            ' them back.
            myTrans.Commit()
        Catch ex As Exception
            If Not myTrans Is Nothing Then myTrans.Rollback()
            Throw New ApplicationException("clsDBRep.deleteDoubleMed Error", ex)
        Finally

            myTrans = Nothing
            If Not reader Is Nothing Then
                reader.Close()
                reader = Nothing
            End If
            If _openHere Then Me.ConMed.Close()
        End Try
    End Function


    ''' <summary>
    ''' Removes duplicate Favorites entries, meaning rows with the same MedID in the same FolderID.
    ''' Nothing references a favorite here, so extra rows are deleted without repointing.
    ''' </summary>
    Friend Function deleteDoubleFav(Optional ByRef dTrans As SQLiteTransaction = Nothing) As Integer
        gStatus = "clsDBRep.deleteDoubleFav Start"
        Dim reader As SQLiteDataReader = Nothing
        Dim _openHere As Boolean = False
        Dim _transHere As Boolean = False
        Try
            If (Me.ConMed.State And ConnectionState.Open) <> ConnectionState.Open Then
                Me.ConMed.Open()
                _openHere = True
            End If
            If dTrans Is Nothing Then
                dTrans = Me.ConMed.BeginTransaction()
                _transHere = True
            End If
            reader = GetReader("Select * from Favorites", CommandBehavior.Default, dTrans)
            Dim dtDouble As DataTable
            Dim i As Integer
            While (reader.Read())
                ' A NULL FolderID needs IS Null, because "= NULL" never matches in SQL. Without
                ' this branch, favorites outside any folder would never be found as duplicates.
                If Not IsDBNull(reader.Item("FolderID")) Then
                    dtDouble = GetDataTable("Select * FROM Favorites WHERE MedID = " & CInt(reader.Item("MedID")) & " AND FolderID = " & CInt(reader.Item("FolderID")), dTrans)
                Else
                    dtDouble = GetDataTable("Select * FROM Favorites WHERE MedID = " & CInt(reader.Item("MedID")) & " AND FolderID IS Null", dTrans)
                End If
                If dtDouble.Rows.Count > 1 Then

                    ' Index 0 is kept; rows 1 to Count-1 are marked Deleted. For three equal rows,
                    ' two are deleted.
                    For i = 1 To dtDouble.Rows.Count - 1
                        dtDouble.Rows.Item(i).Delete()
                    Next
                    UpdateDTFavDelete(dtDouble, dTrans)
                End If
            End While
            If _transHere Then dTrans.Commit()
        Catch ex As Exception
            If _transHere Then dTrans.Rollback()
            Throw New ApplicationException("clsDBRep.deleteDoubleFav Error", ex)
        Finally
            If Not reader Is Nothing Then
                reader.Close()
                reader = Nothing
            End If
            If _openHere Then Me.ConMed.Close()
        End Try
    End Function

    ''' <summary>
    ''' Merges FavFolder rows that share both ParentID and Name, so equal names under different
    ''' parents stay separate. Favorites in a removed folder are moved to the kept folder first.
    ''' </summary>
    Friend Function deleteDoubleFavFolder(Optional ByRef dTrans As SQLiteTransaction = Nothing) As Integer
        gStatus = "clsDBRep.deleteDoubleFavFolder Start"
        Dim reader As SQLiteDataReader = Nothing
        Dim _openHere As Boolean = False
        Dim _transHere As Boolean = False
        Try
            If (Me.ConMed.State And ConnectionState.Open) <> ConnectionState.Open Then
                Me.ConMed.Open()
                _openHere = True
            End If
            If dTrans Is Nothing Then
                dTrans = Me.ConMed.BeginTransaction()
                _transHere = True
            End If
            reader = GetReader("Select * from FavFolder", CommandBehavior.CloseConnection, dTrans)
            Dim dtDouble As DataTable
            Dim drSaveID As DataRow
            Dim drDelID As DataRow
            Dim i As Integer
            Dim SaveID As Integer
            Dim DelID As Integer
            While (reader.Read())
                ' Top-level folders have a NULL ParentID and need the IS NULL form to match each
                ' other.
                If Not IsDBNull(reader.Item("ParentID")) Then
                    dtDouble = GetDataTable("Select * FROM FavFolder WHERE ParentID = " & CInt(reader.Item("ParentID")) & " AND Name = " & MakeFitForQueryP(CStr(reader.Item("Name")), False), dTrans)
                Else
                    dtDouble = GetDataTable("Select * FROM FavFolder WHERE ParentID IS NULL AND Name = " & MakeFitForQueryP(CStr(reader.Item("Name")), False), dTrans)
                End If
                If dtDouble.Rows.Count > 1 Then
                    drSaveID = dtDouble.Rows.Item(0)
                    SaveID = CInt(drSaveID.Item("ID"))

                    For i = 1 To dtDouble.Rows.Count - 1
                        drDelID = dtDouble.Rows.Item(i)
                        DelID = CInt(drDelID.Item("ID"))
                        ' Moves favorites out of the duplicate folder before that folder's row is
                        ' deleted.
                        ExecuteCommand("Update Favorites SET FolderID = " & SaveID & " WHERE FolderID = " & DelID, dTrans)
                        dtDouble.Rows.Item(i).Delete()
                    Next
                    UpdateDTFavFolderDelete(dtDouble, dTrans)
                End If
            End While
            If _transHere Then dTrans.Commit()
        Catch ex As Exception
            If _transHere Then dTrans.Rollback()
            Throw New ApplicationException("clsDBRep.deleteDoubleFavFolder Error", ex)
        Finally
            If Not reader Is Nothing Then
                reader.Close()
                reader = Nothing
            End If
            If _openHere Then Me.ConMed.Close()
        End Try
    End Function

    ''' <summary>
    ''' Merges KoerperTeile rows with equal Name. Symptome rows referring to a removed body part are
    ''' set to the kept ID first.
    ''' </summary>
    Friend Function deleteDoubleKT(Optional ByRef dTrans As SQLiteTransaction = Nothing) As Integer
        gStatus = "clsDBRep.deleteDoubleKT Start"
        Dim reader As SQLiteDataReader = Nothing
        Dim _transHere As Boolean = False
        Dim _openHere As Boolean = False
        Try
            If (Me.ConMed.State And ConnectionState.Open) <> ConnectionState.Open Then
                Me.ConMed.Open()
                _openHere = True
            End If
            If dTrans Is Nothing Then
                dTrans = Me.ConMed.BeginTransaction()
                _transHere = True
            End If
            reader = GetReader("Select * from KoerperTeile", CommandBehavior.CloseConnection, dTrans)
            Dim dtDouble As DataTable
            Dim drSaveID As DataRow
            Dim drDelID As DataRow
            Dim i As Integer
            Dim SaveID As Integer
            Dim DelID As Integer
            While (reader.Read())
                dtDouble = GetDataTable("Select * FROM KoerperTeile WHERE Name = " & MakeFitForQueryP(CStr(reader.Item("Name")), False), dTrans)
                If dtDouble.Rows.Count > 1 Then
                    drSaveID = dtDouble.Rows.Item(0)
                    SaveID = CInt(drSaveID.Item("ID"))

                    For i = 1 To dtDouble.Rows.Count - 1
                        drDelID = dtDouble.Rows.Item(i)
                        DelID = CInt(drDelID.Item("ID"))
                        ' Every Symptome row that used DelID now uses SaveID, so the later delete
                        ' leaves no symptom pointing at a missing body part.
                        ExecuteCommand("Update Symptome SET KoerperTeilID = " & SaveID & " WHERE KoerperTeilID = " & DelID, dTrans)
                        drDelID.Delete()
                    Next
                    UpdateDTKT(dtDouble, dTrans)
                End If
            End While
            If _transHere Then dTrans.Commit()
        Catch ex As Exception
            If _transHere Then dTrans.Rollback()
            Throw New ApplicationException("clsDBRep.deleteDoubleKT Error", ex)
        Finally

            If Not reader Is Nothing AndAlso Not reader.IsClosed Then
                reader.Close()
                reader = Nothing
            End If
            If _openHere Then Me.ConMed.Close()
        End Try
    End Function

    ''' <summary>
    ''' Removes repeated (MedikamentID, LeitsymptomID) pairs from LeitsymptomeOfMedikament, keeping
    ''' one row per pair. deleteDoubleMed calls it after merging medicines.
    ''' </summary>
    Friend Function deleteDoubleLSOM(Optional ByRef dTrans As SQLiteTransaction = Nothing) As Integer
        gStatus = "clsDBRep.deleteDoubleLSOM Start"
        Dim reader As SQLiteDataReader = Nothing
        Dim _openHere As Boolean = False
        Dim _transHere As Boolean = False
        Try
            If (Me.ConMed.State And ConnectionState.Open) <> ConnectionState.Open Then
                Me.ConMed.Open()
                _openHere = True
            End If
            If dTrans Is Nothing Then
                dTrans = Me.ConMed.BeginTransaction()
                _transHere = True
            End If

            reader = GetReader("Select * from LeitsymptomeOfMedikament", CommandBehavior.Default, dTrans)
            Dim dtDouble As DataTable
            Dim i As Integer
            While (reader.Read())
                ' Both IDs go through CInt, so a NULL in either column throws and ends the whole
                ' pass through the catch block.
                dtDouble = GetDataTable("Select * FROM LeitsymptomeOfMedikament WHERE MedikamentID = " & CInt(reader.Item("MedikamentID")) & " AND LeitsymptomID = " & CInt(reader.Item("LeitsymptomID")), dTrans)
                If dtDouble.Rows.Count > 1 Then

                    For i = 1 To dtDouble.Rows.Count - 1
                        dtDouble.Rows.Item(i).Delete()
                    Next
                    UpdateDTLSOMDelete(dtDouble, dTrans)
                End If
            End While
            If _transHere Then dTrans.Commit()
        Catch ex As Exception
            If _transHere Then dTrans.Rollback()
            Throw New ApplicationException("clsDBRep.deleteDoubleLSOM Error", ex)
        Finally
            If _transHere Then dTrans = Nothing

            If Not reader Is Nothing Then
                reader.Close()
                reader = Nothing
            End If
            If _openHere Then Me.ConMed.Close()
        End Try
    End Function

    ''' <summary>
    ''' Removes repeated (MedikamentID, SymptomID) pairs from SymptomeOfMedikament, keeping one row
    ''' per pair, in the same way as deleteDoubleLSOM.
    ''' </summary>
    Friend Function deleteDoubleSOM(Optional ByRef dTrans As SQLiteTransaction = Nothing) As Integer
        gStatus = "clsDBRep.deleteDoubleSOM Start"
        Dim reader As SQLiteDataReader = Nothing
        Dim _openHere As Boolean = False
        Dim _transHere As Boolean = False
        Try
            If (Me.ConMed.State And ConnectionState.Open) <> ConnectionState.Open Then
                Me.ConMed.Open()
                _openHere = True
            End If
            If dTrans Is Nothing Then
                dTrans = Me.ConMed.BeginTransaction()
                _transHere = True
            End If

            reader = GetReader("Select * from SymptomeOfMedikament", CommandBehavior.Default, dTrans)
            Dim dtDouble As DataTable
            Dim i As Integer
            While (reader.Read())
                dtDouble = GetDataTable("Select * FROM SymptomeOfMedikament WHERE MedikamentID = " & CInt(reader.Item("MedikamentID")) & " AND SymptomID = " & CInt(reader.Item("SymptomID")), dTrans)
                If dtDouble.Rows.Count > 1 Then

                    For i = 1 To dtDouble.Rows.Count - 1
                        dtDouble.Rows.Item(i).Delete()
                    Next
                    UpdateDTSOMDelete(dtDouble, dTrans)
                End If
            End While

            If _transHere Then dTrans.Commit()
        Catch ex As Exception
            If _transHere Then dTrans.Rollback()
            Throw New ApplicationException("clsDBRep.deleteDoubleSOM Error", ex)
        Finally
            If Not reader Is Nothing Then
                reader.Close()
                reader = Nothing
            End If
            If _openHere Then Me.ConMed.Close()
        End Try
    End Function

    ''' <summary>
    ''' Sets the text of one symptom. When KTID is given, deletedoublesympt2 is then called with the
    ''' new text and KTID, and its result replaces the count of updated rows as the return value.
    ''' </summary>
    Friend Function UpdateSymptomText(ByVal ID As Integer, ByVal Text As String, Optional ByVal KTID As Object = Nothing, Optional ByRef dTrans As SQLiteTransaction = Nothing) As Integer
        gStatus = "clsDBRep.UpdateSymptomText Start"
        ' A KTID of 0 becomes DBNull.Value. DBNull is not Nothing, so deletedoublesympt2 still
        ' runs, with DBNull; an omitted KTID stays Nothing and skips it.
        If Not IsNothing(KTID) AndAlso Not IsDBNull(KTID) AndAlso CInt(KTID) = 0 Then KTID = DBNull.Value
        gStatus = "clsDBRep.UpdateSymptomText Query Update Symptome set text = ? where Id = ?"
        Dim dbCom As SQLiteCommand
        Dim _openHere As Boolean = False
        Try
            ' The placeholders are positional "?", so values bind in the order the parameters are
            ' added: text first, then ID.
            dbCom = New SQLiteCommand("Update Symptome set text = ? where Id = ?", Me.ConMed)
            dbCom.Transaction = CType(dTrans, SQLiteTransaction)
            dbCom.Parameters.Add(New SQLiteParameter("@Text", DbType.StringFixedLength, 255, ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "Text", DataRowVersion.Current, Text))
            dbCom.Parameters.Add(New SQLiteParameter("@ID", DbType.Int32, 4, ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "ID", DataRowVersion.Current, ID))
            If Me.ConMed.State = ConnectionState.Closed Then
                Me.ConMed.Open()
                _openHere = True
            End If
            ' Returns the number of rows the UPDATE changed, for example 0 when no symptom has
            ' this ID.
            UpdateSymptomText = dbCom.ExecuteNonQuery

            If Not KTID Is Nothing Then
                UpdateSymptomText = deletedoublesympt2(Text, KTID)
            End If
        Catch ex As Exception
            Throw New ApplicationException("clsDBRep.UpdateSymptomText Error!", ex)
        Finally
            dbCom = Nothing
            If _openHere Then Me.ConMed.Close()
        End Try


    End Function

    ''' <summary>
    ''' Renames one Leitsymptom and requires the UPDATE to hit exactly one row. An empty or missing
    ''' name, an unknown ID or a repeated ID each raise an exception.
    ''' </summary>
    Friend Sub UpdateLSName(ByVal ID As Integer, ByVal Name As String, Optional ByRef dTrans As SQLiteTransaction = Nothing)
        Dim dbCom As SQLiteCommand
        dbCom = New SQLiteCommand("Update Leitsymptome set name = ? where ID = ?", Me.ConMed)
        Dim _openHere As Boolean = False
        Try
            ' Both checks throw inside the Try, so they reach the caller wrapped in the routine's
            ' ApplicationException.
            If Name Is Nothing Then Throw New ApplicationException("Name is nothing!")
            If Name = "" Then Throw New ApplicationException("Name is empty!")
            dbCom.Parameters.Add(New SQLiteParameter("@Name", DbType.StringFixedLength, 255, ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "Name", DataRowVersion.Current, Name))
            dbCom.Parameters.Add(New SQLiteParameter("@ID", DbType.Int32, 4, ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "ID", DataRowVersion.Current, ID))
            dbCom.Transaction = CType(dTrans, SQLiteTransaction)
            If Me.ConMed.State = ConnectionState.Closed Then
                Me.ConMed.Open()
                _openHere = True
            End If
            Dim count As Integer = dbCom.ExecuteNonQuery
            ' 0 rows means the ID does not exist; more than 1 means the ID is not unique in
            ' Leitsymptome.
            If count = 0 Then Throw New ApplicationException("could not update LS " & ID)
            If count > 1 Then Throw New ApplicationException("Double ID " & ID)
        Catch ex As Exception
            Throw New ApplicationException("cldDBRep.UpdateLSName Error! ", ex)
        Finally
            dbCom = Nothing
            If _openHere Then Me.ConMed.Close()
        End Try
    End Sub


#End Region

#Region "Datenlese Funktionen"
    ''' <summary>
    ''' Returns an open reader over Leitsymptome rows with this exact name. The caller owns the
    ''' reader and must close it.
    ''' </summary>
    Friend Function GetReaderLSByName(ByVal strName As String, Optional ByVal CommandBehavior As CommandBehavior = CommandBehavior.CloseConnection, Optional ByRef dTrans As SQLiteTransaction = Nothing) As SQLiteDataReader
        Dim dbCom As SQLiteCommand
        dbCom = New SQLiteCommand("Select * from Leitsymptome where Name = ?", Me.ConMed)
        Dim _openHere As Boolean = False
        Try
            dbCom.Parameters.Add(New SQLiteParameter("@Name", DbType.StringFixedLength, 255, ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "Name", DataRowVersion.Current, strName))

            If Me.ConMed.State = ConnectionState.Closed Then
                Me.ConMed.Open()
                _openHere = True
            End If
            dbCom.Transaction = CType(dTrans, SQLiteTransaction)
            ' ConMed is not closed here because the returned reader still needs it. With the
            ' default CloseConnection behaviour, closing the reader closes the connection.
            Return dbCom.ExecuteReader(CommandBehavior)
        Catch ex As Exception
            Throw New ApplicationException("clsDBRep.GetReaderLSByName Error! ", ex)
        Finally
            dbCom = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Loads all Leitsymptome rows with the given name into a new, detached DataTable. The
    ''' connection is closed again afterwards if this call opened it.
    ''' </summary>
    Friend Function GetDTLSByName(ByVal strName As String, Optional ByRef dTrans As SQLiteTransaction = Nothing) As DataTable
        Dim dbCom As SQLiteCommand
        dbCom = New SQLiteCommand("Select * from Leitsymptome where Name = ?", Me.ConMed)
        Dim dbAdapter As SQLiteDataAdapter
        dbAdapter = New SQLiteDataAdapter(dbCom)
        Dim _openHere As Boolean = False
        Try
            dbCom.Parameters.Add(New SQLiteParameter("@Name", DbType.StringFixedLength, 255, ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "Name", DataRowVersion.Current, strName))
            If Me.ConMed.State = ConnectionState.Closed Then
                Me.ConMed.Open()
                _openHere = True
            End If
            Dim dt As New DataTable

            dbCom.Transaction = CType(dTrans, SQLiteTransaction)
            ' Fill reads all rows before returning, so the table stays usable after the connection
            ' is closed in Finally.
            dbAdapter.Fill(dt)
            Return dt

        Catch ex As Exception
            Throw New ApplicationException("clsDBRep.GetReaderLSByName Error! ", ex)
        Finally
            If _openHere Then Me.ConMed.Close()
            dbCom = Nothing
            dbAdapter = Nothing
        End Try
    End Function


    ''' <summary>
    ''' Returns every LeitsymptomeOfMedikament link of one Leitsymptom, sorted by MedikamentID
    ''' ascending.
    ''' </summary>
    Friend Function GetDTLSOMByID(ByVal LSID As Integer, Optional ByRef dTrans As SQLiteTransaction = Nothing) As DataTable
        Dim dbCom As SQLiteCommand
        dbCom = New SQLiteCommand("Select * FROM LeitsymptomeOfMedikament WHERE LeitsymptomeOfMedikament.LeitsymptomID = ? ORDER BY MedikamentID ASC", Me.ConMed)
        Dim dbAdapter As SQLiteDataAdapter
        dbAdapter = New SQLiteDataAdapter(dbCom)
        Dim _openHere As Boolean = False
        Try
            dbCom.Parameters.Add(New SQLiteParameter("@LSID", DbType.Int32, 4, ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "LeitsymptomID", DataRowVersion.Current, LSID))
            If Me.ConMed.State = ConnectionState.Closed Then
                Me.ConMed.Open()
                _openHere = True
            End If
            Dim dt As New DataTable

            dbCom.Transaction = CType(dTrans, SQLiteTransaction)
            dbAdapter.Fill(dt)
            Return dt

        Catch ex As Exception
            Throw New ApplicationException("clsDBRep.GetReaderLSByName Error! ", ex)
        Finally
            dbCom = Nothing
            dbAdapter = Nothing
            If _openHere Then Me.ConMed.Close()
        End Try
    End Function

#End Region
#Region "Update oder Delete Routinen"

    ''' <summary>
    ''' Sends deletes for the rows of dt that are marked Deleted, removing them from
    ''' LeitsymptomeOfMedikament. The adapter has only a DeleteCommand, so dt must hold only
    ''' unchanged or deleted rows. A modified or added row would make Update fail for lack of an
    ''' update or insert command.
    ''' </summary>
    Friend Function UpdateDTLSOMDelete(ByRef dt As DataTable, Optional ByRef dTrans As SQLiteTransaction = Nothing) As Boolean

        Dim dbCom As SQLiteCommand
        dbCom = New SQLiteCommand("Delete FROM LeitsymptomeOfMedikament  WHERE LeitsymptomeOfMedikament.ID = ?", Me.ConMed)
        Dim dbAdapter As SQLiteDataAdapter
        dbAdapter = New SQLiteDataAdapter

        Dim _openHere As Boolean = False
        Try
            ' DataRowVersion.Original is required because a deleted DataRow keeps only its
            ' original values. The ID is read from that version for each row.
            dbCom.Parameters.Add(New SQLiteParameter("@ID", DbType.Int32, 4, ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "ID", DataRowVersion.Original, Nothing))
            dbAdapter.DeleteCommand = dbCom
            dbCom.Transaction = dTrans
            If Me.ConMed.State = ConnectionState.Closed Then
                Me.ConMed.Open()
                _openHere = True
            End If
            ' Issues one DELETE per deleted row, then accepts the changes, so the deleted rows are
            ' removed from dt itself.
            dbAdapter.Update(dt)
        Catch ex As Exception
            Throw New ApplicationException("clsDBRep.GetReaderLSByName Error! ", ex)
        Finally
            If _openHere Then Me.ConMed.Close()
            dbCom = Nothing
            dbAdapter = Nothing
        End Try

    End Function

    ''' <summary>
    ''' Sends deletes for the rows of dtLS that are marked Deleted, removing them from Leitsymptome.
    ''' The same delete-only adapter rule holds: dtLS may contain only unchanged or deleted rows.
    ''' </summary>
    Friend Function UpdateDTLSDelete(ByRef dtLS As DataTable, Optional ByRef dTrans As SQLiteTransaction = Nothing) As Integer
        Dim dbCom As SQLiteCommand
        dbCom = New SQLiteCommand("Delete from Leitsymptome where ID = ?", Me.ConMed)
        Dim dbAdapter As SQLiteDataAdapter
        dbAdapter = New SQLiteDataAdapter
        Dim _openHere As Boolean = False
        Try
            dbCom.Parameters.Add(New SQLiteParameter("@ID", DbType.Int32, 4, ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "ID", DataRowVersion.Original, Nothing))

            If Me.ConMed.State = ConnectionState.Closed Then
                Me.ConMed.Open()
                _openHere = True
            End If
            dbCom.Transaction = CType(dTrans, SQLiteTransaction)
            dbAdapter.DeleteCommand = dbCom

            ' Unchanged rows, such as the kept row of a merge group, produce no command. Only the
            ' rows marked Deleted reach the database.
            dbAdapter.Update(dtLS)

        Catch ex As Exception
            Throw New ApplicationException("clsDBRep.UpdateDTLS Error! ", ex)
        Finally
            If _openHere Then Me.ConMed.Close()
            dbAdapter = Nothing
            dbCom = Nothing
        End Try

    End Function

#End Region

End Class
