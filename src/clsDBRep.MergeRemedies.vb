' Merges Medikamente rows and writes Medikamente changes to SQLite through the shared connection
' ConMed. It also holds helpers for the KoerperTeilID column of Symptome and for the KoerperTeile
' table. Both merge routines apply the same rule: the four flags are ORed, and the potency range
' widens to the smaller minimum and the larger maximum. A description is appended unless the
' existing text already contains it. One routine works on typed rows in memory, while the other
' loads one row by ID, merges into it and writes it back. Each database method opens ConMed only
' if it is closed, closes it only in that case, and rethrows errors wrapped in
' ApplicationException.
Option Strict On

Imports System.Data.SQLite
Imports system.data

Partial Public Class clsDBRep
    Inherits dsRep

    ''' <summary>
    ''' Cached commands, built on first use by UpdateDTMedikamente. Its Finally clears cmdUpdMed and
    ''' cmdInsMed, so those two are rebuilt on each call, while cmdDelMed is kept and reused.
    ''' </summary>
    Private cmdInsMed As SQLiteCommand
    Private cmdUpdMed As SQLiteCommand
    Private cmdDelMed As SQLiteCommand

    ''' <summary>
    ''' Merges drSource into dRowDest in memory and changes only dRowDest. A null source field never
    ''' clears or narrows anything: null flags count as False, and null potency or description
    ''' values leave the destination as it is.
    ''' </summary>
    Friend Sub MedikamentZusammenfuehrenT(ByRef drSource As dsRep.MedikamenteRow, ByRef dRowDest As dsRep.MedikamenteRow)

        ' The null check must come before reading the source column, because reading a null typed
        ' column throws; AndAlso stops the read when the column is null.
        dRowDest.Koerper = dRowDest.Koerper Or (Not drSource.IsKoerperNull AndAlso drSource.Koerper)
        dRowDest.Geist = dRowDest.Geist Or (Not drSource.IsGeistNull AndAlso drSource.Geist)
        dRowDest.Rechts = dRowDest.Rechts Or (Not drSource.IsRechtsNull AndAlso drSource.Rechts)
        dRowDest.Links = dRowDest.Links Or (Not drSource.IsLinksNull AndAlso drSource.Links)



        ' The minimum takes the smaller value: destination 6 and source 3 give 3, while
        ' destination 3 and source 6 keep 3. If only the destination is null, the source value is
        ' copied; if the source is null, nothing changes.
        If Not dRowDest.IsPotenzMinNull And Not drSource.IsPotenzMinNull Then
            If drSource.PotenzMin < dRowDest.PotenzMin Then dRowDest.PotenzMin = drSource.PotenzMin
        ElseIf Not drSource.IsPotenzMinNull Then
            dRowDest.PotenzMin = drSource.PotenzMin
        End If

        ' The maximum takes the larger value, e.g. destination 12 and source 30 give 30.
        If Not dRowDest.IsPotenzMaxNull And Not drSource.IsPotenzMaxNull Then
            If drSource.PotenzMax > dRowDest.PotenzMax Then dRowDest.PotenzMax = drSource.PotenzMax
        ElseIf Not drSource.IsPotenzMaxNull Then
            dRowDest.PotenzMax = drSource.PotenzMax
        End If

        ' The source text is appended with no separator, and only if it is not already a substring
        ' (InStr returns 0 when not found). For example, "abc" plus "bc" stays "abc", while "abc"
        ' plus "xy" becomes "abcxy".
        If Not dRowDest.IsBeschreibungNull And Not drSource.IsBeschreibungNull Then
            If InStr(1, dRowDest.Beschreibung, drSource.Beschreibung) = 0 Then dRowDest.Beschreibung = dRowDest.Beschreibung & drSource.Beschreibung
        ElseIf Not drSource.IsBeschreibungNull Then
            dRowDest.Beschreibung = drSource.Beschreibung
        End If

    End Sub
    ''' <summary>
    ''' Database form of the merge. It reads the Medikamente row with the given ID, folds the passed
    ''' values into it by the same rules as MedikamentZusammenfuehrenT, and writes the row back with
    ''' an UPDATE. Passing DBNull.Value for PotenzMin or PotenzMax leaves that bound as stored. When
    ''' dTrans is given, it is bound to both the select and the update.
    ''' </summary>
    Friend Function MedikamentZusammenfuehren(ByRef ID As Integer, ByRef Name As String, ByRef Koerper As Boolean, _
                                     ByRef Geist As Boolean, ByRef Rechts As Boolean, ByRef Links As Boolean, _
                                     ByRef PotenzMin As Object, ByRef PotenzMax As Object, ByRef Beschreibung As String, Optional ByRef dTrans As SQLiteTransaction = Nothing) As Integer

        gStatus = "clsDBRep.UpdateMedikament Start"
        Dim bopenConnection As Boolean
        Dim qryCommand As SQLiteCommand
        Dim dtTemp As DataTable
        Dim SQLstring As String = ""


        ' An empty Name is rejected before any database work.
        If Name = "" Then
            Throw New ApplicationException("clsDBRep.UpdateMedikament Medikament darf nicht auf leerString gesetzt werden")
        End If
        ' An empty description becomes a single space; the merge below then appends that space
        ' only when the stored text has none.
        If Beschreibung = "" Then Beschreibung = " "
        Try
            SQLstring = "Select * from Medikamente where ID = " & ID


            dtTemp = New DataTable()

            'add an adapter to translate the dataTable object to SQL commands
            'to speed up the translation we will associate it with the SELECT command
            'we pass to it.
            Dim da As New SQLiteDataAdapter(SQLstring, ConMed)
            ' The select runs inside the caller's transaction when one is given.
            da.SelectCommand.Transaction = dTrans

            ' Only a connection opened here is closed again in Finally.
            If ConMed.State = ConnectionState.Closed Then
                ConMed.Open()
                bopenConnection = True
            End If

            'Fill the table
            da.Fill(dtTemp)

            ' Exactly one row must match. Zero or several rows abort the merge, and the outer
            ' Catch wraps that exception again.
            Dim lalt As Integer = dtTemp.Rows.Count
            If lalt = 0 Then
                Throw New ApplicationException("Medikament " & CStr(ID) & " not found!")
            ElseIf lalt > 1 Then
                Throw New ApplicationException("Medikament " & CStr(ID) & " double!")
            End If

            With dtTemp.Rows(0)

                ' ORing keeps a flag that is already set in the database; an argument can set a
                ' flag but never clear it.
                .Item("Koerper") = CBool(.Item("Koerper")) Or Koerper
                .Item("Geist") = CBool(.Item("Geist")) Or Geist
                .Item("Rechts") = CBool(.Item("Rechts")) Or Rechts
                .Item("Links") = CBool(.Item("Links")) Or Links

                ' Same widening as the typed merge, with CShort so values compare as numbers;
                ' stored PotenzMin 6 and argument 3 store 3.
                If Not IsDBNull(.Item("PotenzMin")) And Not IsDBNull(PotenzMin) Then


                    If CShort(PotenzMin) < CShort(.Item("PotenzMin")) Then .Item("PotenzMin") = PotenzMin
                ElseIf Not IsDBNull(PotenzMin) Then
                    .Item("PotenzMin") = PotenzMin
                End If

                If Not IsDBNull(.Item("PotenzMax")) And Not IsDBNull(PotenzMax) Then


                    If CShort(PotenzMax) > CShort(.Item("PotenzMax")) Then .Item("PotenzMax") = PotenzMax
                ElseIf Not IsDBNull(PotenzMax) Then
                    .Item("PotenzMax") = PotenzMax
                End If


                ' Beschreibung is a String here, so only the stored value can be DBNull; when it
                ' is, the argument replaces it.
                If Not IsDBNull(.Item("Beschreibung")) And Not IsDBNull(Beschreibung) Then


                    If InStr(1, CStr(.Item("Beschreibung")), Beschreibung) = 0 Then .Item("Beschreibung") = CStr(.Item("Beschreibung")) & Beschreibung
                ElseIf Not IsDBNull(Beschreibung) Then
                    .Item("Beschreibung") = Beschreibung
                End If


            End With

            ' Parameters are added in the same order as the ? placeholders. Each takes its value
            ' from the named column of the row, and ID uses the Original version, so the WHERE
            ' clause matches the key as loaded.
            qryCommand = New SQLiteCommand("UPDATE Medikamente SET Name = ?, Koerper = ?, Geist = ?, Rechts = ?, Links = ?, PotenzMin = ?, PotenzMax = ?, Beschreibung = ? WHERE ID = ?", ConMed)
            qryCommand.Parameters.Add( _
                New SQLiteParameter("@Name", System.Data.DbType.StringFixedLength, 50, System.Data.ParameterDirection.Input, False, CByte(0), CByte(0), "Name", System.Data.DataRowVersion.Current, Nothing))
            qryCommand.Parameters.Add( _
                New SQLiteParameter("@Koerper", System.Data.DbType.Boolean, 2, System.Data.ParameterDirection.Input, False, CByte(0), CByte(0), "Koerper", System.Data.DataRowVersion.Current, Nothing))
            qryCommand.Parameters.Add(New SQLiteParameter("@Geist", System.Data.DbType.Boolean, 2, System.Data.ParameterDirection.Input, False, CByte(0), CByte(0), "Geist", System.Data.DataRowVersion.Current, Nothing))
            qryCommand.Parameters.Add( _
            New SQLiteParameter("@Rechts", System.Data.DbType.Boolean, 2, System.Data.ParameterDirection.Input, False, CByte(0), CByte(0), "Rechts", System.Data.DataRowVersion.Current, Nothing))
            qryCommand.Parameters.Add( _
                New SQLiteParameter("@Links", System.Data.DbType.Boolean, 2, System.Data.ParameterDirection.Input, False, CByte(0), CByte(0), "Links", System.Data.DataRowVersion.Current, Nothing))
            qryCommand.Parameters.Add( _
                New SQLiteParameter("@PotenzMin", System.Data.DbType.Int16, 2, System.Data.ParameterDirection.Input, False, CByte(0), CByte(0), "PotenzMin", System.Data.DataRowVersion.Current, Nothing))
            qryCommand.Parameters.Add( _
                New SQLiteParameter("@PotenzMax", System.Data.DbType.Int16, 2, System.Data.ParameterDirection.Input, False, CByte(0), CByte(0), "PotenzMax", System.Data.DataRowVersion.Current, Nothing))
            qryCommand.Parameters.Add( _
                New SQLiteParameter("@Beschreibung", System.Data.DbType.StringFixedLength, 0, System.Data.ParameterDirection.Input, True, CByte(0), CByte(0), "Beschreibung", System.Data.DataRowVersion.Current, Nothing))
            qryCommand.Parameters.Add( _
                New SQLiteParameter("@ID", System.Data.DbType.Int32, 4, System.Data.ParameterDirection.Input, False, CByte(0), CByte(0), "ID", System.Data.DataRowVersion.Original, Nothing))

            ' The update joins the caller's transaction, so a rollback there undoes this write
            ' too.
            If Not dTrans Is Nothing Then qryCommand.Transaction = dTrans

            gStatus = "clsDBRep.UpdateMedikament QRY: UPDATE Medikamente SET Name = ?, Koerper = ?, Geist = ?, Rechts = ?, Links = ?, PotenzMin = ?, PotenzMax = ?, Beschreibung = ? WHERE ID = ?"
            ' Update sends the row through this command because the edits above mark it as
            ' modified; rows read by Fill start unchanged.
            da.UpdateCommand = qryCommand
            da.Update(dtTemp)


        Catch ex As Exception
            ' Every failure, including the not-found and duplicate checks above, leaves as one
            ' ApplicationException with the cause inside.
            Throw New ApplicationException("clsDBRep.UpdateMedikament Error!", ex)
        Finally
            qryCommand = Nothing
            dtTemp = Nothing
            ' Closing only a connection opened here leaves a caller's open connection and
            ' transaction usable.
            If bopenConnection Then ConMed.Close()
        End Try
    End Function
    ''' <summary>
    ''' Writes all pending changes of dt to Medikamente: the adapter picks INSERT, UPDATE or DELETE
    ''' by each row's state. On success dt is marked unchanged. On failure, dt's unsaved edits are
    ''' discarded with RejectChanges before rethrowing, so the caller loses them. Without dTrans,
    ''' rows written before the failing one stay in the database.
    ''' </summary>
    Friend Function UpdateDTMedikamente(ByVal dt As DataTable, Optional ByRef dTrans As SQLiteTransaction = Nothing) As Integer
        gStatus = "clsDBRep.UpdateMedikament Start"
        Dim bopenConnection As Boolean
        Dim da As SQLiteDataAdapter
        Try


            If cmdUpdMed Is Nothing Then
                cmdUpdMed = New SQLiteCommand("UPDATE Medikamente SET Name = ?, Koerper = ?, Geist = ?, Rechts = ?, Links = ?, PotenzMin = ?, PotenzMax = ?, Beschreibung = ? WHERE ID = ?", ConMed)
                cmdUpdMed.Parameters.Add( _
                    New SQLiteParameter("@Name", System.Data.DbType.StringFixedLength, 1000, System.Data.ParameterDirection.Input, False, CByte(0), CByte(0), "Name", System.Data.DataRowVersion.Current, Nothing))
                cmdUpdMed.Parameters.Add( _
                    New SQLiteParameter("@Koerper", System.Data.DbType.Boolean, 2, System.Data.ParameterDirection.Input, False, CByte(0), CByte(0), "Koerper", System.Data.DataRowVersion.Current, Nothing))
                cmdUpdMed.Parameters.Add(New SQLiteParameter("@Geist", System.Data.DbType.Boolean, 2, System.Data.ParameterDirection.Input, False, CByte(0), CByte(0), "Geist", System.Data.DataRowVersion.Current, Nothing))
                cmdUpdMed.Parameters.Add( _
                New SQLiteParameter("@Rechts", System.Data.DbType.Boolean, 2, System.Data.ParameterDirection.Input, False, CByte(0), CByte(0), "Rechts", System.Data.DataRowVersion.Current, Nothing))
                cmdUpdMed.Parameters.Add( _
                    New SQLiteParameter("@Links", System.Data.DbType.Boolean, 2, System.Data.ParameterDirection.Input, False, CByte(0), CByte(0), "Links", System.Data.DataRowVersion.Current, Nothing))
                cmdUpdMed.Parameters.Add( _
                    New SQLiteParameter("@PotenzMin", System.Data.DbType.Int16, 2, System.Data.ParameterDirection.Input, False, CByte(0), CByte(0), "PotenzMin", System.Data.DataRowVersion.Current, Nothing))
                cmdUpdMed.Parameters.Add( _
                    New SQLiteParameter("@PotenzMax", System.Data.DbType.Int16, 2, System.Data.ParameterDirection.Input, False, CByte(0), CByte(0), "PotenzMax", System.Data.DataRowVersion.Current, Nothing))
                cmdUpdMed.Parameters.Add( _
                    New SQLiteParameter("@Beschreibung", System.Data.DbType.StringFixedLength, 0, System.Data.ParameterDirection.Input, True, CByte(0), CByte(0), "Beschreibung", System.Data.DataRowVersion.Current, Nothing))
                cmdUpdMed.Parameters.Add( _
                    New SQLiteParameter("@ID", System.Data.DbType.Int32, 4, System.Data.ParameterDirection.Input, False, CByte(0), CByte(0), "ID", System.Data.DataRowVersion.Original, Nothing))
            End If

            ' The transaction is bound on every call in which one is given, since the cached
            ' command may outlive the previous call.
            If Not dTrans Is Nothing Then cmdUpdMed.Transaction = dTrans
            If cmdInsMed Is Nothing Then
                cmdInsMed = New SQLiteCommand("INSERT INTO Medikamente (Name, Koerper, Geist, Rechts, Links, PotenzMin, PotenzMax, Beschreibung, ID)VALUES (?, ?, ?, ?, ?, ?, ?, ?, ?)", ConMed)
                cmdInsMed.Parameters.Add( _
                    New SQLiteParameter("@Name", System.Data.DbType.StringFixedLength, 50, System.Data.ParameterDirection.Input, False, CByte(0), CByte(0), "Name", System.Data.DataRowVersion.Current, Nothing))
                cmdInsMed.Parameters.Add( _
                    New SQLiteParameter("@Koerper", System.Data.DbType.Boolean, 2, System.Data.ParameterDirection.Input, False, CByte(0), CByte(0), "Koerper", System.Data.DataRowVersion.Current, Nothing))
                cmdInsMed.Parameters.Add(New SQLiteParameter("@Geist", System.Data.DbType.Boolean, 2, System.Data.ParameterDirection.Input, False, CByte(0), CByte(0), "Geist", System.Data.DataRowVersion.Current, Nothing))
                cmdInsMed.Parameters.Add( _
                New SQLiteParameter("@Rechts", System.Data.DbType.Boolean, 2, System.Data.ParameterDirection.Input, False, CByte(0), CByte(0), "Rechts", System.Data.DataRowVersion.Current, Nothing))
                cmdInsMed.Parameters.Add( _
                    New SQLiteParameter("@Links", System.Data.DbType.Boolean, 2, System.Data.ParameterDirection.Input, False, CByte(0), CByte(0), "Links", System.Data.DataRowVersion.Current, Nothing))
                cmdInsMed.Parameters.Add( _
                   New SQLiteParameter("@PotenzMin", System.Data.DbType.Int16, 2, System.Data.ParameterDirection.Input, False, CByte(0), CByte(0), "PotenzMin", System.Data.DataRowVersion.Current, Nothing))
                cmdInsMed.Parameters.Add( _
                    New SQLiteParameter("@PotenzMax", System.Data.DbType.Int16, 2, System.Data.ParameterDirection.Input, False, CByte(0), CByte(0), "PotenzMax", System.Data.DataRowVersion.Current, Nothing))
                cmdInsMed.Parameters.Add( _
                    New SQLiteParameter("@Beschreibung", System.Data.DbType.StringFixedLength, 0, System.Data.ParameterDirection.Input, True, CByte(0), CByte(0), "Beschreibung", System.Data.DataRowVersion.Current, Nothing))
                ' The ID comes from the Original row version in the WHERE-keyed statements, so an
                ' updated row is matched by the key it had before any edit to ID in dt.
                cmdInsMed.Parameters.Add( _
                    New SQLiteParameter("@ID", System.Data.DbType.Int32, 4, System.Data.ParameterDirection.Input, False, CByte(0), CByte(0), "ID", System.Data.DataRowVersion.Original, Nothing))
            End If
            If Not dTrans Is Nothing Then cmdInsMed.Transaction = dTrans

            If cmdDelMed Is Nothing Then
                ' The DELETE matches each deleted row by its original ID.
                cmdDelMed = New SQLiteCommand("DELETE FROM Medikamente WHERE ID= ?", ConMed)

                cmdDelMed.Parameters.Add( _
                    New SQLiteParameter("@ID", System.Data.DbType.Int32, 4, System.Data.ParameterDirection.Input, False, CByte(0), CByte(0), "ID", System.Data.DataRowVersion.Original, Nothing))

            End If
            If Not dTrans Is Nothing Then cmdDelMed.Transaction = dTrans

            If ConMed.State = ConnectionState.Closed Then
                ConMed.Open()
                bopenConnection = True
            End If
            gStatus = "clsDBRep.UpdateMedikament QRY update and insert "

            da = New SQLiteDataAdapter
            da.UpdateCommand = cmdUpdMed
            da.InsertCommand = cmdInsMed
            da.DeleteCommand = cmdDelMed

            ' Rows are sent one at a time in table order; an exception from any row stops the
            ' rest.
            da.Update(dt)

            ' Marks every row unchanged, so a repeated call sends nothing.
            dt.AcceptChanges()

        Catch ex As Exception

            dt.RejectChanges()
            Throw New ApplicationException("clsDBRep.UpdateMedikament Error!", ex)

        Finally
            ' Clearing these two fields forces both commands to be rebuilt on the next call.
            ' cmdDelMed is not cleared and is reused as first built.
            cmdUpdMed = Nothing
            cmdInsMed = Nothing

            da = Nothing
            If bopenConnection Then ConMed.Close()
        End Try
    End Function

    ''' <summary>
    ''' Moves every Symptome row from KTIDOld to KTIDNew and returns the number of rows changed,
    ''' which is 0 when none match. The first parameter fills the SET placeholder and the second the
    ''' WHERE one, so the order of Parameters.Add matters.
    ''' </summary>
    Public Function ChangeKTIDInSympt(ByVal KTIDOld As Integer, ByVal KTIDNew As Integer, Optional ByRef dTrans As SQLiteTransaction = Nothing) As Integer
        Dim cmdUpdate As SQLiteCommand
        Dim bclosed As Boolean
        Dim i As Integer
        Dim n As Integer
        Try

            cmdUpdate = New SQLiteCommand("Update Symptome set KoerperTeilID = ? where KoerperTeilID = ?", _
                                          ConMed)

            cmdUpdate.Parameters.Add(New SQLiteParameter("@KTNew", DbType.Int32, 4, ParameterDirection.Input, False, CByte(0), CByte(0), "KoerperTeilID", DataRowVersion.Original, KTIDNew))
            cmdUpdate.Parameters.Add(New SQLiteParameter("@KTOld", DbType.Int32, 4, ParameterDirection.Input, False, CByte(0), CByte(0), "KoerperTeilID", DataRowVersion.Original, KTIDOld))

            If Not dTrans Is Nothing Then cmdUpdate.Transaction = dTrans
            If ConMed.State = ConnectionState.Closed Then
                ConMed.Open()
                bclosed = True

            End If
            ' An SQLiteException is retried at once, with no pause, and other exceptions go
            ' straight to the outer Catch. After 1001 failed attempts (i reaches 1001) the loop
            ' gives up. The ApplicationException thrown there is not an SQLiteException, so it
            ' escapes the loop and is wrapped again by the outer Catch.
            i = 0
            While True
                Try
                    n = cmdUpdate.ExecuteNonQuery()
                    Exit While
                Catch exSQL As System.Data.SQLite.SQLiteException
                    i += 1
                    If i > 1000 Then
                        Throw New ApplicationException("Could not execute Query " & cmdUpdate.CommandText, exSQL)
                    End If
                End Try
            End While
        Catch ex As Exception
            Throw New ApplicationException("clsDBRep.ChangeKTIDInSympt Error!", ex)

        Finally
            cmdUpdate = Nothing

            If bclosed Then ConMed.Close()
        End Try
        Return n
    End Function

    ''' <summary>
    ''' Overload for IDs that may be DBNull; calls with Integer arguments resolve to the overload
    ''' above instead. A DBNull KTIDOld switches the filter to IS NULL, because an = comparison with
    ''' NULL matches no row in SQL. In that case only the new-ID parameter is added. Unlike the
    ''' Integer overload, this one does not retry.
    ''' </summary>
    Public Function ChangeKTIDInSympt(ByVal KTIDOld As Object, ByVal KTIDNew As Object, Optional ByRef dTrans As SQLiteTransaction = Nothing) As Integer
        Dim cmdUpdate As SQLiteCommand
        Dim bclosed As Boolean
        Dim n As Integer
        Try
            If Not IsDBNull(KTIDOld) Then
                cmdUpdate = New SQLiteCommand("Update Symptome set KoerperTeilID = ? where KoerperTeilID = ?", _
                                              ConMed)
            Else
                cmdUpdate = New SQLiteCommand("Update Symptome set KoerperTeilID = ? where KoerperTeilID is null", _
                                              ConMed)

            End If
            ' A DBNull KTIDNew sets KoerperTeilID to NULL in the matched rows.
            cmdUpdate.Parameters.Add(New SQLiteParameter("@KTNew", DbType.Int32, 4, ParameterDirection.Input, False, CByte(0), CByte(0), "KoerperTeilID", DataRowVersion.Current, KTIDNew))
            If Not IsDBNull(KTIDOld) Then cmdUpdate.Parameters.Add(New SQLiteParameter("@KTOld", DbType.Int32, 4, ParameterDirection.Input, False, CByte(0), CByte(0), "KoerperTeilID", DataRowVersion.Current, KTIDOld))

            If Not dTrans Is Nothing Then cmdUpdate.Transaction = dTrans
            If ConMed.State = ConnectionState.Closed Then
                ConMed.Open()
                bclosed = True

            End If

            n = cmdUpdate.ExecuteNonQuery


        Catch ex As Exception
            Throw New ApplicationException("clsDBRep.ChangeKTIDInSympt Error!", ex)

        Finally
            cmdUpdate = Nothing

            If bclosed Then ConMed.Close()
        End Try
        Return n
    End Function


    ''' <summary>
    ''' Returns the KoerperTeile rows whose Name equals strName, as a new DataTable; no match gives
    ''' a table with no rows. The name is passed as a parameter, not spliced into the SQL text.
    ''' </summary>
    Friend Function GetDTKT(ByVal strName As String, Optional ByRef dTrans As SQLiteTransaction = Nothing) As DataTable
        Dim da As SQLiteDataAdapter
        Dim sqlCmd As SQLiteCommand
        Dim bclosed As Boolean
        Dim dt As DataTable
        Try

            sqlCmd = New SQLiteCommand("Select * from KoerperTeile where Name = ?", _
                                          ConMed)
            If Not dTrans Is Nothing Then sqlCmd.Transaction = dTrans
            sqlCmd.Parameters.Add(New SQLiteParameter("@Name", DbType.StringFixedLength, 50, ParameterDirection.Input, False, CByte(0), CByte(0), "Name", DataRowVersion.Original, strName))

            da = New SQLiteDataAdapter(sqlCmd)
            dt = New DataTable()
            If ConMed.State = ConnectionState.Closed Then
                ConMed.Open()
                bclosed = True
            End If

            ' Fill reads all matching rows; duplicates by Name are all returned, and the caller
            ' decides what to do with them.
            da.Fill(dt)

        Catch ex As Exception
            Throw New ApplicationException("cldDBRep.GetDTKT Error! ", ex)
        Finally
            sqlCmd = Nothing
            da = Nothing
            If bclosed Then ConMed.Close()
        End Try
        Return dt
    End Function

End Class
