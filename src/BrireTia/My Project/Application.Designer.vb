Namespace My

    ' Starts the program with Form5, the main window.
    Partial Friend Class MyApplication
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.BrireTia.Form5
        End Sub
    End Class

End Namespace
