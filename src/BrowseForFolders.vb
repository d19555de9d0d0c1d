''' <summary>
''' Shows a folder picker and returns the chosen folder path, or an empty string when the user does
''' not confirm. ShowFolderDlg does this with the .NET FolderBrowserDialog. The dialog is rooted at
''' the Desktop, preselects the given default path when one is supplied, and hides the new-folder
''' button. The module also declares native shell, memory and messaging functions with their
''' constants, and a callback that asks a native browse dialog to select the module-level default
''' path once that dialog reports it is initialized.
''' </summary>
Module BrowseForFolders

    ''' <summary>
    ''' These bind to the ANSI variants of the native functions, and handles and pointers are passed
    ''' as 32-bit Integer values.
    ''' </summary>
    Private Declare Function SHBrowseForFolder Lib "shell32.dll" Alias "SHBrowseForFolderA" (ByRef lpBrowseInfo As tagBROWSEINFO) As Integer
    Private Declare Function SHGetPathFromIDList Lib "shell32.dll" Alias "SHGetPathFromIDListA" (ByVal pidl As Integer, ByVal pszPath As String) As Integer
    Private Declare Sub CoTaskMemFree Lib "ole32.dll" (ByVal pv As Integer)
    Private Declare Function SendMessage Lib "user32" Alias "SendMessageA" (ByVal hWnd As Integer, ByVal wMsg As Integer, ByVal wParam As Integer, ByRef lParam As Object) As Integer 'switched from long to int
    Private Declare Sub MoveMemory Lib "kernel32" Alias "RtlMoveMemory" (ByRef pDest As Object, ByRef pSource As Object, ByVal dwLength As Integer)
    Private Declare Function LocalAlloc Lib "kernel32" (ByVal uFlags As Integer, ByVal uBytes As Integer) As Integer
    Private Declare Function LocalFree Lib "kernel32" (ByVal hMem As Integer) As Integer
    'changed from long to int
    Private Const CSIDL_DESKTOP As Integer = 0
    Private Const CSIDL_PROGRAMS As Integer = 2
    Private Const CSIDL_CONTROLS As Integer = 3
    Private Const CSIDL_PRINTERS As Integer = 4
    Private Const CSIDL_PERSONAL As Integer = 5
    Private Const CSIDL_FAVORITES As Integer = 6
    Private Const CSIDL_STARTUP As Integer = 7
    Private Const CSIDL_RECENT As Integer = 8
    Private Const CSIDL_SENDTO As Integer = 9
    Private Const CSIDL_BITBUCKET As Integer = 10
    Private Const CSIDL_STARTMENU As Integer = 11
    Private Const CSIDL_DESKTOPDIRECTORY As Integer = 16
    Private Const CSIDL_DRIVES As Integer = 17
    Private Const CSIDL_NETWORK As Integer = 18
    Private Const CSIDL_NETHOOD As Integer = 19
    Private Const CSIDL_FONTS As Integer = 20
    Private Const CSIDL_TEMPLATES As Integer = 21
    Private Const MAX_PATH As Short = 260
    Private Const WM_USER As Integer = &H400
    Private Const BFFM_INITIALIZED As Short = 1
    Private Const BFFM_SETSTATUSTEXTA As Integer = (WM_USER + 100)
    Private Const BFFM_ENABLEOK As Integer = (WM_USER + 101)
    Private Const BFFM_SETSELECTIONA As Integer = (WM_USER + 102)
    Private Const LMEM_FIXED As Integer = &H0
    Private Const LMEM_ZEROINIT As Integer = &H40
    Private Const LPTR As Boolean = (LMEM_FIXED Or LMEM_ZEROINIT)
    Public Enum BrowseInfoFlags
        BIF_RETURNONLYFSDIRS = &H1
        BIF_DONTGOBELOWDOMAIN = &H2
        BIF_STATUSTEXT = &H4
        BIF_RETURNFSANCESTORS = &H8
        BIF_EDITBOX = &H10
        BIF_VALIDATE = &H20
        BIF_BROWSEFORCOMPUTER = &H1000
        BIF_BROWSEFORPRINTER = &H2000
        BIF_BROWSEINCLUDEFILES = &H4000
    End Enum

    ''' <summary>
    ''' Field order mirrors the Win32 BROWSEINFO layout that SHBrowseForFolder reads by reference,
    ''' so reordering or retyping fields would misalign what the native call sees.
    ''' </summary>
    Private Structure tagBROWSEINFO
        Dim hOwner As Integer
        Dim pidlRoot As Integer
        Dim pszDisplayName As String
        Dim lpszTitle As String
        Dim ulFlags As Integer
        Dim lpfn As Integer
        Dim lParam As String
        Dim iImage As Integer
    End Structure

    ''' <summary>
    ''' This module-level path is shared by every call, and CallbackProc reads it when the native
    ''' dialog initializes.
    ''' </summary>
    Dim mstrDefaultPath As String

    Private Function CallbackProc(ByVal hWnd As Integer, ByVal uMsg As Integer, ByVal lParam As Integer, ByVal lpData As Integer) As Integer
        Select Case uMsg
            ' Only the initialization message is handled, and every other message falls through so
            ' the function returns its default value of 0. Passing wParam 1 marks lParam as a path
            ' string rather than an item ID list.
            Case BFFM_INITIALIZED
                ' Set the default path on initalization of the browse dialog
                SendMessage(hWnd, BFFM_SETSELECTIONA, 1, mstrDefaultPath) 'data type should always match
        End Select
    End Function

    ''' <summary>
    ''' The value passed in is returned unchanged.
    ''' </summary>
    Private Function FARPROC(ByRef pfn As Integer) As Integer
        FARPROC = pfn
    End Function

    Public Function ShowFolderDlg(hOwner As Integer, strPrompt As String, strDefaultPath As String, lngFlag As BrowseInfoFlags) As String
        Dim objFolderDlg As New FolderBrowserDialog

        objFolderDlg.Description = strPrompt
        objFolderDlg.RootFolder = Environment.SpecialFolder.Desktop
        ' An empty default skips preselection, so the dialog opens at its Desktop root.
        If strDefaultPath <> "" Then objFolderDlg.SelectedPath = strDefaultPath
        objFolderDlg.ShowNewFolderButton = False
        ' Any result other than OK, such as Cancel, yields an empty string.
        If objFolderDlg.ShowDialog = DialogResult.OK Then
            Return objFolderDlg.SelectedPath
        Else
            ShowFolderDlg = ""
        End If
    End Function

End Module
