Partial Class Form1
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            defaultParams.setbackpriority()
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.SuspendLayout()

        ' Options: the intervals of the cycle, in milliseconds as their handlers set them.
        Me.MenuItem10 = New MenuItem("1 Sec")
        Me.MenuItem11 = New MenuItem("2 Sec")
        Me.MenuItem12 = New MenuItem("3 Sec")
        Me.MenuItem13 = New MenuItem("4 Sec")
        Me.MenuItem14 = New MenuItem("5 Sec")
        Me.MenuItem15 = New MenuItem("10 Sec")
        Me.MenuItem16 = New MenuItem("30 Sec")
        Me.MenuItem17 = New MenuItem("60 Sec")
        Me.MenuItem9 = New MenuItem("Interval", New MenuItem() {MenuItem10, MenuItem11, MenuItem12, MenuItem13, MenuItem14, MenuItem15, MenuItem16, MenuItem17})
        Me.MenuItem22 = New MenuItem("On")
        Me.MenuItem23 = New MenuItem("Off")
        Me.MenuItem18 = New MenuItem("Boost", New MenuItem() {MenuItem22, MenuItem23})
        Me.smarton = New MenuItem("On")
        Me.smartoff = New MenuItem("Off")
        Me.MenuItem19 = New MenuItem("Smart", New MenuItem() {smarton, smartoff})
        Me.MenuItem40 = New MenuItem("Boost All the Time")
        Me.MenuItem41 = New MenuItem("Boost Once")
        Me.MenuItem39 = New MenuItem("Mode", New MenuItem() {MenuItem40, MenuItem41})
        Me.MenuItem45 = New MenuItem("On")
        Me.MenuItem46 = New MenuItem("Off")
        Me.MenuItem42 = New MenuItem("Exclude List", New MenuItem() {MenuItem45, MenuItem46})
        Me.MenuItem47 = New MenuItem("On")
        Me.MenuItem48 = New MenuItem("Off")
        Me.MenuItem43 = New MenuItem("Boost the Foreground Process", New MenuItem() {MenuItem47, MenuItem48})
        Me.MenuItem44 = New MenuItem("-")
        Me.MenuItem29 = New MenuItem("Start with Windows")
        Me.MenuItem3 = New MenuItem("Options", New MenuItem() {MenuItem9, MenuItem18, MenuItem19, MenuItem39, MenuItem42, MenuItem43, MenuItem44, MenuItem29})

        Me.MenuItem24 = New MenuItem("Boost Now")
        Me.MenuItem37 = New MenuItem("Set Back")
        Me.MenuItem36 = New MenuItem("Editor")
        Me.MenuItem2 = New MenuItem("-")
        Me.MenuItem8 = New MenuItem("Exit")
        Me.MenuItem1 = New MenuItem("File", New MenuItem() {MenuItem24, MenuItem37, MenuItem36, MenuItem2, MenuItem8})

        Me.MenuItem26 = New MenuItem("Files")
        Me.MenuItem27 = New MenuItem("Home Page")
        Me.MenuItem28 = New MenuItem("Help")
        Me.MenuItem35 = New MenuItem("FAQ")
        Me.MenuItem38 = New MenuItem("-")
        Me.MenuItem6 = New MenuItem("Register")
        Me.MenuItem5 = New MenuItem("About")
        Me.MenuItem25 = New MenuItem("Help", New MenuItem() {MenuItem26, MenuItem27, MenuItem28, MenuItem35, MenuItem38, MenuItem6, MenuItem5})
        Me.MainMenu1 = New MainMenu(New MenuItem() {MenuItem1, MenuItem3, MenuItem25})
        Me.Menu = MainMenu1

        ' The tray commands.
        Me.MenuItem32 = New MenuItem("Show XtraWarp")
        Me.MenuItem7 = New MenuItem("Hide to Tray")
        Me.MenuItem20 = New MenuItem("-")
        Me.MenuItem30 = New MenuItem("Pause Boost")
        Me.MenuItem21 = New MenuItem("-")
        Me.MenuItem31 = New MenuItem("Exit")
        Me.ContextMenu1 = New ContextMenu(New MenuItem() {MenuItem32, MenuItem7, MenuItem20, MenuItem30, MenuItem21, MenuItem31})

        Me.NotifyIcon1 = New NotifyIcon(Me.components)
        Me.NotifyIcon1.Icon = System.Drawing.SystemIcons.Application
        Me.NotifyIcon1.ContextMenu = ContextMenu1
        Me.NotifyIcon1.Text = "XtraWarp"
        Me.NotifyIcon2 = New NotifyIcon(Me.components)
        Me.NotifyIcon2.Icon = System.Drawing.SystemIcons.Information
        Me.NotifyIcon2.ContextMenu = ContextMenu1
        Me.NotifyIcon2.Text = "XtraWarp"

        ' Timer1 runs one Core pass when Timer2 starts it; Timer4 repeats checkstatus, Timer5
        ' follows isbusy with the tray icons and Timer6 rescans the process list.
        Me.Timer1 = New Timer(Me.components)
        Me.Timer1.Interval = 100
        Me.Timer2 = New Timer(Me.components)
        Me.Timer2.Interval = 5000
        Me.Timer3 = New Timer(Me.components)
        Me.Timer4 = New Timer(Me.components)
        Me.Timer4.Interval = 1000
        Me.Timer5 = New Timer(Me.components)
        Me.Timer5.Interval = 1000
        Me.Timer5.Enabled = True
        Me.Timer6 = New Timer(Me.components)
        Me.Timer6.Interval = 5000
        Me.Timer6.Enabled = True

        Me.GroupBox1 = New GroupBox
        Me.GroupBox1.Text = "XtraWarp"
        Me.GroupBox1.SetBounds(5, 5, 230, 150)
        Me.Label2 = New Label
        Me.Label2.SetBounds(10, 20, 210, 18)
        Me.Label3 = New Label
        Me.Label3.SetBounds(10, 40, 210, 18)
        Me.Label4 = New Label
        Me.Label4.SetBounds(10, 60, 210, 18)
        Me.Label5 = New Label
        Me.Label5.SetBounds(10, 80, 210, 18)
        Me.Label1 = New Label
        Me.Label1.SetBounds(10, 100, 210, 18)
        Me.Button1 = New Button
        Me.Button1.Text = "Reset"
        Me.Button1.SetBounds(10, 120, 80, 23)
        Me.GroupBox1.Controls.AddRange(New Control() {Label2, Label3, Label4, Label5, Label1, Button1})
        Me.PictureBox2 = New PictureBox
        Me.PictureBox2.SetBounds(240, 10, 48, 48)
        Me.PictureBox2.Image = System.Drawing.SystemIcons.Application.ToBitmap()
        Me.Controls.AddRange(New Control() {GroupBox1, PictureBox2})

        Me.ClientSize = New System.Drawing.Size(300, 165)
        Me.Text = "XtraWarp"
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents MenuItem14 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem13 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem12 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem11 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem10 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem9 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem18 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem8 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem7 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem5 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem16 As System.Windows.Forms.MenuItem
    Friend WithEvents Timer2 As System.Windows.Forms.Timer
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents MenuItem17 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem21 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem22 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem23 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem26 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem27 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem28 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents MenuItem39 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem40 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem41 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem37 As System.Windows.Forms.MenuItem
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents MenuItem48 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem47 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem42 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem46 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem45 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem44 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem43 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem38 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem36 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem25 As System.Windows.Forms.MenuItem
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents NotifyIcon1 As System.Windows.Forms.NotifyIcon
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents smartoff As System.Windows.Forms.MenuItem
    Friend WithEvents smarton As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem19 As System.Windows.Forms.MenuItem
    Friend WithEvents ContextMenu1 As System.Windows.Forms.ContextMenu
    Friend WithEvents Timer5 As System.Windows.Forms.Timer
    Friend WithEvents MenuItem29 As System.Windows.Forms.MenuItem
    Friend WithEvents Timer6 As System.Windows.Forms.Timer
    Friend WithEvents Timer4 As System.Windows.Forms.Timer
    Friend WithEvents MenuItem30 As System.Windows.Forms.MenuItem
    Friend WithEvents Timer3 As System.Windows.Forms.Timer
    Friend WithEvents MenuItem35 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem6 As System.Windows.Forms.MenuItem
    Friend WithEvents NotifyIcon2 As System.Windows.Forms.NotifyIcon
    Friend WithEvents MenuItem31 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem15 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem34 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem33 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem20 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem24 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem32 As System.Windows.Forms.MenuItem

#End Region

End Class
