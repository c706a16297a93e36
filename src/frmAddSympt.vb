''' <summary>
''' Modal dialog for picking an existing symptom or adding a new one, each symptom optionally tied
''' to a body part chosen or typed in cbKoerperTeile. SelectSymp and AddSymp load the two tables on
''' first use or after blnDatabaseChanged, preset the combo, and let the combo's events filter the
''' symptom list through FillLstSymptome. They then block in ShowDialog until btnOK or btnCancel
''' stores "OK" or "CANCEL" in ex and hides the form. Afterwards they turn the combo text into a
''' body part row with CheckKoerperTeile, and the list text into a symptom row, either by the
''' selected item or by an exact text query. Closing by the user is refused unless gShutdown is set,
''' so the one instance is shown again and again, and fields such as lastKT and _strQry carry over
''' between calls.
''' </summary>
Friend Class frmAddSympt
    Inherits System.Windows.Forms.Form
    '*******************************
    'Name: frmAddSymptome
    'Beschreibung:
    '   Für die DB nordevel kann hier ein neues Symptom hinzugefügt werden.
    '   Im Combo muss ein Koerperteil ausgewählt werden, danach können in
    '   der Listbox ähnliche Symptome für dieses Körperteil angezeigt
    '   werden. Im Textfeld daneben kann das neue Symptom angegeben
    '   werden.
    '*******************************

#Region "Properites"
    ''' <summary>
    ''' Outcome of the last dialog run: btnOK_Click sets "OK" and btnCancel_Click sets "CANCEL".
    ''' SelectSymp and AddSymp read it after ShowDialog and then reset it to "". Inside a Catch
    ''' block the name ex means the exception, not this field.
    ''' </summary>
    Friend ex As String
    ''' <summary>
    ''' When True, the next SelectSymp or AddSymp reloads the tables and refills the combo. Of the
    ''' two, only AddSymp sets it back to False.
    ''' </summary>
    Friend blnDatabaseChanged As Boolean
    ''' <summary>
    ''' True while an entry method prepares the dialog, so FillLstSymptome filters again even when
    ''' the filter is the same as last time.
    ''' </summary>
    Friend blnReFresh As Boolean

    Friend _clsdbRep As clsDBRep
    Private dtSymptome As dsRep.SymptomeDataTable
    Private dvSymptome As DataView
    Private dvKoerperTeile As DataView

    Private dtKoerperTeile As dsRep.KoerperTeileDataTable

    Private mDontUpdateText As Boolean
    Private mDontProcessTextChange As Boolean
    Private mblnSel As Boolean


    ''' <summary>
    ''' Body part last matched by typing in the combo, or last returned by SelectSymp. SelectSymp
    ''' falls back on it when the caller passes none, and cbKoerperTeile_Validating writes its name
    ''' back into the combo.
    ''' </summary>
    Private lastKT As dsRep.KoerperTeileRow

    ''' <summary>
    ''' Makes cbKoerperTeile_TextChanged return at once while cbKoerperTeile_SelectedIndexChanged
    ''' writes the all-symptoms label into the combo.
    ''' </summary>
    Private blnDontUpdateFromText As Boolean

    ''' <summary>
    ''' Set True by FillLstSymptome. The entry methods clear it first, so they can tell whether
    ''' setting the combo text already refilled the list.
    ''' </summary>
    Private blnLstSymptomeUpdated As Boolean
    Private _frmMain As frmMain
    Private _frmSymptome As frmSymptome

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

#End Region
#Region "pub methodes"
    ''' <summary>
    ''' Both arguments are ByRef. On entry they are the preset values, and on return the chosen
    ''' symptom and body part, or Nothing for each if the dialog was cancelled.
    ''' </summary>
    Public Sub SelectSymp(ByRef SympRow As dsRep.SymptomeRow, ByRef KTRow As dsRep.KoerperTeileRow)
        gStatus = "_frmAddSympt.SelectSymp Start"
        Dim strQry As String = ""
        blnReFresh = True
        blnLstSymptomeUpdated = False

        ' The combo is refilled only with the tables. SelectSymp leaves blnDatabaseChanged as it
        ' is, so a True flag reloads on every call until AddSymp clears it.
        If blnDatabaseChanged Or dtSymptome Is Nothing Then
            LoaddsSymptomeKT()
            fillCBKoerperTeile()
            cbKoerperTeile.SelectedIndex = 0
        End If

        If KTRow Is Nothing Then
            KTRow = lastKT
        End If


        If Not KTRow Is Nothing Then
            cbKoerperTeile.Text = KTRow.Name
        ElseIf cbKoerperTeile.Text = "" Then
            cbKoerperTeile.Text = strUndefined
        End If

        ' A text still left in the list from an earlier run is kept; the passed symptom only fills
        ' an empty list.
        If lstSymptome.Text = "" And Not IsNothing(SympRow) Then
            lstSymptome.Text = SympRow.Text
        End If

        If Not blnLstSymptomeUpdated Then
            ' Calls the handler directly when setting the combo text raised no event that refilled
            ' the list. blnReFresh is still True here, so the filter is applied even if it is
            ' unchanged.
            cbKoerperTeile_TextChanged(Me, New System.EventArgs)
        End If
        blnReFresh = False

        ' Blocks until btnOK_Click or btnCancel_Click hides the form.
        ShowDialog()
        EnableForms() ' the dialog ends by hiding itself


        If ex = "OK" Then
            KTRow = CheckKoerperTeile(False)
            ' The selected item counts only while the list text still equals its display text. If
            ' the user edited the text after selecting, the code below looks the typed text up
            ' instead.
            If Not CType(lstSymptome.SelectedItem, DataRowView) Is Nothing AndAlso lstSymptome.Text = lstSymptome.GetItemText(lstSymptome.SelectedItem) Then
                Try
                    SympRow = _clsdbRep.Symptome.FindByID(CInt(lstSymptome.SelectedValue))
                Catch ex As Exception
                    SympRow = Nothing
                End Try
            End If
            ' Nothing is selected in the list, or the text no longer is the selected symptom's, so the
            ' typed text is looked up by exact text within the chosen body part.
            If SympRow Is Nothing Then
                Dim strSympt As String = lstSymptome.Text
                If strSympt <> "" Then
                    If dtSymptome.Rows.Count > 0 And SympRow Is Nothing Then
                        strQry = "Text = " & MakeFitForQueryP(strSympt, True)
                        ' A missing body part matches symptoms whose KoerperTeilID is NULL, while
                        ' a found one is matched through the computed KTID column.
                        If IsNothing(KTRow) Then
                            strQry = strQry & _
                                " AND KoerperTeilID IS NULL"
                        Else
                            strQry = strQry & " AND KTID = " & _
                                KTRow.ID
                        End If
                        Dim rows() As dsRep.SymptomeRow
                        rows = dtSymptome.Select(strQry)
                        ' UBound is -1 for no match, 0 for exactly one and higher for several. For
                        ' example, two symptoms with the same text under one body part give 1, and
                        ' the call throws.
                        Dim intdummy As Integer = UBound(rows)
                        If intdummy = -1 Then
                            MsgBox(String.Format(GetLang( _
                               "SympDoesNotExist", _
                               "Symptom {0} existiert nicht!", _
                               "general"), strSympt))
                            SympRow = Nothing
                        ElseIf intdummy = 0 Then
                            SympRow = rows(0)
                        ElseIf intdummy > 0 Then
                            Throw New ApplicationException("_frmAddSympt.SelectSymp qry: " & strQry & " double!")
                        End If
                    End If
                End If
            End If
        Else
            ' Cancelling clears both ByRef arguments, so the caller sees that nothing was chosen.
            SympRow = Nothing
            KTRow = Nothing
        End If
        ' Remembered so the next call preselects this body part when its caller passes none.
        lastKT = KTRow
        ex = ""
        mblnSel = False
    End Sub
    Friend Sub InitLang()
        modGlobal.InitLang(Me, 0)
        ' German uses "Nordevel.Net.T.chm". Any other language X uses "Nordevel.Net.T.X.chm".
        Me.Help.HelpNamespace = "Nordevel.Net.T." & _
                If(Language(True) = "Deutsch", "", Language(True) & ".") & _
                "chm"
        ' The list is a combo whose text can be typed, and the tooltip tells the user how to take
        ' over the text with a key press.
        Me.ToolTip1.SetToolTip(Me.lstSymptome, GetLang("PressCTRLSPace", _
                        "STRG + Space zum übernehmen des Textes drücken", _
                        "general"))
        ' Only after the tables are loaded. fillCBKoerperTeile renames the ID-0 row to the current
        ' strUndefined, so refilling after a language change relabels it.
        If Not dtKoerperTeile Is Nothing Then
            fillCBKoerperTeile()
        End If
    End Sub

    ''' <summary>
    ''' Returns the found or newly added symptom, or Nothing on cancel, empty text or a constraint
    ''' clash. KTRow is ByRef and returns the resolved body part, which may have been created just
    ''' now.
    ''' </summary>
    Public Function AddSymp(ByRef KTRow As dsRep.KoerperTeileRow) As dsRep.SymptomeRow
        gStatus = "_frmAddSympt.AddSymp Start"
        Dim SympRow As dsRep.SymptomeRow
        blnReFresh = True
        blnLstSymptomeUpdated = False
        If blnDatabaseChanged Or dtSymptome Is Nothing Then
            LoaddsSymptomeKT()
            fillCBKoerperTeile()
            blnDatabaseChanged = False
            ' With a body part given, the index is not reset, because the text set below chooses
            ' the entry.
            If KTRow Is Nothing Then
                cbKoerperTeile.SelectedIndex = 0
            End If
        End If

        ' Unlike SelectSymp, no lastKT fallback is used here: without a body part the combo always
        ' shows strUndefined.
        If Not KTRow Is Nothing Then
            cbKoerperTeile.Text = KTRow.Name
        Else
            cbKoerperTeile.Text = strUndefined
        End If

        ' Selecting any leftover text lets the first keystroke replace it.
        If Len(lstSymptome.Text) > 0 Then
            lstSymptome.SelectAll()
        End If

        If Not blnLstSymptomeUpdated Then
            Me.cbKoerperTeile_TextChanged(Me, New System.EventArgs)
        End If


        blnReFresh = False

        ShowDialog()
        EnableForms() ' the dialog ends by hiding itself

        If ex = "OK" Then
            ' The typed symptom is read before the body part is checked: a new body part joins
            ' the combo's list, and the symptom list that follows it is filled anew.
            Dim strSymptom As String = lstSymptome.Text.Trim
            KTRow = CheckKoerperTeile(True)
            Dim intKTID As Integer
            ' The value 0 stands for "no body part" in both the KTID column and the ID-0 combo
            ' row.
            If IsNothing(KTRow) Then
                intKTID = 0
            Else
                intKTID = KTRow.ID
            End If
            Dim strKT As String
            If IsNothing(KTRow) Then
                strKT = ""
            Else
                strKT = KTRow.Name
            End If
            Dim qry As String

            If strSymptom <> "" Then
                qry = "Text = '" & MakeFitForQuery(strSymptom, False) & "'"
                ' With no body part the query asks for KoerperTeilID IS NULL. The new row below
                ' then leaves KoerperTeilID unset, so the same query would find it again.
                If strKT.Length > 0 Then
                    qry = qry & " AND KoerperTeilID = " & intKTID
                Else
                    qry = qry & " AND KoerperTeilID IS NULL"
                End If
                Dim SympArr() As dsRep.SymptomeRow
                SympArr = dtSymptome.Select(qry)
                Dim intSympID As Integer
                ' An existing symptom with the same text and body part is returned instead of
                ' adding a duplicate.
                If UBound(SympArr) >= 0 Then
                    intSympID = CInt(SympArr(0).Item("ID"))
                    SympRow = SympArr(0)
                Else
                    Try
                        SympRow = dtSymptome.NewSymptomeRow
                        SympRow.Text = strSymptom
                        If intKTID > 0 Then
                            SympRow.KoerperTeilID = intKTID
                        End If
                        ' The new ID is one above the value that getMaxSymptID returns, then the
                        ' row is added to the shared table.
                        SympRow.ID = _clsdbRep.getMaxSymptID(Nothing) + 1
                        dtSymptome.AddSymptomeRow(SympRow)
                        intSympID = SympRow.ID
                    Catch ex As System.Data.ConstraintException
                        MsgBox(String.Format( _
                            GetLang("SympDouble", "Symptom <{0}> ist doppelt!", "general"), strSymptom))
                        SympRow = Nothing
                    Catch ex As Exception
                        Throw (New ApplicationException("Could not add Symptom: " & strSymptom, ex))
                    End Try
                    ' The symptom tree in frmSymptome gets the new node only while that form is
                    ' loaded.
                    If FormLoaded("frmSymptome") Then
                        _frmSymptome.addnewSympNode(SympRow)
                    End If
                End If
            Else
                SympRow = Nothing
            End If
        Else
            SympRow = Nothing

        End If


        ex = ""

        Return SympRow
    End Function

    ''' <summary>
    ''' Turns the combo text into a body part row. Empty or strUndefined text gives Nothing. A
    ''' matching selected combo item is preferred, then an exact name match in the table. Without a
    ''' match, a new row is created only when blnCreatNewEntry is True; otherwise Nothing is
    ''' returned.
    ''' </summary>
    Private Function CheckKoerperTeile( _
            ByVal blnCreatNewEntry As Boolean) As dsRep.KoerperTeileRow
        gStatus = "_frmAddSympt.CheckKoerperTeile Start"
        Dim blnIsCombo As Boolean
        Dim KTRow As dsRep.KoerperTeileRow
        Dim KTRowsFound() As dsRep.KoerperTeileRow
        Dim returnKTRow As dsRep.KoerperTeileRow = Nothing
        KTRow = Nothing

        Dim strKT As String = cbKoerperTeile.Text.Trim
        Dim intKTID As Integer
        If strKT = strUndefined Then
            strKT = ""
        End If
        If strKT <> "" Then
            ' The selected item is trusted only if its Name equals the typed text and the table
            ' row with the selected ID has that same name. Editing the text after selecting falls
            ' back to a name search.
            If Not IsNothing(cbKoerperTeile.SelectedItem) AndAlso _
                    strKT = CStr(CType(cbKoerperTeile.SelectedItem, System.Data.DataRowView)("Name")) Then
                Dim KTRow_tmp As dsRep.KoerperTeileRow
                KTRow_tmp = dtKoerperTeile.FindByID(CInt(cbKoerperTeile.SelectedValue))
                If Not KTRow_tmp Is Nothing Then
                    If KTRow_tmp.Name = strKT Then
                        returnKTRow = KTRow_tmp
                        intKTID = CInt(cbKoerperTeile.SelectedValue)
                        blnIsCombo = True
                    End If
                End If
            End If
            If Not blnIsCombo Then
                KTRowsFound = dtKoerperTeile.Select("Name = '" & _
                            MakeFitForQuery(strKT, True) & "'")
                If UBound(KTRowsFound) = -1 Then
                    If blnCreatNewEntry Then
                        Try
                            ' wird im Active KT gefunden sonst wird ein neues hinzugefügt
                            KTRow = dtKoerperTeile.NewKoerperTeileRow
                            KTRow.Name = strKT
                            ' The ID is one above getMaxKTID, the same way AddSymp numbers new
                            ' symptoms.
                            KTRow.ID = _clsdbRep.getMaxKTID(Nothing) + 1
                            dtKoerperTeile.AddKoerperTeileRow(KTRow)
                            If strKT = strUndefined Then
                                Throw New ApplicationException("KT undefined!")
                            End If
                        Catch ex As Exception
                            ' Every failure while adding is wrapped, so the caller sees one
                            ' ApplicationException with the cause inside it.
                            Throw New ApplicationException("_frmAddSympt.CheckKoerperTeileAdd KT Error!", ex)
                        End Try
                    End If
                Else
                    KTRow = KTRowsFound(0)
                End If
                returnKTRow = KTRow
            End If
        Else
            intKTID = 0
            returnKTRow = Nothing
        End If
        Return returnKTRow
    End Function

#End Region
#Region "Form Buttons"
    ''' <summary>
    ''' Cancel and OK only record the outcome and hide the form. The waiting entry method does the
    ''' rest after ShowDialog returns.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnCancel.Click
        On Error GoTo ErrHandler
        gStatus = "_frmAddSympt.btnCancel_Click Start"
        ex = "CANCEL"
        Me.Hide()
        Exit Sub
ErrHandler:
        Dim strTmp1 As String = "Status: " & gStatus & vbCrLf & "Fehler in _frmAddSympt.btnCancel_Click" & vbCrLf & _
                MakeErrText(Err)
        ' Abort ends the whole application. Retry and Ignore both fall through to logging the
        ' error and marking gStatus.
        If MsgBox(strTmp1, MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.Critical, "Fehler! in Programmversion " & APPVersion()) = MsgBoxResult.Abort Then
            End
        End If
        My.Application.Log.WriteEntry(strTmp1, TraceEventType.Error)
        gStatus = "xxxErrHandler"
    End Sub
    ''' <summary>
    ''' The fields from here to intSelIndex hold the edited symptom between the two clicks of
    ''' btnEdit.
    ''' </summary>
    Private arrid As Integer
    Private arrTxt As String
    Private _SympRow As dsRep.SymptomeRow
    Private _KTRow As dsRep.KoerperTeileRow
    Private intOldKTID As Integer
    Private _strQry As String
    Private blnLoaded As Boolean
    Private intSelIndex As Integer
    'to edit the selected symptome
    Private Sub btnEdit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnEdit.Click
        gStatus = "_frmAddSympt.btnEdit_Click Start"
        Dim strQry As String = ""
        If btnEdit.Text = "Edit" And lstSymptome.SelectedIndex > -1 Then
            intSelIndex = lstSymptome.SelectedIndex
            _SympRow = _clsdbRep.Symptome.FindByID(CInt(lstSymptome.SelectedValue))
            arrid = _SympRow.ID
            arrTxt = _SympRow.Text
            If cbKoerperTeile.SelectedIndex > -1 Then
                intOldKTID = CInt(cbKoerperTeile.SelectedValue)
                _KTRow = _clsdbRep.KoerperTeile.FindByID(intOldKTID)
            Else
                intOldKTID = 0
            End If
            btnEdit.Text = "update"
            btnOK.Enabled = False
            btnCancel.Enabled = False
        ElseIf btnEdit.Text = "update" And intSelIndex > -1 And lstSymptome.Text.Trim <> "" Then
            btnOK.Enabled = True 'Set the OK button back to Enabled
            btnEdit.Text = "Edit"
            btnCancel.Enabled = True
            If MsgBox( _
                    String.Format(GetLang( _
                    "UpdateSympt", "Möchten Sie «{0}»" & vbCrLf & "mit «{1}» updaten?", "general"), _
                    arrTxt, _
                    lstSymptome.Text.Trim), MsgBoxStyle.YesNo, "UPDATE") = MsgBoxResult.Yes Then
                ' just update T and kt if allowed (no douuble)
                Dim KTRow As dsRep.KoerperTeileRow
                ' With True, a body part typed but not yet in the table is created before it is
                ' assigned.
                KTRow = CheckKoerperTeile(True)
                Try
                    ' Another symptom with the same text under this body part breaks a constraint.
                    ' The user is told, but the text update below still runs.
                    _SympRow.KoerperTeileRow = KTRow
                Catch ex As Data.ConstraintException
                    MsgBox(GetLang("SymptKTAlreadyThere", "Symptom mit diesem Koerperteil ist bereits vorhanden!", "general"))
                End Try

                _frmMain.UpdateSymptomText(_SympRow, lstSymptome.Text.Trim, Nothing, Nothing)
                ' blnRequery reapplies the last filter stored in _strQry, and the new text selects
                ' the edited entry again.
                Me.FillLstSymptome("", "Text asc", False, True, Trim(lstSymptome.Text))

            End If

        End If

    End Sub
    Private Sub btnOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnOK.Click
        On Error GoTo ErrHandler
        gStatus = "_frmAddSympt.btnOK_Click Start"
        ex = "OK"
        Me.Hide()
        Exit Sub
ErrHandler:
        Dim strTmp1 As String = "Status: " & gStatus & vbCrLf & "Fehler in _frmAddSympt.btnOK_Click" & vbCrLf & _
                MakeErrText(Err)
        If MsgBox(strTmp1, MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.Critical, "Fehler! in Programmversion " & APPVersion()) = MsgBoxResult.Abort Then
            End
        End If
        My.Application.Log.WriteEntry(strTmp1, TraceEventType.Error)
        gStatus = "xxxErrHandler"
    End Sub


#End Region

#Region "private methods"

    ''' <summary>
    ''' Binds lstSymptome to the symptom table's DefaultView with the given sort and RowFilter,
    ''' which changes that shared view itself. The call is skipped when the filter equals the last
    ''' one and no refresh is requested, so plain combo events don't rebind the list and lose what
    ''' the user typed. With blnRequery the stored filter replaces qry; qry is ByRef, so a caller's
    ''' variable would receive it.
    ''' </summary>
    Private Sub FillLstSymptome( _
          ByRef qry As String, _
          Optional ByRef sort As String = "Text asc", _
          Optional ByRef dellstSymptome As Boolean = True, _
          Optional ByRef blnRequery As Boolean = False, _
          Optional ByRef SelectedName As String = "")

        gStatus = "_frmAddSympt.FillLstSymptomebySQL Start"

        If blnRequery And Not IsNothing(_strQry) Then
            qry = _strQry
        Else

            If Not blnReFresh And _
                    (Not IsNothing(_strQry) AndAlso _strQry = qry) Then Exit Sub
        End If

        If dvSymptome Is Nothing Then
            dvSymptome = dtSymptome.DefaultView
        End If

        dvSymptome.Sort = sort
        dvSymptome.RowFilter = qry
        If dellstSymptome Then
            lstSymptome.Text = ""
        End If
        lstSymptome.DataSource = dvSymptome
        lstSymptome.ValueMember = "ID"
        lstSymptome.DisplayMember = "Text"
        ' FindString matches by prefix. For no match it returns -1, which clears the selection.
        If SelectedName = "" Then
            'Do Nothing
        Else
            Dim idx As Int32
            idx = Me.lstSymptome.FindString(SelectedName)

            Me.lstSymptome.SelectedIndex = idx

        End If
        _strQry = qry
        blnLstSymptomeUpdated = True
        Me.lstSymptome.Visible = True
    End Sub

    ''' <summary>
    ''' Binds the combo to the body part table sorted by Name and makes sure a row with ID 0 named
    ''' strUndefined exists. That row stands for "no body part" and matches the value 0 of the KTID
    ''' column.
    ''' </summary>
    Private Sub fillCBKoerperTeile()
        gStatus = "_frmAddSympt.fillCBKoerperTeile Start"
        Dim dr As DataRow
        Try
            Dim idx As Int32
            Dim dummyDRV As DataRowView

            dvKoerperTeile = dtKoerperTeile.DefaultView
            dvKoerperTeile.Sort = "ID ASC"
            ' Find needs the view sorted on the searched column, so ID is searched before the sort
            ' switches to Name.
            idx = dvKoerperTeile.Find(0)
            ' The row is taken while the view is still sorted by ID; idx counts in that order.
            If idx >= 0 Then dummyDRV = dvKoerperTeile(idx)
            dvKoerperTeile.Sort = "Name ASC"
            dvKoerperTeile.BeginInit()

            If idx < 0 Then
                idx = dvKoerperTeile.Find(strUndefined)
            Else
                ' An existing ID-0 row, say one named in another language, is renamed to the
                ' current strUndefined.
                If Not CStr(dummyDRV("Name")) = strUndefined Then
                    dummyDRV("Name") = strUndefined
                End If
            End If

            If idx >= 0 Then
                dummyDRV = dvKoerperTeile(idx)
            Else
                dummyDRV = Nothing
            End If

            ' With neither an ID-0 row nor a row named strUndefined, a new row with ID 0 is added
            ' through the view.
            If dummyDRV Is Nothing Then
                dummyDRV = dvKoerperTeile.AddNew

                dummyDRV.Item("Name") = strUndefined
                dummyDRV.Item("ID") = 0
                dummyDRV.EndEdit()
            End If
            dvKoerperTeile.EndInit()
            cbKoerperTeile.ValueMember = "ID"
            cbKoerperTeile.DisplayMember = "Name"
            cbKoerperTeile.DataSource = dvKoerperTeile
        Catch ex As Exception
            Throw New ApplicationException("_frmAddSympt.fillCBKoerperTeile Error!", ex)
        Finally
            dr = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' A real body part filters the list to its symptoms by KTID, and with no selected item that
    ''' value is 0. For an undefined or empty entry, symptoms without a body part are shown unless
    ''' mblnSel is set. In that case the combo shows the all-symptoms label and the whole list
    ''' appears.
    ''' </summary>
    Private Sub cbKoerperTeile_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles cbKoerperTeile.SelectedIndexChanged
        gStatus = "_frmAddSympt.cbKoerperTeile_SelectedIndexChanged Start"
        Dim intKTID As Integer
        If cbKoerperTeile.Text <> strUndefined And _
                cbKoerperTeile.Text <> "" And Not dtKoerperTeile Is Nothing Then
            intKTID = If(IsNothing(cbKoerperTeile.SelectedItem), 0, CInt(cbKoerperTeile.SelectedValue))
            Me.FillLstSymptome("KTID = " & intKTID, "Text asc", False, False, "")
        ElseIf Not mblnSel Then
            lastKT = Nothing
            Me.FillLstSymptome("KoerperTeilID is NULL", "Text asc", False, False, "")
        Else
            blnDontUpdateFromText = True
            cbKoerperTeile.Text = GetLang("AllSymp", "Alle Symptome", "frmAddSympt")
            Me.FillLstSymptome("", "Text asc", False, False, "")
            blnDontUpdateFromText = False
        End If
    End Sub

    ''' <summary>
    ''' Focus goes to the symptom list so the user can type a symptom at once.
    ''' </summary>
    Private Sub frmAddSympt_Activated(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles MyBase.Activated
        On Error GoTo ErrHandler
        gStatus = "_frmAddSympt.Form_Activate Start"
        Me.lstSymptome.Focus()
        Exit Sub
ErrHandler:
        Dim strTmp1 As String = "Status: " & gStatus & vbCrLf & "Fehler in _frmAddSympt.Form_Activate" & vbCrLf & _
                MakeErrText(Err)
        If MsgBox(strTmp1, MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.Critical, "Fehler! in Programmversion " & APPVersion()) = MsgBoxResult.Abort Then
            End
        End If
        My.Application.Log.WriteEntry(strTmp1, TraceEventType.Error)
        gStatus = "xxxErrHandler"
    End Sub

    Private Sub frmAddSympt_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' Closing by the window's close button is refused unless the program is shutting down, so
        ' the dialog can only be left through OK or Cancel.
        If e.CloseReason = CloseReason.UserClosing And Not gShutdown Then
            e.Cancel = True
        End If
    End Sub

    Private Sub frmAddSympt_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles Me.HelpRequested

    End Sub

    Private Sub LoaddsSymptomeKT()
        ' Loading runs once per database handed to the form. The column and relation are checked
        ' first because they are added to _clsdbRep's tables, and adding either a second time
        ' would throw.
        If blnLoaded AndAlso dtSymptome Is _clsdbRep.Symptome Then
            Exit Sub
        End If
        dtKoerperTeile = _clsdbRep.KoerperTeile
        dtSymptome = _clsdbRep.Symptome
        If dtSymptome.Columns("KTID") Is Nothing Then
            ' Computed column that turns a missing body part into 0. For example, a symptom with
            ' KoerperTeilID NULL has KTID 0, so the filter "KTID = 0" lists it under the
            ' strUndefined combo row.
            dtSymptome.Columns.Add("KTID", Type.GetType("System.Int32"), "ISNULL([KoerperTeilID],0)")
        End If
        If _clsdbRep.Relations("KTSympt") Is Nothing Then
            ' The relation is created without constraints (last argument False), so KTID 0 needs
            ' no matching body part row.
            _clsdbRep.Relations.Add("KTSympt", dtKoerperTeile.Columns("ID"), dtSymptome.Columns("KTID"), False)
        End If
        blnLoaded = True
    End Sub

#Region "lstSymptome"
    ''' <summary>
    ''' Shows the full text of the clicked symptom as a tooltip, which helps with texts too long for
    ''' the list width.
    ''' </summary>
    Private Sub lstSymptome_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstSymptome.Click
        If mDontUpdateText Then
            Exit Sub
        ElseIf CType(lstSymptome.SelectedItem, DataRowView) Is Nothing Then
            Exit Sub
        End If
        mDontProcessTextChange = True
        ToolTip1.SetToolTip(Me.lstSymptome, lstSymptome.Text)
        mDontProcessTextChange = False
    End Sub

    ''' <summary>
    ''' Each item whose Text contains the given text at a position above zero becomes selected in
    ''' turn, so the last such item stays selected.
    ''' </summary>
    Private Sub findSubStringInLstSymptome(ByVal text As String)
        Dim i As Integer
        For i = 0 To lstSymptome.Items.Count - 1
            If CType(lstSymptome.Items(i), DataRowView)("Text").ToString.IndexOf(text) > 0 Then
                lstSymptome.SelectedIndex = i
            End If
        Next
    End Sub

    ''' <summary>
    ''' Gives the position of the first list item with the given ID, or -1 when none has it.
    ''' </summary>
    Private Function findLstIndex(ByRef SymptomID As Integer) As Integer
        gStatus = "_frmAddSympt.findLstIndex Start"
        Dim i As Integer
        Dim intidx As Integer = -1

        For i = 0 To lstSymptome.Items.Count - 1
            If CInt(CType(lstSymptome.Items(i), DataRowView)("ID")) = SymptomID Then
                intidx = i
                Exit For
            End If
        Next
        Return intidx
    End Function
    ''' <summary>
    ''' A double-click acts like OK and ends the dialog with the clicked symptom.
    ''' </summary>
    Private Sub lstSymptome_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lstSymptome.MouseDoubleClick
        btnOK_Click(btnOK, New EventArgs)
    End Sub

    Private Sub lstSymptome_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles lstSymptome.Validating
        ' Texts over 255 characters cancel validation, which keeps the focus in the list until the
        ' text is shortened.
        If CType(sender, ComboBox).Text.Length > 255 Then
            MsgBox(GetLang("SymptTooLong", _
                                   "Symptomtext ist zu lang (max. 255 Zeichen)!", "general"))
            e.Cancel = True
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Filters the symptom list while the user types a body part. The text is matched as a name
    ''' prefix, and the first row Select returns decides the filter. For example, typing "Ha" with a
    ''' body part "Hand" filters to Hand's symptoms and stores it in lastKT. Text that matches
    ''' nothing shows all symptoms.
    ''' </summary>
    Private Sub cbKoerperTeile_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cbKoerperTeile.TextChanged
        gStatus = "_frmAddSympt.cbKoerperTeile_Change Start"
        If blnDontUpdateFromText Then
            Exit Sub
        End If
        Dim intKTID As Integer
        Dim KTRows() As dsRep.KoerperTeileRow

        If cbKoerperTeile.Text <> strUndefined And _
                cbKoerperTeile.Text <> "" And Not dtKoerperTeile Is Nothing Then

            KTRows = dtKoerperTeile.Select _
                ("Name LIKE '" & MakeFitForQuery(cbKoerperTeile.Text, True) & "*'")
            If UBound(KTRows) >= 0 Then
                intKTID = KTRows(0).ID
                ' A match on the ID-0 row means no real body part, so lastKT is cleared.
                If intKTID > 0 Then
                    lastKT = KTRows(0)
                Else
                    lastKT = Nothing
                End If
                Me.FillLstSymptome("KTID = " & intKTID, "Text asc", False, False, "")
            Else
                lastKT = Nothing
                Me.FillLstSymptome("", "Text asc", False, False, "")
            End If
        ElseIf Not mblnSel Then
            Me.FillLstSymptome("KoerperTeilID is NULL", "Text asc", False, False, "")
        Else
            Me.FillLstSymptome("", "Text asc", False, False, "")
        End If
    End Sub

    ''' <summary>
    ''' On leaving the combo, a typed prefix is replaced by the full name of the body part it last
    ''' matched, so "Ha" becomes "Hand".
    ''' </summary>
    Private Sub cbKoerperTeile_Validating( _
                ByVal sender As Object, _
                ByVal e As System.ComponentModel.CancelEventArgs) Handles cbKoerperTeile.Validating
        If Not lastKT Is Nothing Then
            cbKoerperTeile.Text = lastKT.Name
        End If
    End Sub

    Private Sub frmAddSympt_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown

    End Sub
#End Region
End Class
