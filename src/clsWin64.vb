''' <summary>
''' Tells whether the program runs on a 64-bit operating system (start warning in frmMain).
''' </summary>
Public Class clsWin64

    Public Shared Function Is64Bit() As Boolean
        Return Environment.Is64BitOperatingSystem
    End Function

End Class
