' Copies data from a chosen repository file into the destination repository set through lclsDBRep.
' It copies Medikamente rows with their Leitsymptome and Symptome, Fachbegriffe with their
' Bedeutungen and, on request, FavFolder and Favorites rows. The source file is loaded into
' clsDBSource and reused by both the Analyse and Import buttons until the file name changes.
' cmdImport_Click seeds the shared ID counters from the destination's maxima, ImportFavFolderRows
' and InsertFavFolderRow advance them as they add rows, and the click handler writes them back
' afterwards. Every addition stays in memory until the user agrees to save, and a cancel or an
' error rejects all pending destination changes.
Option Strict On
Option Explicit On
Imports System.IO
Imports System.Data.SQLite
Friend Class frmImportDB
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Source repository loaded from the file named in txtFileName; kept between clicks and
    ''' replaced only when its FileName differs from the text box.
    ''' </summary>
    Dim clsDBSource As clsDBRep
	''' <summary>
	''' Set by the cancel paths: the Cancel button, closing the form, abbrechen, and a confirmed
	''' Cancel in the per-medication question. When it is true after the loop, the import is rolled
	''' back instead of saved.
	''' </summary>
	Dim blnBreak As Boolean
    ''' <summary>
    ''' Running highest Favorites ID in the destination, seeded in cmdImport_Click and incremented
    ''' before each new favourite so that new IDs do not collide.
    ''' </summary>
    Dim FavID As Integer 'massgebliche FavID
    ''' <summary>
    ''' Same role as FavID for FavFolder rows; also advanced by the recursive InsertFavFolderRow.
    ''' </summary>
    Dim FavFolderID As Integer 'massgebliche FavFolderID
	''' <summary>
	''' Destination repository; must be set through lclsDBRep before Import is clicked.
	''' </summary>
	Friend _clsdbRep As clsDBRep
    ''' <summary>
    ''' Its tree view is refreshed after a finished import.
    ''' </summary>
    Dim _frmMain As frmMain
	''' <summary>
	''' Refreshed after an import only when frmSymptome is loaded.
	''' </summary>
	Dim _frmSymptome As frmSymptome
	Friend WriteOnly Property lfrmSymptome() As frmSymptome
		Set(ByVal value As frmSymptome)
			_frmSymptome = value
		End Set
	End Property
	Friend WriteOnly Property lfrmMain() As frmMain
		Set(ByVal value As frmMain)
			_frmMain = value
		End Set
	End Property
	Friend WriteOnly Property lclsDBRep() As clsDBRep
		Set(ByVal value As clsDBRep)
			_clsdbRep = value
		End Set
	End Property

    ''' <summary>
    ''' Translates the form's controls, points help at the language-specific help file and localizes
    ''' the file filter, keeping the current filter as the fallback text.
    ''' </summary>
    Friend Sub InitLang()
        modGlobal.InitLang(Me, 0)
        ' German uses "Nordevel.Net.T.chm"; any other language X uses "Nordevel.Net.T.X.chm".
        Help.HelpNamespace = "Nordevel.Net.T." & If(Language(True) = "Deutsch", "", Language(True) & ".") & "chm"
        cdlg1.Filter = GetLang("cdlg1Filter", cdlg1.Filter, Me)
    End Sub

    ''' <summary>
    ''' Loads or reuses the source repository and reports the row counts of its Medikamente,
    ''' Leitsymptome, Symptome and KoerperTeile tables; the destination is not touched.
    ''' </summary>
    Private Sub cmdAnalyse_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAnalyse.Click
        gStatus = "_frmImportDB.cmdAnalyse_Click Start"
		Dim cLeit As Integer
		Dim cMed As Integer
		Dim cSympt As Integer
		Dim cKT As Integer 'Anzahlen der Leitsymptome und Symptome

        Dim s As String = ""
        Dim FileName As String


        FileName = Me.txtFileName.Text
        If (Dir(FileName) <> "") And (FileName <> "") Then

            ' For the same file the filled source is reused; for a different file the old one is
            ' disposed before loading, so only one source is held at a time.
            If Not clsDBSource Is Nothing Then
                If Not clsDBSource.FileName = FileName Then
                    clsDBSource.Dispose()
                    clsDBSource = Nothing
                    clsDBSource = New clsDBRep(FileName)
                    clsDBSource.FillDSREPT()
                End If
            ElseIf clsDBSource Is Nothing Then
                clsDBSource = New clsDBRep(FileName)
                clsDBSource.FillDSREPT()
            End If

            s = "Select count(*) from Medikamente"
            cMed = clsDBSource.Medikamente.Rows.Count

            s = "Select count(*) from Leitsymptome"
            cLeit = clsDBSource.Leitsymptome.Rows.Count

            s = "Select count(*) from Symptome"
            cSympt = clsDBSource.Symptome.Rows.Count

            s = "Select count(*) from KoerperTeile"
            cKT = clsDBSource.KoerperTeile.Rows.Count
            MsgBox(GetLang("NumberMed", "Anzahl der Medikamente: ", "general") & cMed & " " & vbCrLf & GetLang("NumberLS", "Anzahl der Leitsymptome: ", "general") & cLeit & " " & vbCrLf & GetLang("NumberSympt", "Anzahl der Symptome: ", "general") & cSympt & " " & vbCrLf & GetLang("NumberKT", "Anzahl der KoerperTeile: ", "general") & cKT & " ")
        End If
    End Sub

    ''' <summary>
    ''' Hides rather than closes, so the form and its loaded source can be shown again; blnBreak
    ''' marks the run as cancelled.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        blnBreak = True
        Hide()
    End Sub
    ''' <summary>
    ''' Marks every SymptomeOFMedikament, LeitsymptomeOfMedikament and Favorites child of the given
    ''' destination medication as deleted, so they are removed on the next save.
    ''' </summary>
    Private Sub DeleteChildRowsOfMed(ByVal drowMedDest As dsRep.MedikamenteRow)
        For Each drowMedDest1bb As dsRep.SymptomeOFMedikamentRow In drowMedDest.GetSymptomeOFMedikamentRows
            drowMedDest1bb.Delete()
        Next
        For Each drowMedDestLstb As dsRep.LeitsymptomeOfMedikamentRow In drowMedDest.GetLeitsymptomeOfMedikamentRows
            drowMedDestLstb.Delete()
        Next
        For Each drowFav As dsRep.FavoritesRow In drowMedDest.GetFavoritesRows
            drowFav.Delete()
        Next
    End Sub

	''' <summary>
	''' Runs the whole import on the UI thread: it loads the source, asks about each medication,
	''' then merges terms and optionally favourites, and finally offers to save. It refreshes the
	''' other views on success and rejects all pending changes on cancel or error.
	''' </summary>
	Private Sub cmdImport_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdImport.Click
        gStatus = "_frmImportDB.cmdImport_Click Start"
        Dim s As String = ""
		Dim ID As Integer
        Dim rowMedSource As dsRep.MedikamenteRow
		Dim rowMedDest As dsRep.MedikamenteRow
		Dim rowMedDest1() As dsRep.MedikamenteRow
		Dim FileName As String
		Dim blnExit As Boolean
		Dim btnYesNo As dlgYesNoAlways.enumYesNoAlways
        Dim btnAlert As frmAlert.ExitCodes
        Dim btnResult As frmAlert.ExitCodes
        Dim blnOpen As Boolean
        Dim lngCountMed, i As Integer
  		' The buttons are disabled so a second click cannot start another import while this one
  		' runs; they are re-enabled at the end of the handler.
  		Me.Cursor = Cursors.WaitCursor

		Me.cmdAnalyse.Enabled = False
        Me.cmdImport.Enabled = False


        blnBreak = False
        FileName = Me.txtFileName.Text
        ' Timer gives seconds since midnight; the difference appears in the final message.
        t = DateAndTime.Timer
        If (Dir(FileName) <> "") And (FileName <> "") Then
            Try
                If Not clsDBSource Is Nothing Then
                    If Not clsDBSource.FileName = FileName Then
                        clsDBSource.Dispose()
                        clsDBSource = Nothing
                        clsDBSource = New clsDBRep(FileName)
                        clsDBSource.FillDSREPT()

                    End If
                Else
                    clsDBSource = New clsDBRep(FileName)
                    clsDBSource.FillDSREPT()
                End If
                ' Opened only if it is closed, and blnOpen makes Finally close only a connection
                ' that this method opened.
                If _clsdbRep.ConMed.State = ConnectionState.Closed Then
                    _clsdbRep.ConMed.Open()
                    blnOpen = True
                End If
                ' Counters start at the destination's current maxima, and each added row takes
                ' counter + 1.
                ID = _clsdbRep.getMaxMedID(Nothing)
                FavFolderID = _clsdbRep.getMaxFavFolderID()
                FavID = _clsdbRep.getMaxFavID(Nothing)
                lngCountMed = clsDBSource.Medikamente.Rows.Count
                If MsgBox(String.Format(GetLang("ImportMedNumber", "{0} Medikamente importieren?", "general"), lngCountMed), MsgBoxStyle.YesNo, "Importieren") = MsgBoxResult.Yes Then
                    ' Offers to save pending destination changes first, since RejectChanges on
                    ' cancel or error discards everything unsaved, not only the imported rows.
                    _clsdbRep.SaveChanges(False, True, _
                     GetLang("SaveDataBeforeUnsavedDataLost", "Möchten Sie die Daten vorher speichern?" & vbCrLf & "(nicht gespeicherte Daten gehen bei Fehlern oder Abbruch verloren!)?", "general"), "")

                    For Each rowMedSource In clsDBSource.Medikamente.Rows
                        i += 1
                        sLBLImport.Text = GetLang("ImportMed", "Import Medikament ", "general") & i & ": " & rowMedSource.Name
                        sLBLImport.Owner.Refresh()
' Target of the GoTo after renaming, so the name lookup is repeated with the new name.
LabelCheck:
                        ' Exact name match; the escaped name is wrapped in quotes for
                        ' DataTable.Select.
                        s = "Name = '" & Tools.MakeFitForQuery(rowMedSource.Name, False) & "'"
                        rowMedDest1 = CType(_clsdbRep.Medikamente.Select(s), dsRep.MedikamenteRow())
                        ' UBound 0 means exactly one match, 1 or more means the destination
                        ' already holds duplicates, and -1 means the medication is new.
                        If UBound(rowMedDest1) = 0 Then
                            ' Once a remembered choice exists (btnAlert > 0), the dialog is
                            ' skipped for all later duplicates.
                            If btnAlert > 0 Then
                                btnResult = btnAlert
                            Else
                                btnResult = frmAlert.Alert("Medikament " & rowMedSource.Name & " schon vorhanden!") 'v3.1.6.0
                            End If
                            ' The body normally runs once; it repeats only after a
                            ' remembered-choice code has just been translated, so that action is
                            ' then carried out for this medication too.
                            Do
                                blnExit = False
                                rowMedDest = rowMedDest1(0)
                                Select Case btnResult
                                    ' zusammenfuehren keeps the existing row and merges the source
                                    ' row and its Leitsymptome and Symptome into it.
                                    Case frmAlert.ExitCodes.zusammenfuehren 'v3.1.6.0
                                        _clsdbRep.MedikamentZusammenfuehrenT(rowMedSource, rowMedDest)
                                        _clsdbRep.InsertLeitsymptome(rowMedSource, rowMedDest)
                                        _clsdbRep.InsertSymptome(rowMedSource, rowMedDest)
                                    ' Ersetzen marks the existing row deleted and adds a new row
                                    ' with the next ID. Where the source holds Null, the flags
                                    ' become False and the potencies become 0.
                                    Case frmAlert.ExitCodes.Ersetzen 'v3.1.6.0
                                        rowMedDest.Delete()
                                        ID += 1
                                        rowMedDest = _clsdbRep.Medikamente.AddMedikamenteRow(ID, rowMedSource.Name, (Not rowMedSource.IsKoerperNull) AndAlso rowMedSource.Koerper, (Not rowMedSource.IsGeistNull) AndAlso rowMedSource.Geist, _
                                        (Not rowMedSource.IsRechtsNull) AndAlso rowMedSource.Rechts, (Not rowMedSource.IsLinksNull) AndAlso rowMedSource.Links, If(rowMedSource.IsPotenzMinNull, 0S, rowMedSource.PotenzMin), If(rowMedSource.IsPotenzMaxNull, 0S, rowMedSource.PotenzMax), rowMedSource.Beschreibung)
                                        _clsdbRep.InsertLeitsymptome(rowMedSource, rowMedDest)
                                        _clsdbRep.InsertSymptome(rowMedSource, rowMedDest)
                                    ' Empty input keeps the old name, so the check finds the same
                                    ' duplicate and asks again.
                                    Case frmAlert.ExitCodes.umbenennen
                                        Dim strNewName As String = InputBox(GetLang("MedName", "Name des Medikaments?", "general"), GetLang("Name", "Name", "general"), rowMedSource.Name)
                                        If strNewName <> "" Then rowMedSource.Name = strNewName
                                        GoTo LabelCheck
                                    ' ueberspringen leaves the destination unchanged for this
                                    ' medication.
                                    Case frmAlert.ExitCodes.ueberspringen 'überspringen 
                                    Case frmAlert.ExitCodes.abbrechen 'abbrechen
                                        blnBreak = True
                                        Exit Do
                                    ' Codes of 6 and up are remembered variants. Subtracting 5
                                    ' gives the plain action, for example 7 becomes 2; that code
                                    ' is stored in btnAlert and carried out by the next loop pass.
                                    Case Is >= CType(6, frmAlert.ExitCodes)
                                        btnAlert = CType(btnResult - 5, frmAlert.ExitCodes)
                                        btnResult = btnAlert
                                        blnExit = True
                                End Select
                            Loop While blnExit And Not blnBreak

                            ' Leaving the medication loop here means saving is skipped later and
                            ' the changes are rejected.
                            If blnBreak Then Exit For
                        ElseIf UBound(rowMedDest1) >= 1 Then
                            MsgBox(String.Format(GetLang("ErrorDatabaseMedDouble", "Fehler in der Datenbank! Medikament {0} doppelt!", "general"), rowMedSource.Name))
                        Else
                            ' alwaysyes or alwaysno stay in btnYesNo for the rest of the loop, so
                            ' the question is asked only until one of them is given.
                            If btnYesNo <> dlgYesNoAlways.enumYesNoAlways.alwaysno And btnYesNo <> dlgYesNoAlways.enumYesNoAlways.alwaysyes Then
                                btnYesNo = dlgYesNoAlways.Alert(String.Format(GetLang("ImpordMedX", "Medikament: {0} importieren?", "general"), rowMedSource.Name))
                            End If
                            ' A new medication is built like an Ersetzen row, with the ID advanced
                            ' by one.
                            If btnYesNo = dlgYesNoAlways.enumYesNoAlways.alwaysyes Or btnYesNo = dlgYesNoAlways.enumYesNoAlways.yes Then
                                ID += 1
                                rowMedDest = _clsdbRep.Medikamente.AddMedikamenteRow(ID, rowMedSource.Name, (Not rowMedSource.IsKoerperNull) AndAlso rowMedSource.Koerper, (Not rowMedSource.IsGeistNull) AndAlso rowMedSource.Geist, _
                               (Not rowMedSource.IsRechtsNull) AndAlso rowMedSource.Rechts, (Not rowMedSource.IsLinksNull) AndAlso rowMedSource.Links, If(rowMedSource.IsPotenzMinNull, 0S, rowMedSource.PotenzMin), If(rowMedSource.IsPotenzMaxNull, 0S, rowMedSource.PotenzMax), rowMedSource.Beschreibung)
                                _clsdbRep.InsertLeitsymptome(rowMedSource, rowMedDest)
                                _clsdbRep.InsertSymptome(rowMedSource, rowMedDest)
                            End If
                            ' Declining the confirmation moves on to the next medication; because
                            ' btnYesNo stays Cancel, the question is asked again for that one.
                            If btnYesNo = dlgYesNoAlways.enumYesNoAlways.Cancel Then
                                If System.Windows.Forms.MessageBox.Show(GetLang("Cancel", "Möchten Sie wirklich abbrechen?", "general"), "YESNO", MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.Yes Then
                                    blnBreak = True
                                    Exit For
                                End If
                            End If
                        End If
                    Next

                    ' Runs even after a cancel, but those rows are then discarded by
                    ' RejectChanges. Select(...)(0) throws when no term with this text exists, and
                    ' the Catch then adds the term with max ID + 1.
                    For Each rowBegSrc As dsRep.FachbegriffeRow In clsDBSource.Fachbegriffe.Rows
                        Dim rowBegDest As dsRep.FachbegriffeRow
                        Try
                            rowBegDest = CType(_clsdbRep.Fachbegriffe.Select("Text = " & Tools.MakeFitForQueryP(rowBegSrc.Text, True))(0), dsRep.FachbegriffeRow)
                        Catch
                            rowBegDest = _clsdbRep.Fachbegriffe.AddFachbegriffeRow(_clsdbRep.getMaxFachBegriffeID(Nothing) + 1, rowBegSrc.Text)
                        End Try
                        ' A meaning is added only if the same text is not already attached to the
                        ' destination term, so repeated imports do not duplicate meanings.
                        For Each rowBedSrc As dsRep.BedeutungenRow In rowBegSrc.GetBedeutungenRows
                            If _clsdbRep.Bedeutungen.Select("Text = " & Tools.MakeFitForQueryP(rowBedSrc.Text, True) & " AND FachbegriffsID = " & rowBegDest.ID).GetUpperBound(0) = -1 Then
                                _clsdbRep.Bedeutungen.AddBedeutungenRow(_clsdbRep.getMaxMeaningID(Nothing) + 1, rowBegDest, rowBedSrc.Text)
                            End If
                        Next
                    Next

                    If Not blnBreak Then
                        ' Favourites are offered only when the source actually has the favourites
                        ' data.
                        If Not clsDBSource.FavoritesIsMissing Then
                            If MsgBox(GetLang("ImportFavorites", "Möchten Sie auch die Favoriten importieren?", Me), MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                                ImportFavFolderRows()
                            End If
                        End If
                        If _clsdbRep.HasChanges Then
                            Try
                                If MsgBox(GetLang("SaveImportedChanges", "Möchten Sie die importierten Daten speichern?", Me), MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                                    ' Writes all tables through the table adapter manager. On
                                    ' failure every pending change is rejected and the error is
                                    ' rethrown wrapped, to be reported by the outer Catch.
                                    _clsdbRep.dsRepTM.UpdateAll(_clsdbRep)
                                    _clsdbRep.EnforceConstraints = True
                                End If
                            Catch cex As DBConcurrencyException
                                _clsdbRep.RejectChanges()
                                Console.WriteLine("_frmImportDB.cmdImport_ClickDBConcurrencyException: " & cex.Row.ToString & " count: " & cex.RowCount)
                                Throw New ApplicationException("Update All Concurrency Exception! Row: " & cex.Row.ToString, cex)
                            Catch ex As Exception
                                _clsdbRep.RejectChanges()
                                Throw New ApplicationException("_frmImportDB.cmdImport_Click_clsDBRep.dsRepTM.UpdateAll Error!", ex)
                            End Try
                        End If
                        ' The number shown is the count of source rows, including skipped or
                        ' declined ones.
                        sLBLImport.Text = String.Format(GetLang("MedImportSuccessTime", "{0} Medikamente erfolgreich importiert!Zeit: {1} Sekunden!", "general"), lngCountMed, CDbl(DateAndTime.Timer - t).ToString)
                        MsgBox(sLBLImport.Text)
                        ' The other views are refreshed so the imported rows become visible.
                        _frmMain.RefreshTreeView()
                        If FormLoaded("frmSymptome") Then
                            _frmSymptome.mnuRefresh_Click(Nothing, New EventArgs())
                        End If
                    Else
                        _clsdbRep.RejectChanges()
                    End If
                Else
                    rowMedSource = Nothing
                End If
                ' The counters are written back even when the user declined the import; they then
                ' equal the seeded maxima.
                _clsdbRep.MedID = ID
                _clsdbRep.FavFolderID = FavFolderID
                _clsdbRep.FavID = FavID
            Catch ex As Exception
                _clsdbRep.RejectChanges()
                HandleError(ex, "_frmImportDB.cmdImport_Click")
            Finally
                If blnOpen Then _clsdbRep.ConMed.Close()
            End Try
        Else
            MsgBox(String.Format(GetLang("FileXNotfound", "Datei {0} nicht vorhanden!", Me), FileName), MsgBoxStyle.OkOnly, "Achtung!")
        End If
        Me.Cursor = Cursors.Default
        Me.cmdAnalyse.Enabled = True
        Me.cmdImport.Enabled = True
    End Sub
    ''' <summary>
    ''' Works in two passes: first each source folder with its favourites, then the favourites that
    ''' have no folder. Folders are matched by name plus parent and medications by name, so existing
    ''' items are reused and only missing ones are added.
    ''' </summary>
    Private Sub ImportFavFolderRows()
        Dim rowFavFolderDest As dsRep.FavFolderRow = Nothing
        'STRATEGIE: 1. Ordner durchgehen und vergleichen, 2. Favoriten durchgehen
        Dim rowFavFolderDestParent As dsRep.FavFolderRow
        Dim rowFavFolderDestARR() As dsRep.FavFolderRow
        For Each rowFavFolderSource As dsRep.FavFolderRow In clsDBSource.FavFolder.Rows
            ' The parent chain is resolved in the destination first, so the lookup below can
            ' compare ParentID with the destination parent's ID.
            If Not rowFavFolderSource.FavFolderRowParent Is Nothing Then
                rowFavFolderDestParent = InsertFavFolderRow(rowFavFolderSource.FavFolderRowParent)
            Else
                rowFavFolderDestParent = Nothing
            End If
            rowFavFolderDestARR = CType(_clsdbRep.FavFolder.Select("Name = " & Tools.MakeFitForQueryP(rowFavFolderSource.Name, False) & _
            " AND ParentID " & If(rowFavFolderDestParent Is Nothing, "IS Null", "= " & rowFavFolderDestParent.ID)), dsRep.FavFolderRow())
            ' When no folder with this name exists under this parent, one is added with the next
            ' FavFolderID.
            If UBound(rowFavFolderDestARR) < 0 Then
                FavFolderID += 1
                rowFavFolderDest = _clsdbRep.FavFolder.AddFavFolderRow(FavFolderID, rowFavFolderSource.Name, rowFavFolderDestParent)
            Else
                rowFavFolderDest = rowFavFolderDestARR(0)
            End If
            Dim rowFavDestArr() As dsRep.FavoritesRow
            Dim rowFavDest As dsRep.FavoritesRow
            Dim rowMedDestArr() As dsRep.MedikamenteRow
            Dim rowMedDest As dsRep.MedikamenteRow

            For Each rowFavSource As dsRep.FavoritesRow In rowFavFolderSource.GetFavoritesRows
                ' The favourite's medication is found by name, because the IDs in the two files
                ' are unrelated.
                rowMedDestArr = CType(_clsdbRep.Medikamente.Select("Name = " & Tools.MakeFitForQueryP(rowFavSource.MedikamenteRow.Name, False)), dsRep.MedikamenteRow())
                If UBound(rowMedDestArr) = 0 Then
                    rowMedDest = rowMedDestArr(0)
                    rowFavDestArr = CType( _
                     _clsdbRep.Favorites.Select("MedID = " & rowMedDest.ID & " AND FolderID = " & rowFavFolderDest.ID), dsRep.FavoritesRow())
                    ' A favourite is added only if this medication is not yet in this folder.
                    If UBound(rowFavDestArr) < 0 Then
                        FavID += 1
                        rowFavDest = _clsdbRep.Favorites.AddFavoritesRow(FavID, rowMedDest, rowFavFolderDest)
                    Else
                        rowFavDest = rowFavDestArr(0)
                    End If
                ElseIf UBound(rowMedDestArr) < 0 Then
                    MsgBox(String.Format(GetLang("MedNotFoundFavNoInsert", "Medikament {0} nicht gefunden!" & vbCrLf & "Favorit kann nicht eingefügt werden!", "general"), rowFavSource.MedikamenteRow.Name))
                ElseIf UBound(rowMedDestArr) > 0 Then
                    Throw New ApplicationException("Med " & rowFavSource.MedikamenteRow.Name & " double")
                End If
            Next
        Next

        ' Second pass for root-level favourites; it follows the same rules, with FolderID IS NULL
        ' in the lookup.
        For Each rowFavSource As dsRep.FavoritesRow In CType(clsDBSource.Favorites.Select("FolderID IS Null"), dsRep.FavoritesRow())
            Dim rowFavDestArr() As dsRep.FavoritesRow
            Dim rowFavDest As dsRep.FavoritesRow
            Dim rowMedDestArr() As dsRep.MedikamenteRow
            Dim rowMedDest As dsRep.MedikamenteRow
            rowMedDestArr = CType(_clsdbRep.Medikamente.Select("Name = " & Tools.MakeFitForQueryP(rowFavSource.MedikamenteRow.Name, False)), dsRep.MedikamenteRow())
            If UBound(rowMedDestArr) = 0 Then
                rowMedDest = rowMedDestArr(0)
                rowFavDestArr = CType( _
                 _clsdbRep.Favorites.Select("MedID = " & rowMedDest.ID & " AND FolderID IS NULL"), dsRep.FavoritesRow())
                If UBound(rowFavDestArr) < 0 Then
                    FavID += 1
                    rowFavDest = _clsdbRep.Favorites.AddFavoritesRow(FavID, rowMedDest, Nothing)
                Else
                    rowFavDest = rowFavDestArr(0)
                End If
            ElseIf UBound(rowMedDestArr) < 0 Then
                MsgBox(String.Format(GetLang("MedNotFoundFavNoInsert", "Medikament {0} nicht gefunden!" & vbCrLf & "Favorit kann nicht eingefügt werden!", "general"), rowFavSource.MedikamenteRow.Name))
            ElseIf UBound(rowMedDestArr) > 0 Then
                Throw New ApplicationException("Med " & rowFavSource.MedikamenteRow.Name & " double")
            End If
        Next 'Execptions handled in Click-Event
    End Sub

    ''' <summary>
    ''' Returns the destination counterpart of a source folder and creates it if needed. It recurses
    ''' to the root first: for A &gt; B, a call on B first resolves A with no parent, then finds or
    ''' adds B under A's destination ID. This way each level exists before its child is looked up.
    ''' </summary>
    Private Function InsertFavFolderRow(ByRef OldParentFavFolderRow As dsRep.FavFolderRow) As dsRep.FavFolderRow
        'Sub rekursiv bis Ordner = 0

        Dim rowNewParentFavFolderRowParent As dsRep.FavFolderRow
        If Not OldParentFavFolderRow.FavFolderRowParent Is Nothing Then
            rowNewParentFavFolderRowParent = InsertFavFolderRow(OldParentFavFolderRow.FavFolderRowParent) 'Vergleichen: Wenn vorhanden WIEDERGABE sonst EINFÜGEN
        Else
            rowNewParentFavFolderRowParent = Nothing
        End If

        Dim rowNewParentFavFolderRow() As dsRep.FavFolderRow
        rowNewParentFavFolderRow = CType(_clsdbRep.FavFolder.Select( _
        "Name = " & Tools.MakeFitForQueryP(OldParentFavFolderRow.Name, False) & _
        " AND ParentID " & If(rowNewParentFavFolderRowParent Is Nothing, "IS Null", "= " & rowNewParentFavFolderRowParent.ID)), dsRep.FavFolderRow())
        If UBound(rowNewParentFavFolderRow) < 0 Then

            FavFolderID += 1
            Return _clsdbRep.FavFolder.AddFavFolderRow(FavFolderID, OldParentFavFolderRow.Name, rowNewParentFavFolderRowParent)
        Else
            Return rowNewParentFavFolderRow(0)
        End If
    End Function

    ''' <summary>
    ''' Closing by the user only hides the form and flags a cancel; closing for other reasons, or
    ''' while gShutdown is set, goes ahead normally.
    ''' </summary>
    Private Sub frmImportDB_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If e.CloseReason = CloseReason.UserClosing And gShutdown = False Then
            e.Cancel = True
            blnBreak = True
            Me.Hide()
        End If
    End Sub

    ''' <summary>
    ''' The file dialog starts in the folder saved last time, or in the application directory by
    ''' default; the buttons stay off until a file name is entered.
    ''' </summary>
    Private Sub frmImportDB_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim strPathDefault As String = GetSetting("nordevel", "frmImportDB", "Path", My.Application.Info.DirectoryPath)
        'OpenFileDialog-Eigenschaften einstellen:
        cdlg1.CheckFileExists = True
        cdlg1.CheckPathExists = True
        cdlg1.InitialDirectory = strPathDefault

        Me.cmdImport.Enabled = False
        Me.cmdAnalyse.Enabled = False

    End Sub

    ''' <summary>
    ''' Remembers the folder of the last chosen file and closes the source connection if it is open.
    ''' </summary>
    Private Sub frmImportDB_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        If cdlg1.FileName <> "" Then SaveSetting("nordevel", "frmImportDB", "Path", Path.GetDirectoryName(cdlg1.FileName))
        If Not clsDBSource Is Nothing Then
            If clsDBSource.ConMed.State <> ConnectionState.Closed Then clsDBSource.ConMed.Close()
            clsDBSource = Nothing
        End If
    End Sub


    Private Sub File1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub btnSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect.Click
        Dim dr As DialogResult = cdlg1.ShowDialog
        If dr = Windows.Forms.DialogResult.OK Then
            txtFileName.Text = cdlg1.FileName
        End If

    End Sub

    ''' <summary>
    ''' The buttons are enabled only while the text names an existing file; Dir returns an empty
    ''' string for a missing one.
    ''' </summary>
    Private Sub txtFileName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFileName.TextChanged
        If (Dir(txtFileName.Text) <> "") And (txtFileName.Text <> "") Then
            cmdAnalyse.Enabled = True
            cmdImport.Enabled = True
        Else
            cmdAnalyse.Enabled = False
            cmdImport.Enabled = False
        End If
    End Sub

    Private Sub frmImportDB_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles Me.HelpRequested

    End Sub

	''' <summary>
	''' Shows the translated tooltip of the child control under the mouse. The static ctlOld stops
	''' the tooltip from being shown again while the pointer stays on the same control, and it is
	''' hidden over the empty form area.
	''' </summary>
	Private Sub frmImportDB_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
		Static ctlOld As Control = Nothing
		If e.Button = MouseButtons.None Then
			Dim ctl As Control = Me.GetChildAtPoint(e.Location)
			If ctl IsNot Nothing And ctl IsNot ctlOld Then
				Me.ToolTip1.Show(GetLang(ctl.Name, ctl.Text, Me), Me, e.Location)
				ctlOld = ctl
			ElseIf ctl Is Nothing Then
				Me.ToolTip1.Hide(Me)

			End If
		End If
	End Sub
End Class
