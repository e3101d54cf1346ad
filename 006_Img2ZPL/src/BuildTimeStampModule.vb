Module BuildTimeStampModule
    ' ********************************
    ' * PLEASE LEAVE HERE FOR VERSION CHECK *
    ' ********************************
    Public Function GetBuildTimestampUTC() As DateTime
        ' Ticks value; the returned Kind is Unspecified, not Utc.
        Return New DateTime(639295651781637189L)
    End Function
    ''' <summary>
    ''' Const is copied into callers when they compile.
    ''' </summary>
    Public Const GetBuildInfo As String = "Release build: 2026-11-06"
    ' ********************************
    ' * PLEASE LEAVE HERE FOR VERSION CHECK *
    ' ********************************

End Module
