''' <summary>
''' Scans a chosen drive on demand, the way an arriving drive is scanned.
''' </summary>
Public Class frmdrive

    ''' <summary>
    ''' Optical drives are kept out of the list.
    ''' </summary>
    Private Sub frmdrive_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        cbodrv.Items.Clear()
        For Each drv As String In IO.Directory.GetLogicalDrives
            If Not IsOptical(drv) Then cbodrv.Items.Add(drv)
        Next
        DisableMenu()
        SetIcon(Me)
    End Sub

    Private Sub cmdscan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdscan.Click
        If Not My.Computer.FileSystem.DirectoryExists(cbodrv.Text) Then MsgBox("Media not exists", MsgBoxStyle.Exclamation, "Warning!") : Exit Sub
        ScanData(cbodrv.Text)
    End Sub

    Private Sub frmdrive_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        EnableMenu()
    End Sub

    Private Sub frmdrive_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Leave
        EnableMenu()
    End Sub
End Class
