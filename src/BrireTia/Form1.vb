' The main window and tray icon for a process-priority monitor, driven by settings stored in the
' registry. The constructor loads the stored values into fields through getRegistry, SetDefaults
' turns them into menu check marks and the Timer2 interval, and checkstatus decides whether the
' program may run or must lock itself behind the registration form. At run time Timer2 and Timer1
' take turns: each Timer2 tick refreshes the counter labels and arms Timer1, and Timer1 runs Core
' once and then disables itself. Core drives the shared Engine_2 instance through its busy,
' recover and game flags, and it restores priorities through DefaultSystemProcess. Each menu
' handler changes a field, flips its group of check marks and writes the value back to the
' registry key that getRegistry reads, so the setting survives a restart.
Imports System
Imports System.Collections
Imports System.Diagnostics
Imports GalteTec
Imports CallaLio

Public Class Form1

    ' main engine
    Dim NewController As Engine_2

    ' Default Process Paramters
    Dim tempProcess As DefaultSystemProcess
    ''' <summary>
    ''' Captures priorities once, in the constructor. The exit handlers and MenuItem37 restore from
    ''' this snapshot, while Core uses tempProcess, which it can capture again during a run.
    ''' </summary>
    Dim defaultParams As DefaultSystemProcess

    ' registration window instance
    Dim Secure As Form3
    ' about window instance
    Dim aboutwindows As Form2
    Dim status As Integer
    ' instance of the expire cls (aka trial window cls)
    Dim expire As CExpire
    ''' <summary>
    ''' Shared registry helper for all reads and writes. CaseofTray replaces it with a fresh
    ''' instance before writing.
    ''' </summary>
    Dim registry As RegUtils

    ' KEY String - Registration number for this program.
    Dim Key As String
    ' UserID String - Registration user for this program.
    Dim UserID As String
    ''' <summary>
    ''' 0 means hidden in the tray (MenuItem7) and 1 means the window is shown (MenuItem32). It is
    ''' persisted as the "Tray" value.
    ''' </summary>
    Dim Tray As Integer
    ''' <summary>
    ''' 1 lets Core do its monitoring work and enables Timer2; 0 stops the timers. It is stored as
    ''' "Boost".
    ''' </summary>
    Dim boost As Integer
    ' interval used for the process monitor and the boost process
    Dim interval As Integer
    ''' <summary>
    ''' Declared without a type, so it is Object. While it is False, the near-expiry branches in
    ''' SetDefaults and checkstatus hide and disable this form and show the registration form.
    ''' </summary>
    Public TrailWasClicked
    ''' <summary>
    ''' Text for the about window's Register label. It is set to the registered text or to a
    ''' days-left prompt by the status checks.
    ''' </summary>
    Dim RegisterLabel As String
    ''' <summary>
    ''' Filled by getRegistry from indexed registry values. It is public so that other code holding
    ''' this form can reach it.
    ''' </summary>
    Public UserList As ArrayList
    ''' <summary>
    ''' Number of indexed UserList entries stored in the registry. It is only meaningful during
    ''' getRegistry; Form1_Load resets it to 0 afterwards.
    ''' </summary>
    Dim listSize As Integer
    ''' <summary>
    ''' While True, every Timer2 tick asks the engine to reload its user list. Form1_Load sets it to
    ''' False.
    ''' </summary>
    Public NewUserList As Boolean

#Region " Increments "
    ''' <summary>
    ''' Shown in the about window's Label1 when that window is created.
    ''' </summary>
    Const BUILD_VERSION = "1.0.1"
#End Region

    ''' <summary>
    ''' 1 means Core reapplies the monitor and system settings on every busy cycle. Any other value,
    ''' such as the 2 written by MenuItem41, only refreshes the monitor list.
    ''' </summary>
    Dim mode As Integer

    Dim myproject As Engine_2
    ''' <summary>
    ''' Trial tracker. The status checks ask it HasExpired and GetDaysLeft, and SetDefaults shows
    ''' its day count on the registration form.
    ''' </summary>
    Dim LibProtector As CExpire

    ''' <summary>
    ''' The order of steps matters: NewController must exist before getRegistry stores smart and
    ''' useUserList on it, and Secure and LibProtector must exist before SetDefaults and checkstatus
    ''' use them. checkstatus runs last so that it can override the visibility that SetDefaults
    ''' chose.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Starts hidden. SetDefaults and the status checks decide later whether the window
        ' appears.
        Visible = False

        ' Default Windows Priority Constants
        defaultParams = New DefaultSystemProcess
        ' This baseline is what the exit menu items restore before the process ends.
        defaultParams.GetDefaults()
        ' our main engine
        NewController = New Engine_2
        ' default true if no
        NewController.recover = False
        ' Process Monitor is not busy by default
        NewController.isbusy = False
        ' Enable the Tray icon for the User to see
        NotifyIcon1.Visible = True
        ' Call the regestry class

        Secure = New Form3
        registry = New RegUtils()
        LibProtector = New CExpire("{8148F2BA-8DA1-4a77-89DB-BE0173022E47}", "IXServer32", 30, 200)
        ' Gives the registration form a reference back to this form.
        Secure.Control = Me
        TrailWasClicked = False
        ControlBox = False
        ' UserList Array
        ' It must exist before getRegistry adds the stored entries to it.
        UserList = New ArrayList
        getRegistry()
        SetDefaults()

        ' Starts the repeating status check. checkstatus turns Timer4 off again once Verify
        ' succeeds, so the re-checks stop after registration.
        Timer4.Enabled = True
        checkstatus()

    End Sub

    ' boost Timer_1 flag
    Dim flag As Boolean

    ''' <summary>
    ''' Runs after the constructor. It takes the tempProcess baseline that Core restores and drops
    ''' this process to BelowNormal; Timer1_Tick later switches between Normal and BelowNormal
    ''' according to visibility.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load

        Visible = False
        ' Default Windows Priority Constants
        tempProcess = New DefaultSystemProcess
        tempProcess.GetDefaults()

        'Priosity Class For application
        Dim pIDProc As Process
        pIDProc = System.Diagnostics.Process.GetCurrentProcess
        pIDProc.PriorityClass = ProcessPriorityClass.BelowNormal

        ' Enable the Tray icon for the User to see
        NotifyIcon1.Visible = True

        NotifyIcon2.Visible = False
        ' getRegistry has already used the stored count during construction, so clearing it here
        ' does not affect UserList.
        listSize = 0
        NewUserList = False

    End Sub

    ''' <summary>
    ''' Reads every stored setting into fields and onto NewController. An error on any read jumps
    ''' straight to the empty handler, so the values after it stay at their defaults (0, False or
    ''' Nothing). For example, if the "Tray" read fails, mode, UserID, Key and the list are never
    ''' loaded.
    ''' </summary>
    Sub getRegistry()
        Dim readIn As Object
        On Error GoTo ErrorHandler

        ' Milliseconds for Timer2. SetDefaults accepts only a fixed set of values and falls back
        ' to 5000 for anything else.
        interval = registry.RegGetKeyValue("Software\\ObtaVio\\xtrawarp\\config", "Interval")
        boost = registry.RegGetKeyValue("Software\\ObtaVio\\xtrawarp\\config", "Boost")
        Tray = registry.RegGetKeyValue("Software\\ObtaVio\\xtrawarp\\config", "Tray")
        mode = registry.RegGetKeyValue("Software\\ObtaVio\\xtrawarp\\config", "XtraMode")
        UserID = registry.RegGetKeyValue("Software\\ObtaVio\\xtrawarp\\", "UserID")
        Key = registry.RegGetKeyValue("Software\\ObtaVio\\xtrawarp\\", "Key")
        NewController.smart = registry.RegGetKeyValue("Software\\ObtaVio\\xtrawarp\\config", "Smart")
        listSize = registry.RegGetKeyValue("Software\\ObtaVio\\xtrawarp\\", "ListSize")
        ' Reads use "config" and writes use "Config". Windows registry key names are
        ' case-insensitive, so both refer to the same key.
        NewController.useUserList = registry.RegGetKeyValue("Software\\ObtaVio\\xtrawarp\\Config", "UserList")
        boostfor = registry.RegGetKeyValue("Software\\ObtaVio\\xtrawarp\\config", "BoostFor")
        ' List entries are stored as values named by their index under the parent key. For
        ' example, ListSize 3 reads the entries 0, 1 and 2 in that order and appends them to
        ' UserList.
        If listSize <> 0 Then
            For readIn = 0 To listSize - 1
                UserList.Add(registry.RegGetKeyValue("Software\\ObtaVio\\xtrawarp\\", readIn))
            Next
        End If
        ' Leaves before the handler label so that a successful read is not treated as an error.
        Return

' Errors are swallowed, and construction continues with whatever settings were loaded before the
' failure.
ErrorHandler:

    End Sub

    'read registry of current user
    Sub SetDefaults()
        ' Mirrors the loaded fields onto the menus, the timer and the tray, then applies the
        ' registration and trial gate. Any error jumps to the empty handler and skips the
        ' remaining steps.
        Label1.Text = "Status: Set Defaults"

        On Error GoTo ErrorHandler

        ' Set Boost For 
        If boostfor = True Then
            ' MenuItem47 and MenuItem48 act as a radio pair for boostfor, and exactly one of them
            ' is checked. The same pattern is used for 45/46, smarton/smartoff and 40/41.
            MenuItem47.Checked = True
            MenuItem48.Checked = False
        Else
            MenuItem47.Checked = False
            MenuItem48.Checked = True
        End If

        ' use userlist
        If NewController.useUserList = False Then
            MenuItem45.Checked = False
            MenuItem46.Checked = True
        Else
            MenuItem45.Checked = True
            MenuItem46.Checked = False
        End If

        ' SMART
        If NewController.smart = False Then
            smarton.Checked = False
            NewController.smart = False
            smartoff.Checked = True
        Else
            smarton.Checked = True
            NewController.smart = True
            smartoff.Checked = False
        End If

        ' Sets the day count before the gate below, so the registration form shows it even when a
        ' branch does not update it.
        Secure.Label3.Text = " Days Left : " + LibProtector.GetDaysLeft().ToString
        ' Auto Start
        Dim AutoStart As Boolean = New RegUtils().RegGetRunStatus("xtrawarp")
        ' Reflects whether a startup run entry exists, so the check mark matches the state that
        ' MenuItem29_Click_1 last wrote.
        If AutoStart = True Then
            MenuItem29.Checked = True
        ElseIf AutoStart = False Then
            MenuItem29.Checked = False
        End If

        ' Interval time
        Select Case interval
            ' Each case sets the cycle length and checks exactly one of MenuItem10 to MenuItem17,
            ' matching the interval click handlers.
            Case 1000
                Timer2.Interval = 1000
                MenuItem10.Checked = True
                MenuItem11.Checked = False
                MenuItem12.Checked = False
                MenuItem13.Checked = False
                MenuItem14.Checked = False
                MenuItem15.Checked = False
                MenuItem16.Checked = False
                MenuItem17.Checked = False
            Case 2000
                Timer2.Interval = 2000
                MenuItem10.Checked = False
                MenuItem11.Checked = True
                MenuItem12.Checked = False
                MenuItem13.Checked = False
                MenuItem14.Checked = False
                MenuItem15.Checked = False
                MenuItem16.Checked = False
                MenuItem17.Checked = False

            Case 3000
                Timer2.Interval = 3000
                MenuItem10.Checked = False
                MenuItem11.Checked = False
                MenuItem12.Checked = True
                MenuItem13.Checked = False
                MenuItem14.Checked = False
                MenuItem15.Checked = False
                MenuItem16.Checked = False
                MenuItem17.Checked = False
            Case 4000
                Timer2.Interval = 4000
                MenuItem10.Checked = False
                MenuItem11.Checked = False
                MenuItem12.Checked = False
                MenuItem13.Checked = True
                MenuItem14.Checked = False
                MenuItem15.Checked = False
                MenuItem16.Checked = False
                MenuItem17.Checked = False
            Case 5000
                Timer2.Interval = 5000
                MenuItem10.Checked = False
                MenuItem11.Checked = False
                MenuItem12.Checked = False
                MenuItem13.Checked = False
                MenuItem14.Checked = True
                MenuItem15.Checked = False
                MenuItem16.Checked = False
                MenuItem17.Checked = False
            Case 10000
                Timer2.Interval = 10000
                MenuItem10.Checked = False
                MenuItem11.Checked = False
                MenuItem12.Checked = False
                MenuItem13.Checked = False
                MenuItem14.Checked = False
                MenuItem15.Checked = True
                MenuItem16.Checked = False
                MenuItem17.Checked = False
            Case 30000
                Timer2.Interval = 30000
                MenuItem10.Checked = False
                MenuItem11.Checked = False
                MenuItem12.Checked = False
                MenuItem13.Checked = False
                MenuItem14.Checked = False
                MenuItem15.Checked = False
                MenuItem16.Checked = True
                MenuItem17.Checked = False
            Case 60000
                Timer2.Interval = 60000
                MenuItem10.Checked = False
                MenuItem11.Checked = False
                MenuItem12.Checked = False
                MenuItem13.Checked = False
                MenuItem14.Checked = False
                MenuItem15.Checked = False
                MenuItem16.Checked = False
                MenuItem17.Checked = True
            Case Else
                ' An unlisted stored value, including the 0 left by a failed or missing read,
                ' behaves like Case 5000: a five-second interval with MenuItem14 checked.
                Timer2.Interval = 5000
                MenuItem10.Checked = False
                MenuItem11.Checked = False
                MenuItem12.Checked = False
                MenuItem13.Checked = False
                MenuItem14.Checked = True
                MenuItem15.Checked = False
                MenuItem16.Checked = False
                MenuItem17.Checked = False
        End Select

        ' Tray
        If Tray = False Then
            ' Tray is compared with False, which matches 0, so the hidden-to-tray state shows
            ' NotifyIcon1. Any nonzero value shows the window instead.
            NotifyIcon1.Visible = True
            NotifyIcon2.Visible = False
            Visible = False
        Else
            Visible = True
            NotifyIcon1.Visible = False
            NotifyIcon2.Visible = False
        End If

        ' Get the boost flag and modify the monitor
        If boost = 1 Then
            ' Only 1 enables the cycle here. Because the next test matches 0, any other stored
            ' number leaves both Timer2 and the boost menus as they were.
            Timer2.Enabled = True
            MenuItem22.Checked = True
            MenuItem23.Checked = False
            MenuItem30.Checked = False
        ElseIf boost = False Then
            Timer2.Enabled = False
            MenuItem22.Checked = False
            MenuItem23.Checked = True
            MenuItem30.Checked = True
        End If

        ' Xtra MODE
        If mode = 1 Then
            ' Any mode other than 1, including an unread 0, checks MenuItem41.
            MenuItem40.Checked = True
            MenuItem41.Checked = False
        Else
            MenuItem40.Checked = False
            MenuItem41.Checked = True
        End If

        'Registeration Key test
        If Secure.Verify(UserID, Key) = True Then
            ' A verified UserID and Key hides the register menu item and skips every trial check.
            MenuItem6.Visible = False
            MenuItem6.Checked = True
            RegisterLabel = " Registered Version "
            ' Check to see if user is registered OR NOT
        ElseIf LibProtector.HasExpired() = True Then
            ' Set to Front
            Secure.BringToFront()
            ' On expiry the registration form shows Button3 in place of Button2. The main form is
            ' hidden and disabled, and Timer2 is stopped so that no monitoring cycles run.
            Secure.Button2.Visible = False
            Secure.Button3.Visible = True
            Visible = False
            ' Disable the main program
            ' Show the register Window
            Secure.Visible = True
            Enabled = False
            Timer2.Enabled = False
            Secure.Label3.Text = " Days Left : " + LibProtector.GetDaysLeft().ToString
        ElseIf LibProtector.GetDaysLeft().ToString <= 5 Then
            Secure.Label3.Text = " Days Left : " + LibProtector.GetDaysLeft().ToString
            ' Do we know if trial has been clicked?
            If TrailWasClicked = False Then
                Secure.Visible = True
                Enabled = False
                Visible = False
                ' So set the label to the main form
                Secure.Label3.Text = " Days Left : " + LibProtector.GetDaysLeft().ToString
                RegisterLabel = "Please register Days Left : " + LibProtector.GetDaysLeft().ToString
            End If
        End If
        ' Runs after every branch above, so NotifyIcon1 is visible at the end even when the Tray
        ' branch had hidden it.
        NotifyIcon1.Visible = True
        NotifyIcon2.Visible = False
        Return

' Errors are swallowed. Any menu states and the gate from the point of failure onward are left as
' they were.
ErrorHandler:

    End Sub

    ''' <summary>
    ''' Unlike checkstatus, a successful Verify also re-enables this form and Timer2. The
    ''' unregistered, unexpired case shows the registration form with no five-day threshold, and
    ''' Timer4 is turned off first in every branch.
    ''' </summary>
    Sub Secure_check()
        Timer4.Enabled = False
        If Secure.Verify(UserID, Key) = True Then
            ' Check to see if user is registered OR NOT
            MenuItem6.Visible = False
            MenuItem6.Checked = True
            Enabled = True
            Timer2.Enabled = True
            Timer4.Enabled = False
        ElseIf LibProtector.HasExpired() = True Then
            ' Set to Front
            Secure.BringToFront()
            Secure.Button2.Visible = False
            Secure.Button3.Visible = True
            Visible = False
            ' Disable the main program
            ' Show the register Window
            Secure.Visible = True
            Enabled = False
            Timer2.Enabled = False
            Secure.Label3.Text = ""
            Secure.Label3.Text = " Days Left : " + LibProtector.GetDaysLeft().ToString 'GET DAYS LEFT LEFT DYNAMICALLY
        Else
            Secure.Label3.Text = ""
            Secure.Label3.Text = " Days Left : " + LibProtector.GetDaysLeft().ToString 'GET DAYS LEFT LEFT DYNAMICALLY
            Secure.Visible = True
            Enabled = False
            Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Runs once at the end of the constructor and then on every Timer4 tick. Once Verify succeeds
    ''' it disables Timer4 and returns, so later ticks stop. Until then, each tick repeats the
    ''' expiry or near-expiry lock-out.
    ''' </summary>
    Sub checkstatus()

        If Secure.Verify(UserID, Key) = True Then
            ' Check to see if user is registered OR NOT
            MenuItem6.Visible = False
            MenuItem6.Checked = True
            Timer2.Enabled = True
            Timer4.Enabled = False
            RegisterLabel = " Registered Version "
            Return
        ElseIf LibProtector.HasExpired() = True Then
            ' Set to Front
            Secure.BringToFront()
            Secure.Button2.Visible = False
            Secure.Button3.Visible = True
            Visible = False
            ' Disable the main program
            ' Show the register Window
            Secure.Visible = True
            Enabled = False
            Timer2.Enabled = False
            Secure.Label3.Text = " Days Left : " + LibProtector.GetDaysLeft().ToString 'GET DAYS LEFT LEFT DYNAMICALLY
        Else
            ' Check to see if user is registered
            On Error GoTo DaysLeftFound
            If LibProtector.GetDaysLeft().ToString <= 5 Then
                Secure.Label3.Text = " Days Left : " + LibProtector.GetDaysLeft().ToString
                ' Do we know if trial has been clicked?
                If TrailWasClicked = False Then
                    Secure.Visible = True
                    Enabled = False
                    Visible = False
                    ' So set the label to the main form
                    RegisterLabel = "Please register Days Left : " + LibProtector.GetDaysLeft().ToString
                End If
            End If
        End If

        ' Skips the DaysLeftFound block on the normal path.
        Return

DaysLeftFound:

        If TrailWasClicked = False Then
            Secure.Visible = True
            Enabled = False
            Visible = False
            ' So set the label to the main form
            RegisterLabel = "Please register Days Left : " + LibProtector.GetDaysLeft().ToString
        End If
    End Sub

    Sub getProcess()

    End Sub

    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub


    ''' <summary>
    ''' The worker half of the cycle. It runs Core, hands control back to Timer2 and disables
    ''' itself, so Core runs once per Timer2 tick and not on every Timer1 tick.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick

        On Error GoTo ErrorHandler

        ' Core is the Business Logic of the program = Algorithm for the program
        Core()

        ' If Core raises an error, the handler skips these lines. Timer1 then stays enabled and
        ' retries Core on its next tick.
        Timer2.Enabled = True
        Timer1.Enabled = False
        ' Drops the about window reference. The next MenuItem5 click hits a null reference, and
        ' its catcher builds a fresh Form2.
        aboutwindows = Nothing
        Dim pIDProc As Process
        pIDProc = System.Diagnostics.Process.GetCurrentProcess

        ' change priority
        If Visible = True Then
            ' Normal priority while the window is shown, BelowNormal while it sits in the tray.
            pIDProc.PriorityClass = ProcessPriorityClass.Normal
        Else
            pIDProc.PriorityClass = ProcessPriorityClass.BelowNormal
        End If
        Return

ErrorHandler:

    End Sub

    Private Sub Core()

        On Error GoTo ErrorHandler

        ' See if the recover process is busy
        Label1.Text = "Status: Checking OS"

        ' And binds tighter than Or, so this reads (recover and not busy and not game) or
        ' gameisdead. For example, gameisdead being True restores the baseline priorities even
        ' while the engine is busy. Clearing flag here lets the next game detection capture a new
        ' baseline.
        If NewController.recover = True And NewController.isbusy = False And NewController.game = False Or NewController.gameisdead = True Then
            tempProcess.setbackpriority()
            Label1.Text = "Status"
            Label1.Text = "Status : Set Back"
            NewController.recover = False
            NewController.gameisdead = False
            flag = False

            Label1.Text = "Status: Recover is running"
        End If

        ' Core does no monitor work unless boost is 1. The boostfor step at the end still runs
        ' either way.
        If boost = 1 Then

            ' Check to see if we within our settaable limits
            If NewController.isbusy = False And NewController.recover = False Then
                NotifyIcon1.Visible = True
                NotifyIcon2.Visible = False
                ' call Process Monitor to refresh its list of easily changeable processes
                NewController.donewmonitorlist()
                If NewController.isbusy = False Then
                    Label1.Text = "Status :Not Busy"
                Else
                    If NewController.game = True And flag = False Then
                        ' flag makes the baseline capture happen once per game session: the first
                        ' busy cycle with game set takes it, and the flag blocks another capture
                        ' until the recovery branch clears it.
                        tempProcess.GetDefaults()
                        flag = True
                        Label1.Text = "Status: Rbusy"
                    End If

                    NewController.setMonitorProcess()
                    NewController.SetSystemProcess()
                    Label1.Text = "Status"
                    Label1.Text = "Status : Check Boost"
                End If

            ElseIf NewController.isbusy = True Then

                ' run only if another process hasnt already has set system parameters to higher priority
                If mode = 1 Then
                    ' In mode 1 the settings are reapplied on every busy cycle. Other modes only
                    ' refresh the monitor list while busy.
                    NewController.setMonitorProcess()
                    NewController.donewmonitorlist()
                    NewController.SetSystemProcess()
                    Label1.Text = "Status"
                    Label1.Text = "Status : Set"
                Else
                    NewController.donewmonitorlist()
                End If

                ' Shows the busy icon with the monitored names in its tooltip. Timer5 also
                ' switches these icons on the busy flag.
                printtotooltip()
                NotifyIcon1.Visible = False
                NotifyIcon2.Visible = True

            End If
        End If
        ' Independent of boost, so BoostFor runs whenever boostfor is on, even with the monitor
        ' switched off.
        If boostfor = True Then
            NewController.BoostFor()
        End If
        Return
' Errors are swallowed. Because Timer1_Tick's own handler then skips its cleanup, the cycle
' retries on the next Timer1 tick.
ErrorHandler:

    End Sub

    ' used to print the processes under the tooltip
    Private Sub printtotooltip()
        'loop through the array of bound processes
        NotifyIcon2.Text = " Process Names: "
        ' Builds the busy icon's tooltip from the names in the engine's monitor list. The error
        ' trap is set after the enumerator is created, so only failures inside the loop reach the
        ' fallback.
        Dim Desc As IEnumerator = NewController.myMonitorList.GetEnumerator()
        On Error GoTo ErrorHandler
        While Desc.MoveNext
            NotifyIcon2.Text = NotifyIcon2.Text + " " + Desc.Current
            ' The second argument to Trace.WriteLine is the category.
            Trace.WriteLine(" Form1:ProntToolTip [] -->", NotifyIcon2.Text + " " + Desc.Current)

        End While
        Return
        ' Number Of Processes
ErrorHandler:
        ' Fallback when building the names fails. For example, a long list can exceed NotifyIcon's
        ' tooltip length limit, and then only the count is shown, such as "Number Of Processes :
        ' 7".
        NotifyIcon2.Text = "Number Of Processes : " + NewController.myMonitorList.Count.ToString
    End Sub

    ''' <summary>
    ''' The timing half of the cycle. It refreshes the three counters and the active label from the
    ''' engine, reloads the user list when asked to, and arms Timer1, which then runs Core.
    ''' </summary>
    Private Sub Timer2_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer2.Tick

        ' OFFICE : ,"sslaunch","ucmapi","lotussq","excel","winword","msimn","wordmail"}
        Label2.Text = "Applications : "
        Label2.Text = Label2.Text + NewController.office_counter.ToString
        ' MEDIA : {"Winamp","mplayer2"}
        Label3.Text = "Audio/Video : "
        Label3.Text = Label3.Text + NewController.Media_Counter.ToString
        ' GAMES
        Label4.Text = "Games : "
        Label4.Text = Label4.Text + NewController.games_counter.ToString

        Label5.Text = "Active: "
        Label5.Text = "Active: " + NewController.Active
        Label1.Text = "Status: Starting New Cycle"
        If NewUserList = True Then
            NewController.getUserList()
        End If

        Timer1.Enabled = True

    End Sub
    Private Sub CompareAndSet(ByVal MyName As String(), ByVal ListProcName As String)

    End Sub
    Private Sub Label1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub
    Private Sub MenuItem8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem8.Click
        ' Restores the startup priorities, then End stops the process at once without the usual
        ' form shutdown.
        defaultParams.setbackpriority()
        End
    End Sub

    ''' <summary>
    ''' Each interval item sets the cycle length, moves the single check mark and persists the
    ''' value. SetDefaults can restore the check mark at the next start only because every value
    ''' written here appears in its Select Case.
    ''' </summary>
    Private Sub MenuItem10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem10.Click
        ' change interval
        Timer2.Interval = 1000
        MenuItem10.Checked = True
        MenuItem11.Checked = False
        MenuItem12.Checked = False
        MenuItem13.Checked = False
        MenuItem14.Checked = False
        MenuItem15.Checked = False
        MenuItem16.Checked = False
        MenuItem17.Checked = False

        ' Written as "Interval", the value getRegistry reads back at startup.
        registry.RegSetKeyValue("Software\\ObtaVio\\xtrawarp\\Config", "Interval", Timer2.Interval)
    End Sub

    Private Sub MenuItem11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem11.Click
        ' change interval
        Timer2.Interval = 2000
        MenuItem10.Checked = False
        MenuItem11.Checked = True
        MenuItem12.Checked = False
        MenuItem13.Checked = False
        MenuItem14.Checked = False
        MenuItem15.Checked = False
        MenuItem16.Checked = False
        MenuItem17.Checked = False

        registry.RegSetKeyValue("Software\\ObtaVio\\xtrawarp\\Config", "Interval", Timer2.Interval)
    End Sub

    Private Sub MenuItem12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem12.Click
        Timer2.Interval = 3000
        MenuItem10.Checked = False
        MenuItem11.Checked = False
        MenuItem12.Checked = True
        MenuItem13.Checked = False
        MenuItem14.Checked = False
        MenuItem15.Checked = False
        MenuItem16.Checked = False
        MenuItem17.Checked = False

        registry.RegSetKeyValue("Software\\ObtaVio\\xtrawarp\\Config", "Interval", Timer2.Interval)
    End Sub

    Private Sub MenuItem13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem13.Click
        Timer2.Interval = 4000
        MenuItem10.Checked = False
        MenuItem11.Checked = False
        MenuItem12.Checked = False
        MenuItem13.Checked = True
        MenuItem14.Checked = False
        MenuItem15.Checked = False
        MenuItem16.Checked = False
        MenuItem17.Checked = False

        registry.RegSetKeyValue("Software\\ObtaVio\\xtrawarp\\Config", "Interval", Timer2.Interval)
    End Sub

    Private Sub MenuItem14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem14.Click
        Timer2.Interval = 5000
        MenuItem10.Checked = False
        MenuItem11.Checked = False
        MenuItem12.Checked = False
        MenuItem13.Checked = False
        MenuItem14.Checked = True
        MenuItem15.Checked = False
        MenuItem16.Checked = False
        MenuItem17.Checked = False

        registry.RegSetKeyValue("Software\\ObtaVio\\xtrawarp\\Config", "Interval", Timer2.Interval)
    End Sub

    Private Sub MenuItem15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem15.Click
        Timer2.Interval = 10000
        MenuItem10.Checked = False
        MenuItem11.Checked = False
        MenuItem12.Checked = False
        MenuItem13.Checked = False
        MenuItem14.Checked = False
        MenuItem15.Checked = True
        MenuItem16.Checked = False
        MenuItem17.Checked = False

        registry.RegSetKeyValue("Software\\ObtaVio\\xtrawarp\\Config", "Interval", Timer2.Interval)
    End Sub

    Private Sub MenuItem16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem16.Click
        Timer2.Interval = 30000
        MenuItem10.Checked = False
        MenuItem11.Checked = False
        MenuItem12.Checked = False
        MenuItem13.Checked = False
        MenuItem14.Checked = False
        MenuItem15.Checked = False
        MenuItem16.Checked = True
        MenuItem17.Checked = False

        registry.RegSetKeyValue("Software\\ObtaVio\\xtrawarp\\Config", "Interval", Timer2.Interval)
    End Sub

    Private Sub MenuItem17_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem17.Click
        Timer2.Interval = 60000
        MenuItem10.Checked = False
        MenuItem11.Checked = False
        MenuItem12.Checked = False
        MenuItem13.Checked = False
        MenuItem14.Checked = False
        MenuItem15.Checked = False
        MenuItem16.Checked = False
        MenuItem17.Checked = True

        registry.RegSetKeyValue("Software\\ObtaVio\\xtrawarp\\Config", "Interval", Timer2.Interval)
    End Sub

    ''' <summary>
    ''' The first click finds aboutwindows set to Nothing, so the property access fails and the
    ''' catcher builds and shows a new Form2 with the version. Later clicks reuse that form until
    ''' Timer1_Tick clears the reference.
    ''' </summary>
    Private Sub MenuItem5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem5.Click
        On Error GoTo catcher
        ' Show the about Window
        aboutwindows.Register.Text = RegisterLabel
        aboutwindows.Visible = True

        Return
catcher:
        aboutwindows = New Form2
        aboutwindows.Label1.Text = BUILD_VERSION
        aboutwindows.Register.Text = RegisterLabel
        aboutwindows.Visible = True

    End Sub

    Private Sub MenuItem31_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem31.Click
        ' Restores the startup priorities and removes both tray icons before End ends the process.
        defaultParams.setbackpriority()
        NotifyIcon1.Visible = False
        NotifyIcon2.Visible = False
        End
    End Sub

    ''' <summary>
    ''' Hides the window to the tray and persists that choice, so SetDefaults starts hidden next
    ''' time.
    ''' </summary>
    Private Sub MenuItem7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem7.Click
        ' Hide to tray
        Visible = False
        NotifyIcon1.Visible = True
        Tray = 0
        CaseofTray()
    End Sub

    ''' <summary>
    ''' Persists the current Tray value. It replaces the shared registry helper with a new instance
    ''' first.
    ''' </summary>
    Sub CaseofTray()
        registry = New RegUtils()
        registry.RegSetKeyValue("Software\\ObtaVio\\xtrawarp\\Config", "Tray", Tray)

    End Sub

    ''' <summary>
    ''' Shows the window and persists Tray as 1, so later startups open visibly.
    ''' </summary>
    Private Sub MenuItem32_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem32.Click
        Tray = 1
        CaseofTray()
        Visible = True
        BringToFront()
    End Sub



    Private Sub MenuItem6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub
    ''' <summary>
    ''' Turns boosting on: it restarts the cycle through Timer2, records boost as 1 and clears
    ''' MenuItem30, which marks the off state.
    ''' </summary>
    Private Sub MenuItem22_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem22.Click
        Timer2.Enabled = True
        MenuItem22.Checked = True
        MenuItem23.Checked = False
        boost = 1
        registry.RegSetKeyValue("Software\\ObtaVio\\xtrawarp\\Config", "Boost", boost)
        MenuItem30.Checked = False
    End Sub

    ''' <summary>
    ''' Turns boosting off. It also stops Timer1, so a Core run already armed by Timer2 does not
    ''' happen.
    ''' </summary>
    Private Sub MenuItem23_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem23.Click
        MenuItem22.Checked = False
        MenuItem23.Checked = True
        Timer2.Enabled = False
        Timer1.Enabled = False
        boost = 0
        MenuItem30.Checked = True
        registry.RegSetKeyValue("Software\\ObtaVio\\xtrawarp\\Config", "Boost", boost)
    End Sub


    Private Sub MenuItem24_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem24.Click
        ' Runs one Core pass immediately, outside the Timer2 and Timer1 cycle.
        Core()
    End Sub


    ''' <summary>
    ''' MenuItem30 is checked while boosting is off, so clicking it flips to the opposite state and
    ''' keeps MenuItem22 and MenuItem23 in step. Unlike MenuItem23, turning boosting off here leaves
    ''' Timer1 untouched.
    ''' </summary>
    Private Sub MenuItem30_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem30.Click
        On Error GoTo ErrorHandler
        ' change menu attributes
        If MenuItem30.Checked = True Then
            MenuItem30.Checked = False
            boost = 1
            MenuItem22.Checked = True
            MenuItem23.Checked = False
            Timer2.Enabled = True
            registry.RegSetKeyValue("Software\\ObtaVio\\xtrawarp\\Config", "Boost", boost)
        Else
            MenuItem30.Checked = True
            Timer2.Enabled = False
            boost = 0
            MenuItem22.Checked = False
            MenuItem23.Checked = True
            registry.RegSetKeyValue("Software\\ObtaVio\\xtrawarp\\Config", "Boost", boost)
        End If
        Return

ErrorHandler:

    End Sub
    Private Sub MenuItem29_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub ProgressBar1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub NotifyIcon1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles NotifyIcon1.MouseDown

    End Sub
    ''' <summary>
    ''' Shows the registration form. If that fails, the catcher creates a new Form3 and shows it.
    ''' </summary>
    Private Sub MenuItem6_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem6.Click

        ' Show secure
        On Error GoTo catcher
        Secure.Visible = True
        Secure.Visible = True

        Return
catcher:

        Secure = New Form3
        Secure.Visible = True

    End Sub


    Private Sub MenuItem27_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem27.Click
        ' Process.Start hands the address to the shell, which opens it in the default browser. The
        ' other page links below work the same way.
        System.Diagnostics.Process.Start("http://obtavio.example")
    End Sub

    Private Sub MenuItem28_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem28.Click
        System.Diagnostics.Process.Start("http://obtavio.example/help.html")
    End Sub

    Private Sub MenuItem35_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem35.Click
        System.Diagnostics.Process.Start("http://www.obtavio.example/faq.html")
    End Sub

    Private Sub MenuItem36_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        System.Diagnostics.Process.Start("http://www.obtavio.example/releaseNotes.text")
    End Sub

    Private Sub Timer3_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer3.Tick

    End Sub
    Private Sub MenuItem26_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem26.Click
        System.Diagnostics.Process.Start("http://www.obtavio.example/files.htm")
    End Sub

    Private Sub MenuItem19_Click(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub MenuItem37_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        defaultParams.setbackpriority()
    End Sub

    Private Sub MenuItem19_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub MenuItem37_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem37.Click
        ' Restores the startup priority snapshot without exiting.
        defaultParams.setbackpriority()
    End Sub

    ''' <summary>
    ''' Mode 1 makes Core reapply the settings on every busy cycle. The value is stored as
    ''' "XtraMode".
    ''' </summary>
    Private Sub MenuItem40_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem40.Click
        mode = 1
        MenuItem40.Checked = True
        MenuItem41.Checked = False
        registry.RegSetKeyValue("Software\\ObtaVio\\xtrawarp\\Config", "XtraMode", mode)
    End Sub

    Private Sub MenuItem41_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem41.Click
        ' Any value other than 1 means refresh-only busy cycles in Core. 2 is the value written
        ' for that choice.
        mode = 2
        MenuItem41.Checked = True
        MenuItem40.Checked = False
        registry.RegSetKeyValue("Software\\ObtaVio\\xtrawarp\\Config", "XtraMode", mode)
    End Sub

    Private Sub MenuItem38_Click(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub MenuItem43_Click(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub MenuItem44_Click(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub Timer4_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer4.Tick
        ' Repeats the registration and trial gate until checkstatus disables Timer4.
        checkstatus()
    End Sub

    Private Sub Timer5_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub


    Private Sub start()

    End Sub

    ''' <summary>
    ''' Forces a garbage collection and then asks the engine to rescan its process list,
    ''' independently of the Timer2 and Timer1 cycle.
    ''' </summary>
    Private Sub Timer6_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer6.Tick
        ' Clear the Memory
        System.GC.Collect()
        ' rescan the process list
        NewController.checkthelist()
    End Sub


    ''' <summary>
    ''' Toggles start at login based on the current check mark. Turning it on registers the path of
    ''' the executing assembly's first module under the run entry name that SetDefaults reads.
    ''' </summary>
    Private Sub MenuItem29_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem29.Click


        Dim myModule As System.Reflection.Module
        If MenuItem29.Checked = False Then
            ' Generate the executible path
            myModule = System.Reflection.Assembly.GetExecutingAssembly().GetModules()(0)

            ' Start XtraWarp up on GIU Login
            Call New RegUtils().RegSetRunStatus("xtrawarp", myModule.FullyQualifiedName)
            MenuItem29.Checked = True
        Else
            MenuItem29.Checked = False
            Call New RegUtils().RegSetRunStatus("xtrawarp", "")
        End If

    End Sub

    ''' <summary>
    ''' Keeps the tray icons in step with the engine's busy flag on its own schedule, so the icon
    ''' can change between Core cycles.
    ''' </summary>
    Private Sub Timer5_Tick_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer5.Tick
        If NewController.isbusy = False Then
            NotifyIcon1.Visible = True
            NotifyIcon2.Visible = False
        Else
            NotifyIcon1.Visible = False
            NotifyIcon2.Visible = True
        End If
    End Sub

    Private Sub MenuItem25_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub
    ''' <summary>
    ''' The check marks and the engine flag change before the registry write, so if the write fails
    ''' the setting still applies until exit and only the message reports the failure.
    ''' </summary>
    Private Sub smarton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles smarton.Click
        On Error GoTo failed
        smarton.Checked = True
        NewController.smart = True
        smartoff.Checked = False
        registry.RegSetKeyValue("Software\\ObtaVio\\xtrawarp\\Config", "Smart", NewController.smart)
        Return
failed:
        MsgBox("Failed to write to registry --> SmartOn", MsgBoxStyle.Critical, "XtraError")
    End Sub

    ''' <summary>
    ''' Same order as smarton_Click: the in-memory state changes first, and a failed write only
    ''' shows the message.
    ''' </summary>
    Private Sub smartoff_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles smartoff.Click
        On Error GoTo failed
        smarton.Checked = False
        NewController.smart = False
        smartoff.Checked = True
        registry.RegSetKeyValue("Software\\ObtaVio\\xtrawarp\\Config", "Smart", NewController.smart)
        Return
failed:
        MsgBox("Failed to write to registry --> SmartOff", MsgBoxStyle.Critical, "XtraError")
    End Sub

    ''' <summary>
    ''' Resets the engine counters. The labels show the zeros on the next Timer2 tick.
    ''' </summary>
    Private Sub Button1_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        NewController.Media_Counter = 0
        NewController.office_counter = 0
        NewController.games_counter = 0
    End Sub


    ''' <summary>
    ''' Opens the editor with references to this form and to the shared engine, and disables this
    ''' form while the editor is open.
    ''' </summary>
    Private Sub MenuItem36_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem36.Click
        Dim myform As Editor
        myform = New Editor  ' Create an Editor instance.
        myform.Visible = True  ' Make it visible.
        Enabled = False
        myform.Main = Me
        myform.Engine_Object = NewController
    End Sub

    ''' <summary>
    ''' Read by getRegistry, shown by SetDefaults and checked by Core on every cycle, whatever the
    ''' boost setting.
    ''' </summary>
    Dim boostfor As Boolean
    ''' <summary>
    ''' Turns on use of the user list in the engine and persists it as "UserList".
    ''' </summary>
    Private Sub MenuItem45_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem45.Click
        NewController.useUserList = True
        registry.RegSetKeyValue("Software\\ObtaVio\\xtrawarp\\Config", "UserList", NewController.useUserList)

        MenuItem45.Checked = True
        MenuItem46.Checked = False
    End Sub

    Private Sub MenuItem46_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem46.Click
        NewController.useUserList = False
        registry.RegSetKeyValue("Software\\ObtaVio\\xtrawarp\\Config", "UserList", NewController.useUserList)

        MenuItem45.Checked = False
        MenuItem46.Checked = True
    End Sub

    ''' <summary>
    ''' Enables the BoostFor step at the end of each Core pass and persists it as "BoostFor".
    ''' </summary>
    Private Sub MenuItem47_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem47.Click
        MenuItem47.Checked = True
        MenuItem48.Checked = False
        boostfor = True
        registry.RegSetKeyValue("Software\\ObtaVio\\xtrawarp\\Config", "BoostFor", boostfor)
    End Sub

    ''' <summary>
    ''' Disables the BoostFor step in Core and persists that choice.
    ''' </summary>
    Private Sub MenuItem48_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem48.Click
        MenuItem47.Checked = False
        MenuItem48.Checked = True
        boostfor = False
        registry.RegSetKeyValue("Software\\ObtaVio\\xtrawarp\\Config", "BoostFor", boostfor)
    End Sub

    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub Label5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label5.Click

    End Sub

    Private Sub PictureBox2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox2.Click
        System.Diagnostics.Process.Start("http://obtavio.example")
    End Sub
End Class
