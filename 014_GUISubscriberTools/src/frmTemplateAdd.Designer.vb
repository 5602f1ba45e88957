<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTemplateAdd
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
	Public WithEvents ctlPanelsList1 As PanelsListBox.ctlPanelsList
    Public WithEvents TxtPanelDescrpt As System.Windows.Forms.TextBox
	Public WithEvents cmdcancel As System.Windows.Forms.Button
	Public WithEvents cmdok As System.Windows.Forms.Button
	Public WithEvents vseform As System.Windows.Forms.Panel
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTemplateAdd))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.vseform = New System.Windows.Forms.Panel
        Me.PanelTempdesc = New System.Windows.Forms.Panel
        Me.TxtTmpdesc = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.TxtPanelDescrpt = New System.Windows.Forms.TextBox
        Me.cmdcancel = New System.Windows.Forms.Button
        Me.cmdok = New System.Windows.Forms.Button
        Me.ctlPanelsList1 = New PanelsListBox.ctlPanelsList
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider
        Me.vseform.SuspendLayout()
        Me.PanelTempdesc.SuspendLayout()
        Me.SuspendLayout()
        '
        'vseform
        '
        Me.vseform.BackColor = System.Drawing.Color.Transparent
        Me.vseform.Controls.Add(Me.PanelTempdesc)
        Me.vseform.Controls.Add(Me.Label1)
        Me.vseform.Controls.Add(Me.TxtPanelDescrpt)
        Me.vseform.Controls.Add(Me.cmdcancel)
        Me.vseform.Controls.Add(Me.cmdok)
        Me.vseform.Controls.Add(Me.ctlPanelsList1)
        Me.vseform.Dock = System.Windows.Forms.DockStyle.Fill
        Me.vseform.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.vseform.ForeColor = System.Drawing.SystemColors.WindowText
        Me.vseform.Location = New System.Drawing.Point(0, 0)
        Me.vseform.Name = "vseform"
        Me.vseform.Size = New System.Drawing.Size(403, 243)
        Me.vseform.TabIndex = 0
        '
        'PanelTempdesc
        '
        Me.PanelTempdesc.Controls.Add(Me.TxtTmpdesc)
        Me.PanelTempdesc.Controls.Add(Me.Label2)
        Me.PanelTempdesc.Location = New System.Drawing.Point(6, 134)
        Me.PanelTempdesc.Name = "PanelTempdesc"
        Me.PanelTempdesc.Size = New System.Drawing.Size(385, 59)
        Me.PanelTempdesc.TabIndex = 3
        Me.PanelTempdesc.Visible = False
        '
        'TxtTmpdesc
        '
        Me.TxtTmpdesc.AcceptsReturn = True
        Me.TxtTmpdesc.BackColor = System.Drawing.SystemColors.Window
        Me.TxtTmpdesc.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtTmpdesc.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtTmpdesc.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.TxtTmpdesc.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtTmpdesc.Location = New System.Drawing.Point(9, 28)
        Me.TxtTmpdesc.MaxLength = 30
        Me.TxtTmpdesc.Name = "TxtTmpdesc"
        Me.TxtTmpdesc.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtTmpdesc.Size = New System.Drawing.Size(363, 23)
        Me.TxtTmpdesc.TabIndex = 3
        Me.TxtTmpdesc.Tag = "Template Name"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.Label2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label2.Location = New System.Drawing.Point(6, 7)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(120, 15)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Template Description"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.Label1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label1.Location = New System.Drawing.Point(11, 79)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(92, 15)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Template Name"
        '
        'TxtPanelDescrpt
        '
        Me.TxtPanelDescrpt.AcceptsReturn = True
        Me.TxtPanelDescrpt.BackColor = System.Drawing.SystemColors.Window
        Me.TxtPanelDescrpt.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtPanelDescrpt.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtPanelDescrpt.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.TxtPanelDescrpt.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtPanelDescrpt.Location = New System.Drawing.Point(15, 101)
        Me.TxtPanelDescrpt.MaxLength = 30
        Me.TxtPanelDescrpt.Name = "TxtPanelDescrpt"
        Me.TxtPanelDescrpt.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtPanelDescrpt.Size = New System.Drawing.Size(376, 23)
        Me.TxtPanelDescrpt.TabIndex = 2
        Me.TxtPanelDescrpt.Tag = "Template Name"
        '
        'cmdcancel
        '
        Me.cmdcancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
        Me.cmdcancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdcancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdcancel.FlatAppearance.BorderSize = 0
        Me.cmdcancel.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me.cmdcancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdcancel.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.cmdcancel.ForeColor = System.Drawing.Color.White
        Me.cmdcancel.Location = New System.Drawing.Point(200, 205)
        Me.cmdcancel.Name = "cmdcancel"
        Me.cmdcancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdcancel.Size = New System.Drawing.Size(73, 29)
        Me.cmdcancel.TabIndex = 5
        Me.cmdcancel.Text = "&Cancel"
        Me.cmdcancel.UseVisualStyleBackColor = False
        '
        'cmdok
        '
        Me.cmdok.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
        Me.cmdok.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdok.FlatAppearance.BorderSize = 0
        Me.cmdok.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me.cmdok.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdok.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.cmdok.ForeColor = System.Drawing.Color.White
        Me.cmdok.Location = New System.Drawing.Point(112, 205)
        Me.cmdok.Name = "cmdok"
        Me.cmdok.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdok.Size = New System.Drawing.Size(73, 29)
        Me.cmdok.TabIndex = 4
        Me.cmdok.Text = "&Ok"
        Me.cmdok.UseVisualStyleBackColor = False
        '
        'ctlPanelsList1
        '
        Me.ctlPanelsList1.BackColor = System.Drawing.Color.Transparent
        Me.ctlPanelsList1.BackgroundImage = CType(resources.GetObject("ctlPanelsList1.BackgroundImage"), System.Drawing.Image)
        Me.ctlPanelsList1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.ctlPanelsList1.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.ctlPanelsList1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ctlPanelsList1.Location = New System.Drawing.Point(11, 9)
        Me.ctlPanelsList1.MinimumSize = New System.Drawing.Size(314, 67)
        Me.ctlPanelsList1.Name = "ctlPanelsList1"
        Me.ctlPanelsList1.panel_type_rev_id = 0
        Me.ctlPanelsList1.SideBySide = False
        Me.ctlPanelsList1.Size = New System.Drawing.Size(385, 69)
        Me.ctlPanelsList1.TabIndex = 1
        '
        'frmTemplateAdd
        '
        Me.AcceptButton = Me.cmdok
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.CancelButton = Me.cmdcancel
        Me.ClientSize = New System.Drawing.Size(403, 243)
        Me.Controls.Add(Me.vseform)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.ForeColor = System.Drawing.SystemColors.WindowText
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Location = New System.Drawing.Point(209, 80)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmTemplateAdd"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Tag = "#c127#"
        Me.Text = "Edit"
        Me.vseform.ResumeLayout(False)
        Me.vseform.PerformLayout()
        Me.PanelTempdesc.ResumeLayout(False)
        Me.PanelTempdesc.PerformLayout()
        Me.ResumeLayout(False)

	End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents PanelTempdesc As System.Windows.Forms.Panel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents TxtTmpdesc As System.Windows.Forms.TextBox
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
#End Region 
End Class
