' A form that tunes a Windows machine from settings kept under the application's Config registry
' key. It graphs memory load and frees memory, either on request or when free memory drops below a
' threshold. A timer sets file cache limits. It ends running processes named on an auto-close list
' and edits a per-process priority list. Check boxes write their setting to the registry at once.
' The list editors keep changes in memory (shutdown_list, myPriorityList) until a Save button
' writes them in the numbered layout that the loaders read back. LowerLevel_Percent and
' UpperLevel_Percent are shared by the graph band, updatemem and CacheTimer_Tick, so they must
' hold their values before initMemGraph and the timers run.
Partial Public Class Form5
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' WithEvents is what lets the Handles clauses below bind to these controls' events, so
    ''' renaming a control means renaming its Handles clause too.
    ''' </summary>
    Friend WithEvents Button7 As System.Windows.Forms.Button
    Friend WithEvents Button8 As System.Windows.Forms.Button
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox11 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents CacheTimer As System.Windows.Forms.Timer
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Register As System.Windows.Forms.Label
    Friend WithEvents Label48 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents LinkLabel2 As System.Windows.Forms.LinkLabel
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label47 As System.Windows.Forms.Label
    Friend WithEvents CheckedListBox1 As System.Windows.Forms.CheckedListBox
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents Button9 As System.Windows.Forms.Button
    Friend WithEvents Button24 As System.Windows.Forms.Button
    Friend WithEvents CheckBox6 As System.Windows.Forms.CheckBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents GroupBox8 As System.Windows.Forms.GroupBox
    Friend WithEvents CheckBox15 As System.Windows.Forms.CheckBox
    Friend WithEvents Button10 As System.Windows.Forms.Button
    Friend WithEvents Timer3 As System.Windows.Forms.Timer
    Friend WithEvents GroupBox9 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox17 As System.Windows.Forms.GroupBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents ToolTip13 As System.Windows.Forms.ToolTip
    Friend WithEvents TrackBar7 As System.Windows.Forms.TrackBar
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Button11 As System.Windows.Forms.Button
    Friend WithEvents CheckBox7 As System.Windows.Forms.CheckBox
    Friend WithEvents TabPage11 As System.Windows.Forms.TabPage
    Friend WithEvents NotifyIcon1 As System.Windows.Forms.NotifyIcon
    Friend WithEvents Button13 As System.Windows.Forms.Button
    Friend WithEvents CheckBox9 As System.Windows.Forms.CheckBox
    Friend WithEvents ToolTip23 As System.Windows.Forms.ToolTip
    Friend WithEvents ContextMenu2 As System.Windows.Forms.ContextMenu
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents ToolTip22 As System.Windows.Forms.ToolTip
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents CheckBox8 As System.Windows.Forms.CheckBox
    Friend WithEvents Timer4 As System.Windows.Forms.Timer
    Friend WithEvents ToolTip21 As System.Windows.Forms.ToolTip
    Friend WithEvents PictureBox4 As System.Windows.Forms.PictureBox
    Friend WithEvents TabPage7 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage8 As System.Windows.Forms.TabPage
    Friend WithEvents ToolTip20 As System.Windows.Forms.ToolTip
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents Button15 As System.Windows.Forms.Button
    Friend WithEvents CheckBox10 As System.Windows.Forms.CheckBox
    Friend WithEvents ToolTip19 As System.Windows.Forms.ToolTip
    Friend WithEvents ListBox2 As System.Windows.Forms.ListBox
    Friend WithEvents Button14 As System.Windows.Forms.Button
    Friend WithEvents Button16 As System.Windows.Forms.Button

#End Region

    ''' <summary>
    ''' Every setting is read and written through this object, so it must be assigned before any
    ''' handler or loader runs.
    ''' </summary>
    Dim registry As GalteTec.RegUtils
    ''' <summary>
    ''' 0 shows the window; any other value keeps it in the tray.
    ''' </summary>
    Dim Tray As Integer
    Dim boost As Integer
    Dim boostfor As Boolean
    Dim mode As Integer
    Dim interval As Integer
    Dim UserID As String
    Dim Key As String
    ''' <summary>
    ''' Button24 removes an entry from this list and from CheckedListBox1 together, which keeps the
    ''' two in step.
    ''' </summary>
    Public UserList As ArrayList
    Public NewUserList As Boolean
    Dim listSize As Integer
    Dim EnableUserPriority As Boolean
    Dim windows As Boolean
    Dim CheckRespond As Boolean
    Dim ActivateShutDown As Boolean
    Dim idle As Boolean
    ''' <summary>
    ''' A level of 0 means the feature is off, and that value is what the "ServiceControl" registry
    ''' value holds.
    ''' </summary>
    Dim ServiceControl As Service
    Dim CacheControl As CacheEngine
    Dim cpu As Cpu
    Dim OS As OperatingSystem
    Dim Vs As Version
    ''' <summary>
    ''' Worked example: with LowerLevel_Percent 20 and UpperLevel_Percent 30, the graph band runs
    ''' from 20 to 70, updatemem frees memory when free memory is below 20% of the total, and the
    ''' cache is held between 20% and 30% of physical memory.
    ''' </summary>
    Dim UpperLevel_Percent As Integer
    Dim LowerLevel_Percent As Integer
    Dim tempProcess As DefaultSystemProcess
    Dim security As PS_Enc.KeyGen
    Dim User As PS_Enc.KeyGen
    Dim x As Integer
    Dim stringtemp As String
    Dim TrailWasClicked As Boolean
    Dim RespondController As RespondEngine
    Dim user_counter As Integer
    Dim Total_Process As Integer
    Dim after As Integer
    Dim shutdown_Userlist As ArrayList
    ''' <summary>
    ''' killshutdown compares these entries with upper-cased process names.
    ''' </summary>
    Dim shutdown_list As New ArrayList
    Dim shutdown_userSize As Integer
    Dim shutdown_Size As Integer
    Dim tempShutDownList As ArrayList
    Dim tempList As ArrayList
    Public Engine_Object As Engine_2
    ''' <summary>
    ''' The user's priority list: upper-cased process name to NORMAL, ABOVENORMAL, BELOWNORMAL or LOW.
    ''' </summary>
    Dim myPriorityList As New Hashtable
    ''' <summary>
    ''' Names RunUserList has already set; dropped again once they stop running.
    ''' </summary>
    Dim UserPriorityCache As New ArrayList
    Dim MemGraph As track.RealTime_Graph

    ''' <summary>
    ''' Puts the memory graph into Panel1. Its normal band is a memory load between
    ''' LowerLevel_Percent and 100 - UpperLevel_Percent.
    ''' </summary>
    Public Sub initMemGraph()
        MemGraph = New track.RealTime_Graph
        MemGraph.Dock = DockStyle.Fill
        MemGraph.LowerRange = LowerLevel_Percent
        MemGraph.UpperRange = 100 - UpperLevel_Percent
        ' Calling this twice adds a second graph to Panel1, and MemGraph then refers only to the
        ' new one.
        Panel1.Controls.Add(MemGraph)
    End Sub

    ''' <summary>
    ''' Loads the user's priority list from Config\PriorityList: values 0 to SizeList-1 hold the
    ''' names, and the value named by each name holds its priority.
    ''' </summary>
    Public Sub initMyPrioritylist()
        Dim i As Integer
        Dim name As String
        ' A size of 0 skips the loop and leaves the list empty.
        Dim size As Integer = Convert.ToInt32(registry.RegGetKeyValue("Software\\ObtaVio\\xtrawarp\\Config\\PriorityList", "SizeList"))
        ' A fresh table and a cleared ListBox3 mean names dropped from the registry do not survive
        ' a reload.
        myPriorityList = New Hashtable
        ListBox3.Items.Clear()
        For i = 0 To size - 1
            name = UCase(registry.RegGetKeyValue("Software\\ObtaVio\\xtrawarp\\Config\\PriorityList", CStr(i)))
            ' The upper-cased name is both the table key and the registry value name. A name
            ' stored at two indices gives one table entry but two ListBox3 rows.
            myPriorityList(name) = UCase(registry.RegGetKeyValue("Software\\ObtaVio\\xtrawarp\\Config\\PriorityList", name))
            ListBox3.Items.Add(name)
        Next
    End Sub

    ''' <summary>
    ''' Frees sizeMB megabytes and logs the free memory before and after.
    ''' </summary>
    Private Sub FreeMemory(ByVal sizeMB As Integer)
        ' Reading the free amount before the call is what lets the log line show the effect, for
        ' example "Free Memory : 300 MB -> 800 MB".
        Dim before As Long = memory.FreeMB()
        memory.Free(sizeMB)
        TextBox6.Text = TextBox6.Text & vbCrLf & "Free Memory : " & before & " MB -> " & memory.FreeMB() & " MB"
    End Sub

    ''' <summary>
    ''' Frees memory when the free physical memory falls below LowerLevel_Percent of the total.
    ''' </summary>
    Private Sub updatemem()
        ' This uses integer division. For example, 8192 MB total at 20% gives 163840 \ 100 = 1638
        ' MB. With 1000 MB free, 638 MB is then requested.
        Dim least As Long = memory.TotalMB() * LowerLevel_Percent \ 100
        If memory.FreeMB() < least Then
            ' Free memory is read a second time here, so the amount requested reflects any change
            ' since the check.
            FreeMemory(CInt(least - memory.FreeMB()))
        End If
    End Sub

    ''' <summary>
    ''' Ends the running processes whose names are on the auto-close list.
    ''' </summary>
    Private Sub killshutdown()
        ' A process that has already ended or refuses is skipped.
        On Error Resume Next
        Dim proc As Process
        For Each proc In Process.GetProcesses()
            ' ProcessName has no extension, and every running instance with a listed name is
            ' ended.
            If shutdown_list.Contains(UCase(proc.ProcessName)) Then
                proc.Kill()
            End If
        Next
    End Sub

    ''' <summary>
    ''' Drops the names no longer running, so RunUserList sets a program started again.
    ''' </summary>
    Private Sub UpdateUserPriorityCache()
        ' A process that ends or refuses while it is read is skipped.
        On Error Resume Next
        ' The set of running names is built once, so each cached name is checked against a single
        ' snapshot.
        Dim running As New ArrayList
        Dim proc As Process
        Dim name As Object
        For Each proc In Process.GetProcesses()
            running.Add(UCase(proc.ProcessName))
        Next
        ' The loop walks a copy because removing from an ArrayList while For Each walks it raises
        ' InvalidOperationException.
        For Each name In UserPriorityCache.ToArray()
            If Not running.Contains(name) Then
                UserPriorityCache.Remove(name)
            End If
        Next
    End Sub

    Private Sub CheckBox10_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox10.CheckedChanged
        ActivateShutDown = CheckBox10.Checked
        ' The setting is saved at once, and the editor lists are loaded only when the feature is
        ' turned on.
        registry.RegSetKeyValue("Software\\ObtaVio\\xtrawarp\\Config", "ActivateShutDown", ActivateShutDown)
        If ActivateShutDown Then
            init_shutdown_editor()
        End If
    End Sub

    Private Sub Button14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button14.Click
        ' Nothing is saved until Button15 is clicked.
        MoveSelected(ListBox1, ListBox2)
    End Sub

    Private Sub Button16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button16.Click
        MoveSelected(ListBox2, ListBox1)
    End Sub

    Private Sub MoveSelected(ByVal source As ListBox, ByVal target As ListBox)
        If source.SelectedItem Is Nothing Then Exit Sub
        ' The item is added before it is removed, because after removal the source's SelectedItem
        ' no longer refers to it.
        target.Items.Add(source.SelectedItem)
        source.Items.Remove(source.SelectedItem)
    End Sub

    ''' <summary>
    ''' Saves ListBox2 as the auto-close list and ListBox1 as the user's list, numbered from 1,
    ''' as init_shutdown_editor reads them back; killshutdown works from the saved list.
    ''' </summary>
    Private Sub Button15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button15.Click
        Dim a As Integer
        ' Replacing the list means killshutdown uses the new names at once.
        shutdown_list = New ArrayList
        For a = 1 To ListBox2.Items.Count
            shutdown_list.Add(ListBox2.Items(a - 1))
            ' Entries are numbered from 1. Higher-numbered values left over from a longer earlier
            ' list stay in place, and the count written after the loop tells how many are current.
            registry.RegSetKeyValue("Software\\ObtaVio\\xtrawarp\\Config\\ShutDownList\\list", CStr(a), ListBox2.Items(a - 1))
        Next
        registry.RegSetKeyValue("Software\\ObtaVio\\xtrawarp\\Config\\ShutDownList\\list", "SizeList", ListBox2.Items.Count)
        For a = 1 To ListBox1.Items.Count
            registry.RegSetKeyValue("Software\\ObtaVio\\xtrawarp\\Config\\ShutDownList\\user", CStr(a), ListBox1.Items(a - 1))
        Next
        ' The count for the user's list is stored as "UserSizeList", not "SizeList".
        registry.RegSetKeyValue("Software\\ObtaVio\\xtrawarp\\Config\\ShutDownList\\user", "UserSizeList", ListBox1.Items.Count)
    End Sub

    Private Sub CheckBox11_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox11.CheckedChanged
        idle = CheckBox11.Checked
        registry.RegSetKeyValue("Software\\ObtaVio\\xtrawarp\\Config", "idle", idle)
    End Sub

    Private Sub Button12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button12.Click
        ' This starts Windows' ProcessIdleTasks through Rundll32 and returns without waiting for
        ' it to finish.
        Process.Start("Rundll32.exe", "advapi32.dll,ProcessIdleTasks")
    End Sub

    ''' <summary>
    ''' The level saved is TrackBar7's, or 0 when off. Checked by set_defaults, the bar first takes
    ''' the saved level.
    ''' </summary>
    Private Sub CheckBox15_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox15.CheckedChanged
        If CheckBox15.Checked And ServiceControl.level <> 0 Then
            TrackBar7.Value = ServiceControl.level
        End If
        ServiceControl.Enable = CheckBox15.Checked
        ServiceControl.level = IIf(CheckBox15.Checked, TrackBar7.Value, 0)
        registry.RegSetKeyValue("Software\\ObtaVio\\xtrawarp\\Config", "ServiceControl", ServiceControl.level)
    End Sub

    Private Sub Button11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button11.Click
        ' The bar's value is used even when CheckBox15 is unchecked.
        ServiceControl.StopList(TrackBar7.Value)
        TextBox6.Text = TextBox6.Text & vbCrLf & "Services Stopped : " & ServiceControl.Service_counter & " of " & ServiceControl.Total_Services
    End Sub

    Private Sub Button17_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button17.Click
        Dim size As Integer
        ' TryParse rejects text that is not a number, and AndAlso skips the sign check when
        ' parsing fails, so only positive sizes reach FreeMemory.
        If Integer.TryParse(TextBox5.Text, size) AndAlso size > 0 Then
            FreeMemory(size)
        End If
    End Sub

    Private Sub MemoryTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MemoryTimer.Tick
        ' Contains tests whether the page is present in the tab control, not whether it is
        ' selected. MemGraph must already exist from initMemGraph before the first tick.
        If Not TabControl1.TabPages.Contains(TabPage1) Then Exit Sub
        MemGraph.Value = memory.LoadPercent()
        ' The label reuses the graph's value, so both show the same reading.
        Label27.Text = "Memory Load : " & MemGraph.Value & " %"
        Label28.Text = "Free Memory : " & memory.FreeMB() & " MB of " & memory.TotalMB() & " MB"
    End Sub

    ''' <summary>
    ''' Keeps the file cache's working set between LowerLevel_Percent and UpperLevel_Percent of
    ''' the physical memory.
    ''' </summary>
    Private Sub CacheTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CacheTimer.Tick
        ' The sums are done in Long. For example, 8192 MB gives 8388608 KB, so 20% gives 1677721
        ' KB and 30% gives 2516582 KB.
        Dim totalKB As Long = memory.TotalMB() * 1024
        CacheControl.SetLimits(CUInt(totalKB * LowerLevel_Percent \ 100), CUInt(totalKB * UpperLevel_Percent \ 100))
    End Sub

    Private Sub Button24_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button24.Click
        If CheckedListBox1.SelectedItem Is Nothing Then Exit Sub
        ' UserList is updated first because removing from the list box clears its SelectedItem.
        UserList.Remove(CheckedListBox1.SelectedItem)
        CheckedListBox1.Items.Remove(CheckedListBox1.SelectedItem)
    End Sub

    Private Sub Button21_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button21.Click
        ' Trimming and upper-casing make the name match the keys initMyPrioritylist loads and the
        ' upper-cased process names.
        Dim name As String = UCase(TextBox7.Text.Trim())
        If name = "" Then Exit Sub
        ' Only new names are added to ListBox3, and an existing entry takes the new priority in
        ' place.
        If Not myPriorityList.Contains(name) Then
            ListBox3.Items.Add(name)
        End If
        myPriorityList(name) = ComboBox1.Text
        ' Dropping the name from the cache makes RunUserList apply the changed priority to a
        ' program that is already running.
        UserPriorityCache.Remove(name)
    End Sub

    Private Sub ListBox3_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox3.SelectedIndexChanged
        If ListBox3.SelectedItem Is Nothing Then Exit Sub
        TextBox7.Text = ListBox3.SelectedItem
        ' When this changes the combo box's selection, ComboBox1_SelectedIndexChanged runs, writes
        ' the same value back and drops the name from UserPriorityCache.
        ComboBox1.SelectedItem = myPriorityList(ListBox3.SelectedItem)
    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        If ListBox3.SelectedItem Is Nothing Then Exit Sub
        ' Edits apply to the in-memory list at once and reach the registry only through Button22.
        myPriorityList(ListBox3.SelectedItem) = ComboBox1.Text
        UserPriorityCache.Remove(ListBox3.SelectedItem)
    End Sub

    ''' <summary>
    ''' Saves the priority list where initMyPrioritylist reads it.
    ''' </summary>
    Private Sub Button22_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button22.Click
        Dim i As Integer
        ' Indices start at 0, matching initMyPrioritylist. Values from a longer earlier list are
        ' left in place, and SizeList bounds what is read.
        For i = 0 To ListBox3.Items.Count - 1
            registry.RegSetKeyValue("Software\\ObtaVio\\xtrawarp\\Config\\PriorityList", CStr(i), ListBox3.Items(i))
            registry.RegSetKeyValue("Software\\ObtaVio\\xtrawarp\\Config\\PriorityList", ListBox3.Items(i), myPriorityList(ListBox3.Items(i)))
        Next
        registry.RegSetKeyValue("Software\\ObtaVio\\xtrawarp\\Config\\PriorityList", "SizeList", ListBox3.Items.Count)
    End Sub

    Private Sub Button23_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button23.Click
        If ListBox3.SelectedItem Is Nothing Then Exit Sub
        ' Removal is in memory only until Button22 saves the list.
        myPriorityList.Remove(ListBox3.SelectedItem)
        ListBox3.Items.Remove(ListBox3.SelectedItem)
    End Sub

    Private Sub CheckBox14_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox14.CheckedChanged
        EnableUserPriority = CheckBox14.Checked
        registry.RegSetKeyValue("Software\\ObtaVio\\xtrawarp\\Config", "UserPriority", EnableUserPriority)
        If EnableUserPriority Then
            ' Turning the option on reloads from the registry, which discards unsaved edits in
            ' myPriorityList.
            initMyPrioritylist()
        End If
    End Sub

    Private Sub LinkLabel2_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel2.LinkClicked
        ' The web address is opened with the shell's default handler.
        Process.Start("http://www.vendor.example")
    End Sub

End Class
