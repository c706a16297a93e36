Option Strict Off
Option Explicit On
Friend Class frmInfo
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The top-level main window; set by frmMain_Load.
    ''' </summary>
    Friend _frmMain As frmMain
    ''' <summary>
    ''' True while frmMain_Load shows the dialog at the start; frmMain has then already called
    ''' InitLang, which blnTranslated records, so Load does not call it again.
    ''' </summary>
    Friend blnDontCallInitlang As Boolean
    ''' <summary>
    ''' True once this instance is translated; translating its texts again would store them as
    ''' the German ones, so Load translates only an instance that is not yet.
    ''' </summary>
    Private blnTranslated As Boolean

    Friend Sub InitLang()
        ' Name and version are not translated; the label is emptied so InitLang passes it over.
        lblVersion.Text = ""
        Call modGlobal.InitLang(Me, 0)
        lblVersion.Text = "Nordevel.Net.T" & vbNewLine & "Version " & APPVersion()
        blnTranslated = True
    End Sub

    Private Sub frmInfo_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Not blnTranslated Then InitLang()
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.Close()
    End Sub

End Class
