' Merges and rewrites records in a database reached through OleDb on the connection ConMed. It
' folds one remedy's flags, potency range and description into an existing Medikamente row, saves
' a whole Medikamente table, re-points symptoms from one body part to another, and collapses
' duplicate symptoms together with their remedy links. Every method opens ConMed only if it is
' closed, and closes it only if it opened it, so callers can keep the connection open around
' several calls. Each method takes an optional OleDbTransaction that is attached to its commands,
' so a caller can group several merges into one unit; deletedoublesympt2 starts its own
' transaction when none is given. Some commands are cached in class fields and reused across
' calls, with only their parameter values and transaction reset.
Imports System.Data.OleDb

Partial Public Class clsDBRepMDB
    Inherits dsRepMDB

    ''' <summary>
    ''' Merges incoming attributes into the existing Medikamente row with the given ID instead of
    ''' overwriting it. Flags are OR-ed, the potency range is widened, and the description is
    ''' appended unless it is already contained. An empty Name, a missing ID or a duplicated ID
    ''' raises ApplicationException, and any failure inside is wrapped in ApplicationException with
    ''' the cause as its inner exception.
    ''' </summary>
    Friend Function MedikamentZusammenfuehren(ByRef ID As Int32, ByRef Name As String, ByRef Koerper As Boolean, ByRef Geist As Boolean, ByRef Rechts As Boolean, ByRef Links As Boolean, ByRef PotenzMin As Object, ByRef PotenzMax As Object, ByRef Beschreibung As String, Optional ByRef dTrans As OleDbTransaction = Nothing) As Int32
        gStatus = "clsDBRep.UpdateMedikament Start"
        Dim da As OleDbDataAdapter
        Dim cm As OleDbCommand
        Dim dr As DataRow
        Dim dt As DataTable
        ' True only when this method opened ConMed, so Finally closes only a connection it opened
        ' and leaves a caller's open connection alone.
        Dim bClose As Boolean
        Dim strSQL As String = ""
        If Name <> "" Then
        Else
            Throw New ApplicationException("clsDBRep.UpdateMedikament Medikament darf nicht auf leerString gesetzt werden")
        End If
        ' An empty description is replaced by a single space before merging. Because the parameter
        ' is ByRef, the caller's variable changes too.
        If Beschreibung = "" Then
            Beschreibung = " "
        End If
        Try
            ' ID is an Int32 turned into text, so the concatenated query holds only digits.
            strSQL = "Select * from Medikamente where ID = " & CStr(ID)
            dt = New DataTable
            da = New OleDbDataAdapter(strSQL, Me.ConMed)
            ' OleDb requires a command on a connection with a pending local transaction to carry
            ' that transaction. Passing Nothing leaves the select outside any transaction.
            da.SelectCommand.Transaction = dTrans
            If Me.ConMed.State = ConnectionState.Closed Then
                ConMed.Open()
                bClose = True
            End If
            da.Fill(dt)
            ' Exactly one row must match. Zero or several rows raise ApplicationException, which
            ' the Catch below wraps again.
            Select Case dt.Rows.Count
                Case 0
                    Throw New ApplicationException("Medikament " & CStr(ID) & " not found!")
                Case 1
                    dr = dt.Rows(0)
                Case Is > 1
                    Throw New ApplicationException("Medikament " & CStr(ID) & " double!")
            End Select
            ' OR keeps a flag set if either the stored row or the incoming remedy has it, so a
            ' merge never clears a flag.
            dr.Item("Koerper") = CBool(dr.Item("Koerper")) Or CBool(Koerper)
            dr.Item("Geist") = CBool(dr.Item("Geist")) Or CBool(Geist)
            dr.Item("Rechts") = CBool(dr.Item("Rechts")) Or CBool(Rechts)
            dr.Item("Links") = CBool(dr.Item("Links")) Or CBool(Links)
            ' Widens the potency range: the smaller minimum and the larger maximum win, compared
            ' as Short. Example: stored 6 to 30 merged with incoming 3 to 12 gives 3 to 30. A
            ' stored DBNull takes the incoming value, and an incoming DBNull leaves the stored
            ' value unchanged.
            If Not IsDBNull(dr("PotenzMin")) And Not IsDBNull(PotenzMin) Then
                If CShort(PotenzMin) < CShort(dr("PotenzMin")) Then
                    dr("PotenzMin") = PotenzMin
                End If
            ElseIf Not IsDBNull(PotenzMin) Then
                dr("PotenzMin") = PotenzMin
            End If
            If Not IsDBNull(dr("PotenzMax")) And Not IsDBNull(PotenzMax) Then
                If CShort(PotenzMax) > CShort(dr("PotenzMax")) Then
                    dr("PotenzMax") = PotenzMax
                End If
            ElseIf Not IsDBNull(PotenzMax) Then
                dr("PotenzMax") = PotenzMax
            End If
            ' Beschreibung is a String, so this test turns on the stored value. When stored text
            ' exists, the incoming text is appended directly with no separator, unless InStr finds
            ' it already inside; otherwise the stored value is replaced. Example: stored "ab" plus
            ' incoming "cd" gives "abcd", while incoming "b" leaves "ab".
            If Not IsDBNull(dr("Beschreibung")) And Not IsDBNull(Beschreibung) Then
                If InStr(1, CStr(dr("Beschreibung")), Beschreibung) = 0 Then
                    dr("Beschreibung") = CStr(dr("Beschreibung")) & Beschreibung
                End If
            ElseIf Not IsDBNull(Beschreibung) Then
                dr("Beschreibung") = Beschreibung
            End If

            ' Parameters are positional, so their order must match the question marks. Each one is
            ' bound to a row column by source column name, and ID uses the Original version so the
            ' WHERE clause matches the row as loaded. Name is taken from the loaded row, so the
            ' Name argument is only checked, not written.
            cm = New OleDbCommand("UPDATE Medikamente SET Name = ?, Koerper = ?, Geist = ?, Rechts = ?, Links = ?, PotenzMin = ?, PotenzMax = ?, Beschreibung = ? WHERE ID = ?", Me.ConMed)
            cm.Parameters.Add(New OleDbParameter("@Name", OleDbType.WChar, 50, ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "Name", DataRowVersion.Current, Nothing))
            cm.Parameters.Add(New OleDbParameter("@Koerper", OleDbType.Boolean, 2, ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "Koerper", DataRowVersion.Current, Nothing))
            cm.Parameters.Add(New OleDbParameter("@Geist", OleDbType.Boolean, 2, ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "Geist", DataRowVersion.Current, Nothing))
            cm.Parameters.Add(New OleDbParameter("@Rechts", OleDbType.Boolean, 2, ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "Rechts", DataRowVersion.Current, Nothing))
            cm.Parameters.Add(New OleDbParameter("@Links", OleDbType.Boolean, 2, ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "Links", DataRowVersion.Current, Nothing))
            cm.Parameters.Add(New OleDbParameter("@PotenzMin", OleDbType.SmallInt, 2, ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "PotenzMin", DataRowVersion.Current, Nothing))
            cm.Parameters.Add(New OleDbParameter("@PotenzMax", OleDbType.SmallInt, 2, ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "PotenzMax", DataRowVersion.Current, Nothing))
            cm.Parameters.Add(New OleDbParameter("@Beschreibung", OleDbType.WChar, 0, ParameterDirection.Input, True, CType(0, Byte), CType(0, Byte), "Beschreibung", DataRowVersion.Current, Nothing))
            cm.Parameters.Add(New OleDbParameter("@ID", OleDbType.[Integer], 4, ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "ID", DataRowVersion.Original, Nothing))
            If Not dTrans Is Nothing Then
                cm.Transaction = dTrans
            End If
            gStatus = "clsDBRep.UpdateMedikament QRY: UPDATE Medikamente SET Name = ?, Koerper = ?, Geist = ?, Rechts = ?, Links = ?, PotenzMin = ?, PotenzMax = ?, Beschreibung = ? WHERE ID = ?"
            da.UpdateCommand = cm
            ' After the merges the row is Modified, so Update runs only the UpdateCommand, once
            ' for that row.
            da.Update(dt)
        Catch ex As Exception
            Throw New ApplicationException("clsDBRep.UpdateMedikament Error!", ex)
        Finally
            cm = Nothing
            dt = Nothing
            da = Nothing
            If bClose Then
                ConMed.Close()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Cached UPDATE, INSERT and DELETE commands for Medikamente, built on first use by
    ''' UpdateDTMedikamente and reused afterwards.
    ''' </summary>
    Dim cg As OleDbCommand
    Dim cc As OleDbCommand
    Dim ch As OleDbCommand
    ''' <summary>
    ''' Writes all pending changes of a Medikamente table in one adapter call: Modified rows go
    ''' through the UPDATE, Added rows through the INSERT, and Deleted rows through the DELETE, each
    ''' bound to row columns by name. On success the table's changes are accepted. On failure the
    ''' table is reset to its last accepted state before the wrapped exception is thrown. DataTable
    ''' is a reference type, so the caller sees either outcome.
    ''' </summary>
    Friend Function UpdateDTMedikamente(ByVal dt As DataTable, Optional ByRef dTrans As OleDbTransaction = Nothing) As Int32
        Dim bClose As Boolean
        gStatus = "clsDBRep.UpdateMedikament Start"
        Dim da As OleDbDataAdapter
        Try
            If cg Is Nothing Then
                cg = New OleDbCommand("UPDATE Medikamente SET Name = ?, Koerper = ?, Geist = ?, Rechts = ?, Links = ?, PotenzMin = ?, PotenzMax = ?, Beschreibung = ? WHERE ID = ?", ConMed)
                cg.Parameters.Add(New OleDbParameter("@Name", OleDbType.WChar, 50, ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "Name", DataRowVersion.Current, Nothing))
                cg.Parameters.Add(New OleDbParameter("@Koerper", OleDbType.Boolean, 2, ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "Koerper", DataRowVersion.Current, Nothing))
                cg.Parameters.Add(New OleDbParameter("@Geist", OleDbType.Boolean, 2, ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "Geist", DataRowVersion.Current, Nothing))
                cg.Parameters.Add(New OleDbParameter("@Rechts", OleDbType.Boolean, 2, ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "Rechts", DataRowVersion.Current, Nothing))
                cg.Parameters.Add(New OleDbParameter("@Links", OleDbType.Boolean, 2, ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "Links", DataRowVersion.Current, Nothing))
                cg.Parameters.Add(New OleDbParameter("@PotenzMin", OleDbType.SmallInt, 2, ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "PotenzMin", DataRowVersion.Current, Nothing))
                cg.Parameters.Add(New OleDbParameter("@PotenzMax", OleDbType.SmallInt, 2, ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "PotenzMax", DataRowVersion.Current, Nothing))
                cg.Parameters.Add(New OleDbParameter("@Beschreibung", OleDbType.WChar, 0, ParameterDirection.Input, True, CType(0, Byte), CType(0, Byte), "Beschreibung", DataRowVersion.Current, Nothing))
                cg.Parameters.Add(New OleDbParameter("@ID", OleDbType.[Integer], 4, ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "ID", DataRowVersion.Original, Nothing))
            End If
            ' The transaction is reassigned on each call because the cached command may still hold
            ' one from an earlier call.
            If Not dTrans Is Nothing Then
                cg.Transaction = dTrans
            End If
            If cc Is Nothing Then
                ' The INSERT lists ID explicitly, so added rows must carry their own ID value.
                cc = New OleDbCommand("INSERT INTO Medikamente (Name, Koerper, Geist, Rechts, Links, PotenzMin, PotenzMax, Beschreibung, ID)VALUES (?, ?, ?, ?, ?, ?, ?, ?, ?)", ConMed)
                cc.Parameters.Add(New OleDbParameter("@Name", OleDbType.WChar, 50, ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "Name", DataRowVersion.Current, Nothing))
                cc.Parameters.Add(New OleDbParameter("@Koerper", OleDbType.Boolean, 2, ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "Koerper", DataRowVersion.Current, Nothing))
                cc.Parameters.Add(New OleDbParameter("@Geist", OleDbType.Boolean, 2, ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "Geist", DataRowVersion.Current, Nothing))
                cc.Parameters.Add(New OleDbParameter("@Rechts", OleDbType.Boolean, 2, ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "Rechts", DataRowVersion.Current, Nothing))
                cc.Parameters.Add(New OleDbParameter("@Links", OleDbType.Boolean, 2, ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "Links", DataRowVersion.Current, Nothing))
                cc.Parameters.Add(New OleDbParameter("@PotenzMin", OleDbType.SmallInt, 2, ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "PotenzMin", DataRowVersion.Current, Nothing))
                cc.Parameters.Add(New OleDbParameter("@PotenzMax", OleDbType.SmallInt, 2, ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "PotenzMax", DataRowVersion.Current, Nothing))
                cc.Parameters.Add(New OleDbParameter("@Beschreibung", OleDbType.WChar, 0, ParameterDirection.Input, True, CType(0, Byte), CType(0, Byte), "Beschreibung", DataRowVersion.Current, Nothing))
                cc.Parameters.Add(New OleDbParameter("@ID", OleDbType.[Integer], 4, ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "ID", DataRowVersion.Original, Nothing))
            End If
            If Not dTrans Is Nothing Then
                cc.Transaction = dTrans
            End If
            If ch Is Nothing Then
                ' Deleted rows have no Current version, so the ID parameter reads the Original
                ' version.
                ch = New OleDbCommand("DELETE FROM Medikamente WHERE ID= ?", ConMed)
                ch.Parameters.Add(New OleDbParameter("@ID", OleDbType.[Integer], 4, ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "ID", DataRowVersion.Original, Nothing))
            End If
            If Not dTrans Is Nothing Then
                ch.Transaction = dTrans
            End If
            If ConMed.State = ConnectionState.Closed Then
                ConMed.Open()
                bClose = True
            End If

            gStatus = "clsDBRep.UpdateMedikament QRY update and insert "
            da = New OleDbDataAdapter
            da.UpdateCommand = cg
            da.InsertCommand = cc
            da.DeleteCommand = ch
            da.Update(dt)
            dt.AcceptChanges()
        Catch ex As Exception
            dt.RejectChanges()
            Throw New ApplicationException("clsDBRep.UpdateMedikament Error!", ex)
        Finally
            ' cg and cc are cleared here and rebuilt on the next call, while ch stays cached.
            cg = Nothing
            cc = Nothing
            da = Nothing
            If bClose Then
                ConMed.Close()
            End If
        End Try

    End Function

    ''' <summary>
    ''' Moves every symptom from one body-part ID to another with a single UPDATE and returns the
    ''' number of rows changed.
    ''' </summary>
    Public Function ChangeKTIDInSympt(ByVal KTIDOld As Int32, ByVal KTIDNew As Int32, Optional ByRef dTrans As OleDbTransaction = Nothing) As Int32
        Dim bClose As Boolean
        Dim rowc As Int32
        Dim cm As OleDbCommand

        Try
            cm = New OleDbCommand("Update Symptome set KoerperTeilID = ? where KoerperTeilID = ?", Me.ConMed)
            ' The new ID is added first because OleDb fills the question marks by position: the
            ' SET value first, then the WHERE value. The values are given directly, so the source
            ' column and version settings play no part in ExecuteNonQuery.
            cm.Parameters.Add(New OleDbParameter("@KTNew", OleDbType.[Integer], 4, ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "KoerperTeilID", DataRowVersion.Original, KTIDNew))
            cm.Parameters.Add(New OleDbParameter("@KTOld", OleDbType.[Integer], 4, ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "KoerperTeilID", DataRowVersion.Original, KTIDOld))

            If Not dTrans Is Nothing Then
                cm.Transaction = dTrans
            End If
            If Me.ConMed.State = ConnectionState.Closed Then
                ConMed.Open()
                bClose = True
            End If
            ' Retries the statement on OleDbException. i counts failures, so after 1001 failed
            ' attempts the last error is wrapped and thrown. Other exception types leave the loop
            ' at once through the outer Catch.
            Dim i As Int32 = 0
            Do
                Try
                    rowc = cm.ExecuteNonQuery
                    Exit Do
                Catch lex As OleDbException
                    i += 1
                    If i > 1000 Then
                        Throw New ApplicationException("Could not execute Query " & cm.CommandText, lex)
                    End If
                End Try
            Loop

        Catch ex As Exception
            Throw New ApplicationException("clsDBRep.ChangeKTIDInSympt Error!", ex)
        Finally
            cm = Nothing
            If bClose Then
                ConMed.Close()
            End If
        End Try
        Return rowc
    End Function

    ''' <summary>
    ''' Overload for IDs that may be DBNull. Callers passing Object values reach this version, and
    ''' callers passing Int32 values reach the one above.
    ''' </summary>
    Public Function ChangeKTIDInSympt(ByVal KTIDOld As Object, ByVal KTIDNew As Object, Optional ByRef dTrans As OleDbTransaction = Nothing) As Int32
        Dim bClose As Boolean
        Dim rowc As Int32
        Dim cm As OleDbCommand
        Try
            ' A comparison with NULL never matches in SQL, so a DBNull old ID switches to an IS
            ' NULL test and drops the second parameter. A DBNull new ID is sent as the parameter
            ' value and so sets the column to NULL.
            If Not IsDBNull(KTIDOld) Then
                cm = New OleDbCommand("Update Symptome set KoerperTeilID = ? where KoerperTeilID = ?", Me.ConMed)
            Else
                cm = New OleDbCommand("Update Symptome set KoerperTeilID = ? where KoerperTeilID is null", Me.ConMed)
            End If
            cm.Parameters.Add(New OleDbParameter("@KTNew", OleDbType.[Integer], 4, ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "KoerperTeilID", DataRowVersion.Current, KTIDNew))
            If Not IsDBNull(KTIDOld) Then
                cm.Parameters.Add(New OleDbParameter("@KTOld", OleDbType.[Integer], 4, ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "KoerperTeilID", DataRowVersion.Current, KTIDOld))
            End If

            If Not dTrans Is Nothing Then
                cm.Transaction = dTrans
            End If
            If Me.ConMed.State = ConnectionState.Closed Then
                ConMed.Open()
                bClose = True
            End If
            rowc = cm.ExecuteNonQuery
        Catch ex As Exception
            Throw New ApplicationException("clsDBRep.ChangeKTIDInSympt Error!", ex)
        Finally
            cm = Nothing
            If bClose Then
                ConMed.Close()
            End If
        End Try
        Return rowc
    End Function

    ''' <summary>
    ''' Returns all KoerperTeile rows whose Name equals strName, passed as a parameter. The table is
    ''' empty when nothing matches and can hold several rows if names repeat.
    ''' </summary>
    Friend Function GetDTKT(ByVal strName As String, Optional ByRef dTrans As OleDbTransaction = Nothing) As DataTable
        Dim bClose As Boolean
        Dim da As OleDbDataAdapter
        Dim cm As OleDbCommand
        Dim dt As DataTable
        Try
            cm = New OleDbCommand("Select * from KoerperTeile where Name = ?", Me.ConMed)
            If Not dTrans Is Nothing Then
                cm.Transaction = dTrans
            End If
            cm.Parameters.Add(New OleDbParameter("@Name", OleDbType.WChar, 50, ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "Name", DataRowVersion.Original, strName))
            da = New OleDbDataAdapter(cm)
            dt = New DataTable
            If Me.ConMed.State = ConnectionState.Closed Then
                ConMed.Open()
                bClose = True
            End If
            da.Fill(dt)
        Catch ex As Exception
            Throw New ApplicationException("cldDBRep.GetDTKT Error! ", ex)
        Finally
            cm = Nothing
            da = Nothing
            If bClose Then
                ConMed.Close()
            End If
        End Try
        Return dt
    End Function

    ''' <summary>
    ''' Commands and parameter handles cached for deletedoublesympt2. Later calls only set parameter
    ''' values and the transaction on these already built objects, so the fields are state shared
    ''' across calls.
    ''' </summary>
    Dim cndelsympt2 As OleDbCommand
    Dim pcndelsympt2Text As OleDbParameter
    Dim pcndelsympt2KTID As OleDbParameter
    Dim cndelsympt2IsNull2 As OleDbCommand
    Dim pcndelsympt2IsNullText As OleDbParameter
    Dim cudsomBedel As OleDbCommand
    Dim pcudsomBedFirstID As OleDbParameter
    Dim pcudsomBedID As OleDbParameter
    Dim cdbysympt2sympt As OleDbCommand
    Dim pcusomSymID As OleDbParameter
    Dim dsomBed As OleDbCommand
    Dim pdsombedSID As OleDbParameter
    Dim cdsomBed As OleDbCommand
    'Erstes ID, dass gesehen wird, bleibt dann heißt doppelte Medikamente müssen vorher beseitigt werden
    Friend Function deletedoublesympt2(ByVal Text As String, ByVal KTID As Object, Optional ByRef dTrans As OleDbTransaction = Nothing) As Int32
        gStatus = "clsDBRep.deletedoublesympt2 Start"
        Dim bClose As Boolean
        Dim dr As OleDbDataReader = Nothing
        Dim da As OleDbDataAdapter
        Dim cm As OleDbCommand
        Dim drow As DataRow
        Dim dt As DataTable
        Dim l, lAlt As Int32
        Dim strSQL As String = ""
        Dim Count As Int32
        Dim bChanged As Boolean
        Dim ocmTrans As OleDbTransaction = Nothing
        gStatus = "clsDBRep.deletedoublesympt2 Query Select * from Symptome where Symptome.Text = ? and Symptome.KoerperTeilID = ? order by ID asc"
        Try
            If Me.ConMed.State = ConnectionState.Closed Then
                ConMed.Open()
                bClose = True
            End If

            ' Without a caller transaction, the method runs in its own, which is committed at the
            ' end or rolled back on error. Because dTrans is ByRef, the caller's variable then
            ' holds this transaction object after return.
            If dTrans Is Nothing Then
                ocmTrans = ConMed.BeginTransaction
                dTrans = ocmTrans
            End If

            ' A DBNull body part needs the IS NULL query, because "= ?" with a NULL value matches
            ' no row. On reuse, only the cached parameter values are replaced.
            If Not IsDBNull(KTID) Then
                If cndelsympt2 Is Nothing Then
                    cndelsympt2 = New OleDbCommand("Select * from Symptome where Symptome.Text = ? and Symptome.KoerperTeilID = ? order by ID asc", ConMed)
                    pcndelsympt2Text = cndelsympt2.Parameters.Add(New OleDbParameter("@Text", OleDbType.WChar, 255, ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "Text", DataRowVersion.Current, Text))
                    pcndelsympt2KTID = cndelsympt2.Parameters.Add(New OleDbParameter("@KTID", OleDbType.[Integer], 4, ParameterDirection.Input, True, CType(0, Byte), CType(0, Byte), "KoerperTeilID", DataRowVersion.Current, KTID))
                    cm = cndelsympt2
                Else
                    cm = cndelsympt2
                    pcndelsympt2KTID.Value = KTID
                    pcndelsympt2Text.Value = Text
                End If
            Else
                If cndelsympt2IsNull2 Is Nothing Then
                    cndelsympt2IsNull2 = New OleDbCommand("Select * from Symptome where Symptome.Text = ? and Symptome.KoerperTeilID IS NULL order by ID asc", ConMed)
                    pcndelsympt2IsNullText = cndelsympt2IsNull2.Parameters.Add(New OleDbParameter("@Text", OleDbType.WChar, 255, ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "Text", DataRowVersion.Current, Text))
                    cm = cndelsympt2IsNull2
                Else
                    cm = cndelsympt2IsNull2
                    pcndelsympt2IsNullText.Value = Text
                End If
            End If
            ' Each cached command gets the current transaction, since OleDb refuses commands that
            ' lack the pending local transaction of their connection.
            cm.Transaction = dTrans
            If cudsomBedel Is Nothing Then
                cudsomBedel = New OleDbCommand("UPDATE SymptomeOfMedikament SET SymptomID = ? where SymptomID = ?", ConMed)
                pcudsomBedFirstID = cudsomBedel.Parameters.Add("@FirstID", OleDbType.Integer, 4)
                pcudsomBedFirstID.Direction = ParameterDirection.Input
                pcudsomBedID = cudsomBedel.Parameters.Add("@ID", OleDbType.Integer, 4)
                pcudsomBedID.Direction = ParameterDirection.Input
            End If
            cudsomBedel.Transaction = dTrans
            If cdbysympt2sympt Is Nothing Then
                cdbysympt2sympt = New OleDbCommand("DELETE FROM Symptome WHERE ID = ?", ConMed)
                pcusomSymID = cdbysympt2sympt.Parameters.Add("@ID", OleDbType.Integer, 4)
                pcusomSymID.Direction = ParameterDirection.Input
            End If
            cdbysympt2sympt.Transaction = dTrans
            If dsomBed Is Nothing Then
                dsomBed = New OleDbCommand("Select * FROM SymptomeOFMedikament WHERE SymptomID = ? ORDER BY MedikamentID ASC", ConMed)
                pdsombedSID = dsomBed.Parameters.Add("@SymptomID", OleDbType.Integer, 4)
                pdsombedSID.Direction = ParameterDirection.Input
            End If
            dsomBed.Transaction = dTrans
            If cdsomBed Is Nothing Then
                cdsomBed = New OleDbCommand("Delete FROM SymptomeOFMedikament WHERE ID = ?", ConMed)
                cdsomBed.Parameters.Add(New OleDbParameter("@ID", OleDbType.[Integer], 4, ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "ID", DataRowVersion.Original, Nothing))
            End If
            cdsomBed.Transaction = dTrans
            ' Rows arrive in ascending ID order, so the first ID read is the lowest and becomes
            ' the survivor l.
            dr = cm.ExecuteReader(CommandBehavior.[Default])
            If dr.Read Then
                l = CInt(dr.Item("ID"))
                ' For each later row, its remedy links are re-pointed to l before the Symptome row
                ' is deleted, so no link ends up naming a deleted ID. Example: with IDs 5, 9 and
                ' 12, the links of 9 and 12 move to 5, then rows 9 and 12 are deleted.
                Do
                    If Not dr.Read Then Exit Do
                    lAlt = CInt(dr.Item("ID"))
                    pcudsomBedFirstID.Value = l
                    pcudsomBedID.Value = lAlt
                    cudsomBedel.ExecuteNonQuery()
                    bChanged = True
                    pcusomSymID.Value = lAlt
                    cdbysympt2sympt.ExecuteNonQuery()
                Loop
                dr.Close()
                dr = Nothing
                ' Only a merge can give the survivor duplicate links, so the cleanup runs only
                ' when a row was merged.
                If bChanged Then
                    dt = New DataTable
                    da = New OleDbDataAdapter(dsomBed)
                    pdsombedSID.Value = l
                    da.DeleteCommand = cdsomBed
                    da.Fill(dt)
                    Dim MedBef As Int32
                    If dt.Rows.Count > 0 Then
                        ' Rows are sorted by MedikamentID, so duplicates are adjacent, and each
                        ' row matching its predecessor is deleted. Delete only marks the row and
                        ' leaves it in Rows, so the For Each continues. Example: MedikamentIDs 3,
                        ' 3, 7, 7, 7 delete three rows, and Count becomes 3.
                        For Each drow In dt.Rows
                            If CInt(drow.Item("MedikamentID")) = MedBef Then
                                drow.Delete()
                            Else
                                MedBef = CInt(drow.Item("MedikamentID"))
                            End If
                        Next
                        ' GetChanges returns Nothing when no row was deleted. Otherwise its row
                        ' count becomes the result, and Update sends one DELETE per marked row
                        ' through cdsomBed.
                        If Not IsNothing(dt.GetChanges) Then
                            Count = dt.GetChanges.Rows.Count
                            da.Update(dt)
                        End If
                    End If
                End If
            End If
            If Not ocmTrans Is Nothing Then
                ocmTrans.Commit()
            End If
        Catch ex As Exception
            If Not ocmTrans Is Nothing Then
                ocmTrans.Rollback()
            End If
            Throw New ApplicationException("clsDBRep.deletedoublesympt2 Error!", ex)
        Finally
            ' The reader is also closed here, covering exceptions raised while it was still open.
            If Not dr Is Nothing Then
                dr.Close()
                dr = Nothing
            End If
            da = Nothing
            drow = Nothing
            dt = Nothing
            ocmTrans = Nothing
            If bClose Then
                ConMed.Close()
            End If
        End Try
        Return Count
    End Function

    ''' <summary>
    ''' Returns the SymptomeOFMedikament rows of one symptom sorted by MedikamentID, building a
    ''' fresh command on each call rather than using the cached one from deletedoublesympt2. A
    ''' Return inside Try still runs Finally, so a connection opened here is closed before the
    ''' caller gets the table.
    ''' </summary>
    Friend Function GetDTSOMBySIDSort(ByVal SymptomID As Int32, Optional ByRef dTrans As OleDbTransaction = Nothing) As DataTable
        gStatus = "clsDBRep.GetDTSOMBySIDSort Start"
        Dim dt As DataTable
        Dim bClose As Boolean
        Dim da As OleDbDataAdapter
        Dim cm As New OleDbCommand("Select * FROM SymptomeOFMedikament WHERE SymptomID = ? ORDER BY MedikamentID ASC", ConMed)
        Dim pSID As OleDbParameter = cm.Parameters.Add("@SymptomID", OleDbType.Integer, 4)
        pSID.Direction = ParameterDirection.Input
        cm.Transaction = dTrans
        Try
            dt = New DataTable
            da = New OleDbDataAdapter(cm)
            pSID.Value = SymptomID
            If Me.ConMed.State = ConnectionState.Closed Then
                ConMed.Open()
                bClose = True
            End If
            da.Fill(dt)
            Return dt
        Catch ex As Exception
            Throw New ApplicationException("clsDBRep.GetDTSOMBySIDSort Error!", ex)
        Finally
            da = Nothing
            If bClose Then
                ConMed.Close()
            End If
        End Try
    End Function

End Class
