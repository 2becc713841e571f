Public Class Form1Tests

    <Fact>
    Public Sub SetDefaultsChecksTheMenuItemsOfTheSavedSettings()
        ResetRegistry()
        SetConfig("Interval", 10000)
        SetConfig("XtraMode", 1)
        Using form As New BrireTia.Form1
            Assert.True(form.MenuItem15.Checked)
            Assert.False(form.MenuItem14.Checked)
            Assert.True(form.MenuItem40.Checked)
        End Using
    End Sub
End Class
