<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmUnattServer
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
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
    Public WithEvents cmdHelp As System.Windows.Forms.Button
    Public WithEvents cmdOK As System.Windows.Forms.Button
    Public WithEvents cmdCancel As System.Windows.Forms.Button
    Public WithEvents _optUnattServer_1 As System.Windows.Forms.RadioButton
    Public WithEvents _optUnattServer_0 As System.Windows.Forms.RadioButton
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmUnattServer))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
        Me.cmdHelp = New System.Windows.Forms.Button()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me._optUnattServer_1 = New System.Windows.Forms.RadioButton()
        Me._optUnattServer_0 = New System.Windows.Forms.RadioButton()
        Me.PanelSL = New System.Windows.Forms.Panel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Panel2SL = New System.Windows.Forms.Panel()
        Me.Panelhelp = New System.Windows.Forms.Panel()
        Me.PanelSL.SuspendLayout()
        Me.Panel2SL.SuspendLayout()
        Me.Panelhelp.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdHelp
        '
        Me.cmdHelp.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
        Me.cmdHelp.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdHelp.FlatAppearance.BorderSize = 0
        Me.cmdHelp.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me.cmdHelp.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdHelp.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.cmdHelp.ForeColor = System.Drawing.Color.White
        Me.cmdHelp.Location = New System.Drawing.Point(1, 5)
        Me.cmdHelp.Name = "cmdHelp"
        Me.cmdHelp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdHelp.Size = New System.Drawing.Size(104, 27)
        Me.cmdHelp.TabIndex = 1
        Me.cmdHelp.Tag = "#c207#"
        Me.cmdHelp.Text = "&Help"
        Me.cmdHelp.UseVisualStyleBackColor = False
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.FlatAppearance.BorderSize = 0
        Me.cmdOK.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me.cmdOK.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdOK.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.cmdOK.ForeColor = System.Drawing.Color.White
        Me.cmdOK.Location = New System.Drawing.Point(7, 8)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(104, 27)
        Me.cmdOK.TabIndex = 1
        Me.cmdOK.Tag = "#c208#"
        Me.cmdOK.Text = "&OK"
        Me.cmdOK.UseVisualStyleBackColor = False
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.FlatAppearance.BorderSize = 0
        Me.cmdCancel.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me.cmdCancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdCancel.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.cmdCancel.ForeColor = System.Drawing.Color.White
        Me.cmdCancel.Location = New System.Drawing.Point(129, 8)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(104, 27)
        Me.cmdCancel.TabIndex = 2
        Me.cmdCancel.Tag = "#c209#"
        Me.cmdCancel.Text = "&Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = False
        '
        '_optUnattServer_1
        '
        Me._optUnattServer_1.BackColor = System.Drawing.Color.Transparent
        Me._optUnattServer_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._optUnattServer_1.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me._optUnattServer_1.ForeColor = System.Drawing.SystemColors.WindowText
        Me._optUnattServer_1.Location = New System.Drawing.Point(107, 52)
        Me._optUnattServer_1.Name = "_optUnattServer_1"
        Me._optUnattServer_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optUnattServer_1.Size = New System.Drawing.Size(113, 32)
        Me._optUnattServer_1.TabIndex = 2
        Me._optUnattServer_1.TabStop = True
        Me._optUnattServer_1.Tag = "#c210#"
        Me._optUnattServer_1.Text = "Compass 16"
        Me._optUnattServer_1.UseVisualStyleBackColor = False
        '
        '_optUnattServer_0
        '
        Me._optUnattServer_0.BackColor = System.Drawing.Color.Transparent
        Me._optUnattServer_0.Checked = True
        Me._optUnattServer_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._optUnattServer_0.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me._optUnattServer_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me._optUnattServer_0.Location = New System.Drawing.Point(107, 21)
        Me._optUnattServer_0.Name = "_optUnattServer_0"
        Me._optUnattServer_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optUnattServer_0.Size = New System.Drawing.Size(113, 36)
        Me._optUnattServer_0.TabIndex = 1
        Me._optUnattServer_0.TabStop = True
        Me._optUnattServer_0.Tag = "#c211#"
        Me._optUnattServer_0.Text = "Compass 2.0"
        Me._optUnattServer_0.UseVisualStyleBackColor = False
        '
        'PanelSL
        '
        Me.PanelSL.BackColor = System.Drawing.Color.Transparent
        Me.PanelSL.Controls.Add(Me.Label2)
        Me.PanelSL.Location = New System.Drawing.Point(-4, 0)
        Me.PanelSL.Name = "PanelSL"
        Me.PanelSL.Size = New System.Drawing.Size(372, 87)
        Me.PanelSL.TabIndex = 0
        Me.PanelSL.Visible = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(57, 27)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(234, 15)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Do you want to Launch unattended Server?"
        '
        'Panel2SL
        '
        Me.Panel2SL.BackColor = System.Drawing.Color.Transparent
        Me.Panel2SL.Controls.Add(Me.cmdOK)
        Me.Panel2SL.Controls.Add(Me.cmdCancel)
        Me.Panel2SL.Location = New System.Drawing.Point(3, 90)
        Me.Panel2SL.Name = "Panel2SL"
        Me.Panel2SL.Size = New System.Drawing.Size(244, 42)
        Me.Panel2SL.TabIndex = 3
        '
        'Panelhelp
        '
        Me.Panelhelp.BackColor = System.Drawing.Color.Transparent
        Me.Panelhelp.Controls.Add(Me.cmdHelp)
        Me.Panelhelp.Location = New System.Drawing.Point(253, 93)
        Me.Panelhelp.Name = "Panelhelp"
        Me.Panelhelp.Size = New System.Drawing.Size(110, 39)
        Me.Panelhelp.TabIndex = 4
        '
        'frmUnattServer
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(371, 136)
        Me.ControlBox = False
        Me.Controls.Add(Me.Panelhelp)
        Me.Controls.Add(Me.Panel2SL)
        Me.Controls.Add(Me._optUnattServer_0)
        Me.Controls.Add(Me._optUnattServer_1)
        Me.Controls.Add(Me.PanelSL)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.ForeColor = System.Drawing.SystemColors.WindowText
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Location = New System.Drawing.Point(3, 22)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmUnattServer"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Tag = "#c206#"
        Me.Text = "Launch Unattended Server"
        Me.PanelSL.ResumeLayout(False)
        Me.PanelSL.PerformLayout()
        Me.Panel2SL.ResumeLayout(False)
        Me.Panelhelp.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PanelSL As System.Windows.Forms.Panel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Panel2SL As System.Windows.Forms.Panel
    Friend WithEvents Panelhelp As System.Windows.Forms.Panel
#End Region 
End Class
