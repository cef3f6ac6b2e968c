''' <summary>
''' Lists hidden top-level folders and files on a chosen drive and clears their attributes. Load
''' fills cbodrv with non-optical logical drives and disables the menu, which closing or leaving the
''' form re-enables. cmdscan fills lvfiles and keeps each full path in the second column. cmdunhide
''' resets the selected paths and rescans. The ls field is reused by both listing and unhiding.
''' </summary>
Public Class frmunhide

    Private Sub frmunhide_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        EnableMenu()
    End Sub

    Private Sub frmunhide_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Leave
        EnableMenu()
    End Sub

    Private Sub frmunhide_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.LoadDrive()
        DisableMenu()
        SetIcon(Me)
    End Sub


    Sub LoadDrive()
        Dim str As String
        ' GetLogicalDrives yields roots such as "C:\", so ListData scans whole drive roots.
        For Each str In Me.ListAllDrives()
            If IsOptical(str) = False Then
                Me.cbodrv.Items.Add(str)
            End If
        Next

    End Sub

    Function ListAllDrives() As String()
        Return IO.Directory.GetLogicalDrives
    End Function

    Sub ListData(ByVal drive As String)
        Me.lvfiles.Items.Clear()
        ' Covers a drive with no media, or text typed into cbodrv that names no folder.
        If My.Computer.FileSystem.DirectoryExists(drive) = False Then
            MsgBox("Media not exists!", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Warning!")
            Exit Sub
        End If

        For Each Folder As String In My.Computer.FileSystem.GetDirectories(drive, FileIO.SearchOption.SearchTopLevelOnly, "*.*")
            If HiddenData(Folder) = True Then
                ' Image index 1 marks folders and 0 marks files; SubItems(1) keeps the full path
                ' that cmdunhide_Click acts on.
                ls = Me.lvfiles.Items.Add(GetFileName(Folder), 1)
                ls.SubItems.Add(Folder)
            End If
        Next

        For Each File As String In My.Computer.FileSystem.GetFiles(drive, FileIO.SearchOption.SearchTopLevelOnly, "*.*")
            If HiddenData(File) = True Then
                ls = Me.lvfiles.Items.Add(GetFileName(File), 0)
                ls.SubItems.Add(File)
            End If
        Next

    End Sub

    Private Sub lvfiles_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lvfiles.SelectedIndexChanged


    End Sub

    Private Sub cmdscan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdscan.Click
        ListData(Me.cbodrv.Text)

    End Sub

    Private Sub cmdcancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdcancel.Click
        Me.Close()
    End Sub
    Dim ls As ListViewItem
    Private Sub cmdunhide_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdunhide.Click
        If Me.lvfiles.SelectedItems.Count = 0 Then
            MsgBox("Please select items", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Warning!")
            Exit Sub
        End If
        For i As Integer = 0 To Me.lvfiles.SelectedItems.Count - 1
            ls = Me.lvfiles.SelectedItems(i)
            ' A failure on one item is reported, and the loop moves on to the rest.
            Try
                ' vbNormal clears the hidden, system and read-only attributes at once.
                SetAttr(ls.SubItems(1).Text, vbNormal)
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Warning!")
            End Try
        Next
        ' Rescanning drops the now-visible items from the list.
        ListData(Me.cbodrv.Text)
        MsgBox("Unhide Complete", MsgBoxStyle.Information, "Warning!")
    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        Process.Start("http://product-site.example")
    End Sub

End Class
