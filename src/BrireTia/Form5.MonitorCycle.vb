' Runs a process-priority monitor from a form in which two timers take turns. Timer1 runs one pass
' through Core and then hands over to Timer2, which refreshes the counters and the pie chart and
' restarts Timer1. Core reads shared flags that the check boxes and menus set (boost, mode,
' boostfor, CheckRespond, ActivateShutDown, EnableUserPriority) and passes the per-process work to
' NewController, RespondController and RunUserList. Each option handler stores its value in a
' field and also writes it under the Config registry key. Timer3 collects garbage and refreshes
' caches, and checkstatus gates the form on a generated key or on the trial days left.
Imports System
Imports System.Reflection
Imports System.Runtime.Remoting
Imports System.ServiceProcess
Imports Microsoft.VisualBasic

Imports CallaLio
Imports BrireTialib
Imports GalteTec


Imports Microsoft.Win32
Imports System.Globalization.CultureInfo

Partial Public Class Form5
    Inherits System.Windows.Forms.Form

    Private Sub CheckBox2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox2.CheckedChanged

        ' boostfor is read on every Core pass, so the change takes effect on the next monitoring
        ' cycle without a restart.
        If Me.CheckBox2.CheckState = CheckState.Checked Then
            boostfor = True
            TextBox1.Text = " Active Warp is enabled "
        Else
            boostfor = False
            TextBox1.Text = " Active Warp is Disabled "
        End If
        'Registry
        registry.RegSetKeyValue("Software\\ObtaVio\\xtrawarp\\Config", "BoostFor", boostfor)


    End Sub

    Private Sub CheckBox4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox4.CheckedChanged

        ' CheckBox4 and CheckBox5 act as a pair of exclusive options. Unchecking the partner
        ' raises the partner's handler, but that handler acts only when it is checked, so the
        ' change does not bounce back. If both boxes end up unchecked, mode keeps its last value.
        If CheckBox4.CheckState = CheckState.Checked Then
            CheckBox5.CheckState = CheckState.Unchecked
            ' In Core, mode 1 re-applies the monitor and system process settings on every busy
            ' cycle, while mode 0 only refreshes the monitored list.
            mode = 1
            'Registry
            registry.RegSetKeyValue("Software\\ObtaVio\\xtrawarp\\Config", "XtraMode", mode)

        End If

    End Sub

    Private Sub CheckBox5_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox5.CheckedChanged

        If CheckBox5.CheckState = CheckState.Checked Then
            CheckBox4.CheckState = CheckState.Unchecked
            mode = 0
            ' registry
            registry.RegSetKeyValue("Software\\ObtaVio\\xtrawarp\\Config", "XtraMode", mode)


        End If

    End Sub

    Private Sub CheckBox3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox3.CheckedChanged

        If Me.CheckBox3.CheckState = CheckState.Checked Then
            ' The flag is stored on NewController instead of on the form, so the controller reads
            ' it during its own monitoring calls.
            NewController.smart = True
            'Registry
            registry.RegSetKeyValue("Software\\ObtaVio\\xtrawarp\\Config", "Smart", NewController.smart)
            TextBox1.Text = " Warnning Enabling Smart detection : not all the games are running smoothley in this mode "
        Else
            NewController.smart = False
            'Registry
            registry.RegSetKeyValue("Software\\ObtaVio\\xtrawarp\\Config", "Smart", NewController.smart)


            TextBox1.Text = " "
        End If

    End Sub

    Private Sub TextBox2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox2.TextChanged



    End Sub

    Private Sub CheckBox6_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox6.CheckedChanged
        If Me.CheckBox6.CheckState = CheckState.Checked Then
            ' The value goes only to NewController and the registry; this form does not read it
            ' back.
            NewController.useUserList = True
        Else
            NewController.useUserList = False
        End If
        'Registry
        registry.RegSetKeyValue("Software\\ObtaVio\\xtrawarp\\Config", "useUserList", NewController.useUserList)
    End Sub

    Private Sub Button10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button10.Click
        ' The list is repainted before its checked items are read, so the saved entries match what
        ' the user sees.
        Me.CheckedListBox1.Update()

        Dim Listindex As Integer

        ' Each checked item is saved under its position as the value name, so three checked items
        ' give "0", "1" and "2".
        For Listindex = 0 To CheckedListBox1.CheckedItems.Count - 1
            'Registry
            registry.RegSetKeyValue("Software\\ObtaVio\\xtrawarp\\Config\\list", CStr(Listindex), CheckedListBox1.CheckedItems(Listindex))

        Next
        'Registry
        registry.RegSetKeyValue("Software\\ObtaVio\\xtrawarp\\Config\\list", "SizeList", Listindex)
    End Sub

    Private Sub Button9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button9.Click
        stringtemp = Me.TextBox4.Text
        ' Only entries of 1 to 32 characters are accepted, and anything else is ignored without a
        ' message. UserList gets the text as typed, but the list box shows it upper-cased and
        ' already checked.
        If stringtemp.Length >= 1 And stringtemp.Length <= 32 Then
            UserList.Add(stringtemp)
            CheckedListBox1.Items.Add(UCase(stringtemp), True)
        End If
        Me.CheckedListBox1.Update()
    End Sub


    'System Calculation Function

    Private Sub Timer1_Tick(ByVal sender As System.Object, _
                      ByVal e As System.EventArgs) Handles Timer1.Tick


        ' If updatemem or Core raises an error, control jumps to l0 and skips the handover, so
        ' Timer1 stays enabled and Timer2 is not started. On the normal path execution also falls
        ' through l0, so the priority step below runs either way.
        On Error GoTo l0

        updatemem()                 ' memory managment
        Core()
        ' print to user
        TextBox6.Text = TextBox6.Text & vbCrLf & "Monitoring"
        ' This enable/disable pair is the handover: Timer2_Tick re-enables Timer1, so the two
        ' ticks alternate and do not overlap.
        Timer2.Enabled() = True
        Timer1.Enabled() = False
l0:

        ' MyProcess is typed Object, so PriorityClass is set through late binding at run time.
        Dim MyProcess As Object = Nothing
        MyProcess = Process.GetCurrentProcess()
        ' The monitor lowers its own priority while the form is hidden and returns to Normal when
        ' the form is shown.
        If Me.Visible = True Then

            MyProcess.PriorityClass = ProcessPriorityClass.Normal

            TextBox6.Text = TextBox6.Text & vbCrLf & "XtraWarp->Normal"
        Else

            MyProcess.PriorityClass = ProcessPriorityClass.BelowNormal

            TextBox6.Text = TextBox6.Text & vbCrLf & "XtraWarp->BelowNormal"

        End If
    End Sub

    Private Sub Core()

        ' Any error ends the pass at l0 and skips every later step, including the responder,
        ' shutdown and user-list work.
        On Error GoTo l0
        ' x is local and starts empty on every call. It is set to False only in the recover branch
        ' and to True after GetDefaults, which limits GetDefaults to one call per pass.
        Dim x As Object
        Label1.Text = "Status: Checking OS"


        ' And binds tighter than Or, so this reads as (recover and not busy and no game) or
        ' gameisdead. A dead game forces the restore even while busy.
        If NewController.recover = True And Not NewController.isbusy And Not NewController.game Or NewController.gameisdead = True Then

            tempProcess.setbackpriority()
            Label1.Text = "Status"
            Label1.Text = "Status : Set Back"
            NewController.recover = False
            NewController.gameisdead = False

            x = False
            Label1.Text = "Status: Recover is running"
            TextBox6.Text = TextBox6.Text & vbCrLf & "Recover back priority"


        End If
        ' The automatic boost path runs only while boost is on and the user priority list is off.
        ' With the list enabled, RunUserList below takes over instead.
        If boost = 1 And (Me.EnableUserPriority = False) Then

            ' Idle and not recovering: the monitored list is rebuilt first, and isbusy is checked
            ' again afterwards because donewmonitorlist can change it.
            If Not NewController.isbusy And NewController.recover = False Then
                NotifyIcon2.Visible = True

                NewController.donewmonitorlist()

                If Not (NewController.isbusy) Then
                    Label25.Text = "Status :Not Busy"
                Else

                    ' When a game is detected, the current defaults are captured before new
                    ' priorities are applied, so tempProcess.setbackpriority can later restore
                    ' them.
                    If NewController.game = True And x = False Then

                        tempProcess.GetDefaults()
                        x = True
                        Label25.Text = "Status: Rbusy"

                    End If
                    NewController.setMonitorProcess()
                    NewController.SetSystemProcess()


                    TextBox6.Text = TextBox6.Text & vbCrLf & "Setting new Values"
                    Label25.Text = "Status"
                    Label25.Text = "Status : Check Boost"
                End If

            Else
                ' This is reached when busy or recovering, but it acts only when busy. In mode 1
                ' the settings are reapplied around a list refresh; in mode 0 only the list is
                ' refreshed.
                If NewController.isbusy = True Then

                    If mode = 1 Then
                        NewController.setMonitorProcess()
                        NewController.donewmonitorlist()
                        NewController.SetSystemProcess()
                        Label25.Text = "Status"
                        Label25.Text = "Status : Set"
                    Else
                        NewController.donewmonitorlist()
                    End If

                    printtotooltip()

                    NotifyIcon2.Visible = True

                End If

            End If
        End If


        ' BoostFor can run twice in one pass, here and again below when NewController.Active is
        ' true.
        If boostfor = True Then

            NewController.BoostFor()
        End If


        If CheckRespond = True Then
            Label25.Text = "Status :Check Respond "

            ' RespondController is created when CheckBox9 is checked and released when it is
            ' unchecked, so this call runs only while the flag and the object are both set.
            RespondController.handle_notrespond()

            TextBox6.Text = TextBox6.Text & vbCrLf & "CheckRespond Is Running"
        End If


        If ActivateShutDown = True Then
            killshutdown()

            TextBox6.Text = TextBox6.Text & vbCrLf & "ShutDown Done"
        End If

        If EnableUserPriority = True Then
            RunUserList()
            Label25.Text = "Status :User List"

            TextBox6.Text = TextBox6.Text & vbCrLf & "Setting User priority List"
        End If
        Label25.Text = "Status :Done"

        ' CBool accepts Active whatever its stored type is, so a numeric or string value also
        ' works as the test.
        If CBool(NewController.Active) = True Then
            NewController.BoostFor()
        End If
l0:
    End Sub


    Private Sub RunUserList()

        ' On Error Resume Next keeps one failing process (for example, one whose priority cannot
        ' be set) from stopping the scan. A failed assignment still goes on to the counter and
        ' cache steps.
        On Error Resume Next
        Dim oP As Process

        For Each oP In Diagnostics.Process.GetProcesses()
            ' Names already in UserPriorityCache are skipped, so each process name is set at most
            ' once until UpdateUserPriorityCache, called from Timer3, rebuilds the cache.
            If UserPriorityCache.Contains(UCase(oP.ProcessName)) = True Then
            ElseIf myPriorityList.Contains(UCase(oP.ProcessName)) Then
                ' The stored priority text is upper-cased before the match, so "low" and "LOW"
                ' both map to Idle. Any unknown text falls back to Normal.
                Select Case UCase(myPriorityList(UCase(oP.ProcessName)))
                    Case "NORMAL"

                        oP.PriorityClass = ProcessPriorityClass.Normal
                    Case "ABOVENORMAL"

                        oP.PriorityClass = ProcessPriorityClass.AboveNormal

                        ' user_counter counts only moves away from Normal. It feeds the "User
                        ' Changes" label, the User pie slice and the "Other" figure in calculate.
                        user_counter = user_counter + 1
                    Case "BELOWNORMAL"

                        oP.PriorityClass = ProcessPriorityClass.BelowNormal

                        user_counter = user_counter + 1
                    Case "LOW"

                        oP.PriorityClass = ProcessPriorityClass.Idle
                        user_counter = user_counter + 1
                    Case Else
                        oP.PriorityClass = ProcessPriorityClass.Normal

                End Select

                If Not UserPriorityCache.Contains(UCase(oP.ProcessName)) Then
                    UserPriorityCache.Add(UCase(oP.ProcessName))
                End If
            End If
        Next
    End Sub


    Private Sub printtotooltip()
        Dim item As Object

        ' The tooltip is rebuilt from scratch on every call instead of being appended to.
        NotifyIcon2.Text = " Process Names: "

        ' NotifyIcon.Text throws once it grows beyond its length limit. The error lands in l0,
        ' which replaces the name list with a plain count.
        On Error GoTo l0
        For Each item In NewController.myMonitorList
            NotifyIcon2.Text = NotifyIcon2.Text & " " & item
            ' The two-argument Trace.WriteLine treats its second argument as the category, so the
            ' joined text appears as the category label.
            Trace.WriteLine(" Form1:ProntToolTip [] -->", NotifyIcon2.Text & " " & item)
        Next
        Exit Sub


l0:
        ' This is reached only on error, so a short list shows names and a long one shows a count,
        ' for example "Number Of Processes : 12".
        NotifyIcon2.Text = "Number Of Processes : " & NewController.myMonitorList.Count.ToString


    End Sub

    Private Sub Timer2_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer2.Tick

        Label21.Text = "Applications : "
        Label21.Text = Label21.Text & NewController.office_counter.ToString


        Label22.Text = "Audio/Video : "
        Label22.Text = Label22.Text & NewController.Media_Counter.ToString

        Label23.Text = "Games : "
        Label23.Text = Label23.Text & NewController.games_counter.ToString

        Label24.Text = "Active: "
        ' Active is joined with &, so it displays as text whatever its type is.
        Label24.Text = "Active: " & NewController.Active
        Label46.Text = "User Changes:" & user_counter.ToString

        Label25.Text = "Status: Starting New Cycle"

        ' BuildPie calls calculate, so the "Other" figure is refreshed from the counters at the
        ' same moment as the labels above.
        BuildPie()
        If NewUserList = True Then
            NewController.getUserList()
        End If


        ' Restarting Timer1 begins the next monitoring pass and completes the alternation started
        ' in Timer1_Tick.
        Timer1.Enabled = True

    End Sub

    Private Sub MenuItem32_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem32.Click
        Me.Visible = True
        ' Tray = 0 makes Timer4 keep the form visible, so the window does not hide again on the
        ' next Timer4 tick.
        Tray = 0

    End Sub


    Private Sub MenuItem30_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem30.Click
        On Error GoTo l0
        ' The menu check means paused: clicking a checked item unchecks it and turns boosting on,
        ' and clicking an unchecked item does the reverse.
        If MenuItem30.Checked = True Then

            MenuItem30.Checked = False
            boost = 1
            CheckBox1.CheckState = CheckState.Checked
            ' Turning boost on restarts the cycle by enabling Timer2, which in turn enables
            ' Timer1. Turning it off stops Timer2 so that no new pass is scheduled.
            Timer2.Enabled = True

            'Registry
            registry.RegSetKeyValue("Software\\ObtaVio\\xtrawarp\\Config", "Boost", boost)
        Else
            MenuItem30.Checked = True
            Timer2.Enabled = False
            boost = 0
            CheckBox1.CheckState = CheckState.Unchecked
            'registry
            registry.RegSetKeyValue("Software\\ObtaVio\\xtrawarp\\Config", "Boost", boost)

        End If
l0:
    End Sub


    Private Sub MenuItem31_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem31.Click

        ' Original priorities are restored before exiting. End stops the process at once without
        ' running the form's closing events.
        defaultParams.setbackpriority()
        TextBox6.Text = TextBox6.Text & vbCrLf & "Set back system Defaults"

        ' The tray icon is hidden explicitly because End skips the normal shutdown.
        NotifyIcon2.Visible = False
        End

    End Sub

    'Registration part
    Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click
        ' The generated key input is the user ID, "xtra" and one character computed from x. Verify
        ' builds the same input, so the two must stay identical or registered users will fail the
        ' check.
        x = 1
        User = New PS_Enc.KeyGen
        If TextBox3.Text <> "" Then
            User.generateKey(TextBox3.Text & "xtra" & Chr(x + Asc(10 / Math.Sin(CDbl(x))) * Math.Exp(x)))

            ' String.Compare returns 0 only for equal strings and is case-sensitive by default, so
            ' the key must be typed exactly as generated.
            If String.Compare(User.outputString(), TextBox2.Text) = 0 Then
                'Registry
                registry.RegSetKeyValue("Software\\ObtaVio\\xtrawarp\\", "UserID", TextBox3.Text)
                registry.RegSetKeyValue("Software\\ObtaVio\\xtrawarp\\", "Key", User.outputString())
                ' Registration takes effect only after a restart, because the program ends here
                ' right after the values are stored.
                MsgBox("Done -> press ok to restart , Please run again the application")
                End
            Else
                MsgBox("Please try again !")
                'Registry
                registry.RegSetKeyValue("Software\\ObtaVio\\xtrawarp\\", "UserID", "Null")
                registry.RegSetKeyValue("Software\\ObtaVio\\xtrawarp\\", "Key", "Null")
            End If
        End If


    End Sub

    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click

        ' The continue-trial button re-enables the form and restarts the cycle if boosting is on.
        ' TrailWasClicked stops checkstatus's error path from showing the trial page again.
        Me.Enabled = True
        If boost <> 0 Then
            Me.Timer2.Enabled = True
        End If
        TrailWasClicked = True

        Me.Visible = False


    End Sub

    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        End
    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        ' Opens the ordering page in the default browser through the shell.
        Process.Start("http://www.vendor.example/order.htm")
    End Sub


    ''' <summary>
    ''' Returns True only when the key generated from userName equals IDcode. It uses the same input
    ''' format as Button8_Click.
    ''' </summary>
    Public Function Verify(ByVal userName As String, ByVal IDcode As String) As Boolean
        x = 1
        User = New PS_Enc.KeyGen
        User.generateKey(userName & "xtra" & Chr(x + Asc(10 / Math.Sin(CDbl(x))) * Math.Exp(x)))
        If String.Compare(User.outputString(), IDcode) = 0 Then
            Return True
        End If

        Return False
    End Function

    Public Sub checkstatus()
        ' UserID and Key are form fields that are not set in this code. A failed match drops into
        ' the trial branch.
        If Verify(UserID, Key) Then

            GroupBox5.Visible = False
            If boost <> 0 Then
                Me.Timer2.Enabled = True

            End If

            GroupBox6.Visible = True
            Label14.Text = "User ID: " & UserID.ToString
            Label15.Text = "Key: " & Key.ToString

        Else
            ' this is a trial
            GroupBox6.Visible = False
            GroupBox5.Visible = True


            Label10.Text = " Days Left :" & LibProtector.GetDaysLeft.ToString

            If LibProtector.HasExpired = True Then


                ' When the trial has expired, the working tabs are removed and TabPage6 is added
                ' back at the end. The tray icon, ListView1 and Timer2 are turned off, and only
                ' the exit button stays visible.
                TabControl1.TabPages.Remove(TabPage1)
                TabControl1.TabPages.Remove(TabPage2)
                TabControl1.TabPages.Remove(TabPage3)

                TabControl1.TabPages.Remove(TabPage6)
                TabControl1.TabPages.Remove(TabPage7)
                TabControl1.TabPages.Remove(TabPage8)
                TabControl1.TabPages.Remove(TabPage11)
                TabControl1.TabPages.Add(TabPage6)


                ListView1.Enabled = False
                NotifyIcon2.Visible = False
                TabControl1.Update()
                Timer2.Enabled = False
                Me.Button6.Visible = True
                Me.Button7.Visible = False
                Label10.Text = " Days Left :" & LibProtector.GetDaysLeft.ToString

            Else
                ' This handler covers only the not-yet-expired branch. If reading or converting
                ' the days left fails, control goes to L0 and the trial page is shown.
                On Error GoTo L0

                Const Days2Expire = 5
                ' The trial page appears once 5 or fewer days are left. For example, 3 days shows
                ' it, while 6 days leaves the form unchanged.
                If Convert.ToInt32(LibProtector.GetDaysLeft.ToString) <= Days2Expire Then

                    Label10.Text = " Days Left :" & LibProtector.GetDaysLeft.ToString


                    TabControl1.TabPages.Add(TabPage6)


                    TabControl1.Update()
                    Me.Button6.Visible = False
                    Me.Button7.Visible = True


                End If
            End If
        End If

        ' The normal path exits here, so it never falls into the L0 fallback.
        Exit Sub

L0:

        ' After the user has clicked continue (Button7), an error no longer adds the trial page
        ' again.
        If TrailWasClicked = False Then

            Label10.Text = " Days Left :" & LibProtector.GetDaysLeft.ToString


            TabControl1.TabPages.Add(TabPage6)

            TabControl1.Update()
            Me.Button6.Visible = False
            Me.Button7.Visible = True

        End If

    End Sub

    Private Sub GroupBox6_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBox6.Enter

    End Sub

    Private Sub Timer3_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer3.Tick
        ' GC.GetTotalMemory(False) then reports the heap size after this forced collection without
        ' collecting again. The number is logged directly after "Clear Memory" with no separator.
        GC.Collect()

        TextBox6.Text = TextBox6.Text & vbCrLf & "Clear Memory" & GC.GetTotalMemory(False).ToString

        ' Rebuilding UserPriorityCache here lets RunUserList apply the user priorities again to
        ' processes that it skipped before.
        UpdateUserPriorityCache()
        NewController.checkthelist()

    End Sub


    Private Sub CheckBox7_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox7.CheckedChanged

        If CheckBox7.CheckState = CheckState.Checked Then
            windows = True

            ' The first module of the executing assembly is its main file, and FullyQualifiedName
            ' gives its full path for the startup entry.
            Dim ModuleObj As [Module] = Assembly.GetExecutingAssembly().GetModules()(0)
            Call New GalteTec.RegUtils().RegSetRunStatus("xtrawarp", ModuleObj.FullyQualifiedName)

            'Registry
            registry.RegSetKeyValue("Software\\ObtaVio\\xtrawarp\\Config", "windows", windows)

        Else
            windows = False

            ' Passing an empty path to RegSetRunStatus clears the "xtrawarp" startup entry.
            Call New GalteTec.RegUtils().RegSetRunStatus("xtrawarp", "")

            'Registry
            registry.RegSetKeyValue("Software\\ObtaVio\\xtrawarp\\Config", "windows", windows)

        End If

    End Sub

    Private Sub GroupBox2_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBox2.Enter

    End Sub

    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        defaultParams.setbackpriority()
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click

        ' Runs one monitoring pass on demand, outside the Timer1/Timer2 alternation.
        Core()

    End Sub

    Private Sub LinkLabel3_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)
        Process.Start("http://www.vendor.example/help.html")
    End Sub

    Public Sub Update_listView2()
        Dim count As Integer
        Dim Proc As Process
        Dim mModule As ProcessModule
        Dim fortemp As New ArrayList()
        count = 0

        fortemp.Clear()


        On Error GoTo l0

        ' The first loop collects the distinct process names, and the list is then cleared before
        ' the counting loop.
        For Each Proc In Diagnostics.Process.GetProcesses()
            If Not (fortemp.Contains(Proc.ProcessName)) Then
                fortemp.Add(Proc.ProcessName)
            End If
        Next
        fortemp.Clear()

        For Each Proc In Diagnostics.Process.GetProcesses()

            If Not (fortemp.Contains(Proc.ProcessName)) Then

                ' Reading MainModule throws for processes that this program cannot open. The
                ' handler at l0 counts them and resumes at the next statement.
                mModule = Proc.MainModule
                If mModule Is Nothing Then
                    count = count + 1
                Else
                    count = count + 1
                End If
                fortemp.Add(Proc.ProcessName)
            End If
        Next

l0:
        count = count + 1
        Resume Next

    End Sub


    Private Sub ListView2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim i, count As Integer
        Dim name As Object
        Const found As Boolean = True

        For i = 0 To count - 1

            If ListView1.SelectedItems().Item(i).Selected() = found Then
                name = UCase(ListView1.SelectedItems().Item(i).Text())
            End If
        Next


        Call Update_listView2()

    End Sub

    Private Sub Button13_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button13.Click
        On Error GoTo l0
        Dim p As Process
        For Each p In Process.GetProcesses()
            ' Each process reported as not responding is killed. The first failure leaves the loop
            ' and shows a message naming that process, so later processes are not checked.
            If p.Responding = False Then

                p.Kill()
            End If
        Next
        Exit Sub
l0:         MsgBox("Failed to Kill" & p.ProcessName)

    End Sub

    Private Sub CheckBox9_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox9.CheckedChanged
        On Error GoTo l0
        If CheckBox9.CheckState = CheckState.Checked Then
            CheckRespond = True
            registry.RegSetKeyValue("Software\\ObtaVio\\xtrawarp\\Config", "CheckRespond", CheckRespond)

            ' Each check creates a new RespondEngine, so its respondcounter starts again from the
            ' engine's initial state.
            RespondController = New RespondEngine

        Else
            CheckRespond = False
            'Registry
            registry.RegSetKeyValue("Software\\ObtaVio\\xtrawarp\\Config", "CheckRespond", CheckRespond)

            ' CheckRespond and RespondController change together. calculate tests for Nothing,
            ' and BuildPie relies on the flag.
            RespondController = Nothing
            System.GC.Collect()
        End If
l0:
    End Sub

    Private Sub CheckBox8_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox8.CheckedChanged
        If CheckBox8.CheckState = CheckState.Checked Then

            ' Tray is applied by Timer4, which hides the form when it is 1 and shows it when it is
            ' 0.
            Tray = 1
            'Registry
            registry.RegSetKeyValue("Software\\ObtaVio\\xtrawarp\\Config", "Tray", Tray)
        Else

            Tray = 0
            'Registry
            registry.RegSetKeyValue("Software\\ObtaVio\\xtrawarp\\Config", "Tray", Tray)
            System.GC.Collect()
        End If
    End Sub

    Private Sub Timer4_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer4.Tick
        If Tray = 0 Then

            Me.Visible = True
        Else

            Me.Visible = False
        End If
    End Sub

    Public Sub calculate()
        Const RespondRun As Boolean = True
        after = 0

        Dim myProcessArray As Process() = Diagnostics.Process.GetProcesses()
        Total_Process = myProcessArray.Length()
        ' "Other" is whatever is not covered by the category counters. For example, 60 processes
        ' with 2 games, 3 media, 5 office and 4 user changes give after = 46.
        after = Total_Process - NewController.games_counter - NewController.Media_Counter - NewController.office_counter - user_counter

        If RespondController Is Nothing Then
            after = after
        Else
            ' The not-responding count is subtracted only when it is smaller than after, so the
            ' result stays positive. Continuing the example, a count of 6 gives 40, while a count
            ' of 50 leaves 46.
            If CheckRespond = RespondRun And RespondController.respondcounter < after Then
                after = after - RespondController.respondcounter
            End If

        End If

    End Sub

    Public Sub BuildPie()
        Const CheckRespondRun As Boolean = True
        On Error GoTo l0
        Dim PieChart As New Pie.PieChunkCollection

        ' calculate must run first because it sets Total_Process and after, which every slice
        ' below divides by or reads.
        calculate()
        With PieChart.ChartBaseProperties
            .Height = 100
            .Width = 120
            .Title = "Pie"
            .TitleFontSize = 8
            .DisplayKey = True
            .BoxAroundKey = False
            .BoxAroundPie = True
            .OutlinePie = True
            .OutlinePiePieces = True
            .KeyLocation = BrireTia.baseProperties.Location.Right
        End With
        With PieChart.piepiece
            .Color = System.Drawing.Color.DarkGray
            If user_counter <> 0 Then
                ' Each slice is rounded on its own with CInt, which rounds half to even. For
                ' example, 4 of 60 processes gives 6.67, which becomes 7, so the slices need not
                ' add up to 100.
                .Percent = CInt((user_counter / Total_Process) * 100)
            Else
                .Percent = 0

            End If

            .KeyName = "User"

            .Add()
        End With


        With PieChart.piepiece
            .Color = System.Drawing.Color.PowderBlue
            If NewController.Media_Counter <> 0 Then

                .Percent = CInt((NewController.Media_Counter / Total_Process) * 100)
            Else

                .Percent = 0
            End If

            .KeyName = "Media Application"
            .Add()
        End With

        With PieChart.piepiece
            .Color = System.Drawing.Color.CadetBlue
            If NewController.office_counter <> 0 Then
                .Percent = CInt((NewController.office_counter / Total_Process) * 100)
            Else
                .Percent = 0
            End If

            .KeyName = "Office Application"

            .Add()
        End With

        With PieChart.piepiece
            .Color = System.Drawing.Color.RoyalBlue
            If NewController.games_counter <> 0 Then
                .Percent = CInt((NewController.games_counter / Total_Process) * 100)
            Else
                .Percent = 0
            End If

            .KeyName = "Games"
            .Add()
        End With

        With PieChart.piepiece
            .Color = System.Drawing.Color.Orange
            If after <> 0 Then
                .Percent = CInt((after / Total_Process) * 100)
            Else
                .Percent = 0
            End If
            .KeyName = "Other"
            .Add()
        End With
        ' The "Not Responding" slice is added only while CheckRespond is set, which is also when
        ' RespondController exists.
        If CheckRespond = CheckRespondRun Then
            With PieChart.piepiece
                .Color = System.Drawing.Color.Khaki
                If RespondController.respondcounter <> 0 Then
                    .Percent = CInt((RespondController.respondcounter / Total_Process) * 100)

                Else
                    .Percent = 0
                End If
                .KeyName = "Not Responding"
                .Add()
            End With
        End If
        Dim myImage As Image

        myImage = PieChart.Draw()
        ' The chart collection is released once the image is drawn, because the picture box keeps
        ' only the returned image.
        PieChart.Dispose()


        ' The chart of the last tick is released before the new one takes its place.
        If Not (PictureBox4.BackgroundImage Is Nothing) Then PictureBox4.BackgroundImage.Dispose()
        PictureBox4.BackgroundImage = myImage
        PictureBox4.Show()

        Exit Sub
' Any drawing error ends up here without changing the picture box, so the previous chart stays on
' screen.
l0:
    End Sub

    Private Sub GroupBox9_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBox9.Enter

    End Sub

    Private Sub PictureBox4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox4.Click

    End Sub

    Private Sub DataGrid1_Navigate(ByVal sender As System.Object, ByVal ne As System.Windows.Forms.NavigateEventArgs)

    End Sub

    Private Sub TabPage7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabPage7.Click

    End Sub


End Class
