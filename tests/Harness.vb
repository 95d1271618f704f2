Imports System.IO
Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' Each test gets a fresh working folder, the Skype stand-in registered as SkypePath and stubs/ on PATH.
' Form1 runs in this process as My.Application runs it; a timer answers each message box it opens.
Public MustInherit Class Harness
    Implements IDisposable
    Public Const ConfigFile = "SkypeAndDownConfig.ini"
    Public Shared ReadOnly AllOn As String = String.Concat(Enumerable.Repeat("1,", 24))
    Public Shared ReadOnly AllOff As String = AllOn.Replace("1", "0")
    Public Shared ReadOnly Stubs As String = Path.GetFullPath(Path.Combine(AppContext.BaseDirectory, "..", "..", "..", "..", "stubs"))
    Public Shared ReadOnly SkypeStandIn As String = Path.Combine(Stubs, "Skype", "Skype")
    ' Each box seen, as "title|text".
    Public ReadOnly Boxes As New List(Of String)
    ' The button that answers a box; a box without it gets its first button.
    Public Answer As String = "No"
    Private ReadOnly Answerer As New Timer With {.Interval = 100}
    Private ReadOnly Forms As New List(Of Form1)
    Private ReadOnly Errors As New List(Of Exception)

    Shared Sub New()
        Environment.SetEnvironmentVariable("PATH", Stubs & ":" & Environment.GetEnvironmentVariable("PATH"))
    End Sub

    Public Sub New()
        Environment.CurrentDirectory = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName
        SetSkypePath(SkypeStandIn)
        KillSkype()
        AddHandler Answerer.Tick, Sub() AnswerBox(Boxes, Answer)
        Answerer.Start()
        AddHandler Application.ThreadException, AddressOf OnThreadException
    End Sub

    ' Nothing removes it. Flushed, so that the program in a process of its own reads it too.
    Public Shared Sub SetSkypePath(value As String)
        Using key = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("SOFTWARE\Skype\Phone")
            If value Is Nothing Then key.DeleteValue("SkypePath") Else key.SetValue("SkypePath", value)
            key.Flush()
        End Using
    End Sub

    ' An exception in a handler fails the test, where Mono would call Application.Exit.
    Private Sub OnThreadException(sender As Object, e As Threading.ThreadExceptionEventArgs)
        Errors.Add(e.Exception)
    End Sub

    ' Answers the open message box, if any, with the button named answer (else its first one), and notes
    ' it in boxes as "title|text".
    Public Shared Sub AnswerBox(boxes As List(Of String), answer As String)
        For Each box As Form In Application.OpenForms
            If box.GetType().Name <> "MessageBoxForm" Then Continue For
            boxes.Add(box.Text & "|" & box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box))
            Dim buttons = box.Controls.OfType(Of Button)()
            Dim button = If(buttons.FirstOrDefault(Function(b) b.Text = answer), buttons.First())
            button.PerformClick()
            Exit For
        Next
    End Sub

    ' Creates Form1 and shows it, which runs its Load.
    Public Function StartForm() As Form1
        Dim f As New Form1()
        Forms.Add(f)
        f.Show()
        Pump()
        Return f
    End Function

    Public Function StartWithAllOn() As Form1
        WriteWeek(Enumerable.Repeat(AllOn, 7).ToArray())
        Return StartForm()
    End Function

    ' Runs the program in a process of its own (ProgramRun) and returns the boxes it showed, or Nothing
    ' when it had not ended within ten seconds.
    Public Shared Function RunToExit(Optional clickExit As Boolean = False) As String()
        Dim psi As New ProcessStartInfo("mono", """" & Path.Combine(AppContext.BaseDirectory, "Tests.exe") & """" & If(clickExit, " exit", "")) With {
            .UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True}
        Using program = Process.Start(psi)
            program.BeginErrorReadLine()
            Dim output = program.StandardOutput.ReadToEndAsync()
            If Not program.WaitForExit(20000) Then program.Kill()
            Dim lines = output.Result.Split({vbLf}, StringSplitOptions.RemoveEmptyEntries)
            Return If(lines.LastOrDefault() = "ended", lines.Take(lines.Length - 1).ToArray(), Nothing)
        End Using
    End Function

    ' Lets the form handle its messages and ticks until condition holds or seconds pass.
    Public Shared Function PumpUntil(condition As Func(Of Boolean), Optional seconds As Double = 5) As Boolean
        Dim sw = Stopwatch.StartNew()
        Do
            Application.DoEvents()
            If condition() Then Return True
            Threading.Thread.Sleep(20)
        Loop While sw.Elapsed.TotalSeconds < seconds
        Return False
    End Function

    Public Shared Sub Pump()
        PumpUntil(Function() False, 0.3)
    End Sub

    ' Writes the settings file: one line a day, Monday first.
    Public Shared Sub WriteWeek(ParamArray days() As String)
        File.WriteAllText(ConfigFile, String.Join(vbCrLf, days) & vbCrLf)
    End Sub

    ' A mouse click on a cell, raised through the grid. Mono's grid takes no header row there, so that
    ' click goes to Form1's handler itself.
    Public Shared Sub ClickCell(f As Form1, column As Integer, row As Integer)
        Dim args As New DataGridViewCellEventArgs(column, row)
        If row >= 0 Then
            GetType(DataGridView).GetMethod("OnCellClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f.TimeGrid, {args})
        Else
            GetType(Form1).GetMethod("TimeGrid_CellClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, {f.TimeGrid, args})
        End If
    End Sub

    ' A cell's colour and text, as "Green|V".
    Public Shared Function Cell(f As Form1, column As Integer, row As Integer) As String
        Return f.TimeGrid.Item(column, row).Style.BackColor.Name & "|" & CStr(f.TimeGrid.Item(column, row).Value)
    End Function

    Public Shared Function SkypeRuns() As Boolean
        Return Process.GetProcessesByName("Skype").Length > 0
    End Function

    Public Shared Sub KillSkype()
        For Each p In Process.GetProcessesByName("Skype")
            p.Kill()
            p.WaitForExit()
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        RemoveHandler Application.ThreadException, AddressOf OnThreadException
        Answerer.Dispose()
        For Each f In Forms
            f.Timer1.Stop()
            f.Hide()
            f.NotifyIcon1.Dispose()
        Next
        KillSkype()
        Assert.Empty(Errors)
    End Sub
End Class

' Form1 in a message loop, as Sub Main runs it, for the tests in which the program exits: under Mono, a
' form that Application.Exit closed still gets paint messages, so it must not share the tests' process.
' Clicks Exit in the tray menu once the program is up when asked to, and answers each box with its first
' button. Writes the boxes seen, one a line, then "ended" if the program ended within ten seconds.
Public Module ProgramRun
    Public Sub Main(args() As String)
        Dim f As New Form1(), boxes As New List(Of String), ended = True
        Dim answerer As New Timer With {.Interval = 100}, click As New Timer With {.Interval = 500}, watchdog As New Timer With {.Interval = 10000}
        AddHandler answerer.Tick, Sub() Harness.AnswerBox(boxes, "")
        AddHandler click.Tick, Sub()
                                   click.Stop()
                                   If args.Contains("exit") Then f.ExitTSM.PerformClick()
                               End Sub
        AddHandler watchdog.Tick, Sub()
                                      ended = False
                                      Application.ExitThread()
                                  End Sub
        answerer.Start()
        click.Start()
        watchdog.Start()
        Application.Run(f)
        ' Mono leaves the tray icon to its finalizer, which fails at exit.
        f.NotifyIcon1.Dispose()
        For Each box In boxes
            Console.WriteLine(box.Replace(vbCrLf, " "))
        Next
        If ended Then Console.WriteLine("ended")
    End Sub
End Module
