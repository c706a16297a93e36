Imports System.Data.SQLite

Partial Public Class clsDBRep
    Inherits dsRep

    ''' <summary>
    ''' Registers the SQL function REGEXP once, before any connection of this class is opened.
    ''' SQLite binds registered functions to each connection when it opens.
    ''' </summary>
    Shared Sub New()
        SQLiteFunction.RegisterFunction(GetType(RegExpFunction))
    End Sub

#Region " Save "
    ''' <summary>
    ''' Writes all pending changes of the typed DataSet through dsRepTM in one UpdateAll.
    ''' blnNoQuestion = True saves without asking. Otherwise blnAsk = True asks Yes/No with
    ''' strQuestion (the SaveChangesDB text when empty) and saves only on Yes; blnAsk = False
    ''' (Datei › Datenbank speichern) saves without a question. Nothing happens without changes.
    ''' Returns False only when the question is cancelled, True when the caller may go on (saved,
    ''' nothing to save, or answered No); a failed save throws.
    ''' </summary>
    Friend Function SaveChanges(ByVal blnNoQuestion As Boolean, ByVal blnAsk As Boolean, Optional ByVal strQuestion As String = "", Optional ByVal strTitle As String = "") As Boolean
        gStatus = "clsDBRep.SaveChanges Start"
        If Not HasChanges() Then Return True
        If Not blnNoQuestion AndAlso blnAsk Then
            If strQuestion = "" Then strQuestion = GetLang("SaveChangesDB", "Möchten Sie die Datenbank speichern?" & vbCrLf & "Achtung! Änderungen gehen sonst verloren!", "general")
            Select Case MsgBox(strQuestion, MsgBoxStyle.YesNoCancel, strTitle)
                Case MsgBoxResult.No
                    Return True
                Case MsgBoxResult.Cancel
                    Return False
            End Select
        End If
        Try
            ' ConMed is replaced by OpenDatabase, so the manager gets the current connection.
            dsRepTM.Connection = ConMed
            dsRepTM.UpdateAll(Me)
        Catch ex As Exception
            Throw New ApplicationException("clsDBRep.SaveChanges Error!", ex)
        End Try
        gStatus = "clsDBRep.SaveChanges Finished"
        Return True
    End Function
#End Region

#Region " Medikament kopieren "
    ''' <summary>
    ''' Links the source remedy's key symptoms to the destination remedy. Key symptoms are matched
    ''' by name and added when missing; each link is added only once per remedy.
    ''' </summary>
    Friend Sub InsertLeitsymptome(ByRef MedikamentSourceRow As MedikamenteRow, ByRef MedikamentDestRow As MedikamenteRow)
        gStatus = "clsDBRep.InsertLeitsymptome Start"
        Dim drowLSDest As LeitsymptomeRow
        Dim rowLSOm() As LeitsymptomeOfMedikamentRow
        Dim rowsLS() As LeitsymptomeRow

        For Each drowLSSource As LeitsymptomeOfMedikamentRow In MedikamentSourceRow.GetLeitsymptomeOfMedikamentRows()
            gStatus = "clsDBRep.InsertLeitsymptome AddLeitsymptom: " & drowLSSource.LeitsymptomeRow.Name

            rowsLS = CType(Leitsymptome.Select("Name = " & MakeFitForQueryP(drowLSSource.LeitsymptomeRow.Name, False)), LeitsymptomeRow())
            If UBound(rowsLS) >= 0 Then
                drowLSDest = rowsLS(0)
            Else
                drowLSDest = Leitsymptome.AddLeitsymptomeRow(getMaxLSID() + 1, drowLSSource.LeitsymptomeRow.Name)
            End If

            gStatus = "clsDBRep.InsertLeitsymptome AddLeitsymptom into LSOM"
            Try
                ' A ConstraintException leaves this key symptom unlinked and the loop continues.
                rowLSOm = CType(LeitsymptomeOfMedikament.Select("MedikamentID = " & MedikamentDestRow.ID.ToString & " AND LeitsymptomID = " & drowLSDest.ID.ToString), LeitsymptomeOfMedikamentRow())
                If UBound(rowLSOm) < 0 Then
                    LeitsymptomeOfMedikament.AddLeitsymptomeOfMedikamentRow(getMaxLSOMID() + 1, MedikamentDestRow, drowLSDest)
                End If
            Catch ConstrExcept As ConstraintException
            Catch exproots As Exception
                Throw New ApplicationException("clsDBRep.InsertLeitsymptome Error: Could not insert LS " & drowLSDest.ToString & " Into LSOM!", exproots)
            End Try
        Next
    End Sub

    ''' <summary>
    ''' Copies the source remedy's symptoms to the destination remedy. Body parts are matched by
    ''' name and added when missing; a duplicate body part name stops the copy.
    ''' </summary>
    Friend Sub InsertSymptome(ByRef MedikamentSourceRow As MedikamenteRow, ByRef MedikamentDestRow As MedikamenteRow)
        gStatus = "clsDBRep.InsertSymptome Start"
        Dim drow As SymptomeRow
        Dim drowKT As KoerperTeileRow
        Dim rowsKT() As KoerperTeileRow
        Dim rowsSympt() As SymptomeOFMedikamentRow
        Try
            For Each drowSymp As SymptomeOFMedikamentRow In MedikamentSourceRow.GetSymptomeOFMedikamentRows()
                ' Source links without a symptom row are logged and skipped.
                If Not drowSymp.SymptomeRow Is Nothing Then
                    If Not drowSymp.SymptomeRow.KoerperTeileRow Is Nothing Then
                        rowsKT = CType(KoerperTeile.Select("Name = " & MakeFitForQueryP(drowSymp.SymptomeRow.KoerperTeileRow.Name, False)), KoerperTeileRow())
                        If UBound(rowsKT) = 0 Then
                            drowKT = rowsKT(0)
                        ElseIf UBound(rowsKT) > 0 Then
                            Throw New ApplicationException("KT " & rowsKT(0).Name & " double!")
                        Else
                            drowKT = KoerperTeile.AddKoerperTeileRow(getMaxKTID() + 1, drowSymp.SymptomeRow.KoerperTeileRow.Name)
                        End If
                    Else
                        drowKT = Nothing
                    End If
                    ' Returns the existing symptom with the same text and body part, or a new one.
                    drow = AddSymptomeRow(drowSymp.SymptomeRow.Text, drowKT)
                    Try
                        rowsSympt = CType(SymptomeOFMedikament.Select("MedikamentID = " & MedikamentDestRow.ID.ToString & " AND SymptomID = " & drow.ID.ToString), SymptomeOFMedikamentRow())
                        If UBound(rowsSympt) < 0 Then
                            SymptomeOFMedikament.AddSymptomeOFMedikamentRow(getMaxSOMID() + 1, MedikamentDestRow, drow)
                        End If
                    Catch ConstrExcept As ConstraintException
                    Catch exproots As Exception
                        Throw New ApplicationException("Error inserting Symp " & drow.Text & " into SOM!", exproots)
                    End Try
                Else
                    My.Application.Log.WriteEntry("DB " & drowSymp.Table.TableName & " Entry without relation: " & drowSymp.ToString)
                End If
            Next
        Catch exproots As Exception
            Throw New ApplicationException("clsDBRep.InsertSymptome Error!", exproots)
        Finally
            drow = Nothing
        End Try
    End Sub
#End Region

#Region " Doppelte Symptome "
    ''' <summary>
    ''' Runs deletedoublesympt2 for every symptom, in one transaction. A transaction passed in is
    ''' joined and left for the caller to finish.
    ''' </summary>
    Friend Function deleteDoubleSympt(Optional ByRef dTrans As SQLiteTransaction = Nothing) As Integer
        gStatus = "clsDBRep.deleteDoubleSympt Start"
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
            reader = GetReader("Select * from Symptome", CommandBehavior.Default, dTrans)
            While reader.Read
                ' A DBNull Text fails the cast, which rolls back a transaction begun here.
                deletedoublesympt2(CType(reader("Text"), String), reader("KoerperTeilID"), dTrans)
            End While
            If _transHere Then dTrans.Commit()
        Catch ex As Exception
            If _transHere Then dTrans.Rollback()
            Throw New ApplicationException("clsDBRep.deleteDoubleSympt Error", ex)
        Finally
            If _transHere Then dTrans = Nothing
            If Not reader Is Nothing Then
                reader.Close()
                reader = Nothing
            End If
            If _openHere Then Me.ConMed.Close()
        End Try
    End Function

    'Erstes ID, dass gesehen wird, bleibt dann heißt doppelte Medikamente müssen vorher beseitigt werden
    ''' <summary>
    ''' Merges symptoms sharing text and body part into the one with the lowest ID, then removes
    ''' the repeated remedy links this leaves. Returns the number of removed link rows.
    ''' </summary>
    Friend Function deletedoublesympt2(ByVal Text As String, ByVal KTID As Object, Optional ByRef dTrans As SQLiteTransaction = Nothing) As Integer
        gStatus = "clsDBRep.deletedoublesympt2 Start"
        Dim _openHere As Boolean = False
        Dim _transHere As Boolean = False
        Dim cmd As SQLiteCommand
        Dim cmdSOM As SQLiteCommand
        Dim pFirstID As SQLiteParameter
        Dim pID As SQLiteParameter
        Dim da As SQLiteDataAdapter
        Dim dtSympt As DataTable
        Dim dt As DataTable
        Dim l, lAlt As Integer
        Dim Count As Integer
        Try
            If Me.ConMed.State = ConnectionState.Closed Then
                Me.ConMed.Open()
                _openHere = True
            End If
            If dTrans Is Nothing Then
                dTrans = Me.ConMed.BeginTransaction()
                _transHere = True
            End If

            ' KoerperTeilID = NULL never matches in SQL, so a DBNull body part uses IS NULL and
            ' binds only the text.
            If Not IsDBNull(KTID) Then
                cmd = New SQLiteCommand("Select * from Symptome where Symptome.Text = ? and Symptome.KoerperTeilID = ? order by ID asc", Me.ConMed)
                cmd.Parameters.Add(New SQLiteParameter("@Text", DbType.StringFixedLength, 255, ParameterDirection.Input, False, 0, 0, "Text", DataRowVersion.Current, Text))
                cmd.Parameters.Add(New SQLiteParameter("@KTID", DbType.Int32, 4, ParameterDirection.Input, True, 0, 0, "KoerperTeilID", DataRowVersion.Current, KTID))
            Else
                cmd = New SQLiteCommand("Select * from Symptome where Symptome.Text = ? and Symptome.KoerperTeilID IS NULL order by ID asc", Me.ConMed)
                cmd.Parameters.Add(New SQLiteParameter("@Text", DbType.StringFixedLength, 255, ParameterDirection.Input, False, 0, 0, "Text", DataRowVersion.Current, Text))
            End If
            cmd.Transaction = dTrans
            da = New SQLiteDataAdapter(cmd)
            dtSympt = New DataTable
            da.Fill(dtSympt)

            ' Rows come in ascending ID order: the first is kept, every later one is merged into it.
            If dtSympt.Rows.Count > 1 Then
                l = CInt(dtSympt.Rows(0).Item("ID"))
                cmdSOM = New SQLiteCommand("UPDATE SymptomeOfMedikament SET SymptomID = ? where SymptomID = ?", Me.ConMed)
                pFirstID = cmdSOM.Parameters.Add("@FirstID", DbType.Int32, 4)
                pFirstID.Direction = ParameterDirection.Input
                pID = cmdSOM.Parameters.Add("@ID", DbType.Int32, 4)
                pID.Direction = ParameterDirection.Input
                cmdSOM.Transaction = dTrans
                For i As Integer = 1 To dtSympt.Rows.Count - 1
                    lAlt = CInt(dtSympt.Rows(i).Item("ID"))
                    ' Links are repointed before the duplicate symptom is deleted.
                    pFirstID.Value = l
                    pID.Value = lAlt
                    cmdSOM.ExecuteNonQuery()
                    DeleteSymptom(lAlt, dTrans)
                Next

                ' Repointing can link the kept symptom twice to one remedy. Sorted by
                ' MedikamentID such links are adjacent, and each repeat is deleted.
                dt = GetDTSOMBySIDSort(l, dTrans)
                Dim MedBef As Integer
                For Each drow As DataRow In dt.Rows
                    If CInt(drow.Item("MedikamentID")) = MedBef Then
                        drow.Delete()
                    Else
                        MedBef = CInt(drow.Item("MedikamentID"))
                    End If
                Next
                If Not IsNothing(dt.GetChanges) Then
                    Count = dt.GetChanges.Rows.Count
                    UpdateDTSOMDelete(dt, dTrans)
                End If
            End If
            If _transHere Then dTrans.Commit()
        Catch ex As Exception
            If _transHere Then dTrans.Rollback()
            Throw New ApplicationException("clsDBRep.deletedoublesympt2 Error!", ex)
        Finally
            If _transHere Then dTrans = Nothing
            cmd = Nothing
            cmdSOM = Nothing
            da = Nothing
            dtSympt = Nothing
            dt = Nothing
            If _openHere Then Me.ConMed.Close()
        End Try
        Return Count
    End Function

    ''' <summary>
    ''' Like GetDTSOMBySID, but the links of the symptom come sorted by MedikamentID, the order the
    ''' duplicate passes rely on.
    ''' </summary>
    Friend Function GetDTSOMBySIDSort(ByVal SymptomID As Integer, Optional ByRef dTrans As SQLiteTransaction = Nothing) As DataTable
        gStatus = "clsDBRep.GetDTSOMBySIDSort Start"
        Dim ConIsClosed As Boolean
        Dim cmd As SQLiteCommand
        Dim ad As SQLiteDataAdapter
        Dim dt As DataTable
        Try
            cmd = New SQLiteCommand("Select * FROM SymptomeOFMedikament WHERE SymptomID = ? ORDER BY MedikamentID ASC", ConMed)
            cmd.Parameters.Add(New SQLiteParameter("@SymptomID", DbType.Int32, 4, ParameterDirection.Input, False, 0, 0, "SymptomID", DataRowVersion.Current, SymptomID))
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
            Throw New ApplicationException("clsDBRep.GetDTSOMBySIDSort Error!", ex)
        Finally
            If ConIsClosed Then ConMed.Close()
            ad = Nothing
            cmd = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Only a DeleteCommand is set, so dt may hold only unchanged rows and rows marked Deleted.
    ''' </summary>
    Friend Function UpdateDTSOMDelete(ByRef dt As DataTable, Optional ByRef dTrans As SQLiteTransaction = Nothing) As Boolean
        gStatus = "clsDBRep.UpdateDTSOMDelete Start"
        Dim dbCom As SQLiteCommand
        Dim dbAdapter As SQLiteDataAdapter
        Dim _openHere As Boolean = False
        Try
            dbCom = New SQLiteCommand("Delete FROM SymptomeOFMedikament WHERE ID = ?", Me.ConMed)
            ' Deleted rows keep only their original values.
            dbCom.Parameters.Add(New SQLiteParameter("@ID", DbType.Int32, 4, ParameterDirection.Input, False, 0, 0, "ID", DataRowVersion.Original, Nothing))
            dbCom.Transaction = dTrans
            dbAdapter = New SQLiteDataAdapter
            dbAdapter.DeleteCommand = dbCom
            If Me.ConMed.State = ConnectionState.Closed Then
                Me.ConMed.Open()
                _openHere = True
            End If
            dbAdapter.Update(dt)
        Catch ex As Exception
            Throw New ApplicationException("clsDBRep.UpdateDTSOMDelete Error!", ex)
        Finally
            If _openHere Then Me.ConMed.Close()
            dbCom = Nothing
            dbAdapter = Nothing
        End Try
    End Function
#End Region

#Region " SQL-Funktionen "
    ''' <summary>
    ''' SQL function REGEXP for the whole-word searches: SQLite turns "text REGEXP pattern" into
    ''' REGEXP(pattern, text).
    ''' </summary>
    <SQLiteFunction(Name:="REGEXP", Arguments:=2, FuncType:=FunctionType.Scalar)> _
    Public Class RegExpFunction
        Inherits SQLiteFunction

        Public Overrides Function Invoke(ByVal args() As Object) As Object
            Return System.Text.RegularExpressions.Regex.IsMatch(Convert.ToString(args(1)), Convert.ToString(args(0)), System.Text.RegularExpressions.RegexOptions.IgnoreCase)
        End Function
    End Class
#End Region

#Region "Exceptions"
    ''' <summary>
    ''' Carries the serialization constructor so the exception can be rebuilt from
    ''' SerializationInfo.
    ''' </summary>
    <Serializable()> _
    Public Class SOMEntryDoubleException
        Inherits Exception

        ' Constructors
        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub

        Public Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub

        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class

    Public Class LSOMEntryDoubleException
        Inherits Exception

        ' Constructors
        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub

        Public Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub

        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class

    ''' <summary>
    ''' Thrown by InsertSymptom, so callers can tell a failed symptom insert apart from other
    ''' errors.
    ''' </summary>
    Public Class InsertSymptomError
        Inherits Exception

        ' Constructor accepting a string message and
        ' an inner exception that will be wrapped by this custom exception class
        Public Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub
    End Class
#End Region

End Class
