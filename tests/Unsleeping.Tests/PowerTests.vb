''' <summary>Jobs 8, 10 and 11: battery power, session lock and suspend.</summary>
Public Class PowerTests

    <Fact>
    Public Sub PausesOnBatteryWhenCheckedAndRunsOnAC()
        Dim form As Form1 = StartForm1()
        ' Writes an offline AC adapter and a discharging battery at 62%. It must come after
        ' StartForm1, which resets the supply folder to an empty one.
        SetPowerSupply("0", "62")
        Try
            ' Only the check box changes here and no event is raised, so checking it must both
            ' pause and save PauseOnBattery.
            form.PowerModeCheckBox.Checked = True

            Assert.False(form.TimerKeyPress.Enabled)
            Assert.Equal("Unsleeping - Paused (On Battery Power)", form.Text)
            Assert.Equal("Unsleeping - Paused (On Battery Power)", form.NotifyIcon1.Text)
            ' A battery at 62% must show the 060 battery picture. Images are compared by their PNG
            ' bytes.
            Assert.Equal(Pixels(My.Resources.Oxygen_Icons_org_Oxygen_Status_battery_060_48), Pixels(form.PictureBox2.Image))
            My.Settings.Reload()
            Assert.True(My.Settings.PauseOnBattery)

            SetPowerSupply("1", "62")
            ' The battery still reads Discharging, but once an adapter is seen, PowerSupplyStatus
            ' goes only by its online flag, so the line reads Online. The handler is called
            ' directly because no real SystemEvents fire.
            Raise(form, "SystemEvents_PowerModeChanged", New Microsoft.Win32.PowerModeChangedEventArgs(Microsoft.Win32.PowerModes.StatusChange))

            Assert.True(form.TimerKeyPress.Enabled)
            Assert.Equal("Unsleeping - Running", form.Text)
            Assert.Equal(Pixels(My.Resources.Battery_ac_adapter_Color48), Pixels(form.PictureBox2.Image))
        Finally
            My.Settings.PauseOnBattery = False
            My.Settings.Save()
        End Try
    End Sub

    <Fact>
    Public Sub OffLineWithoutABatteryShowsTheMissingBattery()
        Dim form As Form1 = StartForm1()
        ' An offline adapter with no battery gives Offline with NoSystemBattery. With
        ' PauseOnBattery left False, that alone must not pause the timer.
        SetPowerSupply("0", Nothing)

        Raise(form, "SystemEvents_PowerModeChanged", New Microsoft.Win32.PowerModeChangedEventArgs(Microsoft.Win32.PowerModes.StatusChange))

        Assert.Equal(Pixels(My.Resources.Oxygen_Icons_org_Oxygen_Status_battery_missing48), Pixels(form.PictureBox2.Image))
        Assert.True(form.TimerKeyPress.Enabled)
    End Sub

    <Fact>
    Public Sub SessionLockPausesUntilUnlock()
        Dim form As Form1 = StartForm1()

        Raise(form, "SessionSwitch_Event", New Microsoft.Win32.SessionSwitchEventArgs(Microsoft.Win32.SessionSwitchReason.SessionLock))
        ' The power event after the lock checks that a later status change does not lift the lock
        ' pause.
        Raise(form, "SystemEvents_PowerModeChanged", New Microsoft.Win32.PowerModeChangedEventArgs(Microsoft.Win32.PowerModes.StatusChange))

        Assert.False(form.TimerKeyPress.Enabled)
        Assert.Equal("Unsleeping - Paused (Session Lock)", form.Text)
        Assert.Equal("Unsleeping - Paused (Session Lock)", form.NotifyIcon1.Text)

        Raise(form, "SessionSwitch_Event", New Microsoft.Win32.SessionSwitchEventArgs(Microsoft.Win32.SessionSwitchReason.SessionUnlock))

        Assert.True(form.TimerKeyPress.Enabled)
        Assert.Equal("Unsleeping - Running", form.Text)
    End Sub

    <Fact>
    Public Sub SuspendPausesAndResumeRunsAgain()
        Dim form As Form1 = StartForm1()

        ' Suspend must pause with its own reason, and Resume must bring back Running.
        Raise(form, "SystemEvents_PowerModeChanged", New Microsoft.Win32.PowerModeChangedEventArgs(Microsoft.Win32.PowerModes.Suspend))

        Assert.False(form.TimerKeyPress.Enabled)
        Assert.Equal("Unsleeping - Paused (System Suspended)", form.Text)
        Assert.Equal("Unsleeping - Paused (System Suspended)", form.NotifyIcon1.Text)

        Raise(form, "SystemEvents_PowerModeChanged", New Microsoft.Win32.PowerModeChangedEventArgs(Microsoft.Win32.PowerModes.Resume))

        Assert.True(form.TimerKeyPress.Enabled)
        Assert.Equal("Unsleeping - Running", form.Text)
    End Sub

End Class
