Option Strict Off
Option Explicit On
''' <summary>
''' Licence dialog at first start. Accepting returns DialogResult.Yes; declining or closing the
''' window returns DialogResult.No, and the caller then closes the program.
''' </summary>
Friend Class frmLicense
    Inherits System.Windows.Forms.Form

    Private Sub frmLicense_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Only the accept button gives Yes; any other way of closing counts as declined.
        If Me.DialogResult <> Windows.Forms.DialogResult.Yes Then Me.DialogResult = Windows.Forms.DialogResult.No
    End Sub

End Class
