Imports System.IO
''' <summary>
''' Lets the user immunize a drive or cancel its immunity.
''' </summary>
Public Class frmimmune
    ''' <summary>
    ''' Holds the drive roots gathered by LoadDriveFix or LoadDriveRemovable. Each of them clears it
    ''' first, so it keeps only the result of the latest call.
    ''' </summary>
    Dim colDrv As New Collection

    Public Function ListAllDrives() As String()
        ' Directory.GetLogicalDrives returns roots in the form "C:\", which is why the handlers
        ' below can cut a combo entry back to three characters.
        Return Directory.GetLogicalDrives
    End Function

    ''' <summary>
    ''' Optical drives are skipped. Immunized drives get a " - Immunized!" suffix, which
    ''' cbodrv_SelectedIndexChanged looks for.
    ''' </summary>
    Public Sub LoadDrive()
        Dim drv As String
        ' The list is cleared before it is rebuilt. Both button handlers call LoadDrive again
        ' after a change, and without this the entries would pile up as duplicates.
        cbodrv.Items.Clear()
        For Each drv In ListAllDrives()
            If Not IsOptical(drv) Then
                If Not CheckForImmunity(drv) Then
                    cbodrv.Items.Add(drv)
                Else
                    cbodrv.Items.Add(drv & " - Immunized!")
                End If
            End If
        Next
    End Sub

    Public Sub LoadDriveFix()
        Dim drv As String
        colDrv.Clear()
        ' Any exception while listing or testing drives is swallowed. colDrv then keeps whatever
        ' drives were added before the failure.
        Try
            For Each drv In ListAllDrives()
                If IsFixed(drv) Then
                    colDrv.Add(drv)
                End If
            Next
        Catch
        End Try
    End Sub

    Public Sub LoadDriveRemovable()
        Dim drv As String
        colDrv.Clear()
        Try
            For Each drv In ListAllDrives()
                If IsRemovable(drv) Then
                    colDrv.Add(drv)
                End If
            Next
        Catch
        End Try
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' The first three characters ("X:\") drop the suffix before the existence check. An empty
        ' selection stops here.
        If Not My.Computer.FileSystem.DirectoryExists(sLeft(cbodrv.Text, 3)) Then MsgBox("Media not exists", MsgBoxStyle.Exclamation, "Warning!") : Exit Sub
        ' The full combo text, with any suffix, goes to CheckForImmunity. If the drive already
        ' reports immunity, the Try is skipped, and the list is still reloaded and success shown.
        If Not CheckForImmunity(cbodrv.Text) Then
            Try
                Immunize(cbodrv.Text)
                cbodrv.Text = ""
                LoadDrive()
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical, "Error!")
                ' Leaving here keeps the success message from appearing after a failed Immunize.
                Exit Sub
            End Try
        End If
        LoadDrive()
        MsgBox("Immunization Successful!", MsgBoxStyle.Information, "Success!")
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If Not My.Computer.FileSystem.DirectoryExists(sLeft(cbodrv.Text, 3)) Then MsgBox("Media not exists", MsgBoxStyle.Exclamation, "Warning!") : Exit Sub
        If CheckForImmunity(cbodrv.Text) Then
            Try
                ' CancelImmunization reports failure through its Boolean result rather than an
                ' exception, so both paths end the handler before the reload and success message.
                If Not CancelImmunization(cbodrv.Text) Then MsgBox("De-Immunization Failed!", MsgBoxStyle.Critical, "Error!") : Exit Sub
                cbodrv.Text = ""
                LoadDrive()
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical, "Error!")
                Exit Sub
            End Try
        End If
        LoadDrive()
        MsgBox("De-Immunization Successful!", MsgBoxStyle.Information, "Success!")
    End Sub


    Private Sub cbodrv_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbodrv.SelectedIndexChanged
        ' InStr gives the position of "-", so any nonzero result counts as True. Drive roots
        ' contain no "-", so only suffixed entries enable Cancel Immunity.
        If InStr(cbodrv.Text, "-") Then
            ' Button2 runs Immunize and Button1 runs CancelImmunization, so only the action that
            ' fits the selected entry's state stays enabled.
            Button2.Enabled = False
            Button1.Enabled = True
        Else
            Button2.Enabled = True
            Button1.Enabled = False
        End If
    End Sub

    Private Sub frmimmune_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Closing re-enables the menu that frmimmune_Load disabled, and frmimmune_Leave does the
        ' same.
        EnableMenu()
    End Sub

    Private Sub frmimmune_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Leave
        EnableMenu()
    End Sub

    Private Sub frmimmune_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The combo is filled before the menu is disabled, so the drive list is ready when the
        ' form first shows.
        LoadDrive()
        DisableMenu()
        SetIcon(Me)
    End Sub
End Class
