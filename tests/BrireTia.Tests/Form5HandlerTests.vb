Imports System.ServiceProcess

' The handlers of Form5's lists and tools, used as the user would, and read back at the next
' start; processes of their own run in the tests' own PID namespace (build.sh).
Public Class Form5HandlerTests

    ''' <summary>
    ''' xUnit builds a new instance for every test, so each one starts from a freshly reset
    ''' registry.
    ''' </summary>
    Public Sub New()
        ResetRegistry()
    End Sub

    <Fact>
    Public Sub TheAutoCloseListIsEditedSavedAndEndsItsProcesses()
        Dim victim As Process = StartNamed("notepad")
        Try
            Using form As BrireTia.Form5 = OpenForm5()
                ' Ticking the box saves ActivateShutDown at once, with no save button.
                form.CheckBox10.Checked = True
                Assert.Equal("True", Config("ActivateShutDown"))
                Assert.True(form.ListBox1.Items.Contains("NOTEPAD"))
                ' Nothing picked: nothing moves.
                Click(form.Button14)
                Assert.Equal(0, form.ListBox2.Items.Count)
                form.ListBox1.SelectedItem = "NOTEPAD"
                Click(form.Button14)
                Assert.Equal(New Object() {"NOTEPAD"}, form.ListBox2.Items.Cast(Of Object).ToArray())
                form.ListBox2.SelectedItem = "NOTEPAD"
                Click(form.Button16)
                Assert.True(form.ListBox1.Items.Contains("NOTEPAD"))
                form.ListBox1.SelectedItem = "NOTEPAD"
                Click(form.Button14)
                ' Button15 saves ListBox2. SizeList holds the count, and the entries are numbered
                ' from 1, so the one name lands under "1".
                Click(form.Button15)
                Assert.Equal(1, Config("SizeList", "\ShutDownList\list"))
                Assert.Equal("NOTEPAD", Config("1", "\ShutDownList\list"))
                ' Button4 ends the listed processes. WaitForExit returns False if notepad still
                ' runs after five seconds.
                Click(form.Button4)
                Assert.True(victim.WaitForExit(5000))
            End Using
            ' A second form reads everything back from the registry, which shows the settings were
            ' saved and not only held in memory.
            Using form As BrireTia.Form5 = OpenForm5()
                Assert.True(form.CheckBox10.Checked)
                Assert.True(form.ListBox2.Items.Contains("NOTEPAD"))
            End Using
        Finally
            EndAll(victim)
        End Try
    End Sub

    <Fact>
    Public Sub TheUserPriorityListIsEditedSavedAndSetsItsProcesses()
        Dim media As Process = StartNamed("winamp")
        Try
            Using form As BrireTia.Form5 = OpenForm5()
                ' An empty name adds nothing.
                Click(form.Button21)
                Assert.Equal(0, form.ListBox3.Items.Count)
                For Each name As String In {"winamp", "wordpad"}
                    form.TextBox7.Text = name
                    form.ComboBox1.SelectedItem = "LOW"
                    Click(form.Button21)
                Next
                Assert.Equal(New Object() {"WINAMP", "WORDPAD"}, form.ListBox3.Items.Cast(Of Object).ToArray())
                ' Selecting an entry loads its name and priority back into the fields. Button23
                ' removes WORDPAD, and Button22 stores a new priority for WINAMP.
                form.ListBox3.SelectedItem = "WORDPAD"
                Assert.Equal("WORDPAD", form.TextBox7.Text)
                Click(form.Button23)
                form.ListBox3.SelectedItem = "WINAMP"
                Assert.Equal("LOW", form.ComboBox1.Text)
                form.ComboBox1.SelectedItem = "ABOVENORMAL"
                Click(form.Button22)
                form.CheckBox14.Checked = True
                Assert.Equal("True", Config("UserPriority"))
                ' With CheckBox14 on, Button4 applies the list, so winamp takes the ABOVENORMAL it
                ' was last given.
                Click(form.Button4)
                Assert.Equal(ProcessPriorityClass.AboveNormal, PriorityOf(media))
            End Using
            Using form As BrireTia.Form5 = OpenForm5()
                Assert.True(form.CheckBox14.Checked)
                Assert.Equal(New Object() {"WINAMP"}, form.ListBox3.Items.Cast(Of Object).ToArray())
                form.ListBox3.SelectedItem = "WINAMP"
                Assert.Equal("ABOVENORMAL", form.ComboBox1.Text)
            End Using
        Finally
            EndAll(media)
        End Try
    End Sub

    <Fact>
    Public Sub TheServiceControlStopsItsLevelAndKeepsIt()
        ' The services file lists three services, none of them marked stopped.
        IO.File.WriteAllLines(ServiceController.ServicesFile, New String() {"Alerter", "Themes", "Print Spooler"})
        Using form As BrireTia.Form5 = OpenForm5()
            ' At level 2, Button11 stops two of the three services. Reopening then shows that both
            ' the level and the checkbox were kept.
            form.TrackBar7.Value = 2
            form.CheckBox15.Checked = True
            Assert.Equal(2, Config("ServiceControl"))
            Click(form.Button11)
            Assert.EndsWith("Services Stopped : 2 of 3", form.TextBox6.Text)
        End Using
        Using form As BrireTia.Form5 = OpenForm5()
            Assert.True(form.CheckBox15.Checked)
            Assert.Equal(2, form.TrackBar7.Value)
            ' Unticking saves ServiceControl as 0, whatever level the trackbar shows.
            form.CheckBox15.Checked = False
            Assert.Equal(0, Config("ServiceControl"))
        End Using
    End Sub

    <Fact>
    Public Sub MemoryIsFreedOnRequestAndGraphedWhileStatisticsShow()
        Using form As BrireTia.Form5 = OpenForm5()
            ' An empty size must leave the log untouched. A size of 16 logs the free memory before
            ' and after.
            Dim log As String = form.TextBox6.Text
            form.TextBox5.Text = ""
            Click(form.Button17)
            Assert.Equal(log, form.TextBox6.Text)
            form.TextBox5.Text = "16"
            Click(form.Button17)
            Assert.Matches("Free Memory : \d+ MB -> \d+ MB$", form.TextBox6.Text)
            ' The form's timers run for 1.5 seconds, so the load label and the graph receive a
            ' value.
            Pump(1500)
            Assert.Matches("^Memory Load : \d+ %$", form.Label27.Text)
            Assert.InRange(CType(Field(form, "MemGraph"), track.RealTime_Graph).Value, 1, 100)
        End Using
        ' The graph is narrowed while its thread shifts a full row of a million samples.
        Using graph As New track.RealTime_Graph With {.Width = 2000000}
            ' The graph's thread also uses values, so the million zeros are added under its lock.
            Dim samples As ArrayList = CType(Field(graph, "values"), ArrayList)
            SyncLock samples
                samples.AddRange(New Integer(999999) {})
            End SyncLock
            ' The thread is given 1100 ms to start shifting. The loop then narrows the graph 100
            ' times, by 10000 each step, from 1990000 down to 1000000.
            graph.RefreshingTime = track.RealTime_Graph.eRefresh.Running
            Threading.Thread.Sleep(1100)
            For width As Integer = 1990000 To 1000000 Step -10000
                graph.Width = width
                Threading.Thread.Sleep(5)
            Next
            Assert.True(CType(Field(graph, "oThread"), Threading.Thread).IsAlive)
        End Using
        Dim cache As New BrireTia.CacheEngine
        ' SetLimits accepts a lower limit below the upper one and refuses the same pair reversed.
        Assert.True(cache.SetLimits(1024, 4096))
        Assert.False(cache.SetLimits(4096, 1024))
    End Sub

    <Fact>
    Public Sub TheExcludeListLosesARemovedName()
        SetConfig("0", "MYAPP", "\list")
        SetConfig("1", "OTHER", "\list")
        SetConfig("SizeList", 2, "\list")
        Using form As BrireTia.Form5 = OpenForm5()
            ' The first click shows both names checked. A second click with MYAPP selected drops
            ' it, and Button10 saves the list.
            Click(form.Button24)
            Assert.Equal(2, form.CheckedListBox1.CheckedItems.Count)
            form.CheckedListBox1.SelectedItem = "MYAPP"
            Click(form.Button24)
            Click(form.Button10)
        End Using
        Using form As BrireTia.Form5 = OpenForm5()
            Assert.False(form.CheckedListBox1.Items.Contains("MYAPP"))
            Assert.True(form.CheckedListBox1.CheckedItems.Contains("OTHER"))
        End Using
    End Sub

    <Fact>
    Public Sub TheIdleOptionIsKeptAndItsButtonRunsTheIdleTasks()
        Using form As BrireTia.Form5 = OpenForm5()
            ' Ticking saves idle at once. Button12 starts the idle tasks, which can be logged
            ' after the form has closed.
            form.CheckBox11.Checked = True
            Assert.Equal("True", Config("idle"))
            Click(form.Button12)
        End Using
        ' The log is polled every 50 ms for up to 10 seconds, and the wait stops early once the
        ' entry appears.
        Dim until As DateTime = DateTime.Now.AddSeconds(10)
        While Not StubsLog().Contains("ProcessIdleTasks") And DateTime.Now < until
            Threading.Thread.Sleep(50)
        End While
        Assert.Contains("Rundll32.exe advapi32.dll,ProcessIdleTasks", StubsLog())
    End Sub
End Class
