<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmRenameReceiver
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        ' Components such as ToolTip1 are freed only on an explicit Dispose.
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub
    ' 'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Public ToolTip1 As System.Windows.Forms.ToolTip
    ''' <summary>
    ''' This button is both CancelButton and DialogResult Cancel, so Escape also runs
    ''' cmdClose_Click, which releases the station.
    ''' </summary>
    Public WithEvents cmdClose As System.Windows.Forms.Button
    Public WithEvents cmdCheckConflicts As System.Windows.Forms.Button
    Public WithEvents cmdRenameReceiver As System.Windows.Forms.Button
    Public WithEvents _txtReceiver_1 As System.Windows.Forms.TextBox
    ''' <summary>
    ''' MaxLength 6 on both name boxes matches the selection length set on Enter.
    ''' </summary>
    Public WithEvents _txtReceiver_0 As System.Windows.Forms.TextBox
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents Label1 As System.Windows.Forms.Label
    ' 'NOTE: The following procedure is required by the Windows Form Designer
    ' 'It can be modified using the Windows Form Designer.
    ' 'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRenameReceiver))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdClose = New System.Windows.Forms.Button
        Me.cmdCheckConflicts = New System.Windows.Forms.Button
        Me.cmdRenameReceiver = New System.Windows.Forms.Button
        Me._txtReceiver_1 = New System.Windows.Forms.TextBox
        Me._txtReceiver_0 = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.chkConflict = New System.Windows.Forms.CheckBox
        Me.SuspendLayout()
        '
        'cmdClose
        '
        Me.cmdClose.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
        Me.cmdClose.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdClose.FlatAppearance.BorderSize = 0
        Me.cmdClose.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me.cmdClose.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdClose.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.cmdClose.ForeColor = System.Drawing.Color.White
        Me.cmdClose.Location = New System.Drawing.Point(93, 158)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdClose.Size = New System.Drawing.Size(99, 35)
        Me.cmdClose.TabIndex = 6
        Me.cmdClose.Tag = "#c32#"
        Me.cmdClose.Text = "Close"
        Me.cmdClose.UseVisualStyleBackColor = False
        '
        'cmdCheckConflicts
        '
        Me.cmdCheckConflicts.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
        Me.cmdCheckConflicts.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCheckConflicts.FlatAppearance.BorderSize = 0
        Me.cmdCheckConflicts.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me.cmdCheckConflicts.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdCheckConflicts.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.cmdCheckConflicts.ForeColor = System.Drawing.Color.White
        Me.cmdCheckConflicts.Location = New System.Drawing.Point(7, 119)
        Me.cmdCheckConflicts.Name = "cmdCheckConflicts"
        Me.cmdCheckConflicts.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCheckConflicts.Size = New System.Drawing.Size(128, 35)
        Me.cmdCheckConflicts.TabIndex = 4
        Me.cmdCheckConflicts.Tag = "#c33#"
        Me.cmdCheckConflicts.Text = "Check Conflicts"
        Me.cmdCheckConflicts.UseVisualStyleBackColor = False
        '
        'cmdRenameReceiver
        '
        Me.cmdRenameReceiver.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
        Me.cmdRenameReceiver.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdRenameReceiver.FlatAppearance.BorderSize = 0
        Me.cmdRenameReceiver.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me.cmdRenameReceiver.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdRenameReceiver.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.cmdRenameReceiver.ForeColor = System.Drawing.Color.White
        Me.cmdRenameReceiver.Location = New System.Drawing.Point(147, 119)
        Me.cmdRenameReceiver.Name = "cmdRenameReceiver"
        Me.cmdRenameReceiver.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdRenameReceiver.Size = New System.Drawing.Size(128, 35)
        Me.cmdRenameReceiver.TabIndex = 5
        Me.cmdRenameReceiver.Tag = "#c34#"
        Me.cmdRenameReceiver.Text = "Rename Receiver"
        Me.cmdRenameReceiver.UseVisualStyleBackColor = False
        '
        '_txtReceiver_1
        '
        Me._txtReceiver_1.AcceptsReturn = True
        Me._txtReceiver_1.BackColor = System.Drawing.SystemColors.Window
        Me._txtReceiver_1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._txtReceiver_1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtReceiver_1.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._txtReceiver_1.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtReceiver_1.Location = New System.Drawing.Point(131, 53)
        Me._txtReceiver_1.MaxLength = 6
        Me._txtReceiver_1.Name = "_txtReceiver_1"
        Me._txtReceiver_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtReceiver_1.Size = New System.Drawing.Size(141, 22)
        Me._txtReceiver_1.TabIndex = 2
        '
        '_txtReceiver_0
        '
        Me._txtReceiver_0.AcceptsReturn = True
        Me._txtReceiver_0.BackColor = System.Drawing.SystemColors.Window
        Me._txtReceiver_0.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._txtReceiver_0.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtReceiver_0.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._txtReceiver_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtReceiver_0.Location = New System.Drawing.Point(131, 18)
        Me._txtReceiver_0.MaxLength = 6
        Me._txtReceiver_0.Name = "_txtReceiver_0"
        Me._txtReceiver_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtReceiver_0.Size = New System.Drawing.Size(141, 22)
        Me._txtReceiver_0.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.Label2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label2.Location = New System.Drawing.Point(14, 58)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(110, 18)
        Me.Label2.TabIndex = 0
        Me.Label2.Tag = "#c35#"
        Me.Label2.Text = "New Receiver"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.Label1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label1.Location = New System.Drawing.Point(14, 21)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(110, 18)
        Me.Label1.TabIndex = 0
        Me.Label1.Tag = "#c36#"
        Me.Label1.Text = "Old Receiver"
        '
        'chkConflict
        '
        Me.chkConflict.AutoSize = True
        Me.chkConflict.BackColor = System.Drawing.Color.Transparent
        Me.chkConflict.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.chkConflict.ForeColor = System.Drawing.SystemColors.WindowText
        Me.chkConflict.Location = New System.Drawing.Point(17, 90)
        Me.chkConflict.Name = "chkConflict"
        Me.chkConflict.Size = New System.Drawing.Size(197, 19)
        Me.chkConflict.TabIndex = 3
        Me.chkConflict.Text = "Rename accounts not in conflict"
        Me.chkConflict.UseVisualStyleBackColor = False
        '
        'frmRenameReceiver
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.CancelButton = Me.cmdClose
        Me.ClientSize = New System.Drawing.Size(287, 201)
        Me.Controls.Add(Me.chkConflict)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.cmdCheckConflicts)
        Me.Controls.Add(Me.cmdRenameReceiver)
        Me.Controls.Add(Me._txtReceiver_1)
        Me.Controls.Add(Me._txtReceiver_0)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.ForeColor = System.Drawing.SystemColors.WindowText
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Location = New System.Drawing.Point(179, 159)
        Me.MaximizeBox = False
        Me.Name = "frmRenameReceiver"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Tag = "#c30#"
        Me.Text = "Rename Receiver Group"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    ''' <summary>
    ''' Enabled is not set at design time; check_no_conflict enables and disables it at run time.
    ''' </summary>
    Friend WithEvents chkConflict As System.Windows.Forms.CheckBox
End Class
