' Stand-in for Skype, which the schedule program starts and closes but which can't be had here. It is not
' Skype: it records its own full path as SkypePath under HKEY_CURRENT_USER\SOFTWARE\Skype\Phone, as Skype's
' installer does, and then runs, with no window, until it is closed.
Module Skype
    Sub Main()
        Using key = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("SOFTWARE\Skype\Phone")
            key.SetValue("SkypePath", Process.GetCurrentProcess().MainModule.FileName)
            key.Flush()
        End Using
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub
End Module
