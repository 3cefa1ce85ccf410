' Keeps the machine from idling into its screensaver or lock by sending a configurable key press
' on a timer, and shows the state in a tray icon and a mostly hidden settings window. The
' key-press interval comes from SetIntervalAndLabels, which reads the group policy, user and
' machine inactivity timeouts and picks a period shorter than the smallest found. System session,
' power and preference events feed shared flags (userpaused, switchtobatterypause, onbatterypower,
' sessionlocked) that SetPauseOrResumeAndText packs into a number to decide between pausing and
' resuming. A second timer, running only while the window is visible, refreshes the battery
' picture and blinks the owl's eyes.
Imports System.ComponentModel
Imports System.Globalization
Imports Microsoft.Win32
Imports IWshRuntimeLibrary

''' <summary>
''' Main window and tray owner; the constructor subscribes to static SystemEvents and FormClosed
''' removes those handlers again.
''' </summary>
Public Class Form1

#Region "Declarations"

    ''' <summary>
    ''' Chosen screensaver or inactivity timeout in seconds, or -1 when no usable value was found.
    ''' </summary>
    Private screensavertimeout As Integer
    ''' <summary>
    ''' Set only by the Exit menu item so that FormClosing lets the close go through instead of
    ''' hiding the window.
    ''' </summary>
    Private exitclicked As Boolean = False
    ''' <summary>
    ''' True after the user picks Pause; it outranks the battery rule in SetPauseOrResumeAndText.
    ''' </summary>
    Private userpaused As Boolean
    ''' <summary>
    ''' These three flags are written as side effects of the Get* timeout readers and read straight
    ''' afterwards by SetIntervalAndLabels.
    ''' </summary>
    Private gpscrsavevalueexists As Boolean
    Private userscrsavevalueexists As Boolean
    Private machineinactivityvalueexists As Boolean
    ''' <summary>
    ''' While true, SetPauseOrResumeAndText will not resume the key-press timer.
    ''' </summary>
    Private sessionlocked As Boolean
    ''' <summary>
    ''' Label prefix naming which source supplied screensavertimeout; the duration is appended when
    ''' it is known.
    ''' </summary>
    Private keypressintervalstr As String
    ''' <summary>
    ''' Toggled on every battery timer tick; PictureBox1_Paint draws the red eye dots only while it
    ''' is true.
    ''' </summary>
    Private pulseeyes As Boolean = False
    Private Const WM_SETTINGCHANGE = &H1A
    ''' <summary>
    ''' Win32 SystemParametersInfo action code for reading the screensaver timeout, in seconds.
    ''' </summary>
    Private Const SPI_GETSCREENSAVETIMEOUT = 14
    Public FirstRun As Boolean = False
    ''' <summary>
    ''' True for the whole constructor so the change handlers it triggers by setting controls do not
    ''' test keys or save settings.
    ''' </summary>
    Public Loading As Boolean = False
    ''' <summary>
    ''' Starts in simple mode: interval labels are hidden and SetIntervalAndLabels is skipped until
    ''' Ctrl+Alt+A switches to advanced mode.
    ''' </summary>
    Public simplemode As Boolean = True
    ''' <summary>
    ''' Mirror of the saved PauseOnBattery setting, kept in a field because SetPauseOrResumeAndText
    ''' reads it on every power event.
    ''' </summary>
    Public switchtobatterypause As Boolean
    Public onbatterypower As Boolean
    Public startupfolder As String = Environment.GetFolderPath(Environment.SpecialFolder.Startup)
    ''' <summary>
    ''' Full path of the shortcut in the user's Startup folder; its existence is what the
    ''' run-at-startup checkbox shows.
    ''' </summary>
    Public shortcutFilePath As String = IO.Path.Combine(startupfolder, "Unsleeping.lnk")
#End Region

    ''' <summary>
    ''' On the first request to show the form, the handle is created and visibility is forced to
    ''' False, so the app starts with only the tray icon while the window and its controls already
    ''' exist; later Show calls pass through unchanged because the handle exists.
    ''' </summary>
    Protected Overrides Sub SetVisibleCore(ByVal value As Boolean)
        If Not Me.IsHandleCreated Then
            Me.CreateHandle()
            value = False
        End If

        MyBase.SetVisibleCore(value)
    End Sub

    ''' <summary>
    ''' Lock and logoff both count as locked; unlocking re-evaluates power state instead of resuming
    ''' directly, so the battery and user pause rules still apply.
    ''' </summary>
    Private Sub SessionSwitch_Event(sender As Object, e As SessionSwitchEventArgs)
        Try
            If e.Reason = SessionSwitchReason.SessionLock Or e.Reason = SessionSwitchReason.SessionLogoff Then
                sessionlocked = True
                ' PauseTimer writes a "By User" caption, so the specific caption lines must come
                ' after it.
                PauseTimer()
                TimerCheckBatteryLevel.Enabled = False

                NotifyIcon1.Text = "Unsleeping - Paused (Session Lock)"
                Me.Text = "Unsleeping - Paused (Session Lock)"
            End If

            If e.Reason = SessionSwitchReason.SessionUnlock Then
                ' Cleared before SetPauseOrResumeAndText, which would otherwise refuse to resume.
                sessionlocked = False

                CheckPowerMode()
                SetPauseOrResumeAndText()
            End If
        Catch ex As Exception
            PauseTimer()
            TimerCheckBatteryLevel.Enabled = False
            NotifyIcon1.Text = "Unsleeping - Paused (Session Switch Error)"
            Me.Text = "Unsleeping - Paused (Session Switch Error)"
        End Try
    End Sub

    ''' <summary>
    ''' StatusChange is raised when the machine switches between AC and battery, so both it and
    ''' Resume reread the power line and re-apply the pause rules.
    ''' </summary>
    Private Sub SystemEvents_PowerModeChanged(sender As Object, e As PowerModeChangedEventArgs)
        Try
            Select Case e.Mode
                Case PowerModes.Resume, PowerModes.StatusChange
                    CheckPowerMode()
                    SetPauseOrResumeAndText()
                ' On suspend the key timer and battery timer stop; they restart through
                ' SetPauseOrResumeAndText after resume.
                Case PowerModes.Suspend
                    PauseTimer()
                    TimerCheckBatteryLevel.Enabled = False

                    NotifyIcon1.Text = "Unsleeping - Paused (System Suspended)"
                    Me.Text = "Unsleeping - Paused (System Suspended)"
            End Select
        Catch ex As Exception
            PauseTimer()
            TimerCheckBatteryLevel.Enabled = False
            NotifyIcon1.Text = "Unsleeping - Paused (Power Mode Switch Error)"
            Me.Text = "Unsleeping - Paused (Power Mode Switch Error)"
        End Try

    End Sub
    ''' <summary>
    ''' Sets onbatterypower from the power line status and picks the matching picture; an Unknown
    ''' status matches neither case and leaves both the flag and the picture as they were.
    ''' </summary>
    Private Sub CheckPowerMode()
        Try
            Select Case SystemInformation.PowerStatus.PowerLineStatus
                Case System.Windows.Forms.PowerLineStatus.Online
                    onbatterypower = False

                    PictureBox2.Image = My.Resources.Battery_ac_adapter_Color48

                Case System.Windows.Forms.PowerLineStatus.Offline
                    onbatterypower = True

                    SetPicBoxBatteryStatusImage()
            End Select
        Catch ex As Exception
            PauseTimer()
            TimerCheckBatteryLevel.Enabled = False
            NotifyIcon1.Text = "Unsleeping - Paused (Power Mode Switch Error)"
            Me.Text = "Unsleeping - Paused (Power Mode Switch Error)"
        End Try
    End Sub

    ''' <summary>
    ''' Does nothing on AC power, where CheckPowerMode has already shown the adapter picture.
    ''' BatteryLifePercent is a fraction, so 0.82 becomes 82 and selects the 75 To 89 picture.
    ''' </summary>
    Private Sub SetPicBoxBatteryStatusImage()
        If onbatterypower = True Then
            Dim batteryPercent As Single = SystemInformation.PowerStatus.BatteryLifePercent * 100
            Dim chargeStatus As BatteryChargeStatus = SystemInformation.PowerStatus.BatteryChargeStatus
            Select Case chargeStatus
                ' Without a readable battery the missing-battery picture is shown and the
                ' percentage is not used.
                Case BatteryChargeStatus.NoSystemBattery, BatteryChargeStatus.Unknown
                    PictureBox2.Image = My.Resources.Oxygen_Icons_org_Oxygen_Status_battery_missing48
                    Exit Sub
            End Select
            Select Case batteryPercent
                Case 90 To 100
                    PictureBox2.Image = My.Resources.Oxygen_Icons_org_Oxygen_Status_battery_100_48

                Case 75 To 89
                    PictureBox2.Image = My.Resources.Oxygen_Icons_org_Oxygen_Status_battery_080_48

                Case 50 To 74
                    PictureBox2.Image = My.Resources.Oxygen_Icons_org_Oxygen_Status_battery_060_48

                Case 25 To 49
                    PictureBox2.Image = My.Resources.Oxygen_Icons_org_Oxygen_Status_battery_caution48

                Case 0 To 24
                    PictureBox2.Image = My.Resources.Oxygen_Icons_org_Oxygen_Status_battery_low48
            End Select
        End If
    End Sub


    ''' <summary>
    ''' Packs the flags into a number with userpaused = 4, switchtobatterypause = 2, onbatterypower
    ''' = 1. For example, pause-on-battery checked while on battery gives 2 + 1 = 3 and pauses; on
    ''' AC it gives 2 and resumes.
    ''' </summary>
    Private Sub SetPauseOrResumeAndText()
        Select Case FromBits(New Boolean() {0, 0, 0, 0, 0, userpaused, switchtobatterypause, onbatterypower})

            ' Resume only happens when no pause reason applies and the session is unlocked.
            Case 0 To 2
                If sessionlocked <> True Then ResumeTimer()
            Case 3
                PauseTimer()
                NotifyIcon1.Text = "Unsleeping - Paused (On Battery Power)"
                Me.Text = "Unsleeping - Paused (On Battery Power)"
            ' A user pause has already stopped the timer in the Pause click handler, so here only
            ' the caption is set.
            Case 4 To 7
                NotifyIcon1.Text = "Unsleeping - Paused (By User)"
                Me.Text = "Unsleeping - Paused (By User)"
        End Select
    End Sub

    ''' <summary>
    ''' The General category covers the app light/dark theme switch; the interval is recomputed on
    ''' any preference change in advanced mode so new screensaver settings are picked up.
    ''' </summary>
    Private Sub SystemEvents_UserPreferenceChanged(sender As Object, e As UserPreferenceChangedEventArgs)
        If e.Category = UserPreferenceCategory.General Then
            SetLightOrDarkMode()
        End If

        If Not simplemode Then SetIntervalAndLabels()
    End Sub

    ''' <summary>
    ''' A missing AppsUseLightTheme value or a value of 1 gives light mode; any other value gives
    ''' dark mode.
    ''' </summary>
    Private Sub SetLightOrDarkMode()
        If My.Computer.Registry.GetValue("HKEY_CURRENT_USER\SOFTWARE\Microsoft\Windows\CurrentVersion\Themes\Personalize", "AppsUseLightTheme", Nothing) Is Nothing Then
            GoLightMode()
        Else
            If CInt(My.Computer.Registry.GetValue("HKEY_CURRENT_USER\SOFTWARE\Microsoft\Windows\CurrentVersion\Themes\Personalize", "AppsUseLightTheme", 1)) = 1 Then
                GoLightMode()
            Else
                GoDarkMode()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Resets every label, checkbox and menu item color to system defaults and gives the context
    ''' menu the light renderer; GoDarkMode must be kept in step with this list.
    ''' </summary>
    Private Sub GoLightMode()
        Me.BackColor = SystemColors.Control
        Label1.ForeColor = SystemColors.ControlText
        Label2.ForeColor = SystemColors.ControlText
        Label3.ForeColor = SystemColors.ControlText
        Label4.ForeColor = SystemColors.ControlText
        Label5.ForeColor = SystemColors.ControlText
        LinkLabel1.LinkColor = Color.Blue
        LabelCopyright.ForeColor = SystemColors.ControlText
        LabelFirstRun.ForeColor = SystemColors.ControlText
        LabelProductDescription.ForeColor = SystemColors.ControlText
        LabelVersion.ForeColor = SystemColors.ControlText
        LabelProductName.ForeColor = SystemColors.ControlText
        PowerModeCheckBox.ForeColor = SystemColors.ControlText
        RunAtStartupCheckBox.ForeColor = SystemColors.ControlText
        ToolStripMenuItemPause.ForeColor = SystemColors.ControlText
        ToolStripMenuItemSettings.ForeColor = SystemColors.ControlText
        ToolStripMenuItemExit.ForeColor = SystemColors.ControlText
        ContextMenuStrip1.Renderer = New MenuColorTables.RendererLight(New MenuColorTables.MenuColorTableLight)

    End Sub

    ''' <summary>
    ''' Dark counterpart of GoLightMode, with a near-black background, light text and the dark menu
    ''' renderer.
    ''' </summary>
    Private Sub GoDarkMode()
        Me.BackColor = Color.FromArgb(32, 32, 32)
        Label1.ForeColor = SystemColors.ControlLight
        Label2.ForeColor = SystemColors.ControlLight
        Label3.ForeColor = SystemColors.ControlLight
        Label4.ForeColor = SystemColors.ControlLight
        Label5.ForeColor = SystemColors.ControlLight
        LinkLabel1.LinkColor = Color.FromArgb(168, 168, 255)
        LabelCopyright.ForeColor = SystemColors.ControlLight
        LabelFirstRun.ForeColor = SystemColors.ControlLight
        LabelProductDescription.ForeColor = SystemColors.ControlLight
        LabelVersion.ForeColor = SystemColors.ControlLight
        LabelProductName.ForeColor = SystemColors.Control
        PowerModeCheckBox.ForeColor = SystemColors.ControlLight
        RunAtStartupCheckBox.ForeColor = SystemColors.ControlLight
        ToolStripMenuItemPause.ForeColor = SystemColors.ControlLight
        ToolStripMenuItemSettings.ForeColor = SystemColors.ControlLight
        ToolStripMenuItemExit.ForeColor = SystemColors.ControlLight
        ContextMenuStrip1.Renderer = New MenuColorTables.RendererDark(New MenuColorTables.MenuColorTableDark)

    End Sub

    ''' <summary>
    ''' Reads all three timeouts first, because the readers also set the *valueexists flags used in
    ''' the Select Case below; changing the order would test stale flags.
    ''' </summary>
    Private Sub SetIntervalAndLabels()
        Dim GroupPolicyTimeOut As Integer = GetGroupPolicyTimeOut()
        Dim UserScreenSaverTimeOut As Integer = GetScreenSaverTimeOut()
        Dim MachineInactivityTimeout As Integer = GetMachineInactivityLimit()
        Dim GpScrExists As Boolean = CheckForGroupPolicyScr()
        Dim UserScrExists As Boolean = CheckForUserScr()

        'Figure out which times are valid (not -1), these can be either from GroupPolicy timeout, regular
        'timeout, or machine inactivity timeout
        Select Case FromBits(New Boolean() {0, 0, 0, machineinactivityvalueexists, GpScrExists, UserScrExists, gpscrsavevalueexists, userscrsavevalueexists})
            ' Bit values: machineinactivityvalueexists 16, group policy screensaver file 8, user
            ' screensaver file 4, group policy timeout 2, user timeout 1. These cases either have
            ' no screensaver file, or a file but no timeout, so the interval falls back to 45
            ' seconds.
            Case 0 To 4, 8, 12, 16 To 19
                'No screensaver or screensaver timeout values set
                'Pause and don't resume, display relevant message. user has to make a change for timer to start again
                'which should trigger the usersettingschanged event.
                screensavertimeout = -1
                keypressintervalstr = "Machine timeout value is unknown."
            ' 5 = user file plus user timeout, 9 = policy file plus user timeout, 13 = both files
            ' plus user timeout.
            Case 5, 9, 13
                'Regular screensaver but nothing else set or machine inactivity times not set
                screensavertimeout = UserScreenSaverTimeOut
                keypressintervalstr = "User settings screensaver timeout = "
            Case 6, 10, 14
                'GP screen saver value is set
                screensavertimeout = GroupPolicyTimeOut
                keypressintervalstr = "Group policy settings screensaver timeout = "
            ' Both screensaver timeouts are positive here, so Math.Min picks the shorter; a tie
            ' gives the generic machine caption.
            Case 7, 11, 15
                'GP and reg screensavers values are set
                screensavertimeout = Math.Min(GroupPolicyTimeOut, UserScreenSaverTimeOut)
                If screensavertimeout = GroupPolicyTimeOut And screensavertimeout = UserScreenSaverTimeOut Then
                    keypressintervalstr = "Machine timeout value = "
                ElseIf screensavertimeout = GroupPolicyTimeOut Then
                    keypressintervalstr = "Group policy settings screensaver timeout = "
                ElseIf screensavertimeout = UserScreenSaverTimeOut Then
                    keypressintervalstr = "User settings screensaver timeout = "
                End If
            Case 20, 24, 28
                'Inactivity value is set but nothing else is
                screensavertimeout = MachineInactivityTimeout
                keypressintervalstr = "Machine inactivity timeout = "
            ' Example: machine 900 s (16), user file (4) and user timeout 600 s (1) give 21, so
            ' 600 wins with the user caption.
            Case 21, 25, 29
                'user and machine inactivity values set
                screensavertimeout = Math.Min(MachineInactivityTimeout, UserScreenSaverTimeOut)
                If screensavertimeout = MachineInactivityTimeout And screensavertimeout = UserScreenSaverTimeOut Then
                    keypressintervalstr = "Machine timeout value = "
                ElseIf screensavertimeout = MachineInactivityTimeout Then
                    keypressintervalstr = "Machine inactivity timeout value = "
                ElseIf screensavertimeout = UserScreenSaverTimeOut Then
                    keypressintervalstr = "User settings screensaver timeout = "
                End If
            Case 22, 26, 30
                'gp and machine inactivity values set
                screensavertimeout = Math.Min(MachineInactivityTimeout, GroupPolicyTimeOut)
                If screensavertimeout = MachineInactivityTimeout And screensavertimeout = GroupPolicyTimeOut Then
                    keypressintervalstr = "Machine timeout value = "
                ElseIf screensavertimeout = MachineInactivityTimeout Then
                    keypressintervalstr = "Machine inactivity timeout value = "
                ElseIf screensavertimeout = GroupPolicyTimeOut Then
                    keypressintervalstr = "Group policy settings screensaver timeout = "
                End If
            ' Each timeout is positive in these cases, so the filter keeps all three and Min
            ' returns the smallest.
            Case 23, 27, 31
                'All values set
                Dim timeouts() As Integer = {MachineInactivityTimeout, GroupPolicyTimeOut, UserScreenSaverTimeOut}
                screensavertimeout = timeouts.Where(Function(t) t <> 0).Min() 'using Linq to find the min value
                If screensavertimeout = MachineInactivityTimeout And screensavertimeout = GroupPolicyTimeOut And screensavertimeout = UserScreenSaverTimeOut Then
                    keypressintervalstr = "Machine timeout value = "
                ElseIf screensavertimeout = MachineInactivityTimeout Then
                    keypressintervalstr = "Machine inactivity timeout value = "
                ElseIf screensavertimeout = GroupPolicyTimeOut Then
                    keypressintervalstr = "Group policy settings screensaver timeout = "
                ElseIf screensavertimeout = UserScreenSaverTimeOut Then
                    keypressintervalstr = "User settings screensaver timeout = "
                End If
                Console.WriteLine(screensavertimeout)
        End Select

        ' Used only in captions where the timeout is at least 2, so the -1 unknown value is never
        ' displayed as a duration.
        Dim span As TimeSpan = TimeSpan.FromSeconds(screensavertimeout)
        Select Case screensavertimeout
            ' Short timeouts fire one second early: 30 s gives 29000 ms. Values of 1, 0 or -1 fall
            ' back to 45000 ms with no duration in the label.
            Case -1 To 45 'min value can be -1
                If screensavertimeout >= 2 Then ' never true if value is -1 so keypress interval is set to 45 seconds
                    TimerKeyPress.Interval = (screensavertimeout * 1000) - 1000 '1 second less than screensaver time 
                    Dim Time As TimeSpan = TimeSpan.FromMilliseconds(TimerKeyPress.Interval)
                    Label3.Text = "Simulated key press interval is set to " & Time.ToString
                    Label4.Text = keypressintervalstr & span.ToString
                Else
                    'under 2 seconds or unknown
                    TimerKeyPress.Interval = 45000 'set key press interval to 45 sec
                    Label3.Text = "Simulated key press interval is defaulted to 00:00:45"
                    Label4.Text = keypressintervalstr
                End If

            ' Timeouts from 46 to 119 s all use a fixed 45 s interval, which stays under the
            ' timeout.
            Case 46 To 119
                'over 45 seconds
                TimerKeyPress.Interval = 45000 'set key press interval to 45 sec
                Label3.Text = "Simulated key press interval is set to 00:00:45"
                Label4.Text = keypressintervalstr & span.ToString

            ' Long timeouts fire one minute early: 300 s gives 240000 ms, shown as 00:04:00.
            Case Is > 119
                'we have it set to the screensaver time minus 60 seconds for now
                TimerKeyPress.Interval = (screensavertimeout * 1000) - 60000
                Dim Time As TimeSpan = TimeSpan.FromMilliseconds(TimerKeyPress.Interval)
                Label3.Text = "Simulated key press interval is set to " & Time.ToString
                Label4.Text = keypressintervalstr & span.ToString
        End Select
    End Sub

    ''' <summary>
    ''' Reads the array as a big-endian byte: element 0 is bit 7 and element 7 is bit 0, so
    ''' {0,0,0,0,0,True,False,True} gives 4 + 1 = 5. Arrays longer than eight elements would shift
    ''' past bit 0.
    ''' </summary>
    Private Shared Function FromBits(ByVal myBits As Boolean()) As Byte
        Dim result As Byte = 0
        Dim power = 7
        For Each bit In myBits
            If bit Then result = result Or CByte(1 << power)
            power -= 1
        Next
        Return result
    End Function

#Region "Get the screensaver settings"

    'Get group policy screensavertimeout value
    Private Function GetGroupPolicyTimeOut() As Integer

        ' Policy value; a missing value or one that converts to zero or less is reported as -1
        ' with the flag cleared.
        If My.Computer.Registry.GetValue("HKEY_CURRENT_USER\SOFTWARE\Policies\Microsoft\Windows\Control Panel\Desktop", "ScreenSaveTimeOut", Nothing) Is Nothing Then
            gpscrsavevalueexists = False
            Return -1

        Else
            Dim value As Integer
            value = CInt(My.Computer.Registry.GetValue("HKEY_CURRENT_USER\SOFTWARE\Policies\Microsoft\Windows\Control Panel\Desktop", "ScreenSaveTimeOut", 0))

            If value > 0 Then
                'Valid screensaver value found
                gpscrsavevalueexists = True
                Return value
            Else
                gpscrsavevalueexists = False
                Return -1
            End If
        End If

    End Function

    'Get screensavertimeout value set by user
    Private Function GetScreenSaverTimeOut() As Integer
        ' Returns the user's timeout in seconds from SystemParametersInfo, or -1 if the call fails
        ' or the value is zero.
        Dim timeout As Integer

        Try
            If NativeMethods.SystemParametersInfoW(SPI_GETSCREENSAVETIMEOUT, 0, timeout, 0) Then
                If timeout > 0 Then
                    'Valid screensaver value found
                    userscrsavevalueexists = True
                    Return timeout
                Else
                    'Value exists but is set to zero
                    userscrsavevalueexists = False
                    Return -1
                End If
            Else
                'The timeout could not be read
                userscrsavevalueexists = False

                Return -1
            End If
        Catch ex As Exception
            userscrsavevalueexists = False
            ' Errors are shown to the user, but the interval logic still proceeds with -1.
            MessageBox.Show(ex.ToString, "Unsleeping", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return -1
        End Try
    End Function

    'Get the machine inactivity timeout value if it exists
    '- if it exists, someone has set a machine inactivity timeout but this needs to work with the screensaver too
    Private Function GetMachineInactivityLimit() As Integer

        ' Machine-wide inactivity limit from the local machine policy key, read the same way as
        ' the group policy value and wrapped in Try so a registry error reports -1 instead of
        ' throwing.
        Try
            If My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows\CurrentVersion\Policies\System", "InactivityTimeoutSecs", Nothing) Is Nothing Then
                machineinactivityvalueexists = False
                Return -1
            Else
                Dim value As Integer
                value = CInt(My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows\CurrentVersion\Policies\System", "InactivityTimeoutSecs", 0))

                If value > 0 Then
                    'Valid inactivity value found
                    machineinactivityvalueexists = True
                    Return value
                Else
                    'value set to zero, not sure that's valid but just in case
                    machineinactivityvalueexists = False
                    Return -1
                End If
            End If
        Catch ex As Exception
            machineinactivityvalueexists = False

            MessageBox.Show(ex.ToString, "Unsleeping", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return -1
        End Try

    End Function
    ''' <summary>
    ''' Presence of a policy screensaver executable value, regardless of its content; it feeds bit 8
    ''' in SetIntervalAndLabels.
    ''' </summary>
    Private Function CheckForGroupPolicyScr() As Boolean
        If My.Computer.Registry.GetValue("HKEY_CURRENT_USER\SOFTWARE\Policies\Microsoft\Windows\Control Panel\Desktop", "SCRNSAVE.EXE", Nothing) Is Nothing Then
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Same presence test for the user's own screensaver executable value, feeding bit 4.
    ''' </summary>
    Private Function CheckForUserScr() As Boolean
        If My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Control Panel\Desktop", "SCRNSAVE.EXE", Nothing) Is Nothing Then
            Return False
        Else
            Return True
        End If
    End Function

#End Region

    ''' <summary>
    ''' Runs only while the window is visible; flipping pulseeyes and invalidating PictureBox1 makes
    ''' the eye dots blink, one state per tick.
    ''' </summary>
    Private Sub TimerCheckBatteryLevel_Tick(sender As Object, e As EventArgs) Handles TimerCheckBatteryLevel.Tick
        SetPicBoxBatteryStatusImage()

        Select Case pulseeyes
            Case False
                pulseeyes = True
                PictureBox1.Invalidate()
            Case True
                pulseeyes = False
                PictureBox1.Invalidate()
        End Select
    End Sub

    ''' <summary>
    ''' Sends the saved key each interval. Only ArgumentException, a key string SendKeys rejects,
    ''' pauses the app; every other exception is swallowed so the timer keeps firing.
    ''' </summary>
    Private Sub TimerKeyPress_Tick(sender As Object, e As EventArgs) Handles TimerKeyPress.Tick
        Try
            My.Computer.Keyboard.SendKeys(My.Settings.GhostKey)
        Catch ex As ArgumentException
            PauseTimer()
            TimerCheckBatteryLevel.Enabled = False
            NotifyIcon1.Text = "Unsleeping - Paused (SendKeys Error - Try a different key)"
            Me.Text = "Unsleeping - Paused (SendKeys Error - Try a different key)"

        Catch ex As InvalidOperationException

        Catch ex As Win32Exception

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' The menu text doubles as state: "Pause" means running. Resuming goes through
    ''' SetPauseOrResumeAndText so the battery rule and session lock still decide.
    ''' </summary>
    Private Sub ToolStripMenuItemPause_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItemPause.Click
        If ToolStripMenuItemPause.Text = "Pause" Then
            userpaused = True
            PauseTimer()

        Else
            userpaused = False
            CheckPowerMode()
            SetPauseOrResumeAndText()

        End If

    End Sub

    ''' <summary>
    ''' Also tags the picture as asleep so PictureBox1_Paint stops drawing eyes; the caption set
    ''' here is a default that callers with another reason overwrite.
    ''' </summary>
    Private Sub PauseTimer()
        TimerKeyPress.Enabled = False
        ToolStripMenuItemPause.Text = "Resume"
        NotifyIcon1.Icon = My.Resources.Sleeping_owl_red
        Me.Icon = My.Resources.Sleeping_owl_red
        PictureBox1.Image = My.Resources.OwlRedAsleep
        PictureBox1.Tag = "OwlRedAsleep"
        NotifyIcon1.Text = "Unsleeping - Paused (By User)"
        Me.Text = "Unsleeping - Paused (By User)"

    End Sub

    Private Sub ResumeTimer()
        TimerKeyPress.Enabled = True
        ' The battery timer is started only for a visible window; VisibleChanged starts it later
        ' otherwise.
        If Me.Visible = True Then TimerCheckBatteryLevel.Enabled = True
        ToolStripMenuItemPause.Text = "Pause"
        NotifyIcon1.Icon = My.Resources.Awake_owl_red
        Me.Icon = My.Resources.Awake_owl_red
        PictureBox1.Image = My.Resources.OwlRed
        PictureBox1.Tag = "OwlRed"
        NotifyIcon1.Text = "Unsleeping - Running"
        Me.Text = "Unsleeping - Running"

    End Sub

    ''' <summary>
    ''' Refreshes the battery picture before showing, because the battery timer was off while
    ''' hidden.
    ''' </summary>
    Private Sub ToolStripMenuItemSettings_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItemSettings.Click
        SetPicBoxBatteryStatusImage()
        Me.Show()

        If Not Me.Focused Then
            'Activate the form because that's where the closing magic happens
            Activate()
        End If
    End Sub

    Private Sub ToolStripMenuItemExit_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItemExit.Click
        exitclicked = True
        Me.Close()
    End Sub

    ''' <summary>
    ''' Close button only hides; the app keeps running in the tray.
    ''' </summary>
    Private Sub ButtonClose_Click(sender As Object, e As EventArgs) Handles ButtonClose.Click
        ResetHide()
    End Sub

    Private Sub ButtonGotIt_Click(sender As Object, e As EventArgs) Handles ButtonGotIt.Click
        LabelFirstRun.Visible = False
        ButtonGotIt.Visible = False
    End Sub

    ''' <summary>
    ''' A user close (title bar X) without the Exit menu is cancelled and turned into a hide; other
    ''' close reasons, and Exit, proceed.
    ''' </summary>
    Private Sub Form1_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If e.CloseReason = CloseReason.UserClosing AndAlso exitclicked = False Then

            'Don't allow window to be closed
            e.Cancel = True

            'Simply hide the window so no visible animation occurs
            ResetHide()
        End If

        ' Reset so that a cancelled Exit does not leave the next user close allowed.
        exitclicked = False
    End Sub

    Private Sub ResetHide()
        Me.Hide()

    End Sub

    ''' <summary>
    ''' SystemEvents events are static, so the handlers are removed to stop them referencing this
    ''' form after it is closed.
    ''' </summary>
    Private Sub Form1_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed

        RemoveHandler SystemEvents.SessionSwitch, AddressOf SessionSwitch_Event
        RemoveHandler SystemEvents.PowerModeChanged, AddressOf SystemEvents_PowerModeChanged
        RemoveHandler SystemEvents.UserPreferenceChanged, AddressOf SystemEvents_UserPreferenceChanged
        ' Hidden here so that no tray icon is left for Mono to remove after its X connection is closed,
        ' which crashes or hangs the exit.
        NotifyIcon1.Visible = False
    End Sub

    ''' <summary>
    ''' Skipped during construction, where setting Checked from the saved setting raises this event;
    ''' otherwise the flag is updated, pause state re-evaluated and the choice saved.
    ''' </summary>
    Private Sub PowerModeCheckBox_CheckedChanged(sender As Object, e As EventArgs) Handles PowerModeCheckBox.CheckedChanged
        If Not Loading Then
            If PowerModeCheckBox.Checked Then
                switchtobatterypause = True
                CheckPowerMode()
                SetPauseOrResumeAndText()
                My.Settings.PauseOnBattery = True
            Else
                switchtobatterypause = False
                CheckPowerMode()
                SetPauseOrResumeAndText()
                My.Settings.PauseOnBattery = False
            End If

            My.Settings.Save()
        End If

    End Sub


#Region "Create shortcut for run at startup"

    'shortcutFilePath is a public variable declared in the Declarations section
    Private Sub RunAtStartupCheckBox_Click(sender As Object, e As EventArgs) Handles RunAtStartupCheckBox.Click

        ' Click fires after the CheckBox has toggled Checked, so Checked is the new state. Using
        ' Click rather than CheckedChanged keeps the constructor's assignment from creating or
        ' deleting the shortcut.
        If RunAtStartupCheckBox.Checked = True Then
            ' Use WshShell to create a shortcut to the top of the Startup folder so we run on startup
            CreateStartUpShortCut()
        Else
            ' If the shortcut already exists, delete it
            If System.IO.File.Exists(shortcutFilePath) Then
                System.IO.File.Delete(shortcutFilePath)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Creates or overwrites the .lnk at shortcutFilePath through the WSH COM object, pointing at
    ''' the executable in the app's current folder so the shortcut follows the install location.
    ''' </summary>
    Private Sub CreateStartUpShortCut()
        Dim shell As New WshShell
        Dim shortcut As IWshShortcut = CType(shell.CreateShortcut(shortcutFilePath), IWshShortcut)

        ' Add the application's full path to the folder shortcut
        shortcut.TargetPath = IO.Path.Combine(System.Windows.Forms.Application.StartupPath, "Unsleeping.exe")
        shortcut.WorkingDirectory = System.Windows.Forms.Application.StartupPath
        ' Optional description
        shortcut.Description = "Startup launcher for Unsleeping"
        shortcut.Save()
    End Sub

#End Region

    ''' <summary>
    ''' The chosen key is sent once as a test; only if SendKeys accepts it is it saved as the ghost
    ''' key.
    ''' </summary>
    Private Sub ComboBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox1.SelectedIndexChanged
        Try
            If Loading Then Exit Sub
            'Test the selected key, if it's valid, set it as the Ghost key and save the setting
            My.Computer.Keyboard.SendKeys(ComboBox1.SelectedItem.ToString)
            My.Settings.GhostKey = ComboBox1.SelectedItem.ToString
            My.Settings.Save()
        Catch ex As ArgumentException
            Dim invalidkeystring As String
            ' SendKeys reports unknown braced key names with a message containing "Keyword", which
            ' is reworded for the user.
            If ex.Message.Contains("Keyword") Then
                invalidkeystring = "The chosen F key is not valid"
            Else
                invalidkeystring = ex.Message
            End If

            ' Restoring the saved key re-raises SelectedIndexChanged, which tests and saves that
            ' key again.
            MessageBox.Show(invalidkeystring, "Unsleeping", MessageBoxButtons.OK, MessageBoxIcon.Error)
            'And...reset combobox.selectitem to the hopefully valid previous Ghost key value
            ComboBox1.SelectedItem = My.Settings.GhostKey

        End Try

    End Sub

    ''' <summary>
    ''' Draws the divider between the info area and the settings, at y = 172 from x = 12 to 355; the
    ''' pen is disposed each paint.
    ''' </summary>
    Private Sub Form1_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint
        Dim coloreddivider As Pen = New Pen(SystemColors.ControlDark)

        e.Graphics.DrawLine(coloreddivider, New Point(12, 172), New Point(355, 172))
        coloreddivider.Dispose()


    End Sub

    ''' <summary>
    ''' Draws two 2 by 2 red dots on the awake picture only, so a paused owl never blinks.
    ''' </summary>
    Private Sub PictureBox1_Paint(sender As Object, e As PaintEventArgs) Handles PictureBox1.Paint
        If pulseeyes Then
            If PictureBox1.Tag Is "OwlRed" Then
                e.Graphics.FillEllipse(Brushes.Red, 36, 26, 2, 2)
                e.Graphics.FillEllipse(Brushes.Red, 61, 26, 2, 2)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Ctrl+Alt+A toggles between the compact layout and the advanced one with the interval labels.
    ''' </summary>
    Private Sub Form1_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        'Check visible and ctrl+alt+A
        If Me.Visible = True AndAlso e.Control AndAlso e.Alt AndAlso e.KeyCode = Keys.A Then

            simplemode = Not simplemode

            If simplemode Then
                Label4.Visible = False
                Label2.Visible = False
                Label3.Visible = False
                ComboBox1.Top = 182
                Label1.Top = 178
                PowerModeCheckBox.Top = 214
                RunAtStartupCheckBox.Top = 236
                ButtonClose.Top = 229
                Me.Height = 305
                ' Simple mode drops the computed interval and goes back to a fixed 45 s key press.
                TimerKeyPress.Interval = 45000
            Else
                Me.Height = 384
                ButtonClose.Top = 307
                RunAtStartupCheckBox.Top = 312
                PowerModeCheckBox.Top = 290
                ComboBox1.Top = 260
                Label1.Top = 256
                Label4.Visible = True
                Label2.Visible = True
                Label3.Visible = True
                ' Advanced mode recomputes the interval from the current timeouts.
                SetIntervalAndLabels()
            End If
        End If


    End Sub

    ''' <summary>
    ''' Ties the battery timer to visibility, so the battery picture and blinking stop while in the
    ''' tray.
    ''' </summary>
    Private Sub Form1_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        If Me.Visible Then TimerCheckBatteryLevel.Enabled = True Else TimerCheckBatteryLevel.Enabled = False

    End Sub

    Private Sub NotifyIcon1_MouseClick(sender As Object, e As MouseEventArgs) Handles NotifyIcon1.MouseClick
        ' Left click opens the settings window through the same path as the Settings menu item.
        If e.Button = MouseButtons.Left Then ToolStripMenuItemSettings.PerformClick()
    End Sub

    ''' <summary>
    ''' Opens the link in the default browser.
    ''' </summary>
    Private Sub LinkLabel1_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked

        System.Diagnostics.Process.Start("https://www.zaldeto.com")
    End Sub

#Region "Form1 Constructor"

    ''' <summary>
    ''' Loading stays True until the end so that control changes made here do not trigger saving or
    ''' key tests.
    ''' </summary>
    Public Sub New()

        ' This call is required by the designer.
        Loading = True
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        'Set default icon/pic to running icon/pic
        NotifyIcon1.Icon = My.Resources.Awake_owl_red
        Me.Icon = My.Resources.Awake_owl_red
        PictureBox1.Image = My.Resources.OwlRed

        'Set the key-down key selection combobox to user setting
        ComboBox1.SelectedItem = My.Settings.GhostKey

        'Set version, copyright, etc...Info
        LabelProductName.Text = My.Application.Info.Title
        LabelProductDescription.Text = My.Application.Info.Description
        LabelVersion.Text = System.String.Format(CultureInfo.CurrentCulture, "Version {0}", My.Application.Info.Version)
        LabelCopyright.Text = My.Application.Info.Copyright

        'Start logging screen changes
        AddHandler SystemEvents.SessionSwitch, AddressOf SessionSwitch_Event
        AddHandler SystemEvents.PowerModeChanged, AddressOf SystemEvents_PowerModeChanged
        AddHandler SystemEvents.UserPreferenceChanged, AddressOf SystemEvents_UserPreferenceChanged
        SetLightOrDarkMode()

        'Check if this is the first run of the application
        'If the app version has changed, assume it's the first run of this 
        'Or the first run after an upgrade
        If My.Settings.UnsleepingVersion <> My.Application.Info.Version.ToString Then
            FirstRun = True
            'This upgrades from previous versions that have settings
            My.Settings.Upgrade()
            My.Settings.UnsleepingVersion = My.Application.Info.Version.ToString
            My.Settings.Save()

            'If the shortcut existed, delete it and create a new one
            'so the target path will point to the new version
            If System.IO.File.Exists(shortcutFilePath) Then
                ' If the shortcut already exists, delete it
                System.IO.File.Delete(shortcutFilePath)
                CreateStartUpShortCut()
            End If

        End If

        ' Set after any recreation, so the checkbox reflects the file as it now is.
        RunAtStartupCheckBox.Checked = System.IO.File.Exists(shortcutFilePath)
        ComboBox1.SelectedItem = My.Settings.GhostKey
        switchtobatterypause = My.Settings.PauseOnBattery
        PowerModeCheckBox.Checked = My.Settings.PauseOnBattery

        ' onbatterypower must be known before SetPauseOrResumeAndText decides whether to start the
        ' key timer.
        CheckPowerMode()

        SetPauseOrResumeAndText()

        If Not simplemode Then SetIntervalAndLabels()

        ' On first run the welcome label and button are shown and the window is opened through the
        ' Settings menu item; FirstRun is cleared afterwards.
        If FirstRun Then
            LabelFirstRun.Visible = True
            ButtonGotIt.Visible = True
            ToolStripMenuItemSettings.PerformClick()
            FirstRun = False
        Else
            LabelFirstRun.Visible = False
            ButtonGotIt.Visible = False
        End If

        Loading = False
    End Sub
#End Region

End Class
