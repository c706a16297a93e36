' Imports medications with their lead symptoms, symptoms, body parts and favorites from a
' separately opened source database (clsDBSource) into the dataset held by _clsdbRep, matching
' rows by name. Choosing a file fills txtFileName, whose change event enables Analyse and Import;
' both load the source lazily and reuse it while the file name stays the same. Import first seeds
' the form's ID counters from the destination's current maxima, then walks every source
' medication, asks how to handle name clashes or new names, and copies child rows through
' InsertLeitsymptome and InsertSymptome, which advance those shared counters. Favorites are copied
' afterwards, the user may save, and the counters are written back to _clsdbRep so later additions
' continue after the imported IDs. blnBreak is shared between the import loop and the Cancel
' button, the cancel dialog choice and form closing.
Imports System.Data.SQLite
Friend Class frmImportDBMDB
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Source repository; created on first Analyse or Import, kept while the chosen file name is
    ''' unchanged, and disposed and rebuilt when another file is chosen.
    ''' </summary>
    Dim clsDBSource As clsDBRepMDB
    ''' <summary>
    ''' Cancel flag; reset at the start of each import and set by Cancel, by the user closing the
    ''' form or by the abbrechen choice, after which pending destination changes are rejected.
    ''' </summary>
    Dim blnBreak As Boolean
    ''' <summary>
    ''' Running ID counters shared by the import helpers: each new destination row gets counter + 1,
    ''' so they must be seeded from the destination's getMax* values before any Insert* call, e.g. a
    ''' maximum symptom ID of 120 makes the next imported symptom 121.
    ''' </summary>
    Dim SympID As Integer
    Dim LSID As Integer
    Dim SOMID As Integer
    Dim KTID As Integer
    Dim LSOMID As Integer
    Dim FavID As Integer
    Dim FavFolderID As Integer
    ''' <summary>
    ''' Destination repository; must be assigned through lclsDBRep before Import is clicked, since
    ''' cmdImport_Click uses it without a Nothing check.
    ''' </summary>
    Friend _clsdbRep As clsDBRep
    ''' <summary>
    ''' Main form whose tree view is refreshed after a successful import; must be assigned before
    ''' Import finishes.
    ''' </summary>
    Private _frmMain As frmMain
    ''' <summary>
    ''' Symptom form refreshed after import, but only when FormLoaded reports it open.
    ''' </summary>
    Private _frmSymptome As frmSymptome

    Friend WriteOnly Property lfrmSymptome() As frmSymptome
        Set(ByVal Value As frmSymptome)
            _frmSymptome = Value
        End Set
    End Property

    Friend WriteOnly Property lfrmMain() As frmMain
        Set(ByVal Value As frmMain)
            _frmMain = Value
        End Set
    End Property

    Friend Property lclsDBRep() As clsDBRep
        Get
            Return _clsdbRep
        End Get
        Set(ByVal Value As clsDBRep)
            _clsdbRep = Value
        End Set
    End Property


    ''' <summary>
    ''' Applies the translated control texts, points the help provider at a language-specific help
    ''' file and translates the file dialog filter.
    ''' </summary>
    Friend Sub InitLang()
        Dim cFrmImportDBMDB As Control

        cFrmImportDBMDB = Me

        modGlobal.InitLang(cFrmImportDBMDB, 0)

        Dim h As String
        ' The help file name gets the language name inserted before "chm" unless the language is
        ' German, e.g. "English" yields "…T.English.chm"; the name is passed as GetLang's default,
        ' so the namespace is only set when a non-empty text comes back.
        h = GetLang("Help", "Nordevel.Net.T." & If(Language(True) = "Deutsch", "", Language(True) & ".") & "chm", cFrmImportDBMDB)
        If Len(h) > 0 Then
            Help.HelpNamespace = "Nordevel.Net.T." & If(Language(True) = "Deutsch", "", Language(True) & ".") & "chm"
        End If
        cdlg1.Filter = GetLang("cdlg1Filter", cdlg1.Filter, Me)
    End Sub
    ''' <summary>
    ''' Loads the chosen source database if needed and shows how many medications, lead symptoms,
    ''' symptoms and body parts it holds; a missing file does nothing.
    ''' </summary>
    Private Sub cmdAnalyse_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAnalyse.Click

        gStatus = "_frmImportDB.cmdAnalyse_Click Start"

        Dim strMessage As String
        Dim strFileName As String
        Dim lngCountMed As Integer
        Dim lngCountLS As Integer
        Dim lngCountSymp As Integer
        Dim lngCountKT As Integer
        strMessage = ""
        strFileName = txtFileName.Text
        ' Dir returns an empty string when no file matches, so both checks must pass; VB's And
        ' evaluates both sides.
        If Dir(strFileName) <> "" And strFileName <> "" Then

            ' Reuses the loaded source when the file name matches, otherwise disposes the old one
            ' before opening the new file so only one source is held.
            If Not clsDBSource Is Nothing Then
                If clsDBSource.FileName <> strFileName Then
                    clsDBSource.Dispose()
                    clsDBSource = Nothing
                    clsDBSource = New clsDBRepMDB(strFileName)
                    clsDBSource.FillDSREPT()
                End If
            ElseIf clsDBSource Is Nothing Then
                clsDBSource = New clsDBRepMDB(strFileName)
                clsDBSource.FillDSREPT()
            End If

            gStatus = "Select count(*) from Medikamente"
            ' Counts come from the rows FillDSREPT loaded into memory; the gStatus text only
            ' labels the step.
            lngCountMed = clsDBSource.Medikamente.Rows.Count
            gStatus = "Select count(*) from Leitsymptome"
            lngCountLS = clsDBSource.Leitsymptome.Rows.Count
            gStatus = "Select count(*) from Symptome"
            lngCountSymp = clsDBSource.Symptome.Rows.Count
            gStatus = "Select count(*) from KoerperTeile"
            lngCountKT = clsDBSource.KoerperTeile.Rows.Count
            MsgBox(GetLang("NumberMed", "Anzahl der Medikamente: ", "general") & lngCountMed & " " & vbCrLf & _
                  GetLang("NumberLS", "Anzahl der Leitsymptome: ", "general") & lngCountLS & " " & vbCrLf & _
                  GetLang("NumberSympt", "Anzahl der Symptome: ", "general") & lngCountSymp & " " & vbCrLf & _
                  GetLang("NumberKT", "Anzahl der KoerperTeile: ", "general") & lngCountKT & " ")
        End If
    End Sub

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click

        blnBreak = True
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Marks every symptom link, lead-symptom link and favorite of a destination medication as
    ''' deleted; GetChildRows returns an array, so deleting while iterating does not disturb the
    ''' loop.
    ''' </summary>
    Private Sub DeleteChildRowsOfMed(ByVal drowMedDest As dsRep.MedikamenteRow)
        Dim drow As dsRep.SymptomeOFMedikamentRow
        Dim drowLsOM As dsRep.LeitsymptomeOfMedikamentRow
        Dim drowfav As dsRep.FavoritesRow
        For Each drow In drowMedDest.GetSymptomeOFMedikamentRows()
            drow.Delete()
        Next drow
        For Each drowLsOM In drowMedDest.GetLeitsymptomeOfMedikamentRows()
            drowLsOM.Delete()
        Next drowLsOM
        For Each drowfav In drowMedDest.GetFavoritesRows()
            drowfav.Delete()
        Next drowfav
    End Sub

    ''' <summary>
    ''' Main import: seeds ID counters, confirms, optionally saves pending changes, then for each
    ''' source medication either merges, replaces, renames, skips or cancels on a name clash, or
    ''' asks whether to add it when the name is new, before importing favorites, offering to save
    ''' and writing the counters back.
    ''' </summary>
    Private Sub cmdImport_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdImport.Click
        gStatus = "_frmImportDB.cmdImport_Click Start"
        Dim intCount As Integer
        Dim drowMedSource As dsRepMDB.MedikamenteRow
        Dim drowMedDest As dsRep.MedikamenteRow
        Dim rowsMed() As dsRep.MedikamenteRow
        Dim strFilter As String
        Dim strFileName As String
        Dim lngCountMed As Integer
        Dim memMedID As Integer
        Dim bolCloseConnection As Boolean
        Dim cAlwaysYesNo As dlgYesNoAlways.enumYesNoAlways
        Dim eMBAlways As frmAlert.ExitCodes

        ' Buttons are disabled for the duration because DoEvents inside the loop lets UI events
        ' run while the import is in progress.
        Me.Cursor = Cursors.WaitCursor
        Me.cmdAnalyse.Enabled = False
        Me.cmdImport.Enabled = False
        blnBreak = False
        strFilter = ""
        strFileName = txtFileName.Text
        ' Start time kept for the elapsed seconds reported in the success message.
        t = DateAndTime.Timer

        If Dir(strFileName) <> "" And strFileName <> "" Then

            Try
                If Not clsDBSource Is Nothing Then
                    If clsDBSource.FileName <> strFileName Then
                        clsDBSource.Dispose()
                        clsDBSource = Nothing
                        clsDBSource = New clsDBRepMDB(strFileName)
                        clsDBSource.FillDSREPT()
                    End If
                Else
                    clsDBSource = New clsDBRepMDB(strFileName)
                    clsDBSource.FillDSREPT()
                End If

                ' The connection is opened only when it was closed, and bolCloseConnection records
                ' that so the Finally block closes only a connection opened here.
                If _clsdbRep.ConMed.State = ConnectionState.Closed Then
                    _clsdbRep.ConMed.Open()
                    bolCloseConnection = True
                End If
                ' Reloads the destination so name matches and maxima reflect its current contents.
                _clsdbRep.FillDSREPT()

                ' Counters start at the current maxima; every added row increments first, so IDs
                ' never collide with existing rows.
                memMedID = _clsdbRep.getMaxMedID(Nothing)
                SympID = _clsdbRep.getMaxSymptID(Nothing)
                LSID = _clsdbRep.getMaxLSID(Nothing)
                LSOMID = _clsdbRep.getMaxLSOMID(Nothing)
                SOMID = _clsdbRep.getMaxSOMID(Nothing)
                FavFolderID = _clsdbRep.getMaxFavFolderID()
                FavID = _clsdbRep.getMaxFavID(Nothing)
                KTID = _clsdbRep.getMaxKTID(Nothing)

                lngCountMed = clsDBSource.Medikamente.Rows.Count
                ' Answering No skips the whole import, but the counters are still written back
                ' further down.
                If MsgBox(String.Format(GetLang("ImportMedNumber", "{0} Medikamente importieren?", "general"), lngCountMed), vbYesNo, "Importieren") = MsgBoxResult.Yes Then
                    ' Offered because any error or cancel later calls RejectChanges, which would
                    ' also discard these earlier unsaved edits.
                    If _clsdbRep.HasChanges Then
                        If MsgBox(GetLang("SaveDataBeforeUnsavedDataLost", "Möchten Sie die Daten vorher speichern?" & vbCrLf & "(nicht gespeicherte Daten gehen bei Fehlern oder Abbruch verloren!)?", "general"), vbYesNo) = MsgBoxResult.Yes Then
                            _clsdbRep.dsRepTM.UpdateAll(_clsdbRep)
                            _clsdbRep.AcceptChanges()
                        End If
                    End If
                    For Each drowMedSource In clsDBSource.Medikamente.Rows
                        intCount = intCount + 1
                        sLBLImport.Text = GetLang("ImportMed", "Import Medikament ", "general") & intCount & ": " & drowMedSource.Name
                        ' Lets the progress label repaint before the next medication is processed.
                        My.Application.DoEvents()
' Jump target for the rename choice: the lookup is repeated with the new name, so a new name that
' clashes again prompts again.
ASKANOTHERNAME:
                        ' Exact, quoted name filter; UBound of the result is 0 for one match, -1
                        ' for none and 1 or more for duplicates.
                        strFilter = "Name = " & "'" & MakeFitForQuery(drowMedSource.Name, False) & "'"
                        rowsMed = _clsdbRep.Medikamente.Select(strFilter)
                        If UBound(rowsMed) = 0 Then
                            Dim eMB As frmAlert.ExitCodes
                            Dim cAlert As String
                            Dim blnAskAgain As Boolean
                            ' eMBAlways holds an "apply to all" choice from an earlier clash; zero
                            ' means none yet, so the alert is shown.
                            If eMBAlways > 0 Then
                                eMB = eMBAlways
                            Else
                                cAlert = "Medikament " & drowMedSource.Name & " schon vorhanden!"
                                eMB = frmAlert.Alert(cAlert)
                            End If
                            ' Loops only when an "always" code was chosen, so that the mapped base
                            ' action runs in the same pass.
                            Do
                                blnAskAgain = False
                                drowMedDest = rowsMed(0)
                                Select Case eMB
                                    Case frmAlert.ExitCodes.zusammenfuehren
                                        MedikamentZusammenfuehren(drowMedSource, drowMedDest)
                                        InsertLeitsymptome(drowMedSource, drowMedDest)
                                        InsertSymptome(drowMedSource, drowMedDest)
                                    Case frmAlert.ExitCodes.Ersetzen
                                        ' Replace deletes the existing row and adds a fresh one
                                        ' with a new ID, then copies this source's lead symptoms
                                        ' and symptoms onto it.
                                        drowMedDest.Delete()
                                        memMedID = memMedID + 1
                                        ' Null source flags become False and null potencies become
                                        ' 0.
                                        drowMedDest = _clsdbRep.Medikamente.AddMedikamenteRow( _
                                        memMedID, _
                                        drowMedSource.Name, _
                                        Not drowMedSource.IsKoerperNull AndAlso drowMedSource.Koerper, _
                                        Not drowMedSource.IsGeistNull AndAlso drowMedSource.Geist, _
                                        Not drowMedSource.IsRechtsNull AndAlso drowMedSource.Rechts, _
                                        Not drowMedSource.IsLinksNull AndAlso drowMedSource.Links, _
                                        If(drowMedSource.IsPotenzMinNull(), 0S, drowMedSource.PotenzMin), _
                                        If(drowMedSource.IsPotenzMaxNull(), 0S, drowMedSource.PotenzMax), _
                                        drowMedSource.Beschreibung)

                                        InsertLeitsymptome(drowMedSource, drowMedDest)
                                        InsertSymptome(drowMedSource, drowMedDest)
                                    Case frmAlert.ExitCodes.umbenennen
                                        Dim strNewName As String = InputBox(GetLang("MedName", "Name des Medikaments?", "general"), GetLang("Name", "Name", "general"), drowMedSource.Name, -1, -1)
                                        ' An empty input (also what a cancelled InputBox returns)
                                        ' keeps the old name; the new name is written into the
                                        ' in-memory source row only.
                                        If strNewName <> "" Then drowMedSource.Name = strNewName
                                        GoTo ASKANOTHERNAME
                                    ' Skip leaves the destination untouched and moves to the next
                                    ' source medication.
                                    Case frmAlert.ExitCodes.ueberspringen

                                    Case frmAlert.ExitCodes.abbrechen
                                        blnBreak = True
                                    ' Codes of 6 and above are "always" variants; subtracting 5
                                    ' yields the base action, e.g. 7 becomes 2, which is
                                    ' remembered for later clashes and executed on the next pass
                                    ' of the loop.
                                    Case Is >= 6
                                        eMBAlways = CType(eMB - 5, frmAlert.ExitCodes)
                                        eMB = eMBAlways
                                        blnAskAgain = True
                                End Select
                            Loop Until Not blnAskAgain Or blnBreak

                            ' Leaves the loop early; the remaining medications are not processed.
                            If blnBreak Then
                                GoTo IMPORTEND
                            End If
                        ElseIf UBound(rowsMed) < 0 Then

                            ' A remembered alwaysyes or alwaysno skips the dialog; a plain yes or
                            ' no is stored too but asks again for the next medication.
                            Select Case cAlwaysYesNo
                                Case dlgYesNoAlways.enumYesNoAlways.alwaysno
                                Case dlgYesNoAlways.enumYesNoAlways.alwaysyes
                                Case Else
                                    Dim cAlert As String
                                    cAlert = "Medikament: " & drowMedSource.Name & " importieren?"
                                    cAlwaysYesNo = dlgYesNoAlways.Alert(cAlert)
                            End Select

                            If (cAlwaysYesNo = dlgYesNoAlways.enumYesNoAlways.alwaysyes) Or (cAlwaysYesNo = dlgYesNoAlways.enumYesNoAlways.yes) Then
                                memMedID = memMedID + 1
                                drowMedDest = _clsdbRep.Medikamente.AddMedikamenteRow( _
                                memMedID, _
                                drowMedSource.Name, _
                                Not drowMedSource.IsKoerperNull AndAlso drowMedSource.Koerper, _
                                Not drowMedSource.IsGeistNull AndAlso drowMedSource.Geist, _
                                Not drowMedSource.IsRechtsNull AndAlso drowMedSource.Rechts, _
                                Not drowMedSource.IsLinksNull AndAlso drowMedSource.Links, _
                                If(drowMedSource.IsPotenzMinNull(), 0S, drowMedSource.PotenzMin), _
                                If(drowMedSource.IsPotenzMaxNull(), 0S, drowMedSource.PotenzMax), _
                                drowMedSource.Beschreibung)
                                InsertLeitsymptome(drowMedSource, drowMedDest)
                                InsertSymptome(drowMedSource, drowMedDest)
                            End If
                            ' Cancel needs confirmation; answering No just leaves this medication
                            ' out and the loop continues.
                            If (cAlwaysYesNo = dlgYesNoAlways.enumYesNoAlways.Cancel) Then
                                If MessageBox.Show(GetLang("Cancel", "Möchten Sie wirklich abbrechen?", "general"), "YESNO", MessageBoxButtons.YesNo) = DialogResult.Yes Then
                                    blnBreak = True
                                    GoTo IMPORTEND
                                End If

                            End If
                        ElseIf UBound(rowsMed) >= 1 Then
                            ' Duplicate names in the destination are reported and the source
                            ' medication is not imported.
                            MsgBox(String.Format(GetLang("ErrorDatabaseMedDouble", "Fehler in der Datenbank! Medikament {0} doppelt!", "general"), drowMedSource.Name))
                        End If
                    Next
' Reached after the loop completes or via the cancel jumps above.
IMPORTEND:
                    If Not blnBreak Then
                        ' Favorites are only offered when the source reports that it has them.
                        If Not clsDBSource.FavoritesIsMissing Then
                            If MsgBox(GetLang("ImportFavorites", "Möchten Sie auch die Favoriten importieren?", Me), vbYesNo) = MsgBoxResult.Yes Then
                                ImportFavFolderRows()
                            End If
                        End If
                        ' Saving is optional; on a concurrency or other update error all pending
                        ' changes are rejected and the error is rethrown wrapped with context.
                        If _clsdbRep.HasChanges Then
                            Try
                                If MsgBox(GetLang("SaveImportedChanges", "Möchten Sie die importierten Daten speichern?", Me), vbYesNo) = MsgBoxResult.Yes Then
                                    _clsdbRep.dsRepTM.UpdateAll(_clsdbRep)
                                    _clsdbRep.AcceptChanges()
                                    _clsdbRep.EnforceConstraints = True
                                End If
                            Catch DBExcept As DBConcurrencyException
                                _clsdbRep.RejectChanges()
                                Throw New ApplicationException("Update All Concurrency Exception! Row: " & DBExcept.Row.ToString, DBExcept)
                            Catch exproots As Exception
                                _clsdbRep.RejectChanges()
                                Throw New ApplicationException("_clsDBRep.dsRepTM.UpdateAll Error!", exproots)
                            End Try
                        End If
                        ' The count shown is the number of source medications, including skipped
                        ' ones; the time is seconds since the start recorded above.
                        sLBLImport.Text = String.Format(GetLang("MedImportSuccessTime", "{0} Medikamente erfolgreich importiert!Zeit: {1} Sekunden!", "general"), lngCountMed, (DateAndTime.Timer - t).ToString)
                        MsgBox(sLBLImport.Text)

                        ' Other views are refreshed so they show the newly added rows.
                        _frmMain.RefreshTreeView()
                        If FormLoaded("frmSymptome") Then _frmSymptome.mnuRefresh_Click(Nothing, New System.EventArgs)
                    Else
                        ' On cancel every unsaved destination change is discarded, including edits
                        ' that were not saved when offered before the loop.
                        _clsdbRep.RejectChanges()
                    End If

                Else
                    drowMedSource = Nothing
                End If


                ' Writes the advanced counters back so later additions in the repository continue
                ' after the IDs handed out here.
                _clsdbRep.MedID = memMedID
                _clsdbRep.SympID = SympID
                _clsdbRep.LSID = LSID
                _clsdbRep.LSOMID = LSOMID
                _clsdbRep.SOMID = SOMID
                _clsdbRep.FavFolderID = FavFolderID
                _clsdbRep.FavID = FavID
                _clsdbRep.KTID = KTID
            Catch expcauses As Exception
                _clsdbRep.RejectChanges()
                Throw New ApplicationException("_frmImportDB.cmdImport_Click Error!", expcauses)
            Finally
                If bolCloseConnection Then
                    _clsdbRep.ConMed.Close()
                End If
            End Try

        Else
            MsgBox(String.Format(GetLang("FileNotFound", "Datei {0} nicht vorhanden!", "general"), strFileName), , "Achtung!")
        End If
        Me.Cursor = Cursors.Default
        Me.cmdAnalyse.Enabled = True
        Me.cmdImport.Enabled = True
    End Sub


    ''' <summary>
    ''' Merges a source medication into an existing one: flags are OR'd with null treated as False,
    ''' the potency range widens, and the description is appended when not already contained.
    ''' </summary>
    Private Sub MedikamentZusammenfuehren(ByRef drSource As dsRepMDB.MedikamenteRow, ByRef dRowDest As dsRep.MedikamenteRow)
        dRowDest.Koerper = dRowDest.Koerper Or (Not drSource.IsKoerperNull AndAlso drSource.Koerper)
        dRowDest.Geist = dRowDest.Geist Or (Not drSource.IsGeistNull AndAlso drSource.Geist)
        dRowDest.Rechts = dRowDest.Rechts Or (Not drSource.IsRechtsNull AndAlso drSource.Rechts)
        dRowDest.Links = dRowDest.Links Or (Not drSource.IsLinksNull AndAlso drSource.Links)

        ' Keeps the smaller minimum and later the larger maximum; a null destination value takes
        ' the source value, e.g. destination 6–30 merged with source 3–200 gives 3–200.
        If Not dRowDest.IsPotenzMinNull And Not drSource.IsPotenzMinNull Then
            If drSource.PotenzMin < dRowDest.PotenzMin Then dRowDest.PotenzMin = drSource.PotenzMin
        ElseIf Not drSource.IsPotenzMinNull Then
            dRowDest.PotenzMin = drSource.PotenzMin
        End If

        If Not dRowDest.IsPotenzMaxNull And Not drSource.IsPotenzMaxNull Then
            If drSource.PotenzMax > dRowDest.PotenzMax Then dRowDest.PotenzMax = drSource.PotenzMax
        ElseIf Not drSource.IsPotenzMaxNull Then
            dRowDest.PotenzMax = drSource.PotenzMax
        End If

        If Not dRowDest.IsBeschreibungNull And Not drSource.IsBeschreibungNull Then
            ' InStr returns 0 when the source text is not found, so "A" merged with "B" becomes
            ' "AB", while merging "B" into "AB" again changes nothing.
            If InStr(1, dRowDest.Beschreibung, drSource.Beschreibung) = 0 Then
                dRowDest.Beschreibung = dRowDest.Beschreibung & drSource.Beschreibung
            End If
        ElseIf Not drSource.IsBeschreibungNull Then
            dRowDest.Beschreibung = drSource.Beschreibung
        End If
    End Sub

    ''' <summary>
    ''' Copies favorite folders and favorites: each source folder is found or created under the
    ''' matching destination parent, and each favorite is linked to the destination medication with
    ''' the same name unless that link already exists.
    ''' </summary>
    Private Sub ImportFavFolderRows()
        Dim drowParentFav As dsRep.FavFolderRow = Nothing
        Dim rowsParentFav() As dsRep.FavFolderRow
        Dim drowFavesSource() As dsRepMDB.FavoritesRow
        Dim drowFavSource As dsRepMDB.FavoritesRow
        Dim drowFavDest As dsRep.FavoritesRow
        Dim drowMedDest As dsRep.MedikamenteRow
        Dim rowsMed() As dsRep.MedikamenteRow
        Dim rowsFavOld() As dsRep.FavoritesRow

        Dim destParentFavRow As dsRep.FavFolderRow
        Dim sourceParentFavRow As dsRepMDB.FavFolderRow
        For Each sourceParentFavRow In clsDBSource.FavFolder.Rows
            ' The parent chain is resolved first so the destination folder can be looked up by
            ' name and parent together.
            If Not sourceParentFavRow.FavFolderRowParent Is Nothing Then
                destParentFavRow = InsertFavFolderRow(sourceParentFavRow.FavFolderRowParent)
            Else
                destParentFavRow = Nothing
            End If
            ' Folders match on name and parent, with IS Null for top-level folders;
            ' MakeFitForQueryP's result is used without surrounding quotes here, unlike the
            ' medication filter in cmdImport_Click.
            rowsParentFav = _clsdbRep.FavFolder.Select("Name = " & MakeFitForQueryP(sourceParentFavRow.Name, False) & " AND ParentID " & If(destParentFavRow Is Nothing, "IS Null", "= " & destParentFavRow.ID.ToString))
            If UBound(rowsParentFav) < 0 Then
                FavFolderID = FavFolderID + 1
                drowParentFav = _clsdbRep.FavFolder.AddFavFolderRow( _
                 FavFolderID, _
                 sourceParentFavRow.Name, _
                 destParentFavRow)
            Else
                drowParentFav = rowsParentFav(0)
            End If
            ' Favorites are matched to destination medications by name, so they must come after
            ' the medication import; exactly one match is required.
            For Each drowFavSource In sourceParentFavRow.GetFavoritesRows()

                rowsMed = _clsdbRep.Medikamente.Select("Name = " & MakeFitForQueryP(drowFavSource.MedikamenteRow.Name, False))
                If UBound(rowsMed) = 0 Then
                    drowMedDest = rowsMed(0)
                    ' Skips favorites that already link this medication to this folder, so
                    ' repeated imports do not duplicate them.
                    rowsFavOld = _clsdbRep.Favorites.Select("MedID = " & drowMedDest.ID.ToString & " AND FolderID = " & drowParentFav.ID.ToString)
                    If UBound(rowsFavOld) < 0 Then
                        FavID = FavID + 1
                        drowFavDest = _clsdbRep.Favorites.AddFavoritesRow( _
                                   FavID, _
                                   drowMedDest, _
                                   drowParentFav)
                    Else
                        drowFavDest = rowsFavOld(0)
                    End If
                ElseIf UBound(rowsMed) < 0 Then
                    ' A favorite whose medication is absent from the destination is reported and
                    ' left out.
                    MsgBox(String.Format(GetLang("MedNotFoundFavNoInsert", "Medikament {0} nicht gefunden!" & vbCrLf & "Favorit kann nicht eingefügt werden!", "general"), drowFavSource.MedikamenteRow.Name))
                ElseIf UBound(rowsMed) > 0 Then
                    Throw New ApplicationException("Med " & drowFavSource.MedikamenteRow.Name & " double")
                End If
            Next
        Next
        ' Favorites without a folder are not reached through the folder loop, so they are handled
        ' separately and linked at top level.
        drowFavesSource = clsDBSource.Favorites.Select("FolderID IS Null")
        For Each drowFavSource In drowFavesSource

            rowsMed = _clsdbRep.Medikamente.Select("Name = " & MakeFitForQueryP(drowFavSource.MedikamenteRow.Name, False))
            If UBound(rowsMed) = 0 Then
                drowMedDest = rowsMed(0)

                rowsFavOld = _clsdbRep.Favorites.Select("MedID = " & drowMedDest.ID.ToString & " AND FolderID IS NULL")
                If UBound(rowsFavOld) < 0 Then
                    FavID = FavID + 1
                    drowFavDest = _clsdbRep.Favorites.AddFavoritesRow( _
                               FavID, _
                               drowMedDest, _
                               Nothing)
                Else
                    drowFavDest = rowsFavOld(0)
                End If

            ElseIf UBound(rowsMed) < 0 Then
                MsgBox(String.Format(GetLang("MedNotFoundFavNoInsert", "Medikament {0} nicht gefunden!" & vbCrLf & "Favorit kann nicht eingefügt werden!", "general"), drowFavSource.MedikamenteRow.Name))
            ElseIf UBound(rowsMed) > 0 Then
                Throw New ApplicationException("Med " & drowFavSource.MedikamenteRow.Name & " double")
            End If
        Next
    End Sub

    ''' <summary>
    ''' Recursively finds or creates the destination copy of a source folder, resolving its parents
    ''' first so the chain is built from the top down; e.g. for A &gt; B it handles A with ParentID
    ''' null, then B under A, and returns the row for B.
    ''' </summary>
    Private Function InsertFavFolderRow(ByRef OldParentFavFolderRow As dsRepMDB.FavFolderRow) As dsRep.FavFolderRow
        Dim drowParentFav As dsRep.FavFolderRow
        Dim rowsParentFav() As dsRep.FavFolderRow
        Dim drowFavDestParent As dsRep.FavFolderRow

        If Not OldParentFavFolderRow.FavFolderRowParent Is Nothing Then
            drowFavDestParent = InsertFavFolderRow(OldParentFavFolderRow.FavFolderRowParent)
        Else
            drowFavDestParent = Nothing
        End If
        ' Existing folders with the same name and parent are reused, so calling this for the same
        ' folder more than once adds at most one row.
        rowsParentFav = _clsdbRep.FavFolder.Select("Name = " & MakeFitForQueryP(OldParentFavFolderRow.Name, False) & " AND ParentID " & If(drowFavDestParent Is Nothing, "IS Null", "= " & drowFavDestParent.ID.ToString))
        If UBound(rowsParentFav) < 0 Then
            FavFolderID = FavFolderID + 1
            drowParentFav = _clsdbRep.FavFolder.AddFavFolderRow( _
             FavFolderID, _
             OldParentFavFolderRow.Name, _
             drowFavDestParent)
        Else
            drowParentFav = rowsParentFav(0)
        End If
        Return drowParentFav
    End Function

    ''' <summary>
    ''' Copies the lead-symptom links of one source medication onto a destination medication,
    ''' reusing lead symptoms by name and creating missing ones with new IDs.
    ''' </summary>
    Private Sub InsertLeitsymptome(ByRef MedikamentSourceRow As dsRepMDB.MedikamenteRow, ByRef MedikamentDestRow As dsRep.MedikamenteRow)
        gStatus = "_frmImportDB.InsertLeitsymptome Start"
        Dim drowLSSource As dsRepMDB.LeitsymptomeOfMedikamentRow
        Dim drowLSDest As dsRep.LeitsymptomeRow
        Dim drowLSOMDest As dsRep.LeitsymptomeOfMedikamentRow
        Dim rowLSOm() As dsRep.LeitsymptomeOfMedikamentRow
        Dim rowsLS() As dsRep.LeitsymptomeRow

        Dim drowLSSources() As dsRepMDB.LeitsymptomeOfMedikamentRow = MedikamentSourceRow.GetLeitsymptomeOfMedikamentRows()

        For Each drowLSSource In drowLSSources
            gStatus = "_frmImportDB.InsertLeitsymptomeAddLeitsymptom: " & drowLSSource.LeitsymptomeRow.Name


            rowsLS = _clsdbRep.Leitsymptome.Select("Name = " & MakeFitForQueryP(drowLSSource.LeitsymptomeRow.Name, False))
            ' When several lead symptoms share a name the first match is used.
            If UBound(rowsLS) >= 0 Then
                drowLSDest = rowsLS(0)
            Else
                LSID = LSID + 1
                drowLSDest = _clsdbRep.Leitsymptome.AddLeitsymptomeRow(LSID, drowLSSource.LeitsymptomeRow.Name)
            End If

            gStatus = "_frmImportDB.InsertLeitsymptomeAddLeitsymptomintolsom"
            Try
                ' Adds the link only if this medication and lead symptom are not already
                ' connected, so merging twice adds nothing.
                rowLSOm = _clsdbRep.LeitsymptomeOfMedikament.Select("MedikamentID = " & MedikamentDestRow.ID.ToString & " AND LeitsymptomID = " & drowLSDest.ID.ToString)
                If UBound(rowLSOm) < 0 Then
                    LSOMID = LSOMID + 1
                    drowLSOMDest = _clsdbRep.LeitsymptomeOfMedikament.AddLeitsymptomeOfMedikamentRow( _
                    LSOMID, _
                    MedikamentDestRow, _
                    drowLSDest)
                Else
                    drowLSOMDest = rowLSOm(0)
                End If
            Catch ConstrExcept As ConstraintException
            Catch exproots As Exception
                ' A ConstraintException is swallowed and that link is skipped; other errors are
                ' rethrown with the lead symptom named.
                Throw New ApplicationException("_frmImportDB.InsertLeitsymptome Error: Could not insert LS " & drowLSDest.ToString & " Into LSOM!", exproots)
            End Try
        Next
    End Sub

    ''' <summary>
    ''' Copies the symptom links of one source medication, finding or creating the body part by name
    ''' and adding each symptom as a new symptom row linked to the destination medication.
    ''' </summary>
    Private Sub InsertSymptome(ByRef MedikamentSourceRow As dsRepMDB.MedikamenteRow, ByRef MedikamentDestRow As dsRep.MedikamenteRow)
        gStatus = "_frmImportDB.InsertSymptome Start"
        Dim drow As dsRep.SymptomeRow
        Try
            Dim drowsomDest As dsRep.SymptomeOFMedikamentRow
            Dim drowKT As dsRep.KoerperTeileRow
            Dim drowSymp As dsRepMDB.SymptomeOFMedikamentRow
            Dim rowsKT() As dsRep.KoerperTeileRow
            Dim rowsSympt() As dsRep.SymptomeOFMedikamentRow

            Try
                For Each drowSymp In MedikamentSourceRow.GetSymptomeOFMedikamentRows()
                    ' Links whose symptom row is missing are logged and skipped instead of
                    ' stopping the import.
                    If Not drowSymp.SymptomeRow Is Nothing Then
                        If Not drowSymp.SymptomeRow.KoerperTeileRow Is Nothing Then
                            rowsKT = _clsdbRep.KoerperTeile.Select("Name = " & MakeFitForQueryP(drowSymp.SymptomeRow.KoerperTeileRow.Name, False))
                            ' Exactly one body part with the name is reused, none creates a new
                            ' one with the next ID, and more than one aborts with an exception.
                            If UBound(rowsKT) = 0 Then
                                drowKT = rowsKT(0)
                            ElseIf UBound(rowsKT) > 0 Then
                                Throw New ApplicationException("KT " & rowsKT(0).Name & " double!")
                            Else
                                KTID = KTID + 1
                                drowKT = _clsdbRep.KoerperTeile.AddKoerperTeileRow(KTID, drowSymp.SymptomeRow.KoerperTeileRow.Name())
                            End If
                        Else : drowKT = Nothing
                        End If
                        ' Symptoms are not matched by text: each import adds new symptom rows, so
                        ' merging the same medication twice creates separate rows with the same
                        ' text.
                        SympID = SympID + 1
                        drow = _clsdbRep.AddSymptomeRow(SympID, drowSymp.SymptomeRow.Text, drowKT)
                        Try
                            ' The link check runs against the freshly created symptom's ID; a
                            ' ConstraintException on insert is swallowed and that link skipped.
                            rowsSympt = _clsdbRep.SymptomeOFMedikament.Select("MedikamentID = " & MedikamentDestRow.ID.ToString & " AND SymptomID = " & drow.ID.ToString)
                            If UBound(rowsSympt) < 0 Then
                                SOMID = SOMID + 1
                                drowsomDest = _clsdbRep.SymptomeOFMedikament.AddSymptomeOFMedikamentRow(SOMID, MedikamentDestRow, drow)
                            Else
                                drowsomDest = rowsSympt(0)
                            End If
                        Catch ConstrExcept As ConstraintException
                        Catch exproots As Exception
                            Throw New ApplicationException("Error inserting Symp " & drow.Text & " into SOM!", exproots)
                        End Try
                    Else
                        My.Application.Log.WriteEntry("DB " & drowSymp.Table.TableName & "Filename: " & clsDBSource.FileName & " Entry without relation: " & drowSymp.ToString)
                    End If
                Next
            Catch exproots As Exception
                Throw New ApplicationException("_frmImportDB.InsertSymptome Error!", exproots)
            End Try
        Finally
            drow = Nothing
        End Try
    End Sub


    ''' <summary>
    ''' Closing by the user only hides the form and sets the cancel flag, so the instance and its
    ''' loaded source survive; during shutdown the close proceeds.
    ''' </summary>
    Private Sub frmImportDB_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        If e.CloseReason = CloseReason.UserClosing And Not gShutdown Then
            e.Cancel = True
            blnBreak = True
            Me.Hide()
        End If
    End Sub

    ''' <summary>
    ''' Starts the file dialog in the folder last saved in the settings, or the application folder,
    ''' and keeps both actions disabled until a valid file name is entered.
    ''' </summary>
    Private Sub frmImportDB_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim strPath As String
        strPath = GetSetting("nordevel", "frmImportDBMDB", "Path", My.Application.Info.DirectoryPath)
        cdlg1.CheckFileExists = True
        cdlg1.CheckPathExists = True
        cdlg1.InitialDirectory = strPath
        cmdImport.Enabled = False
        cmdAnalyse.Enabled = False
    End Sub

    Private Sub frmImportDB_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        ' Remembers the folder of the chosen file for the next time the form loads.
        If cdlg1.FileName <> "" Then SaveSetting("nordevel", "frmImportDBMDB", "Path", IO.Path.GetDirectoryName(cdlg1.FileName))
        If Not clsDBSource Is Nothing Then
            ' Closes the source connection if it is still open before dropping the reference.
            If clsDBSource.ConMed.State <> ConnectionState.Closed Then
                clsDBSource.ConMed.Close()
            End If
            clsDBSource = Nothing
        End If
    End Sub

    Private Sub File1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Putting the chosen file into txtFileName triggers its TextChanged handler, which enables the
    ''' action buttons.
    ''' </summary>
    Private Sub btnSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect.Click
        Dim h As DialogResult
        h = cdlg1.ShowDialog()
        If h = Windows.Forms.DialogResult.OK Then
            txtFileName.Text = cdlg1.FileName
        End If
    End Sub

    Private Sub txtFileName_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFileName.TextChanged
        ' Buttons are enabled only for a non-empty name that Dir finds on disk.
        If Dir(txtFileName.Text) <> "" And txtFileName.Text <> "" Then
            cmdAnalyse.Enabled = True
            cmdImport.Enabled = True
        Else
            cmdAnalyse.Enabled = False
            cmdImport.Enabled = False
        End If
    End Sub
End Class
