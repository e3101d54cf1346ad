''' <summary>
''' Returns a fixed build timestamp built from a tick count, and a constant build-info string.
''' </summary>
Module BuildTimeStampModule
    Public Function GetBuildTimestampUTC() As Date
        Return New DateTime(639311428631266238)
    End Function
    Public Const GetBuildInfo = "Release build: 2.0.0.354 - 2026-11-24"
End Module
