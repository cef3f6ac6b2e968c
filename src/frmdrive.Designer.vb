<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmdrive
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmdrive))
        Me.cbodrv = New System.Windows.Forms.ComboBox
        Me.cmdscan = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'cbodrv
        '
        Me.cbodrv.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbodrv.FormattingEnabled = True
        Me.cbodrv.Location = New System.Drawing.Point(77, 6)
        Me.cbodrv.Name = "cbodrv"
        Me.cbodrv.Size = New System.Drawing.Size(160, 21)
        Me.cbodrv.TabIndex = 0
        '
        'cmdscan
        '
        Me.cmdscan.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmdscan.Location = New System.Drawing.Point(123, 33)
        Me.cmdscan.Name = "cmdscan"
        Me.cmdscan.Size = New System.Drawing.Size(114, 24)
        Me.cmdscan.TabIndex = 1
        Me.cmdscan.Text = "Scan"
        Me.cmdscan.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(3, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(68, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Select Drive:"
        '
        'frmdrive
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(245, 66)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cmdscan)
        Me.Controls.Add(Me.cbodrv)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmdrive"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Scan Drives"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cbodrv As System.Windows.Forms.ComboBox
    Friend WithEvents cmdscan As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
End Class
