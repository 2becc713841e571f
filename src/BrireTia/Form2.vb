''' <summary>
''' Form1's about window: the build version in Label1, the registration state in Register.
''' </summary>
Public Class Form2
    Inherits System.Windows.Forms.Form

    Friend WithEvents Label1 As New Label
    Friend WithEvents Register As New Label

    Public Sub New()
        MyBase.New()
        Text = "About XtraWarp"
        ClientSize = New System.Drawing.Size(300, 70)
        Label1.SetBounds(10, 10, 280, 20)
        Register.SetBounds(10, 35, 280, 20)
        Controls.Add(Label1)
        Controls.Add(Register)
    End Sub
End Class
