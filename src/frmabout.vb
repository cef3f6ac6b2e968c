''' <summary>
''' Shows the program's title and version.
''' </summary>
Public Class frmabout

    Private Sub frmabout_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        With App()
            lbltitle.Text = .Title
            lblversion.Text = "Version " & .Version
        End With
        DisableMenu()
        SetIcon(Me)
    End Sub

    Private Sub cmdok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdok.Click
        Close()
    End Sub

    Private Sub frmabout_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        EnableMenu()
    End Sub

    ''' <summary>
    ''' Leave also calls EnableMenu, so it runs whichever of the two events comes first, and it may
    ''' run twice.
    ''' </summary>
    Private Sub frmabout_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Leave
        EnableMenu()
    End Sub
End Class
