Public Class hWin32

    ''' <summary>
    ''' The system's message for a Win32 error code, e.g. 2 gives the text for a file not found.
    ''' </summary>
    Public Shared Function GetErrorMessage(Code As Long) As String
        Return New ComponentModel.Win32Exception(CInt(Code)).Message
    End Function

End Class
