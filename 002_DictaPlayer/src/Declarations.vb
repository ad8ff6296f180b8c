''' <summary>
''' Windows message numbers the program handles.
''' </summary>
Friend Module Declarations
    ''' <summary>
    ''' Posted by MCI to the callback window when a command with the notify flag completes.
    ''' </summary>
    Public Const MM_MCINOTIFY As Integer = &H3B9
End Module
