''' <summary>
''' Fills and reads ListViews in Details view.
''' </summary>
Public Class hViews

    ''' <summary>
    ''' Removes all rows and columns.
    ''' </summary>
    Public Shared Sub ClearListView(ListView As ListView)
        ListView.Items.Clear()
        ListView.Columns.Clear()
    End Sub

    ''' <summary>
    ''' One row per item, one column per public field (Fields) and property (Properties) of the
    ''' item, less the ignored names, in Details view. Header adds the columns when the view has
    ''' none yet. The Tag of each row holds the value of the member TagName. DoEvents runs every
    ''' DoEventsMilliseconds, and a DoStop turned True ends the filling. MaxItems 0 means all.
    ''' </summary>
    Public Shared Sub AddToLV(ListView As ListView, Items As IEnumerable, Header As Boolean, Fields As Boolean, IgnoreFields() As String, Properties As Boolean, IgnoreProperties() As String, TagName As String, DoEventsMilliseconds As Integer, ByRef DoStop As Boolean, MaxItems As Integer)
        ListView.View = View.Details
        ' The rows are added at the end in one go: a ListView that paints between single adds, as
        ' DoEvents lets it, fails under Mono.
        Dim Rows As New List(Of ListViewItem)
        For Each Item As Object In Items
            If DoStop OrElse (MaxItems > 0 AndAlso Rows.Count >= MaxItems) Then Exit For

            Dim Members As New List(Of hReflection.NameValueClass)
            If Fields Then Members.AddRange(hReflection.GetPublicFields(Item, IgnoreFields))
            If Properties Then Members.AddRange(hReflection.GetPublicProperties(Item, IgnoreProperties))

            If Header AndAlso ListView.Columns.Count = 0 Then
                For Each Member In Members
                    ListView.Columns.Add(Member.Name)
                Next
            End If

            Dim Row As New ListViewItem(Members.Select(Function(Member) If(Member.Value Is Nothing, String.Empty, Member.Value.ToString)).ToArray)
            If TagName.Length > 0 Then Row.Tag = hReflection.GetPublicFieldOrPropertyValue(Item, TagName)
            Rows.Add(Row)

            hForms.DoEvents(False, DoEventsMilliseconds)
        Next
        ListView.Items.AddRange(Rows.ToArray)
    End Sub

    ''' <summary>
    ''' Each column as wide as the wider of its header and its content.
    ''' </summary>
    Public Shared Sub AutoSizeListView(ListView As ListView)
        For Each Column As ColumnHeader In ListView.Columns
            Column.AutoResize(ColumnHeaderAutoResizeStyle.ColumnContent)
            Dim ContentWidth As Integer = Column.Width
            Column.AutoResize(ColumnHeaderAutoResizeStyle.HeaderSize)
            If ContentWidth > Column.Width Then Column.Width = ContentWidth
        Next
    End Sub

    ''' <summary>
    ''' The column headers, then the rows (only the selected ones when SelectedOnly), one line each
    ''' with the cells separated by tabs.
    ''' </summary>
    Public Shared Function ListViewToText(ListView As ListView, SelectedOnly As Boolean) As String
        Dim Text As New Text.StringBuilder(4096)
        Text.AppendLine(String.Join(vbTab, ListView.Columns.Cast(Of ColumnHeader).Select(Function(Column) Column.Text)))
        For Each Row As ListViewItem In ListView.Items
            If SelectedOnly AndAlso Not Row.Selected Then Continue For
            Text.AppendLine(String.Join(vbTab, Row.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(Cell) Cell.Text)))
        Next
        Return Text.ToString
    End Function

End Class
