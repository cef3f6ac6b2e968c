<Collection("Program")>
Public Class TrayTests
    ''' <summary>
    ''' Job 3: Real Time Protection off shows the stopped icon, tooltip and balloon; on again brings
    ''' back the shield.
    ''' </summary>
    <Fact>
    Public Sub RealTimeProtectionSwitchesOffAndOn()
        Dim Main As frmmain = Start()
        Main.RealTimeProtectionToolStripMenuItem.PerformClick()
        Assert.False(cProtect)
        Assert.Same(InfBlocker.My.MyProject.Forms.frmicon.Icon, Main.Tray.Icon)
        Assert.EndsWith("Status: Stopped", Main.Tray.Text)
        Assert.Equal("InfBlocker: Defense Shield Deactivated", Main.Tray.BalloonTipTitle)
        Main.RealTimeProtectionToolStripMenuItem.PerformClick()
        Assert.True(cProtect)
        Assert.Same(Main.Icon, Main.Tray.Icon)
        Assert.EndsWith("Status: Running", Main.Tray.Text)
    End Sub

    ''' <summary>
    ''' Jobs 4 and 5: with device notification on, an arrival is announced; with Real Time
    ''' Protection off no drive is scanned.
    ''' </summary>
    <Fact>
    Public Sub ArrivalWithProtectionOffIsAnnouncedAndScansNothing()
        Dim Main As frmmain = Start()
        Main.mnudev.PerformClick()
        Main.RealTimeProtectionToolStripMenuItem.PerformClick()
        Dim Log As String = Logged(Sub() SendDeviceChange(&H8000))
        Assert.Equal("New Device Connected", Main.Tray.BalloonTipText)
        Assert.DoesNotContain("Scanning", Log)
    End Sub

    ''' <summary>
    ''' Jobs 4 and 6: a removal releases the locks held on the drives whose roots no longer exist, and
    ''' says a device was disconnected.
    ''' </summary>
    <Fact>
    Public Sub RemovalReleasesTheLocksOfAGoneDrive()
        Dim Main As frmmain = Start()
        Main.mnudev.PerformClick()
        Dim Inf As String = NewFolder() & "autorun.inf"
        IO.File.WriteAllText(Inf, "[autorun]")
        ' LockFile's sharing lock holds here, but Mono's byte-range lock needs write access, so the
        ' drive is recorded as LockFile records it after that lock.
        Assert.Throws(Of IO.IOException)(Sub() LockFile(Inf, CharIndex(sLeft(Inf, 1))))
        xDrive.Add(sLeft(Inf, 3), sLeft(Inf, 1))
        ' A second locked drive, gone too.
        xDrive.Add("Q:\gone\", "Q")
        Assert.True(IsFileLock(Inf))
        SendDeviceChange(&H8004)
        Assert.False(IsFileLock(Inf))
        Assert.Equal(0, xDrive.Count)
        Assert.Equal("A Device was Disconnected", Main.Tray.BalloonTipText)
    End Sub
End Class
