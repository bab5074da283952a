Module Module2
    Public Const HH_DISPLAY_TOPIC As Short = &H0
    Private Const HH_SET_WIN_TYPE As Short = &H4
    Private Const HH_GET_WIN_TYPE As Short = &H5
    Private Const HH_GET_WIN_HANDLE As Short = &H6
    Private Const HH_DISPLAY_TEXT_POPUP As Short = &HE  ' display string resource id or text 
    Private Const HH_HELP_CONTEXT As Short = &HF ' display mapped numeric value in dwData
    Private Const HH_TP_HELP_CONTEXTMENU As Short = &H10 ' text popup help, same as WinHelp HELP_CONTEXTMENU
    Private Const HH_TP_HELP_WM_HELP As Short = &H11 ' text popup help, same as WinHelp HELP_WM_HELP
    ''' <summary>
    ''' HtmlHelpA is the ANSI entry point, so pszFile is passed as an ANSI string; hwndCaller takes
    ''' the calling window's handle as an Integer.
    ''' </summary>
    Public Declare Function HtmlHelp Lib "hhctrl.ocx" Alias "HtmlHelpA" (ByVal hwndCaller As Integer, ByVal pszFile As String, ByVal uCommand As Integer, ByVal dwData As Integer) As Integer
End Module
