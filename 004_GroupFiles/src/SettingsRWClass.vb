' Converts a settings object's public properties to and from name/value text using reflection. On
' the write side, GetPropertiesInfo reads each property's value and its Category and Description
' attribute arguments into PropertiesInfoClass rows, and GetFormattedInfo optionally sorts those
' rows and lays them out as "name:value" followed by the description in an aligned column. On the
' read side, SetSettingsFromCMDArgs splits each argument on its first colon. It then assigns the
' value to a case-insensitively matched property, or calls a method named after the property with
' "Add" appended for list properties. Errors are collected as text instead of being thrown.
Imports System.ComponentModel
Imports System.Reflection
Imports System.Text

Public Class SettingsRWClass

    ''' <summary>
    ''' Also used as the terminator of category headers; SetValue splits input on the same literal
    ''' colon.
    ''' </summary>
    Const PropNameValueSeparator As Char = ":"c

#Region "Write"

    ' Returns a list that merges the PropertyName, the Value and the Category.
    Public Shared Function GetPropertiesInfo(Settings As Object) _
      As List(Of PropertiesInfoClass)

        Dim PropertiesInfo As New List(Of PropertiesInfoClass)

        For Each PI In Settings.GetType.GetProperties

            ' A property holding Nothing still produces a row, with empty strings and
            ' TypeEnum.Nothing, rather than being skipped.
            If PI.GetValue(Settings) Is Nothing Then
                PropertiesInfo.Add(New PropertiesInfoClass())
                Continue For
            End If

            Dim Category As String = String.Empty
            Dim Description As String = String.Empty

            ' Only constructor arguments are read; several arguments are joined with newlines, so
            ' Category("General") yields just "General".
            For Each ca In PI.CustomAttributes
                If ca.AttributeType Is GetType(CategoryAttribute) Then
                    For i = 0 To ca.ConstructorArguments.Count - 1
                        Category &= ca.ConstructorArguments(i).Value.ToString
                        If i < ca.ConstructorArguments.Count - 1 Then
                            Category &= vbNewLine
                        End If
                    Next
                ElseIf ca.AttributeType Is GetType(DescriptionAttribute) Then
                    For i = 0 To ca.ConstructorArguments.Count - 1
                        Description &= ca.ConstructorArguments(i).Value.ToString
                        If i < ca.ConstructorArguments.Count - 1 Then
                            Description &= vbNewLine
                        End If
                    Next
                End If
            Next

            ' The choice uses the runtime type of the value, not the declared property type. Each
            ' element becomes its own List row sharing name, category and description, so a
            ' three-item list yields three rows.
            If IsListOrArray(PI.GetValue(Settings).GetType()) Then

                Dim Items As IEnumerable = CType(PI.GetValue(Settings), IEnumerable)

                For Each v In Items
                    PropertiesInfo.Add(New PropertiesInfoClass _
                                           With {.PropertyName = PI.Name,
                                                 .PropertyType = TypeEnum.List,
                                                 .PropertyValue = v.ToString,
                                                 .CategoryName = Category,
                                                 .Description = Description})
                Next

            Else
                PropertiesInfo.Add(New PropertiesInfoClass _
                                       With {.PropertyName = PI.Name,
                                             .PropertyType = TypeEnum.Single,
                                             .PropertyValue = PI.GetValue(Settings).ToString,
                                             .CategoryName = Category,
                                             .Description = Description})

            End If

        Next

        Return PropertiesInfo

    End Function

    ' Checks if a list or array is passed.
    Private Shared Function IsListOrArray(Type As Type) As Boolean

        ' String implements IEnumerable(Of Char), so it is excluded here to keep strings as single
        ' values instead of one row per character.
        If Type Is GetType(String) Then Return False

        Return GetType(IEnumerable).IsAssignableFrom(Type)

    End Function

    Private Shared Sub SplitInTwo(Input As String,
                                  SplitOn As String,
                                  ByRef First As String,
                                  ByRef Second As String)

        ' When the separator is absent, Second is left untouched, so callers that pass Nothing get
        ' Nothing back. For example, "Verbose" gives "Verbose" and Nothing, while "Path:C:\x"
        ' gives "Path" and "C:\x", because only the first occurrence splits.
        Dim Index As Integer = Input.IndexOf(SplitOn)

        If Index < 0 Then
            First = Input
            Exit Sub
        End If

        First = Input.Substring(0, Index)
        Second = Input.Substring(Index + SplitOn.Length)

    End Sub

    ' Returns a formatted text with the property names, the values and a description.
    Public Shared Function GetFormattedInfo(PIs As List(Of PropertiesInfoClass),
                                            SortDescription As Boolean,
                                            SortCategory As Boolean) As String

        ' The lists are sorted in place, so the caller's list is reordered. Because the category
        ' sort breaks ties by previous position, sorting by description first leaves rows within
        ' each category in description order.
        If SortDescription Then
            PropertiesInfoClass.SortByDescription(PIs)
        End If
        If SortCategory Then
            PropertiesInfoClass.SortByCategoryName(PIs)
        End If

        ' This column width is the longest "name:value" length and ignores any surrounding quotes.
        Dim firstTabStop As Integer = PropertiesInfoClass.GetLongestNameAndValue(PIs)

        Dim FormattedText As New StringBuilder(512)
        ' Five spaces is an unlikely category name, so the first row normally emits a header.
        Dim LastCategory As String = "     "

        For Each PI In PIs

            ' A header is written only when the category differs from the previous row, so
            ' grouping depends on rows arriving sorted by category.
            If PI.CategoryName <> LastCategory Then
                LastCategory = PI.CategoryName
                FormattedText.AppendLine()
                FormattedText.Append("   ")
                FormattedText.Append(PI.CategoryName.TrimEnd("."c))
                FormattedText.Append(PropNameValueSeparator)
                FormattedText.AppendLine()
            End If

            ' A value containing a space wraps the whole "name:value" in quotes, matching the form
            ' of a single command-line token.
            If PI.PropertyValue.Contains(" ") Then FormattedText.Append(""""c)
            FormattedText.Append(PI.PropertyName)
            FormattedText.Append(PropNameValueSeparator)
            FormattedText.Append(PI.PropertyValue)
            If PI.PropertyValue.Contains(" ") Then FormattedText.Append(""""c)

            ' The loop runs firstTabStop − length + 4 times. With a longest entry of 20 and a row
            ' of 12, it appends 12 spaces, so the description starts at column 24, four past the
            ' widest entry. Quoted rows shift two further right.
            For i = -3 To firstTabStop - PI.NameAndValueLength()
                FormattedText.Append(" "c)
            Next

            FormattedText.Append(PI.Description)

            FormattedText.AppendLine()
        Next

        Return FormattedText.ToString

    End Function

    ' This class stores info belonging to each property.
    Public Class PropertiesInfoClass

        Public PropertyName As String = String.Empty
        Public PropertyType As TypeEnum = TypeEnum.Nothing
        Public PropertyValue As String = String.Empty
        Public CategoryName As String = String.Empty
        Public Description As String = String.Empty
        ''' <summary>
        ''' Holds the row's position before sorting and is used as the tie-breaker, because
        ''' List.Sort is not stable on its own.
        ''' </summary>
        Public SortIndex As Integer = 0

        Public Sub New(PropertyName As String,
                       PropertyType As TypeEnum,
                       PropertyValue As String,
                       CategoryName As String,
                       Description As String)

            Me.PropertyName = PropertyName
            Me.PropertyType = PropertyType
            Me.PropertyValue = PropertyValue
            Me.CategoryName = CategoryName
            Me.Description = Description

        End Sub

        Public Sub New() : End Sub

        Public Function NameAndValueLength() As Integer

            ' The extra 1 counts the separator between name and value.
            Return PropertyName.Length + PropertyValue.Length + 1

        End Function

        ' Sort to get the properties in the right categories with the same order each time.

        Public Shared Sub SortByCategoryName(ByRef PIs As List(Of PropertiesInfoClass))

            ' Numbering the current positions first makes rows with equal category names keep
            ' their existing relative order.
            For i = 0 To PIs.Count - 1
                PIs(i).SortIndex = i
            Next

            PIs.Sort(AddressOf SortByCategoryName)

        End Sub

        Private Shared Function SortByCategoryName(First As PropertiesInfoClass,
                                                   Second As PropertiesInfoClass) As Integer

            ' String.Compare here is culture-sensitive and case-sensitive.
            Dim Compare As Integer = String.Compare(First.CategoryName, Second.CategoryName)

            If Compare = 0 Then
                Return First.SortIndex.CompareTo(Second.SortIndex)
            End If

            Return Compare

        End Function

        Public Shared Sub SortByDescription(ByRef PIs As List(Of PropertiesInfoClass))

            For i = 0 To PIs.Count - 1
                PIs(i).SortIndex = i
            Next

            PIs.Sort(AddressOf SortByDescription)

        End Sub

        Private Shared Function SortByDescription(First As PropertiesInfoClass,
                                                  Second As PropertiesInfoClass) As Integer

            Dim Compare As Integer = String.Compare(First.Description, Second.Description)

            If Compare = 0 Then
                Return First.SortIndex.CompareTo(Second.SortIndex)
            End If

            Return Compare

        End Function

        ''' <summary>
        ''' Uses the same formula as NameAndValueLength and returns 0 for an empty list.
        ''' </summary>
        Public Shared Function GetLongestNameAndValue(PIs As List(Of PropertiesInfoClass)) As Integer

            Dim Length As Integer = 0

            For Each PI In PIs
                Dim x As Integer = PI.PropertyName.Length + PI.PropertyValue.Length + 1
                If x > Length Then Length = x
            Next

            Return Length

        End Function

    End Class

    Public Enum TypeEnum
        [Nothing] = 0
        List = 1
        [Single] = 2
    End Enum

#End Region

#Region "Read"

    ''' <summary>
    ''' Expects one argument in the form "name" or "name:value".
    ''' </summary>
    Private Shared Sub SetValue(ByRef Settings As Object, PropertyNameAndValue As String)

        Dim PropertyName As String = Nothing
        Dim PropertyValue As String = Nothing

        SplitInTwo(PropertyNameAndValue, ":", PropertyName, PropertyValue)

        ' The lookup ignores case and also matches static properties.
        Dim SinglePI As PropertyInfo = Settings.GetType.GetProperty(PropertyName, GetBindingFlags())

        ' If no method with the Add suffix exists either, AddToList throws, so unknown names end
        ' up in the caller's error text.
        If SinglePI Is Nothing Then
            ' It is not a single variable, so it is a list.
            AddToList(Settings, PropertyName, PropertyValue)
            Exit Sub
        ElseIf IsListOrArray(SinglePI.PropertyType) Then
            AddToList(Settings, PropertyName, PropertyValue)
            Exit Sub
        End If

        ' A bare flag with no colon sets a Boolean property to True; for example, "verbose" sets
        ' Verbose. A bare name for any other property falls through and assigns Nothing.
        If PropertyValue Is Nothing AndAlso
           SinglePI.PropertyType Is GetType(Boolean) Then
            'boolean is here assumed to be true if simply occuring in settings.
            SinglePI.SetValue(Settings, True)
            Exit Sub
        End If

        ' PropertyInfo.SetValue does no conversion, so the property must accept a String;
        ' otherwise the call throws and SetSettingsFromCMDArgs records the message.
        SinglePI.SetValue(Settings, PropertyValue)

    End Sub

    Private Shared Function GetBindingFlags() As System.Reflection.BindingFlags

        Return BindingFlags.Public Or
               BindingFlags.IgnoreCase Or
               BindingFlags.Instance Or
               BindingFlags.Static

    End Function

    ' This method is used to add elements to a property that is a list.
    Private Shared Sub AddToList(ByRef Settings As Object,
                                 ByVal PropertyName As String,
                                 ByVal Value As Object)

        ' For example, property "Files" looks up a method "FilesAdd", case-insensitively, and
        ' passes it the raw value string, or Nothing when no colon was given.
        Dim AddToListMethodName As String = PropertyName & "Add"

        Dim MI As MethodInfo = Settings.GetType.
            GetMethod(AddToListMethodName, GetBindingFlags())

        If MI Is Nothing Then
            Throw New ArgumentException(PropertyName & " and/or " &
                                        AddToListMethodName & " not found on Settings.")
        End If

        ' Exceptions raised inside the invoked method arrive wrapped in a
        ' TargetInvocationException, which is why the caller reports InnerException when present.
        MI.Invoke(Settings, {Value})

    End Sub

    ' Returns a string with possible errors containing the property name and error message.
    Public Shared Function SetSettingsFromCMDArgs(ByRef Settings As Object,
                                                  CMDArgs As String()) As String

        Dim ExceptionsDescription As New StringBuilder(0)

        ' Element 0 is never processed. Arguments starting with an apostrophe are treated as
        ' comments and skipped.
        For i = 1 To CMDArgs.Length - 1
            Try
                If CMDArgs(i).StartsWith("'") Then Continue For
                SetValue(Settings, CMDArgs(i))
            Catch ex As Exception
                ExceptionsDescription.Append(CMDArgs(i))
                ExceptionsDescription.Append(" -> ")
                If ex.InnerException IsNot Nothing Then
                    ExceptionsDescription.AppendLine(ex.InnerException.Message)
                Else
                    ExceptionsDescription.AppendLine(ex.Message)
                End If
            End Try
        Next

        Return ExceptionsDescription.ToString

    End Function

#End Region

End Class
