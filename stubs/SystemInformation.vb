' Stand-in for the power status of System.Windows.Forms.SystemInformation, which throws
' NotImplementedException under Mono. Being of the program's root namespace, it is the
' SystemInformation that Form1 reaches. It reads Linux's power supply folder: an adapter's
' "online", a battery's "capacity" and "status". With no supply there it answers as Windows does
' on a desktop: Online, NoSystemBattery.
Friend NotInheritable Class SystemInformation

    ''' <summary>The folder read; a test may point it at a folder of its own.</summary>
    Friend Shared PowerSupplyFolder As String = "/sys/class/power_supply"

    Friend Shared ReadOnly Property PowerStatus As PowerSupplyStatus
        Get
            Return New PowerSupplyStatus(PowerSupplyFolder)
        End Get
    End Property

End Class

Friend NotInheritable Class PowerSupplyStatus

    Public ReadOnly PowerLineStatus As System.Windows.Forms.PowerLineStatus = System.Windows.Forms.PowerLineStatus.Online
    Public ReadOnly BatteryLifePercent As Single
    Public ReadOnly BatteryChargeStatus As System.Windows.Forms.BatteryChargeStatus = System.Windows.Forms.BatteryChargeStatus.NoSystemBattery

    Public Sub New(ByVal folder As String)
        If Not IO.Directory.Exists(folder) Then Return
        Dim adapterSeen, adapterOnline, discharging As Boolean

        For Each supply As String In IO.Directory.GetDirectories(folder)
            Select Case Read(supply, "type")
                Case "Mains", "USB"
                    adapterSeen = True
                    If Read(supply, "online") = "1" Then adapterOnline = True
                Case "Battery"
                    Dim status As String = Read(supply, "status")
                    discharging = (status = "Discharging")
                    Dim capacity As Integer
                    If Not Integer.TryParse(Read(supply, "capacity"), capacity) Then
                        BatteryChargeStatus = System.Windows.Forms.BatteryChargeStatus.Unknown
                    Else
                        BatteryLifePercent = capacity / 100.0F
                        BatteryChargeStatus = 0
                        If capacity > 66 Then BatteryChargeStatus = System.Windows.Forms.BatteryChargeStatus.High
                        If capacity < 33 Then BatteryChargeStatus = System.Windows.Forms.BatteryChargeStatus.Low
                        If capacity < 5 Then BatteryChargeStatus = System.Windows.Forms.BatteryChargeStatus.Critical
                        If status = "Charging" Then BatteryChargeStatus = BatteryChargeStatus Or System.Windows.Forms.BatteryChargeStatus.Charging
                    End If
            End Select
        Next

        ' Without an adapter, a battery that is discharging means the line is off.
        If adapterSeen AndAlso Not adapterOnline OrElse Not adapterSeen AndAlso discharging Then
            PowerLineStatus = System.Windows.Forms.PowerLineStatus.Offline
        End If
    End Sub

    Private Shared Function Read(ByVal supply As String, ByVal name As String) As String
        Dim path As String = IO.Path.Combine(supply, name)
        If Not IO.File.Exists(path) Then Return Nothing
        Return IO.File.ReadAllText(path).Trim()
    End Function

End Class
