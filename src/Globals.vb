''' <summary>
''' Values shared by the screens: the user the login let in, the rights and locations it read for
''' that user, the store paths, and the state that one reader job hands to the next.
''' </summary>
Public Module Globals
    Public g_UserName As String = ""
    Public g_UserId As Integer
    ' Parenthesised list of the user's location ids, e.g. (1,2), pasted after "in".
    Public g_LocId As String = ""
    Public g_OptionList As String = ""
    Public g_logString As String = ""
    Public g_AttLogsPath As String = ""
    Public g_DailyLogsPath As String = ""
    Public g_ReaderCount As Integer
    Public g_TaskComplete As Boolean
    Public g_input As String = ""
    Public g_Downloading As Boolean
End Module
