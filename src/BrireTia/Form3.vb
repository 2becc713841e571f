''' <summary>
''' Form1's registration window: the days left in Label3, Button2 to go on with the trial and
''' Button3 to leave once it has expired. Control is the window it locks.
''' </summary>
Public Class Form3
    Inherits System.Windows.Forms.Form

    Friend WithEvents Label3 As New Label
    Friend WithEvents Button2 As New Button
    Friend WithEvents Button3 As New Button
    Public Control As Form1

    Public Sub New()
        MyBase.New()
        Text = "Register XtraWarp"
        ClientSize = New System.Drawing.Size(300, 80)
        Label3.SetBounds(10, 10, 280, 20)
        Button2.SetBounds(10, 40, 120, 25)
        Button2.Text = "Continue Trial"
        Button3.SetBounds(140, 40, 120, 25)
        Button3.Text = "Exit"
        Button3.Visible = False
        Controls.AddRange(New Control() {Label3, Button2, Button3})
    End Sub

    Public Function Verify(ByVal userName As String, ByVal IDcode As String) As Boolean
        Dim x As Integer = 1
        Dim User As New PS_Enc.KeyGen
        ' Same derivation as Form5.Verify and Form5.Button8_Click.
        User.generateKey(userName & "xtra" & Chr(x + Asc(10 / Math.Sin(CDbl(x))) * Math.Exp(x)))
        Return String.Compare(User.outputString(), IDcode) = 0
    End Function
End Class
