' A dialog form for adding or editing one medication row in the dataset held by a clsDBRep. The
' caller sets lclsDBRep and then calls AddMedikament or editMedikament. Each shows the form
' modally, and the OK and Cancel buttons record the outcome in ex and hide the form, so the
' calling method resumes after ShowDialog and reads ex. A valid http or https link is stored
' inside the name after an "@". That is why the name box refuses "@" and editMedikament splits the
' name on it.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Friend Class frmAddMed
	
	Friend _clsdbRep As clsDBRep
	
	''' <summary>
	''' Carries the dialog result from the button handlers back to AddMedikament and editMedikament,
	''' which read it after ShowDialog returns and then reset it to "" so the next call starts
	''' clean.
	''' </summary>
	Public ex As String
	
	Private Sub btnCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnCancel.Click
		' Hiding rather than closing ends ShowDialog but keeps this form instance usable for the
		' next add or edit.
		ex = "Cancel"
		Me.Hide()
	End Sub
	
	Private Sub btnOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnOK.Click
		ex = "OK"
		Me.Hide()
	End Sub
	
	Friend Sub InitLang()
		modGlobal.InitLang(Me, 0)
		' German uses "Nordevel.Net.T.chm". Another language, such as "English", uses
		' "Nordevel.Net.T.English.chm".
		Me.Help.HelpNamespace = "Nordevel.Net.T." & IIf(Language(True) = "Deutsch", "", Language(True) & ".") & "chm"
	End Sub
	
	''' <summary>
	''' Must be set before AddMedikament runs, since that method uses _clsdbRep for the new row, the
	''' next ID and the insert.
	''' </summary>
	Friend WriteOnly Property lclsDBRep() As clsDBRep
		Set(ByVal Value As clsDBRep)
			_clsdbRep = Value
		End Set
	End Property
	Function AddMedikament() As dsRep.MedikamenteRow
		
		On Error GoTo ErrHandler
		gStatus = "_frmAddMed.AddMedikament Start"
		
		
		' The form is reused, so values from an earlier edit are cleared. Check boxes start
		' Indeterminate, which is stored as False on OK.
		Me.txtMedName.Text = ""
		Me.txtLink.Text = ""
		Me.chkBody.CheckState = CheckState.Indeterminate
		Me.chkSpirit.CheckState = CheckState.Indeterminate
		Me.chkRight.CheckState = CheckState.Indeterminate
		Me.chkLeft.CheckState = CheckState.Indeterminate
		Me.txtPotenzMin.Text = ""
		Me.txtPotenzMax.Text = ""
		Me.txtDescription.Text = ""
		
		
		Me.ShowDialog()
		
		
		If ex = "OK" Then
			Dim link As Boolean = Nothing
			' The new ID is one above the current maximum, e.g. a maximum of 41 gives 42.
			AddMedikament = _clsdbRep.Medikamente.NewMedikamenteRow()
			With AddMedikament
				.ID = _clsdbRep.getMaxMedID(Nothing) + 1
				If Me.txtLink.Text <> "" Then
					Dim testUri As Uri = Nothing
					If Uri.TryCreate(Me.txtLink.Text, UriKind.Absolute, testUri) Then
						If testUri.Scheme = Uri.UriSchemeHttp OrElse testUri.Scheme = Uri.UriSchemeHttps Then
							link = True
						End If
					End If
				End If
				.Name = Me.txtMedName.Text & IIf(link, "@" & Me.txtLink.Text, "")
				.Koerper = (Me.chkBody.CheckState = CheckState.Checked)
				.Geist = (Me.chkSpirit.CheckState = CheckState.Checked)
				.Rechts = (Me.chkRight.CheckState = CheckState.Checked)
				.Links = (Me.chkLeft.CheckState = CheckState.Checked)
				' An empty potency box is stored as "0".
				.PotenzMin = IIf(Me.txtPotenzMin.Text = "", "0", Me.txtPotenzMin.Text)
				.PotenzMax = IIf(Me.txtPotenzMax.Text = "", "0", Me.txtPotenzMax.Text)
				.Beschreibung = Me.txtDescription.Text
			End With
			_clsdbRep.InsertMedikament(AddMedikament)
		End If
		ex = ""
		Exit Function
		
' Any failure is passed on through RaiseError, with the last gStatus text as context.
ErrHandler: 
        Dim ErrText As String
        ErrText = "Status: " & gStatus & " //Fehler in _frmAddMed.AddMedikament" & MakeErrText(Err)
		gStatus = "xxxErrHandler"
        RaiseError(vbObjectError + 1664, ErrText, APPVersion())
		Exit Function
		
		
	End Function
	
	Sub editMedikament(ByRef medRow As dsRep.MedikamenteRow)
	
		Dim mdata() As String
		' No "@" gives one element and an empty link box. One "@" gives the name and the link.
		' More than one throws before the dialog opens.
		mdata = medRow.Name.Split("@"c)
		Me.txtMedName.Text = mdata(0)
		If mdata.GetUpperBound(0) = 1 Then
			Me.txtLink.Text = mdata(1)
		ElseIf mdata.GetUpperBound(0) > 1 Then
			Throw New ApplicationException("medrow.name contains too many @!")
		Else
			Me.txtLink.Text = ""
		End If
		
		' A null flag is shown as Indeterminate, otherwise as Checked or Unchecked.
		Me.chkBody.CheckState = If(medRow.IsKoerperNull, CheckState.Indeterminate, CType(IIf(medRow.Koerper, CheckState.Checked, CheckState.Unchecked), CheckState))
		Me.chkSpirit.CheckState = If(medRow.IsGeistNull, CheckState.Indeterminate, CType(IIf(medRow.Geist, CheckState.Checked, CheckState.Unchecked), CheckState))
		Me.chkRight.CheckState = If(medRow.IsRechtsNull, CheckState.Indeterminate, CType(IIf(medRow.Rechts, CheckState.Checked, CheckState.Unchecked), CheckState))
		Me.chkLeft.CheckState = If(medRow.IsLinksNull, CheckState.Indeterminate, CType(IIf(medRow.Links, CheckState.Checked, CheckState.Unchecked), CheckState))
		Me.txtPotenzMin.Text = If(medRow.IsPotenzMinNull, "0", CStr(medRow.PotenzMin))
		Me.txtPotenzMax.Text = If(medRow.IsPotenzMaxNull, "0", CStr(medRow.PotenzMax))
		Me.txtDescription.Text = medRow.Beschreibung
		
		' Shown with frmMain as owner, so the dialog stays in front of the main window.
		Me.ShowDialog(frmMain)
		
		If ex = "OK" Then
			' If a row assignment breaks a dataset constraint, the message is shown and the method
			' goes on to reset ex.
			Try
            Dim link As Boolean = Nothing
				If Me.txtLink.Text <> "" Then
					Dim testUri As Uri = Nothing
					If Uri.TryCreate(Me.txtLink.Text, UriKind.Absolute, testUri) Then
						If testUri.Scheme = Uri.UriSchemeHttp OrElse testUri.Scheme = Uri.UriSchemeHttps Then
							link = True
						End If
					End If
				End If
				medRow.Name = Me.txtMedName.Text & If(link, "@" & Me.txtLink.Text, "")
            ' Only Checked is stored as True, as when adding.
            medRow.Koerper = (Me.chkBody.CheckState = CheckState.Checked)
            medRow.Geist = (Me.chkSpirit.CheckState = CheckState.Checked)
            medRow.Rechts = (Me.chkRight.CheckState = CheckState.Checked)
            medRow.Links = (Me.chkLeft.CheckState = CheckState.Checked)
            ' Unlike AddMedikament, the potency text is assigned as it stands, with no "" to "0"
            ' mapping.
            medRow.PotenzMin = Me.txtPotenzMin.Text
            medRow.PotenzMax = Me.txtPotenzMax.Text
            medRow.Beschreibung = Me.txtDescription.Text
        Catch x As ConstraintException
				MsgBox(x.Message)
			End Try
		End If
		
		If ex = "Close" Then
			Me.Close()
			ex = ""
		End If
		ex = ""
	End Sub
	
	
	Private Sub txtMedName_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtMedName.KeyPress
		'Version 1.0.0 No "@" in medikamenten-Namen
		If e.KeyChar = "@"c Then
			' Clearing KeyChar and setting Handled keeps the typed "@" out of the box.
			e.KeyChar = Chr(0)
			e.Handled = True
		End If
	End Sub
	
	Private Sub txtMedName_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtMedName.TextChanged
		' An "@" that arrives by pasting is removed, as typing it is blocked in KeyPress.
		If Me.txtMedName.Text.Contains("@") Then
			Me.txtMedName.Text = Me.txtMedName.Text.Replace("@", "")
			' Replacing Text resets the caret, so it is moved back to the end.
			Me.txtMedName.SelectionStart = Me.txtMedName.Text.Length
		End If
		' OK is enabled only while the trimmed name is longer than one character.
		Me.btnOK.Enabled = Len(Trim(Me.txtMedName.Text)) > 1
	End Sub
	
	Private Sub frmAddMed_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
	End Sub
	
	Private Sub txtPotenzMin_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtPotenzMin.Validating
		' The text must equal the string form of its own Val. "12" passes. "12a" gives "12" and
		' fails. An empty box gives "0" and also fails, so focus cannot leave it.
		If CStr(Val(CType(sender, TextBox).Text)) <> CType(sender, TextBox).Text Then
			MsgBox(GetLang("PotNoText", "Die Potenz darf nur aus einer Zahl bestehen!", "general"))
			e.Cancel = True
		End If
	End Sub
	
	Private Sub txtPotenzMax_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtPotenzMax.Validating
		' Same numeric rule as txtPotenzMin_Validating.
		If CStr(Val(CType(sender, TextBox).Text)) <> CType(sender, TextBox).Text Then
			MsgBox(GetLang("PotNoText", "Die Potenz darf nur aus einer Zahl bestehen!", "general"))
			e.Cancel = True
		End If
	End Sub
	
	Private Sub txtMedName_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMedName.Validated
	End Sub
	
	Private Sub txtMedName_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtMedName.Validating
		' Names over 50 characters keep focus in the box until shortened.
		If Me.txtMedName.Text.Length > 50 Then
			MsgBox(GetLang("NameTooLong", "Name zu lang (max 50 Zeichen)!", "general"))
			e.Cancel = True
		End If
	End Sub
	
	Private Sub frmAddMed_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles MyBase.HelpRequested
		
	End Sub
	
	Private Sub txtLink_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtLink.TextChanged
		' The link label mirrors the typed text so it can be tried before saving.
		Me.lblLink.Text = Me.txtLink.Text
	End Sub
	
	Private Sub lblLink_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblLink.LinkClicked
		If lblLink.Text <> "" Then
			Dim target As Uri = Nothing
			' Only an absolute http or https URI is handed to Process.Start, which opens it with
			' the system's default handler. Anything else is ignored.
			If Not Uri.TryCreate(lblLink.Text, UriKind.Absolute, target) OrElse (target.Scheme <> Uri.UriSchemeHttp AndAlso target.Scheme <> Uri.UriSchemeHttps) Then Exit Sub
			Process.Start(lblLink.Text)
			e.Link.Visited = True
		End If
	End Sub
End Class
