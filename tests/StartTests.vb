<Collection("Program")>
Public Class StartTests
    ''' <summary>
    ''' Jobs 1 and 13: the first start writes the default settings, which read back as LoadDefault set
    ''' them, shows the shield and its balloon, and under the administrator switches autoplay off.
    ''' </summary>
    <Fact>
    Public Sub FirstStartWritesDefaultsAndSwitchesAutoplayOff()
        IO.File.Delete(SettingsFile)
        AutoRun(True)
        Assert.True(AutoPlay())
        Dim Main As frmmain = Start()
        Assert.Equal({"[Common]", "auto=True", "unhide=True", "immunity=True", "action=2", "log=False"}, IO.File.ReadAllLines(SettingsFile))
        cAuto = False : cUnhide = False : cImmunity = False : cAction = iAction.iDelete : wLog = True
        ReadConfig()
        Assert.True(cAuto And cUnhide And cImmunity And Not wLog)
        Assert.Equal(iAction.iFreeze, cAction)
        Assert.True(Main.Tray.Visible)
        Assert.Same(Main.Icon, Main.Tray.Icon)
        Assert.Equal("InfBlocker: Defense Shield Activated", Main.Tray.BalloonTipTitle)
        Assert.False(AutoPlay())
    End Sub

    ''' <summary>
    ''' Job 1: a later start reads the Settings.cfg that is there, whatever the case and spacing of its
    ''' names, on a profile without the autorun policy key too.
    ''' </summary>
    <Fact>
    Public Sub StartReadsExistingSettings()
        IO.File.WriteAllLines(SettingsFile, {"[common]", "Auto = False", "unhide=False", "IMMUNITY=True", "action=1", "log=False"})
        Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree("SOFTWARE\Microsoft\Windows\CurrentVersion\policies\Explorer")
        Try
            Assert.Contains("APP STARTED SUCCESSFULLY", Logged(Sub() Start()))
        Finally
            Microsoft.Win32.Registry.CurrentUser.CreateSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\policies\Explorer")
        End Try
        Assert.False(cAuto Or cUnhide Or wLog)
        Assert.True(cImmunity)
        Assert.Equal(iAction.iDelete, cAction)
    End Sub

    ''' <summary>
    ''' Job 2: a second copy started while one runs says "already running" and ends when the user
    ''' answers, before its session begins.
    ''' </summary>
    <Fact>
    Public Sub SecondCopySaysAlreadyRunningAndEnds()
        Dim First As Process = Launch(), Second As Process = Nothing
        Try
            Do
            Loop Until First.StandardOutput.ReadLine().Contains("APP STARTED SUCCESSFULLY")
            Second = Launch()
            Process.Start("xdotool", "search --sync --onlyvisible --name ^InfBlocker$ mousemove --window %1 20 20 key Return").WaitForExit(30000)
            Assert.True(Second.WaitForExit(30000))
            Assert.Equal("", Second.StandardOutput.ReadToEnd)
        Finally
            First.Kill()
            If Second IsNot Nothing AndAlso Not Second.HasExited Then Second.Kill()
        End Try
    End Sub

    ''' <summary>
    ''' The program as a user starts it, through the launcher that the Windows host stand-in puts
    ''' beside it.
    ''' </summary>
    Private Function Launch() As Process
        Dim Info As New ProcessStartInfo(IO.Path.Combine(App.Path, "InfBlocker"), "InfBlocker.exe")
        Info.WorkingDirectory = App.Path
        Info.UseShellExecute = False
        Info.RedirectStandardOutput = True
        Return Process.Start(Info)
    End Function

    ''' <summary>
    ''' Job 15: Exit closes the program, whose session ends with its closing log lines, and takes its
    ''' tray icon down while the display is still there.
    ''' </summary>
    <Fact>
    Public Sub ExitEndsTheSession()
        Dim Main As frmmain = Start()
        Assert.Contains("*******Session End********", Logged(Sub() Main.QuitToolStripMenuItem.PerformClick()))
        Assert.True(Main.IsDisposed)
        Assert.False(Main.Tray.Visible)
    End Sub
End Class
