' STAND-IN for the Windows service manager (System.ServiceProcess.ServiceController), which Mono
' does not have: GetServices throws NotImplementedException there. Compiled into BrireTia in place
' of Mono's assembly. The installed services are the lines of the plain file $HOME/services.txt,
' one service name a line; Stop() marks that service's line with a tab and "stopped".
Imports System.IO

Namespace Global.System.ServiceProcess

    Public Class ServiceController
        Public Shared ReadOnly ServicesFile As String = Path.Combine(Environment.GetEnvironmentVariable("HOME"), "services.txt")
        Private Const STOPPED As String = vbTab & "stopped"
        Private ReadOnly mName As String

        Private Sub New(ByVal name As String)
            mName = name
        End Sub

        Public ReadOnly Property ServiceName() As String
            Get
                Return mName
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
            Dim i As Integer = Array.IndexOf(lines, mName)
            If i < 0 Then Throw New InvalidOperationException("Service " & mName & " is not running.")
            lines(i) = mName & STOPPED
            File.WriteAllLines(ServicesFile, lines)
        End Sub
    End Class

End Namespace
