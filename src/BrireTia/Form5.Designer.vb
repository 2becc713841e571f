Partial Public Class Form5
    Inherits System.Windows.Forms.Form

    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage6 As System.Windows.Forms.TabPage
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents Button23 As System.Windows.Forms.Button
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox3 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox4 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox5 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox14 As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label46 As System.Windows.Forms.Label
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents TrackBar1 As System.Windows.Forms.TrackBar
    ''' <summary>
    ''' One-shot: Timer2 enables it, its tick runs one Core pass and disables it again.
    ''' </summary>
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents Timer2 As System.Windows.Forms.Timer
    Friend WithEvents NotifyIcon2 As System.Windows.Forms.NotifyIcon
    Friend WithEvents MenuItem30 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem31 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem32 As System.Windows.Forms.MenuItem
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents ToolTip2 As System.Windows.Forms.ToolTip
    Friend WithEvents ToolTip4 As System.Windows.Forms.ToolTip
    Friend WithEvents ToolTip5 As System.Windows.Forms.ToolTip
    Friend WithEvents ToolTip6 As System.Windows.Forms.ToolTip
    Friend WithEvents ToolTip7 As System.Windows.Forms.ToolTip
    Friend WithEvents ToolTip8 As System.Windows.Forms.ToolTip
    Friend WithEvents ToolTip10 As System.Windows.Forms.ToolTip
    Friend WithEvents ToolTip11 As System.Windows.Forms.ToolTip
    Friend WithEvents ToolTip12 As System.Windows.Forms.ToolTip

    ''' <summary>
    ''' Creates the control with its text, places it on parent and returns it.
    ''' </summary>
    Private Function Put(Of T As {Control, New})(ByVal parent As Control, ByVal text As String, ByVal x As Integer, ByVal y As Integer, ByVal w As Integer, ByVal h As Integer) As T
        Dim c As New T
        c.Text = text
        c.Location = New System.Drawing.Point(x, y)
        c.Size = New System.Drawing.Size(w, h)
        parent.Controls.Add(c)
        Return c
    End Function

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.SuspendLayout()
        Me.Text = "XtraWarp"
        Me.ClientSize = New System.Drawing.Size(720, 470)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False

        ' The section list beside the pages; its handler shows the pages of the picked item.
        ListView1 = Put(Of ListView)(Me, "", 0, 0, 140, 470)
        ListView1.View = View.List
        ListView1.MultiSelect = False
        ListView1.HideSelection = False
        For Each section As String In New String() {"STATISTICS", "SETTINGS", "MY PROGRAMS", "EXCLUDE LIST", "Memory Settings", "ABOUT", "Auto-Close list"}
            ListView1.Items.Add(section)
        Next
        TabControl1 = Put(Of TabControl)(Me, "", 145, 0, 570, 470)
        TabPage1 = Put(Of TabPage)(TabControl1, "Statistics", 0, 0, 560, 440)
        TabPage2 = Put(Of TabPage)(TabControl1, "Settings", 0, 0, 560, 440)
        TabPage11 = Put(Of TabPage)(TabControl1, "More Settings", 0, 0, 560, 440)
        TabPage3 = Put(Of TabPage)(TabControl1, "My Programs", 0, 0, 560, 440)
        TabPage7 = Put(Of TabPage)(TabControl1, "Auto-Close", 0, 0, 560, 440)
        TabPage8 = Put(Of TabPage)(TabControl1, "Memory", 0, 0, 560, 440)
        TabPage4 = Put(Of TabPage)(TabControl1, "Exclude List", 0, 0, 560, 440)
        TabPage6 = Put(Of TabPage)(TabControl1, "About", 0, 0, 560, 440)

        ' Statistics: the pie, the counters, the memory graph and the log.
        PictureBox4 = Put(Of PictureBox)(TabPage1, "", 5, 5, 420, 150)
        Label21 = Put(Of Label)(TabPage1, "Applications : ", 430, 10, 125, 18)
        Label22 = Put(Of Label)(TabPage1, "Audio/Video : ", 430, 30, 125, 18)
        Label23 = Put(Of Label)(TabPage1, "Games : ", 430, 50, 125, 18)
        Label24 = Put(Of Label)(TabPage1, "Active: ", 430, 70, 125, 18)
        Label46 = Put(Of Label)(TabPage1, "User Changes:", 430, 90, 125, 18)
        Label25 = Put(Of Label)(TabPage1, "Status", 430, 110, 125, 18)
        Label1 = Put(Of Label)(TabPage1, "Status", 430, 130, 125, 18)
        Panel1 = Put(Of Panel)(TabPage1, "", 5, 160, 300, 100)
        Label27 = Put(Of Label)(TabPage1, "Memory Load : ", 315, 165, 230, 18)
        Label28 = Put(Of Label)(TabPage1, "Free Memory : ", 315, 185, 230, 18)
        TextBox6 = Put(Of TextBox)(TabPage1, "", 5, 265, 545, 130)
        TextBox6.Multiline = True
        TextBox6.ReadOnly = True
        TextBox6.ScrollBars = ScrollBars.Vertical
        Button4 = Put(Of Button)(TabPage1, "Boost Now", 5, 402, 100, 25)
        Button5 = Put(Of Button)(TabPage1, "Set Back", 110, 402, 100, 25)
        Button13 = Put(Of Button)(TabPage1, "End Not Responding", 215, 402, 140, 25)
        Button1 = Put(Of Button)(TabPage1, "Hide to Tray", 360, 402, 100, 25)

        ' Settings.
        GroupBox4 = Put(Of GroupBox)(TabPage2, "Boost", 5, 5, 265, 100)
        CheckBox1 = Put(Of CheckBox)(GroupBox4, "Auto Boost", 10, 20, 240, 22)
        CheckBox2 = Put(Of CheckBox)(GroupBox4, "Active Warp (Foreground Process)", 10, 45, 240, 22)
        CheckBox3 = Put(Of CheckBox)(GroupBox4, "Smart", 10, 70, 240, 22)
        GroupBox2 = Put(Of GroupBox)(TabPage2, "Interval", 280, 5, 265, 100)
        TrackBar1 = Put(Of TrackBar)(GroupBox2, "", 10, 20, 245, 45)
        TrackBar1.Minimum = 1
        TrackBar1.Maximum = 60
        TrackBar1.Value = 1
        Label6 = Put(Of Label)(GroupBox2, "Value : ", 10, 72, 200, 18)
        GroupBox3 = Put(Of GroupBox)(TabPage2, "Mode", 5, 110, 265, 80)
        CheckBox5 = Put(Of CheckBox)(GroupBox3, "Boost Once", 10, 20, 240, 22)
        CheckBox4 = Put(Of CheckBox)(GroupBox3, "Boost All the Time", 10, 45, 240, 22)
        CheckBox7 = Put(Of CheckBox)(TabPage2, "Run at Windows StartUp", 290, 120, 255, 22)
        CheckBox8 = Put(Of CheckBox)(TabPage2, "Start XtraWarp in Tray", 290, 145, 255, 22)
        TextBox1 = Put(Of TextBox)(TabPage2, "", 5, 200, 540, 20)
        TextBox1.ReadOnly = True

        ' More settings: services, not responding processes and idle tasks.
        GroupBox8 = Put(Of GroupBox)(TabPage11, "Services", 5, 5, 540, 100)
        CheckBox15 = Put(Of CheckBox)(GroupBox8, "Stop Unneeded Services", 10, 20, 250, 22)
        TrackBar7 = Put(Of TrackBar)(GroupBox8, "", 10, 45, 200, 45)
        TrackBar7.Minimum = 1
        TrackBar7.Maximum = 3
        Label19 = Put(Of Label)(GroupBox8, "Level 1 - 3", 220, 50, 80, 18)
        Label20 = Put(Of Label)(GroupBox8, "", 220, 72, 300, 18)
        Button11 = Put(Of Button)(GroupBox8, "Stop Services Now", 320, 45, 150, 25)
        GroupBox9 = Put(Of GroupBox)(TabPage11, "Not Responding", 5, 110, 540, 55)
        CheckBox9 = Put(Of CheckBox)(GroupBox9, "Check Not Responding Processes", 10, 20, 300, 22)
        GroupBox17 = Put(Of GroupBox)(TabPage11, "Idle Tasks", 5, 170, 540, 55)
        CheckBox11 = Put(Of CheckBox)(GroupBox17, "Run Idle Tasks at Start", 10, 20, 250, 22)
        Button12 = Put(Of Button)(GroupBox17, "Run Idle Tasks Now", 320, 18, 150, 25)

        ' My programs: the user's priority list.
        GroupBox16 = Put(Of GroupBox)(TabPage3, "Process Priority List", 5, 5, 540, 310)
        Label44 = Put(Of Label)(GroupBox16, "Process :", 10, 22, 65, 18)
        TextBox7 = Put(Of TextBox)(GroupBox16, "", 80, 20, 150, 20)
        ComboBox1 = Put(Of ComboBox)(GroupBox16, "", 240, 20, 120, 21)
        ComboBox1.DropDownStyle = ComboBoxStyle.DropDownList
        ComboBox1.Items.AddRange(New Object() {"NORMAL", "ABOVENORMAL", "BELOWNORMAL", "LOW"})
        Button21 = Put(Of Button)(GroupBox16, "Add", 370, 18, 100, 25)
        ListBox3 = Put(Of ListBox)(GroupBox16, "", 10, 50, 350, 210)
        ComboBox1.SelectedIndex = 0
        Button23 = Put(Of Button)(GroupBox16, "Remove", 370, 50, 100, 25)
        Button22 = Put(Of Button)(GroupBox16, "Save", 370, 80, 100, 25)
        CheckBox14 = Put(Of CheckBox)(GroupBox16, "Activate the User list", 10, 270, 300, 22)

        ' My programs: the auto-close list; ListBox2 holds the names that are ended.
        CheckBox10 = Put(Of CheckBox)(TabPage7, "Enable the Auto-Close list", 5, 5, 300, 22)
        ListBox1 = Put(Of ListBox)(TabPage7, "", 5, 30, 210, 260)
        Button14 = Put(Of Button)(TabPage7, "Add >>", 225, 80, 90, 25)
        Button16 = Put(Of Button)(TabPage7, "<< Remove", 225, 115, 90, 25)
        Button15 = Put(Of Button)(TabPage7, "Save", 225, 150, 90, 25)
        ListBox2 = Put(Of ListBox)(TabPage7, "", 325, 30, 210, 260)

        ' My programs: freeing memory.
        GroupBox10 = Put(Of GroupBox)(TabPage8, "Free Memory", 5, 5, 540, 60)
        Label26 = Put(Of Label)(GroupBox10, "Size (MB) :", 10, 25, 80, 18)
        TextBox5 = Put(Of TextBox)(GroupBox10, "", 95, 22, 100, 20)
        Button17 = Put(Of Button)(GroupBox10, "Free", 205, 20, 100, 25)

        ' The exclude list.
        CheckBox6 = Put(Of CheckBox)(TabPage4, "Enable the Exclude List", 5, 5, 300, 22)
        CheckedListBox1 = Put(Of CheckedListBox)(TabPage4, "", 5, 30, 300, 320)
        TextBox4 = Put(Of TextBox)(TabPage4, "", 315, 30, 150, 20)
        Button9 = Put(Of Button)(TabPage4, "Add", 315, 60, 100, 25)
        Button24 = Put(Of Button)(TabPage4, "Remove", 315, 90, 100, 25)
        Button10 = Put(Of Button)(TabPage4, "Save", 315, 120, 100, 25)

        ' About, the trial and the registration.
        GroupBox7 = Put(Of GroupBox)(TabPage6, "About", 5, 5, 540, 95)
        Label16 = Put(Of Label)(GroupBox7, "XtraWarp", 10, 20, 250, 18)
        Register = Put(Of Label)(GroupBox7, "", 10, 40, 250, 18)
        Label17 = Put(Of Label)(GroupBox7, "", 10, 60, 250, 18)
        LinkLabel2 = Put(Of LinkLabel)(GroupBox7, "XtraWarp Home Page", 280, 20, 180, 18)
        Label18 = Put(Of Label)(GroupBox7, "", 280, 40, 180, 18)
        Label48 = Put(Of Label)(GroupBox7, "", 280, 60, 180, 18)
        PictureBox3 = Put(Of PictureBox)(GroupBox7, "", 475, 20, 48, 48)
        PictureBox3.Image = System.Drawing.SystemIcons.Application.ToBitmap()
        GroupBox5 = Put(Of GroupBox)(TabPage6, "Trial", 5, 105, 540, 210)
        Label10 = Put(Of Label)(GroupBox5, " Days Left :", 10, 20, 200, 18)
        Label47 = Put(Of Label)(GroupBox5, "", 220, 20, 300, 18)
        LinkLabel1 = Put(Of LinkLabel)(GroupBox5, "Order XtraWarp", 10, 42, 200, 18)
        GroupBox11 = Put(Of GroupBox)(GroupBox5, "Register", 10, 65, 520, 95)
        Label11 = Put(Of Label)(GroupBox11, "User ID :", 10, 22, 65, 18)
        TextBox3 = Put(Of TextBox)(GroupBox11, "", 80, 20, 250, 20)
        Label12 = Put(Of Label)(GroupBox11, "Key :", 10, 52, 65, 18)
        TextBox2 = Put(Of TextBox)(GroupBox11, "", 80, 50, 250, 20)
        Button8 = Put(Of Button)(GroupBox11, "Register", 345, 48, 100, 25)
        Label29 = Put(Of Label)(GroupBox11, "", 345, 22, 160, 18)
        Button7 = Put(Of Button)(GroupBox5, "Continue Trial", 10, 170, 120, 25)
        Button6 = Put(Of Button)(GroupBox5, "Exit", 140, 170, 120, 25)
        Button6.Visible = False
        GroupBox6 = Put(Of GroupBox)(TabPage6, "Registered", 5, 320, 540, 85)
        Label13 = Put(Of Label)(GroupBox6, "Registered Version", 10, 20, 250, 18)
        Label14 = Put(Of Label)(GroupBox6, "User ID: ", 10, 40, 500, 18)
        Label15 = Put(Of Label)(GroupBox6, "Key: ", 10, 60, 500, 18)

        ' The tray icon and its menu.
        MenuItem32 = New MenuItem("Show XtraWarp")
        MenuItem1 = New MenuItem("-")
        MenuItem30 = New MenuItem("Pause Boost")
        MenuItem2 = New MenuItem("-")
        MenuItem3 = New MenuItem("-")
        MenuItem31 = New MenuItem("Exit")
        ContextMenu2 = New ContextMenu(New MenuItem() {MenuItem32, MenuItem1, MenuItem30, MenuItem2, MenuItem3, MenuItem31})
        NotifyIcon2 = New NotifyIcon(Me.components)
        NotifyIcon2.Icon = System.Drawing.SystemIcons.Application
        NotifyIcon2.ContextMenu = ContextMenu2
        NotifyIcon2.Text = "XtraWarp"
        NotifyIcon1 = New NotifyIcon(Me.components)
        NotifyIcon1.Icon = System.Drawing.SystemIcons.Application
        NotifyIcon1.Text = "XtraWarp"

        Timer1 = New Timer(Me.components)
        Timer1.Interval = 100
        Timer2 = New Timer(Me.components)
        Timer3 = New Timer(Me.components)
        Timer3.Interval = 5000
        Timer3.Enabled = True
        Timer4 = New Timer(Me.components)
        Timer4.Interval = 1000
        Timer4.Enabled = True
        MemoryTimer = New Timer(Me.components)
        MemoryTimer.Interval = 1000
        CacheTimer = New Timer(Me.components)
        CacheTimer.Interval = 10000

        ToolTip1 = New ToolTip(Me.components)
        ToolTip2 = New ToolTip(Me.components)
        ToolTip4 = New ToolTip(Me.components)
        ToolTip5 = New ToolTip(Me.components)
        ToolTip6 = New ToolTip(Me.components)
        ToolTip7 = New ToolTip(Me.components)
        ToolTip8 = New ToolTip(Me.components)
        ToolTip10 = New ToolTip(Me.components)
        ToolTip11 = New ToolTip(Me.components)
        ToolTip12 = New ToolTip(Me.components)
        ToolTip13 = New ToolTip(Me.components)
        ToolTip14 = New ToolTip(Me.components)
        ToolTip15 = New ToolTip(Me.components)
        ToolTip16 = New ToolTip(Me.components)
        ToolTip17 = New ToolTip(Me.components)
        ToolTip18 = New ToolTip(Me.components)
        ToolTip19 = New ToolTip(Me.components)
        ToolTip20 = New ToolTip(Me.components)
        ToolTip21 = New ToolTip(Me.components)
        ToolTip22 = New ToolTip(Me.components)
        ToolTip23 = New ToolTip(Me.components)
        Me.ResumeLayout(False)
    End Sub

End Class
