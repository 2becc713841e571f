''' <summary>
''' Tracks lowered processes by upper-cased name. respondcounter rises when a newly hung process
''' is lowered and falls when it responds again.
''' </summary>
Public Class RespondEngine
    Private notrespond As New ArrayList()
    Private temp_process As Process
    Public respondcounter As Integer
    Sub New()
        GC.Collect()
        respondcounter = 0
    End Sub

    Public Sub handle_notrespond()
        Dim responding As Boolean = True
        ' Any exception, such as being refused access to a process, ends the whole scan. Later
        ' processes wait for the next call.
        On Error GoTo ErrorExit
        Dim proc As Process
        For Each proc In Process.GetProcesses
            temp_process = proc
            ' Matching is by name, so every process with that name shares one entry.
            If notrespond.Contains(UCase(temp_process.ProcessName)) Then
                If temp_process.Responding = responding Then
                    temp_process.PriorityClass = ProcessPriorityClass.Normal
                    notrespond.Remove(UCase(temp_process.ProcessName))
                    respondcounter = respondcounter - 1
                Else
                    ' Still hung: it keeps its one entry, so one recovery counts it down once.
                    temp_process.PriorityClass = ProcessPriorityClass.BelowNormal
                End If
            Else
                If temp_process.Responding = responding Then
                Else
                    notrespond.Add(UCase(temp_process.ProcessName))
                    temp_process.PriorityClass = ProcessPriorityClass.BelowNormal
                    respondcounter = respondcounter + 1
                End If
            End If
        Next
ErrorExit:
    End Sub
End Class
