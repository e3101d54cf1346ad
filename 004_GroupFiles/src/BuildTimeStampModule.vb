''' <summary>
''' Exposes a fixed build label string and a build timestamp rebuilt from a hard-coded tick count.
''' </summary>
Module BuildTimeStampModule

    Public Const GetBuildInfo As String = "Release build: 2026-10-26"

    Public Function GetBuildTimestampUTC() As DateTime

        Return New DateTime(639286319364553603L)

    End Function

End Module
