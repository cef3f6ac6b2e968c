<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmdialog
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmdialog))
        Me.cmdfreeze = New System.Windows.Forms.Button
        Me.cmddel = New System.Windows.Forms.Button
        Me.lblstat = New System.Windows.Forms.Label
        Me.chkunhide = New System.Windows.Forms.CheckBox
        Me.lst = New System.Windows.Forms.ListView
        Me.File = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.Status = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.SuspendLayout()
        '
        'cmdfreeze
        '
        Me.cmdfreeze.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmdfreeze.Location = New System.Drawing.Point(249, 254)
        Me.cmdfreeze.Name = "cmdfreeze"
        Me.cmdfreeze.Size = New System.Drawing.Size(75, 23)
        Me.cmdfreeze.TabIndex = 1
        Me.cmdfreeze.Text = "Freeze"
        Me.cmdfreeze.UseVisualStyleBackColor = True
        '
        'cmddel
        '
        Me.cmddel.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmddel.Location = New System.Drawing.Point(330, 254)
        Me.cmddel.Name = "cmddel"
        Me.cmddel.Size = New System.Drawing.Size(75, 23)
        Me.cmddel.TabIndex = 2
        Me.cmddel.Text = "Delete"
        Me.cmddel.UseVisualStyleBackColor = True
        '
        'lblstat
        '
        Me.lblstat.AutoSize = True
        Me.lblstat.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblstat.Location = New System.Drawing.Point(113, 9)
        Me.lblstat.Name = "lblstat"
        Me.lblstat.Size = New System.Drawing.Size(193, 18)
        Me.lblstat.TabIndex = 3
        Me.lblstat.Text = "Suspicious Files Detected"
        Me.lblstat.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'chkunhide
        '
        Me.chkunhide.AutoSize = True
        Me.chkunhide.Checked = True
        Me.chkunhide.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkunhide.Location = New System.Drawing.Point(15, 258)
        Me.chkunhide.Name = "chkunhide"
        Me.chkunhide.Size = New System.Drawing.Size(142, 17)
        Me.chkunhide.TabIndex = 5
        Me.chkunhide.Text = "Unhide Files and Folders"
        Me.chkunhide.UseVisualStyleBackColor = True
        '
        'lst
        '
        Me.lst.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.File, Me.Status})
        Me.lst.FullRowSelect = True
        Me.lst.GridLines = True
        Me.lst.LargeImageList = Me.ImageList1
        Me.lst.Location = New System.Drawing.Point(15, 30)
        Me.lst.Name = "lst"
        Me.lst.Size = New System.Drawing.Size(390, 218)
        Me.lst.SmallImageList = Me.ImageList1
        Me.lst.TabIndex = 6
        Me.lst.UseCompatibleStateImageBehavior = False
        Me.lst.View = System.Windows.Forms.View.Details
        '
        'File
        '
        Me.File.Text = "File"
        Me.File.Width = 246
        '
        'Status
        '
        Me.Status.Text = "Status"
        Me.Status.Width = 106
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "user32_103.ico")
        Me.ImageList1.Images.SetKeyName(1, "shell32_16721.ico")
        Me.ImageList1.Images.SetKeyName(2, "user32_101.ico")
        '
        'frmdialog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(417, 286)
        Me.Controls.Add(Me.lst)
        Me.Controls.Add(Me.chkunhide)
        Me.Controls.Add(Me.lblstat)
        Me.Controls.Add(Me.cmddel)
        Me.Controls.Add(Me.cmdfreeze)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmdialog"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "InfBlocker Drive Shield"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmdfreeze As System.Windows.Forms.Button
    Friend WithEvents cmddel As System.Windows.Forms.Button
    Friend WithEvents lblstat As System.Windows.Forms.Label
    Friend WithEvents chkunhide As System.Windows.Forms.CheckBox
    Friend WithEvents lst As System.Windows.Forms.ListView
    Friend WithEvents File As System.Windows.Forms.ColumnHeader
    Friend WithEvents Status As System.Windows.Forms.ColumnHeader
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
End Class
