''' <summary>
''' A snapshot of the priority class of the running processes, given back to those still running.
''' </summary>
Public Class DefaultSystemProcess
    ' Keyed by id and name, so a process that took over an ended one's id is left alone.
    Private defaults As New Hashtable()

    Public Sub GetDefaults()
        ' A process that ends or refuses access mid-loop is skipped.
        On Error Resume Next
        Dim proc As Process
        defaults = New Hashtable()
        For Each proc In Process.GetProcesses()
            defaults(proc.Id & ":" & proc.ProcessName) = proc.PriorityClass
        Next
    End Sub

    Public Sub setbackpriority()
        On Error Resume Next
        Dim proc As Process
        For Each proc In Process.GetProcesses()
            If defaults.Contains(proc.Id & ":" & proc.ProcessName) Then
                proc.PriorityClass = defaults(proc.Id & ":" & proc.ProcessName)
            End If
        Next
    End Sub
End Class
