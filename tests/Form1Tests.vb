Imports System.IO

' The jobs of the schedule window: start, settings file, grid, Save, About, Help and the tray.
Public Class Form1Tests
    Inherits Harness

    ''' <summary>
    ''' With SkypePath deleted the program must exit, so it runs in a process of its own; exactly
    ''' one box and no settings file show that it stops before the file is written.
    ''' </summary>
    <Fact>
    Sub WithoutSkypePathTheProgramSaysSoAndEnds()
        SetSkypePath(Nothing)
        Dim boxes = RunToExit()
        Assert.Equal(1, boxes.Length)
        Assert.StartsWith("WindowsApplication2|Skype is not installed on this computer.", boxes(0))
        Assert.False(File.Exists(ConfigFile))
    End Sub

    ''' <summary>
    ''' In a fresh folder with no settings file, Load writes seven all-on lines of 24 "1," values
    ''' each, joined by CRLF and ended by the platform newline, and shows the trial nag once.
    ''' </summary>
    <Fact>
    Sub FirstRunWritesTheDefaultWeekAndNags()
        Dim f = StartForm()
        Assert.Equal(String.Join(vbCrLf, Enumerable.Repeat(AllOn, 7)) & Environment.NewLine, File.ReadAllText(ConfigFile))
        Assert.Equal(1, Boxes.Count)
        Assert.StartsWith("NAG...|This is the TRIAL version of ", Boxes(0))
        ' Column 0 holds the hour labels, so only columns 1 to 7, one per line of the file, are
        ' checked.
        For row = 0 To 23
            For column = 1 To 7
                Assert.Equal("Green|V", Cell(f, column, row))
            Next
        Next
    End Sub

    <Fact>
    Sub LoadShowsTheSavedWeek()
        ' Monday has only three values, so 03:00 onward shows off; Tuesday drops its first "0,"
        ' and appends "1,", turning on only 23:00; with a file present no nag appears.
        WriteWeek("1,0,1,", AllOff.Substring(2) & "1,", "", "", "", "", "1,")
        Dim f = StartForm()
        Assert.Empty(Boxes)
        Dim labels = From row In f.TimeGrid.Rows.Cast(Of DataGridViewRow)() Where row.Cells(0).Value IsNot Nothing Select CStr(row.Cells(0).Value)
        Assert.Equal(Enumerable.Range(0, 24).Select(Function(hour) hour.ToString("00") & ":00"), labels)
        Assert.Equal({"Green|V", "Red|", "Green|V", "Red|"}, Enumerable.Range(0, 4).Select(Function(hour) Cell(f, 1, hour)))
        Assert.Equal({"Red|", "Green|V"}, {Cell(f, 2, 22), Cell(f, 2, 23)})
        Assert.Equal({"Green|V", "Red|"}, {Cell(f, 7, 0), Cell(f, 7, 1)})
    End Sub

    <Fact>
    Sub ClickingAnHourCellTurnsItOffAndOn()
        Dim f = StartWithAllOn()
        ClickCell(f, 3, 5)
        Assert.Equal("Red|", Cell(f, 3, 5))
        ClickCell(f, 3, 5)
        Assert.Equal("Green|V", Cell(f, 3, 5))
        Dim grid = Function() String.Join(" ", From hour In Enumerable.Range(0, 24) From day In Enumerable.Range(0, 8) Select Cell(f, day, hour))
        Dim before = grid()
        ' Clicking the label column or the header row (-1) must leave all 24 by 8 cells exactly as
        ' they were.
        ClickCell(f, 0, 5)
        ClickCell(f, 3, -1)
        Assert.Equal(before, grid())
    End Sub

    <Fact>
    Sub SaveWritesTheGridBackAndHidesToTheTray()
        ' The eighth line is not written back: Save writes seven lines, each ended by CRLF, then
        ' the platform newline.
        WriteWeek(Enumerable.Repeat(AllOn, 8).ToArray())
        Dim f = StartForm()
        f.SettingTSM.PerformClick()
        Pump()
        ClickCell(f, 1, 0)
        ClickCell(f, 7, 23)
        f.Save.PerformClick()
        Dim week = Enumerable.Repeat(AllOn, 7).ToArray()
        week(0) = "0," & AllOn.Substring(2)
        week(6) = AllOn.Substring(2) & "0,"
        Assert.Equal(String.Join(vbCrLf, week) & vbCrLf & Environment.NewLine, File.ReadAllText(ConfigFile))
        Assert.Equal({"|Configuration saved."}, Boxes)
        Assert.False(f.Visible)
        Assert.True(f.NotifyIcon1.Visible)
        Dim again = StartForm()
        Assert.Equal({"Red|", "Green|V", "Red|"}, {Cell(again, 1, 0), Cell(again, 7, 22), Cell(again, 7, 23)})
    End Sub

    <Fact>
    Sub AboutAndHelpShowTheirMessages()
        Dim f = StartWithAllOn()
        f.ShowAbout.PerformClick()
        f.Help.PerformClick()
        Assert.Equal(2, Boxes.Count)
        Assert.StartsWith("About|", Boxes(0))
        Assert.Contains(" (TRIAL)" & vbCrLf & "By Sam Porter", Boxes(0))
        Assert.StartsWith("Help|1) Click hour cells", Boxes(1))
    End Sub

    <Fact>
    Sub TheTrayMenuShowsTheWindowAndExitsAndClosingOrMinimizingHidesIt()
        Dim f = StartWithAllOn()
        Dim shown = Function() f.Visible AndAlso f.Opacity = 1 AndAlso f.ShowInTaskbar AndAlso Not f.NotifyIcon1.Visible
        Dim inTray = Function() Not f.Visible AndAlso f.NotifyIcon1.Visible
        f.SettingTSM.PerformClick()
        Assert.True(PumpUntil(shown))
        ' Closing hides the form to the tray instead of disposing it; the real exit through the
        ' tray menu runs in its own process and must end showing no box.
        f.Close()
        Assert.True(PumpUntil(inTray))
        Assert.False(f.IsDisposed)
        f.SettingTSM.PerformClick()
        Assert.True(PumpUntil(shown))
        f.WindowState = FormWindowState.Minimized
        Assert.True(PumpUntil(inTray))
        Assert.Equal({}, RunToExit(True))
    End Sub
End Class
