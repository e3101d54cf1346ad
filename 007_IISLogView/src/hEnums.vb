Imports System.Resources
Imports System.Resources.ResourceReader
Imports System.Text
Imports System.Runtime.InteropServices


''' <summary>
''' Provides routines to obtain textual descriptions for Enumerations
''' </summary>
Public Class hEnums

    ''' <summary>
    ''' Cycles forward through a enum type finding the next value
    ''' </summary>
    ''' <param name="EnumType">The enum type to cycle through</param>
    ''' <param name="Current">The current value</param>
    ''' <returns>The next value</returns>
    Public Shared Function GetNextEnum(ByVal EnumType As Type, ByVal Current As Object) As Object
        ' GetValues sorts by value, so stepping follows numeric order and wraps from the last
        ' value to the first.
        Dim EnumValues As Object = [Enum].GetValues(EnumType)
        For Count As Integer = 0 To EnumValues.Length - 1
            ' Equals matches only a value of the enum type itself, so a plain Integer for Current
            ' is never found.
            If EnumValues(Count).Equals(Current) Then
                If Count < EnumValues.Length - 1 Then Return EnumValues(Count + 1) Else Return EnumValues(0)
            End If
        Next
        ' Nothing is returned when Current is not a member.
        Return Nothing
    End Function

    ''' <summary>
    ''' Cycles backwards through a enum type finding the previous value
    ''' </summary>
    ''' <param name="EnumType">The enum type to cycle through</param>
    ''' <param name="Current">The current value</param>
    ''' <returns>The value before</returns>
    Public Shared Function GetPrevEnum(ByVal EnumType As Type, ByVal Current As Object) As Object
        Dim EnumValues As Object = [Enum].GetValues(EnumType)
        For Count As Integer = EnumValues.Length - 1 To 0 Step -1
            If EnumValues(Count).Equals(Current) Then
                If Count > 0 Then Return EnumValues(Count - 1) Else Return EnumValues(EnumValues.Length - 1)
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Finds the enum value associated with the given name
    ''' </summary>
    ''' <param name="EnumType">Enum type to search</param>
    ''' <param name="Name">Name to look for</param>
    ''' <param name="IgnoreCase">Ignore the case when comparing</param>
    ''' <returns>The enum value associated with the name or nothing if not found</returns>
    Public Shared Function GetEnumFromName(ByVal EnumType As Type, ByVal Name As String, ByVal IgnoreCase As Boolean) As Object
        Dim Names() As String = [Enum].GetNames(EnumType)
        For Count As Integer = 0 To Names.Length - 1
            If IgnoreCase Then
                If String.Equals(Names(Count), Name, StringComparison.OrdinalIgnoreCase) Then
                    ' GetNames and GetValues share the same order, so the name's index selects its
                    ' value.
                    Return [Enum].GetValues(EnumType)(Count)
                End If
            Else
                If String.Equals(Names(Count), Name, StringComparison.Ordinal) Then
                    Return [Enum].GetValues(EnumType)(Count)
                End If
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Return a list of value names contained inside a specified bit field
    ''' </summary>
    ''' <param name="EnumType">The enumerated type to evaluate</param>
    ''' <param name="BitField">The bit field to check</param>
    ''' <returns>The list of values as a string</returns>
    ''' <remarks>E.G  ShowPopup SpecialStyles.Embossed Or SpecialStyles.Engraved
    ''' would return Embossed Engraved </remarks>
    Public Shared Function GetValueNames(ByVal EnumType As Type, ByVal BitField As Integer) As String

        ' An exact match, such as a named combination or zero, is returned alone before any bits
        ' are split.
        Dim nm As String = [Enum].GetName(EnumType, BitField)
        If nm IsNot Nothing Then Return nm
        Dim sb = New StringBuilder(128)
        For Each b As Integer In [Enum].GetValues(EnumType)
            ' A member whose value is zero would pass this test and is skipped; a named
            ' combination whose bits are all set passes. With A=1, B=2 and AB=3, a field of 7
            ' yields "A B AB".
            If b <> 0 AndAlso (BitField And b) = b Then
                sb.Append([Enum].GetName(EnumType, b))
                sb.Append(" ")
            End If
        Next
        ' An empty string results when no member matches.
        Return sb.ToString().TrimEnd()
    End Function

End Class
