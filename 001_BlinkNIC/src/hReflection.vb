''' <summary>
''' Reads, compares, lists, formats and trims the public fields and properties of any object through
''' reflection, mostly by calling GetType and walking GetFields or GetProperties. Nothing is kept
''' between calls, so the methods can be used in any order. The name lookups match
''' case-insensitively and return the declared spelling, while the value getters need the exact
''' name, so a loose name can go through a name lookup first. A Nothing object makes each method
''' throw when it calls GetType, GetFields or GetProperties.
''' </summary>
Public Class hReflection

    ''' <summary>
    ''' Pairs a member name with the value read during the call; a value-type member is boxed into a
    ''' copy, while a reference-type member still points at the same object.
    ''' </summary>
    Public Class NameValueClass
        Public Name As String
        Public Value As Object

        Sub New(ByVal Name As String, ByVal Value As Object)
            Me.Name = Name
            Me.Value = Value
        End Sub
    End Class

    ''' <summary>
    ''' Returns True at the first public field whose non-Nothing value gives exactly Value through
    ''' ToString, e.g. an Integer field holding 5 matches "5". Fields holding Nothing are skipped,
    ''' so they never match, not even an empty Value.
    ''' </summary>
    Public Shared Function IsAFieldValueEqualTo(ByVal [Object] As Object, ByVal Value As String) As Boolean
        For Each FieldInfo As System.Reflection.FieldInfo In [Object].GetType.GetFields
            If Not FieldInfo.GetValue([Object]) Is Nothing Then
                If FieldInfo.GetValue([Object]).ToString() = Value Then
                    Return True
                End If
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Works like the field version, but GetValue is called without index arguments, so the type
    ''' must not expose indexed properties.
    ''' </summary>
    Public Shared Function IsAPropertyValueEqualTo(ByVal [Object] As Object, ByVal Value As String) As Boolean
        For Each PropInfo As System.Reflection.PropertyInfo In [Object].GetType.GetProperties
            If Not PropInfo.GetValue([Object]) Is Nothing Then
                If PropInfo.GetValue([Object]).ToString() = Value Then
                    Return True
                End If
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' GetField matches the exact name and returns Nothing for an unknown name, so the chained
    ''' GetValue throws rather than returning Nothing.
    ''' </summary>
    Public Shared Function GetPublicFieldValue(ByVal [Object] As Object, ByVal FieldName As String) As Object
        Return [Object].GetType.GetField(FieldName).GetValue([Object])
    End Function

    Public Shared Function GetPublicPropertyValue(ByVal [Object] As Object, ByVal PropName As String) As Object
        Return [Object].GetType.GetProperty(PropName).GetValue([Object])
    End Function

    ''' <summary>
    ''' A field wins over a property of the same name. If neither exists, GetProperty returns
    ''' Nothing and the call throws.
    ''' </summary>
    Public Shared Function GetPublicFieldOrPropertyValue(ByVal [Object] As Object, ByVal FieldOrPropName As String) As Object
        If Not [Object].GetType.GetField(FieldOrPropName) Is Nothing Then
            Return [Object].GetType.GetField(FieldOrPropName).GetValue([Object])
        Else
            Return [Object].GetType.GetProperty(FieldOrPropName).GetValue([Object])
        End If
    End Function

    ''' <summary>
    ''' String.Compare with ignoreCase True turns a loose name into the declared one, e.g.
    ''' "portname" becomes "PortName", ready for the case-sensitive getters. If nothing matches, it
    ''' returns String.Empty.
    ''' </summary>
    Public Shared Function GetPublicFieldName(ByVal [Object] As Object, ByVal FieldName As String) As String
        For Each Field As System.Reflection.FieldInfo In [Object].GetType.GetFields
            If String.Compare(Field.Name, FieldName, True) = 0 Then
                Return Field.Name
            End If
        Next
        Return String.Empty
    End Function

    ''' <summary>
    ''' Same lookup starting from a Type, so no instance is needed.
    ''' </summary>
    Public Shared Function GetPublicFieldName(ByVal [Object] As System.Type, ByVal FieldName As String) As String
        For Each Field As System.Reflection.FieldInfo In [Object].GetFields
            If String.Compare(Field.Name, FieldName, True) = 0 Then
                Return Field.Name
            End If
        Next
        Return String.Empty
    End Function

    ''' <summary>
    ''' Case-insensitive property lookup that returns the declared spelling, or String.Empty when
    ''' nothing matches.
    ''' </summary>
    Public Shared Function GetPublicPropertyName(ByVal [Object] As Object, ByVal PropName As String) As String
        For Each Prop As System.Reflection.PropertyInfo In [Object].GetType.GetProperties
            If String.Compare(Prop.Name, PropName, True) = 0 Then
                Return Prop.Name
            End If
        Next
        Return String.Empty
    End Function

    Public Shared Function GetPublicPropertyName(ByVal [Object] As System.Type, ByVal PropName As String) As String
        For Each Prop As System.Reflection.PropertyInfo In [Object].GetProperties
            If String.Compare(Prop.Name, PropName, True) = 0 Then
                Return Prop.Name
            End If
        Next
        Return String.Empty
    End Function

    ''' <summary>
    ''' Skips names that hString.IsInList finds in Ignore and reads each remaining field's value
    ''' once, at the time of the call.
    ''' </summary>
    Public Shared Function GetPublicFields(ByVal [Object] As Object, ByVal Ignore() As String) As List(Of NameValueClass)
        Dim Fields As New List(Of NameValueClass)

        For Each Field As System.Reflection.FieldInfo In [Object].GetType.GetFields
            If Not hString.IsInList(Field.Name, Ignore, False) Then
                Fields.Add(New NameValueClass(Field.Name, [Object].GetType.GetField(Field.Name).GetValue([Object])))
            End If
        Next

        Return Fields
    End Function

    ''' <summary>
    ''' Property counterpart of GetPublicFields; each listed property must be readable without an
    ''' index.
    ''' </summary>
    Public Shared Function GetPublicProperties(ByVal [Object] As Object, ByVal Ignore() As String) As List(Of NameValueClass)
        Dim Props As New List(Of NameValueClass)

        For Each Prop As System.Reflection.PropertyInfo In [Object].GetType.GetProperties
            If Not hString.IsInList(Prop.Name, Ignore, False) Then
                Props.Add(New NameValueClass(Prop.Name, [Object].GetType.GetProperty(Prop.Name).GetValue([Object])))
            End If
        Next

        Return Props
    End Function

    ''' <summary>
    ''' True as soon as one public field holds Nothing. Value-type fields can never be Nothing, and
    ''' a type with no public fields gives False.
    ''' </summary>
    Public Shared Function IsAFieldValueNothing(ByVal [Object] As Object) As Boolean
        For Each FieldInfo As System.Reflection.FieldInfo In [Object].GetType.GetFields
            If FieldInfo.GetValue([Object]) Is Nothing Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Builds one text line per field. Nothing becomes "Name: [Nothing]". A scalar becomes "Name:
    ''' value". A list or array becomes "Name 0: a", "Name 1: b" and so on. An exception is appended
    ''' as "Error: ..." after the text gathered so far, so partial output survives, e.g. when an
    ''' item is Nothing and its ToString call throws. TrimEnd drops the last line break.
    ''' </summary>
    Public Shared Function GetPublicFieldInfos(ByVal [Object] As Object) As String
        Dim VarInfos As New System.Text.StringBuilder(256)

        Try
            For Each FieldInfo As System.Reflection.FieldInfo In [Object].GetType.GetFields
                If FieldInfo.GetValue([Object]) Is Nothing Then

                    VarInfos.Append(FieldInfo.Name)
                    VarInfos.Append(": ")
                    VarInfos.AppendLine("[Nothing]")

                ElseIf Not hList.IsListOrArray(FieldInfo.GetValue([Object]).GetType) Then

                    VarInfos.Append(FieldInfo.Name)
                    VarInfos.Append(": ")
                    ' An enum type has System.Enum as its direct base, so this picks the enum
                    ' fields that are passed to hEnums.GetValueNames as an Integer.
                    If FieldInfo.GetValue([Object]).GetType.BaseType Is GetType(System.Enum) Then
                        VarInfos.AppendLine(hEnums.GetValueNames(FieldInfo.GetValue([Object]).GetType, CInt(FieldInfo.GetValue([Object]))))
                    Else
                        VarInfos.AppendLine(FieldInfo.GetValue([Object]).ToString)
                    End If

                Else

                    ' Starts at -1 so that n is still negative after the loop only when the
                    ' collection gave no items. A two-item array ends with n = 1 and gets no
                    ' "[Empty]" line.
                    Dim n As Integer = -1
                    For Each o As Object In CType(FieldInfo.GetValue([Object]), IEnumerable)
                        n += 1
                        VarInfos.Append(FieldInfo.Name)
                        VarInfos.Append(" ")
                        VarInfos.Append(n.ToString)
                        VarInfos.Append(": ")
                        VarInfos.AppendLine(o.ToString)
                    Next
                    If n < 0 Then
                        VarInfos.Append(FieldInfo.Name)
                        VarInfos.Append(": ")
                        VarInfos.AppendLine("[Empty]")
                    End If

                End If
            Next
        Catch ex As Exception
            VarInfos.AppendLine()
            VarInfos.Append("Error: ")
            VarInfos.AppendLine(ex.ToString)
        End Try

        Return VarInfos.ToString.TrimEnd

    End Function

    ''' <summary>
    ''' Uses the same format as GetPublicFieldInfos, with two differences: enums print through plain
    ''' ToString, and an empty collection writes no line at all for that property.
    ''' </summary>
    Public Shared Function GetPublicPropertyInfos(ByVal [Object] As Object) As String
        Dim VarInfos As New System.Text.StringBuilder(256)

        Try
            For Each PropInfo As System.Reflection.PropertyInfo In [Object].GetType.GetProperties
                If PropInfo.GetValue([Object]) Is Nothing Then
                    VarInfos.Append(PropInfo.Name)
                    VarInfos.Append(": ")
                    VarInfos.AppendLine("[Nothing]")
                ElseIf Not hList.IsListOrArray(PropInfo.GetValue([Object]).GetType) Then
                    VarInfos.Append(PropInfo.Name)
                    VarInfos.Append(": ")
                    VarInfos.AppendLine(PropInfo.GetValue([Object]).ToString)
                Else
                    ' Starts at 0 and is increased after the index is written, so the items are
                    ' numbered 0, 1, 2 and so on, as in the field version.
                    Dim n As Integer = 0
                    For Each o As Object In CType(PropInfo.GetValue([Object]), IEnumerable)
                        VarInfos.Append(PropInfo.Name)
                        VarInfos.Append(" ")
                        VarInfos.Append(n.ToString)
                        n += 1
                        VarInfos.Append(": ")
                        VarInfos.AppendLine(o.ToString)
                    Next
                End If
            Next
        Catch ex As Exception
            VarInfos.AppendLine()
            VarInfos.Append("Error: ")
            VarInfos.AppendLine(ex.ToString)
        End Try

        Return VarInfos.ToString.TrimEnd

    End Function

    ''' <summary>
    ''' Lists the names of public fields, leaving out those hString.IsInList finds in Ignore.
    ''' </summary>
    Public Shared Function GetPublicFieldNames(ByVal [Object] As Object, ByVal Ignore() As String) As List(Of String)
        Dim Fields As New List(Of String)

        For Each FieldInfo As System.Reflection.FieldInfo In [Object].GetType.GetFields
            If Not hString.IsInList(FieldInfo.Name, Ignore, False) Then
                Fields.Add(FieldInfo.Name)
            End If
        Next

        Return Fields
    End Function

    ''' <summary>
    ''' Type-based overload, for listing names without an instance.
    ''' </summary>
    Public Shared Function GetPublicFieldNames(ByVal [Object] As System.Type, ByVal Ignore() As String) As List(Of String)
        Dim Fields As New List(Of String)

        For Each FieldInfo As System.Reflection.FieldInfo In [Object].GetFields
            If Not hString.IsInList(FieldInfo.Name, Ignore, False) Then
                Fields.Add(FieldInfo.Name)
            End If
        Next

        Return Fields
    End Function

    ''' <summary>
    ''' Holds every public field value, including Nothing, in the order GetFields yields them; no
    ''' Ignore filter is applied.
    ''' </summary>
    Public Shared Function GetPublicFieldValues(ByVal [Object] As Object) As List(Of Object)
        Dim Fields As New List(Of Object)

        For Each FieldInfo As System.Reflection.FieldInfo In [Object].GetType.GetFields
            Fields.Add(FieldInfo.GetValue([Object]))
        Next

        Return Fields
    End Function

    ''' <summary>
    ''' Property-name counterpart of GetPublicFieldNames, with the same Ignore filtering.
    ''' </summary>
    Public Shared Function GetPublicPropertyNames(ByVal [Object] As Object, ByVal Ignore() As String) As List(Of String)
        Dim Fields As New List(Of String)

        For Each PropInfo As System.Reflection.PropertyInfo In [Object].GetType.GetProperties
            If Not hString.IsInList(PropInfo.Name, Ignore, False) Then
                Fields.Add(PropInfo.Name)
            End If
        Next

        Return Fields
    End Function

    Public Shared Function GetPublicPropertyNames(ByVal [Object] As System.Type, ByVal Ignore() As String) As List(Of String)
        Dim Fields As New List(Of String)

        For Each PropInfo As System.Reflection.PropertyInfo In [Object].GetProperties
            If Not hString.IsInList(PropInfo.Name, Ignore, False) Then
                Fields.Add(PropInfo.Name)
            End If
        Next

        Return Fields
    End Function

    ''' <summary>
    ''' Holds every public property value, including Nothing, in GetProperties order and without
    ''' filtering.
    ''' </summary>
    Public Shared Function GetPublicPropertyValues(ByVal [Object] As Object) As List(Of Object)
        Dim Fields As New List(Of Object)

        For Each PropInfo As System.Reflection.PropertyInfo In [Object].GetType.GetProperties
            Fields.Add(PropInfo.GetValue([Object]))
        Next

        Return Fields
    End Function

    ''' <summary>
    ''' Works only on members declared exactly as String. A Nothing value becomes String.Empty only
    ''' when NothingToEmpty is True, and is otherwise left alone. Any other value loses its outer
    ''' whitespace, e.g. "  COM3 " becomes "COM3". Each public String property must have a public
    ''' setter, or SetValue throws partway through, leaving the earlier members already changed.
    ''' </summary>
    Public Shared Sub TrimFieldsAndProperties(ByRef [Object] As Object, ByVal NothingToEmpty As Boolean)

        For Each F As System.Reflection.FieldInfo In [Object].GetType.GetFields
            If F.FieldType.Equals(GetType(String)) Then
                Dim Content As String = F.GetValue([Object])
                If Content Is Nothing Then
                    If NothingToEmpty Then
                        F.SetValue([Object], String.Empty)
                    End If
                Else
                    F.SetValue([Object], Content.Trim)
                End If
            End If
        Next

        ' Properties are handled after all fields, so a property backed by one of those fields
        ' reads the value that was already trimmed.
        For Each P As System.Reflection.PropertyInfo In [Object].GetType.GetProperties
            If P.PropertyType.Equals(GetType(String)) Then
                Dim Content As String = P.GetValue([Object])
                If Content Is Nothing Then
                    If NothingToEmpty Then
                        P.SetValue([Object], String.Empty)
                    End If
                Else
                    P.SetValue([Object], Content.Trim)
                End If
            End If
        Next

    End Sub

End Class
