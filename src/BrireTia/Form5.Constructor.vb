' Sets up the form's state when it is built and frees its designer components when it is disposed.
' The constructor first lets the designer create the controls declared below. It then creates the
' CExpire object, loads defaults into a DefaultSystemProcess, and creates an Engine_2 with both of
' its flags cleared. Dispose frees the designer container, then hands off to the base form.
Imports Microsoft.Win32
Imports System.Security.AccessControl
Imports CallaLio
Imports GalteTec

Partial Public Class Form5
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Declaring these with WithEvents lets event handlers attach through Handles clauses.
    ''' </summary>
    Friend WithEvents GroupBox10 As System.Windows.Forms.GroupBox
    Friend WithEvents ToolTip18 As System.Windows.Forms.ToolTip
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
    Friend WithEvents Button17 As System.Windows.Forms.Button
    Friend WithEvents ToolTip17 As System.Windows.Forms.ToolTip
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents TextBox6 As System.Windows.Forms.TextBox
    Friend WithEvents ToolTip16 As System.Windows.Forms.ToolTip
    Friend WithEvents CheckBox11 As System.Windows.Forms.CheckBox
    Friend WithEvents Button12 As System.Windows.Forms.Button
    Friend WithEvents MemoryTimer As System.Windows.Forms.Timer
    Friend WithEvents ListBox3 As System.Windows.Forms.ListBox
    Friend WithEvents ToolTip15 As System.Windows.Forms.ToolTip
    Friend WithEvents GroupBox16 As System.Windows.Forms.GroupBox
    Friend WithEvents Label44 As System.Windows.Forms.Label
    Friend WithEvents TextBox7 As System.Windows.Forms.TextBox
    Friend WithEvents ToolTip14 As System.Windows.Forms.ToolTip
    Friend WithEvents Button21 As System.Windows.Forms.Button
    Friend WithEvents Button22 As System.Windows.Forms.Button
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' The GUID string, the name and the two numbers are passed unchanged to CExpire.
        LibProtector = New CExpire("{8148F2BA-8DA1-4a77-89DB-BE0173022E47}", "IXServer32", 30, 200)

        defaultParams = New DefaultSystemProcess
        ' GetDefaults runs inside the constructor, so defaultParams is filled before the form can
        ' be used.
        defaultParams.GetDefaults()

        NewController = New Engine_2
        ' The engine starts with recover and isbusy both False.
        NewController.recover = False
        NewController.isbusy = False
    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Components are freed only when disposing is True, but the base Dispose runs in both
        ' cases.
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer


    Private NewController As Engine_2

    Private defaultParams As DefaultSystemProcess

    Dim LibProtector As CExpire
    ''' <summary>
    ''' VB runs field initializers right after MyBase.New, so memory exists before
    ''' InitializeComponent.
    ''' </summary>
    Private memory As New MemoryStats


End Class
