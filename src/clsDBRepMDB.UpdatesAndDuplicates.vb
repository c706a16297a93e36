' Writes DataTable changes to a medicine database through the shared OleDb connection ConMed, and
' merges rows that duplicate each other. Each UpdateDT method builds a throwaway OleDbDataAdapter
' with only the commands it needs and binds positional ? parameters to DataTable columns.
' DataAdapter.Update then picks a command for each row by its RowState. Most methods open ConMed
' only when they find it closed, and close it only in that case, so a caller's open connection and
' transaction survive. The deleteDouble methods walk a table with a reader, point referencing link
' tables at the first of several equal rows and delete the rest, inside one transaction that is
' either passed in or started and committed by the method. Errors are rethrown as
' ApplicationException wrapping the original, and gStatus records which step was running.
Imports System.Data.OleDb
Partial Public Class clsDBRepMDB
    Inherits dsRepMDB

#Region "Methods-selfmade"

#Region "Form fAdd1.Init"

    ''' <summary>
    ''' Sends only the Added rows of dt to Symptome. The adapter has no update or delete command, so
    ''' a Modified or Deleted row in dt makes Update throw, which surfaces as the
    ''' ApplicationException below. OleDb ignores parameter names and fills the ? placeholders by
    ''' position, so the three Parameters.Add calls must stay in the INSERT's order: ID, Text,
    ''' KoerperTeilID.
    ''' </summary>
    Friend Function UpdateDTSymptInsert(ByRef dt As DataTable, Optional ByRef dTrans As OleDbTransaction = Nothing) As Boolean
        gStatus = "clsDBRep.UpdateDTSymptInsert Start"
        Dim OleDbDataAdapter1 As OleDbDataAdapter
        Dim PrimaryKeyColumn As OleDbParameter
        Dim TextColumn As OleDbParameter
        Dim ForeignKeyColumn As OleDbParameter
        Dim blnConnectionClosed As Boolean
        Try
            OleDbDataAdapter1 = New OleDbDataAdapter()
            OleDbDataAdapter1.InsertCommand = New OleDbCommand("INSERT INTO Symptome(ID, [Text], KoerperTeilID) VALUES (?, ?, ?)", ConMed)

            PrimaryKeyColumn = OleDbDataAdapter1.InsertCommand.Parameters.Add("@ID", OleDbType.Integer, 4, "ID")
            PrimaryKeyColumn.Direction = ParameterDirection.Input
            PrimaryKeyColumn.SourceVersion = DataRowVersion.Current
            TextColumn = OleDbDataAdapter1.InsertCommand.Parameters.Add("@Text", OleDbType.WChar, 255, "Text")
            TextColumn.Direction = ParameterDirection.Input
            TextColumn.SourceVersion = DataRowVersion.Current
            ForeignKeyColumn = OleDbDataAdapter1.InsertCommand.Parameters.Add("@KoerperTeilID", OleDbType.Integer, 4, "KoerperTeilID")
            ForeignKeyColumn.IsNullable = True
            ForeignKeyColumn.Direction = ParameterDirection.Input
            ForeignKeyColumn.SourceVersion = DataRowVersion.Current

            ' When the caller has a transaction open on ConMed, OleDb refuses to run a command on
            ' that connection unless the command carries that transaction. With the default
            ' Nothing, the insert runs on its own.
            OleDbDataAdapter1.InsertCommand.Transaction = dTrans
            ' blnConnectionClosed records that this method opened ConMed, so the Finally block
            ' closes only a connection it opened itself.
            If ConMed.State = ConnectionState.Closed Then
                ConMed.Open()
                blnConnectionClosed = True
            End If
            ' Update runs InsertCommand once per Added row, copying each row's Current values into
            ' the parameters. On success the adapter accepts the changes, so those rows become
            ' Unchanged and are not sent again.
            OleDbDataAdapter1.Update(dt)
        Catch ex As Exception
            ' The original exception is kept as InnerException, and gStatus still holds the start
            ' marker set above.
            Throw New ApplicationException("clsDBRep.UpdateDTSymptInsert Error!", ex)
        Finally
            OleDbDataAdapter1 = Nothing
            PrimaryKeyColumn = Nothing
            TextColumn = Nothing
            ForeignKeyColumn = Nothing
            If blnConnectionClosed = True Then ConMed.Close()
        End Try
    End Function


    ''' <summary>
    ''' Follows the same pattern as UpdateDTSymptInsert, for the Leitsymptome table. Added rows of
    ''' dt are inserted with their ID and Name, bound in that positional order.
    ''' </summary>
    Friend Function UpdateDTLSInsert(ByRef dt As DataTable, Optional ByRef dTrans As OleDbTransaction = Nothing) As Boolean
        gStatus = "clsDBRep.UpdateDTLSInsert Start"
        Dim OleDbDataAdapter1 As OleDbDataAdapter
        Dim PrimaryKeyColumn As OleDbParameter
        Dim NameColumn As OleDbParameter
        Dim blnConnectionClosed As Boolean
        Try
            OleDbDataAdapter1 = New OleDbDataAdapter()
            OleDbDataAdapter1.InsertCommand = New OleDbCommand("INSERT INTO Leitsymptome(ID, [Name]) VALUES (?, ?)", ConMed)

            PrimaryKeyColumn = OleDbDataAdapter1.InsertCommand.Parameters.Add("@ID", OleDbType.Integer, 4, "ID")
            PrimaryKeyColumn.Direction = ParameterDirection.Input
            PrimaryKeyColumn.SourceVersion = DataRowVersion.Current
            ' The long constructor form sets what the other methods set through properties: input
            ' direction, not nullable, source column Name, Current version. The trailing Nothing
            ' is only the initial value, which Update replaces for each row.
            NameColumn = OleDbDataAdapter1.InsertCommand.Parameters.Add(New OleDbParameter("@Name", OleDbType.WChar, _
                255, ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "Name", DataRowVersion.Current, Nothing))

            OleDbDataAdapter1.InsertCommand.Transaction = dTrans
            If ConMed.State = ConnectionState.Closed Then ConMed.Open() : blnConnectionClosed = True
            OleDbDataAdapter1.Update(dt)
        Catch ex As Exception
            Throw New ApplicationException("clsDBRep.UpdateDTLSInsert Error!", ex)
        Finally
            PrimaryKeyColumn = Nothing
            NameColumn = Nothing
            OleDbDataAdapter1 = Nothing
            'Don't close the connection of the caller
            If blnConnectionClosed = True Then ConMed.Close()
        End Try
    End Function

    ''' <summary>
    ''' Removes from Symptome each row of dt whose RowState is Deleted, matching on ID. Any Added or
    ''' Modified row has no command here and makes Update throw.
    ''' </summary>
    Friend Function UpdateDTSymptDelete(ByRef dt As DataTable, Optional ByRef dTrans As OleDbTransaction = Nothing) As Boolean
        gStatus = "clsDBRep.UpdateDTSymptDelete Start"
        Dim OleDbDataAdapter1 As OleDbDataAdapter
        Dim BlnConnectionClosed As Boolean
        Try
            OleDbDataAdapter1 = New OleDbDataAdapter()
            OleDbDataAdapter1.DeleteCommand = New OleDbCommand("Delete FROM Symptome WHERE ID = ?", ConMed)

            Dim PrimaryKeyColumn As OleDbParameter = OleDbDataAdapter1.DeleteCommand.Parameters.Add("@ID", OleDbType.Integer, 4, "ID")
            PrimaryKeyColumn.Direction = ParameterDirection.Input
            ' A Deleted row exposes no Current version, so the key must come from Original. This
            ' also targets the stored ID if ID was edited before the row was deleted.
            PrimaryKeyColumn.SourceVersion = DataRowVersion.Original

            OleDbDataAdapter1.DeleteCommand.Transaction = dTrans
            If ConMed.State = ConnectionState.Closed Then ConMed.Open() : BlnConnectionClosed = True
            OleDbDataAdapter1.Update(dt)
        Catch ex As Exception
            Throw New ApplicationException("clsDBRep.UpdateDTSymptDelete Error!", ex)
        Finally
            'Don't close the connection of the caller
            OleDbDataAdapter1 = Nothing
            If BlnConnectionClosed Then ConMed.Close()
        End Try
    End Function

    ''' <summary>
    ''' Writes Modified rows of dt back to SymptomeOFMedikament, replacing both the medicine and the
    ''' symptom reference of each link row. The parameters follow the statement: the two SET values
    ''' first, then the WHERE key.
    ''' </summary>
    Friend Function UpdateDTSOM(ByRef dt As DataTable, Optional ByRef dTrans As OleDbTransaction = Nothing) As Boolean
        gStatus = "clsDBRep.UpdateDTSOM Start"
        Dim OleDbDataAdapter1 As OleDbDataAdapter
        Dim MedColumn As OleDbParameter
        Dim SymptColumn As OleDbParameter
        Dim PrimaryKeyColumn As OleDbParameter
        Dim BlnConnectionClosed As Boolean

        Try
            OleDbDataAdapter1 = New OleDbDataAdapter()

            OleDbDataAdapter1.UpdateCommand = New OleDbCommand("UPDATE `SymptomeOFMedikament` SET `MedikamentID` = ?, `SymptomID` = ? WHERE `ID` = ?", ConMed)

            MedColumn = OleDbDataAdapter1.UpdateCommand.Parameters.Add("@MedID", OleDbType.Integer, 4, "MedikamentID")
            MedColumn.Direction = ParameterDirection.Input
            MedColumn.SourceVersion = DataRowVersion.Current
            SymptColumn = OleDbDataAdapter1.UpdateCommand.Parameters.Add("@SymptomID", OleDbType.Integer, 4, "SymptomID")
            SymptColumn.Direction = ParameterDirection.Input
            SymptColumn.SourceVersion = DataRowVersion.Current
            PrimaryKeyColumn = OleDbDataAdapter1.UpdateCommand.Parameters.Add("@ID", OleDbType.Integer, 4, "ID")
            PrimaryKeyColumn.Direction = ParameterDirection.Input
            ' ID comes from Original so the WHERE clause finds the row as it is stored. For
            ' example, a row loaded with ID 7 and edited to 9 in dt still updates row 7.
            PrimaryKeyColumn.SourceVersion = DataRowVersion.Original

            OleDbDataAdapter1.UpdateCommand.Transaction = dTrans
            If ConMed.State = ConnectionState.Closed Then ConMed.Open() : BlnConnectionClosed = True
            OleDbDataAdapter1.Update(dt)
        Catch ex As Exception
            Throw New ApplicationException("clsDBRep.UpdateDTSOM Error!", ex)
        Finally
            MedColumn = Nothing
            SymptColumn = Nothing
            PrimaryKeyColumn = Nothing
            OleDbDataAdapter1 = Nothing
            'Don't close the connection of the caller
            If BlnConnectionClosed = True Then ConMed.Close()
        End Try
    End Function

    ''' <summary>
    ''' Deletes from SymptomeOFMedikament each Deleted row of dt, matching on its Original ID,
    ''' because Deleted rows expose no Current values.
    ''' </summary>
    Friend Function UpdateDTSOMDelete(ByRef dt As DataTable, Optional ByRef dTrans As OleDbTransaction = Nothing) As Boolean
        gStatus = "clsDBRep.UpdateDTSOMDelete Start"
        Dim OleDbDataAdapter1 As OleDbDataAdapter
        Dim BlnConnectionClosed As Boolean
        Try
            OleDbDataAdapter1 = New OleDbDataAdapter()
            OleDbDataAdapter1.DeleteCommand = New OleDbCommand("Delete FROM SymptomeOFMedikament WHERE ID = ?", ConMed)

            Dim PrimaryKeyColumn As OleDbParameter = OleDbDataAdapter1.DeleteCommand.Parameters.Add("@ID", OleDbType.Integer, 4, "ID")
            PrimaryKeyColumn.Direction = ParameterDirection.Input
            PrimaryKeyColumn.SourceVersion = DataRowVersion.Original

            OleDbDataAdapter1.DeleteCommand.Transaction = dTrans
            If ConMed.State = ConnectionState.Closed Then ConMed.Open() : BlnConnectionClosed = True
            OleDbDataAdapter1.Update(dt)
        Catch ex As Exception
            Throw New ApplicationException("clsDBRep.UpdateDTSOMDelete Error!", ex)
        Finally
            OleDbDataAdapter1 = Nothing
            'Don't close the connection of the caller
            If BlnConnectionClosed Then ConMed.Close()
        End Try
    End Function

#End Region

    ''' <summary>
    ''' Renames Leitsymptome rows: for each Modified row of dt, the Current Name is written to the
    ''' stored row whose ID equals the Original ID.
    ''' </summary>
    Friend Function UpdateDTLSUpdate(ByRef dt As DataTable, Optional ByRef dTrans As OleDbTransaction = Nothing) As Boolean
        gStatus = "clsDBRep.UpdateDTLSUpdate Start"
        Dim OleDbDataAdapter1 As OleDbDataAdapter
        Dim NameColumn As OleDbParameter
        Dim PrimaryKeyColumn As OleDbParameter
        Dim blnConnectionClosed As Boolean
        Try
            OleDbDataAdapter1 = New OleDbDataAdapter()
            OleDbDataAdapter1.UpdateCommand = New OleDbCommand("UPDATE `Leitsymptome` SET `Name` = ? WHERE `ID` = ?", ConMed)
            NameColumn = OleDbDataAdapter1.UpdateCommand.Parameters.Add("@Name", OleDbType.WChar, 255, "Name")
            NameColumn.Direction = ParameterDirection.Input
            NameColumn.SourceVersion = DataRowVersion.Current
            PrimaryKeyColumn = OleDbDataAdapter1.UpdateCommand.Parameters.Add("@ID", OleDbType.Integer, 4, "ID")
            PrimaryKeyColumn.Direction = ParameterDirection.Input
            PrimaryKeyColumn.SourceVersion = DataRowVersion.Original

            OleDbDataAdapter1.UpdateCommand.Transaction = dTrans
            If ConMed.State = ConnectionState.Closed Then ConMed.Open() : blnConnectionClosed = True
            OleDbDataAdapter1.Update(dt)
        Catch ex As Exception
            Throw New ApplicationException("clsDBRep.UpdateDTLSUpdate Error!", ex)
        Finally
            NameColumn = Nothing
            PrimaryKeyColumn = Nothing
            OleDbDataAdapter1 = Nothing
            'Don't close the connection of the caller

            If blnConnectionClosed = True Then
                ConMed.Close()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Combines the update of UpdateDTLSUpdate with an insert command on the same adapter, so one
    ''' Update call writes both the Modified and the Added rows of dt. Deleted rows still have no
    ''' command and make Update throw.
    ''' </summary>
    Friend Function UpdateDTLSInsertUpdate(ByRef dt As DataTable, Optional ByRef dTrans As OleDbTransaction = Nothing) As Boolean
        gStatus = "clsDBRep.UpdateDTLSUpdate Start"
        Dim OleDbDataAdapter1 As OleDbDataAdapter
        Dim NameColumn As OleDbParameter
        Dim PrimaryKeyColumn As OleDbParameter
        Dim InsertNameColumn As OleDbParameter
        Dim InsertPrimaryKeyColumn As OleDbParameter
        Dim blnConnectionClosed As Boolean
        Try
            OleDbDataAdapter1 = New OleDbDataAdapter()
            OleDbDataAdapter1.UpdateCommand = New OleDbCommand("UPDATE `Leitsymptome` SET `Name` = ? WHERE `ID` = ?", ConMed)
            NameColumn = OleDbDataAdapter1.UpdateCommand.Parameters.Add("@Name", OleDbType.WChar, 255, "Name")
            NameColumn.Direction = ParameterDirection.Input
            NameColumn.SourceVersion = DataRowVersion.Current
            PrimaryKeyColumn = OleDbDataAdapter1.UpdateCommand.Parameters.Add("@ID", OleDbType.Integer, 4, "ID")
            PrimaryKeyColumn.Direction = ParameterDirection.Input
            PrimaryKeyColumn.SourceVersion = DataRowVersion.Original

            OleDbDataAdapter1.UpdateCommand.Transaction = dTrans

            ' The column list here is Name then ID, so the insert parameters are added in that
            ' order, the reverse of UpdateDTLSInsert.
            OleDbDataAdapter1.InsertCommand = New OleDbCommand("INSERT INTO Leitsymptome (Name, ID) VALUES(?, ?)", ConMed)
            InsertNameColumn = OleDbDataAdapter1.InsertCommand.Parameters.Add("@Name", OleDbType.WChar, 255, "Name")
            InsertNameColumn.Direction = ParameterDirection.Input
            InsertNameColumn.SourceVersion = DataRowVersion.Current
            InsertPrimaryKeyColumn = OleDbDataAdapter1.InsertCommand.Parameters.Add("@ID", OleDbType.Integer, 4, "ID")
            InsertPrimaryKeyColumn.Direction = ParameterDirection.Input
            InsertPrimaryKeyColumn.SourceVersion = DataRowVersion.Original

            ' Each command has its own Transaction property, so dTrans is attached to the insert
            ' as well as to the update.
            OleDbDataAdapter1.InsertCommand.Transaction = dTrans
            If ConMed.State = ConnectionState.Closed Then ConMed.Open() : blnConnectionClosed = True
            OleDbDataAdapter1.Update(dt)
        Catch ex As Exception
            Throw New ApplicationException("clsDBRep.UpdateDTLSUpdate Error!", ex)
        Finally
            NameColumn = Nothing
            PrimaryKeyColumn = Nothing
            InsertNameColumn = Nothing
            InsertPrimaryKeyColumn = Nothing
            OleDbDataAdapter1 = Nothing
            'Don't close the connection of the caller
            If blnConnectionClosed = True Then
                ConMed.Close()
            End If
        End Try
    End Function


    ''' <summary>
    ''' Repoints every SymptomeOfMedikament link from symptom OldID to symptom NewID and returns the
    ''' number of rows changed. For example, OldID 17 and NewID 5 moves all links of symptom 17 onto
    ''' symptom 5, and the method returns 0 if there were none.
    ''' </summary>
    Friend Function UpdateSOMByID(ByVal OldID As Integer, ByVal NewID As Integer, Optional ByRef dTrans As OleDbTransaction = Nothing) As Integer
        gStatus = "clsDBRep.UpdateSOMByID Start"
        Dim blnConClosed As Boolean
        Dim updcmd As New OleDbCommand("UPDATE SymptomeOfMedikament SET SymptomID = ? where SymptomID = ?", Me.ConMed)
        updcmd.Transaction = dTrans

        ' These parameters have no source column because they are filled from the arguments, not
        ' from a DataRow. NewID is added first to match the SET placeholder, which comes before
        ' the WHERE placeholder.
        Dim NewIDparam As OleDbParameter = updcmd.Parameters.Add("@NewID", OleDbType.Integer, 4)
        NewIDparam.Direction = ParameterDirection.Input
        Dim OldIDparam As OleDbParameter = updcmd.Parameters.Add("@OldID", OleDbType.Integer, 4)
        OldIDparam.Direction = ParameterDirection.Input
        Try

            If Me.ConMed.State = ConnectionState.Closed Then Me.ConMed.Open() : blnConClosed = True
            NewIDparam.Value = NewID
            OldIDparam.Value = OldID
            Return updcmd.ExecuteNonQuery()
        Catch ex As Exception
            Throw New ApplicationException("clsDBRep.UpdateSOMByID Error!", ex)
        Finally
            ' The Finally block runs after the Return value has been computed, so closing the
            ' connection does not lose the row count.
            If blnConClosed Then ConMed.Close()
            updcmd = Nothing
        End Try
    End Function


    ''' <summary>
    ''' Returns an open reader over the symptoms with the given Text and body-part ID, lowest ID
    ''' first. The caller owns the reader and must close it. With the default CloseConnection
    ''' behaviour, closing the reader also closes ConMed, which is why this method never closes it.
    ''' Callers that need ConMed to stay open afterwards, for example inside a transaction, pass a
    ''' different behaviour.
    ''' </summary>
    Friend Function GetReaderSymptbyTextKTID(ByVal Text As String, ByVal KTID As Object, Optional ByRef dTrans As OleDbTransaction = Nothing, Optional ByVal CommandBehavior As CommandBehavior = CommandBehavior.CloseConnection) As OleDbDataReader
        gStatus = "clsDBRep.deletedoublesympt2 Start"
        gStatus = "clsDBRep.deletedoublesympt2 Query Select * from Symptome where Symptome.Text = ? and symptome.KoerperTeilID = ? order by ID asc"

        Dim SelCmd As OleDbCommand
        ' DBNull and 0 both select the IS NULL query, because = ? with a NULL value matches no row
        ' in SQL. A KTID of Nothing also takes this branch, since CInt(Nothing) is 0.
        If IsDBNull(KTID) = True OrElse CInt(KTID) = 0 Then
            SelCmd = New OleDbCommand("Select * from Symptome where Symptome.Text = ? and symptome.KoerperTeilID IS NULL order by ID asc", Me.ConMed)
        Else
            SelCmd = New OleDbCommand("Select * from Symptome where Symptome.Text = ? and symptome.KoerperTeilID = ? order by ID asc", Me.ConMed)
        End If
        SelCmd.Parameters.Add(New OleDbParameter("@Text", OleDbType.WChar, 255, ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "Text", DataRowVersion.Current, Text))
        ' The KTID parameter is added only when KTID is neither DBNull nor 0, since the IS NULL
        ' query has a single placeholder.
        If IsDBNull(KTID) = False AndAlso CInt(KTID) <> 0 Then
            SelCmd.Parameters.Add(New OleDbParameter("@KTID", OleDbType.Integer, 4, ParameterDirection.Input, True, CType(0, Byte), CType(0, Byte), "KoerperTeilID", DataRowVersion.Current, KTID))
        End If
        SelCmd.Transaction = dTrans
        Try
            ' No opened-here flag is kept, because closing the connection is left to the reader's
            ' CommandBehavior.
            If ConMed.State = ConnectionState.Closed Then ConMed.Open()
            Dim dr As OleDbDataReader = SelCmd.ExecuteReader(CommandBehavior)
            Return dr
        Catch ex As Exception
            Throw New ApplicationException("clsDBRep.deletedoublesympt2 Error!", ex)
        Finally
            SelCmd = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Sets the body part of symptom ID to KTID, where DBNull writes NULL. When Text is not
    ''' Nothing, it then passes Text, KTID and the same transaction to deletedoublesympt2. The
    ''' return value is the UPDATE's row count, replaced by deletedoublesympt2's result whenever
    ''' Text is given.
    ''' </summary>
    Friend Function UpdateSymptomKTID(ByRef ID As Integer, ByRef Text As String, ByRef KTID As Object, Optional ByRef dTrans As OleDbTransaction = Nothing) As Integer
        gStatus = "clsDBRep.UpdateSymptomKTID Start"
        Dim UpdCmd As New OleDbCommand("Update Symptome set Symptome.KoerperTeilID = ? WHERE ID = ?", ConMed)
        UpdCmd.Parameters.Add(New OleDbParameter("@KTID", OleDbType.Integer, 4, ParameterDirection.Input, True, CType(0, Byte), CType(0, Byte), "KoerperTeilID", DataRowVersion.Current, KTID))
        UpdCmd.Parameters.Add(New OleDbParameter("@ID", OleDbType.Integer, 4, ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "ID", DataRowVersion.Current, ID))

        gStatus = "clsDBRep.UpdateSymptomKTID Query Update Symptome set Symptome.KoerperTeilID = ? WHERE ID = ?"

        Dim blnCC As Boolean
        Try
            If ConMed.State = ConnectionState.Closed Then ConMed.Open() : blnCC = True
            UpdCmd.Transaction = dTrans

            UpdateSymptomKTID = UpdCmd.ExecuteNonQuery()
            If IsNothing(Text) = False Then
                UpdateSymptomKTID = deletedoublesympt2(Text, KTID, dTrans)
            End If
        Catch ex As Exception
            Throw New ApplicationException("clsDBRep.UpdateSymptomKTID Error!", ex)
        Finally
            If blnCC Then ConMed.Close()
            ' Only the command is disposed. ConMed is shared and was closed above only if this
            ' method opened it.
            If Not UpdCmd Is Nothing Then UpdCmd.Dispose() : UpdCmd = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Runs deletedoublesympt2 for the Text and KoerperTeilID of every row in Symptome, all within
    ''' one transaction.
    ''' </summary>
    Friend Function deleteDoubleSympt(Optional ByRef dTrans As OleDbTransaction = Nothing) As Integer
        gStatus = "modDBFunctions.deleteDoubleSympt Start"
        Dim blnConnectionClosed As Boolean
        Dim blnNeedsTrans As Boolean
        Dim dr As OleDbDataReader = Nothing
        Try
            ' ConnectionState is a flag set, so the Open bit is tested instead of comparing the
            ' state with Closed.
            If (ConMed.State And ConnectionState.Open) <> ConnectionState.Open Then ConMed.Open() : blnConnectionClosed = True
            ' With no transaction from the caller, the method starts its own and commits it later.
            ' Because dTrans is ByRef, the caller's variable holds that transaction meanwhile and
            ' is reset to Nothing in Finally. A transaction passed in is left for the caller to
            ' commit or roll back.
            If dTrans Is Nothing Then
                dTrans = ConMed.BeginTransaction()
                blnNeedsTrans = True
            End If
            'Get all double Sympt
            dr = GetReader("Select * from Symptome", CommandBehavior.Default, dTrans)
            While dr.Read
                ' The body-part value is passed as Object, so a DBNull KoerperTeilID reaches
                ' deletedoublesympt2 unchanged. The reader stays open while that call works on the
                ' same connection and transaction.
                deletedoublesympt2(CType(dr("Text"), String), dr("KoerperTeilID"), dTrans)
            End While
            If blnNeedsTrans Then dTrans.Commit()

        Catch ex As Exception
            ' Only a transaction started here is rolled back. A caller's transaction is left to
            ' the caller, who receives the wrapped exception.
            If blnNeedsTrans Then dTrans.Rollback()
            Throw New ApplicationException("modDBFunctions.deleteDoubleSympt Error", ex)
        Finally
            If blnNeedsTrans Then dTrans = Nothing
            If Not dr Is Nothing Then
                dr.Close() : dr = Nothing
            End If
            If blnConnectionClosed Then ConMed.Close()
        End Try
    End Function


    ''' <summary>
    ''' Merges Leitsymptome rows that share a Name. For each name with more than one row, the first
    ''' row returned is kept, every LeitsymptomeOfMedikament link to the others is pointed at it,
    ''' and the others are deleted. For example, with IDs 3, 8 and 12 sharing a name, links to 8 and
    ''' 12 become links to 3, and rows 8 and 12 are removed.
    ''' </summary>
    Friend Function deleteDoubleLS(Optional ByRef dTrans As OleDbTransaction = Nothing) As Integer
        gStatus = "clsDBRep.deleteDoubleLS Start"
        Dim blnConnectionClosed As Boolean
        Dim blnNeedsTrans As Boolean
        Dim dr As OleDbDataReader = Nothing
        Dim newCount As Integer, newLS As Integer, oldLS As Integer

        Try
            If (ConMed.State And ConnectionState.Open) <> ConnectionState.Open Then ConMed.Open() : blnConnectionClosed = True
            If dTrans Is Nothing Then
                dTrans = ConMed.BeginTransaction()
                blnNeedsTrans = True
            End If
            'get all leitsymptome

            dr = GetReader("Select * from Leitsymptome", CommandBehavior.Default, dTrans)
            Dim dr4 As DataTable, drNew As DataRow, drOld As DataRow
            While dr.Read
                ' The result of MakeFitForQueryP is concatenated into the SQL text as the Name
                ' value. The SELECT has no ORDER BY, so which duplicate becomes Rows(0), and is
                ' kept, depends on the order the database returns.
                dr4 = GetDataTable("Select * FROM Leitsymptome WHERE Name = " & MakeFitForQueryP(dr("Name"), False), dTrans)
                If dr4.Rows.Count > 1 Then
                    drNew = dr4.Rows(0) : newLS = drNew("ID")
                    ' The loop starts at 1 so Rows(0) survives. Delete marks a loaded row as
                    ' Deleted but leaves it in Rows, so the indexes stay valid throughout the
                    ' loop.
                    For newCount = 1 To dr4.Rows.Count - 1
                        drOld = dr4.Rows(newCount) : oldLS = drOld("ID")
                        ' Links are moved before the duplicate rows are deleted, so every link
                        ' ends up pointing at the kept ID.
                        ExecuteCommand("Update LeitsymptomeOfMedikament SET LeitsymptomID = " & newLS & " WHERE LeitsymptomID = " & oldLS, dTrans)
                        'werden unten bei UpdateDTLSDelete gelöscht
                        drOld.Delete()
                    Next
                    ' All marked rows of dr4 are sent in one call on the same transaction. A later
                    ' reader row with the same name then finds a single match and is skipped.
                    UpdateDTLSDelete(dr4, dTrans)

                End If
            End While
            If blnNeedsTrans Then dTrans.Commit()

        Catch ex As Exception
            If Not dTrans Is Nothing And blnNeedsTrans Then dTrans.Rollback()
            Throw New ApplicationException("clsDBRep.deleteDoubleLS Error", ex)
        Finally
            If blnNeedsTrans Then dTrans = Nothing
            If Not dr Is Nothing AndAlso dr.IsClosed = False Then dr.Close() : dr = Nothing
            If blnConnectionClosed Then ConMed.Close()
        End Try
    End Function

    ''' <summary>
    ''' Merges Medikamente rows that share a Name, inside one transaction this method always starts
    ''' itself. The first match is kept, and every reference to the other IDs in
    ''' LeitsymptomeOfMedikament, SymptomeOfMedikament and Favorites is moved to it before those
    ''' rows are deleted through UpdateDTMedikamente.
    ''' </summary>
    Friend Function deleteDoubleMed() As Integer
        gStatus = "clsDBRep.deleteDoubleMed Start"
        Dim blnConnectionClosed As Boolean
        Dim dr As OleDbDataReader = Nothing
        Dim newCount As Integer, newMed As Integer, oldMed As Integer
        Dim dt As DataTable, drnew As DataRow, drOld As DataRow
        Dim dTrans As OleDbTransaction = Nothing
        Try
            If (ConMed.State And ConnectionState.Open) <> ConnectionState.Open Then ConMed.Open() : blnConnectionClosed = True
            dTrans = ConMed.BeginTransaction
            dr = GetReader("Select * from Medikamente", CommandBehavior.Default, dTrans)

            While dr.Read
                dt = GetDataTable("Select * FROM Medikamente WHERE Name = " & MakeFitForQueryP(dr("Name"), False), dTrans)
                If dt.Rows.Count > 1 Then
                    drnew = dt.Rows(0) : newMed = drnew("ID")
                    For newCount = 1 To dt.Rows.Count - 1
                        drOld = dt.Rows(newCount) : oldMed = drOld("ID")
                        ExecuteCommand("Update LeitsymptomeOfMedikament SET MedikamentID = " & newMed & " WHERE MedikamentID = " & oldMed, dTrans)
                        ExecuteCommand("Update SymptomeOfMedikament SET MedikamentID = " & newMed & " WHERE MedikamentID = " & oldMed, dTrans)
                        ExecuteCommand("Update Favorites SET MedID = " & newMed & " WHERE MedID = " & oldMed, dTrans)
                        drOld.Delete()
                    Next
                    UpdateDTMedikamente(dt, dTrans)
                End If
            End While
            ' Moving references can leave repeated rows. For example, if medicines 3 and 8 were
            ' both linked to symptom 5, there are now two links from 3 to 5. The three cleanup
            ' methods therefore run next on the same transaction. deleteDoubleFav, being handed
            ' this transaction, leaves committing to the single Commit below, so the whole merge
            ' is applied or rolled back together.
            deleteDoubleLSOM(dTrans)
            deleteDoubleSOM(dTrans)
            deleteDoubleFav(dTrans)
            dTrans.Commit()
        Catch ex As Exception
            ' dTrans is still Nothing only when opening the connection or BeginTransaction failed,
            ' in which case there is nothing to roll back.
            If Not dTrans Is Nothing Then dTrans.Rollback()
            Throw New ApplicationException("clsDBRep.deleteDoubleMed Error", ex)
        Finally
            dTrans = Nothing
            If Not dr Is Nothing Then dr.Close() : dr = Nothing
            If blnConnectionClosed Then ConMed.Close()
        End Try
    End Function

    ''' <summary>
    ''' Removes repeated Favorites rows that share MedID and FolderID, keeping the first row of each
    ''' group. A NULL FolderID forms its own group and is queried with IS Null, because = NULL
    ''' matches nothing.
    ''' </summary>
    Friend Function deleteDoubleFav(Optional ByRef dTrans As OleDbTransaction = Nothing) As Integer
        gStatus = "clsDBRep.deleteDoubleFav Start"
        Dim blnConnectionClosed As Boolean
        Dim blnNeedsTrans As Boolean
        Dim drOld As OleDbDataReader = Nothing
        Dim i As Integer

        Try
            If (ConMed.State And ConnectionState.Open) <> ConnectionState.Open Then ConMed.Open() : blnConnectionClosed = True
            If dTrans Is Nothing Then
                dTrans = ConMed.BeginTransaction()
                blnNeedsTrans = True
            End If
            'Get all double Favorites
            drOld = GetReader("Select * from Favorites", CommandBehavior.Default, dTrans)
            Dim Dtfavorites As DataTable
            While drOld.Read
                If IsDBNull(drOld.Item("FolderID")) = False Then
                    Dtfavorites = GetDataTable("Select * FROM Favorites WHERE MedID = " & drOld("MedID") & " AND FolderID = " & drOld("FolderID"), dTrans)

                Else
                    Dtfavorites = GetDataTable("Select * FROM Favorites WHERE MedID = " & drOld("MedID") & " AND FolderID IS Null", dTrans)
                End If

                ' Rows from index 1 on are marked Deleted but stay in Rows, so the indexes remain
                ' valid, and UpdateDTFavDelete receives the whole table with row 0 unchanged. For
                ' example, three favourites for MedID 4 in folder 2 leave one.
                If Dtfavorites.Rows.Count > 1 Then
                    For i = 1 To Dtfavorites.Rows.Count - 1
                        Dtfavorites.Rows(i).Delete()
                    Next
                    UpdateDTFavDelete(Dtfavorites, dTrans)

                End If
            End While
            ' The commit happens only when the transaction was started here. When called from
            ' deleteDoubleMed, the caller's transaction is reused and committed there.
            If blnNeedsTrans Then dTrans.Commit()

        Catch ex As Exception
            If blnNeedsTrans Then dTrans.Rollback()
            Throw New ApplicationException("clsDBRep.deleteDoubleFav Error", ex)
        Finally
            If blnNeedsTrans Then dTrans = Nothing
            If Not drOld Is Nothing Then
                drOld.Close() : drOld = Nothing
            End If
            If blnConnectionClosed Then ConMed.Close()
        End Try
    End Function


#End Region

End Class
