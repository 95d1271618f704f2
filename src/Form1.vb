' Keeps Skype running only during the hours ticked in a weekly grid, working from a tray icon.
' Form1_Load reads the Skype executable path from the registry and loads a seven-line hour
' schedule from a config file, or writes out a built-in default. It then fills the 24-row grid,
' hides the form and starts Timer1. Each tick matches the clock against the grid's hour labels and
' day columns, launches or kills Skype at the start of an hour, and sets the launch and close
' controls from whether a Skype process exists. Cell colour holds the schedule: clicks toggle it,
' Save writes it to the file, and the timer reads it.
Imports System.IO

Public Class Form1
    ''' <summary>
    ''' A relative name, so the file is read and written in the process's current working directory.
    ''' </summary>
    Dim sConfigFileName = "SkypeAndDownConfig.ini"
    ''' <summary>
    ''' Untyped, so it holds whatever object the registry read returns; LaunchSkype starts this
    ''' path, so Load must set it first.
    ''' </summary>
    Dim fSkypePath
    Dim sBuyURL = "http://www.samporter.example/apps/Buy.html"

    Private Sub TimeGrid_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles TimeGrid.CellContentClick

    End Sub

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim aLines() As String
        Dim fLineState, fCurrVal
        ' Mono raises Load again each time the window handle is recreated, as setting Opacity or
        ' ShowInTaskbar does, so the form is set up on the first Load only.
        Static fLoaded As Boolean
        If fLoaded Then Exit Sub
        fLoaded = True
        Try
            ' Read from the current user's hive; an empty result and any exception from the read
            ' both end the program before anything else is set up.
            fSkypePath = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\SOFTWARE\Skype\Phone", "SkypePath", Nothing)
            If fSkypePath = "" Then
                MsgBox("Skype is not installed on this computer. This software requires Skype. Please go to http://www.skype.com to install it and run the program again.")
                Application.Exit()
                Exit Sub
            End If
        Catch ex As Exception
            MsgBox("Skype is not installed on this computer. This software requires Skype. Please go to http://www.skype.com to install it and run the program again.")
            Application.Exit()
            Exit Sub
        End Try
        If My.Computer.FileSystem.FileExists(sConfigFileName) Then
            fLineState = My.Computer.FileSystem.ReadAllText(sConfigFileName)
        Else
            ' With no saved file, the built-in default schedule is used and written out, so this
            ' branch and its prompt below run only on a start without a config file.
            fLineState = My.Resources.Defaultconfig
            Try
                Dim sw As StreamWriter = My.Computer.FileSystem.OpenTextFileWriter(sConfigFileName, True)
                sw.WriteLine(fLineState)
                sw.Close()
            Catch ex As Exception
                MsgBox("Error! Could not create default configuration file. You might be running this program from a read-only media, or without write permissions. Please try running this from another folder, or as an administrator.")
                Application.Exit()
                Exit Sub
            End Try
            ' Yes opens sBuyURL through the shell; any other answer just continues.
            Dim vRespone = MsgBox("This is the TRIAL version of SkypeAndDown. If you find it useful, please consider supporting my efforts with a donation of just ONE dollar (via PayPal)", vbYesNo, "NAG...")
            If vRespone = vbYes Then System.Diagnostics.Process.Start(sBuyURL)
        End If
        ' The height is set before the rows are added so that the 24 new rows take it from the
        ' template.
        TimeGrid.RowTemplate.Height = 14
        TimeGrid.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        For a = 0 To 23
            TimeGrid.Rows.Add()
        Next
        For a = 0 To 23
            ' Column 0 holds labels such as 09:00 for row 9; TimerEventProcessor finds the current
            ' hour by matching this exact text, so the format must stay HH:00.
            TimeGrid.Item(0, a).Value = a.ToString.PadLeft(2, "0") & ":00"
            TimeGrid.Rows(a).Resizable = DataGridViewTriState.False
        Next
        TimeGrid.RowTemplate.Height = 14
        TimeGrid.Size = New Size(288, 383)
        TimeGrid.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing
        ' Each line is one day, from column 1 (Monday) to column 7 (Sunday), with a 0/1 digit and
        ' a comma per hour, so hour c sits at character 2c+1. For a line starting 1,0,1, hour 2
        ' reads position 5, a 1, and turns green. Fewer than seven lines makes aLines(b) throw,
        ' while a short line reads as red because Mid past the end returns an empty string.
        aLines = Split(fLineState, vbCrLf)
        For b = 0 To 6
            For c = 0 To 23
                fCurrVal = Mid(aLines(b), (c * 2) + 1, 1)
                If fCurrVal = "1" Then
                    TimeGrid.Rows(c).Cells(b + 1).Style.BackColor = Color.Green
                    TimeGrid.Rows(c).Cells(b + 1).Value = "V"
                Else
                    TimeGrid.Rows(c).Cells(b + 1).Style.BackColor = Color.Red
                    TimeGrid.Rows(c).Cells(b + 1).Value = ""
                End If
            Next
        Next
        ' The form starts hidden with only the tray icon showing; Timer1 is enabled last because
        ' its tick handler reads grid cells that must exist by then.
        Me.Visible = False
        NotifyIcon1.Visible = True
        Me.Opacity = 0
        Me.ShowInTaskbar = False
        Timer1.Enabled = True
    End Sub
    Sub CheckSkype()
        Try
            Dim fSkypePath
            fSkypePath = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Skype\aPhone", "SkypePath", Nothing)
            MsgBox(fSkypePath)
        Catch ex As Exception
            MsgBox("Skype is not installed on this computer. This software requires Skype. Please go to http://www.skype.com to install it and run the program again.")
            Application.Exit()
        End Try

    End Sub
    Private Sub TimeGrid_CellClick(ByVal sender As System.Object, _
                    ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) _
            Handles TimeGrid.CellClick
        ' Clicks on the header row (index -1) or on the label column 0 are ignored.
        If e.RowIndex < 0 OrElse e.ColumnIndex < 1 Then Exit Sub
        ' The colour is the state; any colour other than green, red included, turns green.
        If TimeGrid.Rows(e.RowIndex).Cells(e.ColumnIndex).Style.BackColor = Color.Green Then
            TimeGrid.Rows(e.RowIndex).Cells(e.ColumnIndex).Style.BackColor = Color.Red
            TimeGrid.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = ""
        Else
            TimeGrid.Rows(e.RowIndex).Cells(e.ColumnIndex).Style.BackColor = Color.Green
            TimeGrid.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = "V"
        End If
    End Sub

    Private Sub ShowAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShowAbout.Click
        MsgBox("SkypeAndDown (TRIAL)" & vbCrLf & "By Sam Porter " & Chr(169) & "2013" & vbCrLf & "http://www.samporter.example", , "About")
    End Sub

    Private Sub Help_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Help.Click
        MsgBox("1) Click hour cells to configure on which days and times should Skype be active or not." & vbCrLf & _
                    "2) Click Save and Close" & vbCrLf & _
                    "3)The program will launch Skype when configured to do so, and close it when it needs to be off", , "Help")
    End Sub

    Private Sub Save_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Save.Click
        Dim strConfig As String, CurrLine As String
        strConfig = ""
        CurrLine = ""
        Dim c
        ' Writes columns 1 to 7 as seven lines in the order Load reads them, each with 24 digits
        ' and a comma after every digit, for example 1,0,0,... for a day that is on only at 00:00.
        For b = 1 To 7
            For a = 0 To 23
                If TimeGrid.Rows(a).Cells(b).Style.BackColor = Color.Green Then
                    c = "1"
                Else
                    c = "0"
                End If
                CurrLine = CurrLine & c & ","
            Next
            strConfig &= CurrLine & vbCrLf
            CurrLine = ""
        Next
        Try
            ' False overwrites the file; WriteLine adds one more line break after the seventh
            ' line, and Load's split leaves that as trailing entries it never reads.
            Dim sw As StreamWriter = My.Computer.FileSystem.OpenTextFileWriter(sConfigFileName, False)
            sw.WriteLine(strConfig)
            sw.Close()
            MsgBox("Configuration saved.", , "")


            ' The window hides to the tray only when the write succeeded; on failure it stays open
            ' with the unsaved grid.
            Me.Visible = False
            NotifyIcon1.Visible = True
        Catch ex As Exception
            MsgBox("Error! Could not save configuration file. You might be running this program from a read-only media, or without write permissions. Please try running this from another folder, or as an administrator.")
        End Try
    End Sub

    Private Sub Form1_FormClosing(ByVal sender As Object, _
   ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Only a close by the user is turned into hiding; Application.Exit from the tray menu, or
        ' a system shutdown, arrives with another reason and closes normally.
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True 'This will prevent the form from being disposed
            Me.Visible = False
            NotifyIcon1.Visible = True
        End If
    End Sub
    Private Sub Form1_FormMinimize(ByVal sender As Object, _
ByVal e As System.EventArgs) Handles Me.Resize
        ' Minimising also sends the window to the tray instead of the taskbar.
        If WindowState = FormWindowState.Minimized Then
            Me.Visible = False
            NotifyIcon1.Visible = True
        End If
    End Sub

    Private Sub ExitTSM_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitTSM.Click
        Application.Exit()
    End Sub

    Private Sub SettingTSM_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SettingTSM.Click
        ' Undoes the hiding done in Load; setting ShowInTaskbar re-raises Load under Mono, and the
        ' static flag there stops it from running again.
        Me.Show()
        NotifyIcon1.Visible = False

        Opacity = 1
        ShowInTaskbar = True
    End Sub

    Private Sub TimerEventProcessor(ByVal myObject As Object, _
                                        ByVal myEventArgs As EventArgs) Handles Timer1.Tick
        Dim fNow As String
        fNow = Format(Now(), "HH:mm:ss")
        ' The hour last acted on; at first the hour a second before this tick, so that the start acts
        ' only on a tick at HH:00:00.
        Static sLastHour As String = Format(Now().AddSeconds(-1), "HH")
        For a = 0 To 23
            ' Acts on the first tick of each hour, even when a late tick or a jump of the clock
            ' misses HH:00:00. Between those ticks the program is neither started nor closed.
            If TimeGrid.Item(0, a).Value = Mid(fNow, 1, 3) & "00" AndAlso Mid(fNow, 1, 2) <> sLastHour Then
                sLastHour = Mid(fNow, 1, 2)
                ' Find and adjust day of week...
                Dim fRealDay = Microsoft.VisualBasic.Weekday(Now, vbSunday) - 1
                If fRealDay = 0 Then fRealDay = 7
                If TimeGrid.Item(fRealDay, a).Style.BackColor = Color.Green Then
                    ' Acts only when the process state differs from the schedule, so a Skype that
                    ' is already running or already stopped is left as it is.
                    If CheckSkypeStatus() = 0 Then
                        LaunchSkype()
                    End If
                Else
                    If CheckSkypeStatus() = 1 Then
                        KillSkype()
                    End If
                End If
            End If
        Next
        ' Runs on every tick, whether or not an hour boundary was reached, so the buttons and tray
        ' items follow Skype being started or closed by hand.
        If CheckSkypeStatus() = 1 Then
            CloseSkype.Enabled = True
            RunSkype.Enabled = False
            KillSkypeTSM.Enabled = True
            LaunchSkypeTSM.Enabled = False
        Else
            CloseSkype.Enabled = False
            RunSkype.Enabled = True
            KillSkypeTSM.Enabled = False
            LaunchSkypeTSM.Enabled = True
        End If
        ' A new minute from 0 to 59 is drawn on each tick, so the prompt shows only when a tick
        ' lands on second 00 of a minute in hour 20 that matches that tick's draw.
        Randomize()
        Dim fRand As String = "20:" & CInt(Int(60 * Rnd())).ToString.PadLeft(2, "0") & ":00"
        If fNow = fRand Then
            Dim vResponse = MsgBox("This is the TRIAL version of SkypeAndDown. I hope you like it and consider supporting my efforts with a donation of just ONE dollar (via PayPal)", vbYesNo, "NAG...")
            If vResponse = vbYes Then System.Diagnostics.Process.Start(sBuyURL)
        End If
    End Sub
    Private Sub LaunchSkype()
        ' Starts the registry path with a minimised window; a failed start is reported, but the
        ' program keeps running.
        Dim si As New ProcessStartInfo(fSkypePath)
        si.WindowStyle = ProcessWindowStyle.Minimized
        Try
            System.Diagnostics.Process.Start(si)
        Catch ex As Exception
            MsgBox("Skype is not installed on this computer. This software requires Skype. Please go to http://www.skype.com to install it and run the program again.")
        End Try
    End Sub
    Private Sub KillSkype()
        Dim MyProcess As Process
        ' Each process named Skype first gets a close request to its main window; it is killed
        ' outright only when CloseMainWindow returns False, as it does when there is no main
        ' window.
        For Each MyProcess In Process.GetProcessesByName("Skype")
            ' Kill the process.
            If Not MyProcess.CloseMainWindow() Then
                MyProcess.Kill()
            End If
        Next MyProcess
    End Sub

    Private Sub CloseSkype_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseSkype.Click
        KillSkype()
    End Sub


    Private Sub RunSkype_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RunSkype.Click
        LaunchSkype()

    End Sub
    ''' <summary>
    ''' Returns 0 when no process named Skype exists and 1 otherwise, however many there are;
    ''' callers compare against these two values.
    ''' </summary>
    Private Function CheckSkypeStatus()
        Dim MyProcess As Process
        Dim c As Integer = 0
        For Each MyProcess In Process.GetProcessesByName("Skype")
            c += 1
        Next MyProcess
        If c = 0 Then Return (0) Else Return (1)
    End Function

    Private Sub LaunchSkypeTSM_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LaunchSkypeTSM.Click
        LaunchSkype()
    End Sub
    Private Sub KillSkypeTSM_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles KillSkypeTSM.Click
        KillSkype()
    End Sub

    ''' <summary>
    ''' Opens sBuyURL through the shell, as the startup prompt does.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        System.Diagnostics.Process.Start(sBuyURL)
    End Sub
End Class
