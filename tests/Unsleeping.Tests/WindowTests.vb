''' <summary>Jobs 9, 12, 13 and 15: what the settings window offers.</summary>
Public Class WindowTests

    <Fact>
    Public Sub RunAtStartupCreatesRefreshesAndDeletesTheShortcut()
        Dim form As Form1 = StartForm1()
        Try
            ' These are the three "Name=value" lines that the shortcut's Save writes.
            Dim shortcut As String() = {
                "TargetPath=" & IO.Path.Combine(Application.StartupPath, "Unsleeping.exe"),
                "WorkingDirectory=" & Application.StartupPath,
                "Description=Startup launcher for Unsleeping"}
            form.RunAtStartupCheckBox.Checked = True
            ' Setting Checked from code does not raise Click, so the Click handler is called by
            ' hand.
            Raise(form, "RunAtStartupCheckBox_Click", EventArgs.Empty)

            Assert.Equal(shortcut, IO.File.ReadAllLines(form.shortcutFilePath))

            ' A new version refreshes a shortcut that is there.
            IO.File.WriteAllText(form.shortcutFilePath, "")
            ' An older stored version makes the new start rewrite the emptied shortcut with all
            ' three lines. The box reads checked because the file exists.
            form = StartForm1("0.9.0.0")

            Assert.True(form.RunAtStartupCheckBox.Checked)
            Assert.Equal(shortcut, IO.File.ReadAllLines(form.shortcutFilePath))

            form.RunAtStartupCheckBox.Checked = False
            Raise(form, "RunAtStartupCheckBox_Click", EventArgs.Empty)

            Assert.False(IO.File.Exists(form.shortcutFilePath))
        Finally
            ' File.Delete does not throw when the file is already gone.
            IO.File.Delete(form.shortcutFilePath)
        End Try
    End Sub

    <Fact>
    Public Sub DarkThemeGivesTheDarkFormAndMenuAndLightComesBack()
        ' Disposing the RegistryValues puts AppsUseLightTheme back to what it was before the test.
        Using registry As New RegistryValues
            registry.SetValue("HKEY_CURRENT_USER\SOFTWARE\Microsoft\Windows\CurrentVersion\Themes\Personalize", "AppsUseLightTheme", 0)
            Dim form As Form1 = StartForm1()

            Assert.Equal(Color.FromArgb(32, 32, 32).ToArgb(), form.BackColor.ToArgb())
            Assert.IsType(Of MenuColorTables.RendererDark)(form.ContextMenuStrip1.Renderer)
            ' The menu renderer's table must paint the same 32, 32, 32 background as the form.
            Assert.Equal(Color.FromArgb(32, 32, 32).ToArgb(), CType(form.ContextMenuStrip1.Renderer, ToolStripProfessionalRenderer).ColorTable.ToolStripDropDownBackground.ToArgb())

            registry.SetValue("HKEY_CURRENT_USER\SOFTWARE\Microsoft\Windows\CurrentVersion\Themes\Personalize", "AppsUseLightTheme", 1)
            ' The value changes before the preference event is raised, so the handler reads the
            ' light setting.
            Raise(form, "SystemEvents_UserPreferenceChanged", New Microsoft.Win32.UserPreferenceChangedEventArgs(Microsoft.Win32.UserPreferenceCategory.General))

            ' Color equality also compares the known-color identity, so BackColor must be
            ' SystemColors.Control itself and not merely the same RGB.
            Assert.Equal(SystemColors.Control, form.BackColor)
            Assert.IsType(Of MenuColorTables.RendererLight)(form.ContextMenuStrip1.Renderer)
        End Using
    End Sub

    ''' <summary>
    ''' Ctrl+Alt+A works the key interval out of the policy and machine timeouts and the X server's
    ''' screen saver timeout (the user's, set to 600 s), then goes back to 45 s.
    ''' </summary>
    <Theory>
    <InlineData("scrnsave.scr", "600", Nothing, "Simulated key press interval is set to 00:09:00", "Machine timeout value = 00:10:00")>
    <InlineData("scrnsave.scr", "30", Nothing, "Simulated key press interval is set to 00:00:29", "Group policy settings screensaver timeout = 00:00:30")>
    <InlineData("scrnsave.scr", Nothing, "100", "Simulated key press interval is set to 00:00:45", "Machine inactivity timeout value = 00:01:40")>
    <InlineData("scrnsave.scr", Nothing, Nothing, "Simulated key press interval is set to 00:09:00", "User settings screensaver timeout = 00:10:00")>
    <InlineData(Nothing, "600", "100", "Simulated key press interval is defaulted to 00:00:45", "Machine timeout value is unknown.")>
    Public Sub AdvancedModeWorksOutTheIntervalFromTheTimeouts(ByVal screenSaver As String, ByVal policyTimeout As String, ByVal inactivityTimeout As String, ByVal interval As String, ByVal timeout As String)
        ' Sets the X screen saver timeout to 600 s, which the NativeMethods stub answers as the
        ' user's timeout.
        Process.Start("xset", "s 600").WaitForExit()
        Using registry As New RegistryValues
            ' Nothing deletes the value, so each row can test a value that is absent. The rows
            ' show the results: a 600 s timeout gives 540 s and a 30 s one gives 29 s. A 100 s
            ' inactivity timeout leaves 45 s, and with no screen saver named, the default of 45 s
            ' is reported.
            registry.SetValue("HKEY_CURRENT_USER\SOFTWARE\Policies\Microsoft\Windows\Control Panel\Desktop", "SCRNSAVE.EXE", screenSaver)
            registry.SetValue("HKEY_CURRENT_USER\SOFTWARE\Policies\Microsoft\Windows\Control Panel\Desktop", "ScreenSaveTimeOut", policyTimeout)
            registry.SetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows\CurrentVersion\Policies\System", "InactivityTimeoutSecs", inactivityTimeout)
            Dim form As Form1 = StartForm1()
            form.ToolStripMenuItemSettings.PerformClick()
            Dim ctrlAltA As New KeyEventArgs(Keys.Control Or Keys.Alt Or Keys.A)

            Raise(form, "Form1_KeyDown", ctrlAltA)

            Assert.True(form.Label2.Visible AndAlso form.Label3.Visible AndAlso form.Label4.Visible)
            Assert.Equal(interval, form.Label3.Text)
            Assert.Equal(timeout, form.Label4.Text)
            ' The last eight characters are hh:mm:ss. For example, 00:09:00 parses to 540000 ms,
            ' which the timer interval must match.
            Assert.Equal(CInt(TimeSpan.Parse(interval.Substring(interval.Length - 8)).TotalMilliseconds), form.TimerKeyPress.Interval)

            ' A second Ctrl+Alt+A hides the three labels and puts the interval back to 45000 ms.
            Raise(form, "Form1_KeyDown", ctrlAltA)

            Assert.False(form.Label2.Visible OrElse form.Label3.Visible OrElse form.Label4.Visible)
            Assert.Equal(45000, form.TimerKeyPress.Interval)
        End Using
    End Sub

    <Fact>
    Public Sub AboutShowsTheProgramsOwnWords()
        Dim form As Form1 = StartForm1()

        Assert.Equal("Unsleeping", form.LabelProductName.Text)
        Assert.Equal("Unsleeping prevents constantly having to log back in by sending a keystroke to simulate user activity.", form.LabelProductDescription.Text)
        ' The version label is checked against the built assembly's version.
        Assert.Equal("Version " & Version, form.LabelVersion.Text)
        Assert.Equal("Copyright © ZaldeTo", form.LabelCopyright.Text)
    End Sub

End Class
