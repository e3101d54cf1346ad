Module hExtensions

    ''' <summary>
    ''' Undefined DateTime set to 1777.7.7 7:7:7.7.
    ''' </summary>
    Private ReadOnly DateTimeUndefined As DateTime = New DateTime(1777, 7, 7, 7, 7, 7, 7)

    ''' <summary>
    ''' If false: is not defined. If true: could be defined or not.
    ''' </summary>
    <Runtime.CompilerServices.Extension>
    Public Function IsDefined(DateTime As DateTime) As Boolean
        ' DateTime.Equals compares ticks only and ignores Kind. Any other value, including
        ' DateTime.MinValue, counts as defined.
        Return DateTime.Equals(DateTimeUndefined) = False
    End Function

    ''' <summary>
    ''' Sets the DateTime to the undefined value.
    ''' </summary>
    <Runtime.CompilerServices.Extension>
    Public Sub SetUndefined(ByRef DateTime As DateTime)
        ' ByRef lets the call overwrite the caller's variable.
        DateTime = DateTimeUndefined
    End Sub


End Module
