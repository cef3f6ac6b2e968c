' Lists the paths passed to GetFile and lets the user delete or freeze the selected ones, showing
' each outcome in the item's second column and its icon. Both buttons run the same steps for each
' item: release a lock if one is held, clear the attributes, act on the file, then optionally
' reset the attributes of the same path without its extension. Afterwards both rename the drive's
' "_" folder and remove its RECYCLER folder, taking the drive from the first listed item. The menu
' is disabled while the form loads and re-enabled when the form closes or loses focus.
Imports System.IO
Public Class frmdialog
    ''' <summary>
    ''' Shared by all handlers as the item currently being filled or processed; each loop reassigns
    ''' it before use.
    ''' </summary>
    Dim ls As ListViewItem

    Private Sub frmdialog_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        EnableMenu()
    End Sub

    Private Sub frmdialog_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Leave
        EnableMenu()
    End Sub

    Private Sub frmdialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        DisableMenu()
        SetIcon(Me)
    End Sub

    ''' <summary>
    ''' A VB Collection is 1-based, hence the loop from 1 to Count. Each path starts with a blank
    ''' status and image 2 until a button sets it.
    ''' </summary>
    Public Sub GetFile(ByRef d As Collection)
        For i As Integer = 1 To d.Count
            ls = lst.Items.Add(d(i).ToString())
            ls.SubItems.Add(" ")
            ls.ImageIndex = 2
        Next
    End Sub

    Private Sub cmddel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmddel.Click
        If lst.SelectedItems.Count = 0 Then MsgBox("Please select file", MsgBoxStyle.Exclamation, "Warning!") : Exit Sub
        jLog("Dialog >> Deleting Suspicious Files...")
        For j As Integer = 0 To lst.SelectedItems.Count - 1
            ls = lst.SelectedItems.Item(j)
            Try
                ' The unlock runs only for locked files. If UnlockFile throws, UnlockBinFile is
                ' tried with the same drive-letter index, and a failure there reaches the outer
                ' Catch as a failed delete.
                If IsFileLock(ls.Text) Then
                    Try
                        UnlockFile(ls.Text, CharIndex(sLeft(ls.Text, 1)))
                    Catch
                        UnlockBinFile(ls.Text, CharIndex(sLeft(ls.Text, 1)))
                    Finally
                    End Try
                End If
                ' Setting the attributes to normal first clears read-only, which would otherwise
                ' make Kill fail.
                SetAttr(ls.Text, vbNormal)
                Kill(ls.Text)
                ls.SubItems(1).Text = "Deleted"
                ls.ImageIndex = 1
            Catch ex As Exception
                ls.SubItems(1).Text = "Delete Failed"
                ls.ImageIndex = 0
            End Try
            ' Runs whether or not the delete succeeded.
            If chkunhide.Checked Then
                Try
                    ' Drops the extension and its dot, e.g. "E:\Photos.exe" gives "E:\Photos", the
                    ' item the copy imitated. Errors are ignored because that path may not exist.
                    SetAttr(sLeft(ls.Text, ls.Text.Length - GetExtensionLength(ls.Text) - 1), vbNormal)
                Catch
                Finally
                End Try
            End If
        Next j

        If chkunhide.Checked Then UnhideFiles()
        jLog("Dialog >> Deleting Other Suspicious Files...")
        Try
            ' The first item's first three characters give the drive root, so "E:\Photos.exe"
            ' yields "E:\" and "E:\_" becomes "FILES-" plus six random characters. Errors are
            ' logged rather than shown.
            My.Computer.FileSystem.RenameDirectory(sLeft(lst.Items(0).Text, 3) & "_", "FILES-" & sLeft(CreateRandomSequence(), 6))
        Catch
            jLog("Error Occured: " & Err.Description)
        End Try
        Try
            My.Computer.FileSystem.DeleteDirectory(sLeft(lst.Items(0).Text, 3) & "RECYCLER", FileIO.DeleteDirectoryOption.DeleteAllContents)
        Catch
            jLog("Error Occured: " & Err.Description)
        End Try
        jLog("Ready>>>")
    End Sub

    Private Sub cmdfreeze_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdfreeze.Click
        If lst.SelectedItems.Count = 0 Then MsgBox("Please select file", MsgBoxStyle.Exclamation, "Warning!") : Exit Sub
        jLog("Dialog >> Freezing Suspicious Files...")
        For i As Integer = 0 To lst.SelectedItems.Count - 1
            Try
                ls = lst.SelectedItems.Item(i)
                If IsFileLock(ls.Text) Then
                    Try
                        UnlockFile(ls.Text, CharIndex(sLeft(ls.Text, 1)))
                    Catch
                        UnlockBinFile(ls.Text, CharIndex(sLeft(ls.Text, 1)))
                    Finally
                    End Try
                End If
                SetAttr(ls.Text, vbNormal)
                ' Takes the place of Kill in the delete sequence, and a failure here is reported
                ' as "Freeze Failed".
                SwapExtension(ls.Text)
                ls.SubItems(1).Text = "Frozen"
                ls.ImageIndex = 1
            Catch ex As Exception
                ls.SubItems(1).Text = "Freeze Failed"
                ls.ImageIndex = 0
            End Try
            If chkunhide.Checked Then
                Try
                    SetAttr(sLeft(ls.Text, ls.Text.Length - GetExtensionLength(ls.Text) - 1), vbNormal)
                Catch
                Finally
                End Try
            End If
        Next i
        If chkunhide.Checked Then UnhideFiles()
        jLog("Dialog >> Deleting Other Suspicious Files...")
        Try
            ' Same drive-root cleanup as after deleting, taken from the first listed item even if
            ' that item was not selected.
            My.Computer.FileSystem.RenameDirectory(sLeft(lst.Items(0).Text, 3) & "_", "FILES-" & sLeft(CreateRandomSequence(), 6))
        Catch
            jLog("Error Occured: " & Err.Description)
        End Try
        Try
            My.Computer.FileSystem.DeleteDirectory(sLeft(lst.Items(0).Text, 3) & "RECYCLER", FileIO.DeleteDirectoryOption.DeleteAllContents)
        Catch
            jLog("Error Occured: " & Err.Description)
        End Try
        jLog("Ready>>>")
    End Sub

End Class
