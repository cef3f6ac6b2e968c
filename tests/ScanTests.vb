<Collection("Program")>
Public Class ScanTests
    ''' <summary>
    ''' Job 5: with automatic action Delete, a shortcut that imitates a folder of the drive is
    ''' deleted, the folder stays, and the balloon says the infection is blocked.
    ''' </summary>
    <Fact>
    Public Sub AutomaticDeleteRemovesAShortcutImitatingAFolder()
        Dim Drive As String = NewFolder()
        IO.Directory.CreateDirectory(Drive & "Photos")
        IO.File.WriteAllText(Drive & "Photos.lnk", "")
        cAuto = True : cAction = iAction.iDelete : cImmunity = False : cUnhide = False
        ScanData(Drive)
        Assert.False(IO.File.Exists(Drive & "Photos.lnk"))
        Assert.True(IO.Directory.Exists(Drive & "Photos"))
        Assert.Equal("Infection Blocked!", Main.Tray.BalloonTipTitle)
    End Sub

    ''' <summary>
    ''' Jobs 5 and 7: without automatic action the suspicious files are listed in the warning dialog;
    ''' Delete deletes the selected ones and marks one that cannot be deleted.
    ''' </summary>
    <Fact>
    Public Sub DialogDeletesTheSelectedFiles()
        Dim Drive As String = NewFolder()
        IO.Directory.CreateDirectory(Drive & "Photos")
        IO.File.WriteAllText(Drive & "Photos.lnk", "")
        cAuto = False
        ScanData(Drive)
        Assert.Equal("Choose now your action!", Main.Tray.BalloonTipText)
        Dim Dialog As frmdialog = InfBlocker.My.MyProject.Forms.frmdialog
        Dim Gone As New Collection
        Gone.Add(Drive & "Music.lnk")
        Dialog.GetFile(Gone)
        For Each Item As ListViewItem In Dialog.lst.Items
            Item.Selected = True
        Next
        Dialog.cmddel.PerformClick()
        Assert.Equal({Drive & "Photos.lnk Deleted 1", Drive & "Music.lnk Delete Failed 0"},
                     Dialog.lst.Items.Cast(Of ListViewItem).Select(Function(i) i.Text & " " & i.SubItems(1).Text & " " & i.ImageIndex))
        Assert.False(IO.File.Exists(Drive & "Photos.lnk"))
        Dialog.Close()
    End Sub

    ''' <summary>
    ''' Job 5: without automatic action every autorun file is listed, past an autorun.inf in a folder
    ''' that cannot be opened for writing (here another handle shares it only for reading) and that
    ''' the program has not locked.
    ''' </summary>
    <Fact>
    Public Sub ManualScanListsAutorunFilesPastALockedInf()
        Dim Drive As String = NewFolder()
        IO.Directory.CreateDirectory(Drive & "a/b")
        IO.File.WriteAllLines(Drive & "a/autorun.inf", {"[autorun]", "open=run.exe"})
        IO.File.WriteAllText(Drive & "a/b/autorun.bat", "")
        Using Reader As New IO.FileStream(Drive & "a/autorun.inf", IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.Read)
            Assert.True(IsFileLock(Drive & "a/autorun.inf"))
            Assert.Equal({Drive & "a/autorun.inf", Drive & "a/b/autorun.bat"}, TabulateFiles(Drive, True).Cast(Of String))
        End Using
    End Sub

    ''' <summary>
    ''' Job 8: Scan Drives lists the drives that are not optical and scans the chosen one.
    ''' </summary>
    <Fact>
    Public Sub ScanDrivesScansTheChosenDrive()
        Dim Window As frmdrive = InfBlocker.My.MyProject.Forms.frmdrive
        Window.Show()
        Assert.Contains("/", Window.cbodrv.Items.Cast(Of String))
        Window.cbodrv.SelectedIndex = Window.cbodrv.Items.Add(NewFolder())
        Main.Tray.BalloonTipTitle = ""
        Window.cmdscan.PerformClick()
        Assert.Equal("No Threat Found", Main.Tray.BalloonTipTitle)
        Window.Close()
    End Sub

    ''' <summary>
    ''' The rules TabulateFiles judges names by.
    ''' </summary>
    <Fact>
    Public Sub NameRules()
        For Each Extension As String In {"exe", "scr", "pif", "cmd", "vmx", "com", "bat", "vbs", "CPL"}
            Assert.True(IsExecutable("E:\setup." & Extension))
        Next
        Assert.False(IsExecutable("E:\setup.txt"))
        Assert.Equal(3L, GetExtensionLength("E:\Photos.exe"))
        Assert.True(IsURL("http://site.example/a.exe"))
        Assert.False(IsURL("E:\a.exe"))
        Assert.Equal({5, 5, 26, 0, 0}, {CharIndex("E"), CharIndex("e"), CharIndex("z"), CharIndex("/"), CharIndex("EF")})
    End Sub

    ''' <summary>
    ''' Hidden files and folders count as hidden (here a name starting with a dot); visible and
    ''' missing ones do not.
    ''' </summary>
    <Fact>
    Public Sub HiddenDataRules()
        Dim Drive As String = NewFolder()
        IO.File.WriteAllText(Drive & ".photos.exe", "")
        IO.File.WriteAllText(Drive & "photos.exe", "")
        IO.Directory.CreateDirectory(Drive & ".photos")
        Assert.True(HiddenData(Drive & ".photos.exe"))
        Assert.True(HiddenData(Drive & ".photos"))
        Assert.False(HiddenData(Drive & "photos.exe"))
        Assert.False(HiddenData(Drive & "missing.exe"))
    End Sub

    ''' <summary>
    ''' Jobs 5 and 7: the autorun target comes from the [autorun] section whatever the case of its
    ''' names, a bare name joined to the drive root; an inf without a launch key gives "".
    ''' </summary>
    <Fact>
    Public Sub LocateBinaryReadsTheLaunchKey()
        Dim Inf As String = NewFolder() & "autorun.inf"
        IO.File.WriteAllLines(Inf, {"[AutoRun]", "Icon=run.ico", "Open = run.exe"})
        Assert.Equal(sLeft(Inf, 3) & "run.exe", LocateBinary(Inf))
        IO.File.WriteAllLines(Inf, {"[AutoRun]", "Icon=run.ico"})
        Assert.Equal("", LocateBinary(Inf))
    End Sub

    ''' <summary>
    ''' Job 5: a shortcut is judged by the target written in it.
    ''' </summary>
    <Fact>
    Public Sub FollowShortcutGivesTheTarget()
        Dim Link As String = NewFolder() & "Photos.lnk"
        Dim Data As New IO.MemoryStream, w As New IO.BinaryWriter(Data)
        ' Shell link header (size, class id, flags: an item id list and link info), then an item id
        ' list of 4 bytes, then link info with its local base path and common path suffix.
        w.Write(&H4C) : w.Write(New Byte(15) {}) : w.Write(3) : w.Write(New Byte(&H4C - 25) {})
        w.Write(CShort(4)) : w.Write(0)
        w.Write(28 + 4 + 11) : w.Write(28) : w.Write(1) : w.Write(0) : w.Write(28) : w.Write(0) : w.Write(28 + 4)
        w.Write(Text.Encoding.ASCII.GetBytes("E:\" & vbNullChar & "Photos.exe" & vbNullChar))
        IO.File.WriteAllBytes(Link, Data.ToArray)
        Assert.Equal("E:\Photos.exe", FollowShortcut(Link))
    End Sub
End Class
