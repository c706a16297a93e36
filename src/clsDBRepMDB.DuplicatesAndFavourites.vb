' Finds and removes duplicate rows in FavFolder, KoerperTeile, LeitsymptomeOfMedikament and
' SymptomeOfMedikament. It also holds parameterized helpers that update, read and delete
' Leitsymptome, Symptome, favourite and folder data over the shared connection ConMed. Most
' methods open ConMed only when it is closed and close it only if they opened it. The deleteDouble
' methods likewise begin and finish their own transaction only when the caller passes none.
' Duplicate removal reads every row of a table, re-queries the rows sharing its key and keeps the
' first of them. For FavFolder and KoerperTeile it first repoints references, then marks the other
' rows deleted and hands the table to a helper that writes the deletions.
Option Explicit On

Imports System.Data.OleDb

Partial Public Class clsDBRepMDB
  Inherits dsRepMDB

#Region " Test Connection etc"


  ''' <summary>
  ''' Merges FavFolder rows that share ParentID and Name. Example: folders 5, 9 and 12 under parent
  ''' 3 are all named X; Favorites with FolderID 9 or 12 get FolderID 5, then rows 9 and 12 are
  ''' deleted. A transaction begun here is written back to the caller's ByRef dTrans.
  ''' </summary>
  Friend Function deleteDoubleFavFolder(Optional ByRef dTrans As OleDbTransaction = Nothing) As Integer
    gStatus = "clsDBRep.deleteDoubleFavFolder Start"

    Dim bcmsave As Boolean, bctsave As Boolean

    Dim dr As OleDbDataReader = Nothing


    Try
      ' State is a flag set, so the And test checks the Open bit. bcmsave records that this call
      ' opened ConMed and must close it in Finally.
      If (ConMed.State And ConnectionState.Open) <> ConnectionState.Open Then
        ConMed.Open()
        bcmsave = True
      End If
      ' bctsave marks the transaction as owned by this call, so only then is it committed or
      ' rolled back here.
      If dTrans Is Nothing Then
        dTrans = ConMed.BeginTransaction
        bctsave = True
      End If

      '' Search if there is a double
      dr = GetReader("Select * from FavFolder", System.Data.CommandBehavior.Default, dTrans)

      Dim drLoop As DataRow, drdouble As DataRow, dtFolder As DataTable
      Dim i As Integer
      While dr.Read
        ' A null ParentID needs IS NULL, because = NULL matches nothing in SQL, so top-level
        ' folders are grouped by Name alone.
        If Not IsDBNull(dr("ParentID")) Then
          ' The group is re-read inside the transaction for every reader row. Once a group has
          ' been merged, its later rows find a single match and are skipped.
          dtFolder = GetDataTable("Select * FROM FavFolder WHERE ParentID = " & _
            dr("ParentID") & " AND Name = " & Tools.MakeFitForQueryP(CStr(dr.Item("Name")), False), dTrans)
        Else
          dtFolder = GetDataTable("Select * FROM FavFolder WHERE ParentID IS NULL AND Name = " & _
            Tools.MakeFitForQueryP(CStr(dr("Name")), False), dTrans)
        End If
        If dtFolder.Rows.Count > 1 Then
          ' Row 0 is the survivor. Which row that is depends on the order the database returns,
          ' since the query has no ORDER BY.
          drLoop = dtFolder.Rows(0)
          For i = 1 To dtFolder.Rows.Count - 1
            drdouble = dtFolder.Rows(i)
            'Merge: update fav to folder saved
            ExecuteCommand("Update Favorites SET FolderID = " & drLoop("ID") & _
              " WHERE FolderID = " & drdouble("ID"), dTrans)
            dtFolder.Rows(i).Delete()
          Next

          ' Marking rows deleted only changes dtFolder; this call sends the DELETE statements,
          ' after every favourite of the group has been repointed.
          UpdateDTFavFolderDelete(dtFolder, dTrans)
        End If
      End While

      ' Only a transaction begun here is committed; a caller's transaction stays open for the
      ' caller to commit or roll back.
      If bctsave Then dTrans.Commit()
    Catch drerror As Exception
      If bctsave Then dTrans.Rollback()
      ' When this call owns the transaction, the rollback undoes the partial merge before the
      ' error is rethrown. With a caller's transaction, undoing it is left to the caller.
      Throw New System.ApplicationException("clsDBRep.deleteDoubleFavFolder Error", drerror)
    Finally
      ' The reader is closed before the connection it runs on.
      If Not dr Is Nothing Then
        dr.Close()
        dr = Nothing
      End If
      If bcmsave Then
        ConMed.Close()
      End If
    End Try


  End Function



#End Region

#Region " Verschiedene Updates insbes für Konvertierung"


  ''' <summary>
  ''' Merges KoerperTeile rows with equal Name. Symptome pointing at an extra row get the ID of the
  ''' first row, then the extras are marked deleted and passed to UpdateDTKT. Connection and
  ''' transaction ownership follow the same flags as in deleteDoubleFavFolder.
  ''' </summary>
  Friend Function deleteDoubleKT(Optional ByRef dTrans As OleDbTransaction = Nothing) As Integer
    gStatus = "clsDBRep.deleteDoubleKT Start"

    Dim bcmsave As Boolean, bctsave As Boolean
    Dim dr As OleDbDataReader = Nothing
    Try
      If (ConMed.State And ConnectionState.Open) <> ConnectionState.Open Then
        ConMed.Open()
        bcmsave = True
      End If
      If dTrans Is Nothing Then
        dTrans = ConMed.BeginTransaction
        bctsave = True
      End If

      '' Search if there is a double
      dr = GetReader("Select * from KoerperTeile", System.Data.CommandBehavior.Default, dTrans)
      Dim drLoop As DataRow, drdouble As DataRow, dtKT As DataTable
      Dim i As Integer
      While dr.Read
        ' There is no parent column here, so any two rows with the same Name, after
        ' Tools.MakeFitForQueryP, fall into one group.
        dtKT = GetDataTable("Select * FROM KoerperTeile WHERE Name = " & _
          Tools.MakeFitForQueryP(CStr(dr("Name")), False), dTrans)
        If dtKT.Rows.Count > 1 Then
          drLoop = dtKT.Rows(0)
          For i = 1 To dtKT.Rows.Count - 1
            drdouble = dtKT.Rows(i)
            'Merge: Update Symptome SET 
            ExecuteCommand("Update Symptome SET KoerperTeilID = " & drLoop("ID") & _
              " WHERE KoerperTeilID = " & drdouble("ID"), dTrans)
            drdouble.Delete()
          Next
          UpdateDTKT(dtKT, dTrans)
        End If
      End While

      If bctsave Then dTrans.Commit()
    Catch drerror As Exception
      If bctsave Then dTrans.Rollback()
      Throw New System.ApplicationException("clsDBRep.deleteDoubleKT Error", drerror)
    Finally
      ' Close is skipped when the reader is already closed.
      If Not dr Is Nothing AndAlso Not dr.IsClosed Then
        dr.Close()
        dr = Nothing
      End If
      If bcmsave Then
        ConMed.Close()
      End If
    End Try


  End Function


  ''' <summary>
  ''' Removes repeated LeitsymptomeOfMedikament rows that share the same MedikamentID and
  ''' LeitsymptomID, keeping the first. Example: rows 20 and 31 both hold MedikamentID 4 and
  ''' LeitsymptomID 8, so row 31 is deleted. No other table is updated before the deletion.
  ''' </summary>
  Friend Function deleteDoubleLSOM(Optional ByRef dTrans As OleDbTransaction = Nothing) As Integer
    gStatus = "clsDBRep.deleteDoubleLSOM Start"

    Dim bcmsave As Boolean, bctsave As Boolean
    Dim dr As OleDbDataReader = Nothing

    Try
      If (ConMed.State And ConnectionState.Open) <> ConnectionState.Open Then
        ConMed.Open()
        bcmsave = True
      End If
      If dTrans Is Nothing Then
        dTrans = ConMed.BeginTransaction
        bctsave = True
      End If

      '' Search if there is a double
      dr = GetReader("Select * from LeitsymptomeOfMedikament", System.Data.CommandBehavior.Default, dTrans)
      Dim drLoop As DataTable, i As Integer

      While dr.Read
        drLoop = GetDataTable("Select * FROM LeitsymptomeOfMedikament WHERE MedikamentID = " & _
         dr.Item("MedikamentID") & " AND LeitsymptomID = " & dr.Item("LeitsymptomID"), dTrans)

        If drLoop.Rows.Count > 1 Then
          For i = 1 To drLoop.Rows.Count - 1
            drLoop.Rows(i).Delete()
          Next
          UpdateDTLSOMDelete(drLoop, dTrans)
        End If
      End While

      If bctsave Then dTrans.Commit()
    Catch drerror As Exception
      If bctsave Then dTrans.Rollback()
      Throw New System.ApplicationException("clsDBRep.deleteDoubleLSOM Error", drerror)
    Finally
      If bctsave Then
        ' Unlike the other deleteDouble methods, a transaction begun here is cleared from the
        ' caller's ByRef variable after commit or rollback, so the caller gets Nothing back.
        dTrans = Nothing
      End If
      If Not dr Is Nothing Then
        dr.Close()
        dr = Nothing
      End If
      If bcmsave Then
        ConMed.Close()
      End If
    End Try

  End Function
  ''' <summary>
  ''' Does the same as deleteDoubleLSOM for SymptomeOfMedikament, keyed on MedikamentID and
  ''' SymptomID, and deletes through UpdateDTSOMDelete. A transaction begun here stays in the
  ''' caller's ByRef variable after commit or rollback.
  ''' </summary>
  Friend Function deleteDoubleSOM(Optional ByRef dTrans As OleDbTransaction = Nothing) As Integer
    gStatus = "clsDBRep.deleteDoubleSOM Start"

    Dim bcmsave As Boolean, bctsave As Boolean
    Dim dr As OleDbDataReader = Nothing
    Try
      If (ConMed.State And ConnectionState.Open) <> ConnectionState.Open Then
        ConMed.Open()
        bcmsave = True
      End If
      If dTrans Is Nothing Then
        dTrans = ConMed.BeginTransaction
        bctsave = True
      End If

      '' Search if there is a double
      dr = GetReader("Select * from SymptomeOfMedikament", System.Data.CommandBehavior.Default, dTrans)
      Dim drLoop As DataTable, i As Integer

      While dr.Read
        drLoop = GetDataTable("Select * FROM SymptomeOfMedikament WHERE MedikamentID = " & _
         dr.Item("MedikamentID") & " AND SymptomID = " & dr.Item("SymptomID"), dTrans)

        If drLoop.Rows.Count > 1 Then
          For i = 1 To drLoop.Rows.Count - 1
            drLoop.Rows(i).Delete()
          Next
          UpdateDTSOMDelete(drLoop, dTrans)
        End If
      End While

      If bctsave Then dTrans.Commit()
    Catch drerror As Exception
      If bctsave Then dTrans.Rollback()
      Throw New System.ApplicationException("clsDBRep.deleteDoubleSOM Error", drerror)
    Finally
      If Not dr Is Nothing Then
        dr.Close()
        dr = Nothing
      End If
      If bcmsave Then
        ConMed.Close()
      End If
    End Try

  End Function


  ''' <summary>
  ''' Sets the text of one Symptome row by ID and returns the affected row count. When KTID is
  ''' passed, the result of deletedoublesympt2(Text, KTID) is returned instead. Since DBNull.Value
  ''' is not Nothing, that call still runs for a KTID of 0 or DBNull and is skipped only when KTID
  ''' is omitted. dTrans is given to the update but not to deletedoublesympt2.
  ''' </summary>
  Friend Function UpdateSymptomText(ByVal ID As Integer, ByVal Text As String, _
    Optional ByVal KTID As Object = Nothing, Optional ByRef dTrans As OleDbTransaction = Nothing) As Integer
    Const Query As String = "Update Symptome set Symptome.text = ? where Id = ?"
    Dim cmd As OleDbCommand
    Dim bConnSave As Boolean
    gStatus = "clsDBRep.UpdateSymptomText Start"

    ' The IsDBNull test must come before CInt, which throws on DBNull; a KTID of 0 is turned into
    ' DBNull.Value.
    If Not IsNothing(KTID) AndAlso Not IsDBNull(KTID) AndAlso CInt(KTID) = 0 Then KTID = DBNull.Value
    gStatus = "clsDBRep.UpdateSymptomText Query " & Query

    Try
      cmd = New OleDbCommand(Query, ConMed)
      cmd.Transaction = dTrans
      ' OleDb binds ? placeholders by position, so Text has to be added before ID.
      cmd.Parameters.Add(New OleDbParameter("@Text", OleDbType.WChar, 255, _
        ParameterDirection.Input, False, 0, 0, _
       "Text", DataRowVersion.Current, Text))

      cmd.Parameters.Add(New OleDbParameter("@ID", OleDbType.Integer, 4, _
        ParameterDirection.Input, False, 0, 0, _
       "ID", DataRowVersion.Current, ID))

      If ConMed.State = ConnectionState.Closed Then
        ConMed.Open()
        bConnSave = True
      End If


      UpdateSymptomText = cmd.ExecuteNonQuery
      '' Check if double
      If Not KTID Is Nothing Then
        UpdateSymptomText = deletedoublesympt2 _
          (Text, KTID)
      End If

    Catch exCmd As Exception
      Throw New System.ApplicationException("clsDBRep.UpdateSymptomText Error!", exCmd)
    Finally
      cmd = Nothing
      If bConnSave Then ConMed.Close()
    End Try

  End Function

  ''' <summary>
  ''' Renames one Leitsymptome row. A Nothing or empty Name is refused before any SQL runs.
  ''' </summary>
  Friend Sub UpdateLSName(ByVal ID As Integer, ByVal Name As String, _
  Optional ByRef dTrans As OleDbTransaction = Nothing)

    Dim cmLS As New OleDbCommand("Update Leitsymptome set name = ? where ID = ?", ConMed)
    Dim bConnSave As Boolean
    Dim iRows As Integer

    Try
      If Name Is Nothing Then Throw New System.ApplicationException("Name is nothing!")
      If Name = "" Then Throw New System.ApplicationException("Name is empty!")

      cmLS.Parameters.Add(New OleDbParameter("@Name", OleDbType.WChar, 255, _
        ParameterDirection.Input, False, 0, 0, _
       "Name", DataRowVersion.Current, Name))

      cmLS.Parameters.Add(New OleDbParameter("@ID", OleDbType.Integer, 4, _
        ParameterDirection.Input, False, 0, 0, _
       "ID", DataRowVersion.Current, ID))

      cmLS.Transaction = dTrans

      If ConMed.State = ConnectionState.Closed Then
        ConMed.Open()
        bConnSave = True
      End If

      iRows = cmLS.ExecuteNonQuery
      ' Both checks throw inside the Try, so callers receive them as the inner exception of the
      ' wrapper. With several rows the update has already run, and without a caller's transaction
      ' it is not undone.
      If iRows = 0 Then Throw New System.ApplicationException("could not update LS " & ID)
      If iRows > 1 Then Throw New System.ApplicationException("Double ID " & ID)

    Catch exCmd As Exception
      Throw New System.ApplicationException("cldDBRep.UpdateLSName Error! ", exCmd)
    Finally
      cmLS = Nothing
      If bConnSave Then ConMed.Close()
    End Try

  End Sub

  ''' <summary>
  ''' Returns an open reader over the Leitsymptome rows with the given Name. With the default
  ''' CloseConnection, closing the reader also closes ConMed; with another behaviour, a connection
  ''' opened here stays open. The connection is closed here only when execution fails.
  ''' </summary>
  Friend Function GetReaderLSByName(ByVal strName As String, Optional ByVal CommandBehavior As _
    System.Data.CommandBehavior = System.Data.CommandBehavior.CloseConnection, _
    Optional ByRef dTrans As OleDbTransaction = Nothing) As OleDbDataReader

    Dim cmAdd As New OleDbCommand("Select * from Leitsymptome where Name = ?", ConMed)
    Dim bconnsave As Boolean

    Try
      cmAdd.Parameters.Add(New OleDbParameter("@Name", OleDbType.WChar, 255, _
        ParameterDirection.Input, False, 0, 0, _
        "Name", DataRowVersion.Current, strName))
      If ConMed.State = ConnectionState.Closed Then
        ConMed.Open()
        bconnsave = True
      End If
      cmAdd.Transaction = dTrans
      Return cmAdd.ExecuteReader(CommandBehavior)
    Catch exCmd As Exception
      If bconnsave Then ConMed.Close()
      Throw New System.ApplicationException("clsDBRep.GetReaderLSByName Error! ", exCmd)
    Finally
      cmAdd = Nothing
    End Try


  End Function

  ''' <summary>
  ''' Loads the Leitsymptome rows with the given Name into a new DataTable. ConMed is opened before
  ''' Fill, so Fill finds it open and leaves it so; Finally closes it only if this call opened it.
  ''' </summary>
  Friend Function GetDTLSByName(ByVal strName As String, Optional ByRef dTrans As OleDbTransaction = Nothing) As DataTable

    Dim cmAdd As New OleDbCommand("Select * from Leitsymptome where Name = ?", ConMed)
    Dim adAdd As New OleDbDataAdapter(cmAdd)
    Dim bconnsave As Boolean
    Dim dtData As DataTable

    Try
      cmAdd.Parameters.Add(New OleDbParameter("@Name", OleDbType.WChar, 255, _
        ParameterDirection.Input, False, 0, 0, _
        "Name", DataRowVersion.Current, strName))
      If ConMed.State = ConnectionState.Closed Then
        ConMed.Open()
        bconnsave = True
      End If

      dtData = New DataTable
      cmAdd.Transaction = dTrans
      adAdd.Fill(dtData)

      Return dtData
    Catch exCmd As Exception
      Throw New System.ApplicationException("clsDBRep.GetReaderLSByName Error! ", exCmd)
    Finally
      If bconnsave Then ConMed.Close()
      cmAdd = Nothing
      adAdd = Nothing
    End Try


  End Function

  ''' <summary>
  ''' Returns the LeitsymptomeOfMedikament rows for one LeitsymptomID in ascending MedikamentID
  ''' order. For example, LSID 8 yields its rows for MedikamentID 2, 5 and 9 in that order.
  ''' </summary>
  Friend Function GetDTLSOMByID(ByVal LSID As Integer, Optional ByRef dTrans As OleDbTransaction = Nothing) As DataTable

    Dim cmAdd As New OleDbCommand("Select * FROM LeitsymptomeOfMedikament " & _
    "WHERE LeitsymptomeOfMedikament.LeitsymptomID = ? ORDER BY MedikamentID ASC", ConMed)
    Dim adAdd As New OleDbDataAdapter(cmAdd)
    Dim bConnsave As Boolean
    Dim dtData As DataTable

    Try
      cmAdd.Parameters.Add(New OleDbParameter("@LSID", OleDbType.Integer, 4, _
        ParameterDirection.Input, False, 0, 0, _
        "LeitsymptomID", DataRowVersion.Current, LSID))
      If ConMed.State = ConnectionState.Closed Then
        ConMed.Open()
        bConnsave = True
      End If

      dtData = New DataTable
      cmAdd.Transaction = dTrans
      adAdd.Fill(dtData)

      Return dtData
    Catch exCmd As Exception
      Throw New System.ApplicationException("clsDBRep.GetReaderLSByName Error! ", exCmd)
    Finally
      If bConnsave Then ConMed.Close()
      cmAdd = Nothing
      adAdd = Nothing
    End Try


  End Function

  ''' <summary>
  ''' Writes the deletions in dt to LeitsymptomeOfMedikament, one DELETE by ID for each row in the
  ''' Deleted state. Only DeleteCommand is set, so dt must hold no added or modified rows, or Update
  ''' throws.
  ''' </summary>
  Friend Function UpdateDTLSOMDelete(ByRef dt As DataTable, Optional ByRef dTrans As OleDbTransaction = Nothing) As Boolean
    Dim cmAdd As New OleDbCommand("Delete * FROM LeitsymptomeOfMedikament " & _
      " WHERE LeitsymptomeOfMedikament.ID = ?", ConMed)
    Dim adAdd As New OleDbDataAdapter()
    Dim bConnsave As Boolean


    Try
      cmAdd.Parameters.Add(New OleDbParameter("@ID", OleDbType.Integer, 4, _
        ParameterDirection.Input, False, 0, 0, _
        "ID", DataRowVersion.Original, Nothing))
      adAdd.DeleteCommand = cmAdd
      cmAdd.Transaction = dTrans

      If ConMed.State = ConnectionState.Closed Then
        ConMed.Open()
        bConnsave = True
      End If
      adAdd.Update(dt)
    Catch exCmd As Exception
      Throw New System.ApplicationException("clsDBRep.GetReaderLSByName Error! ", exCmd)
    Finally
      If bConnsave Then ConMed.Close()
      cmAdd = Nothing
      adAdd = Nothing
    End Try


  End Function
  'Standard function to update LS
  Friend Function UpdateDTLSDelete(ByRef dtLS As DataTable, Optional ByRef dTrans As OleDbTransaction = Nothing) As Integer

    ' Uses the same delete-only Update as UpdateDTLSOMDelete, against Leitsymptome, so dtLS may
    ' contain only unchanged or deleted rows.
    Dim cmAdd As New OleDbCommand("Delete * from Leitsymptome where ID = ?", ConMed)
    Dim adAdd As New OleDbDataAdapter()
    Dim bConnsave As Boolean

    Try
      cmAdd.Parameters.Add(New OleDbParameter("@ID", OleDbType.Integer, 4, _
        ParameterDirection.Input, False, 0, 0, _
        "ID", DataRowVersion.Original, Nothing))

      If ConMed.State = ConnectionState.Closed Then
        ConMed.Open()
        bConnsave = True
      End If

      cmAdd.Transaction = dTrans

      adAdd.DeleteCommand = cmAdd
      adAdd.Update(dtLS)

    Catch exCmd As Exception
      Throw New System.ApplicationException("clsDBRep.UpdateDTLS Error! ", exCmd)
    Finally
      If bConnsave Then ConMed.Close()
      adAdd = Nothing
      cmAdd = Nothing
    End Try


  End Function

  Friend Function UpdateDTFavDelete(ByRef dt As DataTable, Optional ByRef dTrans As OleDbTransaction = Nothing) As Integer

    ' Works like UpdateDTLSOMDelete for Favorites, but accepts the changes in dt on success. On
    ' failure, RejectChanges restores the rows of dt whose deletion had not yet been accepted.
    Dim cmAdd As New OleDbCommand("Delete * from Favorites where ID = ?", ConMed)
    Dim adAdd As New OleDbDataAdapter()
    Dim bConnsave As Boolean

    Try
      cmAdd.Parameters.Add(New OleDbParameter("@ID", OleDbType.Integer, 4, _
        ParameterDirection.Input, False, 0, 0, _
        "ID", DataRowVersion.Original, Nothing))

      If ConMed.State = ConnectionState.Closed Then
        ConMed.Open()
        bConnsave = True
      End If

      cmAdd.Transaction = dTrans
      adAdd.DeleteCommand = cmAdd
      adAdd.Update(dt)
      dt.AcceptChanges()
    Catch exCmd As Exception
      dt.RejectChanges()
      Throw New System.ApplicationException("clsDBRep.UpdateDTFav Error! ", exCmd)
    Finally
      If bConnsave Then ConMed.Close()
      adAdd = Nothing
      cmAdd = Nothing
    End Try


  End Function

  ''' <summary>
  ''' Renames a folder in the in-memory FavFolder table only; nothing is written to the database
  ''' here. An ID missing from the table leaves drFolder Nothing, and the assignment throws a
  ''' NullReferenceException.
  ''' </summary>
  Friend Sub UpdateFolder(ByVal FolderID As Integer, ByVal strNew As String)
    Dim drFolder As dsRepMDB.FavFolderRow

    drFolder = FavFolder.FindByID(FolderID)
    drFolder.Name = strNew
  End Sub

  'Update fav: set row delete state.
  Friend Sub DeleteFolder(ByVal FolderID As Integer)
    Dim drFolder As dsRepMDB.FavFolderRow

    ' An unknown ID returns Nothing and Delete throws. A loaded row is only marked deleted, while
    ' a row still in the Added state is removed outright.
    drFolder = FavFolder.FindByID(FolderID)
    drFolder.Delete()
  End Sub
  'Update fav: set row delete state.
  Friend Sub DeleteFavorite(ByVal FavID As Integer)
    Dim drFav As dsRepMDB.FavoritesRow

    ' Follows the same rules as DeleteFolder, applied to the in-memory Favorites table.
    drFav = Favorites.FindByID(FavID)
    drFav.Delete()
  End Sub

  ''' <summary>
  ''' Applies the delete-and-accept pattern of UpdateDTFavDelete to FavFolder. deleteDoubleFavFolder
  ''' calls it within its transaction to remove merged folders.
  ''' </summary>
  Friend Function UpdateDTFavFolderDelete(ByRef dt As DataTable, Optional ByRef dTrans As OleDbTransaction = Nothing) As Integer

    Dim cmAdd As New OleDbCommand("Delete * from FavFolder where ID = ?", ConMed)
    Dim adAdd As New OleDbDataAdapter()
    Dim bConnsave As Boolean

    Try
      cmAdd.Parameters.Add(New OleDbParameter("@ID", OleDbType.Integer, 4, _
        ParameterDirection.Input, False, 0, 0, _
        "ID", DataRowVersion.Original, Nothing))

      If ConMed.State = ConnectionState.Closed Then
        ConMed.Open()
        bConnsave = True
      End If

      cmAdd.Transaction = dTrans
      adAdd.DeleteCommand = cmAdd
      adAdd.Update(dt)
      dt.AcceptChanges()
    Catch exCmd As Exception
      dt.RejectChanges()
      Throw New System.ApplicationException("clsDBRep.UpdateDTFavFolder Error! ", exCmd)
    Finally
      If bConnsave Then ConMed.Close()
      adAdd = Nothing
      cmAdd = Nothing
    End Try


  End Function

  ''' <summary>
  ''' Moves every LeitsymptomeOfMedikament row from LeitsymptomID OldID to NewID and returns how
  ''' many changed. For example, OldID 7 and NewID 3 turn three rows for 7 into rows for 3. A
  ''' MedikamentID that had both IDs then holds the same pair twice, which is the case
  ''' deleteDoubleLSOM removes.
  ''' </summary>
  Friend Function updateLSOMLSID(ByVal NewID As Integer, ByVal OldID As Integer, _
    Optional ByRef dTrans As OleDbTransaction = Nothing) As Integer

    Dim cmd As New OleDbCommand("Update LeitSymptomeofMedikament set LeitsymptomID = ? where LeitsymptomID = ?", _
      ConMed)
    Dim bConnsave As Boolean
    Try
      ' NewID must be added first, because it fills the SET placeholder and OldID fills the WHERE
      ' placeholder.
      cmd.Parameters.Add(New OleDbParameter("@NewID", OleDbType.Integer, 4, _
        ParameterDirection.Input, False, 0, 0, _
       "LeitsymptomID", DataRowVersion.Current, NewID))

      cmd.Parameters.Add(New OleDbParameter("@OldID", OleDbType.Integer, 4, _
        ParameterDirection.Input, False, 0, 0, _
       "LeitsymptomID", DataRowVersion.Current, OldID))
      cmd.Transaction = dTrans

      If ConMed.State = ConnectionState.Closed Then
        ConMed.Open()
        bConnsave = True
      End If

      Return cmd.ExecuteNonQuery
    Catch exCmd As Exception
      Throw New System.ApplicationException("clsDBRep.updateLSOMLSID Error!", exCmd)
    Finally
      cmd = Nothing
      If bConnsave Then ConMed.Close()
    End Try

  End Function

  Friend Function GetReaderLSOMByLSID(ByVal ID As Integer, _
    Optional ByVal CommandBehavior As System.Data.CommandBehavior = System.Data.CommandBehavior.CloseConnection, _
    Optional ByRef dTrans As OleDbTransaction = Nothing) As OleDbDataReader
    ' ConMed is opened if closed but not recorded, so it is closed only through the reader's
    ' default CloseConnection behaviour. On failure, the connection is left as it is.
    Dim cmd As New OleDbCommand("Select * FROM LeitsymptomeOFMedikament WHERE LeitsymptomID = ?", ConMed)
    Try
      cmd.Parameters.Add(New OleDbParameter("@ID", OleDbType.Integer, 4, _
        ParameterDirection.Input, False, 0, 0, _
       "LeitsymptomID", DataRowVersion.Current, ID))
      cmd.Transaction = dTrans

      If ConMed.State = ConnectionState.Closed Then
        ConMed.Open()
      End If
      Return cmd.ExecuteReader(CommandBehavior)
    Catch exCmd As Exception
      Throw New System.ApplicationException("clsDBRep.GetReaderLSOMByLSID", exCmd)
    Finally
      cmd = Nothing
    End Try
  End Function


  Friend Function GetDataReaderLSOMBySymptID(ByVal SymptID As Integer, _
    Optional ByVal commandBehavior As System.Data.CommandBehavior = System.Data.CommandBehavior.CloseConnection, _
    Optional ByRef dTrans As OleDbTransaction = Nothing) As OleDbDataReader

    ' Reads SymptomeOfMedikament rows for one SymptomID, with the same connection handling as
    ' GetReaderLSOMByLSID.
    Dim cmd As New OleDbCommand("Select * FROM SymptomeOfMedikament where SymptomID = ?", _
      ConMed)
    Try
      cmd.Parameters.Add(New OleDbParameter("@ID", OleDbType.Integer, 4, _
        ParameterDirection.Input, False, 0, 0, _
       "SymptomID", DataRowVersion.Current, SymptID))
      cmd.Transaction = dTrans
      If ConMed.State = ConnectionState.Closed Then
        ConMed.Open()
      End If
      Return cmd.ExecuteReader(commandBehavior)
    Catch exCmd As Exception
      Throw New System.ApplicationException("cldDBRep.GetDataReaderLSOMBySymptID Error!", exCmd)
    Finally
      cmd = Nothing
    End Try
  End Function

#End Region

End Class
