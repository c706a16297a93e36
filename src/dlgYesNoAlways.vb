Option Strict Off
Option Explicit On
Friend Class dlgYesNoAlways
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Answer of the dialog. none (0) is the start value of the callers' variables, so it is
    ''' none of the answers they test for.
    ''' </summary>
    Friend Enum enumYesNoAlways
        none = 0
        yes = 1
        no
        alwaysyes
        alwaysno
        Cancel
    End Enum

    Private _Result As enumYesNoAlways

    Friend Function Alert(ByVal txtMessage As String) As enumYesNoAlways
        lblText.Text = txtMessage
        ' Closing the window without a button counts as Cancel.
        _Result = enumYesNoAlways.Cancel
        Me.ShowDialog()
        Return _Result
    End Function

    Friend Sub InitLang()
        ' The label holds the last question, which is not translated; it is set again by Alert.
        lblText.Text = ""
        Call modGlobal.InitLang(Me, 0)
    End Sub

    Private Sub btnYes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnYes.Click
        _Result = enumYesNoAlways.yes
        Me.Close()
    End Sub

    Private Sub btnNo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNo.Click
        _Result = enumYesNoAlways.no
        Me.Close()
    End Sub

    Private Sub btnAlwaysYes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAlwaysYes.Click
        _Result = enumYesNoAlways.alwaysyes
        Me.Close()
    End Sub

    Private Sub btnAlwaysNo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAlwaysNo.Click
        _Result = enumYesNoAlways.alwaysno
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        _Result = enumYesNoAlways.Cancel
        Me.Close()
    End Sub

End Class
