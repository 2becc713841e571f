Public Class Form1

    Public Shared Sub Main()
        Application.Run(New Form1())
    End Sub

    Public Sub New()
        MyBase.New()

        Me.InitializeComponent()

        ' Get the arguments
        Dim args() As String
        args = Environment.GetCommandLineArgs

        ' Element 0 is this executable's own path; later arguments are ignored.
        If args.Length > 1 Then
            Process.Start(args(1))
        End If
        End
    End Sub

End Class
