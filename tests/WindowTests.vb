<Collection("Program")>
Public Class WindowTests
    ''' <summary>
    ''' Job 9: Immunize Drives lists the drives, a drive without immunity to be immunized; the
    ''' removable ones alone are collected apart (here "/" is fixed).
    ''' </summary>
    <Fact>
    Public Sub ImmunizeListsDrivesWithoutImmunity()
        Dim Window As frmimmune = InfBlocker.My.MyProject.Forms.frmimmune
        Window.Show()
        Window.cbodrv.SelectedItem = "/"
        Assert.Equal("/", Window.cbodrv.Text)
        Assert.True(Window.Button2.Enabled)
        Assert.False(Window.Button1.Enabled)
        Window.LoadDriveRemovable()
        Assert.Empty(CType(GetType(frmimmune).GetField("colDrv", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Window), Collection))
        Window.Close()
    End Sub

    ''' <summary>
    ''' Job 9: immunizing a write-protected drive (a read-only file system) is reported as failed. A
    ''' three-character relative root stands for "E:\", as the window keeps a drive's first three
    ''' characters.
    ''' </summary>
    <Fact>
    Public Sub ImmunizeReportsAFailure()
        Dim Here As String = Environment.CurrentDirectory, Window As frmimmune = InfBlocker.My.MyProject.Forms.frmimmune
        Environment.CurrentDirectory = NewFolder()
        IO.Directory.CreateDirectory("cd")
        Process.Start("mount", "-t tmpfs -o ro tmpfs cd").WaitForExit()
        Try
            Window.Show()
            Window.cbodrv.SelectedIndex = Window.cbodrv.Items.Add("cd/")
            Assert.Equal("Error!", Answer(Sub() Window.Button2.PerformClick()))
            Assert.False(IO.Directory.Exists("cd/Autorun.inf"))
        Finally
            Process.Start("umount", "cd").WaitForExit()
            Environment.CurrentDirectory = Here
            Window.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Job 9: the immunity signature is four letters A-F, a dash and eight digits, and a SIG file is
    ''' valid only at its 13 characters.
    ''' </summary>
    <Fact>
    Public Sub ImmunitySignature()
        Assert.Matches("^[A-F]{4}-[0-9]{8}$", CreateRandomSequence())
        Dim Sig As String = NewFolder() & "SIG.frz"
        Assert.False(ValidSigFile(Sig))
        IO.File.WriteAllText(Sig, CreateRandomSequence())
        Assert.True(ValidSigFile(Sig))
        IO.File.AppendAllText(Sig, "0")
        Assert.False(ValidSigFile(Sig))
    End Sub

    ''' <summary>
    ''' Job 10: the hidden top-level files and folders of a drive are listed with their image (0 file,
    ''' 1 folder); visible ones and those deeper down are not.
    ''' </summary>
    <Fact>
    Public Sub UnhideListsHiddenItems()
        Dim Drive As String = NewFolder()
        IO.Directory.CreateDirectory(Drive & ".photos")
        IO.Directory.CreateDirectory(Drive & "music/.deep")
        IO.File.WriteAllText(Drive & ".notes.txt", "")
        IO.File.WriteAllText(Drive & "notes.txt", "")
        Dim Window As frmunhide = InfBlocker.My.MyProject.Forms.frmunhide
        Window.Show()
        Assert.Contains("/", Window.cbodrv.Items.Cast(Of String))
        Window.ListData(Drive)
        Assert.Equal({Drive & ".photos 1", Drive & ".notes.txt 0"},
                     Window.lvfiles.Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(1).Text & " " & i.ImageIndex))
        Window.Close()
    End Sub

    ''' <summary>
    ''' Job 14: About shows the program's title and version, and OK closes it.
    ''' </summary>
    <Fact>
    Public Sub AboutShowsTitleAndVersion()
        Dim Window As frmabout = InfBlocker.My.MyProject.Forms.frmabout
        Window.Show()
        Assert.Equal("InfBlocker", Window.lbltitle.Text)
        Assert.Equal("Version 4.0.0.0", Window.lblversion.Text)
        Window.cmdok.PerformClick()
        Assert.True(Window.IsDisposed)
    End Sub
End Class
