' Supplies a fixed build label and a fixed UTC build timestamp built from a raw tick count.
Imports System.Resources
Imports System.Reflection
Module BuildTimeStampModule
    Public Const GetBuildInfo As String = "Release build: " & "2026-11-17"
    Public Function GetBuildTimestampUTC() As Date
        Return New Date(ticks:=639305068127164146)
    End Function
End Module
