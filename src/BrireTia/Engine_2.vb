Imports System.Runtime.InteropServices

''' <summary>
''' The monitor engine: finds the running games, media and applications of the database and sets
''' them, and the system processes, to the table priorities; raises the foreground process.
''' </summary>
Public Class Engine_2
    Public myLib As New BrireTialib.ProcessesDatabase
    ''' <summary>
    ''' Upper-cased names of the monitored processes running now, each once.
    ''' </summary>
    Public myMonitorList As New ArrayList()
    ''' <summary>
    ''' The user's exclude list, upper-cased, left out of the monitor list while useUserList is set.
    ''' </summary>
    Public UserList As New ArrayList()
    Public games_counter As Integer
    Public Media_Counter As Integer
    Public office_counter As Integer
    Public recover As Boolean
    Public isbusy As Boolean
    Public game As Boolean
    Public gameisdead As Boolean
    Public smart As Boolean
    Public useUserList As Boolean
    ''' <summary>
    ''' "True" when the last BoostFor raised a process, else "False".
    ''' </summary>
    Public Active As String = "False"

    <DllImport("user32.dll")> _
    Private Shared Function GetForegroundWindow() As IntPtr
    End Function

    <DllImport("user32.dll")> _
    Private Shared Function GetWindowThreadProcessId(ByVal hWnd As IntPtr, ByRef lpdwProcessId As Integer) As Integer
    End Function

    ''' <summary>
    ''' The table priority of a monitored name, or Nothing when no table holds it.
    ''' </summary>
    Private Function TablePriority(ByVal name As String) As Object
        If myLib.GamesProcHash.Contains(name) Then Return myLib.GamesProcHash(name)
        If myLib.MediaProcHash.Contains(name) Then Return myLib.MediaProcHash(name)
        Return myLib.AppsProcHash(name)
    End Function

    Public Sub donewmonitorlist()
        Dim proc As Process
        Dim name As String
        Dim hadgame As Boolean = game
        myMonitorList = New ArrayList()
        games_counter = 0
        Media_Counter = 0
        office_counter = 0
        game = False
        For Each proc In Process.GetProcesses()
            ' A process that ends or refuses while it is read is skipped.
            Try
                name = UCase(proc.ProcessName)
            Catch
                Continue For
            End Try
            If useUserList And UserList.Contains(name) Then Continue For
            If myLib.GamesProcHash.Contains(name) Then
                games_counter = games_counter + 1
                game = True
            ElseIf myLib.MediaProcHash.Contains(name) Then
                Media_Counter = Media_Counter + 1
            ElseIf myLib.AppsProcHash.Contains(name) Then
                office_counter = office_counter + 1
            Else
                Continue For
            End If
            If Not myMonitorList.Contains(name) Then myMonitorList.Add(name)
        Next
        isbusy = myMonitorList.Count > 0
        ' A game that has ended lets Core give the priorities back.
        If hadgame And Not game Then gameisdead = True
    End Sub

    Public Sub setMonitorProcess()
        ' A process that ends or refuses the change is skipped.
        On Error Resume Next
        Dim proc As Process
        Dim name As String
        For Each proc In Process.GetProcesses()
            name = UCase(proc.ProcessName)
            If myMonitorList.Contains(name) Then
                If smart And myLib.GamesProcHash.Contains(name) Then
                    proc.PriorityClass = ProcessPriorityClass.RealTime
                Else
                    proc.PriorityClass = TablePriority(name)
                End If
            End If
        Next
    End Sub

    Public Sub SetSystemProcess()
        On Error Resume Next
        Dim proc As Process
        If Not isbusy Then Exit Sub
        For Each proc In Process.GetProcesses()
            If myLib.SystemProcessesNamesHash.Contains(UCase(proc.ProcessName)) Then
                proc.PriorityClass = myLib.SystemProcessesNamesHash(UCase(proc.ProcessName))
            End If
        Next
    End Sub

    ''' <summary>
    ''' Rescans the monitored names; once none runs any more, the engine is no longer busy and
    ''' recovers, and a game that ran is dead. It adds no name: only Core's passes do.
    ''' </summary>
    Public Sub checkthelist()
        ' A process that ends or refuses while it is read is skipped.
        On Error Resume Next
        Dim proc As Process
        Dim name As String
        Dim monitored As Boolean = False
        Dim gamerunning As Boolean = False
        For Each proc In Process.GetProcesses()
            name = UCase(proc.ProcessName)
            If myMonitorList.Contains(name) Then
                monitored = True
                If myLib.GamesProcHash.Contains(name) Then gamerunning = True
            End If
        Next
        If game And Not gamerunning Then
            game = False
            gameisdead = True
        End If
        If isbusy And Not monitored Then
            isbusy = False
            recover = True
        End If
    End Sub

    Public Sub BoostFor()
        Dim pid As Integer = 0
        Active = "False"
        On Error GoTo l0
        GetWindowThreadProcessId(GetForegroundWindow(), pid)
        If pid <> 0 Then
            Process.GetProcessById(pid).PriorityClass = ProcessPriorityClass.AboveNormal
            Active = "True"
        End If
l0:
    End Sub

    Public Sub getUserList()
        Dim registry As New GalteTec.RegUtils
        Dim i As Integer
        Dim size As Integer = Convert.ToInt32(registry.RegGetKeyValue("Software\\ObtaVio\\xtrawarp\\Config\\list", "SizeList"))
        UserList = New ArrayList()
        For i = 0 To size - 1
            UserList.Add(UCase(registry.RegGetKeyValue("Software\\ObtaVio\\xtrawarp\\Config\\list", CStr(i))))
        Next
    End Sub
End Class
