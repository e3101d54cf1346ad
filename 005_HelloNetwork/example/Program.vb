Imports HelloNetwork

''' <summary>
''' A small window: its buttons send OK, Warning and Error messages through BlinkClass (form
''' colour, the history button, a text box and a NotifyIcon); a label shows one result each of
''' hCrypt, hDateAndTime and hString.
''' </summary>
Module Program

    Sub Main()
        Dim Window As New Form With {.Text = "HelloNetwork example", .ClientSize = New Size(460, 300)}
        Dim History As New Button With {.Text = "Click for last messages.", .Bounds = New Rectangle(10, 10, 440, 28)}
        Dim Log As New TextBox With {.Multiline = True, .Bounds = New Rectangle(10, 80, 440, 120)}
        Dim Results As New Label With {.Bounds = New Rectangle(10, 210, 440, 80)}
        Dim Tray As New NotifyIcon With {.Icon = SystemIcons.Information, .Visible = True}
        Window.Controls.AddRange({History, Log, Results})

        Dim Blinker As New BlinkClass(Window, History, Log, Tray, True, True)
        Dim Left As Integer = 10
        For Each Kind In {BlinkClass.BlinkType.OK, BlinkClass.BlinkType.Warning, BlinkClass.BlinkType.Error}
            Dim Send As New Button With {.Text = $"Send {Kind}", .Bounds = New Rectangle(Left, 44, 140, 28)}
            AddHandler Send.Click, Sub() Blinker.Blink(Kind, $"{Kind} at {Date.Now:HH:mm:ss}", $"A {Kind} message.", False, Kind = BlinkClass.BlinkType.Error, Nothing)
            Window.Controls.Add(Send)
            Left += 150
        Next

        Dim First, Last As Date
        hDateAndTime.GetWeekInterval(Date.Today, First, Last)
        Results.Text = $"hCrypt.ROT13(""Hello""): {hCrypt.ROT13("Hello")}{vbCrLf}" &
                       $"hDateAndTime: week {hDateAndTime.WeekNumber(Date.Today, True)} runs {First:yyyy-MM-dd} to {Last:yyyy-MM-dd}{vbCrLf}" &
                       $"hString.AtMostMiddle(""HelloNetworkExample"", 9): {hString.AtMostMiddle("HelloNetworkExample", 9)}"

        Application.Run(Window)
        Tray.Dispose()
    End Sub

End Module
