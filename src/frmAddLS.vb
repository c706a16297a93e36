' Dialog for picking or adding an entry from the Leitsymptome table, and for renaming one. AddLS
' and SelectLS each fill the list through FillLstLS, show the form modally, and read lstLs.Text
' and ex once btnOK or btnCancel has hidden it. The form is hidden rather than closed, so one
' instance and its loaded table are reused across calls. FillLstLS keeps the last filter in a
' static variable, and blnDatabaseChanged forces the table to be reloaded.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Friend Class frmAddLS
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Set to "OK" or "Cancel" by the buttons, and read by AddLS and SelectLS after ShowDialog
	''' returns.
	''' </summary>
	Public ex As String
	''' <summary>
	''' When True, the next FillLstLS call reloads the table even if the filter is unchanged;
	''' FillLstLS then resets it to False.
	''' </summary>
	Public blnDatabaseChanged As Boolean
	
	Private mdtLS As dsRep.LeitsymptomeDataTable
	Private mdvLS As DataView
	
	Private mDontUpdateText As Boolean
	''' <summary>
	''' Counter raised on entry to a real fill and lowered at its end.
	''' </summary>
	Private Aufrufe As Integer
	
	''' <summary>
	''' Set by AddLS to False and by SelectLS to True before the dialog is shown.
	''' </summary>
	Private modeSelect As Boolean
	
	' Variablen für Datenbankzugriff
	Friend _clsdbRep As clsDBRep
	' als Schnittstelle für Update
	Private _frmSymptome As frmSymptome
	Private _frmMain As frmMain
	
	Friend WriteOnly Property lfrmMain() As frmMain
		Set(ByVal Value As frmMain)
			_frmMain = Value
		End Set
	End Property
	Friend WriteOnly Property lfrmSymptome() As frmSymptome
		Set(ByVal Value As frmSymptome)
			_frmSymptome = Value
		End Set
	End Property
	Friend WriteOnly Property lclsDBRep() As clsDBRep
		Set(ByVal Value As clsDBRep)
			_clsdbRep = Value
		End Set
	End Property
	Friend Sub InitLang()
		
		modGlobal.InitLang(Me, 0)
		' German uses the base help file. Other languages insert their name, e.g. "English" gives
		' "Nordevel.Net.T.English.chm".
		Help.HelpNamespace = "Nordevel.Net.T." & IIf(Language = "Deutsch", "", Language & ".") & "chm"
	End Sub
	
	Private Sub btnCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnCancel.Click
		ex = "Cancel"
		Me.Hide()
	End Sub
	
	Private Sub btnEdit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnEdit.Click
		' The statics hold the row chosen by the first click until the second click performs the
		' rename.
		Static mID As Integer
		Static mName As String
		Static mIndex As Integer
		Dim Row As dsRep.LeitsymptomeRow
        Dim blnInvalid As Boolean
		gStatus = "_frmAddls.btnEdit_Click Start"
        ' The first click ("EDIT") remembers the selected row and disables OK and Cancel, so the
        ' dialog can't end halfway through a rename.
        If btnEdit.Text = "EDIT" And lstLs.SelectedIndex > -1 Then
            mIndex = lstLs.SelectedIndex
            mID = lstLs.SelectedValue
            mName = CStr(CType(lstLs.SelectedItem, DataRowView).Item("Name"))
            btnEdit.Text = "update"
            btnOK.Enabled = False
            btnCancel.Enabled = False
        ElseIf btnEdit.Text = "update" And mIndex > -1 And Trim(lstLs.Text) <> "" Then
            btnOK.Enabled = True
            btnEdit.Text = "EDIT"
            btnCancel.Enabled = True
            If MsgBox(System.String.Format(GetLang("UpdateLS", "Möchten Sie «{0}»" & vbCrLf & "mit «{1}» updaten?", "general"), mName, lstLs.Text.Trim()), MsgBoxStyle.YesNo, "UPDATE") = MsgBoxResult.Yes Then
                If Not (mdtLS Is Nothing) Then
                    If mdtLS.Rows.Count > 0 Then
                        Row = mdtLS.FindByID(mID)
                        If Not (Row Is Nothing) Then
                            _frmMain.UpdateLS(Row, lstLs.Text, blnInvalid, Nothing)
                            ' When blnInvalid comes back True, the old name is put back into the
                            ' text box.
                            If blnInvalid Then
                                lstLs.Text = mName
                            End If
                        End If
                    End If
                End If
            End If
        End If
    End Sub
	
    Private Sub btnOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnOK.Click
        ex = "OK"
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Returns at once when qry matches the previous filter and no database change is flagged. With
    ''' the same "" filter on every call, only the first call and calls after a change do any work.
    ''' </summary>
    Private Sub FillLstLS(ByRef qry As String, ByVal Sort As String)
        Static mqry As String
        gStatus = "_frmAddls.FillLstLS Start"
		If Not IsNothing(mqry) Then
			If qry = mqry And Not blnDatabaseChanged Then
				Exit Sub
			End If
		End If
        Aufrufe = Aufrufe + 1

        ' The table is loaded on the first fill, and again after the database changed; its
        ' DefaultView is reused on the other fills.
        If mdtLS Is Nothing Or blnDatabaseChanged Then
            mdtLS = _clsdbRep.Leitsymptome
            mdvLS = mdtLS.DefaultView
        End If

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        gStatus = "_frmAddls.FillLstLS Query " & qry
        ' The filter and sort are applied to the shared DataView, and binding it makes ID the
        ' SelectedValue of each item.
        mdvLS.RowFilter = qry

        mdvLS.Sort = Sort
        lstLs.DataSource = mdvLS
        lstLs.DisplayMember = "Name"
        lstLs.ValueMember = "ID"

        gStatus = "_frmAddls.FillLstLS Fill Listview"

        ' The filter is remembered only after a successful fill, so a fill that throws is retried
        ' on the next call.
        mqry = qry
        Aufrufe = Aufrufe - 1
        blnDatabaseChanged = False
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

    End Sub

	Public Function AddLS(ByRef strName As String) As dsRep.LeitsymptomeRow
		Dim Row As dsRep.LeitsymptomeRow
		Dim Rows() As dsRep.LeitsymptomeRow
        
		gStatus = "_frmAddls.AddLS Start"
        AddLS = Nothing
        
        FillLstLS("", "name asc")
        lstLs.Text = ""
        modeSelect = False
        Me.ShowDialog()
        ' ShowDialog returns once btnOK or btnCancel hides the form.
        EnableForms() ' the dialog ends by hiding itself
        lstLs.Text = Trim(lstLs.Text)
        If lstLs.Text <> "" And ex = "OK" Then
            If lstLs.SelectedIndex > -1 Then
                ' The selection is used only when its name equals the trimmed text. Typed text
                ' that differs from the selected item is looked up by name instead.
                If CType(lstLs.SelectedItem, DataRowView).Item("Name").ToString.Trim = lstLs.Text Then
                    AddLS = Me.mdtLS.FindByID(lstLs.SelectedValue)
                    strName = lstLs.Text
                End If
            End If
            If AddLS Is Nothing Then
                ' A name search decides the case: UBound is -1 for no match, 0 for one match, and
                ' higher for duplicates.
                Rows = mdtLS.Select("Name = " & Tools.MakeFitForQueryP(lstLs.Text, True))
                Select Case UBound(Rows)
                    Case -1 'Neu
                        Try
                            ' A new row gets one more than the current maximum ID. If getMaxLSID
                            ' returns 41, the new row has ID 42.
                            Row = mdtLS.AddLeitsymptomeRow(_clsdbRep.getMaxLSID(Nothing) + 1, lstLs.Text.Trim)
                        Catch ex As Exception
                            Throw New ApplicationException("Could not add LS: " & lstLs.Text, ex)
                        End Try
                        ' The symptom form is told about the new row only while it is loaded.
                        If FormLoaded("frmSymptome") Then
                            _frmSymptome.addNewLsNode(Row)
                        End If
                    Case 0
                        Row = Rows(0)
                    Case Else
                        Throw New ApplicationException("Symptom " & lstLs.Text & " double!")
                End Select
                strName = Row.Name
                AddLS = Row
            End If
        End If
    End Function

    ''' <summary>
    ''' Same flow as AddLS, but it never creates a row. An unknown name shows a message and sets
    ''' LSRow to Nothing.
    ''' </summary>
    Public Sub SelectLS(ByRef LSRow As dsRep.LeitsymptomeRow)
		Dim Rows() As dsRep.LeitsymptomeRow
		Dim query As String
		gStatus = "_frmAddls.SelectLS Start"
        
        FillLstLS("", "name asc")
        lstLs.Text = ""
        modeSelect = True
        Me.ShowDialog()
        EnableForms() ' the dialog ends by hiding itself
        lstLs.Text = Trim(lstLs.Text)
        If Not lstLs.Text = "" And ex = "OK" Then
            If lstLs.SelectedIndex > -1 AndAlso CType(lstLs.SelectedItem, DataRowView).Item("Name").ToString.Trim = lstLs.Text Then
                ' Looks up _clsdbRep.Leitsymptome directly rather than the cached mdtLS.
                LSRow = _clsdbRep.Leitsymptome.FindByID(lstLs.SelectedValue)
            Else
                query = "Name = " & Tools.MakeFitForQueryP(lstLs.Text, False)
                Rows = _clsdbRep.Leitsymptome.Select(query)
                Select Case Rows.GetUpperBound(0)
                    Case -1
                        MsgBox(System.String.Format(GetLang("LSDoesNotExist", "Leitsymptom {0} existiert nicht!", "general"), lstLs.Text))
                        LSRow = Nothing
                    Case 0
                        LSRow = Rows(0)
                    Case Else
                        Throw New ApplicationException("Leitsymptom " & lstLs.Text & " doppelt!")
                End Select
            End If
        End If
    End Sub

    Private Sub frmAddLS_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Activated
        lstLs.Focus()
    End Sub

    Private Sub frmAddLS_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed

    End Sub

    ''' <summary>
    ''' A double click accepts the selection only while OK is enabled, so it can't end the dialog
    ''' during a rename.
    ''' </summary>
    Private Sub lstLS_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lstLs.MouseDoubleClick
        If btnOK.Enabled Then
            btnOK_Click(btnOK, New System.EventArgs())
        End If

    End Sub

    Private Sub lstLS_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles lstLs.KeyPress
        Dim KeyAscii As Integer = Asc(eventArgs.KeyChar)
        ' A key character with code 0 is swallowed.
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If

    End Sub
    ''' <summary>
    ''' Linear scan of the bound items for a matching ID. Returns the list index, or -1 when no item
    ''' has that ID.
    ''' </summary>
    Private Function findListItem(ByRef ID As Integer) As Integer
        Dim liIndex As Integer
        findListItem = -1
        For liIndex = 0 To lstLs.Items.Count - 1
            If CInt(CType(lstLs.Items(liIndex), DataRowView).Item("ID")) = ID Then
                findListItem = liIndex
                Exit For
            End If
        Next
    End Function

    Private Sub frmAddLS_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' A user close is cancelled and turned into Hide, so the instance and its data survive for
        ' the next AddLS or SelectLS.
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Me.Hide()
        End If
    End Sub

    Private Sub frmAddLS_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed

        On Error Resume Next
        ' Releases the cached table and view when the form is finally disposed.
        If Not mdtLS Is Nothing Then
            mdtLS.Dispose()
            mdvLS = Nothing
            mdtLS = Nothing
        End If
    End Sub

    Private Sub frmAddLS_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles Me.HelpRequested

    End Sub

    Private Sub frmAddLS_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown

    End Sub

    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        ' &H100 is the Win32 key-down message. Enter triggers the OK action while OK is enabled,
        ' and every other message goes to the base handler.
        If (m.Msg = &H100) AndAlso (m.WParam.ToInt32() = Keys.Enter) AndAlso btnOK.Enabled Then
            'Your Default Button's Action
            btnOK_Click(Nothing, Nothing)
        Else
            MyBase.WndProc(m)
        End If
    End Sub
End Class
