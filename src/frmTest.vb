''' <summary>
''' Both test buttons parse the input text into an array, arrange it with the routine the clicked
''' button selects, show the element count, and list the results one per line.
''' </summary>
Friend Class frmTest
	Inherits System.Windows.Forms.Form
	Private Sub cmdTest_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _cmdTest_1.Click, _cmdTest_0.Click
		'Test arrays
		
		Dim objButton As System.Windows.Forms.Button = eventSender
		
		Dim i As Integer
		Dim retStr() As String
		
		' The name's last digit picks the routine, so _cmdTest_1 gives 1.
		Dim cntr As Short = CShort(Strings.Right(objButton.Name, 1))

		txtOut.Text = ""
		
		'This to create a proper Array
		Dim arr() As String = CreateArrFromString(txtIn.Text, False, False)
		
		Select Case cntr
			Case 0
				retStr = ArrangeStringArr(arr)
			Case 1
				retStr = ArrangeStringArr2(arr)
			Case Else
				retStr = ArrangeStringArr2(arr)
		End Select
			
		
		MsgBox(UBound(retStr) - LBound(retStr) + 1)
		
		For i = LBound(retStr) To UBound(retStr)
			txtOut.Text = txtOut.text & retStr(i) & vbCrLf
		Next
		
		
	End Sub
End Class
