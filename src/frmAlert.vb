' Modal conflict prompt: Alert shows a message, widens the form or shifts the label so the text
' fits, and returns the user's choice as an ExitCodes value. The button handler stores the choice
' one below its enum value, and Alert adds one back on return.
Option Strict Off
Option Explicit On
Friend Class frmAlert
    Inherits System.Windows.Forms.Form
    Private Exitcode As ExitCodes

    Friend Enum ExitCodes
        undefined = 0
        zusammenfuehren = 1
        Ersetzen
        umbenennen
        ueberspringen
        abbrechen
        immerzusammenfuehren
        immerersetzen
        immerumbenennen
        immerueberspringen
        immerabbrechen

    End Enum

    Friend Function Alert(ByRef txtMessage As String) As ExitCodes
        lbltxt.Text = txtMessage
        If (lbltxt.Location.X + lbltxt.Width) > Me.Width Then
            If lbltxt.Width > Me.Width Then Me.Width = lbltxt.Width
            lbltxt.Left = Me.Width - lbltxt.Width
        End If

        ' Stored as 4 and returned as 5 (abbrechen), so closing the window without pressing a
        ' button counts as cancel.
        Exitcode = CType(ExitCodes.abbrechen - 1, ExitCodes)
        Me.ShowDialog()
        Return CType(Exitcode + 1, ExitCodes)

    End Function

    Friend Sub InitLang()
        Call modGlobal.InitLang(Me, 0)
    End Sub

    Private Sub btnSel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _btnSel_4.Click, _btnSel_3.Click, _btnSel_2.Click, _btnSel_1.Click, _btnSel_0.Click

        ' A checked repeat box adds 5: Tag 1 with the box checked gives 6, which is returned as 7
        ' (immerersetzen).
        Exitcode = CType(CInt(CType(eventSender, System.Windows.Forms.Button).Tag) + 5 * chkRepeat.CheckState, ExitCodes)
        If Exitcode + 1 = 5 Or Exitcode + 1 = 10 Then
            If MsgBox(GetLang("ReallyCancel", "Wirklich abbrechen?", Me), MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                Me.Close()
            End If
        Else
            Me.Close()
        End If

    End Sub

End Class
