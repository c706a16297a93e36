' Symptom and lead-symptom data for one medication is read from the SQLite database through the
' shared connection ConMed. The same data is also compared between medications using the typed
' dataset tables this class inherits. Favorites, favorite folders and the links between symptoms
' and medications are created or deleted in those tables, while body-part names and medication
' records are updated directly in the database. Every database method opens ConMed when it finds
' it closed. GetDTSympt, GetDTLSByMedID, InsertFavorite, UpdateKoerperTeil and UpdateMedikament
' close it again only when they opened it themselves. The reader methods return a live reader, so
' the caller owns it.
Imports System.Data.SQLite

Partial Public Class clsDBRep
    Inherits dsRep

    ''' <summary>
    ''' Returns an open reader over the symptoms linked to MedID. With KTisNull set, only symptoms
    ''' without a body part are read, giving four columns. Otherwise only symptoms with a body part
    ''' are read, because of the inner join to KoerperTeile, giving a fifth column with the
    ''' body-part name, and the rows are ordered by body-part name and then by link ID. The caller
    ''' must close the reader; passing CommandBehavior.CloseConnection makes closing the reader
    ''' close ConMed too.
    ''' </summary>
    Friend Function GetReaderSympt(ByVal MedID As Integer, ByVal KTisNull As Boolean, ByVal Sort As Boolean, Optional ByVal CommandBehavior As CommandBehavior = Data.CommandBehavior.Default) As SQLiteDataReader
        Dim ConWasClosed As Boolean 'Diese Variable gibt an, ob die Connection zu ConMed vorher geöffnet war.
        Dim cmd As SQLiteCommand 'Obejkt auf das Command
        Dim MedParam As SQLiteParameter 'Objekt auf den QryParameter
        Dim DR As SQLiteDataReader
        Dim QryName As String

        If KTisNull Then
            'Hier wird eine Symptome Eigenschaft abgefragt, 
            QryName = "SELECT SymptomeOFMedikament.ID AS SOMID, Symptome.ID, Symptome.[Text], Symptome.KoerperTeilID" &
                " FROM (SymptomeOFMedikament INNER JOIN Symptome ON SymptomeOFMedikament.SymptomID = Symptome.ID)" &
                " WHERE (SymptomeOFMedikament.MedikamentID = ?) AND (Symptome.KoerperTeilID IS NULL)" &
                " ORDER BY SymptomeOFMedikament.ID"
        Else
            'Hier wird eine Symptome Eigenschaft abgefragt, 
            QryName = "SELECT SymptomeOFMedikament.ID AS SOMID, Symptome.ID, Symptome.[Text], Symptome.KoerperTeilID, KoerperTeile.Name" &
                " FROM (SymptomeOFMedikament INNER JOIN (Symptome " &
                " INNER JOIN KoerperTeile ON KoerperTeile.ID = Symptome.KoerperTeilID) ON SymptomeOFMedikament.SymptomID = Symptome.ID)" &
                "WHERE (SymptomeOFMedikament.MedikamentID = ?)" &
                "ORDER BY KoerperTeile.Name, SymptomeOFMedikament.ID"
        End If

        ' The text sort is appended as a further ORDER BY key, so it only decides among rows that
        ' tie on every earlier key.
        If Sort Then
            QryName += ", Symptome.Text asc"
        End If

        Try
            'Halte die Medikamentenverbindung offen
            If (ConMed.State And ConnectionState.Open) <> ConnectionState.Open Then
                ' Checks the Open flag bit by bit, so the connection is opened only when that flag
                ' is missing.
                ConMed.Open()
                ConWasClosed = True
            End If
            cmd = New SQLiteCommand(QryName, ConMed) 'Setze das Command auf unsere Medikamente-Datenbank
            ' The "?" placeholder is filled from this single parameter, so the name given here
            ' does not have to appear in the SQL.
            MedParam = cmd.Parameters.Add("@MedID", DbType.Int32, 4)
            MedParam.Direction = ParameterDirection.Input
            MedParam.Value = MedID
            'In der Regel wird dies ein SequentialReader sein...
            DR = cmd.ExecuteReader(CommandBehavior)

            ' The reader still needs ConMed open while it is being read, so this method never
            ' closes the connection on its way out.
            Return DR
        Catch ex As Exception
            ' The wrapper carries over only the message and the original exception's
            ' InnerException, not the original exception itself.
            Throw New ApplicationException("clsDBRep.GetReaderSympt: " & ex.Message, ex.InnerException)
        Finally
            ' Clearing the locals in Finally does not affect the reader already handed back by
            ' Return.
            cmd = Nothing
            DR = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Holds the command for symptoms that have a body part between its build and its use within
    ''' GetReaderSymptStatic.
    ''' </summary>
    Private Cmd_Sympt As SQLiteCommand
    ''' <summary>
    ''' Does the same as GetReaderSympt with KTisNull False, but keeps the command in a field and
    ''' the parameter in a Static local, which lives across calls on this instance.
    ''' </summary>
    Friend Function GetReaderSymptStatic(ByVal MedID As Integer, ByVal Sort As Boolean, Optional ByVal CommandBehavior As CommandBehavior = Data.CommandBehavior.Default) As SQLiteDataReader
        Dim ConWasClosed As Boolean 'Diese Variable gibt an, ob die Connection zu ConMed vorher geöffnet war.
        ' Remembers the sort flag the current command was built with, so a change of Sort forces
        ' the SQL to be rebuilt.
        Static WasSort As Boolean
        Static MedParam As SQLiteParameter 'Objekt auf den QryParameter
        Dim DR As SQLiteDataReader
        Dim QryName As String

        Try
            'Halte die Medikamentenverbindung offen
            If (ConMed.State And ConnectionState.Open) <> ConnectionState.Open Then
                ConMed.Open()
                ConWasClosed = True
            End If

            ' The command is rebuilt when the field is empty or when Sort differs from the last
            ' call. In every other case only the parameter value is changed.
            If Cmd_Sympt Is Nothing Or WasSort <> Sort Then
                QryName = "SELECT SymptomeOFMedikament.ID AS SOMID, Symptome.ID, Symptome.[Text], Symptome.KoerperTeilID, KoerperTeile.Name" &
                    " FROM (SymptomeOFMedikament INNER JOIN (Symptome " &
                    " INNER JOIN KoerperTeile ON KoerperTeile.ID = Symptome.KoerperTeilID) ON SymptomeOFMedikament.SymptomID = Symptome.ID)" &
                    "WHERE (SymptomeOFMedikament.MedikamentID = ?)" &
                    "ORDER BY KoerperTeile.Name, SymptomeOFMedikament.ID"
                If Sort Then
                    QryName += ", Symptome.Text asc"
                End If
                Cmd_Sympt = New SQLiteCommand(QryName, ConMed) 'Setze das Command auf unsere Medikamente-Datenbank
                MedParam = Cmd_Sympt.Parameters.Add("@MedID", DbType.Int32, 4)
                MedParam.Direction = ParameterDirection.Input
            End If

            ' MedParam belongs to whichever command was built last, so it has to be set before
            ' each execution.
            MedParam.Value = MedID
            'In der Regel wird dies ein SequentialReader sein...
            DR = Cmd_Sympt.ExecuteReader(CommandBehavior)
            ' WasSort is stored only after ExecuteReader succeeds, so a failed run leaves the
            ' previous flag in place.
            WasSort = Sort

            Return DR
        Catch ex As Exception
            Throw New ApplicationException("clsDBRep.GetReaderSympt: " & ex.Message, ex.InnerException)
        Finally
            ' Clearing the field means the next call finds Cmd_Sympt empty and builds a fresh
            ' command.
            Cmd_Sympt = Nothing
            DR = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Command field for symptoms without a body part, used by GetReaderSymptStaticKTNull in the
    ''' same way as Cmd_Sympt.
    ''' </summary>
    Private Cmd_SymptKT As SQLiteCommand
    ''' <summary>
    ''' Counterpart of GetReaderSymptStatic for symptoms whose KoerperTeilID is NULL. It returns
    ''' four columns with no body-part name, ordered by link ID and then by text if requested.
    ''' </summary>
    Friend Function GetReaderSymptStaticKTNull(ByVal MedID As Integer, ByVal Sort As Boolean, Optional ByVal CommandBehavior As CommandBehavior = Data.CommandBehavior.Default) As SQLiteDataReader
        Dim ConWasClosed As Boolean 'Diese Variable gibt an, ob die Connection zu ConMed vorher geöffnet war.
        Static WasSort As Boolean
        Static MedParam As SQLiteParameter 'Objekt auf den QryParameter
        Dim DR As SQLiteDataReader
        Dim QryName As String

        Try
            'Halte die Medikamentenverbindung offen
            If (ConMed.State And ConnectionState.Open) <> ConnectionState.Open Then
                ConMed.Open()
                ConWasClosed = True
            End If

            ' Uses its own Static WasSort and MedParam, separate from those in
            ' GetReaderSymptStatic, so the two methods can be called alternately.
            If Cmd_SymptKT Is Nothing Or WasSort <> Sort Then
                QryName = "SELECT SymptomeOFMedikament.ID AS SOMID, Symptome.ID, Symptome.[Text], Symptome.KoerperTeilID" &
                " FROM (SymptomeOFMedikament INNER JOIN Symptome ON SymptomeOFMedikament.SymptomID = Symptome.ID)" &
                " WHERE (SymptomeOFMedikament.MedikamentID = ?) AND (Symptome.KoerperTeilID IS NULL)" &
                " ORDER BY SymptomeOFMedikament.ID"

                If Sort Then
                    QryName += ", Symptome.Text asc"
                End If
                Cmd_SymptKT = New SQLiteCommand(QryName, ConMed) 'Setze das Command auf unsere Medikamente-Datenbank
                MedParam = Cmd_SymptKT.Parameters.Add("@MedID", DbType.Int32, 4)
                MedParam.Direction = ParameterDirection.Input
            End If

            MedParam.Value = MedID
            'In der Regel wird dies ein SequentialReader sein...
            DR = Cmd_SymptKT.ExecuteReader(CommandBehavior)
            WasSort = Sort

            Return DR
        Catch ex As Exception
            Throw New ApplicationException("clsDBRep.GetReaderSympt: " & ex.Message, ex.InnerException)
        Finally
            Cmd_SymptKT = Nothing
            DR = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Uses the same two queries as GetReaderSympt, but loads the whole result into a disconnected
    ''' DataTable named "Sympt". Because nothing stays open afterwards, ConMed is closed again when
    ''' this call opened it.
    ''' </summary>
    Friend Function GetDTSympt(ByVal MedID As Integer, ByVal KTisNull As Boolean, ByVal Sort As Boolean) As DataTable
        Dim ConWasClosed As Boolean 'Diese Variable gibt an, ob die Connection zu ConMed vorher geöffnet war.
        Dim cmd As SQLiteCommand 'Obejkt auf das Command
        Dim MedParam As SQLiteParameter 'Objekt auf den QryParameter
        Dim DAP As SQLiteDataAdapter
        Dim DS As DataSet
        Dim DT As DataTable
        Dim QryName As String

        If KTisNull Then
            'Hier wird eine Symptome Eigenschaft abgefragt, 
            QryName = "SELECT SymptomeOFMedikament.ID AS SOMID, Symptome.ID, Symptome.[Text], Symptome.KoerperTeilID" &
                " FROM (SymptomeOFMedikament INNER JOIN Symptome ON SymptomeOFMedikament.SymptomID = Symptome.ID)" &
                " WHERE (SymptomeOFMedikament.MedikamentID = ?) AND (Symptome.KoerperTeilID IS NULL)" &
                " ORDER BY SymptomeOFMedikament.ID"
        Else
            'Hier wird eine Symptome Eigenschaft abgefragt, 
            QryName = "SELECT SymptomeOFMedikament.ID AS SOMID, Symptome.ID, Symptome.[Text], Symptome.KoerperTeilID, KoerperTeile.Name" &
                " FROM (SymptomeOFMedikament INNER JOIN (Symptome " &
                " INNER JOIN KoerperTeile ON KoerperTeile.ID = Symptome.KoerperTeilID) ON SymptomeOFMedikament.SymptomID = Symptome.ID)" &
                "WHERE (SymptomeOFMedikament.MedikamentID = ?)" &
                "ORDER BY KoerperTeile.Name, SymptomeOFMedikament.ID"
        End If

        If Sort Then
            QryName += ", Symptome.Text asc"
        End If

        Try
            'Halte die Medikamentenverbindung offen
            If (ConMed.State And ConnectionState.Open) <> ConnectionState.Open Then
                ConMed.Open()
                ConWasClosed = True
            End If
            cmd = New SQLiteCommand(QryName, ConMed) 'Setze das Command auf unsere Medikamente-Datenbank
            MedParam = cmd.Parameters.Add("@MedID", DbType.Int32, 4)
            MedParam.Direction = ParameterDirection.Input
            MedParam.Value = MedID
            DS = New DataSet
            DAP = New SQLiteDataAdapter(cmd)
            ' Fill creates the table "Sympt" in the new DataSet from the reader's columns, so the
            ' column set depends on KTisNull.
            DAP.Fill(DS, "Sympt")
            DT = DS.Tables("Sympt")

            ' Return evaluates DT before Finally runs, so setting DT and DS to Nothing afterwards
            ' does not empty the result.
            Return DT
        Catch ex As Exception
            Throw New ApplicationException("clsDBRep.GetReaderSympt: " & ex.Message, ex.InnerException)
        Finally
            ' The connection is closed only if this call opened it, which leaves a connection
            ' opened by the caller, for example for a running transaction, untouched.
            If ConWasClosed Then
                ConMed.Close()
            End If
            cmd = Nothing
            DT = Nothing
            DS = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Command field for the lead-symptom query, built once per empty field in GetDTLSByMedID.
    ''' </summary>
    Private Cmd_LS As SQLiteCommand
    ''' <summary>
    ''' Returns the lead symptoms linked to MedID, with the link ID as LSOMID plus the lead
    ''' symptom's ID and Name. The query has no ORDER BY, so the row order is whatever the database
    ''' delivers.
    ''' </summary>
    Friend Function GetDTLSByMedID(ByVal MedID As Integer) As DataTable
        Dim ConWasClosed As Boolean 'Diese Variable gibt an, ob die Connection zu ConMed vorher geöffnet war.
        Static MedParam As SQLiteParameter 'Objekt auf den QryParameter
        Dim DAP As SQLiteDataAdapter
        Dim DS As DataSet
        Dim DT As DataTable

        Try
            'Halte die Medikamentenverbindung offen
            If (ConMed.State And ConnectionState.Open) <> ConnectionState.Open Then
                ConMed.Open()
                ConWasClosed = True
            End If

            ' The command and its parameter are built only when the field is empty; in all other
            ' cases only the parameter value is set.
            If Cmd_LS Is Nothing Then
                Cmd_LS = New SQLiteCommand("SELECT LeitsymptomeOfMedikament.ID AS LSOMID, Leitsymptome.ID, Leitsymptome.Name" &
                " FROM (Leitsymptome INNER JOIN LeitsymptomeOfMedikament ON Leitsymptome.ID = LeitsymptomeOfMedikament.LeitsymptomID)" &
                "WHERE (LeitsymptomeOfMedikament.MedikamentID = ?)", ConMed) 'Setze das Command auf unsere Medikamente-Datenbank
                MedParam = Cmd_LS.Parameters.Add("@MedID", DbType.Int32, 4)
                MedParam.Direction = ParameterDirection.Input
            End If

            MedParam.Value = MedID
            DS = New DataSet
            DAP = New SQLiteDataAdapter(Cmd_LS)
            ' The table is named "Sympt" here as well, so callers find it under that name even
            ' though it holds lead symptoms.
            DAP.Fill(DS, "Sympt")
            DT = DS.Tables("Sympt")

            Return DT
        Catch ex As Exception
            Throw New ApplicationException("clsDBRep.GetDTLSByMedID: " & ex.Message, ex.InnerException)
        Finally
            If ConWasClosed Then
                ConMed.Close()
            End If
            ' Clearing the field after every call means the next call rebuilds the command before
            ' using it.
            Cmd_LS = Nothing
            DT = Nothing
            DS = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Finds other medications whose lead symptoms resemble LSRow by name, working only on the
    ''' in-memory Leitsymptome table. The filter keeps a lead symptom when its Name contains LSRow's
    ''' name or LSRow's name contains its Name, so for example "Kopf" and "Kopfschmerzen" match each
    ''' other. LSRow itself also matches.
    ''' </summary>
    Friend Function GetvglMedLSSlow(ByRef MedRow As dsRep.MedikamenteRow, ByRef LSRow As dsRep.LeitsymptomeRow) As dsRep.MedikamenteDataTable
        Dim LSRows() As dsRep.LeitsymptomeRow
        Dim MedDT As dsRep.MedikamenteDataTable

        'Diese Methode muss auch bei der Suche verwendet werden!
        LSRows = Leitsymptome.Select("(Name LIKE '*" & Tools.MakeFitForQuery(LSRow.Name, True) & "*') OR ('" & Tools.MakeFitForQuery(LSRow.Name, True) & "' LIKE '*' + Name + '*')")
        ' MedDT is a new, separate table; ImportRow copies the medication rows into it, so changes
        ' to the result do not reach the dataset.
        MedDT = New dsRep.MedikamenteDataTable
        For Each LS As dsRep.LeitsymptomeRow In LSRows
            For Each LSOM As dsRep.LeitsymptomeOfMedikamentRow In LS.GetLeitsymptomeOfMedikamentRows
                ' MedRow is left out so that the medication being compared never appears in its
                ' own result.
                If LSOM.MedikamentID <> MedRow.ID Then 'Der kann ja oft vorkommen und taucht nur einmal auf
                    ' FindByID keeps each medication once, even when it is reached through several
                    ' matching lead symptoms or several links.
                    If MedDT.FindByID(LSOM.MedikamentID) Is Nothing Then 'Kommt gar nich vor
                        MedDT.ImportRow(LSOM.MedikamenteRow)
                    End If
                End If
            Next
        Next
        Return MedDT
    End Function

    ''' <summary>
    ''' Like GetvglMedLSSlow, but for symptoms: it matches by text in both directions and only among
    ''' symptoms whose KoerperTeilID is NULL, so symptoms without a body part are compared only with
    ''' each other.
    ''' </summary>
    Friend Function GetvglMedSymptSlowKTNull(ByRef MedRow As dsRep.MedikamenteRow, ByRef SympRow As dsRep.SymptomeRow) As dsRep.MedikamenteDataTable
        Dim SymptRows() As dsRep.SymptomeRow
        Dim MedDT As dsRep.MedikamenteDataTable
        Dim strQry As String

        'Diese Methode muss auch bei der Suche verwendet werden!
        strQry = "KoerperTeilID IS NULL AND ((text LIKE '*" & Tools.MakeFitForQuery(SympRow.Text, True) & "*') OR ('" & Tools.MakeFitForQuery(SympRow.Text, True) & "' LIKE '*' + text + '*'))"
        ' The filter is evaluated against the in-memory Symptome table, not the database.
        SymptRows = Symptome.Select(strQry)
        MedDT = New dsRep.MedikamenteDataTable
        For Each Sympt As dsRep.SymptomeRow In SymptRows
            For Each SOM As dsRep.SymptomeOFMedikamentRow In Sympt.GetSymptomeOFMedikamentRows
                ' Skipping MedRow and the FindByID check below give a result with each other
                ' medication at most once.
                If SOM.MedikamentID <> MedRow.ID Then 'Der kann ja oft vorkommen und taucht nur einmal auf
                    If MedDT.FindByID(SOM.MedikamentID) Is Nothing Then 'Kommt gar nich vor
                        MedDT.ImportRow(SOM.MedikamenteRow)
                    End If
                End If
            Next
        Next
        Return MedDT
    End Function

    ''' <summary>
    ''' Matching is limited to symptoms with the same KoerperTeilID as SympRow. The ID is written
    ''' into the filter as a number, so SympRow needs a body part; symptoms without one are handled
    ''' by GetvglMedSymptSlowKTNull.
    ''' </summary>
    Friend Function GetvglMedSymptSlow(ByRef MedRow As dsRep.MedikamenteRow, ByRef SympRow As dsRep.SymptomeRow) As dsRep.MedikamenteDataTable
        Dim SymptRows() As dsRep.SymptomeRow
        Dim MedDT As dsRep.MedikamenteDataTable
        Dim strQry As String

        'Diese Methode muss auch bei der Suche verwendet werden!
        strQry = "KoerperTeilID = " & SympRow.KoerperTeilID & " AND ((text LIKE '*" & Tools.MakeFitForQuery(SympRow.Text, True) & "*') OR ('" & Tools.MakeFitForQuery(SympRow.Text, True) & "' LIKE '*' + text + '*'))"
        ' For example, with KoerperTeilID 3 and the text "Druck", symptoms with body part 3 and
        ' the text "Druckgefühl" or "Dr" are selected.
        SymptRows = Symptome.Select(strQry)
        MedDT = New dsRep.MedikamenteDataTable
        For Each Sympt As dsRep.SymptomeRow In SymptRows
            For Each SOM As dsRep.SymptomeOFMedikamentRow In Sympt.GetSymptomeOFMedikamentRows
                If SOM.MedikamentID <> MedRow.ID Then 'Der kann ja oft vorkommen und taucht nur einmal auf
                    If MedDT.FindByID(SOM.MedikamentID) Is Nothing Then 'Kommt gar nich vor
                        MedDT.ImportRow(SOM.MedikamenteRow)
                    End If
                End If
            Next
        Next
        Return MedDT
    End Function

    ''' <summary>
    ''' Fast variant that follows only LSRow's own link rows, without any name matching, so only
    ''' medications linked to exactly this lead symptom are returned.
    ''' </summary>
    Friend Function GetvglMedLSFast(ByRef MedRow As dsRep.MedikamenteRow, ByRef LSRow As dsRep.LeitsymptomeRow) As dsRep.MedikamenteDataTable
        Dim LSOMRows() As dsRep.LeitsymptomeOfMedikamentRow
        Dim MedDT As dsRep.MedikamenteDataTable

        'Diese Methode muss auch bei der Suche verwendet werden!
        LSOMRows = LSRow.GetLeitsymptomeOfMedikamentRows
        MedDT = New dsRep.MedikamenteDataTable
        For Each LSOM As dsRep.LeitsymptomeOfMedikamentRow In LSOMRows
            ' Unlike the slow variant, nothing checks whether a medication is already in MedDT;
            ' only MedRow is excluded.
            If LSOM.MedikamenteRow.ID <> MedRow.ID Then
                MedDT.ImportRow(LSOM.MedikamenteRow)
            End If
        Next
        Return MedDT
    End Function

    ''' <summary>
    ''' Fast variant for symptoms: returns the medications linked to exactly SympRow, apart from
    ''' Medrow. If SympRow has been deleted or detached, a message is shown and Nothing is returned,
    ''' so callers must handle Nothing.
    ''' </summary>
    Friend Function GetvglMedSymptFast(ByRef Medrow As dsRep.MedikamenteRow, ByRef SympRow As dsRep.SymptomeRow) As dsRep.MedikamenteDataTable
        Dim SOMRows() As dsRep.SymptomeOFMedikamentRow
        Dim MedDT As dsRep.MedikamenteDataTable

        ' A Deleted or Detached row cannot be used to navigate relations, so this check has to
        ' come before GetSymptomeOFMedikamentRows.
        If SympRow.RowState = DataRowState.Deleted Or SympRow.RowState = DataRowState.Detached Then
            MsgBox(GetLang("SympDeleted", "Symptom existiert nicht mehr!", "general"))
            Return Nothing
        Else
            'Diese Methode muss auch bei der Suche verwendet werden!
            SOMRows = SympRow.GetSymptomeOFMedikamentRows
            ' Each link row imports its medication row as is; MedDT is not checked for an existing
            ' ID before the import.
            MedDT = New dsRep.MedikamenteDataTable
            For Each SOM As dsRep.SymptomeOFMedikamentRow In SOMRows
                If SOM.MedikamenteRow.ID <> Medrow.ID Then 'Der kann ja oft vorkommen und taucht nur einmal auf
                    MedDT.ImportRow(SOM.MedikamenteRow)
                End If
            Next
            Return MedDT
        End If
    End Function

    ''' <summary>
    ''' Returns the favorite for MedRow in FolderRow, or at the root level when FolderRow is
    ''' Nothing. A new row is added only if no such favorite exists, so repeated calls never create
    ''' a second entry for the same medication and folder.
    ''' </summary>
    Friend Function InsertFavorite(ByRef FolderRow As dsRep.FavFolderRow, ByRef MedRow As dsRep.MedikamenteRow) As dsRep.FavoritesRow
        Dim ConWasClosed As Boolean 'Diese Variable gibt an, ob die Connection zu ConMed vorher geöffnet war.
        Dim Rows() As dsRep.FavoritesRow
        Dim qry As String

        qry = ""
        ' A missing folder has to be matched with IS NULL, because comparing with "=" would never
        ' match a NULL FolderID.
        If FolderRow Is Nothing Then
            qry = "FolderID IS NULL and MedID = " & MedRow.ID
        Else
            qry = "FolderID = " & FolderRow.ID & " AND MedID = " & MedRow.ID
        End If

        Try
            'Halte die Medikamentenverbindung offen
            If (ConMed.State And ConnectionState.Open) <> ConnectionState.Open Then
                ConMed.Open()
                ConWasClosed = True
            End If
            Rows = Favorites.Select(qry)
            If Rows.GetUpperBound(0) = -1 Then
                ' The new ID is one above the current maximum, so with a largest ID of 41 the new
                ' favorite gets 42. The row is only added to the Favorites table here.
                Return Favorites.AddFavoritesRow(getMaxFavID(Nothing) + 1, MedRow, FolderRow)
            Else
                Return Rows(0)
            End If

        Catch ex As Exception
            Throw New ApplicationException("clsDBRep.InsertFavorite " & ex.Message, ex.InnerException)
        Finally
            If ConWasClosed Then
                ' The connection is closed again only if this call opened it.
                ConMed.Close()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Creates a favorite folder by name under ParentFolderRow, or at the top level, unless a
    ''' folder with that name already exists there, in which case the existing row is returned. The
    ''' new ID is one above getMaxFavFolderID.
    ''' </summary>
    Public Function InsertFavFolder(ByRef FolderName As String,
                                    Optional ByRef ParentFolderRow As dsRep.FavFolderRow = Nothing) As dsRep.FavFolderRow
        'Die Funktion liefert immer maximal eine Row zurück!
        Dim Rows() As dsRep.FavFolderRow
        Dim qry As String

        qry = ""
        ' Top-level folders have a NULL ParentID, so they are matched with IS NULL; subfolders are
        ' matched by the parent's ID.
        If ParentFolderRow Is Nothing Then
            qry = "ParentID IS NULL and Name = " & Tools.MakeFitForQueryP(FolderName, True)
        Else
            qry = "ParentID = " & ParentFolderRow.ID & " AND Name = " & Tools.MakeFitForQueryP(FolderName, True)
        End If

        Try
            gStatus = "Open Con"
            Rows = FavFolder.Select(qry)
            ' An upper bound of -1 means Select found no row.
            If Rows.GetUpperBound(0) = -1 Then
                gStatus = "Insert New Row"
                ' gStatus names the current step, so the wrapped exception in the Catch shows
                ' whether the lookup or the insert failed.
                Return FavFolder.AddFavFolderRow(getMaxFavFolderID() + 1, FolderName, ParentFolderRow)
            Else
                Return Rows(0)
            End If

        Catch ex As Exception
            Throw New ApplicationException("clsDBRep.InsertFavFolder Error:" & gStatus, ex)
        Finally
        End Try
    End Function

    ''' <summary>
    ''' Marks as deleted, in the dataset only, every link between Medrow and a symptom whose
    ''' body-part row is the same object as KTRow, and returns how many were marked. Nothing is
    ''' written to the database here.
    ''' </summary>
    Public Function DeleteSymptomeOfKoerperTeilFromSOM(ByRef Medrow As dsRep.MedikamenteRow, ByRef KTRow As dsRep.KoerperTeileRow) As Integer
        gStatus = "clsDBRep.DeleteSymptomeOfKoerperTeil Start"
        Dim Cnt As Integer = 0

        ' GetSymptomeOFMedikamentRows returns an array, so rows can be marked deleted while the
        ' loop runs.
        For Each SOMRow As dsRep.SymptomeOFMedikamentRow In Medrow.GetSymptomeOFMedikamentRows
            ' The comparison uses Is, so it checks for the same row object, not an equal ID.
            If SOMRow.SymptomeRow.KoerperTeileRow Is KTRow Then
                SOMRow.Delete()
                Cnt += 1
            End If
        Next
        Return Cnt
    End Function

    ''' <summary>
    ''' After the user confirms, sets KoerperTeilID to NULL in the database for every symptom linked
    ''' to MedikamentID that has this body part, and returns the number of rows changed. If the user
    ''' declines, nothing runs and the Integer default 0 is returned.
    ''' </summary>
    Public Function EraseKoerperTeilID(ByRef MedikamentID As Integer, ByRef KoerperTeilID As Integer) As Integer
        gStatus = "clsDBRep.EraseKoerperTeilID Start"
        ' The confirmation text comes from GetLang, with the German text as the fallback.
        If MsgBox(GetLang("ReallySetUndefined", "Wollen sie wirklich alle selektierten Symptome auf undefiniert setzen?", "general"), MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            Dim cmd As SQLiteCommand
            Dim MedikamentParam As SQLiteParameter
            Dim KoerperTeilParam As SQLiteParameter

            gStatus = "clsDBRep.EraseKoerperTeilIDQRY: Update Symptome set KoerperTeilID = NULL where KoerperTeilID = ? and ID in (Select SymptomeOfMedikament.SymptomID from SymptomeOfMedikament where MedikamentID = ?)"
            Try
                ' ConMed is not opened here, so it must already be open. The update changes the
                ' Symptome rows themselves, so other medications linked to the same symptoms see
                ' the change too. The in-memory dataset is not refreshed.
                cmd = New SQLiteCommand("Update Symptome set KoerperTeilID = NULL where KoerperTeilID = ? and ID in (Select SymptomeOfMedikament.SymptomID from SymptomeOfMedikament where MedikamentID = ?)", ConMed) 'Setze das Command auf unsere Medikamente-Datenbank

                ' The "?" placeholders are filled in the order the parameters are added, so the
                ' body-part ID must come before the medication ID, matching the SQL.
                KoerperTeilParam = cmd.Parameters.Add("@KTID", DbType.Int32, 4)
                KoerperTeilParam.Direction = ParameterDirection.Input
                KoerperTeilParam.Value = KoerperTeilID

                MedikamentParam = cmd.Parameters.Add("@MedID", DbType.Int32, 4)
                MedikamentParam.Direction = ParameterDirection.Input
                MedikamentParam.Value = MedikamentID

                Return cmd.ExecuteNonQuery
            Catch ex As Exception
                Throw New ApplicationException("clsDBRep.EraseKoerperTeilID Error!", ex)
            Finally
                cmd = Nothing
                KoerperTeilParam = Nothing
                MedikamentParam = Nothing
            End Try
        End If
    End Function

    ''' <summary>
    ''' Marks the link between MedRow and LSRow as deleted in the dataset and returns 1. If LSOMROW
    ''' is Nothing, the link is looked up by its two IDs first; if none exists, 0 is returned. If
    ''' several exist, an exception is thrown instead of picking one.
    ''' </summary>
    Friend Function DeleteLeitSymptomFromLSOM(ByRef LSRow As dsRep.LeitsymptomeRow, ByRef MedRow As dsRep.MedikamenteRow, Optional ByRef LSOMROW As dsRep.LeitsymptomeOfMedikamentRow = Nothing) As Integer
        gStatus = "clsDBRep.DeleteLeitSymptomFromSOM Start"
        Dim Rows() As dsRep.LeitsymptomeOfMedikamentRow
        Dim qry As String
        Dim UBound As Integer

        ' A link row passed in by the caller is deleted directly, without checking that it belongs
        ' to LSRow and MedRow.
        If LSOMROW Is Nothing Then
            qry = "MedikamentID = " & MedRow.ID & " AND LeitsymptomID = " & LSRow.ID
            Rows = LeitsymptomeOfMedikament.Select(qry)
            UBound = Rows.GetUpperBound(0)
            ' An upper bound of 0 means exactly one row matched. Because LSOMROW is ByRef, the row
            ' found here is also written back to the caller's variable.
            If UBound = 0 Then
                LSOMROW = Rows(0)
            Else
                If UBound < 0 Then
                    Return 0
                Else
                    'Hier hilft nur ein Dialog
                    Throw New ApplicationException("clsDBRep.DeleteLeitSymptomFromSOM Error! LSOMRows double qry: " & qry)
                End If
            End If
        End If

        ' This check is still reached when the row was passed in or found, and in both cases the
        ' row is marked deleted in the dataset.
        If Not LSOMROW Is Nothing Then
            LSOMROW.Delete()
            Return 1
        End If
    End Function

    ''' <summary>
    ''' Overload that takes the link ID instead of the row. A value of 0 means the link is looked up
    ''' by MedRow and LSRow, with the same rules of zero, one or several matches.
    ''' </summary>
    Friend Function DeleteLeitSymptomFromLSOM(ByRef LSRow As dsRep.LeitsymptomeRow, ByRef MedRow As dsRep.MedikamenteRow, ByRef LSOMID As Integer) As Integer
        gStatus = "clsDBRep.DeleteLeitSymptomFromSOM Start"
        Dim LS_MedRow As dsRep.LeitsymptomeOfMedikamentRow
        Dim Rows() As dsRep.LeitsymptomeOfMedikamentRow
        Dim qry As String
        Dim UBound As Integer

        If LSOMID = 0 Then
            qry = "MedikamentID = " & MedRow.ID & " AND LeitsymptomID = " & LSRow.ID
            Rows = LeitsymptomeOfMedikament.Select(qry)
            UBound = Rows.GetUpperBound(0)
            If UBound = 0 Then
                LS_MedRow = Rows(0)
            Else
                If UBound < 0 Then
                    Return 0
                Else
                    'Hier hilft nur ein Dialog
                    Throw New ApplicationException("clsDBRep.DeleteLeitSymptomFromSOM Error! LSOMRows double qry: " & qry)
                End If
            End If
        Else
            ' With a non-zero ID, LSRow and MedRow are not used; the row is found by its primary
            ' key alone.
            LS_MedRow = LeitsymptomeOfMedikament.FindByID(LSOMID)
        End If

        ' If FindByID finds nothing, the function ends without a Return and gives back the Integer
        ' default 0.
        If Not LS_MedRow Is Nothing Then
            LS_MedRow.Delete()
            Return 1
        End If
    End Function

    ''' <summary>
    ''' Renames the body part with the given ID directly in the database and returns the number of
    ''' rows changed, which is 0 if no row has that ID. The optional transaction lets the caller
    ''' group this update with others.
    ''' </summary>
    Friend Function UpdateKoerperTeil(ByRef ID As Integer,
                                      ByRef strName As String,
                                      Optional ByRef dTrans As SQLiteTransaction = Nothing) As Integer
        gStatus = "clsDBRep.UpdateKoerperTeil Start"
        Dim ConWasClosed As Boolean
        Dim Cmd_UpdateKoerperTeil As SQLiteCommand = Nothing
        Dim NameParameter As SQLiteParameter
        Dim IDParam As SQLiteParameter

        ' VB treats Nothing as equal to "", so both an empty and a missing name are rejected
        ' before any database work.
        If strName <> "" Then
        Else
            Throw New ApplicationException("clsDBRep.UpdateKoerperTeil KoerperTeil darf nicht auf leerString gesetzt werden")
        End If

        Try
            Cmd_UpdateKoerperTeil = New SQLiteCommand("Update KoerperTeile set name = ? where ID = ?", ConMed)

            ' The parameters are added in the order of the placeholders, name first and ID second.
            NameParameter = Cmd_UpdateKoerperTeil.Parameters.Add("@Name", DbType.StringFixedLength, 50)
            NameParameter.Value = strName
            IDParam = Cmd_UpdateKoerperTeil.Parameters.Add("@ID", DbType.Int32, 4)
            IDParam.Value = ID

            ' When a transaction is given, the command joins it, so the change is committed or
            ' rolled back together with the caller's other work.
            If Not dTrans Is Nothing Then
                Cmd_UpdateKoerperTeil.Transaction = dTrans
            End If

            ' This method checks only for Closed, unlike the bitwise Open check in the reader
            ' methods.
            If ConMed.State = ConnectionState.Closed Then
                ConMed.Open()
                ConWasClosed = True
            End If

            gStatus = "clsDBRep.UpdateKoerperTeil QRY: Update KoerperTeile set name = ? where ID = ?"
            Return Cmd_UpdateKoerperTeil.ExecuteNonQuery
        Catch ex As Exception
            Throw New ApplicationException("clsDBRep.UpdateKoerperTeil Error!", ex)
        Finally
            ' The command is disposed in all cases, including after a failed execution.
            If Not Cmd_UpdateKoerperTeil Is Nothing Then
                Cmd_UpdateKoerperTeil.Dispose()
                Cmd_UpdateKoerperTeil = Nothing
                NameParameter = Nothing
                IDParam = Nothing
            End If
            If ConWasClosed Then
                ConMed.Close()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Writes all editable fields of one medication directly to the database and returns the number
    ''' of rows changed. An empty name is rejected. An empty description is stored as one space;
    ''' since Beschreibung is ByRef, the caller's variable becomes " " as well.
    ''' </summary>
    Friend Function UpdateMedikament(ByRef ID As Integer,
                                     ByRef Name As String,
                                     ByRef Koerper As Boolean,
                                     ByRef Geist As Boolean,
                                     ByRef Rechts As Boolean,
                                     ByRef Links As Boolean,
                                     ByRef PotenzMin As Short,
                                     ByRef PotenzMax As Short,
                                     ByRef Beschreibung As String,
                                     Optional ByRef dTrans As SQLiteTransaction = Nothing) As Integer
        gStatus = "clsDBRep.UpdateMedikament Start"
        ' Nothing and "" both fail this test in VB, so a missing name throws before the command is
        ' built.
        If Name <> "" Then
        Else
            Throw New ApplicationException("clsDBRep.UpdateMedikament Medikament darf nicht auf leerString gesetzt werden")
        End If
        ' Only a completely empty description is replaced; a description made of spaces is stored
        ' as given.
        If Beschreibung = "" Then
            Beschreibung = " "
        End If

        Dim ConWasClosed As Boolean
        Dim Cmd_UpdateMedikament As SQLiteCommand

        Try
            'Setze die Parameter
            Cmd_UpdateMedikament = New SQLiteCommand("UPDATE Medikamente SET Name = ?, Koerper = ?, Geist = ?, Rechts = ?, Links = ?, PotenzMin = ?, PotenzMax = ?, Beschreibung = ? WHERE ID = ?", ConMed)
            ' Hinzufügen des Parameters für die Spalte "Name".
            Cmd_UpdateMedikament.Parameters.Add(New System.Data.SQLite.SQLiteParameter("@Name", System.Data.DbType.StringFixedLength, 50, System.Data.ParameterDirection.Input, CType(False, Boolean), CType(0, Byte), CType(0, Byte), "Name", System.Data.DataRowVersion.Current, Name))
            ' Hinzufügen des Parameters für die Spalte "Koerper".
            Cmd_UpdateMedikament.Parameters.Add(New System.Data.SQLite.SQLiteParameter("@Koerper", System.Data.DbType.Boolean, 2, System.Data.ParameterDirection.Input, CType(False, Boolean), CType(0, Byte), CType(0, Byte), "Koerper", System.Data.DataRowVersion.Current, Koerper))
            ' Hinzufügen des Parameters für die Spalte "Geist".
            Cmd_UpdateMedikament.Parameters.Add(New System.Data.SQLite.SQLiteParameter("@Geist", System.Data.DbType.Boolean, 2, System.Data.ParameterDirection.Input, CType(False, Boolean), CType(0, Byte), CType(0, Byte), "Geist", System.Data.DataRowVersion.Current, Geist))
            ' Hinzufügen des Parameters für die Spalte "Rechts".
            Cmd_UpdateMedikament.Parameters.Add(New System.Data.SQLite.SQLiteParameter("@Rechts", System.Data.DbType.Boolean, 2, System.Data.ParameterDirection.Input, CType(False, Boolean), CType(0, Byte), CType(0, Byte), "Rechts", System.Data.DataRowVersion.Current, Rechts))
            ' Hinzufügen des Parameters für die Spalte "Links".
            Cmd_UpdateMedikament.Parameters.Add(New System.Data.SQLite.SQLiteParameter("@Links", System.Data.DbType.Boolean, 2, System.Data.ParameterDirection.Input, CType(False, Boolean), CType(0, Byte), CType(0, Byte), "Links", System.Data.DataRowVersion.Current, Links))
            ' Hinzufügen des Parameters für die Spalte "PotenzMin".
            Cmd_UpdateMedikament.Parameters.Add(New System.Data.SQLite.SQLiteParameter("@PotenzMin", System.Data.DbType.Int16, 2, System.Data.ParameterDirection.Input, CType(False, Boolean), CType(0, Byte), CType(0, Byte), "PotenzMin", System.Data.DataRowVersion.Current, PotenzMin))
            ' Hinzufügen des Parameters für die Spalte "PotenzMax".
            Cmd_UpdateMedikament.Parameters.Add(New System.Data.SQLite.SQLiteParameter("@PotenzMax", System.Data.DbType.Int16, 2, System.Data.ParameterDirection.Input, CType(False, Boolean), CType(0, Byte), CType(0, Byte), "PotenzMin", System.Data.DataRowVersion.Current, PotenzMax))
            ' Hinzufügen des Parameters für die Spalte "Beschreibung".
            Cmd_UpdateMedikament.Parameters.Add(New System.Data.SQLite.SQLiteParameter("@Beschreibung", System.Data.DbType.StringFixedLength, 0, System.Data.ParameterDirection.Input, CType(True, Boolean), CType(0, Byte), CType(0, Byte), "Beschreibung", System.Data.DataRowVersion.Current, Beschreibung))
            ' Hinzufügen des Parameters für die Spalte "ID".
            Cmd_UpdateMedikament.Parameters.Add(New System.Data.SQLite.SQLiteParameter("@ID", System.Data.DbType.Int32, 4, System.Data.ParameterDirection.Input, CType(False, Boolean), CType(0, Byte), CType(0, Byte), "ID", System.Data.DataRowVersion.Current, ID))

            ' The nine parameters above are added in the same order as the placeholders in the
            ' UPDATE, ending with ID for the WHERE clause; reordering them would put values into
            ' the wrong columns.
            If Not dTrans Is Nothing Then
                Cmd_UpdateMedikament.Transaction = dTrans
            End If

            ' The connection is opened only when it is closed, and it is closed in Finally only if
            ' this call opened it.
            If ConMed.State = ConnectionState.Closed Then
                ConMed.Open()
                ConWasClosed = True
            End If

            gStatus = "clsDBRep.UpdateMedikament QRY: UPDATE Medikamente SET Name = ?, Koerper = ?, Geist = ?, Rechts = ?, Links = ?, PotenzMin = ?, PotenzMax = ?, Beschreibung = ? WHERE ID = ?"
            ' gStatus is set just before execution, so after a failure it shows that the UPDATE
            ' itself was running.
            Return Cmd_UpdateMedikament.ExecuteNonQuery
        Catch ex As Exception
            Throw New ApplicationException("clsDBRep.UpdateMedikament Error!", ex)
        Finally
            If Not Cmd_UpdateMedikament Is Nothing Then
                Cmd_UpdateMedikament.Dispose()
                Cmd_UpdateMedikament = Nothing
            End If
            If ConWasClosed Then
                ConMed.Close()
            End If
        End Try
    End Function
End Class
