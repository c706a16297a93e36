' Shows the application's default file log below a centered label holding the log's path, and lets
' the user mail the log's tail. Load flushes the log writer, then opens the file with shared
' read-write access so the writer that still holds it open is not blocked, reads it all into the
' text box, and lays out the form. The send menu item copies the tail to the clipboard and opens a
' mail link asking the user to paste it.
Imports System.IO

Public Class frmLog

    Friend Sub InitLang()
        Call modGlobal.InitLang(Me, 0)
        ' German uses "Nordevel.Net.T.chm"; any other language X gives "Nordevel.Net.T.X.chm".
        Help.HelpNamespace = "Nordevel.Net.T." & IIf(Language(True) = "Deutsch", "", Language(True) & ".") & "chm"
    End Sub

    Private Sub frmLog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        gStatus = "frmLog_LoadStart"
        Dim fh As FileStream = Nothing
        '' Define our stream reader...
        Dim sr As StreamReader = Nothing
        Try
            ' Flushing first makes entries still buffered in the writer appear in the file read
            ' below.
            My.Application.Log.DefaultFileLogWriter.Flush()
            lblLogFileName.Text = My.Application.Log.DefaultFileLogWriter.FullLogFileName
            '' Open the file using a stream ...
            fh = New FileStream(lblLogFileName.Text, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)

            '' Text files can utilize the Default encoding for the user's machine...
            sr = New StreamReader(fh, System.Text.Encoding.Default)
            '' Use the "ReadToEnd" Method to read in the entire file...
            txtLog.Text = sr.ReadToEnd
            ' Called directly so the text box is positioned as soon as it is filled, without
            ' waiting for a resize event.
            Call frmLog_Resize(sender, e)
        Catch ex As Exception
            Throw New ApplicationException("frmLog_Load Error!", ex)
        Finally
            '' Flush the buffer and reset...
            If Not sr Is Nothing Then
                sr.Close()
                sr = Nothing
            End If
            If Not fh Is Nothing Then
                fh.Close()
                fh = Nothing
            End If

        End Try

    End Sub

    Private Sub frmLog_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' The box starts 10 pixels below the label and fills the rest of the client area; a label
        ' at Top 5 with Height 13 gives top 28 and height ClientHeight minus 28.
        txtLog.SetBounds(0, _
                       lblLogFileName.Top + lblLogFileName.Height + 10, _
                       Me.ClientRectangle.Width, _
                       Me.ClientRectangle.Height - (lblLogFileName.Top + lblLogFileName.Height + 10))
        lblLogFileName.Left = (Me.ClientRectangle.Width - lblLogFileName.Width) \ 2
    End Sub


    Private Sub mnuSend_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSend.Click

        Try
            Clipboard.Clear()
            ' Only the last 5000 characters are kept, so a 12000-character log yields characters
            ' 7001 to 12000.
            Dim s As String = IIf(Len(txtLog.Text) > 5000, Microsoft.VisualBasic.Right(txtLog.Text, 5000), txtLog.Text)
            Clipboard.SetText(s, TextDataFormat.Text)
            s = s.Replace(vbCr, "%0D")
            s = s.Replace(vbLf, "%0A")
            Dim mailToUrl As String = "mailto:author@mail.example" & "?subject=log nordevel" & APPVersion() & "&body=" _
                                 & GetLang("PleasePasteClipboard", "Bitte kopieren sie den Text aus der Zwischenablage in die Mail(Bearbeiten:Einfügen oder STRG+V)!", Me) & ""
            ' The mailto URL goes to the system's default mail handler, and its body carries only
            ' the localized request to paste from the clipboard.
            System.Diagnostics.Process.Start(mailToUrl)
        Catch ex As Exception
            Throw New ApplicationException("frmLog.mnuSend_Click error!", ex)
        End Try

    End Sub
End Class
