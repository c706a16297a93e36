''' <summary>
''' Modal text editor: Edit loads the text, shows the form, and on close compares the box with the
''' original. If the text changed, a Yes/No/Cancel prompt decides whether the edit or the original
''' is returned, and Cancel reopens the editor. Changed is set only when the prompt is answered Yes
''' or No.
''' </summary>
Public Class frmEdit

    Public Sub New()
        InitializeComponent()
    End Sub

    Friend Function Edit(ByVal sText As String, Optional ByVal Caption As String = "frmEdit", Optional ByRef Changed As Boolean = False) As String
        Dim bTest As Boolean = False
        txtEdit.Text = sText
        Dim sRet As String = ""
        Me.Text = Caption
        Dim iResult As MsgBoxResult
        Do
            bTest = False
            Me.ShowDialog()
            If Not sText.Equals(txtEdit.Text) Then
                iResult = MsgBox(GetLang("SaveChanges", "Änderungen speichern?", Me), MsgBoxStyle.YesNoCancel)
                If (iResult = MsgBoxResult.Yes) Then
                    sRet = txtEdit.Text
                    Changed = True
                ElseIf (iResult = MsgBoxResult.No) Then
                    sRet = sText
                    Changed = False
                ElseIf (iResult = MsgBoxResult.Cancel) Then
                    ' The dialog reopens with the edited text still in the box, and it is still
                    ' compared against the original sText.
                    bTest = True
                End If
            Else
                sRet = sText
            End If
        Loop While bTest
        Return sRet
    End Function

    Friend Sub InitLang()
        Call modGlobal.InitLang(Me, 0)
        Help.HelpNamespace = "Nordevel.Net.T." & If(Language(True) = "Deutsch", "", Language(True) & ".") & "chm"
    End Sub

    Private Sub mnuClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuClose.Click
        Me.Close()

    End Sub
End Class
