<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmExportOptions
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
		IsInitializing = False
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
    Public cmnSaveSave As System.Windows.Forms.SaveFileDialog
    Public WithEvents _optDelim_4 As System.Windows.Forms.RadioButton
    Public WithEvents chkLaunchFile As System.Windows.Forms.CheckBox
    Public WithEvents txtDelim As System.Windows.Forms.TextBox
    Public WithEvents _optDelim_3 As System.Windows.Forms.RadioButton
    Public WithEvents _optDelim_2 As System.Windows.Forms.RadioButton
    Public WithEvents _optDelim_1 As System.Windows.Forms.RadioButton
    Public WithEvents _optDelim_0 As System.Windows.Forms.RadioButton
    Public WithEvents fraSelDelim As System.Windows.Forms.Panel
    Public WithEvents _optFile_0 As System.Windows.Forms.RadioButton
    Public WithEvents _optFile_1 As System.Windows.Forms.RadioButton
    Public WithEvents Frame2 As System.Windows.Forms.GroupBox
    Public WithEvents _chkOptFields_3 As System.Windows.Forms.CheckBox
    Public WithEvents _chkOptFields_2 As System.Windows.Forms.CheckBox
    Public WithEvents _chkOptFields_1 As System.Windows.Forms.CheckBox
    Public WithEvents _chkOptFields_0 As System.Windows.Forms.CheckBox
    Public WithEvents _optExportFields_0 As System.Windows.Forms.RadioButton
    Public WithEvents _optExportFields_1 As System.Windows.Forms.RadioButton
    Public WithEvents Frame1 As System.Windows.Forms.GroupBox
    Public WithEvents cmdOK As System.Windows.Forms.Button
    Public WithEvents cmdCancel As System.Windows.Forms.Button
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmExportOptions))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmnSaveSave = New System.Windows.Forms.SaveFileDialog
        Me.Frame2 = New System.Windows.Forms.GroupBox
        Me.fraSelDelim = New System.Windows.Forms.Panel
        Me._optDelim_4 = New System.Windows.Forms.RadioButton
        Me.chkLaunchFile = New System.Windows.Forms.CheckBox
        Me.txtDelim = New System.Windows.Forms.TextBox
        Me._optDelim_3 = New System.Windows.Forms.RadioButton
        Me._optDelim_2 = New System.Windows.Forms.RadioButton
        Me._optDelim_1 = New System.Windows.Forms.RadioButton
        Me._optDelim_0 = New System.Windows.Forms.RadioButton
        Me._optFile_0 = New System.Windows.Forms.RadioButton
        Me._optFile_1 = New System.Windows.Forms.RadioButton
        Me.Frame1 = New System.Windows.Forms.GroupBox
        Me._chkOptFields_3 = New System.Windows.Forms.CheckBox
        Me._chkOptFields_2 = New System.Windows.Forms.CheckBox
        Me._chkOptFields_1 = New System.Windows.Forms.CheckBox
        Me._chkOptFields_0 = New System.Windows.Forms.CheckBox
        Me._optExportFields_0 = New System.Windows.Forms.RadioButton
        Me._optExportFields_1 = New System.Windows.Forms.RadioButton
        Me.cmdOK = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.Frame2.SuspendLayout()
        Me.fraSelDelim.SuspendLayout()
        Me.Frame1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.Color.Transparent
        Me.Frame2.Controls.Add(Me.fraSelDelim)
        Me.Frame2.Controls.Add(Me._optFile_0)
        Me.Frame2.Controls.Add(Me._optFile_1)
        Me.Frame2.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.Frame2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Frame2.Location = New System.Drawing.Point(308, 8)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(272, 189)
        Me.Frame2.TabIndex = 9
        Me.Frame2.TabStop = False
        '
        'fraSelDelim
        '
        Me.fraSelDelim.BackColor = System.Drawing.Color.Transparent
        Me.fraSelDelim.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.fraSelDelim.Controls.Add(Me._optDelim_4)
        Me.fraSelDelim.Controls.Add(Me.chkLaunchFile)
        Me.fraSelDelim.Controls.Add(Me.txtDelim)
        Me.fraSelDelim.Controls.Add(Me._optDelim_3)
        Me.fraSelDelim.Controls.Add(Me._optDelim_2)
        Me.fraSelDelim.Controls.Add(Me._optDelim_1)
        Me.fraSelDelim.Controls.Add(Me._optDelim_0)
        Me.fraSelDelim.Cursor = System.Windows.Forms.Cursors.Default
        Me.fraSelDelim.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.fraSelDelim.ForeColor = System.Drawing.SystemColors.WindowText
        Me.fraSelDelim.Location = New System.Drawing.Point(19, 77)
        Me.fraSelDelim.Name = "fraSelDelim"
        Me.fraSelDelim.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraSelDelim.Size = New System.Drawing.Size(234, 103)
        Me.fraSelDelim.TabIndex = 12
        Me.fraSelDelim.Tag = "#c110#"
        Me.fraSelDelim.Text = "Frame3"
        '
        '_optDelim_4
        '
        Me._optDelim_4.BackColor = System.Drawing.Color.Transparent
        Me._optDelim_4.Cursor = System.Windows.Forms.Cursors.Default
        Me._optDelim_4.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me._optDelim_4.ForeColor = System.Drawing.SystemColors.WindowText
        Me._optDelim_4.Location = New System.Drawing.Point(19, 80)
        Me._optDelim_4.Name = "_optDelim_4"
        Me._optDelim_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optDelim_4.Size = New System.Drawing.Size(94, 22)
        Me._optDelim_4.TabIndex = 19
        Me._optDelim_4.TabStop = True
        Me._optDelim_4.Tag = "#c111#"
        Me._optDelim_4.Text = "SemiColan"
        Me._optDelim_4.UseVisualStyleBackColor = False
        Me._optDelim_4.Visible = False
        '
        'chkLaunchFile
        '
        Me.chkLaunchFile.BackColor = System.Drawing.Color.Transparent
        Me.chkLaunchFile.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkLaunchFile.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.chkLaunchFile.ForeColor = System.Drawing.SystemColors.WindowText
        Me.chkLaunchFile.Location = New System.Drawing.Point(140, 60)
        Me.chkLaunchFile.Name = "chkLaunchFile"
        Me.chkLaunchFile.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkLaunchFile.Size = New System.Drawing.Size(87, 40)
        Me.chkLaunchFile.TabIndex = 18
        Me.chkLaunchFile.Tag = "#c112#"
        Me.chkLaunchFile.Text = "Open File"
        Me.chkLaunchFile.UseVisualStyleBackColor = False
        Me.chkLaunchFile.Visible = False
        '
        'txtDelim
        '
        Me.txtDelim.AcceptsReturn = True
        Me.txtDelim.BackColor = System.Drawing.SystemColors.Window
        Me.txtDelim.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtDelim.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDelim.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtDelim.Location = New System.Drawing.Point(168, 35)
        Me.txtDelim.MaxLength = 1
        Me.txtDelim.Name = "txtDelim"
        Me.txtDelim.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtDelim.Size = New System.Drawing.Size(28, 20)
        Me.txtDelim.TabIndex = 17
        '
        '_optDelim_3
        '
        Me._optDelim_3.BackColor = System.Drawing.Color.Transparent
        Me._optDelim_3.Cursor = System.Windows.Forms.Cursors.Default
        Me._optDelim_3.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me._optDelim_3.ForeColor = System.Drawing.SystemColors.WindowText
        Me._optDelim_3.Location = New System.Drawing.Point(139, 9)
        Me._optDelim_3.Name = "_optDelim_3"
        Me._optDelim_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optDelim_3.Size = New System.Drawing.Size(94, 20)
        Me._optDelim_3.TabIndex = 16
        Me._optDelim_3.TabStop = True
        Me._optDelim_3.Tag = "#c113#"
        Me._optDelim_3.Text = "Others "
        Me._optDelim_3.UseVisualStyleBackColor = False
        '
        '_optDelim_2
        '
        Me._optDelim_2.BackColor = System.Drawing.Color.Transparent
        Me._optDelim_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._optDelim_2.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me._optDelim_2.ForeColor = System.Drawing.SystemColors.WindowText
        Me._optDelim_2.Location = New System.Drawing.Point(19, 53)
        Me._optDelim_2.Name = "_optDelim_2"
        Me._optDelim_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optDelim_2.Size = New System.Drawing.Size(94, 23)
        Me._optDelim_2.TabIndex = 15
        Me._optDelim_2.TabStop = True
        Me._optDelim_2.Tag = "#c114#"
        Me._optDelim_2.Text = "Tab"
        Me._optDelim_2.UseVisualStyleBackColor = False
        '
        '_optDelim_1
        '
        Me._optDelim_1.BackColor = System.Drawing.Color.Transparent
        Me._optDelim_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._optDelim_1.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me._optDelim_1.ForeColor = System.Drawing.SystemColors.WindowText
        Me._optDelim_1.Location = New System.Drawing.Point(19, 24)
        Me._optDelim_1.Name = "_optDelim_1"
        Me._optDelim_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optDelim_1.Size = New System.Drawing.Size(94, 27)
        Me._optDelim_1.TabIndex = 14
        Me._optDelim_1.TabStop = True
        Me._optDelim_1.Tag = "#c115#"
        Me._optDelim_1.Text = "Space"
        Me._optDelim_1.UseVisualStyleBackColor = False
        '
        '_optDelim_0
        '
        Me._optDelim_0.BackColor = System.Drawing.Color.Transparent
        Me._optDelim_0.Checked = True
        Me._optDelim_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._optDelim_0.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me._optDelim_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me._optDelim_0.Location = New System.Drawing.Point(19, 5)
        Me._optDelim_0.Name = "_optDelim_0"
        Me._optDelim_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optDelim_0.Size = New System.Drawing.Size(94, 18)
        Me._optDelim_0.TabIndex = 13
        Me._optDelim_0.TabStop = True
        Me._optDelim_0.Tag = "#c116#"
        Me._optDelim_0.Text = "Comma"
        Me._optDelim_0.UseVisualStyleBackColor = False
        '
        '_optFile_0
        '
        Me._optFile_0.BackColor = System.Drawing.Color.Transparent
        Me._optFile_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._optFile_0.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me._optFile_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me._optFile_0.Location = New System.Drawing.Point(19, 17)
        Me._optFile_0.Name = "_optFile_0"
        Me._optFile_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optFile_0.Size = New System.Drawing.Size(169, 18)
        Me._optFile_0.TabIndex = 11
        Me._optFile_0.TabStop = True
        Me._optFile_0.Tag = "#c117#"
        Me._optFile_0.Text = "Excel"
        Me._optFile_0.UseVisualStyleBackColor = False
        '
        '_optFile_1
        '
        Me._optFile_1.BackColor = System.Drawing.Color.Transparent
        Me._optFile_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._optFile_1.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me._optFile_1.ForeColor = System.Drawing.SystemColors.WindowText
        Me._optFile_1.Location = New System.Drawing.Point(19, 43)
        Me._optFile_1.Name = "_optFile_1"
        Me._optFile_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optFile_1.Size = New System.Drawing.Size(169, 18)
        Me._optFile_1.TabIndex = 10
        Me._optFile_1.TabStop = True
        Me._optFile_1.Tag = "#c118#"
        Me._optFile_1.Text = "Text"
        Me._optFile_1.UseVisualStyleBackColor = False
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.Color.Transparent
        Me.Frame1.Controls.Add(Me._chkOptFields_3)
        Me.Frame1.Controls.Add(Me._chkOptFields_2)
        Me.Frame1.Controls.Add(Me._chkOptFields_1)
        Me.Frame1.Controls.Add(Me._chkOptFields_0)
        Me.Frame1.Controls.Add(Me._optExportFields_0)
        Me.Frame1.Controls.Add(Me._optExportFields_1)
        Me.Frame1.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.Frame1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Frame1.Location = New System.Drawing.Point(19, 8)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(272, 189)
        Me.Frame1.TabIndex = 2
        Me.Frame1.TabStop = False
        '
        '_chkOptFields_3
        '
        Me._chkOptFields_3.BackColor = System.Drawing.Color.Transparent
        Me._chkOptFields_3.Checked = True
        Me._chkOptFields_3.CheckState = System.Windows.Forms.CheckState.Checked
        Me._chkOptFields_3.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkOptFields_3.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me._chkOptFields_3.ForeColor = System.Drawing.SystemColors.WindowText
        Me._chkOptFields_3.Location = New System.Drawing.Point(37, 158)
        Me._chkOptFields_3.Name = "_chkOptFields_3"
        Me._chkOptFields_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkOptFields_3.Size = New System.Drawing.Size(197, 28)
        Me._chkOptFields_3.TabIndex = 8
        Me._chkOptFields_3.Tag = "#c119#"
        Me._chkOptFields_3.Text = "User Defined Fields"
        Me._chkOptFields_3.UseVisualStyleBackColor = False
        '
        '_chkOptFields_2
        '
        Me._chkOptFields_2.BackColor = System.Drawing.Color.Transparent
        Me._chkOptFields_2.Checked = True
        Me._chkOptFields_2.CheckState = System.Windows.Forms.CheckState.Checked
        Me._chkOptFields_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkOptFields_2.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me._chkOptFields_2.ForeColor = System.Drawing.SystemColors.WindowText
        Me._chkOptFields_2.Location = New System.Drawing.Point(37, 128)
        Me._chkOptFields_2.Name = "_chkOptFields_2"
        Me._chkOptFields_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkOptFields_2.Size = New System.Drawing.Size(122, 36)
        Me._chkOptFields_2.TabIndex = 7
        Me._chkOptFields_2.Tag = "#c120#"
        Me._chkOptFields_2.Text = "Panel Details"
        Me._chkOptFields_2.UseVisualStyleBackColor = False
        '
        '_chkOptFields_1
        '
        Me._chkOptFields_1.BackColor = System.Drawing.Color.Transparent
        Me._chkOptFields_1.Checked = True
        Me._chkOptFields_1.CheckState = System.Windows.Forms.CheckState.Checked
        Me._chkOptFields_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkOptFields_1.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me._chkOptFields_1.ForeColor = System.Drawing.SystemColors.WindowText
        Me._chkOptFields_1.Location = New System.Drawing.Point(37, 100)
        Me._chkOptFields_1.Name = "_chkOptFields_1"
        Me._chkOptFields_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkOptFields_1.Size = New System.Drawing.Size(197, 36)
        Me._chkOptFields_1.TabIndex = 6
        Me._chkOptFields_1.Tag = "#c121#"
        Me._chkOptFields_1.Text = "Subscriber Details"
        Me._chkOptFields_1.UseVisualStyleBackColor = False
        '
        '_chkOptFields_0
        '
        Me._chkOptFields_0.BackColor = System.Drawing.Color.Transparent
        Me._chkOptFields_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkOptFields_0.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me._chkOptFields_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me._chkOptFields_0.Location = New System.Drawing.Point(37, 68)
        Me._chkOptFields_0.Name = "_chkOptFields_0"
        Me._chkOptFields_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkOptFields_0.Size = New System.Drawing.Size(231, 36)
        Me._chkOptFields_0.TabIndex = 5
        Me._chkOptFields_0.Tag = "#c122#"
        Me._chkOptFields_0.Text = "Receiver Group - Account Number"
        Me._chkOptFields_0.UseVisualStyleBackColor = False
        '
        '_optExportFields_0
        '
        Me._optExportFields_0.BackColor = System.Drawing.Color.Transparent
        Me._optExportFields_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._optExportFields_0.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me._optExportFields_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me._optExportFields_0.Location = New System.Drawing.Point(19, 35)
        Me._optExportFields_0.Name = "_optExportFields_0"
        Me._optExportFields_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optExportFields_0.Size = New System.Drawing.Size(197, 44)
        Me._optExportFields_0.TabIndex = 4
        Me._optExportFields_0.TabStop = True
        Me._optExportFields_0.Tag = "#c123#"
        Me._optExportFields_0.Text = "Export only Selected Fields"
        Me._optExportFields_0.UseVisualStyleBackColor = False
        '
        '_optExportFields_1
        '
        Me._optExportFields_1.BackColor = System.Drawing.Color.Transparent
        Me._optExportFields_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._optExportFields_1.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me._optExportFields_1.ForeColor = System.Drawing.SystemColors.WindowText
        Me._optExportFields_1.Location = New System.Drawing.Point(19, 8)
        Me._optExportFields_1.Name = "_optExportFields_1"
        Me._optExportFields_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optExportFields_1.Size = New System.Drawing.Size(178, 27)
        Me._optExportFields_1.TabIndex = 3
        Me._optExportFields_1.TabStop = True
        Me._optExportFields_1.Tag = "#c124#"
        Me._optExportFields_1.Text = "Export All the Fields"
        Me._optExportFields_1.UseVisualStyleBackColor = False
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
        Me.cmdOK.Location = New System.Drawing.Point(160, 215)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(104, 27)
        Me.cmdOK.TabIndex = 1
        Me.cmdOK.Tag = "#c125#"
        Me.cmdOK.Text = "&OK"
        Me.cmdOK.UseVisualStyleBackColor = False
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.FlatAppearance.BorderSize = 0
        Me.cmdCancel.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me.cmdCancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdCancel.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.cmdCancel.ForeColor = System.Drawing.Color.White
        Me.cmdCancel.Location = New System.Drawing.Point(328, 215)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(113, 27)
        Me.cmdCancel.TabIndex = 0
        Me.cmdCancel.Tag = "#c126#"
        Me.cmdCancel.Text = "&Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = False
        '
        'frmExportOptions
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ClientSize = New System.Drawing.Size(601, 250)
        Me.Controls.Add(Me.Frame2)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdCancel)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.ForeColor = System.Drawing.SystemColors.WindowText
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(3, 22)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmExportOptions"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Tag = "#c109#"
        Me.Text = "Compass32 Windows Downloader"
        Me.Frame2.ResumeLayout(False)
        Me.fraSelDelim.ResumeLayout(False)
        Me.fraSelDelim.PerformLayout()
        Me.Frame1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
#End Region 
End Class
