Public Class hEnums

    ''' <summary>
    ''' Return next enum value. For last returns first value.
    ''' Returns nothing if object is not in enum.
    ''' </summary>
    Public Shared Function GetNextEnum(EnumType As Type, Current As Object) As Object
        ' GetValues orders members by unsigned value, not by declaration, so stepping follows
        ' numeric order. Current must be a boxed value of EnumType; a plain Integer never matches
        ' and returns Nothing.
        Dim Enums As Object = [Enum].GetValues(EnumType)
        For I = 0 To Enums.Length - 1
            If Enums(I).Equals(Current) Then
                If I < Enums.Length - 1 Then
                    Return Enums(I + 1)
                Else
                    Return Enums(0)
                End If
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Return previous enum value. For first returns last value.
    ''' Returns nothing if object is not in enum.
    ''' </summary>
    Public Shared Function GetPrevEnum(EnumType As Type, Current As Object) As Object
        Dim Enums As Object = [Enum].GetValues(EnumType)
        For I = Enums.Length - 1 To 0 Step -1
            If Enums(I).Equals(Current) Then
                If I > 0 Then
                    Return Enums(I - 1)
                Else
                    Return Enums(Enums.Length - 1)
                End If
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Returns enum value which has given name. Or nothing.
    ''' </summary>
    Public Shared Function GetEnumFromName(EnumType As Type, Name As String, IgnoreCase As Boolean) As Object
        ' GetNames and GetValues share the same value order, so index N pairs each name with its
        ' value. A null Name matches nothing.
        Dim Names() As String = [Enum].GetNames(EnumType)
        For N = 0 To Names.Length - 1
            If IgnoreCase Then
                ' When names differ only by case, the first one in value order wins.
                If String.Equals(Names(N), Name, StringComparison.OrdinalIgnoreCase) Then
                    Return [Enum].GetValues(EnumType)(N)
                End If
            Else
                If String.Equals(Names(N), Name, StringComparison.Ordinal) Then
                    Return [Enum].GetValues(EnumType)(N)
                End If
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Return name of enum value. If value is a bit-field, lists all values. Returns an empty String when no match (e.g. flags=0).
    ''' </summary>
    Public Shared Function GetValueNames(EnumType As Type, BitField As Integer) As String
        'standard GetName() works correctly for individual values, both bit-fields and simple enum values
        Dim One As String = [Enum].GetName(EnumType, BitField)
        ' A value equal to a defined member, including a defined zero, returns that single name
        ' here.
        If One IsNot Nothing Then Return One

        'Find all matching bits in combined flag value and separate by spaces.
        Dim builder As New Text.StringBuilder(128)
        For Each number As Integer In [Enum].GetValues(EnumType)
            ' Composite members also match, and bits that no member covers are dropped. With A=1,
            ' B=2, C=4, the value 13 gives "A C". A zero member would match every value.
            If number <> 0 AndAlso (BitField And number) = number Then
                builder.Append([Enum].GetName(EnumType, number))
                builder.Append(" ")
            End If
        Next

        Return builder.ToString.TrimEnd
    End Function

End Class
