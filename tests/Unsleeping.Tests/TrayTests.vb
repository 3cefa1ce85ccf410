''' <summary>Jobs 1, 2, 4, 5, 6 and 16: the tray, its menu and the settings window.</summary>
Public Class TrayTests

    <Fact>
    Public Sub SecondRunOfAVersionStartsIntoTheTray()
        ' The flags are filled inside the callback because RunProgram exits the form before it
        ' returns.
        Dim hidden, trayShown As Boolean

        ' RunProgram stores the current version first, so the program starts as if on its second
        ' run.
        RunProgram(Sub(form)
                       hidden = Not form.Visible
                       trayShown = form.NotifyIcon1.Visible
                   End Sub)

        Assert.True(hidden)
        Assert.True(trayShown)
    End Sub

    <Fact>
    Public Sub ExitEndsTheProgramAndSavesTheSettings()
        Try
            ' The key changes only in memory. After exit, Reload reads what was stored, so "{F14}"
            ' proves that exit saved it.
            RunProgram(Sub(form) My.Settings.GhostKey = "{F14}")
            My.Settings.Reload()

            Assert.Equal("{F14}", My.Settings.GhostKey)
        Finally
            My.Settings.GhostKey = "{F15}"
            My.Settings.Save()
        End Try
    End Sub

    <Fact>
    Public Sub SecondLaunchEndsWhileTheFirstRunsOn()
        Dim home As String = NewHome()
        Dim first As Process = Launch(home)
        Try
            ' The first run saves its settings once it listens for a next instance.
            UserConfig(home)
            Dim second As Process = Launch(home)

            ' The second launch must end within 20 seconds, while the first keeps running.
            Assert.True(second.WaitForExit(20000))
            Assert.False(first.HasExited)
        Finally
            ' The first is killed only if it still runs. It is awaited either way before its home
            ' folder is deleted.
            If Not first.HasExited Then first.Kill()
            first.WaitForExit()
            IO.Directory.Delete(home, True)
        End Try
    End Sub

    <Fact>
    Public Sub PauseThenResumeFromTheTrayMenu()
        Dim form As Form1 = StartForm1()

        ' The same menu item both pauses and resumes, and its text flips between "Resume" and
        ' "Pause".
        form.ToolStripMenuItemPause.PerformClick()

        Assert.False(form.TimerKeyPress.Enabled)
        Assert.Equal("Resume", form.ToolStripMenuItemPause.Text)
        Assert.Equal("Unsleeping - Paused (By User)", form.Text)
        Assert.Equal("Unsleeping - Paused (By User)", form.NotifyIcon1.Text)
        ' Icons are turned into bitmaps and then PNG bytes, so the check compares pixels and not
        ' object identity.
        Assert.Equal(Pixels(My.Resources.Sleeping_owl_red.ToBitmap()), Pixels(form.NotifyIcon1.Icon.ToBitmap()))
        Assert.Equal(Pixels(My.Resources.OwlRedAsleep), Pixels(form.PictureBox1.Image))

        form.ToolStripMenuItemPause.PerformClick()

        Assert.True(form.TimerKeyPress.Enabled)
        Assert.Equal("Pause", form.ToolStripMenuItemPause.Text)
        Assert.Equal("Unsleeping - Running", form.Text)
        Assert.Equal("Unsleeping - Running", form.NotifyIcon1.Text)
        Assert.Equal(Pixels(My.Resources.Awake_owl_red.ToBitmap()), Pixels(form.NotifyIcon1.Icon.ToBitmap()))
        Assert.Equal(Pixels(My.Resources.OwlRed), Pixels(form.PictureBox1.Image))
    End Sub

    <Fact>
    Public Sub SettingsWindowShowsAndOnlyHides()
        Dim form As Form1 = StartForm1()

        ' A single left click at 0, 0 on the tray icon must show the window.
        Raise(form, "NotifyIcon1_MouseClick", New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
        Assert.True(form.Visible)
        ' StartForm1 leaves no power supply, which reads as Online with no battery, so the AC
        ' adapter picture is shown.
        Assert.Equal(Pixels(My.Resources.Battery_ac_adapter_Color48), Pixels(form.PictureBox2.Image))

        form.ButtonClose.PerformClick()
        Assert.False(form.Visible)

        form.ToolStripMenuItemSettings.PerformClick()
        Assert.True(form.Visible)

        ' Closing only hides the form. It must stay undisposed, so the same My.Forms instance
        ' lives on.
        form.Close()
        Assert.False(form.Visible)
        Assert.False(form.IsDisposed)
    End Sub

    <Fact>
    Public Sub EyesToggleAndBatteryPictureRefreshesWhileTheWindowIsShown()
        Dim form As Form1 = StartForm1()
        ' Showing the settings window must start the battery timer.
        form.ToolStripMenuItemSettings.PerformClick()
        Assert.True(form.TimerCheckBatteryLevel.Enabled)
        SetPowerSupply("0", "95")
        Raise(form, "SystemEvents_PowerModeChanged", New Microsoft.Win32.PowerModeChangedEventArgs(Microsoft.Win32.PowerModes.StatusChange))
        ' The 62% is written without an event, so only the timer tick can bring the picture up to
        ' date.
        SetPowerSupply("0", "62")

        Raise(form, "TimerCheckBatteryLevel_Tick", EventArgs.Empty)
        Assert.Equal(Color.Red.ToArgb(), EyePixel(form))
        Assert.Equal(Pixels(My.Resources.Oxygen_Icons_org_Oxygen_Status_battery_060_48), Pixels(form.PictureBox2.Image))

        ' The second tick must turn the sampled pixel from red to another color, so the eyes
        ' toggle on each tick.
        Raise(form, "TimerCheckBatteryLevel_Tick", EventArgs.Empty)
        Assert.NotEqual(Color.Red.ToArgb(), EyePixel(form))
    End Sub

    ''' <summary>
    ''' Draws the picture box into a bitmap and returns the color at a fixed point, which the
    ''' asserts compare with red.
    ''' </summary>
    Private Shared Function EyePixel(ByVal form As Form1) As Integer
        Using picture As New Bitmap(form.PictureBox1.Width, form.PictureBox1.Height)
            form.PictureBox1.DrawToBitmap(picture, New Rectangle(Point.Empty, picture.Size))
            Return picture.GetPixel(37, 27).ToArgb()
        End Using
    End Function

End Class
