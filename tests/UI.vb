Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs test code on one UI thread, as a program's events run, under Xvfb, and answers the modal
''' windows that the programs open: message boxes are recorded in Messages and answered from
''' Answers (OK when empty); a file dialog gets FileName typed in; any other dialog gets its OK.
''' </summary>
Public Module UI

    Public ReadOnly Messages As New List(Of String)
    Public ReadOnly Answers As New Queue(Of DialogResult)
    Public FileName As String = String.Empty
    Public ReadOnly Temp As String = IO.Path.Combine(IO.Path.GetTempPath, "vbtools-tests-" & Process.GetCurrentProcess.Id)

    Private ReadOnly Work As New Concurrent.BlockingCollection(Of Action)
    Private ReadOnly Seen As New Dictionary(Of Form, Date)

    Sub New()
        ' The programs keep their files under ApplicationData; the event log goes to files.
        IO.Directory.CreateDirectory(Temp)
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", IO.Path.Combine(Temp, "config"))
        Environment.SetEnvironmentVariable("MONO_EVENTLOG_TYPE", "local:" & IO.Path.Combine(Temp, "eventlog"))
        ' One thread for all windows: Mono's timers tick in Application.DoEvents only on the
        ' first thread that shows windows.
        Dim Worker As New Threading.Thread(
            Sub()
                Dim Answerer As New Timer With {.Interval = 50}
                AddHandler Answerer.Tick, AddressOf AnswerDialogs
                Answerer.Start()
                For Each Job In Work.GetConsumingEnumerable
                    Job()
                Next
            End Sub) With {.IsBackground = True}
        Worker.SetApartmentState(Threading.ApartmentState.STA)
        Worker.Start()
    End Sub

    ''' <summary>
    ''' Runs Action on the UI thread; the windows it leaves open are closed afterwards.
    ''' </summary>
    Public Sub Run(Action As Action)
        Messages.Clear()
        Answers.Clear()
        Dim Failure As Exception = Nothing
        Dim Done As New Threading.ManualResetEventSlim
        Work.Add(
            Sub()
                Try
                    Action()
                Catch ex As Exception
                    Failure = ex
                Finally
                    For Each F As Form In Application.OpenForms.Cast(Of Form).ToList
                        F.Dispose()
                    Next
                    Done.Set()
                End Try
            End Sub)
        If Not Done.Wait(180000) Then Throw New TimeoutException("UI thread did not finish.")
        If Failure IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(Failure).Throw()
    End Sub

    Private Function FirstSeen(F As Form) As Date
        If Not Seen.ContainsKey(F) Then Seen(F) = Date.Now
        Return Seen(F)
    End Function

    Private Sub AnswerDialogs(sender As Object, e As EventArgs)
        For Each F As Form In Application.OpenForms.Cast(Of Form).ToList
            If Not F.Modal OrElse F.IsDisposed Then Continue For
            If F.GetType.Name = "MessageBoxForm" Then
                Messages.Add(F.Text & ": " & CStr(F.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(F)))
                F.DialogResult = If(Answers.Count > 0, Answers.Dequeue, DialogResult.OK)
            ElseIf Date.Now - FirstSeen(F) > TimeSpan.FromMilliseconds(500) Then
                ' A file dialog still filling its views hangs when answered at once.
                Dim Box = AllControls(F).OfType(Of ComboBox).FirstOrDefault(Function(C) C.DropDownStyle = ComboBoxStyle.DropDown)
                If Box IsNot Nothing AndAlso FileName.Length > 0 Then Box.Text = FileName
                Dim OK = AllControls(F).OfType(Of Button).FirstOrDefault(Function(B) {"OK", "Open", "Save"}.Contains(B.Text.Replace("&", "")))
                If OK IsNot Nothing Then OK.PerformClick() Else F.DialogResult = DialogResult.OK
            End If
        Next
    End Sub

    Public Function AllControls(Parent As Control) As IEnumerable(Of Control)
        Return Parent.Controls.Cast(Of Control).SelectMany(Function(C) {C}.Concat(AllControls(C)))
    End Function

    ''' <summary>
    ''' Pumps messages until Condition holds or Milliseconds pass; returns the condition.
    ''' </summary>
    Public Function WaitFor(Condition As Func(Of Boolean), Milliseconds As Integer) As Boolean
        Dim Clock = Stopwatch.StartNew
        Do
            Application.DoEvents()
            If Condition() Then Return True
            Threading.Thread.Sleep(10)
        Loop While Clock.ElapsedMilliseconds < Milliseconds
        Return Condition()
    End Function

    Public Sub Pump(Milliseconds As Integer)
        WaitFor(Function() False, Milliseconds)
    End Sub

    ''' <summary>
    ''' Calls a private member of a program's form, as its own events do.
    ''' </summary>
    Public Function CallPrivate(Target As Object, Name As String, ParamArray Args() As Object) As Object
        Return Target.GetType.GetMethod(Name, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).Invoke(Target, Args)
    End Function

    Public Function GetPrivate(Target As Object, Name As String) As Object
        Return Target.GetType.GetField(Name, BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.Static).GetValue(Target)
    End Function

End Module
