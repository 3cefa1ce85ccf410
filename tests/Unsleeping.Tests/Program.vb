''' <summary>
''' Starts Form1 as the program does and reaches what Windows, the tray, a timer or SystemEvents
''' hand to it. xunit.runner.json keeps every test on one thread, as the program's main thread.
''' </summary>
Friend Module Program

    ''' <summary>The version of the built program, as Form1 compares it with UnsleepingVersion.</summary>
    Friend ReadOnly Version As String = GetType(Form1).Assembly.GetName().Version.ToString()

    ''' <summary>
    ''' Form1 as the program's start leaves it: made anew by My.Forms after a run of the given
    ''' version (this one by default), on a desktop on AC power, then shown by the message loop.
    ''' </summary>
    Friend Function StartForm1(Optional ByVal lastVersion As String = Nothing) As Form1
        ExitStarted()
        SetPowerSupply(Nothing, Nothing)
        My.Settings.UnsleepingVersion = If(lastVersion, Version)
        started = My.Forms.Form1
        started.Show()
        Application.DoEvents()
        Return started
    End Function

    ''' <summary>The form that StartForm1 made last; the next start exits it from the tray menu.</summary>
    Private started As Form1

    Private Sub ExitStarted()
        If started IsNot Nothing AndAlso Not started.IsDisposed Then started.ToolStripMenuItemExit.PerformClick()
    End Sub

    ''' <summary>
    ''' Runs the program's start (My.Application) after a run of this version, hands Form1 to
    ''' whileRunning once the message loop is idle, then exits from the tray menu.
    ''' </summary>
    Friend Sub RunProgram(ByVal whileRunning As Action(Of Form1))
        ExitStarted()
        My.Settings.UnsleepingVersion = Version
        Dim idle As EventHandler = Sub()
                                       RemoveHandler Application.Idle, idle
                                       whileRunning(My.Forms.Form1)
                                       My.Forms.Form1.ToolStripMenuItemExit.PerformClick()
                                   End Sub
        AddHandler Application.Idle, idle
        My.Application.Run(New String() {})
    End Sub

    ''' <summary>Calls the private handler of Form1 that an event calls in the program.</summary>
    Friend Sub Raise(ByVal form As Form1, ByVal handler As String, ByVal e As EventArgs)
        GetType(Form1).GetMethod(handler, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(form, New Object() {form, e})
    End Sub

    ''' <summary>A new, empty home folder for the built program.</summary>
    Friend Function NewHome() As String
        Dim home As String = IO.Path.Combine(IO.Path.GetTempPath(), "unsleeping-tests-home")
        If IO.Directory.Exists(home) Then IO.Directory.Delete(home, True)
        IO.Directory.CreateDirectory(home)
        Return home
    End Function

    ''' <summary>Starts the built program with its own home, settings and temporary folders.</summary>
    Friend Function Launch(ByVal home As String) As Process
        Dim start As New ProcessStartInfo("mono", """" & IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Unsleeping.exe") & """")
        start.UseShellExecute = False
        start.WorkingDirectory = home
        start.EnvironmentVariables("HOME") = home
        start.EnvironmentVariables("TMPDIR") = home
        start.EnvironmentVariables("XDG_CONFIG_HOME") = IO.Path.Combine(home, ".config")
        start.EnvironmentVariables("XDG_DATA_HOME") = IO.Path.Combine(home, ".local", "share")
        Return Process.Start(start)
    End Function

    ''' <summary>The user.config that the program started in home writes, once it is whole.</summary>
    Friend Function UserConfig(ByVal home As String) As String
        Dim text As String = ""
        WaitFor(Function()
                    Dim files As String() = IO.Directory.GetFiles(home, "user.config", IO.SearchOption.AllDirectories)
                    text = If(files.Length = 0, "", IO.File.ReadAllText(files(0)))
                    Return text.Contains("</configuration>")
                End Function)
        Return text
    End Function

    ''' <summary>Runs the message loop until the condition holds, for ten seconds at most.</summary>
    Friend Sub WaitFor(ByVal condition As Func(Of Boolean))
        Dim waited As Integer = 0
        While Not condition() AndAlso waited < 10000
            Application.DoEvents()
            Threading.Thread.Sleep(50)
            waited += 50
        End While
    End Sub

    ''' <summary>The pixels of an image as PNG, to tell which resource a control shows.</summary>
    Friend Function Pixels(ByVal image As Image) As Byte()
        Using stream As New IO.MemoryStream
            image.Save(stream, Imaging.ImageFormat.Png)
            Return stream.ToArray()
        End Using
    End Function

    ''' <summary>
    ''' Points the power status at a power supply folder of the test's own, with an adapter and a
    ''' battery where their values are given.
    ''' </summary>
    Friend Sub SetPowerSupply(ByVal adapterOnline As String, ByVal batteryCapacity As String)
        Dim folder As String = IO.Path.Combine(IO.Path.GetTempPath(), "unsleeping-tests-power")
        If IO.Directory.Exists(folder) Then IO.Directory.Delete(folder, True)
        IO.Directory.CreateDirectory(folder)
        If adapterOnline IsNot Nothing Then
            IO.Directory.CreateDirectory(IO.Path.Combine(folder, "AC"))
            IO.File.WriteAllText(IO.Path.Combine(folder, "AC", "type"), "Mains" & vbLf)
            IO.File.WriteAllText(IO.Path.Combine(folder, "AC", "online"), adapterOnline & vbLf)
        End If
        If batteryCapacity IsNot Nothing Then
            IO.Directory.CreateDirectory(IO.Path.Combine(folder, "BAT0"))
            IO.File.WriteAllText(IO.Path.Combine(folder, "BAT0", "type"), "Battery" & vbLf)
            IO.File.WriteAllText(IO.Path.Combine(folder, "BAT0", "capacity"), batteryCapacity & vbLf)
            IO.File.WriteAllText(IO.Path.Combine(folder, "BAT0", "status"), "Discharging" & vbLf)
        End If
        SystemInformation.PowerSupplyFolder = folder
    End Sub

End Module
