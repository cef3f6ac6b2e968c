' Runs as a hidden tray application that shares state with other modules through flags such as
' cProtect, DevNotify and TrayClick. On load it blocks a second instance, reads Settings.cfg or
' falls back to defaults, and logs the resulting flags. It then hides the form, calls StopAutorun,
' and on a first run may turn off autoplay. Last, it attaches MainWindowHook to the form's handle
' and sets cProtect. The tray menu items change these flags or open other forms, and the tray icon
' and tooltip follow the state of cProtect.
Imports Microsoft.Win32
Imports System.ComponentModel
Public Class frmmain

    ''' <summary>
    ''' Hiding the tray icon on close removes it from the notification area when the form goes away.
    ''' The closing log line matches the session-begin marker written during load.
    ''' </summary>
    Private Sub frmmain_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        jLog("InfBlocker is Shutting Down...")
        jLog("*******Session End********")
        Tray.Visible = False

    End Sub

    Private Sub frmmain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' When another instance is already running, the user is warned and End stops the whole
        ' program, so none of the loading below runs.
        If App.PrevInstance = True Then
            MsgBox("InfBlocker is already running!", MsgBoxStyle.Exclamation, "InfBlocker")
            End
        End If

        ' Settings come from Settings.cfg in the application folder when that file exists, and
        ' from LoadDefault otherwise. Either path must set FirstRun, AutoPlay and the other flags
        ' that are logged and tested below.
        If DataExists(App.Path & "\Settings.cfg") = False Then
            jLog("Loading Default Settings...")
            LoadDefault()
        Else
            jLog("Loading Settings...")
            ReadConfig()
        End If

        jLog("*******Session Begin********")
        jLog("Starting InfBlocker...")
        jLog("First Run: " & FirstRun)
        jLog("On Start Up: " & OnStart)
        jLog("Autoplay: " & AutoPlay)
        jLog("Admin Account: " & IsAdmin)
        jLog("USB Enabled: " & MassStorageEnabled)
        jLog("USB Read-Only: " & MassStorageReadOnly)
        ' TrayClick must be True before the double-click handler will open the settings form. The
        ' next steps minimize the form, drop it from the taskbar and hide it, so only the tray
        ' icon stays visible.
        TrayClick = True
        Me.WindowState = FormWindowState.Minimized
        Me.ShowInTaskbar = False
        Me.Visible = False
        Me.Hide()

        StopAutorun()

        ' Autoplay is changed only on a first run, by an administrator, and only while AutoPlay is
        ' set. A non-administrator gets a message instead. A failure in AutoRun is logged through
        ' Err.Description and does not stop the rest of the load.
        If FirstRun Then
            If IsAdmin = False Then
                MsgBox("Please login as administrator to disable the autorun.", MsgBoxStyle.Exclamation, "Privilege Required")
            Else
                If AutoPlay Then
                    Try
                        AutoRun(False)
                        jLog("Autoplay Disabled")
                    Catch
                        jLog("Error Occured: " & Err.Description)
                    End Try
                End If
            End If
        End If
        jLog("Attaching to Windows System...")

        ' MainWindowHook receives the form's own handle. Protection then starts enabled with
        ' cProtect True, while device notification starts off with DevNotify False.
        MainWindowHook.AssignHandle(Me.Handle)
        Me.Tray.Icon = Me.Icon
        cProtect = True
        DevNotify = False
        Me.Tray.Text = "InfBlocker Shield " & vbCrLf & "Status: Running"
        MsgBalloon("Removable Drive Protection Enabled", "InfBlocker: Defense Shield Activated", ToolTipIcon.Info)
        jLog("******APP STARTED SUCCESSFULLY******")
    End Sub

    Private Sub QuitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles QuitToolStripMenuItem.Click
        Me.Close()


    End Sub

    Private Sub ScanDriveToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        frmdrive.Show()
    End Sub

    Private Sub AboutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutToolStripMenuItem.Click
        frmabout.Show()

    End Sub

    Private Sub SettingsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SettingsToolStripMenuItem.Click
        frmoption.Show()

    End Sub

    Private Sub ImmunityToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        frmimmune.Show()
    End Sub

    Private Sub RealTimeProtectionToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RealTimeProtectionToolStripMenuItem.Click
        ' The item's checked state sets cProtect. The form's icon marks the running state and
        ' frmicon's icon marks the stopped state. The tooltip and the balloon message report the
        ' same state.
        If RealTimeProtectionToolStripMenuItem.Checked = True Then
            cProtect = True
            Tray.Icon = Me.Icon
            Tray.Text = "InfBlocker Shield " & vbCrLf & "Status: Running"
            MsgBalloon("Removable Drive Protection Enabled", "InfBlocker: Defense Shield Activated", ToolTipIcon.Info)
        Else
            cProtect = False
            Tray.Icon = frmicon.Icon
            Tray.Text = "InfBlocker Shield " & vbCrLf & "Status: Stopped"
            MsgBalloon("Removable Drive Protection Disabled", "InfBlocker: Defense Shield Deactivated", ToolTipIcon.Warning)
        End If

    End Sub

    Private Sub Tray_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Tray.MouseDoubleClick
        ' Double-clicking the tray icon opens the settings form only while TrayClick is True,
        ' which the load handler sets.
        If TrayClick = True Then
            frmoption.Show()
        End If

    End Sub


    Private Sub ScanDrivesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ScanDrivesToolStripMenuItem.Click
        frmdrive.Show()
    End Sub

    Private Sub EnableDeviceNotificationToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnudev.Click
        ' DevNotify takes the checked state of mnudev as it stands after the click.
        DevNotify = mnudev.Checked

    End Sub

    Private Sub VaccinateDrivesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VaccinateDrivesToolStripMenuItem.Click
        frmimmune.Show()
    End Sub


    Private Sub UnhideFilesAndFoldersInADriveToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UnhideFilesAndFoldersInADriveToolStripMenuItem.Click
        frmunhide.Show()
    End Sub
End Class
