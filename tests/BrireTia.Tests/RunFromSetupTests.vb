''' <summary>
''' Runs RunFromSetup.exe under mono with the given arguments, waits up to 30 seconds for the
''' launcher to exit, and expects exit code 0. One test passes a touch command for two new temp
''' files and polls for up to 10 seconds until both exist, because the started program runs on after
''' the launcher ends. The other test passes no program and expects a quiet exit.
''' </summary>
Public Class RunFromSetupTests

    Private Shared Function RunFromSetup(ByVal args As String) As Process
        Dim exe As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "RunFromSetup.exe")
        Dim launcher As Process = Process.Start(New ProcessStartInfo("mono", """" & exe & """ " & args) With {.UseShellExecute = False})
        Assert.True(launcher.WaitForExit(30000))
        Return launcher
    End Function

    <Fact>
    Public Sub StartsTheProgramWithItsArgumentsAndEnds()
        Dim folder As String = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString())
        IO.Directory.CreateDirectory(folder)
        Dim first As String = IO.Path.Combine(folder, "a")
        Dim second As String = IO.Path.Combine(folder, "b")
        Assert.Equal(0, RunFromSetup("touch " & first & " " & second).ExitCode)
        ' The program runs on after the launcher has ended.
        Dim until As DateTime = DateTime.Now.AddSeconds(10)
        While Not (IO.File.Exists(first) And IO.File.Exists(second)) And DateTime.Now < until
            Threading.Thread.Sleep(50)
        End While
        Assert.True(IO.File.Exists(first) And IO.File.Exists(second))
    End Sub

    <Fact>
    Public Sub WithNoProgramEndsQuietly()
        Assert.Equal(0, RunFromSetup("").ExitCode)
    End Sub
End Class
