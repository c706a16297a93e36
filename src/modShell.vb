' Opens a document with the program associated with its file type through ShellExecute, using the
' desktop window as owner and C:\ as working directory. Results of 32 or below are failure codes:
' ShellExec maps each known one to a message and raises it as an error, while higher values are
' returned as the success result.
Option Explicit On
Imports System.Runtime.InteropServices
Module modShell
    Private Declare Function ShellExecute Lib "shell32.dll" Alias "ShellExecuteA" ( _
            ByVal hwnd As Integer, _
            ByVal lpszOp As String, _
            ByVal lpszFile As String, _
            ByVal lpszParams As String, _
            ByVal lpszDir As String, _
            ByVal FsShowCmd As Integer _
            ) As Integer

    Private Declare Function GetDesktopWindow Lib "user32" () As Integer

#Region "Constants"

    Private Const SW_SHOWNORMAL As Short = 1
    Private Const SE_ERR_FNF As Short = 2
    Private Const SE_ERR_PNF As Short = 3
    Private Const SE_ERR_ACCESSDENIED As Short = 5
    Private Const SE_ERR_OOM As Short = 8
    Private Const SE_ERR_DLLNOTFOUND As Short = 32
    Private Const SE_ERR_SHARE As Short = 26
    Private Const SE_ERR_ASSOCINCOMPLETE As Short = 27
    Private Const SE_ERR_DDETIMEOUT As Short = 28
    Private Const SE_ERR_DDEFAIL As Short = 29
    Private Const SE_ERR_DDEBUSY As Short = 30
    Private Const SE_ERR_NOASSOC As Short = 31
    Private Const ERROR_BAD_FORMAT As Short = 11

#End Region

    ' ***************************************************
    ' Start a document by the associated program
    ' ***************************************************
    'Kommentarkürzel: SE
    Public Function ShellExec(ByRef DocName As String) As Integer
        Dim lRetVal As Integer
        Dim strMsg As String

        ' Uses the "Open" verb with empty parameters and SW_SHOWNORMAL, so the started program
        ' shows its window in its normal size and position.
        lRetVal = ShellExecute(GetDesktopWindow(), "Open", DocName, "", "C:\", SW_SHOWNORMAL)
        Select Case lRetVal
            Case SE_ERR_FNF
                strMsg = "File not found"
            Case SE_ERR_PNF
                strMsg = "Path not found"
            Case SE_ERR_ACCESSDENIED
                strMsg = "Access denied"
            Case SE_ERR_OOM
                strMsg = "Out of memory"
            Case SE_ERR_DLLNOTFOUND
                strMsg = "DLL not found"
            Case SE_ERR_SHARE
                strMsg = "A sharing violation occurred"
            Case SE_ERR_ASSOCINCOMPLETE
                strMsg = "Incomplete or invalid file association"
            Case SE_ERR_DDETIMEOUT
                strMsg = "DDE Time out"
            Case SE_ERR_DDEFAIL
                strMsg = "DDE transaction failed"
            Case SE_ERR_DDEBUSY
                strMsg = "DDE busy"
            Case SE_ERR_NOASSOC
                strMsg = "No association for file extension"
            Case ERROR_BAD_FORMAT
                strMsg = "Invalid EXE file or error in EXE image"
            ' Codes that are not listed get a generic text with the number appended, so an unknown
            ' failure still carries its value.
            Case Else
                strMsg = "ShellExec Unknown error" & CStr(lRetVal)
        End Select

        ' Every result of 32 or below raises, listed or not. For example, 2 raises vbObjectError
        ' with "File not found", while 42 skips the raise and is returned to the caller.
        If lRetVal <= 32 Then Err.Raise(vbObjectError, "ShellExec", strMsg)

        ShellExec = lRetVal

    End Function

End Module
