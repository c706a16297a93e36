' Wraps Windows API calls for the rest of the program. GetSpecialFolder asks SHGetFolderPath for
' the path of a CSIDLS folder, folding the create and don't-verify options into the folder id and
' trimming the filled buffer at its first null. GetLastErrMsg turns the last recorded Win32 error
' code into text through GetErrorMsg. SendMessage is exposed as a plain declaration for callers to
' use directly.
Option Explicit On

Imports System.Runtime.InteropServices

Module modAPI

    ' Used by SHGetFolderPath ANSI
    Private Declare Ansi Function SHGetFolderPath Lib "shfolder" Alias "SHGetFolderPathA" _
    (ByVal hWndOwner As Integer, _
     ByVal Folder As Integer, _
     ByVal hToken As Integer, _
     ByVal Flags As Integer, _
     ByVal strPath As String) As Integer

    ' Error codes of SHGetFolderPath
    Private Const S_OK As Integer = 0
    Private Const S_FALSE As Integer = 1
    Private Const E_INVALIDARG As Integer = &H80070057

    ' CSIDL definitions
    Enum CSIDLS As Integer
        CSIDL_DESKTOP = &H0
        CSIDL_INTERNET = &H1
        CSIDL_PROGRAMS = &H2
        CSIDL_CONTROLS = &H3
        CSIDL_PRINTERS = &H4
        CSIDL_PERSONAL = &H5
        CSIDL_FAVORITES = &H6
        CSIDL_STARTUP = &H7
        CSIDL_RECENT = &H8
        CSIDL_SENDTO = &H9
        CSIDL_BITBUCKET = &HA
        CSIDL_STARTMENU = &HB
        CSIDL_MYMUSIC = &HD
        CSIDL_MYVIDEO = &HE
        CSIDL_DESKTOPDIRECTORY = &H10
        CSIDL_DRIVES = &H11
        CSIDL_NETWORK = &H12
        CSIDL_NETHOOD = &H13
        CSIDL_FONTS = &H14
        CSIDL_TEMPLATES = &H15
        CSIDL_COMMON_STARTMENU = &H16
        CSIDL_COMMON_PROGRAMS = &H17
        CSIDL_COMMON_STARTUP = &H18
        CSIDL_COMMON_DESKTOPDIRECTORY = &H19
        CSIDL_APPDATA = &H1A
        CSIDL_PRINTHOOD = &H1B
        CSIDL_LOCAL_APPDATA = &H1C
        CSIDL_COMMON_FAVORITES = &H1F
        CSIDL_INTERNET_CACHE = &H20
        CSIDL_COOKIES = &H21
        CSIDL_HISTORY = &H22
        CSIDL_COMMON_APPDATA = &H23
        CSIDL_WINDOWS = &H24
        CSIDL_SYSTEM = &H25
        CSIDL_PROGRAM_FILES = &H26
        CSIDL_MYPICTURES = &H27
        CSIDL_PROFILE = &H28
        CSIDL_SYSTEMX86 = &H29
        CSIDL_PROGRAM_FILES_COMMON = &H2B
        CSIDL_COMMON_TEMPLATES = &H2D
        CSIDL_COMMON_DOCUMENTS = &H2E
        CSIDL_COMMON_ADMINTOOLS = &H2F
        CSIDL_ADMINTOOLS = &H30
    End Enum

    ' Addtional SHGetFolderPath flags
    Private Const CSIDL_FLAG_DONT_VERIFY As Integer = &H4000
    Private Const CSIDL_FLAG_CREATE As Integer = &H8000
    Private Const CSIDL_FLAG_MASK As Integer = &HFF00

    ' SHGetFolderPath values
    Private Const SHGFP_TYPE_CURRENT As Integer = &H0
    Private Const SHGFP_TYPE_DEFAULT As Integer = &H1
    Private Const MAX_PATH As Integer = 260

    ' ***************************************************
    ' GetSpecialFolder
    ' ***************************************************
    'Kommentarkürzel: GSPF
    Public Function GetSpecialFolder(ByVal CSIDL As CSIDLS, _
               Optional ByVal Create As Boolean = False, _
               Optional ByVal Verify As Boolean = False) As String

        Dim strPath As String
        Dim result As Integer
        Dim lngCSIDL As Integer

        GetSpecialFolder = Nothing

        ' Preallocates MAX_PATH spaces as the buffer the ANSI call writes its null-terminated path
        ' into, so that a full-length path fits.
        strPath = Space(MAX_PATH)
        lngCSIDL = CInt(CSIDL)

        ' Create adds CSIDL_FLAG_CREATE so the shell makes the folder if it is absent. Leaving
        ' Verify False adds CSIDL_FLAG_DONT_VERIFY, so no existence check is done. Example:
        ' CSIDL_APPDATA &H1A with the default options becomes &H1A Or &H4000 = &H401A.
        If Create Then lngCSIDL = lngCSIDL Or CSIDL_FLAG_CREATE
        If Not Verify Then lngCSIDL = lngCSIDL Or CSIDL_FLAG_DONT_VERIFY

        ' Owner window and token are 0, and the flags argument 0 is SHGFP_TYPE_CURRENT, which asks
        ' for the folder's current path.
        result = SHGetFolderPath(0, lngCSIDL, 0, 0, strPath)

        ' S_FALSE and E_INVALIDARG both give an empty string, while any other result keeps the
        ' Nothing set above, so callers must handle both outcomes.
        Select Case result
            Case S_OK
                ' Keeps the text before the first null, dropping the terminator and the trailing
                ' padding spaces.
                GetSpecialFolder = Left(strPath, InStr(1, strPath, vbNullChar) - 1)
            Case S_FALSE
                GetSpecialFolder = ""
            Case E_INVALIDARG
                GetSpecialFolder = ""
        End Select

    End Function

    ' ***************************************************
    ' API-Request for Last Error Message
    ' API-Request LastError: Return Error As Long
    ' ***************************************************
    'Kommentarkürzel: GLEM
    Declare Function GetLastError Lib "kernel32" () As Integer
    Public Function GetLastErrMsg() As String

        ' Marshal.GetLastWin32Error reads the code saved after the last platform-invoke call that
        ' recorded its error, rather than calling the GetLastError declaration above.
        Dim lLastError As Integer = Marshal.GetLastWin32Error()
        Dim MsgTx As String = GetErrorMsg(lLastError)

        GetLastErrMsg = MsgTx
    End Function

    ' ***************************************************
    ' SendMessage
    ' ***************************************************
    'Kommentarkürzel: SM
    Public Declare Function SendMessage Lib "user32" Alias "SendMessageA" (ByVal hwnd As IntPtr, ByVal wMsg As Int32, ByVal wParam As Int32, ByVal lParam As Int32) As Int32



End Module
