' Finds other medicines that share a key symptom or a symptom with a given medicine. The fast
' variants follow only the direct relation rows, while the slow variants match names or texts as
' substrings in either direction; both return a new MedikamenteDataTable of copied rows, excluding
' the given medicine. The file also does get-or-insert writes for favorites and favorite folders,
' giving new rows the current maximum ID plus one, and runs parameterized updates for body parts
' and medicines. The ConMed connection is opened only when needed and closed again only by the
' method that opened it, and gStatus records the current stage for error messages. The remaining
' methods delete relation rows in memory and merge one medicine row into another.
#Region "Option/Imports"
Option Strict On
Imports System.Data.OleDb
Imports System.Data.SqlTypes
#End Region
Partial Public Class clsDBRepMDB
    Inherits dsRepMDB

    ''' <summary>
    ''' Knoten optimiert holen, 
    ''' </summary>
    ''' <param name="MedRow"></param>
    ''' <param name="LSRow"></param>
    ''' <returns></returns>
    ''' <remarks>wählt alle Leitsymptome aus, in denen das aktuelle LSRow in Namen als Teilstring enthalten ist, 
    ''' oder deren Name in aktuellem LSRow als Teilstring enthalten ist.</remarks>
    Friend Function GetvglMedLSSlow(ByRef MedRow As dsRepMDB.MedikamenteRow, ByRef LSRow As dsRepMDB.LeitsymptomeRow) As dsRepMDB.MedikamenteDataTable
        Dim Leitsymptome As dsRepMDB.LeitsymptomeDataTable = Me.Leitsymptome
        ' The filter matches in both directions: a key symptom counts if its Name contains
        ' LSRow.Name, or if LSRow.Name contains its Name. For LSRow.Name "Kopf", "Kopfschmerz"
        ' matches by the first test; for LSRow.Name "Kopfschmerz links", "Kopfschmerz" matches by
        ' the second. LSRow itself always matches its own name. DataTable.Select uses * as the
        ' wildcard, and the text passes through Tools.MakeFitForQuery before it is placed inside
        ' the quoted literal.
        Dim LeitsymptomsRows() As dsRepMDB.LeitsymptomeRow = DirectCast(Leitsymptome.Select("(Name LIKE '*" & Tools.MakeFitForQuery(LSRow.Name, True) & "*') OR ('" & Tools.MakeFitForQuery(LSRow.Name, True) & "' LIKE '*' + Name + '*')"), dsRepMDB.LeitsymptomeRow())
        ' A standalone table with the typed schema; ImportRow copies rows into it, so the result
        ' is detached from the dataset's Medikamente table.
        Dim MedDT As New dsRepMDB.MedikamenteDataTable
        For Each LS As dsRepMDB.LeitsymptomeRow In LeitsymptomsRows

            For Each LSOM As dsRepMDB.LeitsymptomeOfMedikamentRow In LS.GetLeitsymptomeOfMedikamentRows() 'Selektiert verknüpfte Medikamente

                If LSOM.MedikamentID <> MedRow.ID Then 'Altes Medikament auslassen, kann nicht auch das Zielmed sein
                    ' FindByID on the result's key removes duplicates, so a medicine linked to
                    ' several matching key symptoms is imported only once.
                    If MedDT.FindByID(LSOM.MedikamentID) Is Nothing Then 'Prüfen das Med noch nicht hinzugefügt
                        Dim MedRowNEU As dsRepMDB.MedikamenteRow
                        MedRowNEU = LSOM.MedikamenteRow 'Neue Medizin für Übernahme vorbereiten
                        MedDT.ImportRow(MedRowNEU)
                    End If
                End If
            Next

        Next
        Return MedDT
    End Function
    ''' <summary>
    ''' Holt Übereinstimmende Medikamente, zu einem Symptom ohne KT
    ''' </summary>
    ''' <param name="MedRow"></param>
    ''' <param name="SympRow"></param>
    ''' <returns></returns>
    ''' <remarks>Suche nach Treffern in der Form (text LIKE '%Suchbegriff%') oder (Suchbegriff LIKE '%' + text + '%'), ausserdem muss das Kürperteil ="" übereein stimmen. So wird perfekte Übereinstimmung festgestellt. Der erste Suchbegriff fischt Treffer ein, wie '(Suchbegriff und weitere)', der zweite, auch wenn der Text kürzer ist als der Suchbegriff</remarks>
    Friend Function GetvglMedSymptSlowKTNull(ByRef MedRow As dsRepMDB.MedikamenteRow, ByRef SympRow As dsRepMDB.SymptomeRow) As dsRepMDB.MedikamenteDataTable
        ' Only symptoms without a body part are searched; the text test is the same two-way LIKE
        ' used for key symptoms, applied to Text.
        Dim SYMPTOMSROWS() As dsRepMDB.SymptomeRow = DirectCast(Symptome.Select("KoerperTeilID IS NULL AND ((text LIKE '*" & Tools.MakeFitForQuery(SympRow.Text, True) & "*') OR ('" & Tools.MakeFitForQuery(SympRow.Text, True) & "' LIKE '*' + text + '*'))"), dsRepMDB.SymptomeRow())
        Dim MedDT As New dsRepMDB.MedikamenteDataTable
        For Each SYMP As dsRepMDB.SymptomeRow In SYMPTOMSROWS
            ' Each relation row of a matching symptom leads to one medicine; the two checks below
            ' skip the source medicine and medicines already imported.
            For Each SOM As dsRepMDB.SymptomeOFMedikamentRow In SYMP.GetSymptomeOFMedikamentRows
                If SOM.MedikamentID <> MedRow.ID Then 'Altes Medikament auslassen, kann nicht auch das Zielmed sein
                    If MedDT.FindByID(SOM.MedikamentID) Is Nothing Then 'Prüfen das Med noch nicht hinzugefügt
                        Dim MedRowNEU As dsRepMDB.MedikamenteRow
                        MedRowNEU = SOM.MedikamenteRow 'Neue Medizin für Übernahme vorbereiten
                        MedDT.ImportRow(MedRowNEU)
                    End If
                End If
            Next
        Next
        Return MedDT
    End Function
    ''' <summary>
    ''' Holt Übereinstimmende Medikamente, zu einem Symptom mit KT
    ''' </summary>
    ''' <param name="MedRow"></param>
    ''' <param name="SympRow"></param>
    ''' <returns></returns>
    ''' <remarks>Suche nach Treffern in der Form (text LIKE '%Suchbegriff%') oder (Suchbegriff LIKE '%' + text + '%'), ausserdem muss das Kürperteil ="" übereein stimmen. So wird perfekte Übereinstimmung festgestellt. Der erste Suchbegriff fischt Treffer ein, wie '(Suchbegriff und weitere)', der zweite, auch wenn der Text kürzer ist als der Suchbegriff</remarks>
    Friend Function GetvglMedSymptSlow(ByRef MedRow As dsRepMDB.MedikamenteRow, ByRef SympRow As dsRepMDB.SymptomeRow) As dsRepMDB.MedikamenteDataTable
        ' The body part ID is placed into the filter as a number, so a hit must have the same body
        ' part as SympRow. For symptoms without a body part, GetvglMedSymptSlowKTNull is the
        ' counterpart, since this filter needs a value.
        Dim SYMPTOMSROWS() As dsRepMDB.SymptomeRow = DirectCast(Symptome.Select("KoerperTeilID = " & SympRow.KoerperTeilID & " AND ((text LIKE '*" & Tools.MakeFitForQuery(SympRow.Text, True) & "*') OR ('" & Tools.MakeFitForQuery(SympRow.Text, True) & "' LIKE '*' + text + '*'))"), dsRepMDB.SymptomeRow())
        Dim MedDT As New dsRepMDB.MedikamenteDataTable
        For Each SYMP As dsRepMDB.SymptomeRow In SYMPTOMSROWS
            For Each SOM As dsRepMDB.SymptomeOFMedikamentRow In SYMP.GetSymptomeOFMedikamentRows
                If SOM.MedikamentID <> MedRow.ID Then 'Altes Medikament auslassen, kann nicht auch das Zielmed sein
                    If MedDT.FindByID(SOM.MedikamentID) Is Nothing Then 'Prüfen das Med noch nicht hinzugefügt
                        Dim MedRowNEU As dsRepMDB.MedikamenteRow
                        MedRowNEU = SOM.MedikamenteRow 'Neue Medizin für Übernahme vorbereiten
                        MedDT.ImportRow(MedRowNEU)
                    End If
                End If
            Next
        Next
        Return MedDT
    End Function
    ''' <summary>
    ''' Holt Übereinstimmungen eines LSRows.
    ''' </summary>
    ''' <param name="MedRow">Aktuelle Medizin</param>
    ''' <param name="LSRow">Aktuelles LSRow</param>
    ''' <returns></returns>
    ''' <remarks> Ermittelt alle Übereinstimmungen eines LSRows mit anderen Medikamenten.
    ''' Jedes mit dem LSRow verknüpfte Medikament außer dem aktuellen wird in die Liste übernommen.
    ''' </remarks>
    Friend Function GetvglMedLSFast(ByRef MedRow As dsRepMDB.MedikamenteRow, ByRef LSRow As dsRepMDB.LeitsymptomeRow) As dsRepMDB.MedikamenteDataTable
        ' Without any text matching, only the medicines linked to this exact key symptom row are
        ' considered.
        Dim LSOMRows() As dsRepMDB.LeitsymptomeOfMedikamentRow = LSRow.GetLeitsymptomeOfMedikamentRows()
        Dim MedDT As New dsRepMDB.MedikamenteDataTable
        For Each LSOM As dsRepMDB.LeitsymptomeOfMedikamentRow In LSOMRows
            ' Unlike the slow variants, there is no FindByID check here; each relation row other
            ' than the one for MedRow imports its medicine.
            If LSOM.MedikamenteRow.ID <> MedRow.ID Then 'Altes Medikament auslassen, kann nicht auch das Zielmed sein
                MedDT.ImportRow(LSOM.MedikamenteRow)
            End If
        Next
        Return MedDT
    End Function
    ''' <summary>
    ''' Holt Übereinstimmungen eines SympRows.
    ''' </summary>
    ''' <param name="Medrow">Aktuelle Medizin</param>
    ''' <param name="SympRow">Aktuelles SympRow</param>
    ''' <returns></returns>
    ''' <remarks> Ermittelt alle Übereinstimmungen eines SympotmeRows mit anderen Medikamenten.</remarks>
    Friend Function GetvglMedSymptFast(ByRef Medrow As dsRepMDB.MedikamenteRow, ByRef SympRow As dsRepMDB.SymptomeRow) As dsRepMDB.MedikamenteDataTable
        ' Child rows can't be read from a deleted or detached row. The user gets a localized
        ' message instead, and the method returns Nothing, so callers must handle Nothing as well
        ' as an empty table.
        If SympRow.RowState = DataRowState.Deleted Or SympRow.RowState = DataRowState.Detached Then
            MsgBox(GetLang("SympDoesNotExist", "Symptom existiert nicht mehr!", "general"))
            Return Nothing
        End If
        Dim SOMRows() As dsRepMDB.SymptomeOFMedikamentRow = SympRow.GetSymptomeOFMedikamentRows()

        Dim MedDT As New dsRepMDB.MedikamenteDataTable
        For Each SOM As dsRepMDB.SymptomeOFMedikamentRow In SOMRows
            If SOM.MedikamenteRow.ID <> Medrow.ID Then 'Altes Medikament auslassen, kann nicht auch das Zielmed sein
                ' The same filter as GetvglMedLSFast, applied to symptom relations.
                MedDT.ImportRow(SOM.MedikamenteRow)
            End If
        Next

        Return MedDT
    End Function

    ''' <summary>
    ''' Get-or-insert for a favorite entry; FolderID 0 means the root and is stored as NULL. Returns
    ''' the ID of the existing row or of the newly inserted one.
    ''' </summary>
    Friend Function InsertFavorite(ByRef FolderID As Integer, ByRef MedID As Integer) As Integer
        Dim strQRY As String
        ' The root case needs IS NULL, because a comparison with NULL never matches in SQL.
        If FolderID = 0 Then
            strQRY = "Select * from Favorites WHERE FolderID IS NULL and MedID = " & MedID
        Else
            strQRY = "Select * from Favorites WHERE FolderID = " & FolderID & " AND MedID = " & MedID
        End If
        Dim OPenedMe As Boolean
        Dim FavFolderDS As System.Data.DataSet
        Dim FavDA As OleDb.OleDbDataAdapter
        Dim drFav As DataRow
        Dim FavTable As DataTable

        Try
            ' State is a flag set, so the bitwise test detects whether the connection is open.
            ' OPenedMe remembers that this method opened it, so Finally closes only that case and
            ' leaves a caller's open connection as it was.
            If (ConMed.State And ConnectionState.Open) <> ConnectionState.Open Then
                ConMed.Open()
                OPenedMe = True
            End If
            FavFolderDS = New System.Data.DataSet
            FavDA = New OleDb.OleDbDataAdapter(strQRY, Me.ConMed)
            ' AddWithKey loads the table's key information along with the data, so the filled
            ' table has a schema that the new row below can be built from.
            FavDA.MissingSchemaAction = System.Data.MissingSchemaAction.AddWithKey

            Dim FolderIDParam As OleDb.OleDbParameter
            Dim MedIDParam As OleDb.OleDbParameter

            Dim IDParam As OleDbParameter
            Dim FavCmd As New System.Data.OleDb.OleDbCommand("INSERT INTO Favorites(ID, MedID, FolderID)VALUES (?, ?, ?)", Me.ConMed)

            ' OleDb binds ? placeholders by position, so the add order ID, MedID, FolderID must
            ' match the VALUES list. The source columns let Update take each value from the added
            ' row.
            IDParam = FavCmd.Parameters.Add("@ID", OleDbType.Integer, 4, "ID")
            MedIDParam = FavCmd.Parameters.Add("@MedID", OleDbType.Integer, 4, "MedID")
            FolderIDParam = FavCmd.Parameters.Add("@FolderID", OleDbType.Integer, 4, "FolderID")
            ' The root folder is written as DBNull, so this parameter must accept null.
            FolderIDParam.IsNullable = True


            FavDA.InsertCommand = FavCmd
            FavDA.Fill(FavFolderDS, "Favorites")

            FavTable = FavFolderDS.Tables("Favorites")
            ' If no row is found, a new one is inserted; otherwise the existing one is reused.
            ' Calling twice with FolderID 0 and MedID 12 inserts once and returns the same ID both
            ' times.
            If FavTable.Rows.Count = 0 Then
                drFav = FavTable.NewRow
                ' IDs are assigned here, not by the database: if getMaxFavID returns 41, the new
                ' favorite gets 42.
                drFav("ID") = getMaxFavID() + 1
                drFav("MedID") = MedID
                drFav("FolderID") = If(FolderID = 0, DBNull.Value, CObj(FolderID))
                FavTable.Rows.Add(drFav)
                ' Update sends the one Added row through FavCmd as an INSERT.
                FavDA.Update(FavTable)
            Else
                drFav = FavTable.Rows(0)
            End If
            Return CInt(drFav("ID"))

        Catch ex As Exception
            Throw New ApplicationException("clsDBRep.Insertsymptom: " & ex.Message, ex.InnerException)
        Finally
            ' Closes the connection only if this method opened it.
            If OPenedMe = True Then
                ConMed.Close()
            End If
            FavFolderDS = Nothing
            FavDA = Nothing
            FavTable = Nothing
            drFav = Nothing
        End Try

    End Function

    ''' <summary>
    ''' Get-or-create for a favorite folder by name under a parent; ParentFolderID 0 means the root
    ''' and is stored as NULL. The name is passed as a parameter instead of being placed in the SQL
    ''' text.
    ''' </summary>
    Public Function InsertFavFolder(ByRef FolderName As String, Optional ByRef ParentFolderID As Integer = 0) As Integer
        Dim strQRY As String
        Dim cmdFav As OleDbCommand

        If ParentFolderID = 0 Then
            'Kein ParentFolder uebergeben-> im Root suchen
            strQRY = "Select * from FavFolder WHERE ParentID IS NULL and Name = ?"
            cmdFav = New OleDbCommand(strQRY, ConMed)
            Dim paramFav As OleDb.OleDbParameter
            paramFav = cmdFav.Parameters.Add("@FolderName", OleDbType.WChar, 255)
            paramFav.Direction = ParameterDirection.Input
            paramFav.Value = FolderName
        Else
            'Vorhandenen Vaterordner uebergeben
            strQRY = "Select * from FavFolder WHERE ParentID = ? AND Name = ?"
            cmdFav = New OleDbCommand(strQRY, Me.ConMed)
            Dim ParentFolderIDParam, NameParam As OleDb.OleDbParameter
            ' Parameters are added ParentID first and then Name, to match the order of the two
            ' placeholders.
            ParentFolderIDParam = cmdFav.Parameters.Add("@ParentID", OleDbType.Integer, 4)
            ParentFolderIDParam.Direction = ParameterDirection.Input
            ParentFolderIDParam.Value = ParentFolderID
            NameParam = cmdFav.Parameters.Add("@FolderName", OleDbType.WChar, 255)
            NameParam.Direction = ParameterDirection.Input
            NameParam.Value = FolderName
        End If
        Dim OpenedMe As Boolean
        Dim FavFolderDS As System.Data.DataSet
        Dim drFav As DataRow
        Dim FavDA As OleDb.OleDbDataAdapter
        Dim tabFav As DataTable
        Try
            ' gStatus marks each stage, and the message thrown in Catch includes it, so a failure
            ' shows the last stage reached.
            gStatus = "Open Con"
            If Me.ConMed.State = ConnectionState.Closed Then
                ConMed.Open()
                OpenedMe = True
            End If


            FavFolderDS = New System.Data.DataSet
            gStatus = "Create Data Adapter"
            ' cmdFav becomes the adapter's SelectCommand; the adapter opens nothing itself here,
            ' because the connection was opened just above if it was closed.
            FavDA = New OleDb.OleDbDataAdapter(cmdFav)
            FavDA.Fill(FavFolderDS, "FavFolder")


            tabFav = FavFolderDS.Tables("FavFolder")


            ' The same get-or-insert as InsertFavorite: a missing folder is inserted, an existing
            ' one is returned.
            If tabFav.Rows.Count = 0 Then
                gStatus = "Insert New Row"
                drFav = tabFav.NewRow
                drFav("Name") = FolderName
                ' The new ID is the current maximum plus one, e.g. 17 when getMaxFavFolderID
                ' returns 16.
                drFav("ID") = getMaxFavFolderID() + 1
                If ParentFolderID <> 0 Then
                    drFav("ParentID") = ParentFolderID
                Else
                    drFav("ParentID") = System.DBNull.Value
                End If

                ' The INSERT command is only built when a row actually has to be written.
                Dim FavCmd As New OleDbCommand("INSERT INTO FavFolder(ID, Name, ParentID)VALUES(?, ?, ?)", Me.ConMed)
                Dim InsIDParam, NameParam, ParentIDParam As OleDb.OleDbParameter
                InsIDParam = FavCmd.Parameters.Add("@ID", OleDbType.Integer, 4, "ID")
                InsIDParam.Direction = ParameterDirection.Input
                NameParam = FavCmd.Parameters.Add("@Name", OleDbType.WChar, 255, "Name")
                NameParam.Direction = ParameterDirection.Input
                ' The name "@ID" appears a second time, but OleDb binds by position, so this third
                ' parameter fills the ParentID placeholder from the ParentID column.
                ParentIDParam = FavCmd.Parameters.Add("@ID", OleDbType.Integer, 4, "ParentID")
                ParentIDParam.Direction = ParameterDirection.Input
                ParentIDParam.IsNullable = True

                FavDA.InsertCommand = FavCmd
                tabFav.Rows.Add(drFav)
                FavDA.Update(tabFav)
            Else
                drFav = tabFav.Rows(0)
            End If
            ' Assigning to the function name sets the return value; the Finally block still runs
            ' afterwards.
            InsertFavFolder = CInt(drFav.Item("ID"))

        Catch ex As Exception
            Throw New ApplicationException("clsDBRep.InsertFavFolder Error:" & gStatus, ex)
        Finally
            If OpenedMe Then
                Me.ConMed.Close()
            End If
            tabFav = Nothing
            drFav = Nothing
            FavDA = Nothing
            cmdFav = Nothing
        End Try

    End Function

    ''' <summary>
    ''' Marks, in memory only, each symptom relation of the medicine whose symptom belongs to KTRow,
    ''' and returns how many were marked. The test compares row references, so when KTRow is Nothing
    ''' the relations of symptoms without a body part are the ones deleted.
    ''' </summary>
    Public Function DeleteSymptomeOfKoerperTeilFromSOM(ByRef Medrow As dsRepMDB.MedikamenteRow, ByRef KTRow As dsRepMDB.KoerperTeileRow) As Integer
        gStatus = "clsDBRep.DeleteSymptomeOfKoerperTeil Start"
        Dim DeletedCount As Integer = 0
        ' GetSymptomeOFMedikamentRows returns an array snapshot, so deleting inside the loop
        ' doesn't disturb the iteration.
        For Each SOM As dsRepMDB.SymptomeOFMedikamentRow In Medrow.GetSymptomeOFMedikamentRows()
            If SOM.SymptomeRow.KoerperTeileRow Is KTRow Then
                SOM.Delete()
                DeletedCount += 1
            End If
        Next
        Return DeletedCount
    End Function

    ''' <summary>
    ''' After a Yes/No confirmation, clears the body part of every symptom that has this body part
    ''' and is linked to the medicine, directly in the database. Returns the number of affected
    ''' rows, or 0 if the user answers No. The method doesn't open ConMed, so the caller must have
    ''' it open. The Symptome rows themselves change, so other medicines linked to the same symptoms
    ''' see the change too.
    ''' </summary>
    Public Function EraseKoerperTeilID(ByRef MedikamentID As Integer, ByRef KoerperTeilID As Integer) As Integer
        Dim Result As Integer
        gStatus = "clsDBRep.EraseKoerperTeilID Start"
        If MsgBox(GetLang("ReallySetUndefined", "Wollen sie wirklich alle selektierten Symptome auf undefiniert setzen?", "general"), MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            gStatus = "clsDBRep.EraseKoerperTeilIDQRY: Update Symptome set KoerperTeilID = NULL where KoerperTeilID = ? and ID in (Select SymptomeOfMedikament.SymptomID from SymptomeOfMedikament where MedikamentID = ?)"
            Dim cmdErase As OleDbCommand
            Dim KTIDParam, MedIDParam As OleDbParameter
            Try
                cmdErase = New OleDbCommand("Update Symptome set KoerperTeilID = NULL where KoerperTeilID = ? and ID in (Select SymptomeOfMedikament.SymptomID from SymptomeOfMedikament where MedikamentID = ?)", ConMed)
                ' The parameter order, KTID then MedID, matches the two placeholders in the UPDATE
                ' and its subquery.
                KTIDParam = cmdErase.Parameters.Add("@KTID", OleDbType.Integer, 4)
                KTIDParam.Direction = ParameterDirection.Input
                KTIDParam.Value = KoerperTeilID
                MedIDParam = cmdErase.Parameters.Add("@MedID", OleDbType.Integer, 4)
                MedIDParam.Direction = ParameterDirection.Input
                MedIDParam.Value = MedikamentID
                Result = cmdErase.ExecuteNonQuery()
            Catch ex As Exception
                Throw New ApplicationException("clsDBRep.EraseKoerperTeilID Error!", ex)
            Finally
                cmdErase = Nothing
                KTIDParam = Nothing
                MedIDParam = Nothing
            End Try
        End If
        Return Result
    End Function

    ''' <summary>
    ''' Removes one key symptom relation from the in-memory table. If no row is given, it is looked
    ''' up by medicine and key symptom: no match returns 0, one match is deleted and returns 1, and
    ''' more than one throws. Because LSOMROW is ByRef, a caller who passes a variable holding
    ''' Nothing gets the found row back in it.
    ''' </summary>
    Friend Function DeleteLeitSymptomFromLSOM(ByRef LSRow As dsRepMDB.LeitsymptomeRow, ByRef MedRow As dsRepMDB.MedikamenteRow, Optional ByRef LSOMROW As dsRepMDB.LeitsymptomeOfMedikamentRow = Nothing) As Integer
        gStatus = "clsDBRep.DeleteLeitSymptomFromSOM Start"
        Dim Result As Integer
        Dim LSOMRows() As dsRepMDB.LeitsymptomeOfMedikamentRow
        Dim strQRY As String = ""
        If LSOMROW Is Nothing Then
            strQRY = "MedikamentID = " & MedRow.ID & " AND LeitsymptomID = " & LSRow.ID
            LSOMRows = DirectCast(LeitsymptomeOfMedikament.Select(strQRY), dsRepMDB.LeitsymptomeOfMedikamentRow())
            ' GetUpperBound(0) is -1 for an empty result and 0 for exactly one row; anything
            ' higher means duplicate relation rows.
            Select Case LSOMRows.GetUpperBound(0)
                Case 0
                    LSOMROW = LSOMRows(0)
                Case Is < 0
                    Return 0
                Case Else
                    Throw New ApplicationException("clsDBRep.DeleteLeitSymptomFromSOM Error! LSOMRows double qry: " & strQRY)
            End Select
        End If
        If LSOMROW IsNot Nothing Then
            LSOMROW.Delete()
            Return 1
        End If
        Return Result
    End Function

    ''' <summary>
    ''' The same lookup as the other overload, but chosen by ID: 0 means searching by the medicine
    ''' and key symptom pair, any other value means FindByID. If FindByID finds nothing, the method
    ''' returns 0 because Result is never assigned.
    ''' </summary>
    Friend Function DeleteLeitSymptomFromLSOM(ByRef LSRow As dsRepMDB.LeitsymptomeRow, ByRef MedRow As dsRepMDB.MedikamenteRow, ByRef LSOMID As Integer) As Integer
        gStatus = "clsDBRep.DeleteLeitSymptomFromSOM Start"
        Dim Result As Integer
        Dim LSOMRow As dsRepMDB.LeitsymptomeOfMedikamentRow
        Dim LSOMRows() As dsRepMDB.LeitsymptomeOfMedikamentRow
        Dim strQRY As String = ""
        If LSOMID = 0 Then
            strQRY = "MedikamentID = " & MedRow.ID & " AND LeitsymptomID = " & LSRow.ID
            LSOMRows = DirectCast(LeitsymptomeOfMedikament.Select(strQRY), dsRepMDB.LeitsymptomeOfMedikamentRow())
            Select Case LSOMRows.GetUpperBound(0)
                Case 0
                    LSOMRow = LSOMRows(0)
                Case Is < 0
                    Return 0
                Case Else
                    Throw New ApplicationException("clsDBRep.DeleteLeitSymptomFromSOM Error! LSOMRows double qry: " & strQRY)
            End Select
        Else
            LSOMRow = LeitsymptomeOfMedikament.FindByID(LSOMID)
        End If
        If LSOMRow IsNot Nothing Then
            LSOMRow.Delete()
            Return 1
        End If
        Return Result
    End Function

    ''' <summary>
    ''' Renames a body part with a parameterized UPDATE and returns the number of affected rows,
    ''' which is 0 for an unknown ID. An empty name is rejected before any database work, and an
    ''' optional transaction is attached to the command.
    ''' </summary>
    Friend Function UpdateKoerperTeil(ByRef ID As Integer, ByRef strName As String, Optional ByRef dTrans As OleDbTransaction = Nothing) As Integer
        gStatus = "clsDBRep.UpdateKoerperTeil Start"
        Dim OpenedMe As Boolean
        Dim cmdKT As OleDbCommand = Nothing
        If strName = "" Then
            Throw New ApplicationException("clsDBRep.UpdateKoerperTeil KoerperTeil darf nicht auf leerString gesetzt werden")
        End If
        Dim NameParam, IDParam As OleDbParameter
        Try
            cmdKT = New OleDbCommand("Update KoerperTeile set name = ? where ID = ?", ConMed)
            ' The parameter order, Name then ID, matches the SET and WHERE placeholders.
            NameParam = cmdKT.Parameters.Add("@Name", OleDbType.WChar, 50)
            NameParam.Value = strName
            IDParam = cmdKT.Parameters.Add("@ID", OleDbType.Integer, 4)
            IDParam.Value = ID
            If dTrans IsNot Nothing Then
                cmdKT.Transaction = dTrans
            End If
            If ConMed.State = ConnectionState.Closed Then
                ConMed.Open()
                OpenedMe = True
            End If
            gStatus = "clsDBRep.UpdateKoerperTeil QRY: Update KoerperTeile set name = ? where ID = ?"
            Return cmdKT.ExecuteNonQuery()
        Catch ex As Exception
            Throw New ApplicationException("clsDBRep.UpdateKoerperTeil Error!", ex)
        Finally
            ' The command is disposed here whether the update succeeded or threw.
            If cmdKT IsNot Nothing Then
                cmdKT.Dispose()
                cmdKT = Nothing
                NameParam = Nothing
                IDParam = Nothing
            End If
            If OpenedMe Then
                ConMed.Close()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Writes every field of one medicine with a parameterized UPDATE and returns the number of
    ''' affected rows. Like UpdateKoerperTeil, it uses an optional transaction and opens or closes
    ''' ConMed only when needed.
    ''' </summary>
    Friend Function UpdateMedikament(ByRef ID As Integer, ByRef Name As String, ByRef Koerper As Boolean, ByRef Geist As Boolean, ByRef Rechts As Boolean, ByRef Links As Boolean, ByRef PotenzMin As Short, ByRef PotenzMax As Short, ByRef Beschreibung As String, Optional ByRef dTrans As OleDbTransaction = Nothing) As Integer
        gStatus = "clsDBRep.UpdateMedikament Start"
        If Name = "" Then
            Throw New ApplicationException("clsDBRep.UpdateMedikament Medikament darf nicht auf leerString gesetzt werden")
        End If
        ' An empty description is written as a single space. Because Beschreibung is ByRef, the
        ' caller's variable also becomes " ".
        If Beschreibung = "" Then
            Beschreibung = " "
        End If
        Dim OpenedMe As Boolean
        Dim cmdMed As OleDbCommand
        Try
            cmdMed = New OleDbCommand("UPDATE Medikamente SET Name = ?, Koerper = ?, Geist = ?, Rechts = ?, Links = ?, PotenzMin = ?, PotenzMax = ?, Beschreibung = ? WHERE ID = ?", ConMed)
            ' The full OleDbParameter constructor takes name, type, size, direction, isNullable,
            ' precision, scale, source column, row version and value; the value is the last
            ' argument. The parameters are added in the same order as the SET list, with ID last
            ' for the WHERE clause.
            cmdMed.Parameters.Add(New OleDbParameter("@Name", OleDbType.WChar, 50, ParameterDirection.Input, False, CByte(0), CByte(0), "Name", DataRowVersion.Current, Name))
            cmdMed.Parameters.Add(New OleDbParameter("@Koerper", OleDbType.Boolean, 2, ParameterDirection.Input, False, CByte(0), CByte(0), "Koerper", DataRowVersion.Current, Koerper))
            cmdMed.Parameters.Add(New OleDbParameter("@Geist", OleDbType.Boolean, 2, ParameterDirection.Input, False, CByte(0), CByte(0), "Geist", DataRowVersion.Current, Geist))
            cmdMed.Parameters.Add(New OleDbParameter("@Rechts", OleDbType.Boolean, 2, ParameterDirection.Input, False, CByte(0), CByte(0), "Rechts", DataRowVersion.Current, Rechts))
            cmdMed.Parameters.Add(New OleDbParameter("@Links", OleDbType.Boolean, 2, ParameterDirection.Input, False, CByte(0), CByte(0), "Links", DataRowVersion.Current, Links))
            cmdMed.Parameters.Add(New OleDbParameter("@PotenzMin", OleDbType.SmallInt, 2, ParameterDirection.Input, False, CByte(0), CByte(0), "PotenzMin", DataRowVersion.Current, PotenzMin))
            cmdMed.Parameters.Add(New OleDbParameter("@PotenzMax", OleDbType.SmallInt, 2, ParameterDirection.Input, False, CByte(0), CByte(0), "PotenzMin", DataRowVersion.Current, PotenzMax))
            cmdMed.Parameters.Add(New OleDbParameter("@Beschreibung", OleDbType.WChar, 0, ParameterDirection.Input, True, CByte(0), CByte(0), "Beschreibung", DataRowVersion.Current, Beschreibung))
            cmdMed.Parameters.Add(New OleDbParameter("@ID", OleDbType.Integer, 4, ParameterDirection.Input, False, CByte(0), CByte(0), "ID", DataRowVersion.Current, ID))
            If dTrans IsNot Nothing Then
                cmdMed.Transaction = dTrans
            End If
            If ConMed.State = ConnectionState.Closed Then
                ConMed.Open()
                OpenedMe = True
            End If
            gStatus = "clsDBRep.UpdateMedikament QRY: UPDATE Medikamente SET Name = ?, Koerper = ?, Geist = ?, Rechts = ?, Links = ?, PotenzMin = ?, PotenzMax = ?, Beschreibung = ? WHERE ID = ?"
            Return cmdMed.ExecuteNonQuery()
        Catch ex As Exception
            Throw New ApplicationException("clsDBRep.UpdateMedikament Error!", ex)
        Finally
            cmdMed = Nothing
            If OpenedMe Then
                ConMed.Close()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Merges drSource into dRowDest in memory; drSource is left unchanged. Each flag becomes true
    ''' if it is true on either row.
    ''' </summary>
    Friend Sub MedikamentZusammenfuehrenT(ByRef drSource As dsRepMDB.MedikamenteRow, ByRef dRowDest As dsRepMDB.MedikamenteRow)
        dRowDest.Koerper = dRowDest.Koerper Or drSource.Koerper
        dRowDest.Geist = dRowDest.Geist Or drSource.Geist
        dRowDest.Rechts = dRowDest.Rechts Or drSource.Rechts
        dRowDest.Links = dRowDest.Links Or drSource.Links
        ' PotenzMin keeps the smaller value when both rows have one, and takes the source value
        ' when only the destination is null; a null source changes nothing. Destination 6 with
        ' source 3 gives 3.
        If Not dRowDest.IsPotenzMinNull() And Not drSource.IsPotenzMinNull() Then
            If drSource.PotenzMin < dRowDest.PotenzMin Then
                dRowDest.PotenzMin = drSource.PotenzMin
            End If
        ElseIf Not drSource.IsPotenzMinNull() Then
            dRowDest.PotenzMin = drSource.PotenzMin
        End If
        ' PotenzMax keeps the larger value by the same rule: destination 30 with source 200 gives
        ' 200.
        If Not dRowDest.IsPotenzMaxNull() And Not drSource.IsPotenzMaxNull() Then
            If drSource.PotenzMax > dRowDest.PotenzMax Then
                dRowDest.PotenzMax = drSource.PotenzMax
            End If
        ElseIf Not drSource.IsPotenzMaxNull() Then
            dRowDest.PotenzMax = drSource.PotenzMax
        End If
        If Not dRowDest.IsBeschreibungNull() And Not drSource.IsBeschreibungNull() Then
            ' InStr returns 0 when the text is not found, so the source description is appended,
            ' with no separator, only if it isn't already contained. Destination "abc" stays
            ' unchanged for source "b" and becomes "abcxy" for source "xy".
            If InStr(1, dRowDest.Beschreibung, drSource.Beschreibung) = 0 Then
                dRowDest.Beschreibung = dRowDest.Beschreibung & drSource.Beschreibung
            End If
        ElseIf Not drSource.IsBeschreibungNull() Then
            dRowDest.Beschreibung = drSource.Beschreibung
        End If
    End Sub

End Class
