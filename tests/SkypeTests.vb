Imports System.IO

' The jobs that drive the outside programs: Skype, by hand and by the schedule, and the purchase page.
Public Class SkypeTests
    Inherits Harness

    <Fact>
    Sub LaunchSkypeFromTheButtonAndTheTrayMenu()
        Dim f = StartWithAllOn()
        For Each launch As Action In New Action() {AddressOf f.RunSkype.PerformClick, AddressOf f.LaunchSkypeTSM.PerformClick}
            Assert.True(PumpUntil(Function() f.RunSkype.Enabled AndAlso f.LaunchSkypeTSM.Enabled))
            launch()
            Assert.True(PumpUntil(AddressOf SkypeRuns))
            KillSkype()
        Next
        SetSkypePath(Path.Combine(Stubs, "Skype", "Gone"))
        StartWithAllOn().RunSkype.PerformClick()
        Assert.StartsWith("WindowsApplication2|Skype is not installed on this computer.", Boxes.Last())
    End Sub

    <Fact>
    Sub CloseSkypeFromTheButtonAndTheTrayMenu()
        Dim f = StartWithAllOn()
        For Each close As Action In New Action() {AddressOf f.CloseSkype.PerformClick, AddressOf f.KillSkypeTSM.PerformClick}
            Process.Start(SkypeStandIn)
            Assert.True(PumpUntil(Function() f.CloseSkype.Enabled AndAlso f.KillSkypeTSM.Enabled))
            close()
            Assert.True(PumpUntil(Function() Not SkypeRuns()))
        Next
    End Sub

    <Fact>
    Sub EachTickEnablesWhatFitsWhetherSkypeRuns()
        Dim f = StartWithAllOn()
        Dim state = Function() String.Join(" ", f.CloseSkype.Enabled, f.KillSkypeTSM.Enabled, f.RunSkype.Enabled, f.LaunchSkypeTSM.Enabled)
        Assert.True(PumpUntil(Function() state() = "False False True True"))
        Process.Start(SkypeStandIn)
        Assert.True(PumpUntil(Function() state() = "True True False False"))
        KillSkype()
        Assert.True(PumpUntil(Function() state() = "False False True True"))
    End Sub

    ' Runs the built program, in this test's folder, on a clock that starts at startAt (Debian's
    ' libfaketime reads it from a file), until Skype's state has changed after the full hour; returns
    ' whether Skype then runs. With overTheHour the clock jumps to 10 s after startAt, as after a sleep,
    ' so that no tick reads HH:00:00.
    Function SkypeRunsAfterTheFullHour(startAt As String, Optional overTheHour As Boolean = False) As Boolean
        Dim before = SkypeRuns()
        Dim clock = Path.GetFullPath("clock")
        File.WriteAllText(clock, "@" & startAt)
        Dim psi As New ProcessStartInfo("mono", """" & Path.Combine(AppContext.BaseDirectory, "WindowsApplication2.exe") & """") With {.UseShellExecute = False}
        psi.EnvironmentVariables("LD_PRELOAD") = "/usr/lib/x86_64-linux-gnu/faketime/libfaketime.so.1"
        psi.EnvironmentVariables("FAKETIME_TIMESTAMP_FILE") = clock
        psi.EnvironmentVariables("FAKETIME_NO_CACHE") = "1"
        Using program = Process.Start(psi)
            Try
                ' Nothing changes before the hour.
                Assert.False(PumpUntil(Function() SkypeRuns() <> before, 4))
                If overTheHour Then File.WriteAllText(clock, "@" & CDate(startAt).AddSeconds(10).ToString("yyyy-MM-dd HH:mm:ss"))
                PumpUntil(Function() SkypeRuns() <> before, 15)
                Return SkypeRuns()
            Finally
                ' Skype first, and gone, while the program that launched it can still reap it.
                KillSkype()
                PumpUntil(Function() Not SkypeRuns())
                program.Kill()
            End Try
        End Using
    End Function

    <Fact>
    Sub AtTheFullHourTheScheduleLaunchesSkypeWhenTodaysHourIsOn()
        ' 2026-12-13 is a Sunday, the last line; only its 09:00 is on.
        WriteWeek(AllOff, AllOff, AllOff, AllOff, AllOff, AllOff, AllOff.Substring(0, 18) & "1," & AllOff.Substring(20))
        Assert.True(SkypeRunsAfterTheFullHour("2026-12-13 08:59:52"))
        Assert.True(SkypeRunsAfterTheFullHour("2026-12-13 08:59:52", overTheHour:=True))
    End Sub

    <Fact>
    Sub AtTheFullHourTheScheduleClosesSkypeWhenTodaysHourIsOff()
        ' 2026-12-14 is a Monday, the first line; only its 09:00 is off.
        WriteWeek(AllOn.Substring(0, 18) & "0," & AllOn.Substring(20), AllOn, AllOn, AllOn, AllOn, AllOn, AllOn)
        Process.Start(SkypeStandIn)
        Assert.True(PumpUntil(AddressOf SkypeRuns))
        Assert.False(SkypeRunsAfterTheFullHour("2026-12-14 08:59:52"))
    End Sub

    <Fact>
    Sub BuyReachesThePurchasePageAndTheProgramStaysUp()
        Answer = "Yes"
        Dim f = StartForm()
        Dim visits = Function() If(File.Exists("purchase-page.log"), File.ReadAllLines("purchase-page.log").Length, 0)
        Assert.True(PumpUntil(Function() visits() = 1))
        f.Button1.PerformClick()
        Assert.True(PumpUntil(Function() visits() = 2))
        Assert.False(f.IsDisposed)
    End Sub
End Class
