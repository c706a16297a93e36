' Wraps one SQLite connection, ConMed, and the typed tables of the inherited dataset with helpers
' that hand out new IDs, find or add rows in memory, run direct SQL inside an optional
' transaction, remove or null out orphaned references, and return tables or open readers. Each
' method that touches the database opens ConMed only when it is not already open. Apart from the
' two reader methods, each closes it again only if it opened it, so a caller can keep the
' connection open across several calls or a transaction. The two ID helpers shown return the
' highest stored ID, or a running counter once its backing field holds 0 or more. The insert
' helpers here add 1 to such a result themselves. Failures are rethrown wrapped in
' ApplicationException, or in InsertSymptomError for the database InsertSymptom.
Imports System.Data.SQLite
Partial Public Class clsDBRep
    Inherits dsRep
    Public Const Name As String = "clsDBRep"
    ''' <summary>
    ''' Connection shared by every database method of the class. Its open state is left as each
    ''' method found it, except that a reader returned by GetReader or GetReaderLSByMedID can take
    ''' over closing it.
    ''' </summary>
    Friend WithEvents ConMed As SQLiteConnection
    Friend WithEvents dsRep As DataSet
    ''' <summary>
    ''' Commands for UpdateDTKT, built there on first need and given the current transaction on
    ''' every call.
    ''' </summary>
    Dim InsertTermCmd As SQLiteCommand
    Dim UpdateTermCmd As SQLiteCommand
    Dim DeleteTermCMD As SQLiteCommand
    ''' <summary>
    ''' Returns either the next value of the _MGID counter or MAX(ID) of Bedeutungen. While _MGID is
    ''' 0 or more, each call hands out the current value and increments it, so a counter set to 10
    ''' yields 10, 11, 12 without touching the database. Otherwise the stored maximum itself is
    ''' returned, not maximum plus one, and the counter is not seeded from it.
    ''' </summary>
    Friend Function getMaxMeaningID(Optional ByRef dTrans As SQLiteTransaction = Nothing) As Integer
        If _MGID >= 0 Then
            Dim CurID As Integer = _MGID
            _MGID += 1
            Return CurID
        End If
        Dim ConWasClosed As Boolean
        Dim cmdMaxID As SQLiteCommand
        Try
            cmdMaxID = New SQLiteCommand("Select MAX(ID) AS MaxID FROM Bedeutungen", Me.ConMed)
            ' Tests the Open flag bitwise. The connection is closed in Finally only when it was
            ' opened here, so a caller's open connection and transaction survive the call.
            If (Me.ConMed.State And ConnectionState.Open) <> ConnectionState.Open Then
                Me.ConMed.Open()
                ConWasClosed = True
            End If

            ' Assigning the caller's transaction makes the query run as part of it rather than as
            ' a separate statement.
            cmdMaxID.Transaction = dTrans
            Dim oMaxID As Object = cmdMaxID.ExecuteScalar
            ' MAX over an empty table gives NULL, which becomes 1 here. A caller adding 1
            ' therefore gets 2 as the first ID.
            Dim MaxID As Integer = If(IsDBNull(oMaxID), 1, CInt(oMaxID))
            Return MaxID
        Catch ex As Exception
            Throw New ApplicationException("clsDBRep.getMaxLSID Error ", ex)
        Finally
            If cmdMaxID IsNot Nothing Then cmdMaxID.Dispose()
            If ConWasClosed Then Me.ConMed.Close()
            cmdMaxID = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Runs a query expected to yield one integer and converts the first column of the first row
    ''' with CInt. It checks for the Closed state exactly rather than testing the Open flag. A query
    ''' with no rows makes ExecuteScalar return Nothing, which CInt turns into 0. A NULL value
    ''' cannot be converted and surfaces as the wrapped ApplicationException.
    ''' </summary>
    Friend Function ExecuteScalarInt(ByVal qry As String, Optional ByRef dTrans As SQLiteTransaction = Nothing) As Integer
        Dim boolClosed As Boolean
        Dim cmdSc As SQLiteCommand
        Try
            cmdSc = New SQLiteCommand(qry, Me.ConMed)
            If Me.ConMed.State = ConnectionState.Closed Then
                Me.ConMed.Open()
                boolClosed = True
            End If
            cmdSc.Transaction = dTrans
            Dim res As Integer
            res = CInt(cmdSc.ExecuteScalar())
            Return res
        Catch ex As Exception
            Throw New ApplicationException("clsDBRep.ExecuteScalarInt Error!", ex)
        Finally
            If cmdSc IsNot Nothing Then cmdSc.Dispose()
            If boolClosed Then Me.ConMed.Close()
            cmdSc = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Deletes no rows: it sets ParentID to NULL for folders whose parent folder no longer exists,
    ''' so they stop referencing it. Rows whose ParentID is already NULL are excluded explicitly.
    ''' Returns the number of rows changed.
    ''' </summary>
    Friend Function DeleteFavFolderNotInFavFolder() As Integer
        Return ExecuteCommand("Update FavFolder Set ParentID = Null where (ParentID NOT IN(SELECT ID FROM FavFolder)) AND Not (ParentID IS NULL)")
    End Function
    ''' <summary>
    ''' Orphan cleanup that removes symptom links whose medicine row is gone and returns the count
    ''' removed. Rows with a NULL MedikamentID are kept, because NULL NOT IN (...) is never true in
    ''' SQL.
    ''' </summary>
    Friend Function DeleteSOMNotInMed() As Integer
        Return ExecuteCommand("DELETE FROM SymptomeOfMedikament WHERE (MedikamentID NOT IN(SELECT ID FROM Medikamente))")
    End Function
    ''' <summary>
    ''' Same cleanup for LeitsymptomeOfMedikament rows whose medicine is gone.
    ''' </summary>
    Friend Function DeleteLSOMNotInMed() As Integer
        Return ExecuteCommand("DELETE FROM LeitsymptomeOfMedikament WHERE (MedikamentID NOT IN(SELECT ID FROM Medikamente))")
    End Function
    ''' <summary>
    ''' Removes favorites whose MedID no longer exists in Medikamente. Favorites with a NULL MedID
    ''' stay.
    ''' </summary>
    Friend Function DeleteFavoritesNotInMed() As Integer
        Return ExecuteCommand("DELETE FROM Favorites WHERE (MedID NOT IN(SELECT ID FROM Medikamente))")
    End Function
    ''' <summary>
    ''' Keeps the symptom itself but clears a KoerperTeilID that points to a missing KoerperTeile
    ''' row. Returns the count of changed rows.
    ''' </summary>
    Friend Function SetSymptomeNullNotInKT() As Integer
        Return ExecuteCommand("UPDATE Symptome SET KoerperTeilID = NULL WHERE (KoerperTeilID NOT IN(SELECT ID FROM KoerperTeile))")
    End Function
    ''' <summary>
    ''' Removes LeitsymptomeOfMedikament rows whose LeitsymptomID no longer exists in Leitsymptome.
    ''' </summary>
    Friend Function DeleteLSOMNotInLS() As Integer
        Return ExecuteCommand("DELETE FROM LeitsymptomeOfMedikament WHERE (LeitsymptomID NOT IN(SELECT ID FROM Leitsymptome))")
    End Function

    ''' <summary>
    ''' Removes SymptomeOfMedikament rows whose SymptomID no longer exists. Together with
    ''' DeleteSOMNotInMed, no link is left whose referenced symptom or medicine row is missing.
    ''' </summary>
    Friend Function DeleteSOMNotInSympt() As Integer
        Return ExecuteCommand("DELETE FROM SymptomeOfMedikament WHERE (SymptomID NOT IN(SELECT ID FROM Symptome))")
    End Function

    ''' <summary>
    ''' Runs any non-query statement, optionally inside the caller's transaction, and returns the
    ''' affected-row count from ExecuteNonQuery. The cleanup methods above call it without a
    ''' transaction.
    ''' </summary>
    Friend Function ExecuteCommand(ByVal qry As String, Optional ByRef dTrans As SQLiteTransaction = Nothing) As Integer
        Dim boolClosed As Boolean
        Dim Cmd As SQLiteCommand
        Try
            Cmd = New SQLiteCommand(qry, Me.ConMed)
            If Me.ConMed.State = ConnectionState.Closed Then
                Me.ConMed.Open()
                boolClosed = True
            End If
            Cmd.Transaction = dTrans
            Return Cmd.ExecuteNonQuery
        Catch ex As Exception
            Throw New ApplicationException("clsDBRep.ExecuteCommand Error!", ex)
        Finally
            If Cmd IsNot Nothing Then Cmd.Dispose()
            If boolClosed Then Me.ConMed.Close()
            Cmd = Nothing
        End Try
    End Function
    ''' <summary>
    ''' Same counter-or-maximum scheme as getMaxMeaningID, but for FavFolder and driven by
    ''' _FavFolderID, which the FavFolderID setter writes. It takes no transaction argument, so no
    ''' transaction is assigned to its command.
    ''' </summary>
    Friend Function getMaxFavFolderID() As Integer
        If _FavFolderID >= 0 Then
            Dim CurID As Integer = _FavFolderID
            _FavFolderID += 1
            Return CurID
        End If
        Dim ConWasClosed As Boolean
        Dim cmdMaxID As SQLiteCommand
        Try
            cmdMaxID = New SQLiteCommand("Select MAX(ID) AS MaxID FROM FavFolder", Me.ConMed)
            If (Me.ConMed.State And ConnectionState.Open) <> ConnectionState.Open Then
                Me.ConMed.Open()
                ConWasClosed = True
            End If

            Dim oMaxID As Object = cmdMaxID.ExecuteScalar
            Dim MaxID As Integer = If(IsDBNull(oMaxID), 1, CInt(oMaxID))
            Return MaxID
        Catch ex As Exception
            Throw New ApplicationException("clsDBRep.getMaxFavFolderID Error", ex)
        Finally
            If cmdMaxID IsNot Nothing Then cmdMaxID.Dispose()
            If ConWasClosed Then Me.ConMed.Close()
            cmdMaxID = Nothing
        End Try

    End Function


    ''' <summary>
    ''' Reading does not return the stored _MedID: it calls getMaxMedID each time. Writing only
    ''' stores the value in _MedID.
    ''' </summary>
    Public Property MedID() As Integer
        Get
            Return getMaxMedID(Nothing)
        End Get
        Set(ByVal value As Integer)
            _MedID = value
        End Set
    End Property

    Public Property SympID() As Integer
        Get
            Return getMaxSymptID(Nothing)
        End Get
        Set(ByVal value As Integer)
            _SympID = value
        End Set
    End Property

    Public Property SOMID() As Integer
        Get
            Return getMaxSOMID(Nothing)
        End Get
        Set(ByVal value As Integer)
            _SOMID = value
        End Set
    End Property

    ''' <summary>
    ''' Same split as MedID: the getter asks getMaxLSID, and the setter writes _LSID.
    ''' </summary>
    Public Property LSID() As Integer
        Get
            Dim rint As Integer = getMaxLSID(Nothing)
            Return rint
        End Get
        Set(ByVal value As Integer)
            _LSID = value
        End Set
    End Property

    Public Property LSOMID() As Integer
        Get
            Return getMaxLSOMID(Nothing)
        End Get
        Set(ByVal value As Integer)
            _LSOMID = value
        End Set
    End Property
    Public Property KTID() As Integer
        Get
            Return getMaxKTID(Nothing)
        End Get
        Set(ByVal value As Integer)
            _KTID = value
        End Set
    End Property
    ''' <summary>
    ''' Writing a value of 0 or more switches getMaxFavFolderID to counter mode. After setting 20,
    ''' reads return 20, 21, 22, so each read changes state. Writing a negative value makes reads
    ''' query the database again.
    ''' </summary>
    Public Property FavFolderID() As Integer
        Get
            Return getMaxFavFolderID()
        End Get
        Set(ByVal value As Integer)
            _FavFolderID = value
        End Set
    End Property
    Public Property FavID() As Integer
        Get
            Return getMaxFavID(Nothing)
        End Get
        Set(ByVal value As Integer)
            _FavID = value
        End Set
    End Property

    ''' <summary>
    ''' Find-or-add on the in-memory Leitsymptome table only; nothing is written to the database
    ''' here. GetUpperBound(0) is 0 for exactly one match and -1 for none. Any higher value means
    ''' duplicates, which are rejected.
    ''' </summary>
    Friend Function AddLeitsymptom(ByVal Name As String) As LeitsymptomeRow
        gStatus = "clsDBRep.AddLeitsymptom Start"
        Dim LSRows() As LeitsymptomeRow = CType(Leitsymptome.Select("Name = " & Tools.MakeFitForQueryP(Name, False)), LeitsymptomeRow())
        Select Case LSRows.GetUpperBound(0)
            Case 0
                Return LSRows(0)
            Case -1
                Dim LSRow As LeitsymptomeRow
                ' The new ID is getMaxLSID plus 1. The row joins the table with state Added.
                LSRow = Leitsymptome.AddLeitsymptomeRow(getMaxLSID(Nothing) + 1, Name)
                Return LSRow
            Case Else
                Throw New ApplicationException("clsDBRep.AddLeitsymptom ERROR! LS " & Name & " double!")
        End Select
    End Function
    ''' <summary>
    ''' Find-or-insert against the database: looks up a symptom with the same text and KoerperTeilID
    ''' and inserts a row through the data adapter only when none exists. Returns the existing or
    ''' new ID. A KTID of 0 and a KTID of DBNull both mean no KoerperTeilID, so both find the same
    ''' row. When several rows match, the first is returned without error, unlike the in-memory
    ''' overload.
    ''' </summary>
    Friend Function InsertSymptom(ByVal SympText As String, ByVal KTID As Object, Optional ByVal dTrans As SQLiteTransaction = Nothing) As Integer
        Dim ConWasClosed As Boolean
        Dim dadapt As SQLiteDataAdapter
        Dim drow As DataRow
        Dim dset As DataSet
        Dim dTab As DataTable
        Dim msg As String = ""
        Try
            If (ConMed.State And ConnectionState.Open) <> ConnectionState.Open Then
                ConMed.Open()
                ConWasClosed = True
            End If
            Dim SympText_q As String
            ' The escaped text is used only in the SELECT. The new row stores the raw SympText,
            ' because the INSERT goes through parameters.
            SympText_q = Tools.MakeFitForQuery(SympText, True)

            ' KTID is passed ByVal, so replacing 0 with DBNull here does not reach the caller.
            If Not IsDBNull(KTID) Then
                If CInt(KTID) = 0 Then KTID = DBNull.Value
            End If

            If Not IsDBNull(KTID) Then
                msg = "Select * FROM Symptome WHERE Text = '" & SympText_q & "' AND KoerperTeilID = " & CInt(KTID)
            Else
                msg = "Select * FROM Symptome WHERE Text = '" & SympText_q & "' AND KoerperTeilID IS NULL"
            End If
            dset = New DataSet
            dadapt = New SQLiteDataAdapter(msg, ConMed)
            dadapt.SelectCommand.Transaction = dTrans ' wichtig! sonst prob mit locking db.
            ' AddWithKey brings the primary key of Symptome into the filled table along with the
            ' columns.
            dadapt.MissingSchemaAction = MissingSchemaAction.AddWithKey
            Dim IDCmd As SQLiteCommand
            Dim param As SQLiteParameter
            ' The ? placeholders are positional, so the parameters must be added in the column
            ' order ID, Text, KoerperTeilID. During dadapt.Update each parameter is filled from
            ' its source column.
            IDCmd = New SQLiteCommand("INSERT INTO `Symptome` (`ID`,`Text`, `KoerperTeilID`) VALUES ( ?, ?, ?)", ConMed)
            param = IDCmd.Parameters.Add("@ID", DbType.Int32, 4, "ID")
            param.Direction = ParameterDirection.Input
            param = IDCmd.Parameters.Add("@Text", DbType.StringFixedLength, 255, "Text")
            param.Direction = ParameterDirection.Input
            param = IDCmd.Parameters.Add("@KoerperTeilID", DbType.Int32, 4, "KoerperTeilID")
            param.Direction = ParameterDirection.Input
            param.IsNullable = True
            IDCmd.Transaction = dTrans
            dadapt.InsertCommand = IDCmd
            dadapt.Fill(dset, "Symptome")
            dTab = dset.Tables("Symptome")
            ' When nothing matches, a new row is added to the local table and dadapt.Update sends
            ' it through IDCmd. The ID is the symptom maximum plus 1, read inside the same
            ' transaction.
            If dTab.Rows.Count = 0 Then
                drow = dTab.NewRow
                Dim NewID As Integer = getMaxSymptID(dTrans) + 1
                drow("ID") = NewID
                drow("Text") = SympText
                drow("KoerperTeilID") = KTID
                dTab.Rows.Add(drow)
                dadapt.Update(dTab)
            Else
                drow = dTab.Rows(0)
            End If
            Return CInt(drow("ID"))
        Catch ex As Exception
            ' gStatus records the error text before the exception is rethrown as
            ' InsertSymptomError.
            gStatus = "clsDBRep.InsertSymptom Error: " & MakeErrText(ex, "")
            Throw New InsertSymptomError("clsDBRep.Insertsymptom Error!", ex)
        Finally
            If ConWasClosed Then Me.ConMed.Close()
            dset = Nothing
            dadapt = Nothing
            dTab = Nothing
            drow = Nothing
        End Try
    End Function

    ''' <summary>
    ''' In-memory counterpart of the method above; the database is not touched. It trims the text
    ''' and matches it against the loaded Symptome table, where a KTRow of Nothing means
    ''' KoerperTeilID IS NULL. Returns the single match, adds a row with the next ID when none is
    ''' found, and throws on duplicates.
    ''' </summary>
    Friend Function InsertSymptom(ByVal SympText As String, ByRef KTRow As KoerperTeileRow) As SymptomeRow
        SympText = SympText.Trim
        Dim SymptomRows() As SymptomeRow
        If KTRow Is Nothing Then
            SymptomRows = CType(Symptome.Select("Text = " & Tools.MakeFitForQueryP(SympText, False) & " AND KoerperTeilID IS NULL"), SymptomeRow())
        Else
            SymptomRows = CType(Symptome.Select("Text = " & Tools.MakeFitForQueryP(SympText, False) & " AND KoerperTeilID = " & KTRow.ID), SymptomeRow())
        End If
        Select Case SymptomRows.GetUpperBound(0)
            Case 0 : Return SymptomRows(0)
            Case -1 : Return Symptome.AddSymptomeRow(getMaxSymptID(Nothing) + 1, SympText, KTRow)
            Case Else : Throw New ApplicationException("Symptom " & SympText & " double!")
        End Select
    End Function


    ''' <summary>
    ''' Writes the pending inserts, updates and deletes of a KoerperTeile table through a data
    ''' adapter whose three commands come from the class fields. The empty select text is never run;
    ''' only the change commands are used. On success the table's changes are accepted. On any error
    ''' dt.RejectChanges is called and the exception is rethrown; the transaction is left to the
    ''' caller.
    ''' </summary>
    Friend Sub UpdateDTKT(ByRef dt As DataTable, Optional ByRef dTrans As SQLiteTransaction = Nothing)
        Dim ConWasClosed As Boolean
        Dim dAdapt As SQLiteDataAdapter
        Dim param As SQLiteParameter
        Dim Msg As String = ""
        Try
            dAdapt = New SQLiteDataAdapter("", Me.ConMed)
            If InsertTermCmd Is Nothing Then
                ' Insert
                InsertTermCmd = New SQLiteCommand("INSERT INTO `KoerperTeile` (`ID`,`Name`) VALUES ( ?, ?)", Me.ConMed)
                param = InsertTermCmd.Parameters.Add("@ID", DbType.Int32, 4, "ID")
                param.Direction = ParameterDirection.Input
                ' Inserts read the Current row values.
                param.SourceVersion = DataRowVersion.Current
                param = InsertTermCmd.Parameters.Add("@Name", DbType.StringFixedLength, 255, "Name")
                param.Direction = ParameterDirection.Input
                param.SourceVersion = DataRowVersion.Current
            End If
            InsertTermCmd.Transaction = dTrans
            dAdapt.InsertCommand = InsertTermCmd
            If UpdateTermCmd Is Nothing Then
                ' Update
                UpdateTermCmd = New SQLiteCommand("UPDATE KoerperTeile SET Name = ? WHERE (ID = ?)", Me.ConMed)
                ' Name fills the first ? and ID the second. ID reads the Original version, so a
                ' row whose ID was edited in memory is still matched by the ID stored in the
                ' database.
                UpdateTermCmd.Parameters.Add( _
                    New SQLiteParameter("@Name", DbType.StringFixedLength, 255, System.Data.ParameterDirection.Input, _
                    False, CType(0, Byte), CType(0, Byte), "Name", System.Data.DataRowVersion.Current, Nothing))
                UpdateTermCmd.Parameters.Add( _
                    New SQLiteParameter("@ID", DbType.Int32, 4, System.Data.ParameterDirection.Input, _
                    False, CType(0, Byte), CType(0, Byte), "ID", System.Data.DataRowVersion.Original, Nothing))
            End If
            UpdateTermCmd.Transaction = dTrans
            dAdapt.UpdateCommand = UpdateTermCmd
            If DeleteTermCMD Is Nothing Then
                ' Deleted rows carry only Original values, so the delete parameter reads that
                ' version.
                DeleteTermCMD = New SQLiteCommand("Delete FROM KoerperTeile WHERE (ID = ?)", Me.ConMed)
                DeleteTermCMD.Parameters.Add( _
                    New SQLiteParameter("@ID", DbType.Int32, 4, ParameterDirection.Input, _
                    False, CType(0, Byte), CType(0, Byte), "ID", DataRowVersion.Original, Nothing))
            End If
            DeleteTermCMD.Transaction = dTrans
            dAdapt.DeleteCommand = DeleteTermCMD

            ' The connection is opened only after the commands are prepared, just before Update,
            ' and is closed in Finally only if it was opened here.
            If (Me.ConMed.State And ConnectionState.Open) <> ConnectionState.Open Then
                Me.ConMed.Open()
                ConWasClosed = True
            End If
            dAdapt.Update(dt)
            ' AcceptChanges marks every row unchanged, so a later call does not send the same
            ' changes again.
            dt.AcceptChanges()
        Catch ex As Exception
            dt.RejectChanges()
            Throw New ApplicationException("clsDBRep.UpdateDTKT! ", ex)
        Finally
            If ConWasClosed Then Me.ConMed.Close()
            ' Only the insert and update commands are cleared, so those two are rebuilt on the
            ' next call. DeleteTermCMD stays cached, and only its Transaction is reassigned.
            UpdateTermCmd = Nothing
            InsertTermCmd = Nothing
            dAdapt = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Marks a SymptomeOFMedikament row as deleted in the in-memory table; nothing is sent to the
    ''' database here. When SOMRow is not supplied, it is looked up by symptom and medicine ID and,
    ''' being ByRef, handed back to the caller. With no matching row, the (0) index throws.
    ''' </summary>
    Friend Sub DeleteSymptomFromSOM(ByRef SymptomRow As SymptomeRow, ByRef MedRow As MedikamenteRow, Optional ByRef SOMRow As SymptomeOFMedikamentRow = Nothing)
        gStatus = "clsDBRep.DeleteSymptomFromSOM Start"
        Dim qry As String = ""
        If SOMRow Is Nothing Then
            qry = "SymptomID = " & SymptomRow.ID & " and MedikamentID = " & MedRow.ID
            SOMRow = CType(SymptomeOFMedikament.Select(qry)(0), SymptomeOFMedikamentRow)
        End If
        SOMRow.Delete()
    End Sub

    ''' <summary>
    ''' Deletes one symptom row directly in the database by ID and returns the affected count, which
    ''' is 0 when no such ID exists. Because gStatus is set before execution and updated only
    ''' afterwards, a failure leaves the query text in it. Link rows in SymptomeOfMedikament are not
    ''' touched; DeleteSOMNotInSympt removes such orphans.
    ''' </summary>
    Friend Function DeleteSymptom(ByRef ID As Integer, Optional ByRef dTrans As SQLiteTransaction = Nothing) As Integer
        Dim ConWasClosed As Boolean
        gStatus = "clsDBRep.DeleteteSymptom Start"
        Dim qry As String = ""
        qry = "Delete From Symptome where ID = " & ID
        gStatus = "clsDBRep.DeleteteSymptom ExecuteCommand " & qry
        Dim Cmd As New SQLiteCommand(qry, Me.ConMed)
        Dim cAff As Integer
        Try
            Cmd.Transaction = dTrans
            If (ConMed.State And ConnectionState.Open) <> ConnectionState.Open Then
                ConMed.Open()
                ConWasClosed = True
            End If
            cAff = Cmd.ExecuteNonQuery
        Catch ex As Exception
            Throw New ApplicationException("clsDBRep.DeleteSymptom: " & ex.Message, ex)
        Finally
            If ConWasClosed Then Me.ConMed.Close()
            Cmd = Nothing
        End Try
        gStatus = "clsDBRep.DeleteteSymptom Finished"
        Return cAff
    End Function

    ''' <summary>
    ''' Loads the favorites of one folder from the database into a new table. FolderID 0 stands for
    ''' favorites stored with FolderID NULL. The connection is opened before the Try, so a failure
    ''' to open is not wrapped. The rethrown exception carries the original message in its text and
    ''' passes ex.InnerException as its inner exception.
    ''' </summary>
    Friend Function GetFavoritesOfFolder(ByVal FolderID As Integer) As DataTable
        Dim boolWasClosed As Boolean
        If (Me.ConMed.State And ConnectionState.Open) <> ConnectionState.Open Then
            Me.ConMed.Open()
            boolWasClosed = True
        End If
        Dim Qry As String = ""
        If FolderID = 0 Then
            Qry = "Select * from Favorites where FolderID IS Null"
        Else
            Qry = "Select * from Favorites where FolderID = " & FolderID
        End If
        Try
            Dim dset As New DataSet
            Dim dadapt As New SQLiteDataAdapter(Qry, Me.ConMed)
            dadapt.Fill(dset, "Favorites")
            Dim dTab As DataTable
            dTab = dset.Tables("Favorites")
            Return dTab
        Catch ex As Exception
            Throw New ApplicationException("clsDBRep.GetFavoritesOfFolder: " & ex.Message, ex.InnerException)
        Finally
            If boolWasClosed Then
                Me.ConMed.Close()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Same selection as GetFavoritesOfFolder, but over the in-memory Favorites table. A FolderRow
    ''' of Nothing selects favorites whose FolderID is NULL.
    ''' </summary>
    Friend Function GetFavoritesOfFolderT(ByVal FolderRow As FavFolderRow) As FavoritesRow()
        Dim qry As String = ""
        If FolderRow Is Nothing Then
            qry = "FolderID IS Null"
        Else
            qry = "FolderID = " & FolderRow.ID
        End If
        Try
            Return CType(Favorites.Select(qry), FavoritesRow())
        Catch ex As Exception
            Throw New ApplicationException("clsDBRep.GetFavoritesOfFolder: " & ex.Message, ex.InnerException)
        End Try
    End Function

    ''' <summary>
    ''' Reads one Medikamente row by ID into the ByRef arguments. When no row matches, nothing is
    ''' assigned and every argument keeps the value the caller passed. The four flags are converted
    ''' with CBool, so a NULL in them ends in the wrapped exception. A NULL PotenzMin or PotenzMax
    ''' leaves that argument unchanged, and a NULL Beschreibung becomes an empty string.
    ''' </summary>
    Friend Sub GetMedikament(ByVal ID As Integer, ByRef Name As String, Optional ByRef Koerper As Boolean = False, _
                                                Optional ByRef Geist As Boolean = False, _
                                                Optional ByRef Rechts As Boolean = False, _
                                                Optional ByRef Links As Boolean = False, _
                                                Optional ByRef PotenzMin As Short = 0, _
                                                Optional ByRef PotenzMax As Short = 0, _
                                                Optional ByRef Beschreibung As String = "")


        Dim boolWasClosed As Boolean
        Dim sccmd As SQLiteCommand
        Dim drMed As SQLiteDataReader
        Dim qry As String = ""
        qry = "Select * from Medikamente where ID = " & ID
        Try
            If (Me.ConMed.State And ConnectionState.Open) <> ConnectionState.Open Then
                Me.ConMed.Open()
                boolWasClosed = True
            End If
            sccmd = New SQLiteCommand(qry, Me.ConMed)
            drMed = sccmd.ExecuteReader
            If drMed.Read Then
                Name = CStr(drMed("Name"))
                Koerper = CBool(drMed("Koerper"))
                Geist = CBool(drMed("Geist"))
                Rechts = CBool(drMed("Rechts"))
                Links = CBool(drMed("Links"))
                If Not IsDBNull(drMed("PotenzMin")) Then
                    PotenzMin = CShort(drMed("PotenzMin"))
                End If
                If Not IsDBNull(drMed("PotenzMax")) Then
                    PotenzMax = CShort(drMed("PotenzMax"))
                End If
                Beschreibung = If(IsDBNull(drMed("Beschreibung")), "", CStr(drMed("Beschreibung")))
                ' A second row with the same ID raises an error, which the Catch below wraps once
                ' more.
                If drMed.Read Then
                    Throw New ApplicationException("MedID " & ID & " is double!")
                End If
            End If
        Catch ex As Exception
            Throw New ApplicationException("clsDBRep.GetMedikament Error! ", ex)
        Finally
            ' The reader is closed before the connection it uses.
            If drMed IsNot Nothing Then drMed.Close()
            If boolWasClosed Then Me.ConMed.Close()
            sccmd = Nothing
            drMed = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Returns the Name of the medicine with the given ID, or Nothing when no row matches. Only the
    ''' first row is read.
    ''' </summary>
    Friend Function GetMedikamentName(ByVal ID As Integer) As String
        Dim boolWasClosed As Boolean
        gStatus = "modDBFunctions.GetMedikamentName Start"
        Dim sccmd As SQLiteCommand
        Dim drName As SQLiteDataReader
        Dim res As String = Nothing
        Dim qry As String = ""
        qry = "Select Medikamente.Name from Medikamente where ID = " & ID
        Try
            sccmd = New SQLiteCommand(qry, Me.ConMed)
            If Me.ConMed.State = ConnectionState.Closed Then
                Me.ConMed.Open()
                boolWasClosed = True
            End If
            drName = sccmd.ExecuteReader
            If drName.Read Then
                res = CStr(drName("Name"))
            End If
        Catch ex As Exception
            Throw New ApplicationException("modDBFunctions.GetMedikamentName Error!", ex)
        Finally
            If drName IsNot Nothing Then drName.Close()
            If boolWasClosed Then Me.ConMed.Close()
            sccmd = Nothing
            drName = Nothing
        End Try
        Return res
    End Function

    ''' <summary>
    ''' Fills a new untyped DataTable with the result of any query, using the caller's transaction
    ''' only when one is given. The filled table holds its own data, so closing the connection in
    ''' Finally does not affect it.
    ''' </summary>
    Friend Function GetDataTable(ByVal qry As String, Optional ByRef dTrans As SQLiteTransaction = Nothing) As System.Data.DataTable
        Dim boolWasClosed As Boolean
        Try
            If (Me.ConMed.State And ConnectionState.Open) <> ConnectionState.Open Then
                Me.ConMed.Open()
                boolWasClosed = True
            End If
            gStatus = "GetDataTable QRY: " & qry
            Dim dtaRes As New DataTable
            Dim adpt As New SQLiteDataAdapter(qry, ConMed)
            If dTrans IsNot Nothing Then adpt.SelectCommand.Transaction = dTrans
            adpt.Fill(dtaRes)
            Return dtaRes
        Catch ex As Exception
            Throw New ApplicationException("clsDBRep.GetTable: " & ex.Message, ex.InnerException)
        Finally
            If boolWasClosed Then
                Me.ConMed.Close()
            End If
        End Try
    End Function
    ''' <summary>
    ''' Returns an open data reader for any query. The connection can stay open after this returns,
    ''' so the caller must close the reader.
    ''' </summary>
    Friend Function GetReader(ByVal qry As String, Optional ByVal CommandBehavior As CommandBehavior = System.Data.CommandBehavior.CloseConnection, Optional ByRef dTrans As SQLiteTransaction = Nothing) As SQLiteDataReader
        Dim boolClosed As Boolean
        Dim cmdGR As SQLiteCommand
        Dim drGR As SQLiteDataReader
        Try
            If (Me.ConMed.State And ConnectionState.Open) <> ConnectionState.Open Then
                Me.ConMed.Open()
                boolClosed = True
            End If
            ' Example: a caller passing CloseConnection Or SingleRow on an already open connection
            ' gets only SingleRow, so closing the reader leaves that connection open. On a closed
            ' connection the flags are kept, and closing the reader closes it. A behavior without
            ' CloseConnection on a closed connection leaves it open after the reader closes.
            If Not boolClosed Then CommandBehavior = CommandBehavior And Not System.Data.CommandBehavior.CloseConnection
            gStatus = "GetReader QRY: " & qry
            cmdGR = New SQLiteCommand(qry, Me.ConMed)
            cmdGR.Transaction = dTrans
            ' The connection is not closed here. With the default CloseConnection it closes when
            ' the caller closes the reader if it was opened here, so the reader must always be closed.
            drGR = cmdGR.ExecuteReader(CommandBehavior)
            Return drGR
        Catch ex As Exception
            ' On failure, a connection opened here is closed, because no reader exists to close
            ' it.
            If boolClosed Then Me.ConMed.Close()
            Throw New ApplicationException("clsDBRep.GetReader: " & ex.Message, ex.InnerException)
        Finally
            ' cmdGR is only set to Nothing, not disposed, while the returned reader is still open.
            cmdGR = Nothing
            drGR = Nothing
        End Try
    End Function
    ''' <summary>
    ''' Command and its single parameter for GetReaderLSByMedID. Because param is a class field, it
    ''' refers to the parameter of the most recently built command.
    ''' </summary>
    Dim DlgSelctCmd As SQLiteCommand
    Dim param As SQLiteParameter
    ''' <summary>
    ''' Returns a reader over the Leitsymptome linked to one medicine, with the columns LSOMID, ID
    ''' and Name. Unlike GetReader, it keeps the CloseConnection flag as passed. With the default,
    ''' closing the reader therefore closes the connection even if the caller had opened it. No
    ''' transaction is assigned to the command.
    ''' </summary>
    Friend Function GetReaderLSByMedID(ByVal MedID As Integer, Optional ByVal CommandBehavior As CommandBehavior = System.Data.CommandBehavior.CloseConnection) As SQLiteDataReader
        Dim drGR As SQLiteDataReader
        Dim boolClosed As Boolean
        Try
            If (Me.ConMed.State And ConnectionState.Open) <> ConnectionState.Open Then
                Me.ConMed.Open()
                boolClosed = True
            End If
            If DlgSelctCmd Is Nothing Then
                DlgSelctCmd = New SQLiteCommand( _
"SELECT LeitsymptomeOfMedikament.ID AS LSOMID, Leitsymptome.ID, Leitsymptome.Name " & _
"FROM (Leitsymptome INNER JOIN LeitsymptomeOfMedikament ON Leitsymptome.ID = LeitsymptomeOfMedikament.LeitsymptomID)" & _
"WHERE (LeitsymptomeOfMedikament.MedikamentID = ?)", Me.ConMed)
                param = DlgSelctCmd.Parameters.Add("@MedID", DbType.Int32, 4)
                param.Direction = ParameterDirection.Input
            End If
            ' Only the parameter value changes per call; the command text is fixed.
            param.Value = MedID
            drGR = DlgSelctCmd.ExecuteReader(CommandBehavior)
            Return drGR
        Catch ex As Exception
            If boolClosed Then Me.ConMed.Close()
            Throw New ApplicationException("clsDBRep.GetReaderLSByMedID: " & ex.Message, ex.InnerException)
        Finally
            ' Clearing DlgSelctCmd here means the If above rebuilds the command and its parameter
            ' on every call.
            DlgSelctCmd = Nothing
            drGR = Nothing
        End Try
    End Function

End Class
