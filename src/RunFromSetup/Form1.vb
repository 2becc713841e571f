Partial Public Class Form1

#Region " Windows Form Designer generated code "


    ''' <summary>
    ''' The main entry point for the application.
    ''' </summary>
    <STAThread()> Public Shared Sub Main()
        Application.Run(New Form1)
    End Sub

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call


        'If you wanted to run something other than an EXE or a BAT, then 
        'just make it a BAT and run whatever you want from there!



        Dim cmds() As String
        Dim cmdLine As String = ""
        Dim ctr As Integer

        cmds = Environment.GetCommandLineArgs()
        If cmds.Length > 2 Then
            For ctr = 2 To cmds.Length - 1
                ' Quotes are already stripped, so an argument with a space is quoted again to
                ' reach the target as one argument.
                If cmds(ctr).Contains(" ") Then cmds(ctr) = """" & cmds(ctr) & """"
                cmdLine &= cmds(ctr) & " "
            Next
        End If

        ' End below exits before Application.Run ever shows the form. With no program named
        ' there is nothing to start, and the launcher ends quietly.
        If cmds.Length > 1 Then
            System.Diagnostics.Process.Start(cmds(1), cmdLine)
        End If

        End

    End Sub

#End Region

End Class
