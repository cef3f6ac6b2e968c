Imports Microsoft.Win32

<Collection("Program")>
Public Class SettingsTests
    ''' <summary>
    ''' Job 11: the Options window shows the settings in force, and OK saves the chosen ones, which
    ''' ReadConfig reads back, and applies start-up through the Run key.
    ''' </summary>
    <Fact>
    Public Sub OptionsSaveTheChosenSettings()
        cAuto = True : cUnhide = True : cImmunity = True : cAction = iAction.iFreeze : wLog = False
        Dim Options As frmoption = InfBlocker.My.MyProject.Forms.frmoption
        Options.Show()
        Assert.True(Options.optauto.Checked And Options.chkunhide.Checked And Options.chkimmune.Checked And Options.optfreeze.Checked)
        Options.optshow.Checked = True : Options.optdelete.Checked = True : Options.chkunhide.Checked = False : Options.chkstart.Checked = True
        Options.cmdok.PerformClick()
        cAuto = True : cUnhide = True : cImmunity = False : cAction = iAction.iFreeze
        ReadConfig()
        Assert.False(cAuto Or cUnhide)
        Assert.True(cImmunity)
        Assert.Equal(iAction.iDelete, cAction)
        Assert.True(OnStart())
        AddToStart(False)
        Assert.False(OnStart())
    End Sub

    ''' <summary>
    ''' Job 11: under the administrator stand-in, "Disable USB Mass Storage" sets USBSTOR's Start to
    ''' 4 and clearing it sets 3; "Write Protect" sets WriteProtect and clearing it clears it.
    ''' </summary>
    <Fact>
    Public Sub UsbMassStorageSwitches()
        Dim Options As frmoption = InfBlocker.My.MyProject.Forms.frmoption
        Options.Show()
        Dim UsbStor As String = "HKEY_LOCAL_MACHINE\System\CurrentControlSet\Services\USBSTOR"
        Options.chkdisable.Checked = True
        Assert.Equal(4, Registry.GetValue(UsbStor, "Start", Nothing))
        Assert.False(MassStorageEnabled())
        Options.chkdisable.Checked = False
        Assert.Equal(3, Registry.GetValue(UsbStor, "Start", Nothing))
        Assert.True(MassStorageEnabled())
        Options.chkreadonly.Checked = True
        Assert.True(MassStorageReadOnly())
        Options.chkreadonly.Checked = False
        Assert.False(MassStorageReadOnly())
        Options.Close()
    End Sub

    ''' <summary>
    ''' Job 11: for a user who is not an administrator, either switch says so and goes back to the
    ''' state in force.
    ''' </summary>
    <Fact>
    Public Sub UsbMassStorageSwitchesStayForAUser()
        Dim Options As frmoption = InfBlocker.My.MyProject.Forms.frmoption, Admin As Security.Principal.IPrincipal = Threading.Thread.CurrentPrincipal
        Options.Show()
        Threading.Thread.CurrentPrincipal = New Security.Principal.GenericPrincipal(New Security.Principal.GenericIdentity("user"), {})
        Try
            Assert.Equal("Privilege Required", Answer(Sub() Options.chkdisable.Checked = True))
            Assert.False(Options.chkdisable.Checked)
            Assert.True(MassStorageEnabled())
            Assert.Equal("Privilege Required", Answer(Sub() Options.chkreadonly.Checked = True))
            Assert.False(Options.chkreadonly.Checked)
        Finally
            Threading.Thread.CurrentPrincipal = Admin
            Options.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Job 13: autoplay counts as off when an autorun policy value is set, the user's alone too.
    ''' </summary>
    <Fact>
    Public Sub AutoPlayFollowsThePolicies()
        AutoRun(False)
        Assert.False(AutoPlay())
        AutoRun(True)
        Assert.True(AutoPlay())
        Dim User As RegistryKey = Registry.CurrentUser.OpenSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\policies\Explorer\", True)
        User.SetValue("NoDriveAutoRun", &HFF)
        Assert.False(AutoPlay())
        User.DeleteValue("NoDriveAutoRun")
    End Sub

    ''' <summary>
    ''' Job 12: with the log on, each line goes to Activity.log too, which starts afresh once it
    ''' reaches 100000 bytes; with the log off nothing is written.
    ''' </summary>
    <Fact>
    Public Sub ActivityLog()
        Dim LogFile As String = IO.Path.Combine(App.Path, "Activity.log")
        IO.File.Delete(LogFile)
        jLog("not written")
        Assert.False(IO.File.Exists(LogFile))
        wLog = True
        Try
            jLog("first line")
            jLog("second line")
            Assert.EndsWith("second line", IO.File.ReadAllLines(LogFile)(1))
            IO.File.WriteAllText(LogFile, New String("x"c, 100000))
            jLog("after restart")
            Assert.EndsWith("after restart", Assert.Single(IO.File.ReadAllLines(LogFile)))
        Finally
            wLog = False
        End Try
    End Sub
End Class
