Imports System.ServiceProcess

Public Class ServiceTests

    <Fact>
    Public Sub StopListStopsTheServicesOfItsLevelOnlyAndCountsThatCallAlone()
        Dim installed As String() = {"Alerter", "Themes", "Net Logon", "Telnet", "Print Spooler"}
        Dim services As New BrireTia.Service
        IO.File.WriteAllLines(ServiceController.ServicesFile, installed)
        services.StopList(2)
        Assert.Equal(3, services.Service_counter)
        ' With every service running again, a lower level stops its own names alone.
        IO.File.WriteAllLines(ServiceController.ServicesFile, installed)
        services.StopList(1)
        Assert.Equal(5, services.Total_Services)
        Assert.Equal(2, services.Service_counter)
        Assert.Equal(New String() {"Alerter" & vbTab & "stopped", "Themes", "Net Logon" & vbTab & "stopped", "Telnet", "Print Spooler"}, IO.File.ReadAllLines(ServiceController.ServicesFile))
    End Sub
End Class
