Imports Microsoft.Win32
Imports System.Reflection
Imports System.ServiceProcess

Public Class Form5Tests

    ''' <summary>
    ''' xUnit builds a new instance of the class for every test, so ResetRegistry runs before each
    ''' one and every test starts from the same saved settings and trial data.
    ''' </summary>
    Public Sub New()
        ResetRegistry()
    End Sub

    ''' <summary>
    ''' The tests compare the result with arrays of pages, which checks both which sections are open
    ''' and their order.
    ''' </summary>
    Private Shared Function Pages(ByVal form As BrireTia.Form5) As TabPage()
        Return form.TabControl1.TabPages.Cast(Of TabPage).ToArray()
    End Function

    ''' <summary>
    ''' Moves the trial's first start back by the given days (the trial key is the program's own).
    ''' </summary>
    Private Shared Sub FirstStartDaysAgo(ByVal days As Integer)
        ' The first start is stored under "IXServer32" as a yyyy-MM-dd date. With a 30-day trial,
        ' 0 days ago reads as 30 days left, 26 ago as 4 and 31 ago as 0.
        Using key As RegistryKey = Registry.CurrentUser.CreateSubKey(TRIAL_KEY)
            key.SetValue("IXServer32", DateTime.Today.AddDays(-days).ToString("yyyy-MM-dd"))
        End Using
    End Sub

    <Fact>
    Public Sub StartsInItsTrialOnTheStatisticsPageAndEachSectionShowsItsPages()
        FirstStartDaysAgo(0)
        Using form As BrireTia.Form5 = OpenForm5()
            ' At start, only the statistics page is in the tab control.
            Assert.Equal(New TabPage() {form.TabPage1}, Pages(form))
            Assert.Equal(" Days Left :30", form.Label10.Text)
            Assert.NotNull(form.PictureBox4.BackgroundImage)
            ' Each list entry is mapped to the pages it should open. STATISTICS comes last, so the
            ' loop ends on the starting layout.
            Dim sections As New Dictionary(Of String, TabPage()) From {
                {"SETTINGS", {form.TabPage2, form.TabPage11}},
                {"MY PROGRAMS", {form.TabPage3, form.TabPage7, form.TabPage8}},
                {"EXCLUDE LIST", {form.TabPage4}},
                {"ABOUT", {form.TabPage6}},
                {"STATISTICS", {form.TabPage1}}}
            For Each section In sections
                ' The old selection is cleared first so that only one entry is selected at a time.
                form.ListView1.SelectedItems.Clear()
                ' First throws if no entry has this text, so a renamed entry fails the test here.
                form.ListView1.Items.Cast(Of ListViewItem).First(Function(i) i.Text = section.Key).Selected = True
                Assert.Equal(section.Value, Pages(form))
            Next
        End Using
    End Sub

    <Fact>
    Public Sub TheNextCycleCountsAndRaisesARunningGame()
        ' Boost is saved as on, so the cycle is expected to raise the priority of a game it finds.
        SetConfig("Boost", 1)
        Dim game As Process = StartNamed("quake3")
        Try
            Using form As BrireTia.Form5 = OpenForm5()
                ' The current log length is kept so that the later check looks only at text added
                ' by the cycle.
                Dim logLength As Integer = form.TextBox6.Text.Length
                Pump(3000)
                Assert.Equal("Games : 1", form.Label23.Text)
                Assert.Equal(ProcessPriorityClass.AboveNormal, PriorityOf(game))
                Assert.Contains("Setting new Values", form.TextBox6.Text.Substring(logLength))
            End Using
        Finally
            ' The game is ended in Finally, so it is ended even when an assertion fails and does
            ' not reach later tests.
            EndAll(game)
        End Try
    End Sub

    <Fact>
    Public Sub TheScansGoOnWhileProcessesStartAndEndAroundThem()
        Dim game As Process = StartNamed("quake3")
        ' The shell loop starts and ends /bin/true without stopping, so processes come and go
        ' while the scans list them.
        Dim churn As Process = Process.Start("/bin/sh", "-c ""while :; do /bin/true; done""")
        Try
            Using form As BrireTia.Form5 = OpenForm5()
                ' The start scans too, and goes on to its trial check.
                Assert.Equal(" Days Left :30", form.Label10.Text)
                ' NewController is private, so it is read through a reflection helper.
                Dim engine As BrireTia.Engine_2 = Field(form, "NewController")
                ' Timer3_Tick is not public, so it is invoked by reflection with a Nothing sender
                ' and empty args, as its timer would call it.
                Dim timer3 As MethodInfo = form.GetType().GetMethod("Timer3_Tick", BindingFlags.NonPublic Or BindingFlags.Instance)
                ' In each of 100 rounds the monitor list is rebuilt and the tick runs; every round
                ' must still find the game despite the churn.
                For i As Integer = 1 To 100
                    engine.donewmonitorlist()
                    Assert.True(engine.game)
                    timer3.Invoke(form, New Object() {Nothing, EventArgs.Empty})
                Next
            End Using
        Finally
            EndAll(churn, game)
        End Try
    End Sub

    <Fact>
    Public Sub TheTrialPageComesAtFiveDaysLeftAndAfterExpiryOnlyAboutRemains()
        SetConfig("Tray", 1)
        SetConfig("idle", "True")
        SetConfig("ServiceControl", 1)
        ' The services file lists one service. The start at 4 days left should mark it with a tab
        ' and "stopped".
        IO.File.WriteAllLines(ServiceController.ServicesFile, New String() {"Alerter"})
        ' 26 days of a 30-day trial leave 4, which is within five, so the about page is added next
        ' to statistics.
        FirstStartDaysAgo(26)
        Using form As BrireTia.Form5 = OpenForm5()
            Assert.Equal(" Days Left :4", form.Label10.Text)
            Assert.Equal(New TabPage() {form.TabPage1, form.TabPage6}, Pages(form))
            Assert.Equal(New String() {"Alerter" & vbTab & "stopped"}, IO.File.ReadAllLines(ServiceController.ServicesFile))
        End Using
        ' Expired with boost and the start actions saved: no start turns the cycle on or runs
        ' them, and the lock page shows although Tray is saved.
        IO.File.WriteAllLines(ServiceController.ServicesFile, New String() {"Alerter"})
        ' 31 days ago is past the trial, so Days Left reads 0.
        FirstStartDaysAgo(31)
        SetConfig("Boost", 1)
        ' The trial start's idle tasks are logged first.
        Pump(1500)
        ' The stub log is saved before the expired start. An equal log afterwards shows that this
        ' start ran none of the saved start actions.
        Dim log As String = StubsLog()
        Using form As BrireTia.Form5 = OpenForm5()
            Assert.Equal(" Days Left :0", form.Label10.Text)
            Assert.Equal(New TabPage() {form.TabPage6}, Pages(form))
            Assert.False(form.ListView1.Enabled)
            Assert.False(form.Timer2.Enabled)
            Assert.False(form.CacheTimer.Enabled)
            ' The pump runs before Timer1 is checked, so a delayed start of that timer would still
            ' be caught.
            Pump(1500)
            Assert.False(form.Timer1.Enabled)
            Assert.True(form.Visible)
            Assert.True(form.Button6.Visible)
        End Using
        Assert.Equal(log, StubsLog())
        Assert.Equal(New String() {"Alerter"}, IO.File.ReadAllLines(ServiceController.ServicesFile))
    End Sub

    <Fact>
    Public Sub EverySettingChangedInTheWindowComesBackAtTheNextStart()
        Using form As BrireTia.Form5 = OpenForm5()
            form.TrackBar1.Value = 3
            ' Setting Value alone does not raise Scroll, so OnScroll is raised here. Level 3 comes
            ' back as a 3000 ms Timer2 interval.
            Raise(form.TrackBar1, "OnScroll", EventArgs.Empty)
            For Each box As CheckBox In {form.CheckBox1, form.CheckBox2, form.CheckBox3, form.CheckBox4, form.CheckBox6, form.CheckBox7, form.CheckBox8, form.CheckBox9}
                box.Checked = True
            Next
            ' The lowercase name is expected back as "MYAPP" in the exclude list at the next
            ' start.
            form.TextBox4.Text = "myapp"
            Click(form.Button9)
            Click(form.Button10)
        End Using
        Using form As BrireTia.Form5 = OpenForm5()
            Assert.Equal(3000, form.Timer2.Interval)
            For Each box As CheckBox In {form.CheckBox1, form.CheckBox2, form.CheckBox3, form.CheckBox4, form.CheckBox6, form.CheckBox7, form.CheckBox8, form.CheckBox9}
                Assert.True(box.Checked, box.Text)
            Next
            Assert.True(form.CheckedListBox1.CheckedItems.Contains("MYAPP"))
            ' With every option saved as on, the window is expected to be hidden after the pump.
            Pump(1500)
            Assert.False(form.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub TheSavedExcludeListIsInForceRightAfterSaveAndAfterARestart()
        SetConfig("Boost", 1)
        ' The first pass saves quake3 as excluded and tests it at once. The second pass opens a
        ' new window and changes nothing, so only the saved list can exclude it.
        For Each restart As Boolean In {False, True}
            Using form As BrireTia.Form5 = OpenForm5()
                If Not restart Then
                    form.CheckBox6.Checked = True
                    form.TextBox4.Text = "quake3"
                    Click(form.Button9)
                    Click(form.Button10)
                End If
                Dim excluded As Process = StartNamed("quake3")
                ' war3 is the control: it must still be raised, which shows the cycle ran.
                Dim game As Process = StartNamed("war3")
                Try
                    Pump(3000)
                    Assert.Equal(ProcessPriorityClass.AboveNormal, PriorityOf(game))
                    ' NotEqual is used because only "not raised" matters, not which priority the
                    ' excluded process keeps.
                    Assert.NotEqual(ProcessPriorityClass.AboveNormal, PriorityOf(excluded))
                Finally
                    EndAll(excluded, game)
                End Try
            End Using
        Next
    End Sub

    <Fact>
    Public Sub AWrongKeyIsRefusedAndAnEmptyUserIdDoesNothing()
        Using form As BrireTia.Form5 = OpenForm5()
            ' DialogsClosed counts the message boxes that ClosingMessages closed, so its change
            ' counts the dialogs a click showed.
            Dim shown As Integer = DialogsClosed
            form.TextBox3.Text = ""
            form.TextBox2.Text = "0123"
            ClosingMessages(Sub() Click(form.Button8))
            ' An empty user ID shows no dialog at all.
            Assert.Equal(shown, DialogsClosed)
            Assert.Null(Registry.CurrentUser.OpenSubKey("Software\ObtaVio\xtrawarp").GetValue("UserID"))

            form.TextBox3.Text = "someone"
            ClosingMessages(Sub() Click(form.Button8))
            ' A user ID with a wrong key gives exactly one refusal message.
            Assert.Equal(shown + 1, DialogsClosed)
        End Using
        Using form As BrireTia.Form5 = OpenForm5()
            Assert.StartsWith(" Days Left :", form.Label10.Text)
            ' The user ID and key loaded at this start still fail Verify.
            Assert.False(form.Verify(CStr(Field(form, "UserID")), CStr(Field(form, "Key"))))
        End Using
    End Sub
End Class
