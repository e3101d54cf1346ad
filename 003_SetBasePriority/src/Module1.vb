' Main reads the command-line arguments into a list of process rules, a polling interval and a
' one-run flag. Any bad or missing argument goes to Bye, which prints help and exits with an
' ExitCodeEnum code. Work then scans every running process in rounds. It sets the priority class
' on each process whose name matches a rule and whose priority differs. Processes that throw are
' skipped by PID until their entry is older than ten intervals. The tool's own priority is
' AboveNormal until the first round ends and BelowNormal after that.
Imports System.Threading

Module Module1

    ''' <summary>
    ''' The values are implicitly 0 to 6 in declaration order. ShowHelp prints them by counting from
    ''' 0, and Bye exits with the integer, so reordering changes the exit codes.
    ''' </summary>
    Private Enum ExitCodeEnum
        OK
        ErrorInterval
        ErrorPriority
        ErrorArgument
        ErrorNothingToDo
        ErrorWhileRunning
        UnhandledException
    End Enum

    ''' <summary>
    ''' Holds one rule per ProcessName argument. Name is lowercased, with any ".exe" suffix and
    ''' leading asterisks removed.
    ''' </summary>
    Private Class ProcessH

        Public Name As String
        Public Priority As ProcessPriorityClass
        Public NameIsPartial As Boolean = False

        Public Overrides Function ToString() As String
            Return Name & ", " & Priority.ToString & ", partialname:" & NameIsPartial.ToString.ToLower
        End Function

    End Class

    ''' <summary>
    ''' Holds a PID whose access threw, and when it threw, so later rounds can skip it.
    ''' </summary>
    Private Class ProcessIDH

        Public TimeStampUTC As DateTime
        Public ID As Integer

    End Class

    ''' <summary>
    ''' Main stores seconds times 1000 here. Work also uses it to expire skipped PIDs after ten
    ''' intervals.
    ''' </summary>
    Private Interval_ms As Integer = 60000  '60 sec.

    Private OneRun As Boolean = False

    Private ReadOnly ProcessesToTouch As New List(Of ProcessH)


    Sub Main()
        AddHandler AppDomain.CurrentDomain.UnhandledException, AddressOf Oups
        Console.WriteLine("    SetBasePriority. (c) Sam Example 2014. " & GetBuildInfo)
        Console.WriteLine()
        Dim Args As New List(Of String)
        Args.AddRange(Environment.GetCommandLineArgs())
        ' Element 0 is the program's own path, so only user arguments remain.
        Args.RemoveAt(0)
        'No arguments
        If Args.Count = 0 Then
            Bye(ExitCodeEnum.ErrorArgument)
        End If

        For Each argument In Args

            'Interval
            If argument.StartsWith("Interval:", StringComparison.CurrentCultureIgnoreCase) Then
                Try
                    ' "Interval:10" gives 10000 ms, while "Interval:0" gives 0 and is rejected
                    ' below. Text that isn't a number lands in the Catch with the parse message.
                    Interval_ms = Integer.Parse(argument.Substring("Interval:".Length)) * 1000
                    If Interval_ms < 1000 Then
                        Bye(ExitCodeEnum.ErrorInterval, "Must be at least 1.")
                    End If
                Catch ex As Exception
                    Bye(ExitCodeEnum.ErrorInterval, ex.Message)
                End Try
                Continue For
            End If

            'ProcessName
            If argument.StartsWith("ProcessName:", StringComparison.CurrentCultureIgnoreCase) Then
                ' Empty pieces are dropped, so "ProcessName:*ServiceHub.:BelowNormal" gives
                ' exactly 3 parts. "ProcessName::Idle" gives 2 parts, and a name containing a
                ' colon gives 4, and both go to ErrorArgument.
                Dim Parts As String() = argument.Split(":".ToCharArray, StringSplitOptions.RemoveEmptyEntries)
                If Parts.Length = 3 Then
                    Dim ProcessH = New ProcessH
                    ProcessH.Name = Parts(1).ToLower
                    ' ".exe" is stripped because Process.ProcessName has no extension, for example
                    ' "noTepAd.exe" becomes "notepad".
                    If ProcessH.Name.EndsWith(".exe") Then ProcessH.Name = ProcessH.Name.Substring(0, ProcessH.Name.Length - 4)
                    If ProcessH.Name.StartsWith("*") Then
                        ' TrimStart removes every leading asterisk, so "*servicehub." becomes the
                        ' partial name "servicehub.".
                        ProcessH.Name = ProcessH.Name.TrimStart("*")
                        ProcessH.NameIsPartial = True
                    End If
                    Try
                        ' The parse ignores case, so "idLe" becomes Idle.
                        ProcessH.Priority = [Enum].Parse(GetType(ProcessPriorityClass), Parts(2), True)
                    Catch ex As Exception
                        Bye(ExitCodeEnum.ErrorPriority, argument)
                    End Try
                    If ProcessH.Priority = ProcessPriorityClass.RealTime Then Bye(ExitCodeEnum.ErrorPriority, "Very funny. Do not use RealTime.")
                    ProcessesToTouch.Add(ProcessH)
                Else
                    Bye(ExitCodeEnum.ErrorArgument, argument)
                End If
                Continue For
            End If

            'OneRun
            If argument.StartsWith("OneRun", StringComparison.CurrentCultureIgnoreCase) Then
                OneRun = True
                Continue For
            End If

            'None of the above
            Bye(ExitCodeEnum.ErrorArgument, argument)

        Next argument

        'Is there something to do:

        If ProcessesToTouch.Count > 0 Then
            ' Own priority is raised to AboveNormal before the first round. Work only leaves
            ' through Bye.
            Console.WriteLine("Starting, doing:")
            For Each item In ProcessesToTouch
                Console.WriteLine(item.ToString)
            Next
            SetMyPriority(True)
            Console.WriteLine()
            Work()
        Else
            'No processes to touch.
            Bye(ExitCodeEnum.ErrorNothingToDo)
        End If

    End Sub

    Private Sub ShowHelp()
        Console.WriteLine("    Arguments:")
        Console.WriteLine()
        Console.WriteLine("""Interval:Seconds"" Default 60.")
        Console.WriteLine()
        Console.WriteLine(" If a process cannot be accessed, its ID is ignored for 10 intervals, error message is written to console.")
        Console.WriteLine()
        Console.WriteLine("""ProcessName:ProcessName:Priority""")
        Console.WriteLine(" Processname is not case sensitive.")
        Console.WriteLine(" No need to include .exe in processname.")
        Console.WriteLine(" If ProcessName starts with * it is considered partial.")
        Console.WriteLine(" More than one processname can be given.")
        Console.WriteLine()
        Console.WriteLine("OneRun    Exit after first round, do not keep running.")
        Console.WriteLine()
        Console.WriteLine(" Don't forget to enclose arguments in """" if they contain spaces.")
        Console.WriteLine(" Run as admin to touch other sessions.")
        Console.WriteLine()
        Console.WriteLine("    Examples:")
        Console.WriteLine("SetBasePriority.exe    ProcessName:*ServiceHub.:BelowNormal    interval:10")
        Console.WriteLine("SetBasePriority.exe    ProcessName:noTepAd.exe:idLe")
        Console.WriteLine()
        Console.WriteLine("    Priorities:")
        For Each item In [Enum].GetNames(GetType(ProcessPriorityClass))
            ' RealTime is left out here to match its rejection during argument parsing.
            If item.ToLower.Contains("realtime") Then Continue For 'Silly
            Console.Write(" ")
            Console.WriteLine(item)
        Next
        Console.WriteLine("    https://learn.microsoft.com/en-us/dotnet/api/system.diagnostics.processpriorityclass")
        Console.WriteLine()
        Console.WriteLine("    Possible exitcodes:")
        ' Counting from 0 matches the implicit enum values declared in ExitCodeEnum.
        Dim Code As Integer = 0
        For Each item In [Enum].GetNames(GetType(ExitCodeEnum))
            Console.WriteLine(Code.ToString & " " & item)
            Code += 1
        Next
        Console.WriteLine()
    End Sub

    Private Sub Work()

        ' This list lives across all rounds and holds PIDs that threw earlier.
        Dim ProcessIDs As New List(Of ProcessIDH)

        Do

            ' A fresh snapshot of processes is taken each round.
            For Each Process As Process In Process.GetProcesses

                Try

                    For Each item In ProcessIDs
                        ' Jumping to SkipIt bypasses the matching but still reaches Dispose.
                        If Process.Id = item.ID Then GoTo SkipIt
                    Next

                    For Each item In ProcessesToTouch
                        If Not item.NameIsPartial Then
                            ' Exact match on the lowercase name. Any exception from reading or
                            ' setting PriorityClass, such as a process that can't be opened, goes
                            ' to the Catch.
                            If Process.ProcessName.ToLower = item.Name AndAlso Process.PriorityClass <> item.Priority Then
                                WhatIsDone(Process, item)
                                Process.PriorityClass = item.Priority
                            End If
                        Else
                            'Partial names
                            If Process.ProcessName.ToLower.Contains(item.Name) AndAlso Process.PriorityClass <> item.Priority Then
                                WhatIsDone(Process, item)
                                Process.PriorityClass = item.Priority
                            End If
                        End If
                    Next
                Catch ex As Exception
                    ' Recording the PID makes later rounds skip it instead of repeating the error.
                    Dim PID As New ProcessIDH
                    PID.ID = Process.Id
                    PID.TimeStampUTC = Date.UtcNow
                    ProcessIDs.Add(PID)
                    Console.Write("PID: ")
                    Console.Write(Process.Id.ToString)
                    Console.Write(" - ")
                    Console.WriteLine(ex.Message)
                End Try
SkipIt:
                ' Every Process object from the snapshot is disposed, including skipped ones.
                Process.Dispose()
            Next

            'Remove old data from List. Two intervals should be enough, but lets make that 10
            Dim i As Integer = 0
            Do While i < ProcessIDs.Count
                ' With the default 60000 ms, entries older than 600000 ms are dropped. After
                ' RemoveAt, i stays put because the next item shifts into slot i.
                If ProcessIDs(i).TimeStampUTC < Date.UtcNow - TimeSpan.FromMilliseconds(Interval_ms * 10.0) Then
                    ProcessIDs.RemoveAt(i)
                Else
                    i += 1
                End If
            Loop

            ' A Static local keeps its value across loop passes, so this block runs once, after
            ' the first full round.
            Static FirstRound As Boolean = True
            If FirstRound Then
                FirstRound = False
                SetMyPriority(False)
                Console.WriteLine("First run finished.")
            End If

            ' OneRun exits with OK only after cleanup and the priority drop.
            If OneRun Then
                Bye(ExitCodeEnum.OK)
            End If

            ' The wait is one interval between rounds.
            Thread.Sleep(Interval_ms)

        Loop

    End Sub

    Private Sub WhatIsDone(Process As Process, ProcessH As ProcessH)
        Console.Write("Setting ")
        Console.Write(ProcessH.Priority.ToString)
        Console.Write(" on ")
        Console.Write(Process.ProcessName)
        Console.Write(", PID: ")
        Console.WriteLine(Process.Id.ToString)
    End Sub

    ''' <summary>
    ''' A failure here is only printed, so the tool keeps running at its current priority.
    ''' </summary>
    Private Sub SetMyPriority(High As Boolean)
        Try
            If High Then
                Process.GetCurrentProcess.PriorityClass = ProcessPriorityClass.AboveNormal
            Else
                Process.GetCurrentProcess.PriorityClass = ProcessPriorityClass.BelowNormal
            End If
        Catch ex As Exception
            Console.Write("Setting own priority: ")
            Console.WriteLine(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Help is shown for every code except OK. The message line is printed even when empty. The
    ''' process exit code is the enum's integer value.
    ''' </summary>
    Private Sub Bye(ExitCode As ExitCodeEnum, Optional Message As String = "")
        If ExitCode <> ExitCodeEnum.OK Then ShowHelp()
        Console.WriteLine(ExitCode.ToString)
        Console.WriteLine(Message)
        Environment.Exit(ExitCode)
    End Sub

    ''' <summary>
    ''' Main registers this for unhandled exceptions, and it passes the exception text to Bye.
    ''' </summary>
    Public Sub Oups(ByVal sender As Object, ByVal e As System.UnhandledExceptionEventArgs)
        Bye(ExitCodeEnum.UnhandledException, e.ExceptionObject.ToString)
    End Sub

End Module
