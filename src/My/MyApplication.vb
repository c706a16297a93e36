' Logs any uncaught exception, echoes the text to the console, then shows the exception chain in a
' dialog whose Abort button ends the program.
Namespace My
    Partial Class MyApplication

        Private Sub MyApplication_UnhandledException(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs) Handles Me.UnhandledException
            Dim innerExceptions As String = ""
            Dim caexception As Exception = e.Exception
            ' Collects each inner exception's text while walking down the chain, so afterwards
            ' caexception holds the innermost exception rather than e.Exception.
            While caexception.InnerException IsNot Nothing
                innerExceptions = innerExceptions + vbCrLf + caexception.InnerException.ToString
                caexception = caexception.InnerException
            End While
            Dim errtext As String = modErrorHandling.MakeErrText(caexception, "")
            My.Application.Log.WriteException(e.Exception, TraceEventType.Critical, errtext)
            Console.WriteLine(errtext)
            ' Flushes the log before the modal dialog blocks.
            My.Application.Log.DefaultFileLogWriter.Flush()
            Dim answer As DialogResult = MessageBox.Show("Error: " + e.Exception.ToString + vbCrLf + "InnerException:" + innerExceptions, "Error!", MessageBoxButtons.AbortRetryIgnore, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly, False)
            ' Only Abort ends the application; Retry and Ignore both keep it running.
            If answer = Windows.Forms.DialogResult.Abort Then
                e.ExitApplication = True
            Else
                e.ExitApplication = False
            End If
        End Sub
    End Class
End Namespace
