''' <summary>
''' Tool tips, busy state and message pumping for forms.
''' </summary>
Public Class hForms

    Private Class RememberedToolTipClass
        Public Form As Form
        Public Control As Control
        Public ToolTip As ToolTip
    End Class

    Private Shared ReadOnly RememberedToolTips As New List(Of RememberedToolTipClass)
    Private Shared ReadOnly DoEventsTimer As New hDateAndTime.AlreadyClass(True)

    ''' <summary>
    ''' A tool tip with Title and Icon on Control. With a Form it is remembered for
    ''' ShowToolTipsAtOnce. An empty Text shows the Title as the text.
    ''' </summary>
    Public Shared Sub SetToolTip(Control As Control, Title As String, Text As String, Icon As ToolTipIcon, Form As Form)
        Dim TT As New ToolTip With {.ToolTipIcon = Icon, .ToolTipTitle = Title, .AutoPopDelay = 30000, .ShowAlways = True}
        If Text.Length = 0 Then TT.ToolTipTitle = String.Empty : Text = Title
        TT.SetToolTip(Control, Text)
        If Form IsNot Nothing Then RememberedToolTips.Add(New RememberedToolTipClass With {.Form = Form, .Control = Control, .ToolTip = TT})
    End Sub

    ''' <summary>
    ''' Shows every remembered tool tip of Form at once, at Offset on its control, for Milliseconds.
    ''' </summary>
    Public Shared Sub ShowToolTipsAtOnce(Form As Form, Milliseconds As Integer, Offset As Point)
        For Each R In RememberedToolTips
            If R.Form Is Form AndAlso R.Control.Visible Then R.ToolTip.Show(R.ToolTip.GetToolTip(R.Control), R.Control, Offset.X, Offset.Y, Milliseconds)
        Next
    End Sub

    ''' <summary>
    ''' Yes disables every control of Form but those named in KeepEnabled and shows a wait cursor;
    ''' False enables them again. Recursive walks into containers that hold a named control, so
    ''' that control stays usable while its neighbours are disabled.
    ''' </summary>
    Public Shared Sub Working(Yes As Boolean, Form As Form, KeepEnabled() As String, Recursive As Boolean)
        Form.Cursor = If(Yes, Cursors.WaitCursor, Cursors.Default)
        SetEnabled(Form.Controls, Not Yes, KeepEnabled, Recursive)
    End Sub

    Private Shared Sub SetEnabled(Controls As Control.ControlCollection, Enabled As Boolean, KeepEnabled() As String, Recursive As Boolean)
        For Each C As Control In Controls
            If KeepEnabled.Contains(C.Name) Then Continue For
            If Recursive AndAlso KeepEnabled.Any(Function(Name) C.Controls.Find(Name, True).Length > 0) Then
                SetEnabled(C.Controls, Enabled, KeepEnabled, Recursive)
            Else
                ' As WinForms does on Windows: the focus moves on first, so the control's LostFocus fires.
                If Not Enabled AndAlso C.ContainsFocus Then C.FindForm.SelectNextControl(C, True, True, True, True)
                C.Enabled = Enabled
            End If
        Next
    End Sub

    ''' <summary>
    ''' Runs Application.DoEvents when Force, or when more than Milliseconds have passed since the
    ''' last run. Returns whether it ran.
    ''' </summary>
    Public Shared Function DoEvents(Force As Boolean, Milliseconds As Long) As Boolean
        If Force Then
            DoEventsTimer.Restart()
        ElseIf Not DoEventsTimer.Already(Milliseconds) Then
            Return False
        End If
        Application.DoEvents()
        Return True
    End Function

End Class
