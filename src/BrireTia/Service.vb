Imports Microsoft.Win32
Imports System.ServiceProcess
''' <summary>
''' Stops installed services whose name appears in the list chosen by level.
''' </summary>
Public Class Service
    Private FullList As New ArrayList()
    Public Exclude As New ArrayList()
    Public ExcludeEnable As Boolean
    Public Service_counter As Integer
    Public Total_Services As Integer
    Public Enable As Boolean
    Public level As Integer

    '*****************************************************************************************
    Public Sub init_lists_3()
        FullList = New ArrayList
        FullList.Add("Routing and Remote Access")
        FullList.Add("Alerter")
        FullList.Add("Application Layer Gateway Service")
        FullList.Add("Application Management")
        FullList.Add("Background Intelligent Transfer Service")
        FullList.Add("ClipBook")
        FullList.Add("COM+ System Application")
        FullList.Add("Distributed Link Tracking Client")
        FullList.Add("Distributed Transaction Coordinator")
        FullList.Add("Help and Support")
        FullList.Add("IMAPI CD-Burning COM Service")
        FullList.Add("IPSEC Services")
        FullList.Add("Logical Disk Manager Administrative Service")
        FullList.Add("MS Software Shadow Copy Provider")
        FullList.Add("Net Logon")
        FullList.Add("NetMeeting Remote Desktop Sharing")
        FullList.Add("Network DDE")
        FullList.Add("Network DDE DSDM")
        FullList.Add("Network Location Awareness (NLA)")
        FullList.Add("NT LM Security Support Provider")
        FullList.Add("Performance Logs and Alerts")
        FullList.Add("Portable Media Serial Number")
        FullList.Add("QoS RSVP")
        FullList.Add("Remote Desktop Help Session Manager")
        FullList.Add("Remote Procedure Call (RPC) Locator")
        FullList.Add("Remote Registry")
        FullList.Add("Removable Storage")
        FullList.Add("Server")
        FullList.Add("Smart Card")
        FullList.Add("Smart Card Helper")
        FullList.Add("SSDP Discovery Service")
        FullList.Add("System Restore Service")
        FullList.Add("Telnet")
        FullList.Add("Themes")
        FullList.Add("Uninterruptible Power Supply")
        FullList.Add("Universal Plug and Play Device Host")
        FullList.Add("Volume Shadow Copy")
        FullList.Add("Windows Image Acquisition (WIA)")
        FullList.Add("Wireless Zero Configuration")
        FullList.Add("WMI Performance Adapter")
        FullList.Add("Protected Storage")
        FullList.Add("Windows Time")
        FullList.Add("TCP/IP NetBIOS Helper")
        FullList.Add("Secondary Logon")
        FullList.Add("Print Spooler")
        FullList.Add("Indexing Service")
        FullList.Add("Error Reporting Service")
        FullList.Add("Computer Browser")
    End Sub

    ''' <summary>
    ''' Adds level 2's names to the list that StopList has emptied.
    ''' </summary>
    Public Sub init_lists_2()
        FullList.Add("Alerter")
        FullList.Add("Application Layer Gateway Service")
        FullList.Add("Application Management")
        FullList.Add("Background Intelligent Transfer Service")
        FullList.Add("IMAPI CD-Burning COM Service")
        FullList.Add("Net Logon")
        FullList.Add("NetMeeting Remote Desktop Sharing")
        FullList.Add("Network DDE")
        FullList.Add("Network DDE DSDM")
        FullList.Add("Network Location Awareness (NLA)")
        FullList.Add("QoS RSVP")
        FullList.Add("Remote Desktop Help Session Manager")
        FullList.Add("Remote Procedure Call (RPC) Locator")
        FullList.Add("Smart Card")
        FullList.Add("Smart Card Helper")
        FullList.Add("SSDP Discovery Service")
        FullList.Add("System Restore Service")
        FullList.Add("Universal Plug and Play Device Host")
        FullList.Add("Windows Image Acquisition (WIA)")
        FullList.Add("WMI Performance Adapter")
        FullList.Add("Protected Storage")
        FullList.Add("Windows Time")
        FullList.Add("Secondary Logon")
        FullList.Add("Print Spooler")
        FullList.Add("Indexing Service")
        FullList.Add("Computer Browser")
    End Sub
    ''' <summary>
    ''' Adds level 1's names, like level 2.
    ''' </summary>
    Public Sub init_lists_1()
        FullList.Add("Alerter")
        FullList.Add("Application Management")
        FullList.Add("Net Logon")
        FullList.Add("NetMeeting Remote Desktop Sharing")
        FullList.Add("QoS RSVP")
        FullList.Add("Remote Desktop Help Session Manager")
        FullList.Add("Remote Procedure Call (RPC) Locator")
        FullList.Add("Smart Card")
        FullList.Add("Smart Card Helper")
        FullList.Add("SSDP Discovery Service")
        FullList.Add("System Restore Service")
        FullList.Add("Universal Plug and Play Device Host")
        FullList.Add("Windows Image Acquisition (WIA)")
        FullList.Add("WMI Performance Adapter")
        FullList.Add("Protected Storage")
        FullList.Add("Windows Time")
        FullList.Add("Secondary Logon")
        FullList.Add("Computer Browser")
    End Sub

    '*****************************************************************************************
    Public Sub StopList(ByVal Level As Integer)
        ' Each call stops the names of its level alone and counts them alone; any level other
        ' than 1, 2 or 3 stops nothing.
        FullList = New ArrayList
        Service_counter = 0
        Select Case Level
            Case 1
                init_lists_1()
            Case 2
                init_lists_2()
            Case 3
                init_lists_3()
        End Select
        ' A service that fails to stop, for example one already stopped or one that needs
        ' rights the process lacks, resumes at the next statement so the loop goes on.
        On Error GoTo ErrorHandler
        Dim x As ServiceController
        Dim Service() As ServiceController = ServiceController.GetServices
        ' Counts every installed service, not only the listed ones.
        Total_Services = Service.Length
        For Each x In Service
            ' The lists hold display names. ArrayList.Contains uses an exact, case-sensitive
            ' comparison against DisplayName.
            If FullList.Contains(x.DisplayName) Then
                ' Counted before Stop is attempted, so failed stops are included.
                Service_counter = Service_counter + 1
                x.Stop()
            End If
        Next
        Exit Sub
ErrorHandler:
        Resume Next
    End Sub
End Class
