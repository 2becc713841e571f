' Drives a settings form for a background process-priority tool. On load it reads saved settings
' from the registry, shows them on check boxes and timers, and fills the exclude and auto-close
' editors from the saved lists and the running processes. Form5_Load fixes the order: helper
' objects and the registry wrapper are created first, getRegistry fills the shared fields,
' set_defaults applies them to controls and side effects, and init_editor builds the exclude
' editor. A list view acts as a menu that swaps which tab pages are shown. The slider, Button1 and
' CheckBox1 save their value to the registry as soon as they change, so the next start restores
' it.
Imports System.Timers
Partial Public Class Form5
    Inherits System.Windows.Forms.Form

    Private Sub ListView1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView1.SelectedIndexChanged

        Dim i As Int32
        Dim currentitem As String

        ' When several items are selected, the loop keeps the text of the last one. It is
        ' upper-cased so it matches the Case labels, which are upper-cased too.
        For i = 0 To ListView1.SelectedItems.Count - 1

            If ListView1.SelectedItems(i).Selected = True Then

                currentitem = UCase(ListView1.SelectedItems(i).Text)

            End If

        Next
        ' Every page a section can show is taken out first, so only the chosen section's pages
        ' remain. TabPage1 is removed here but left in place by Form5_Load, so statistics show
        ' until a section is picked.
        TabControl1.TabPages.Remove(TabPage1)
        TabControl1.TabPages.Remove(TabPage2)
        TabControl1.TabPages.Remove(TabPage3)
        TabControl1.TabPages.Remove(TabPage4)
        TabControl1.TabPages.Remove(TabPage6)
        TabControl1.TabPages.Remove(TabPage7)
        TabControl1.TabPages.Remove(TabPage8)
        TabControl1.TabPages.Remove(TabPage11)
        ' MEMORY SETTINGS and AUTO-CLOSE LIST match a Case but add no page, so choosing either
        ' leaves the tab control empty.
        Select Case currentitem
            Case UCase("STATISTICS")
                TabControl1.TabPages.Add(TabPage1)
                ' The memory timer runs while statistics are open; Button1 turns it off again when
                ' the form goes to the tray.
                MemoryTimer.Enabled = True
                TabControl1.Refresh()
            Case UCase("SETTINGS")
                TabControl1.TabPages.Add(TabPage2)
                TabControl1.TabPages.Add(TabPage11)
            Case UCase("MY PROGRAMS")
                TabControl1.TabPages.Add(TabPage3)
                TabControl1.TabPages.Add(TabPage7)
                TabControl1.TabPages.Add(TabPage8)
                initMyPrioritylist()
                Update_listView2()
                ' The auto-close lists are rebuilt from the registry and the running processes
                ' each time this section is opened.
                init_shutdown_editor()
            Case UCase("EXCLUDE LIST")
                TabControl1.TabPages.Add(TabPage4)
            Case UCase("Memory Settings")

            Case UCase("ABOUT")
                TabControl1.TabPages.Add(TabPage6)
            Case UCase("Auto-Close list")


        End Select
        TabControl1.Refresh()
        GC.Collect()
    End Sub


    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub Panel1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel1.Paint

    End Sub

    ''' <summary>
    ''' Hides the form to the tray: the icon is shown, the memory timer is stopped, and Tray is
    ''' saved as 1 so set_defaults keeps the form hidden on the next start.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        NotifyIcon2.Visible = True
        MemoryTimer.Enabled = False
        Me.Visible = False
        GC.Collect()
        Tray = 1
        ' Written as "Tray", the name getRegistry reads under "config": Windows compares value names
        ' without case, but Mono's registry does not.
        registry.RegSetKeyValue("Software\\ObtaVio\\xtrawarp\\Config", "Tray", Tray)
    End Sub
    Public Sub init_shutdown_editor()
        ListBox1.Items.Clear()
        ListBox2.Items.Clear()
        shutdown_Userlist = New ArrayList
        shutdown_list = New ArrayList
        shutdown_userSize = Convert.ToInt32(registry.RegGetKeyValue("Software\\ObtaVio\\xtrawarp\\Config\\ShutDownList\\user", "UserSizeList"))

        shutdown_Size = Convert.ToInt32(registry.RegGetKeyValue("Software\\ObtaVio\\xtrawarp\\Config\\ShutDownList\\list", "SizeList"))

        Dim a As Int32
        Dim item As Object
        For a = 1 To shutdown_userSize
            shutdown_Userlist.Add(registry.RegGetKeyValue("Software\\ObtaVio\\xtrawarp\\Config\\ShutDownList\\user", CStr(a)))
        Next
        For a = 1 To shutdown_Size
            shutdown_list.Add(registry.RegGetKeyValue("Software\\ObtaVio\\xtrawarp\\Config\\ShutDownList\\list", CStr(a)))

        Next


        ' Each running process goes to ListBox2 if it is on the auto-close list, otherwise to
        ' ListBox1. Names are compared upper-cased, so saved entries must be upper-case to match.
        ' A running NOTEPAD with NOTEPAD saved in the list lands only in ListBox2.
        Dim procs() As Process = System.Diagnostics.Process.GetProcesses()
        Dim proc As Process = Nothing
        For Each proc In procs
            If shutdown_Userlist.Contains(UCase(proc.ProcessName)) And Not shutdown_list.Contains(UCase(proc.ProcessName)) Then

                ListBox1.Items.Add(UCase(proc.ProcessName))
            ElseIf shutdown_list.Contains(UCase(proc.ProcessName)) Then

                ListBox2.Items.Add(UCase(proc.ProcessName))
            ElseIf Not ListBox1.Items.Contains(UCase(proc.ProcessName)) And Not shutdown_list.Contains(UCase(proc.ProcessName)) Then

                ' Several instances of one program share a name; the Contains test adds such a
                ' name to ListBox1 only once.
                ListBox1.Items.Add(UCase(proc.ProcessName))


            End If


        Next
        ' Saved entries whose process is not running are added after the running ones, so closed
        ' programs still appear in both boxes.
        For Each item In shutdown_list
            If Not ListBox2.Items.Contains(UCase(item)) Then

                ListBox2.Items.Add(item)
            End If
        Next


        For Each item In shutdown_Userlist
            If Not ListBox1.Items.Contains(UCase(item)) Then


                ListBox1.Items.Add(item)
            End If
        Next
        ' tempShutDownList holds an upper-cased copy of ListBox2 as it stands right after loading.
        tempShutDownList = New ArrayList
        For Each item In ListBox2.Items
            tempShutDownList.Add(UCase(item))
        Next


    End Sub
    ''' <summary>
    ''' Builds the exclude editor. UserList comes from Config\list, with value names counting from
    ''' 0. tempList gets each running process name once, then each saved name not already there, all
    ''' upper-cased. A new Engine_2 with its own ProcessesDatabase replaces any earlier one.
    ''' </summary>
    Public Sub init_editor()
        ' A process that ends or refuses while it is read is skipped: Form5_Load, which calls
        ' this before its trial check, has no handler.
        On Error Resume Next
        tempList = New ArrayList
        UserList = New ArrayList
        Engine_Object = New Engine_2
        Engine_Object.myLib = New BrireTialib.ProcessesDatabase
        Dim i As Int32 = 0
        Dim item As Object
        Dim t As Int32 = 0
        t = Convert.ToInt32(registry.RegGetKeyValue("Software\\ObtaVio\\xtrawarp\\Config\\list", "SizeList"))

        For i = 0 To t - 1

            UserList.Add(registry.RegGetKeyValue("Software\\ObtaVio\\xtrawarp\\Config\\list", CStr(i)))
        Next i
        Dim procs() As Process = System.Diagnostics.Process.GetProcesses()
        Dim proc As Process = Nothing

        For Each proc In procs


            ' Testing tempList as well keeps a program with several running instances to one
            ' entry.
            If Not (UserList.Contains(UCase(proc.ProcessName)) Or tempList.Contains(UCase(proc.ProcessName))) Then
                tempList.Add(UCase(proc.ProcessName))
            End If

        Next

        ' Saved names are appended after the running ones, so a saved program that is not running
        ' still shows and can be unchecked.
        For Each item In UserList
            If Not tempList.Contains(UCase(item)) Then
                tempList.Add(UCase(item))

            End If
        Next

        showlist()
    End Sub
    ''' <summary>
    ''' Adds each non-empty tempList name to CheckedListBox1, checked when it is on UserList. With
    ''' UserList holding EXPLORER and tempList holding EXPLORER and NOTEPAD, EXPLORER is added
    ''' checked and NOTEPAD unchecked.
    ''' </summary>
    Public Sub showlist()
        Dim a As Object
        For Each a In tempList
            If a <> Nothing Then
                If UserList.Contains(UCase(a)) Then
                    CheckedListBox1.Items.Add(UCase(a), True)
                Else
                    CheckedListBox1.Items.Add(UCase(a), False)
                End If
            End If
        Next
        CheckedListBox1.Update()
    End Sub

    ''' <summary>
    ''' The order matters. registry and ServiceControl must exist before getRegistry, which sets
    ''' ServiceControl.level. getRegistry must run before set_defaults, which reads the fields it
    ''' fills.
    ''' </summary>
    Private Sub Form5_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.ShowInTaskbar = True

        OS = Environment.OSVersion
        Vs = OS.Version
        ' Together the two tests cover any major version up to 5. An x.0 version such as 5.0
        ' disables the idle-task option, while 5.1 keeps it. A major version above 5 only shows a
        ' warning, and loading carries on.
        If Vs.Major <= 4 Or Vs.Major = 5 Then
            If Vs.Minor = 0 Then
                CheckBox11.Enabled = False
                idle = False
            End If

        Else
            MsgBox("XtraWarp Running Only on NT/2000/XP", MsgBoxStyle.Critical, "XtraAlert")
        End If
        ServiceControl = New Service
        CacheControl = New CacheEngine
        memory = New MemoryStats
        UpperLevel_Percent = 10
        LowerLevel_Percent = 10
        initMemGraph()
        registry = New GalteTec.RegUtils
        cpu = New Cpu
        tempProcess = New DefaultSystemProcess
        tempProcess.GetDefaults()

        Dim PI As Process = Process.GetCurrentProcess()
        ' The form's own process is lowered to below-normal priority.
        PI.PriorityClass = ProcessPriorityClass.BelowNormal
        UserList = New ArrayList
        NotifyIcon2.Visible = True
        listSize = 0
        ' Timer2 reads the saved exclude list into the engine before each cycle while this is set,
        ' so the list is in force from the first cycle and again after each Save.
        NewUserList = True
        MemoryTimer.Enabled = True
        BuildPie()
        ' Every page but TabPage1 is removed, so the form opens on statistics.
        Me.TabControl1.TabPages.Remove(TabPage2)

        Me.TabControl1.TabPages.Remove(TabPage3)
        Me.TabControl1.TabPages.Remove(TabPage4)
        Me.TabControl1.TabPages.Remove(TabPage6)
        Me.TabControl1.TabPages.Remove(TabPage7)
        Me.TabControl1.TabPages.Remove(TabPage8)
        TabControl1.TabPages.Remove(TabPage11)

        getRegistry()
        ' An x.0 version turned the idle-task option off above, whatever getRegistry read.
        If Not CheckBox11.Enabled Then idle = False
        ' An expired, unregistered start shows the lock page whatever Tray says, and runs no
        ' saved start action and no cache upkeep.
        If LibProtector.HasExpired And Not Verify(UserID, Key) Then
            Tray = 0
            idle = False
            ServiceControl.level = 0
        Else
            CacheTimer.Enabled = True
        End If

        init_tooltips()
        ' set_defaults may start Timer2 through CheckBox1's change handler, and it shows the form
        ' when Tray is 0.
        set_defaults()
        ' init_editor replaces UserList, which getRegistry filled from the root key, with the list
        ' saved under Config\list.
        init_editor()

        security = New PS_Enc.KeyGen
        User = New PS_Enc.KeyGen

        Me.Visible = False


        GC.Collect()
        ' Appends to TextBox6 the managed memory total measured after a forced collection.
        Me.TextBox6.Text = TextBox6.Text & vbCrLf & "Clear Mem :" & GC.GetTotalMemory(False).ToString & " Bytes"

        NotifyIcon2.Visible = True

        ' The trial check comes last, so that nothing above (set_defaults' boost, the tray icon)
        ' turns the cycle back on once it has expired.
        checkstatus()

    End Sub

    ''' <summary>
    ''' Reads the saved settings into shared fields. Any error jumps to os: fields read before the
    ''' failing value keep what was read, and later ones keep their earlier values. At os, windows
    ''' is reset to False and saved, so the next start also sees it off. UserList is extended from
    ''' the root key with names 0 to SizeList - 1.
    ''' </summary>
    Public Sub getRegistry()
        Dim i As Int32


        On Error GoTo os
        EnableUserPriority = registry.RegGetKeyValue("Software\\ObtaVio\\xtrawarp\\config", "UserPriority")

        interval = Convert.ToInt32(registry.RegGetKeyValue("Software\\ObtaVio\\xtrawarp\\config", "Interval"))

        boost = Convert.ToInt32(registry.RegGetKeyValue("Software\\ObtaVio\\xtrawarp\\config", "Boost"))


        Tray = Convert.ToInt32(registry.RegGetKeyValue("Software\\ObtaVio\\xtrawarp\\config", "Tray"))


        mode = Convert.ToInt32(registry.RegGetKeyValue("Software\\ObtaVio\\xtrawarp\\config", "XtraMode"))


        UserID = registry.RegGetKeyValue("Software\\ObtaVio\\xtrawarp\\", "UserID")


        Key = registry.RegGetKeyValue("Software\\ObtaVio\\xtrawarp\\", "Key")

        NewController.smart = registry.RegGetKeyValue("Software\\ObtaVio\\xtrawarp\\config", "Smart")


        listSize = Convert.ToInt32(registry.RegGetKeyValue("Software\\ObtaVio\\xtrawarp\\", "SizeList"))


        NewController.useUserList = registry.RegGetKeyValue("Software\\ObtaVio\\xtrawarp\\Config", "useUserList")

        boostfor = registry.RegGetKeyValue("Software\\ObtaVio\\xtrawarp\\config", "BoostFor")


        windows = registry.RegGetKeyValue("Software\\ObtaVio\\xtrawarp\\config", "windows")

        CheckRespond = registry.RegGetKeyValue("Software\\ObtaVio\\xtrawarp\\config", "CheckRespond")

        ActivateShutDown = registry.RegGetKeyValue("Software\\ObtaVio\\xtrawarp\\config", "ActivateShutDown")


        idle = registry.RegGetKeyValue("Software\\ObtaVio\\xtrawarp\\config", "idle")


        ServiceControl.level = Convert.ToInt32(registry.RegGetKeyValue("Software\\ObtaVio\\xtrawarp\\config", "ServiceControl"))
        If listSize <> 0 Then

            For i = 0 To listSize - 1

                UserList.Add(registry.RegGetKeyValue("Software\\ObtaVio\\xtrawarp\\", CStr(i)))

            Next
        End If

        Exit Sub
os:
        CheckRespond = registry.RegGetKeyValue("Software\\ObtaVio\\xtrawarp\\config", "CheckRespond")

        windows = False

        registry.RegSetKeyValue("Software\\ObtaVio\\xtrawarp\\Config", "windows", windows)

        Exit Sub


    End Sub

    ''' <summary>
    ''' Applies the fields from getRegistry to the check boxes. Under On Error Resume Next a failing
    ''' step is skipped and the rest still run. Some steps act beyond the UI: a nonzero
    ''' ServiceControl.level enables ServiceControl and ends with StopList at that level. idle runs
    ''' the system's idle tasks, and ActivateShutDown loads the auto-close editor.
    ''' </summary>
    Public Sub set_defaults()
        On Error Resume Next
        If ServiceControl.level = 0 Then
            CheckBox15.CheckState = CheckState.Unchecked
        Else
            CheckBox15.CheckState = CheckState.Checked
            ServiceControl.Enable = True

        End If
        If EnableUserPriority Then
            CheckBox14.CheckState = CheckState.Checked
            initMyPrioritylist()

        Else
            CheckBox14.CheckState = CheckState.Unchecked
        End If
        If idle Then

            CheckBox11.CheckState = CheckState.Checked


            Process.Start("Rundll32.exe", "advapi32.dll,ProcessIdleTasks")
        Else
            CheckBox11.CheckState = CheckState.Unchecked
        End If
        If ActivateShutDown Then
            CheckBox10.CheckState = CheckState.Checked
            init_shutdown_editor()
        Else
            CheckBox10.CheckState = CheckState.Unchecked
        End If
        ' A Tray of 0 shows the form at start; any other value keeps it hidden.
        If Tray = 0 Then
            Me.Visible = True
            CheckBox8.CheckState = CheckState.Unchecked
        Else
            Me.Visible = False
            CheckBox8.CheckState = CheckState.Checked
        End If
        ' RespondController exists only while response checking is on; otherwise it is set to
        ' Nothing.
        If CheckRespond Then
            RespondController = New RespondEngine
            CheckBox9.CheckState = CheckState.Checked
        Else
            CheckBox9.CheckState = CheckState.Unchecked
            RespondController = Nothing
        End If
        If windows Then
            CheckBox7.CheckState = CheckState.Checked

        Else
            CheckBox7.CheckState = CheckState.Unchecked
        End If
        ' A change to CheckBox1's state fires CheckBox1_CheckedChanged, which enables Timer2 and
        ' saves Boost again. MenuItem30 is checked when boosting is off.
        If boost = 1 Then
            CheckBox1.CheckState = CheckState.Checked
            MenuItem30.Checked = False
        Else
            CheckBox1.CheckState = CheckState.Unchecked
            MenuItem30.Checked = True
        End If
        If boostfor Then
            CheckBox2.CheckState = CheckState.Checked
        Else
            CheckBox2.CheckState = CheckState.Unchecked
        End If
        ' A zero Interval falls back to one second. The slider shows whole seconds through CInt:
        ' 3000 ms gives 3, and 2500 ms gives 2, because CInt rounds halves to even.
        If interval = 0 Then
            interval = 1000
        End If
        Timer2.Interval = interval
        TrackBar1.Value = CInt((Timer2.Interval / 1000))
        Label6.Text = "Value : " + TrackBar1.Value.ToString + " Sec "
        ' Mode 1 checks CheckBox4, and any other value checks CheckBox5; the two are set opposite
        ' each other.
        If mode = 1 Then


            CheckBox4.CheckState = CheckState.Checked
            CheckBox5.CheckState = CheckState.Unchecked
        Else

            CheckBox5.CheckState = CheckState.Checked
            CheckBox4.CheckState = CheckState.Unchecked
        End If

        If NewController.smart Then
            CheckBox3.CheckState = CheckState.Checked
        Else
            CheckBox3.CheckState = CheckState.Unchecked
        End If
        CheckBox6.Checked = NewController.useUserList
        If ServiceControl.Enable Then
            ServiceControl.StopList(ServiceControl.level)

        End If

    End Sub

    ''' <summary>
    ''' Attaches hover help text to the option controls, each through its own ToolTip component.
    ''' </summary>
    Public Sub init_tooltips()
        ToolTip1.SetToolTip(TrackBar1, "Setting the time interval of XtraWarp")
        ToolTip2.SetToolTip(CheckBox1, "Enable or Disable XtraWarp Boost Rules and List")

        ToolTip4.SetToolTip(CheckBox2, "Enable Boosting of the Foreground Process")
        ToolTip5.SetToolTip(GroupBox3, "Tell XtraWarp to boost only once or all the time")

        ToolTip6.SetToolTip(CheckBox7, "Enable XtraWarp to Run at Windows StartUp ")
        ToolTip7.SetToolTip(CheckBox8, "Start XtraWarp in Tray")
        ToolTip8.SetToolTip(CheckBox3, "Smart enable XtraWarp to search for games and boost them to Maximum , Warnning : Not all games are running correctly with Smart")
        ToolTip10.SetToolTip(Button10, "Save The Exclude list")
        ToolTip11.SetToolTip(CheckBox6, "Enable or Disable the Exclude List - the Exclude list working only when Auto Boost is Enabled and User list is disabled")
        ToolTip12.SetToolTip(CheckBox9, "Enable XtraWarp to detect and change to low the priority of Not Responding processes")
        ToolTip13.SetToolTip(Button13, "XtraWarp will End all the Non-Responding processes")

        ToolTip14.SetToolTip(GroupBox16, "Add your process to the list and set its priority")
        ToolTip15.SetToolTip(Button23, "Remove an item from the Process list")
        ToolTip16.SetToolTip(CheckBox14, "Activate the User list and disables the XtraWarp List")
        ToolTip17.SetToolTip(CheckBox10, " Enable the Auto-Close list ")
        ToolTip18.SetToolTip(Button14, "Add processed to the Auto-Close list")
        ToolTip19.SetToolTip(Button16, "Remove Process from the Auto-Close list")
        ToolTip20.SetToolTip(Button15, "Save the Auto-Close list")


    End Sub

    ''' <summary>
    ''' A value of 0 is raised to 1, so the interval never drops below one second. The slider value
    ''' times 1000 gives milliseconds, so 5 becomes 5000. It is saved at once as Interval for
    ''' getRegistry to read on the next start.
    ''' </summary>
    Private Sub TrackBar1_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TrackBar1.Scroll
        If TrackBar1.Value = 0 Then
            TrackBar1.Value = 1
        End If
        Label6.Text = "Value : " + TrackBar1.Value.ToString + " Sec "
        Timer2.Interval = 1000 * TrackBar1.Value
        registry.RegSetKeyValue("Software\\ObtaVio\\xtrawarp\\Config", "Interval", Timer2.Interval)

    End Sub

    Private Sub GroupBox4_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBox4.Enter

    End Sub

    ''' <summary>
    ''' Timer2 is enabled in both states. What differs is the saved Boost value (1 or 0), the status
    ''' text, and MenuItem30, which is checked when boosting is off.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        If CheckBox1.CheckState = CheckState.Checked Then

            Timer2.Enabled = True
            boost = 1
            MenuItem30.Checked = False
            registry.RegSetKeyValue("Software\\ObtaVio\\xtrawarp\\Config", "Boost", boost)
            TextBox1.Text = " Auto boost is enabled "
        Else
            MenuItem30.Checked = True
            boost = 0
            registry.RegSetKeyValue("Software\\ObtaVio\\xtrawarp\\Config", "Boost", boost)
            Timer2.Enabled = True
            TextBox1.Text = " Auto boost is disabled "
        End If
    End Sub


End Class
