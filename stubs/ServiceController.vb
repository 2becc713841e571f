' STAND-IN for the Windows service manager (System.ServiceProcess.ServiceController), which Mono
' does not have: GetServices throws NotImplementedException there. Compiled into BrireTia in place
' of Mono's assembly. The installed services are the lines of the plain file $HOME/services.txt,
' one service a line: its name, then a tab and its display name where that differs; Stop() marks
' that service's line with a tab and "stopped".
Imports System.IO

Namespace Global.System.ServiceProcess

    Public Class ServiceController
        Public Shared ReadOnly ServicesFile As String = Path.Combine(Environment.GetEnvironmentVariable("HOME"), "services.txt")
        Private Const STOPPED As String = vbTab & "stopped"
        Private ReadOnly mLine As String

        Private Sub New(ByVal line As String)
            mLine = line
        End Sub

        Public ReadOnly Property ServiceName() As String
            Get
                Return mLine.Split(ControlChars.Tab)(0)
            End Get
        End Property

        Public ReadOnly Property DisplayName() As String
            Get
                Return mLine.Substring(mLine.LastIndexOf(ControlChars.Tab) + 1)
            End Get
        End Property

        Public Shared Function GetServices() As ServiceController()
            Dim list As New List(Of ServiceController)
            If File.Exists(ServicesFile) Then
                For Each line As String In File.ReadAllLines(ServicesFile)
                    If line.Trim() <> "" Then list.Add(New ServiceController(line.Replace(STOPPED, "")))
                Next
            End If
            Return list.ToArray()
        End Function

        ''' <summary>
        ''' Marks the service stopped in the file; a service already stopped throws, as on Windows.
        ''' </summary>
        Public Sub [Stop]()
            Dim lines() As String = File.ReadAllLines(ServicesFile)
            Dim i As Integer = Array.IndexOf(lines, mLine)
            If i < 0 Then Throw New InvalidOperationException("Service " & ServiceName & " is not running.")
            lines(i) = mLine & STOPPED
            File.WriteAllLines(ServicesFile, lines)
        End Sub
    End Class

End Namespace
