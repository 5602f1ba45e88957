<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGDelog
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents btnOK As System.Windows.Forms.Button
    Public WithEvents btnCancel As System.Windows.Forms.Button
    Public WithEvents vsElastic4 As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmGDelog))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.vsElastic = New System.Windows.Forms.Panel
        Me._optDel_1 = New System.Windows.Forms.RadioButton
        Me._optDel_0 = New System.Windows.Forms.RadioButton
        Me.vsElastic4 = New System.Windows.Forms.Label
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider
        Me.vsElastic.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnOK
        '
        Me.btnOK.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
        Me.btnOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnOK.FlatAppearance.BorderSize = 0
        Me.btnOK.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnOK.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.btnOK.ForeColor = System.Drawing.Color.White
        Me.btnOK.Location = New System.Drawing.Point(89, 78)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnOK.Size = New System.Drawing.Size(104, 31)
        Me.btnOK.TabIndex = 3
        Me.btnOK.Text = "&OK"
        Me.btnOK.UseVisualStyleBackColor = False
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
        Me.btnCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.FlatAppearance.BorderSize = 0
        Me.btnCancel.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCancel.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.btnCancel.ForeColor = System.Drawing.Color.White
        Me.btnCancel.Location = New System.Drawing.Point(229, 78)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnCancel.Size = New System.Drawing.Size(104, 31)
        Me.btnCancel.TabIndex = 4
        Me.btnCancel.Text = "&Cancel"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'vsElastic
        '
        Me.vsElastic.BackColor = System.Drawing.Color.Transparent
        Me.vsElastic.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.vsElastic.Controls.Add(Me._optDel_1)
        Me.vsElastic.Controls.Add(Me._optDel_0)
        Me.vsElastic.Controls.Add(Me.btnOK)
        Me.vsElastic.Controls.Add(Me.btnCancel)
        Me.vsElastic.Controls.Add(Me.vsElastic4)
        Me.vsElastic.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.vsElastic.ForeColor = System.Drawing.SystemColors.WindowText
        Me.vsElastic.Location = New System.Drawing.Point(19, 13)
        Me.vsElastic.Name = "vsElastic"
        Me.vsElastic.Size = New System.Drawing.Size(469, 125)
        Me.vsElastic.TabIndex = 0
        '
        '_optDel_1
        '
        Me._optDel_1.AutoSize = True
        Me._optDel_1.BackColor = System.Drawing.Color.Transparent
        Me._optDel_1.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me._optDel_1.ForeColor = System.Drawing.SystemColors.WindowText
        Me._optDel_1.Location = New System.Drawing.Point(89, 45)
        Me._optDel_1.Name = "_optDel_1"
        Me._optDel_1.Size = New System.Drawing.Size(267, 19)
        Me._optDel_1.TabIndex = 2
        Me._optDel_1.TabStop = True
        Me._optDel_1.Text = "Delete All Jobs with Currently Selected Criteria"
        Me._optDel_1.UseVisualStyleBackColor = False
        '
        '_optDel_0
        '
        Me._optDel_0.AutoSize = True
        Me._optDel_0.BackColor = System.Drawing.Color.Transparent
        Me._optDel_0.Checked = True
        Me._optDel_0.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me._optDel_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me._optDel_0.Location = New System.Drawing.Point(89, 10)
        Me._optDel_0.Name = "_optDel_0"
        Me._optDel_0.Size = New System.Drawing.Size(187, 19)
        Me._optDel_0.TabIndex = 1
        Me._optDel_0.TabStop = True
        Me._optDel_0.Text = "Delete Current Unattended Job"
        Me._optDel_0.UseVisualStyleBackColor = False
        '
        'vsElastic4
        '
        Me.vsElastic4.BackColor = System.Drawing.Color.Transparent
        Me.vsElastic4.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.vsElastic4.ForeColor = System.Drawing.Color.Red
        Me.vsElastic4.Location = New System.Drawing.Point(176, 78)
        Me.vsElastic4.Name = "vsElastic4"
        Me.vsElastic4.Size = New System.Drawing.Size(131, 31)
        Me.vsElastic4.TabIndex = 0
        Me.vsElastic4.Text = "First 1024 Records"
        Me.vsElastic4.Visible = False
        '
        'frmGDelog
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(503, 151)
        Me.Controls.Add(Me.vsElastic)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.ForeColor = System.Drawing.SystemColors.WindowText
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Location = New System.Drawing.Point(173, 309)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmGDelog"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Delete Mass Dll Jobs"
        Me.vsElastic.ResumeLayout(False)
        Me.vsElastic.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents vsElastic As System.Windows.Forms.Panel
    Friend WithEvents _optDel_1 As System.Windows.Forms.RadioButton
    Friend WithEvents _optDel_0 As System.Windows.Forms.RadioButton
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
#End Region
End Class
