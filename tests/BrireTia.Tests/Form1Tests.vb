Imports Microsoft.Win32

Public Class Form1Tests

    <Fact>
    Public Sub SetDefaultsChecksTheMenuItemsOfTheSavedSettings()
        ResetRegistry()
        ' These settings are saved before the form is built, so its constructor finds them. The
        ' values 10000, 1 and True are expected to tick MenuItem15, MenuItem40 and MenuItem47, and
        ' not MenuItem14.
        SetConfig("Interval", 10000)
        SetConfig("XtraMode", 1)
        SetConfig("BoostFor", True)
        ' The user list sits directly under xtrawarp, not under Config, and ListSize gives how
        ' many numbered names are read.
        Using key As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\ObtaVio\xtrawarp", True)
            key.SetValue("ListSize", 2)
            key.SetValue("0", "quake3")
            key.SetValue("1", "war3")
        End Using
        Using form As New BrireTia.Form1
            Assert.True(form.MenuItem15.Checked)
            Assert.False(form.MenuItem14.Checked)
            Assert.True(form.MenuItem40.Checked)
            Assert.True(form.MenuItem47.Checked)
            Assert.Equal(New Object() {"quake3", "war3"}, form.UserList.ToArray())
        End Using
    End Sub
End Class
