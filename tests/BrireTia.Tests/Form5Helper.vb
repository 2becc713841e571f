Imports System.Reflection
Imports Microsoft.Win32

''' <summary>
''' Opens Form5 as the program does (New, then Load on Show), and drives its controls and
''' timers; the program's message boxes are closed from a timer that ticks in their loops.
''' </summary>
Public Module Form5Helper
    Public Const CONFIG_KEY As String = "Software\ObtaVio\xtrawarp\Config"
    ''' <summary>
    ''' The trial's key (the program's own CLSID), where its first start is recorded.
    ''' </summary>
    Public Const TRIAL_KEY As String = "Software\Classes\CLSID\{8148F2BA-8DA1-4a77-89DB-BE0173022E47}"
    Public DialogsClosed As Integer

    ''' <summary>
    ''' Gives the program a registry as the installer leaves it, with no settings saved and a new trial.
    ''' </summary>
    Public Sub ResetRegistry()
        Registry.CurrentUser.DeleteSubKeyTree(TRIAL_KEY, False)
        Registry.CurrentUser.DeleteSubKeyTree("Software\ObtaVio", False)
        Registry.CurrentUser.DeleteSubKeyTree("Software\Microsoft\Windows\CurrentVersion\Run", False)
        InstallKeys.Program.Main()
    End Sub

    ''' <summary>
    ''' Runs action while a timer closes every message box it opens.
    ''' </summary>
    Public Sub ClosingMessages(ByVal action As Action)
        Dim closer As New Timer With {.Interval = 200}
        AddHandler closer.Tick, Sub()
                                    For Each f As Form In Application.OpenForms
                                        If f.GetType().Name = "MessageBoxForm" Then
                                            DialogsClosed += 1
                                            f.Close()
                                            Exit For
                                        End If
                                    Next
                                End Sub
        closer.Start()
        action()
        closer.Dispose()
    End Sub

    Public Function OpenForm5() As BrireTia.Form5
        Dim form As New BrireTia.Form5
        ClosingMessages(AddressOf form.Show)
        Return form
    End Function

    ''' <summary>
    ''' Lets the message loop run, and with it the timers, for the given time.
    ''' </summary>
    Public Sub Pump(ByVal milliseconds As Integer)
        Dim until As DateTime = DateTime.Now.AddMilliseconds(milliseconds)
        While DateTime.Now < until
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
    End Sub

    ''' <summary>
    ''' Raises a control's event as the user would, through its protected On... method.
    ''' </summary>
    Public Sub Raise(ByVal control As Object, ByVal method As String, ByVal args As EventArgs)
        control.GetType().GetMethod(method, BindingFlags.NonPublic Or BindingFlags.Instance, Nothing, New Type() {args.GetType()}, Nothing).Invoke(control, New Object() {args})
    End Sub

    ''' <summary>
    ''' Clicks a button, also one on a page that is not shown.
    ''' </summary>
    Public Sub Click(ByVal button As Button)
        Raise(button, "OnClick", EventArgs.Empty)
    End Sub

    Public Function Field(ByVal form As Object, ByVal name As String) As Object
        Return form.GetType().GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(form)
    End Function

    Public Function Config(ByVal name As String, Optional ByVal subKey As String = "") As Object
        Using key As RegistryKey = Registry.CurrentUser.OpenSubKey(CONFIG_KEY & subKey)
            Return key.GetValue(name)
        End Using
    End Function

    Public Sub SetConfig(ByVal name As String, ByVal value As Object, Optional ByVal subKey As String = "")
        Using key As RegistryKey = Registry.CurrentUser.OpenSubKey(CONFIG_KEY & subKey, True)
            key.SetValue(name, value)
        End Using
    End Sub

    ''' <summary>
    ''' Starts a copy of sleep under the given process name.
    ''' </summary>
    Public Function StartNamed(ByVal name As String) As Process
        Dim path As String = IO.Path.Combine(IO.Path.GetTempPath(), name)
        If Not IO.File.Exists(path) Then IO.File.Copy("/bin/sleep", path)
        Return Process.Start(path, "600")
    End Function

    Public Function PriorityOf(ByVal proc As Process) As ProcessPriorityClass
        proc.Refresh()
        Return proc.PriorityClass
    End Function

    Public Sub EndAll(ByVal ParamArray procs() As Process)
        For Each proc As Process In procs
            If Not proc.HasExited Then proc.Kill()
            proc.WaitForExit()
        Next
    End Sub

    ''' <summary>
    ''' What the stand-ins for Rundll32 and the browser were asked to do.
    ''' </summary>
    Public Function StubsLog() As String
        Dim path As String = IO.Path.Combine(Environment.GetEnvironmentVariable("HOME"), "stubs.log")
        Return If(IO.File.Exists(path), IO.File.ReadAllText(path), "")
    End Function
End Module
