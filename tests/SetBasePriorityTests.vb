''' <summary>
''' SetBasePriority is run as its users run it: the built exe under Mono.
''' </summary>
Public Class SetBasePriorityTests

    ''' <summary>
    ''' Joins the exe path and the arguments with single spaces and no quoting. An argument
    ''' containing a space therefore splits in two, and an empty argument leaves only a trailing
    ''' space, so the tool receives no arguments at all.
    ''' </summary>
    Private Shared Function RunTool(ParamArray Args() As String) As (Code As Integer, Output As String)
        Dim Info As New ProcessStartInfo("mono", String.Join(" ", {IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "SetBasePriority.exe")}.Concat(Args))) With {
            .RedirectStandardOutput = True, .UseShellExecute = False}
        Using P = Process.Start(Info)
            ' Output is read to the end before WaitForExit, so the tool can never block on a full
            ' stdout pipe while this side waits for it to exit.
            Dim Output = P.StandardOutput.ReadToEnd
            P.WaitForExit()
            Return (P.ExitCode, Output)
        End Using
    End Function

    Private Shared Function StartSleep() As Process
        ' A 60-second sleep gives a process named sleep that outlives the tool's run. Starting it
        ' without the shell gives a real Process with an Id to compare against the output.
        Return Process.Start(New ProcessStartInfo("sleep", "60") With {.UseShellExecute = False})
    End Function

    <Fact>
    Public Sub OneRunSetsThePriorityOfAProcessByItsName()
        Using Sleeper = StartSleep()
            ' The tool is expected to match the name regardless of case and of a trailing .exe,
            ' and to accept the priority in any case. OneRun makes it exit after one pass.
            Dim Result = RunTool("ProcessName:SLEEP.exe:idLe", "OneRun")
            Assert.Equal(0, Result.Code)
            Assert.Contains("sleep, Idle, partialname:false", Result.Output)
            Assert.Contains($"Setting Idle on sleep, PID: {Sleeper.Id}", Result.Output)
            Assert.Contains("First run finished.", Result.Output)
            ' Refresh drops the cached process data, so PriorityClass is read again after the tool
            ' changed it.
            Sleeper.Refresh()
            Assert.Equal(ProcessPriorityClass.Idle, Sleeper.PriorityClass)
            Sleeper.Kill()
        End Using
    End Sub

    <Fact>
    Public Sub APartialNameMatchesPartOfTheProcessName()
        Using Sleeper = StartSleep()
            ' The ** prefix makes lee a partial name, which is reported as partialname:true and
            ' matches sleep. Interval and a mixed-case oneRUN are accepted alongside it.
            Dim Result = RunTool("ProcessName:**lee:BelowNormal", "Interval:5", "oneRUN")
            Assert.Equal(0, Result.Code)
            Assert.Contains("lee, BelowNormal, partialname:true", Result.Output)
            Assert.Contains($"Setting BelowNormal on sleep, PID: {Sleeper.Id}", Result.Output)
            Sleeper.Refresh()
            Assert.Equal(ProcessPriorityClass.BelowNormal, Sleeper.PriorityClass)
            Sleeper.Kill()
        End Using
    End Sub

    ''' <summary>
    ''' Expected exit codes: 1 for a bad interval, 2 for a bad or refused priority, 3 for an empty
    ''' or unknown argument, and 4 when nothing is left to do.
    ''' </summary>
    <Theory>
    <InlineData("", 3, "ErrorArgument")>
    <InlineData("Interval:abc", 1, "ErrorInterval")>
    <InlineData("Interval:0", 1, "Must be at least 1.")>
    <InlineData("ProcessName:sleep:Fastest", 2, "ProcessName:sleep:Fastest")>
    <InlineData("ProcessName:sleep:RealTime", 2, "Very funny. Do not use RealTime.")>
    <InlineData("ProcessName::Idle", 3, "ProcessName::Idle")>
    <InlineData("Bogus", 3, "Bogus")>
    <InlineData("OneRun", 4, "ErrorNothingToDo")>
    Public Sub BadArgumentsShowTheHelpAndExitWithTheirCode(Argument As String, Code As Integer, Message As String)
        Dim Result = RunTool(Argument)
        Assert.Equal(Code, Result.Code)
        Assert.Contains(Message, Result.Output)
        Assert.Contains("Possible exitcodes:", Result.Output)
        ' The help text must never offer RealTime as a choice on a line of its own.
        Assert.DoesNotContain(" RealTime" & Environment.NewLine, Result.Output)
    End Sub

End Class
