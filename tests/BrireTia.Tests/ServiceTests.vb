Imports System.ServiceProcess

Public Class ServiceTests

    <Fact>
    Public Sub StopListStopsTheServicesOfItsLevelOnlyAndCountsThatCallAlone()
        ' Name, then display name where that differs; the lists hold display names.
        Dim installed As String() = {"Alerter", "Themes", "Netlogon" & vbTab & "Net Logon", "TlntSvr" & vbTab & "Telnet", "Spooler" & vbTab & "Print Spooler"}
        Dim services As New BrireTia.Service
        IO.File.WriteAllLines(ServiceController.ServicesFile, installed)
        services.StopList(2)
        Assert.Equal(3, services.Service_counter)
        ' With every service running again, a lower level stops its own names alone.
        IO.File.WriteAllLines(ServiceController.ServicesFile, installed)
        services.StopList(1)
        Assert.Equal(5, services.Total_Services)
        Assert.Equal(2, services.Service_counter)
        Assert.Equal(New String() {"Alerter" & vbTab & "stopped", "Themes", installed(2) & vbTab & "stopped", installed(3), installed(4)}, IO.File.ReadAllLines(ServiceController.ServicesFile))
    End Sub
End Class
