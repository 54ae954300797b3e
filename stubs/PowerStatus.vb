' Stand-in for Windows' battery status (GetSystemPowerStatus, behind SystemInformation.PowerStatus): Mono's X11
' driver does not have it and throws NotImplementedException. Compiled into scdpd (scdpd.vbproj), where this class
' comes before System.Windows.Forms.SystemInformation for the program's two reads (Shutdown, bwtAudit1Min).
' It reads Linux's power supplies from /sys/class/power_supply, or from the folder that SCDPD_POWER_SUPPLY names
' (same layout: a folder per supply with its type, online, capacity, energy_now/power_now or charge_now/current_now
' files). The mains supply's online gives the line status (Online without one); the first battery gives the charge
' and, on battery, the time left. Without a battery the charge is unknown (255%), as Windows reports it.
Imports System.IO
Imports System.Reflection

Friend NotInheritable Class SystemInformation

    Friend Shared ReadOnly Property PowerStatus As Windows.Forms.PowerStatus
        Get
            Dim root As String = If(Environment.GetEnvironmentVariable("SCDPD_POWER_SUPPLY"), "/sys/class/power_supply")
            Dim supplies As String() = If(Directory.Exists(root), Directory.GetDirectories(root), New String() {})
            Dim mains As String = supplies.FirstOrDefault(Function(s) Read(s, "type") = "Mains")
            Dim battery As String = supplies.FirstOrDefault(Function(s) Read(s, "type") = "Battery")
            Dim line As PowerLineStatus = If(mains Is Nothing OrElse Read(mains, "online") = "1", PowerLineStatus.Online, PowerLineStatus.Offline)
            Dim percent As Single = 2.55F
            Dim remaining As Integer = -1
            If battery IsNot Nothing Then
                percent = CSng(Val(Read(battery, "capacity")) / 100)
                ' A battery gives energy (µWh, µW) or charge (µAh, µA): what is left over the rate it is used at.
                Dim rate As Double = Val(Read(battery, "power_now")) + Val(Read(battery, "current_now"))
                If line = PowerLineStatus.Offline AndAlso rate > 0 Then remaining = CInt((Val(Read(battery, "energy_now")) + Val(Read(battery, "charge_now"))) / rate * 3600)
            End If
            ' Mono's PowerStatus(charge status, full lifetime, life percent, life remaining, line status)
            Return CType(Activator.CreateInstance(GetType(Windows.Forms.PowerStatus), BindingFlags.Instance Or BindingFlags.NonPublic, Nothing,
                New Object() {If(battery Is Nothing, BatteryChargeStatus.NoSystemBattery, BatteryChargeStatus.Unknown), -1, percent, remaining, line}, Nothing), Windows.Forms.PowerStatus)
        End Get
    End Property

    Private Shared Function Read(supply As String, name As String) As String
        Dim file As String = Path.Combine(supply, name)
        Return If(IO.File.Exists(file), IO.File.ReadAllText(file).Trim(), "")
    End Function
End Class
