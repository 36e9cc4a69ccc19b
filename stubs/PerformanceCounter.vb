' Stand-in for Windows' "System Up Time" performance counter, which Mono reads as 0: it reads the
' seconds since boot from /proc/uptime.
Public Class PerformanceCounter
    Inherits ComponentModel.Component

    Public Sub New(ByVal categoryName As String, ByVal counterName As String)
    End Sub

    Public Function NextValue() As Single
        Dim sUptime As String = IO.File.ReadAllText("/proc/uptime").Split(" "c)(0)
        Return Single.Parse(sUptime, Globalization.CultureInfo.InvariantCulture)
    End Function

End Class
