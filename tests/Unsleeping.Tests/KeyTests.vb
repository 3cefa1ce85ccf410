''' <summary>Jobs 3, 7 and 14: the key, the settings that keep it and the first run of a version.</summary>
Public Class KeyTests

    <Fact>
    Public Sub TimerSendsTheSavedKeyAndPausesOnAKeySendKeysRejects()
        Dim form As Form1 = StartForm1()
        Try
            My.Settings.GhostKey = "{F16}"
            Raise(form, "TimerKeyPress_Tick", EventArgs.Empty)

            Assert.True(form.TimerKeyPress.Enabled)
            Assert.Equal("Unsleeping - Running", form.Text)

            ' The asserts below expect SendKeys to reject "{F17}". The tick must then stop the
            ' timer and put the error into both the window title and the tray text.
            My.Settings.GhostKey = "{F17}"
            Raise(form, "TimerKeyPress_Tick", EventArgs.Empty)

            Assert.False(form.TimerKeyPress.Enabled)
            Assert.Equal("Unsleeping - Paused (SendKeys Error - Try a different key)", form.Text)
            Assert.Equal("Unsleeping - Paused (SendKeys Error - Try a different key)", form.NotifyIcon1.Text)
        Finally
            ' Puts back "{F15}", the key that a fresh install saves, so that later tests start
            ' from it.
            My.Settings.GhostKey = "{F15}"
        End Try
    End Sub

    <Fact>
    Public Sub ChosenKeyIsSavedAndKeptAfterARestartWithTheOtherSettings()
        My.Settings.PauseOnBattery = True
        ' The save and the reload put PauseOnBattery into storage before the form starts, so the
        ' test can check that saving the key does not drop it.
        My.Settings.Save()
        My.Settings.Reload()
        Dim form As Form1 = StartForm1()
        Try
            form.ComboBox1.SelectedItem = "{F13}"
            ' The reload throws away unsaved values in memory, so reading "{F13}" afterwards
            ' proves that choosing the item saved it.
            My.Settings.Reload()

            Assert.Equal("{F13}", My.Settings.GhostKey)
            Assert.True(My.Settings.PauseOnBattery)
            ' A second StartForm1 exits the first form and builds a new one, which must read the
            ' saved key back into the combo box.
            Assert.Equal("{F13}", StartForm1().ComboBox1.SelectedItem)
        Finally
            My.Settings.GhostKey = "{F15}"
            My.Settings.PauseOnBattery = False
            My.Settings.Save()
        End Try
    End Sub

    <Fact>
    Public Sub FreshInstallSavesF15WithEverySetting()
        ' The new home, with its config folders, means no earlier user.config exists. UserConfig
        ' waits up to ten seconds for a complete one.
        Dim home As String = NewHome()
        Dim program As Process = Launch(home)
        Try
            Dim config As String = UserConfig(home)

            Assert.Contains("<value>{F15}</value>", config)
            Assert.Contains("<value>False</value>", config)
            Assert.Contains("<value>" & Version & "</value>", config)
        Finally
            program.Kill()
            program.WaitForExit()
            IO.Directory.Delete(home, True)
        End Try
    End Sub

    <Fact>
    Public Sub FirstRunOfAVersionShowsTheWindowOnceAndStoresTheVersion()
        Dim form As Form1 = StartForm1("0.9.0.0")

        Assert.True(form.Visible)
        Assert.True(form.LabelFirstRun.Visible)
        Assert.True(form.ButtonGotIt.Visible)
        My.Settings.Reload()
        Assert.Equal(Version, My.Settings.UnsleepingVersion)

        form.ButtonGotIt.PerformClick()

        Assert.False(form.LabelFirstRun.Visible OrElse form.ButtonGotIt.Visible)

        ' This start passes the current Version, so the window stays hidden.
        form = StartForm1()

        Assert.False(form.Visible)
        Assert.False(form.LabelFirstRun.Visible)
    End Sub

End Class
