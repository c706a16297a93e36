' Builds a search over Medikamente from up to four key-symptom terms and four symptom terms, and
' hands it to the main form's tree, either directly or after the user edits the SQL. Each
' non-empty box adds an "ID in (subquery)" condition. Conditions are joined by connector text kept
' in the Tag of a panel, which the radio-button handlers keep in step with the selection. Panels
' 0–2 join key-symptom boxes, panel 3 joins the two groups, and panels 4–6 join symptom boxes. The
' control arrays must be filled by initControlArrays before query building or the radio handlers
' index them.
Option Strict Off
Option Explicit On

Friend Class frmSearch2
	Inherits System.Windows.Forms.Form
	''' <summary>
	''' Text box that last received focus, set by the Enter handlers; the insert menu items write
	''' their chosen name into it.
	''' </summary>
	Private fTextbox As TextBox

	''' <summary>
	''' Four entry boxes per group (indexes 0–3) and seven connector panels and radio pairs (0–6),
	''' filled from the designer controls by initControlArrays.
	''' </summary>
	Private txtLeit(3) As TextBox
	Private txtSympt(3) As TextBox
	''' <summary>
	''' Each panel's Tag holds " AND " or " OR " with surrounding spaces, so it can be concatenated
	''' directly between two conditions.
	''' </summary>
	Private frameOpt(6) As Panel
	Private optAnd(6) As RadioButton
	Private optOr(6) As RadioButton
	Friend _clsdbRep As clsDBRep
	Private _frmAddLS As frmAddLS
	Private _frmAddSympt As frmAddSympt
	Private _frmMain As frmMain


	Friend WriteOnly Property lclsDBRep() As clsDBRep
		Set(ByVal Value As clsDBRep)
			_clsdbRep = Value
		End Set
	End Property

	Friend WriteOnly Property lfrmAddLS() As frmAddLS
		Set(ByVal Value As frmAddLS)
			_frmAddLS = Value
		End Set
	End Property
	Friend WriteOnly Property lfrmAddSympt() As frmAddSympt
		Set(ByVal Value As frmAddSympt)
			_frmAddSympt = Value
		End Set
	End Property
	Friend WriteOnly Property lfrmMain() As frmMain
		Set(ByVal Value As frmMain)
			_frmMain = Value
		End Set
	End Property
	Friend Sub InitLang()
		modGlobal.InitLang(Me, 0)
		' German uses Nordevel.Net.T.chm. Other languages insert their name, for example
		' Nordevel.Net.T.English.chm.
		Help.HelpNamespace = "Nordevel.Net.T." & If(modGlobal.Language(True) = "Deutsch", "", modGlobal.Language(True) & ".") & "chm"
	End Sub

	Private Sub btnCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnCancel.Click
		Me.Hide()
	End Sub

	''' <summary>
	''' Trims each key-symptom box in place and writes the combined condition to txtQueryLeit,
	''' leaving it empty when all boxes are empty. The connector before box i comes from
	''' frameOpt(i-1), the panel directly in front of that box. Example: with "Kopf" in box 0 and
	''' "Fieber" in box 2, box 2 is joined with frameOpt(1).Tag. Whole-word mode uses REGEXP with \b
	''' word boundaries instead of LIKE with wildcards.
	''' </summary>
	Private Sub buildqueryLeitD()
		'Für die Datenbank (direkte Ausgabe) muss ein anderer Query aufgebaut werden
        'als für die Ausgabe in temp
		Dim i As Integer
		Dim temp As String = ""
		txtQueryLeit.Text = ""

		For i = 0 To 3
			txtLeit(i).Text = Trim(txtLeit(i).Text)
			If txtLeit(i).Text <> "" Then
				If (temp <> "") And i > 0 Then
					temp = temp & frameOpt(i - 1).Tag
				End If
                temp &= "ID in (Select MedikamentID from LeitsymptomeOfMedikament where LeitsymptomID in (Select ID from Leitsymptome where "
				If Not chkWholeWord.Checked Then
					temp &= " (Name like '%" & MakeFitForQuery(txtLeit(i).Text, True) & "%')) )"
				Else
					temp &= "(Name REGEXP '\b" & MakeFitForQuery(txtLeit(i).Text, True) & "\b')) )"
				End If
			End If

		Next i
		If temp <> "" Then
			' The outer parentheses make this group bind as one unit before the group connector
			' from panel 3 is applied.
			txtQueryLeit.Text = "(" & temp & ")"
		End If
	End Sub

	''' <summary>
	''' Same scheme as buildqueryLeitD, but it matches Symptome.Text through SymptomeOfMedikament.
	''' The connector is read from frameOpt(i+3), so box 1 uses panel 4 and box 3 uses panel 6.
	''' </summary>
	Private Sub buildquerysymptD()
		'Für die Datenbank (direkte Ausgabe) muss ein anderer Query aufgebaut werden
        'als für die Ausgabe in temp, weil sonst ganze Childs fehlen können
		Dim i As Integer
		Dim temp As String = ""

		txtQuerySympt.Text = ""

		For i = 0 To 3
			txtSympt(i).Text = Trim(txtSympt(i).Text)
			If txtSympt(i).Text <> "" Then
				If (temp <> "") And i > 0 Then
					temp = temp & frameOpt(i + 3).Tag
				End If
                temp &= "ID in (Select MedikamentID from SymptomeOfMedikament where SymptomID in (Select ID from Symptome where "
				If Not chkWholeWord.Checked Then
					temp = temp & "(Text like '%" & MakeFitForQuery(txtSympt(i).Text, True) & "%')))"
				Else
					temp = temp & "(Text REGEXP '\b" & MakeFitForQuery(txtSympt(i).Text, True) & "\b')))"
				End If
			End If
		Next i
		If temp <> "" Then
			txtQuerySympt.Text = "(" & temp & ")"
		End If
	End Sub

	''' <summary>
	''' Builds both groups and joins them with panel 3's connector only when both are non-empty,
	''' then passes the full SELECT to frmEdit.Edit. An empty string returned from the editor loads
	''' nothing. The form hides on every path that does not raise an error.
	''' </summary>
	Private Sub btnEditSQL_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnEditSQL.Click
		On Error GoTo ErrHandler
		gStatus = "_frmSearch2.btnEditSQL_Click Start"

		Dim query As String = ""
		buildqueryLeitD()
        buildquerysymptD()
		query = txtQueryLeit.Text
		If (query <> "") And (txtQuerySympt.Text <> "") Then
			query = query & frameOpt(3).Tag
		End If
		query = query & txtQuerySympt.Text
		If query <> "" Then
			' Example: with only the symptom group filled, the query is "Select * from Medikamente
			' where (ID in (...))" with no connector.
			query = "Select * from Medikamente where " & query
			query = frmEdit.Edit(query)
            If query <> "" Then
                _frmMain.InitTreeBySQL(query, False, False, False)
            End If
		End If
		Me.Hide()
		Exit Sub
ErrHandler:
		Dim errtext As String
		errtext = "Status: " & gStatus & vbCrLf & "Fehler in _frmSearch2.btnEditSQL_Click" & vbCrLf & MakeErrText(Err)

		' Abort ends the whole application; Retry and Ignore both log the error and leave the form
		' open.
		If MsgBox(errtext, MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.Critical, "Fehler! in Programmversion " & APPVersion()) = MsgBoxResult.Abort Then
            End
		Else
			My.Application.Log.WriteEntry(errtext, TraceEventType.Error)
			gStatus = "xxxErrHandler"
			Exit Sub
		End If
	End Sub

	''' <summary>
	''' Same query as btnEditSQL_Click, but it skips the edit step and passes True as the third
	''' InitTreeBySQL argument. The wait cursor is reset on both the normal and the error path.
	''' </summary>
	Private Sub btnQueryDirekt_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnQueryDirekt.Click
		On Error GoTo ErrHandler
		gStatus = "_frmSearch2.btnQueryDirekt_Click Start"

		Dim query As String = ""
		Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        buildqueryLeitD()
        buildquerysymptD()
		query = txtQueryLeit.Text
		If (query <> "") And (txtQuerySympt.Text <> "") Then
			query = query & frameOpt(3).Tag
		End If
		query = query & txtQuerySympt.Text
		If query <> "" Then
			_frmMain.InitTreeBySQL("Select * from Medikamente where " & query, False, True, False)
		End If
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Hide()
		Exit Sub
ErrHandler:
		Dim errtext As String
		errtext = "Status: " & gStatus & vbCrLf & "Fehler in _frmSearch2.btnQueryDirekt_Click" & vbCrLf & MakeErrText(Err)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		If MsgBox(errtext, MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.Critical, "Fehler! in Programmversion " & APPVersion()) = MsgBoxResult.Abort Then
            End
		Else
			My.Application.Log.WriteEntry(errtext, TraceEventType.Error)
			gStatus = "xxxErrHandler"
			Exit Sub
		End If
	End Sub

    Private Sub frmSearch2_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles MyBase.HelpRequested

    End Sub

	Private Sub frmSearch2_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		' The notice is shown only while the stored setting is still True; it is switched off
		' right after, so it appears once per user.
		Dim blnFirst As Boolean = CBool(GetSetting("nordevel", "Settings", "frmSearch2First", CStr(True)))
		If blnFirst Then
			MessageBox.Show(GetLang("AttentionSaveDatabase", "Achtung! Diese Suche greift teilweise direkt auf die Datenbank zu! " & vbCrLf _
				& "Wenn Sie aktuelle Änderungen sehen wollen, müssen Sie die Datenbank erst abspeichern!", "general"))
			SaveSetting("nordevel", "Settings", "frmSearch2First", CStr(False))
		End If
		' Changes are saved on every load, because the search reads the database rather than
		' in-memory data.
		_clsdbRep.SaveChanges(False, True, "", "")

		Me.Text = GetLang("Search2Title", "Suche2", "general")
		' The arrays must be filled before initoptButtons and the handlers it triggers can index
		' them.
		initControlArrays()
		_txtLeit_0.Focus()
		initoptButtons()
	End Sub

	''' <summary>
	''' The Static flag limits the assignments to the first call on this instance, so the optAnd
	''' handler can call it safely even before Load has run.
	''' </summary>
	Friend Sub initControlArrays()
		'txtleit
		Static fInit As Boolean
		If Not fInit Then
			txtLeit(0) = _txtLeit_0
			txtLeit(1) = _txtLeit_1
			txtLeit(2) = _txtLeit_2
			txtLeit(3) = _txtLeit_3

			txtSympt(0) = _txtSympt_0
			txtSympt(1) = _txtSympt_1
			txtSympt(2) = _txtSympt_2
			txtSympt(3) = _txtSympt_3

			frameOpt(0) = _frameOpt_0
			frameOpt(1) = _frameOpt_1
			frameOpt(2) = _frameOpt_2
			frameOpt(3) = _frameOpt_3
			frameOpt(4) = _frameOpt_4
			frameOpt(5) = _frameOpt_5
			frameOpt(6) = _frameOpt_6

			optAnd(0) = _optAnd_0
			optAnd(1) = _optAnd_1
			optAnd(2) = _optAnd_2
			optAnd(3) = _optAnd_3
			optAnd(4) = _optAnd_4
			optAnd(5) = _optAnd_5
			optAnd(6) = _optAnd_6

			optOr(0) = _optOR_0
			optOr(1) = _optOR_1
			optOr(2) = _optOR_2
			optOr(3) = _optOR_3
			optOr(4) = _optOR_4
			optOr(5) = _optOR_5
			optOr(6) = _optOR_6

			fInit = True
		End If
	End Sub

	''' <summary>
	''' Defaults: every connector is AND except panel 3, between the two groups, which is OR.
	''' Setting Checked raises the CheckedChanged handlers; the explicit Tag writes keep the Tags
	''' right either way.
	''' </summary>
	Private Sub initoptButtons()
		Dim i As Short
		For i = 0 To 6
			optAnd(i).Checked = True
			optOr(i).Checked = False
			frameOpt(i).Tag = " AND "
		Next i
		optAnd(3).Checked = False
		optOr(3).Checked = True
		frameOpt(3).Tag = " OR "
	End Sub

    ''' <summary>
    ''' If SelectLS leaves lLSRow set, its Name replaces the text of the last focused box; Nothing
    ''' means the user chose nothing and the box is unchanged.
    ''' </summary>
    Public Sub mnuInsertLS_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuInsertLS.Click, mnuC_InsertLS.Click
        Dim lLSRow As dsRep.LeitsymptomeRow = Nothing
        _frmAddLS.SelectLS(lLSRow)
        If Not IsNothing(lLSRow) Then
            fTextbox.Text = lLSRow.Name
        End If

    End Sub

    ''' <summary>
    ''' Only the symptom's Text is copied into the last focused box; the body-part row that
    ''' SelectSymp receives is not used here.
    ''' </summary>
    Public Sub mnuInsertSymptom_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuInsertSymptom.Click, mnuC_InsertSympt.Click
        Dim lKOerperteil As dsRep.KoerperTeileRow
        Dim lSymptom As dsRep.SymptomeRow = Nothing

        lKOerperteil = Nothing
        _frmAddSympt.SelectSymp(lSymptom, lKOerperteil)
        If Not lSymptom Is Nothing Then
            fTextbox.Text = lSymptom.Text
        End If

    End Sub

	''' <summary>
	''' Fires both when a button is checked and when it is unchecked; only the newly checked one
	''' acts. The radio's Tag holds its index 0–6 as text. The array check covers events raised
	''' before Load has filled the arrays.
	''' </summary>
	Private Sub optAnd_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _optAnd_0.CheckedChanged, _optAnd_1.CheckedChanged, _optAnd_2.CheckedChanged, _optAnd_3.CheckedChanged, _optAnd_4.CheckedChanged, _optAnd_5.CheckedChanged, _optAnd_6.CheckedChanged
		Dim radio As RadioButton = CType(eventSender, System.Windows.Forms.RadioButton)
		If radio.Checked Then
			Dim index As Integer = CInt(radio.Tag)
			If optAnd(index) Is Nothing Then
				initControlArrays()
			End If
			If optAnd(index).Checked Then
				frameOpt(index).Tag = " AND "
			Else
				frameOpt(index).Tag = " OR "
			End If
		End If
	End Sub

	''' <summary>
	''' Mirror of optAnd_CheckedChanged, writing " OR " into the matching panel's Tag when an OR
	''' button becomes checked.
	''' </summary>
	Private Sub optOR_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _optOR_0.CheckedChanged, _optOR_1.CheckedChanged, _optOR_2.CheckedChanged, _optOR_3.CheckedChanged, _optOR_4.CheckedChanged, _optOR_5.CheckedChanged, _optOR_6.CheckedChanged
		Dim radio As RadioButton = CType(eventSender, System.Windows.Forms.RadioButton)
		If radio.Checked Then
			Dim index As Integer = CInt(radio.Tag)
			If optOr(index).Checked Then
				frameOpt(index).Tag = " OR "
			Else
				frameOpt(index).Tag = " AND "
			End If
		End If
	End Sub

	''' <summary>
	''' The box's Tag gives its index. Only the key-symptom insert items are shown, so the menu
	''' matches the type of the focused box.
	''' </summary>
	Private Sub txtLeit_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _txtLeit_0.Enter, _txtLeit_1.Enter, _txtLeit_2.Enter, _txtLeit_3.Enter
		Dim Index As Integer = CInt(CType(eventSender, System.Windows.Forms.TextBox).Tag)
		fTextbox = txtLeit(Index)
		mnuInsertLS.Visible = True
		mnuInsertSymptom.Visible = False

        mnuC_InsertLS.Visible = True
        mnuC_InsertSympt.Visible = False
	End Sub

    ''' <summary>
    ''' A right click focuses the box first, so its Enter handler sets fTextbox and the menu items
    ''' before the context menu is used.
    ''' </summary>
    Private Sub txtLeit_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles _txtLeit_0.MouseDown, _txtLeit_1.MouseDown, _txtLeit_2.MouseDown, _txtLeit_3.MouseDown
        Dim intIndex As Integer = CInt(CType(eventSender, System.Windows.Forms.TextBox).Tag)
        If eventArgs.Button = Windows.Forms.MouseButtons.Right Then
            txtLeit(intIndex).Focus()
        End If
    End Sub

    ''' <summary>
    ''' Symptom counterpart of txtLeit_Enter, showing only the symptom insert items.
    ''' </summary>
    Private Sub txtSympt_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _txtSympt_0.Enter, _txtSympt_1.Enter, _txtSympt_2.Enter, _txtSympt_3.Enter
        Dim Index As Integer = CInt(CType(eventSender, System.Windows.Forms.TextBox).Tag)
        fTextbox = txtSympt(Index)
        mnuInsertSymptom.Visible = True
        mnuInsertLS.Visible = False

        mnuC_InsertLS.Visible = False
        mnuC_InsertSympt.Visible = True
    End Sub
    Private Sub txtSympt_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles _txtSympt_0.MouseDown, _txtSympt_1.MouseDown, _txtSympt_2.MouseDown, _txtSympt_3.MouseDown
        Dim intIndex As Integer = CInt(CType(eventSender, System.Windows.Forms.TextBox).Tag)
        If eventArgs.Button = Windows.Forms.MouseButtons.Right Then
            txtSympt(intIndex).Focus()
        End If
    End Sub
	''' <summary>
	''' Size is derived from btnQueryDirekt's right and bottom edges, so any resize snaps back.
	''' Example: with Left 300 and Width 100, the width becomes 440.
	''' </summary>
	Private Sub frmSearch2_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Me.SetBounds(Me.Left, Me.Top, _
                btnQueryDirekt.Left + btnQueryDirekt.Width + 40, _
        btnQueryDirekt.Top + btnQueryDirekt.Height + MainMenu1.Height + 20)
    End Sub
End Class
