''' <summary>
''' Exposes a build label string and a fixed UTC build timestamp built from stored ticks.
''' </summary>
Module BuildTimeStampModule

Public Const GetBuildInfo As String = "Release build: 2026-11-30"

Public Function GetBuildTimestampUTC() As Date
    Return New Date(639316434426340726L)
End Function
End Module
