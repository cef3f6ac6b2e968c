''' <summary>
''' A settings dialog that loads the shared option values into its controls on Load and writes them
''' back and saves them when OK is clicked; Cancel closes without saving. The main menu is disabled
''' while the form is open and re-enabled when it closes or loses focus. The two USB mass storage
''' check boxes act on the system as soon as they change, separately from OK, and only for an
''' administrator.
''' </summary>
Public Class frmoption

    Private Sub cmdok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdok.Click

        'Updating Settings

        cAuto = optauto.Checked
        cImmunity = chkimmune.Checked
        cUnhide = chkunhide.Checked
        wLog = chkwrite.Checked

        ' If neither option is checked, cAction keeps its previous value.
        If optdelete.Checked Then
            cAction = iAction.iDelete
        ElseIf optfreeze.Checked Then
            cAction = iAction.iFreeze
        End If


        ' Startup registration follows the check box as it is now, whatever OnStart returned at
        ' load.
        AddToStart(chkstart.Checked)

        SaveSettings("auto", cAuto.ToString())
        SaveSettings("unhide", cUnhide.ToString())
        SaveSettings("immunity", cImmunity.ToString())
        SaveSettings("log", wLog.ToString())
        ' The action is saved in numeric form, through Val and CStr, rather than as an enum name.
        SaveSettings("action", CStr(Val(cAction)))

        ' Closing raises FormClosed, which re-enables the menu.
        Close()
    End Sub

    Private Sub cmdcancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdcancel.Click
        Close()
    End Sub

    Private Sub frmoption_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' FormClosed runs after both OK and Cancel, so the menu disabled in Load is always
        ' restored.
        EnableMenu()
    End Sub

    Private Sub frmoption_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Leave
        EnableMenu()

    End Sub

    Private Sub frmoption_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Pairs with the EnableMenu calls in FormClosed and Leave.
        DisableMenu()
        SetIcon(Me)

        'Get current settings
        chkstart.Checked = OnStart()
        chkwrite.Checked = wLog

        ' Checking optauto or optshow also fires its CheckedChanged handler, which sets
        ' grpdo.Enabled to the same value as here.
        If cAuto = True Then
            optauto.Checked = True
            grpdo.Enabled = True
        Else
            optshow.Checked = True
            grpdo.Enabled = False
        End If


        If cImmunity = True Then
            chkimmune.Checked = True
        Else
            chkimmune.Checked = False
        End If

        If cUnhide = True Then
            chkunhide.Checked = True
        Else
            chkunhide.Checked = False
        End If

        ' If cAction matches neither value, neither option is checked.
        If cAction = iAction.iDelete Then
            optdelete.Checked = True
        ElseIf cAction = iAction.iFreeze Then
            optfreeze.Checked = True
        End If

        'Get Mass storage Settings
        chkdisable.Checked = Not MassStorageEnabled()
        chkreadonly.Checked = MassStorageReadOnly()

    End Sub

    Private Sub optauto_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optauto.CheckedChanged
        ' grpdo is enabled only while automatic mode is chosen; optshow's handler reaches the same
        ' state from the other option.
        If optauto.Checked = False Then
            grpdo.Enabled = False
        Else
            grpdo.Enabled = True
        End If

    End Sub

    Private Sub optshow_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optshow.CheckedChanged
        If optshow.Checked = True Then
            grpdo.Enabled = False
        Else
            grpdo.Enabled = True
        End If

    End Sub

    Private Sub chkdisable_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkdisable.CheckedChanged
        ' The change takes effect at once, so Cancel does not undo it.
        If IsAdmin() Then
            ' A checked box means storage is disabled, so the value is inverted before it is
            ' passed on.
            EnableUSB(Not (chkdisable.Checked))
        Else
            MsgBox("Please login as administrator disable USB mass storage.", vbExclamation, "Privilege Required")
            ' Back to the state in force, with the handler off so that no second message follows.
            RemoveHandler chkdisable.CheckedChanged, AddressOf chkdisable_CheckedChanged
            ' Re-reading the current state puts the box back to the setting that is actually in
            ' force.
            chkdisable.Checked = Not MassStorageEnabled()
            AddHandler chkdisable.CheckedChanged, AddressOf chkdisable_CheckedChanged
        End If

    End Sub

    Private Sub chkreadonly_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkreadonly.CheckedChanged
        If IsAdmin() Then
            ' Unlike the disable box, the checked state is passed through unchanged.
            ReadOnlyUSB(chkreadonly.Checked)
        Else
            MsgBox("Please login as administrator disable USB mass storage.", vbExclamation, "Privilege Required")
            ' Back to the state in force, with the handler off so that no second message follows.
            RemoveHandler chkreadonly.CheckedChanged, AddressOf chkreadonly_CheckedChanged
            chkreadonly.Checked = MassStorageReadOnly()
            AddHandler chkreadonly.CheckedChanged, AddressOf chkreadonly_CheckedChanged
        End If


    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        Process.Start("http://usbguard-help.example/faq")
    End Sub
  
End Class
