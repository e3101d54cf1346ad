Option Strict On
Option Explicit On

Imports System.Threading

''' <summary>
''' Blink only queues messages under a lock. Every control change happens in StartBlinkTimer_Tick,
''' which a Windows Forms timer raises on the thread that created this object.
''' </summary>
Public Class BlinkClass

    Public Enum BlinkType
        OK = 0
        Warning = 1
        [Error] = 2
        [Default] = 314
    End Enum

    ''' <summary>
    ''' With Enabled False the queue timer never starts and Blink discards every message.
    ''' </summary>
    Public Sub New(ByRef Form As Form, ByRef Button As Control, ByRef TextBox As TextBox, ByRef Notificator As NotifyIcon, Enabled As Boolean, FullToTextBox As Boolean)
        Me.Enabled = Enabled
        Me.Form = Form
        Me.Button = Button
        If TextBox IsNot Nothing Then
            With TextBox
                ' Setting ReadOnly greys the box unless BackColor is set explicitly, so the
                ' current color is read first and written back.
                Dim BackColor = .BackColor
                .ReadOnly = True
                .BackColor = BackColor
                .ScrollBars = ScrollBars.Both
            End With
        End If
        Me.TextBox = TextBox
        Me.NotifyIcon = Notificator
        Me.FullToTextBox = FullToTextBox
        With Me.StartBlinkTimer
            .Interval = 100
            If Me.Enabled = True Then
                .Enabled = True
            End If 'If Me.Enabled = True Then
        End With 'With Me.StartBlinkTimer
    End Sub

    Private ReadOnly Form As Form
    ''' <summary>
    ''' The Button that shows the last text that was sent to it
    ''' </summary>
    Private WithEvents Button As Control
    ''' <summary>
    ''' MessageShort and MessageLong must not be Nothing, because BlinkItem trims both.
    ''' </summary>
    Public Sub Blink(BlinkType As BlinkType, MessageShort As String, MessageLong As String, MsgBox As Boolean, Notify As Boolean, Tag As Object)
        If Me.Enabled = True Then
            'Aufreihen
            SyncLock Me.BlinksLock
                Me.Blinks.Add(New BlinkItem(BlinkType, MessageShort, MessageLong, MsgBox, Notify, Tag))
                ' Only messages with short text enter the history, while the queue takes every
                ' message. The trim below runs before the add, so up to six entries are kept: with
                ' six stored, one is removed and the new one makes six again.
                If Not MessageShort = "" Then
                    'Fill history if not empty
                    'Remove more than 5 entries
                    If Me.BlinkHistory.Count > 5 Then Me.BlinkHistory.RemoveRange(0, Me.BlinkHistory.Count - 5)
                    Me.BlinkHistory.Add(New BlinkItem(BlinkType, MessageShort, MessageLong, MsgBox, Notify, Tag))
                End If 'If MessageShort<>"" Then
            End SyncLock 'SyncLock Me.Blinks 
        End If 'If Me.Enabled = true Then
    End Sub

    ''' <summary>
    ''' The timer is stopped while a message is shown because MsgBox pumps messages and would
    ''' otherwise let this handler run again inside itself. It is restarted at the end. One item is
    ''' taken per tick, so the queue drains at most about ten messages a second.
    ''' </summary>
    Private Sub StartBlinkTimer_Tick(sender As Object, e As EventArgs) Handles StartBlinkTimer.Tick


        'Diesen Timer desaktivieren
        Me.StartBlinkTimer.Enabled = False

        'Nachsehen, ob es etwas anzuzeigen gibt
        Static b As BlinkItem
        SyncLock Me.BlinksLock
            'Hat noch keiner genommen
            If Me.Blinks.Count > 0 Then
                'Dann nehmen
                b = Me.Blinks(0)
                Me.Blinks.RemoveAt(0)
            Else
                'Timer wieder einstellen, da noch nichts zum Blinken aufgelaufen ist
                Me.StartBlinkTimer.Enabled = True
                Return
            End If
        End SyncLock

        'Hier ist b sicher remote nicht nothing
        'Button füllen
        If Not b.MessageShort = "" Then
            ' Empty short text leaves the previous button text in place.
            If Me.Button IsNot Nothing Then Me.Button.Text = b.MessageShort
        End If 'If Not b.MessageShort="" Then

        'Bezeichnung füllen
        If TextBox IsNot Nothing Then
            With Me.TextBox
                If .TextLength <> 0 Then .AppendText(vbNewLine)

                If Me.FullToTextBox Then
                    .AppendText(b.TimeStampLocal.ToString & " - " & b.Type.ToString & " - " & b.MessageAll)
                Else
                    .AppendText(b.Type.ToString & " - " & b.MessageAll)
                End If 'If Me.FullToTextBox Then

                'Delete old lines
                If .Text.Length > .MaxLength + 200 Then
                    ' The 200 character slack keeps this from cutting on every append. With the
                    ' default MaxLength of 32767, the text is cut back to its last 32767
                    ' characters once it passes 32967, possibly in the middle of a line.
                    .Text = .Text.Substring(.Text.Length - .MaxLength)
                End If
                ' Moving the caret to the end scrolls the newest line into view.
                .SelectionStart = .Text.Length
                .ScrollToCaret()
            End With 'With Me.TextBox
        End If 'If Me.TextBox IsNot Nothing Then


        'Notify
        If b.Notify = True AndAlso Me.NotifyIcon IsNot Nothing Then
            'Tag verwenden, um anhand des Elements, das angeklickt wurde, verwenden zu können.
            'Müsste eigentlich eine Kopie sein
            Me.NotifyIcon.Tag = b.Tag


            Me.NotifyIcon.BalloonTipTitle = b.Type.ToString & " - " & b.MessageShort
            If b.MessageLong.Length > 0 Then
                Me.NotifyIcon.BalloonTipText = b.MessageLong
            Else
                'We need it to throw the event if it is clicked
                Me.NotifyIcon.BalloonTipText = " "
            End If 'If b.MessageLong.Length > 0 Then
            If b.Type = BlinkType.Error Then
                Me.NotifyIcon.BalloonTipIcon = ToolTipIcon.Error
            ElseIf b.Type = BlinkType.Warning Then
                Me.NotifyIcon.BalloonTipIcon = ToolTipIcon.Warning
            Else
                Me.NotifyIcon.BalloonTipIcon = ToolTipIcon.Info
            End If 'If b.Type = BlinkType.Error Then
            Me.NotifyIcon.ShowBalloonTip(2000)
        End If 'If b.Notify = True 

        ''Hier ist das Color-Handling
        If Me.CurrentHighLevel = BlinkType.Default OrElse CInt(b.Type) >= CInt(Me.CurrentHighLevel) Then

            ' A Default item passes the test and resets the level without recoloring, so the next
            ' message of any level can override the color still shown.
            Me.CurrentHighLevel = b.Type

            ' Error stays red 2 s, Warning yellow 1 s and OK green 0.5 s, each counted from the
            ' last message that recolored the form.
            If b.Type = BlinkType.Error Then
                Me.BlinkResetTimer.Interval = 2000
                Me.BlinkResetTimer.Enabled = False 'Make it start again
                Me.BlinkResetTimer.Enabled = True
                Me.Form.BackColor = Color.Red
            ElseIf b.Type = BlinkType.OK Then
                Me.BlinkResetTimer.Interval = 500
                Me.BlinkResetTimer.Enabled = False 'Make it start again
                Me.BlinkResetTimer.Enabled = True
                Me.Form.BackColor = Color.LightGreen
            ElseIf b.Type = BlinkType.Warning Then
                Me.BlinkResetTimer.Interval = 1000
                Me.BlinkResetTimer.Enabled = False 'Make it start again
                Me.BlinkResetTimer.Enabled = True
                Me.Form.BackColor = Color.Yellow
            End If 'If b.Type = BlinkType.Error Then
        End If 'If Me.CurrentHighLevel = BlinkType.Default OrElse CInt(b.Type) >= CInt(Me.CurrentHighLevel) Then

        'MsgBox
        If b.MsgBox = True AndAlso Not b.MessageAll.Length = 0 Then
            If b.Type = BlinkType.Error Then
                MsgBox(b.MessageAll, MsgBoxStyle.Critical, b.TimeStampLocal.ToString)
            ElseIf b.Type = BlinkType.Warning Then
                MsgBox(b.MessageAll, MsgBoxStyle.Exclamation, b.TimeStampLocal.ToString)
            ElseIf b.Type = BlinkType.OK Then
                MsgBox(b.MessageAll, MsgBoxStyle.Information, b.TimeStampLocal.ToString)
            End If
        End If 'If b.MsgBox = True AndAlso Not b.MessageAll.Length = 0 Then


        ' Every shown message restarts the 30 s countdown, so the button text reverts only after
        ' 30 s without messages.
        ResetClearButtonTextTimer()

        Me.StartBlinkTimer.Enabled = True
    End Sub

    Private Sub BlinkResetTimer_Tick(sender As Object, e As EventArgs) Handles BlinkResetTimer.Tick
        Me.BlinkResetTimer.Enabled = False
        ' Reopening the level lets the next message of any type recolor the form.
        Me.CurrentHighLevel = BlinkType.Default
        Me.Form.BackColor = Form.DefaultBackColor
    End Sub

    Private ReadOnly Blinks As New List(Of BlinkItem)
    Private ReadOnly BlinkHistory As New List(Of BlinkItem)
    Private ReadOnly BlinksLock As New Object

    ''' <summary>
    ''' History is listed newest first and read under the lock because Blink may add to it
    ''' meanwhile.
    ''' </summary>
    Public Sub Button_Click(sender As Object, e As EventArgs) Handles Button.Click
        Dim sb As New Text.StringBuilder
        SyncLock Me.BlinksLock
            For n As Integer = Me.BlinkHistory.Count - 1 To 0 Step -1
                sb.Append(Me.BlinkHistory.Item(n).Type.ToString)
                sb.Append(" - ")
                sb.AppendLine(Me.BlinkHistory.Item(n).TimeStampLocal.ToString)
                sb.AppendLine(Me.BlinkHistory.Item(n).MessageAll)
                sb.AppendLine()
            Next n
        End SyncLock

        If sb.Length = 0 Then sb.Append("Nothing to see.")
        MsgBox(sb.ToString, MsgBoxStyle.Information, "Last " & Me.BlinkHistory.Count.ToString & " messages.")

        ' Opening the history puts the button back to its prompt text.
        Me.SetButtonDefaultText()
    End Sub


    Private Sub ResetClearButtonTextTimer()
        With Me.ClearButtonTextTimer
            .Enabled = False
            .Interval = 30000 '30 sec after the last message we set the button text in the form back to default
            .Enabled = True
        End With
    End Sub
    Private Sub ClearButtonTextTimer_Tick(sender As Object, e As EventArgs) Handles ClearButtonTextTimer.Tick
        Me.ClearButtonTextTimer.Enabled = False
        Me.SetButtonDefaultText()
    End Sub

    Private Sub SetButtonDefaultText()
        If Me.Button IsNot Nothing Then
            Me.Button.Text = "Click for last messages."
        End If 'If Me.Button IsNot Nothing Then
    End Sub

    Private WithEvents StartBlinkTimer As New System.Windows.Forms.Timer
    Private CurrentHighLevel As BlinkType = BlinkType.Default
    Private WithEvents BlinkResetTimer As New System.Windows.Forms.Timer
    Private WithEvents ClearButtonTextTimer As New System.Windows.Forms.Timer
    Private ReadOnly NotifyIcon As NotifyIcon
    Private ReadOnly TextBox As TextBox
    Private ReadOnly Enabled As Boolean
    Private ReadOnly FullToTextBox As Boolean
    ''' <summary>
    ''' The timestamp is taken when Blink is called, not when the tick shows the item.
    ''' </summary>
    Private Class BlinkItem

        Public Sub New(BlinkType As BlinkType, MessageShort As String, MessageLong As String, MsgBox As Boolean, Notify As Boolean, Tag As Object)
            Me.Type = BlinkType
            Me.Tag = Tag
            Me.MessageShort = MessageShort.Trim
            Me.MessageLong = MessageLong.Trim

            If Not Me.MessageLong = "" Then
                ' MessageAll puts the long text on its own line under the short one, and it is
                ' what the text box, MsgBox and history show.
                Me.MessageAll = Me.MessageShort & vbNewLine & Me.MessageLong
            Else
                Me.MessageAll = Me.MessageShort
            End If 'If MessageLong="" Then 
            Me.MsgBox = MsgBox
            Me.Notify = Notify
        End Sub

        Public MsgBox As Boolean
        Public Notify As Boolean
        Public Tag As Object
        Public TimeStampLocal As DateTime = DateTime.Now
        Public Type As BlinkType
        Public MessageShort As String
        Public MessageLong As String
        Public MessageAll As String
    End Class
End Class
