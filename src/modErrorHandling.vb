''' <summary>
''' Turns Win32 error codes and .NET exceptions into readable text and passes them on. GetErrorMsg
''' reads the system message table through FormatMessage. MakeErrText builds a report with the time,
''' source, gStatus, code location, version and stack, and recurses into inner exceptions.
''' HandleError and LinuxErr choose whether to show the error or rethrow it.
''' </summary>
Module modErrorHandling
    Public Declare Ansi Function FormatMessage Lib "kernel32" Alias "FormatMessageA" _
    (ByVal dwFlags As FormatMessageFlags, ByRef lpSource As Integer, _
    ByVal dwMessageId As Integer, ByVal dwLanguageId As Languages, _
    ByVal lpBuffer As String, ByVal nSize As Integer, ByRef Arguments As Integer) _
    As Integer
    Public Enum FormatMessageFlags As Integer
        FORMAT_MESSAGE_ALLOCATE_BUFFER = 256 '&H100
        FORMAT_MESSAGE_ARGUMENT_ARRAY = 8192 '&H2000
        FORMAT_MESSAGE_FROM_HMODULE = 2048 '&H800
        FORMAT_MESSAGE_FROM_STRING = 1024 '&H400
        FORMAT_MESSAGE_FROM_SYSTEM = 4096 '&H1000
        FORMAT_MESSAGE_IGNORE_INSERTS = 512 '&H200
        Zero = 0
        FORMAT_MESSAGE_MAX_WIDTH_MASK = 255 '&HFF
    End Enum
    Public Enum Languages As Short
        LANG_NEUTRAL = 0
        SUBLANG_DEFAULT = 1
    End Enum

    Public Function GetErrorMsg(ByVal dwErrCode As Integer) As String
        Static wLen As Integer
        Static sTxt As String
        ' The buffer is refilled with 256 spaces on each call to match nSize. FormatMessage
        ' returns the number of characters it wrote, so Left$ cuts off the padding.
        sTxt = Space(256)
        ' MAX_WIDTH_MASK makes the system ignore line breaks in the message text. IGNORE_INSERTS
        ' leaves %1-style placeholders as they are, since no arguments are passed.
        wLen =
        FormatMessage(
            FormatMessageFlags.FORMAT_MESSAGE_FROM_SYSTEM Or
            FormatMessageFlags.FORMAT_MESSAGE_IGNORE_INSERTS Or
            FormatMessageFlags.FORMAT_MESSAGE_MAX_WIDTH_MASK,
            0, dwErrCode, Languages.LANG_NEUTRAL, sTxt, 256, 0)
        If wLen > 0 Then
            GetErrorMsg = Left$(sTxt, wLen)
        Else
            GetErrorMsg = "Unknown error message"
        End If
    End Function
    Public Function MakeErrText(ByRef objError As ErrObject) As String
        'Handles exceptions occuring within the
        'same component or thread.
        MakeErrText = MakeErrText(objError.GetException())
    End Function
    Public Function MakeErrText(ByVal ex As Exception, Optional ByVal CodeLoc As String = "") As String
        Dim s As String
        s = "Application Error " & " at " & My.Computer.Clock.GmtTime.ToString _
          & vbCrLf & "Source: " & Convert.ToString(ex.Source) _
         & vbCrLf & " gstatus: " & gStatus _
          & vbCrLf & " CodeLoc: " & CodeLoc & " " & Convert.ToString(ex.TargetSite) _
           & vbCrLf & " Version: " & modGlobal.APPVersion() _
           & vbCrLf & ex.ToString & vbCrLf

        If Not ex.GetBaseException Is Nothing Then
            s &= "BaseException: " & ex.GetBaseException.Message & vbCrLf
        End If
        ' Each nesting level appends a full report, so a chain of three exceptions gives three
        ' headers.
        If Not ex.InnerException Is Nothing Then
            s &= "Inner exception: " & _
              MakeErrText(ex.InnerException, CodeLoc)
        End If
        MakeErrText = s
    End Function
    Public Sub HandleError(ByVal ex As System.Exception, ByVal CodeLoc As String)
        ' In debug mode the message is only shown and execution continues. Otherwise callers must
        ' catch the wrapping ApplicationException.
        If gDebug Then
            MsgBox(ex.Message)
        Else
            Throw New System.ApplicationException(CodeLoc & " Error!", ex)
        End If
    End Sub
    Public Sub LinuxErr(ByVal ex As System.Exception, ByVal CodeLoc As String)
        Dim text As String
        text = MakeErrText(ex, CodeLoc)
        Console.WriteLine("LinuxErr: " & text)
        Try
            ' A logging failure is swallowed so that the dialog still appears.
            My.Application.Log.WriteException(ex, TraceEventType.Error, text)
        Catch
        End Try

        ' Only Abort rethrows. Retry and Ignore both return normally.
        Select Case MessageBox.Show(text, "Error", MessageBoxButtons.AbortRetryIgnore)
            Case DialogResult.Abort
                Throw New System.ApplicationException(text, ex)
        End Select
    End Sub


End Module
