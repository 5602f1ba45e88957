<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmCustomerCopy
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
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
    Public WithEvents TxtTOAccount As System.Windows.Forms.TextBox
    Public WithEvents TxtTOReceiver As System.Windows.Forms.TextBox
    Public WithEvents LblMsgNewPanel As System.Windows.Forms.Label
    Public WithEvents VseNewAcc As System.Windows.Forms.Panel
    Public WithEvents CmdCancel As System.Windows.Forms.Button
    Public WithEvents CmdOk As System.Windows.Forms.Button
    Public WithEvents LblPanelType As System.Windows.Forms.Label
    Public WithEvents lblCopyFrom As System.Windows.Forms.Label
    Public WithEvents LblDescribe As System.Windows.Forms.Label
    Public WithEvents vseCustData As System.Windows.Forms.Panel
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmCustomerCopy))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.vseCustData = New System.Windows.Forms.Panel
        Me.PanelTmpIdTo = New System.Windows.Forms.Panel
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.Paneldesc = New System.Windows.Forms.Panel
        Me.TxtTmpDesc = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.CheckNewTemplate = New System.Windows.Forms.CheckBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.LblMsgNewTmp = New System.Windows.Forms.Label
        Me.CmbExistingTmpID = New System.Windows.Forms.ComboBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.TxtTmpIdTo = New System.Windows.Forms.TextBox
        Me.VseNewAcc = New System.Windows.Forms.Panel
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.ChkNewPanel = New System.Windows.Forms.CheckBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.TxtTOAccount = New System.Windows.Forms.TextBox
        Me.TxtTOReceiver = New System.Windows.Forms.TextBox
        Me.LblMsgNewPanel = New System.Windows.Forms.Label
        Me.CmdCancel = New System.Windows.Forms.Button
        Me.CmdOk = New System.Windows.Forms.Button
        Me.LblPanelType = New System.Windows.Forms.Label
        Me.lblCopyFrom = New System.Windows.Forms.Label
        Me.LblDescribe = New System.Windows.Forms.Label
        Me.PanelTmpID = New System.Windows.Forms.Panel
        Me.TxtTmpIdFrom = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.PanelCopyFrm = New System.Windows.Forms.Panel
        Me.TxtFROMReceiver = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.TxtFROMAccount = New System.Windows.Forms.TextBox
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider
        Me.vseCustData.SuspendLayout()
        Me.PanelTmpIdTo.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.Paneldesc.SuspendLayout()
        Me.VseNewAcc.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.PanelTmpID.SuspendLayout()
        Me.PanelCopyFrm.SuspendLayout()
        Me.SuspendLayout()
        '
        'vseCustData
        '
        Me.vseCustData.BackColor = System.Drawing.Color.Transparent
        Me.vseCustData.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.vseCustData.Controls.Add(Me.PanelTmpID)
        Me.vseCustData.Controls.Add(Me.VseNewAcc)
        Me.vseCustData.Controls.Add(Me.PanelTmpIdTo)
        Me.vseCustData.Controls.Add(Me.CmdCancel)
        Me.vseCustData.Controls.Add(Me.CmdOk)
        Me.vseCustData.Controls.Add(Me.LblPanelType)
        Me.vseCustData.Controls.Add(Me.lblCopyFrom)
        Me.vseCustData.Controls.Add(Me.LblDescribe)
        Me.vseCustData.Controls.Add(Me.PanelCopyFrm)
        Me.vseCustData.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.vseCustData.ForeColor = System.Drawing.SystemColors.WindowText
        Me.vseCustData.Location = New System.Drawing.Point(0, 0)
        Me.vseCustData.Name = "vseCustData"
        Me.vseCustData.Size = New System.Drawing.Size(483, 343)
        Me.vseCustData.TabIndex = 0
        '
        'PanelTmpIdTo
        '
        Me.PanelTmpIdTo.Controls.Add(Me.GroupBox2)
        Me.PanelTmpIdTo.Location = New System.Drawing.Point(36, 152)
        Me.PanelTmpIdTo.Name = "PanelTmpIdTo"
        Me.PanelTmpIdTo.Size = New System.Drawing.Size(416, 126)
        Me.PanelTmpIdTo.TabIndex = 0
        Me.PanelTmpIdTo.Visible = False
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Paneldesc)
        Me.GroupBox2.Controls.Add(Me.CheckNewTemplate)
        Me.GroupBox2.Controls.Add(Me.Label8)
        Me.GroupBox2.Controls.Add(Me.LblMsgNewTmp)
        Me.GroupBox2.Controls.Add(Me.CmbExistingTmpID)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.TxtTmpIdTo)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox2.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(416, 126)
        Me.GroupBox2.TabIndex = 4
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Copy To"
        '
        'Paneldesc
        '
        Me.Paneldesc.Controls.Add(Me.TxtTmpDesc)
        Me.Paneldesc.Controls.Add(Me.Label7)
        Me.Paneldesc.Location = New System.Drawing.Point(214, 26)
        Me.Paneldesc.Name = "Paneldesc"
        Me.Paneldesc.Size = New System.Drawing.Size(189, 70)
        Me.Paneldesc.TabIndex = 0
        Me.Paneldesc.Visible = False
        '
        'TxtTmpDesc
        '
        Me.TxtTmpDesc.Location = New System.Drawing.Point(15, 39)
        Me.TxtTmpDesc.MaxLength = 30
        Me.TxtTmpDesc.Name = "TxtTmpDesc"
        Me.TxtTmpDesc.Size = New System.Drawing.Size(169, 23)
        Me.TxtTmpDesc.TabIndex = 9
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(12, 18)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(120, 15)
        Me.Label7.TabIndex = 0
        Me.Label7.Text = "Template Description"
        '
        'CheckNewTemplate
        '
        Me.CheckNewTemplate.AutoSize = True
        Me.CheckNewTemplate.Location = New System.Drawing.Point(81, 14)
        Me.CheckNewTemplate.Name = "CheckNewTemplate"
        Me.CheckNewTemplate.Size = New System.Drawing.Size(103, 19)
        Me.CheckNewTemplate.TabIndex = 7
        Me.CheckNewTemplate.Text = "New Template"
        Me.CheckNewTemplate.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label8.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.Label8.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label8.Location = New System.Drawing.Point(16, 52)
        Me.Label8.Name = "Label8"
        Me.Label8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label8.Size = New System.Drawing.Size(59, 24)
        Me.Label8.TabIndex = 0
        Me.Label8.Text = "Copy To:"
        Me.Label8.Visible = False
        '
        'LblMsgNewTmp
        '
        Me.LblMsgNewTmp.BackColor = System.Drawing.Color.Transparent
        Me.LblMsgNewTmp.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblMsgNewTmp.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.LblMsgNewTmp.ForeColor = System.Drawing.SystemColors.WindowText
        Me.LblMsgNewTmp.Location = New System.Drawing.Point(0, 103)
        Me.LblMsgNewTmp.Name = "LblMsgNewTmp"
        Me.LblMsgNewTmp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblMsgNewTmp.Size = New System.Drawing.Size(410, 19)
        Me.LblMsgNewTmp.TabIndex = 0
        Me.LblMsgNewTmp.Text = "Enter new template ID."
        Me.LblMsgNewTmp.Visible = False
        '
        'CmbExistingTmpID
        '
        Me.CmbExistingTmpID.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.CmbExistingTmpID.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.CmbExistingTmpID.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbExistingTmpID.FormattingEnabled = True
        Me.CmbExistingTmpID.Location = New System.Drawing.Point(81, 65)
        Me.CmbExistingTmpID.Name = "CmbExistingTmpID"
        Me.CmbExistingTmpID.Size = New System.Drawing.Size(125, 23)
        Me.CmbExistingTmpID.TabIndex = 8
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(83, 44)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(71, 15)
        Me.Label6.TabIndex = 0
        Me.Label6.Text = "Template ID"
        '
        'TxtTmpIdTo
        '
        Me.TxtTmpIdTo.Location = New System.Drawing.Point(81, 65)
        Me.TxtTmpIdTo.Name = "TxtTmpIdTo"
        Me.TxtTmpIdTo.Size = New System.Drawing.Size(125, 23)
        Me.TxtTmpIdTo.TabIndex = 20
        Me.TxtTmpIdTo.Visible = False
        '
        'VseNewAcc
        '
        Me.VseNewAcc.Controls.Add(Me.GroupBox1)
        Me.VseNewAcc.Location = New System.Drawing.Point(48, 138)
        Me.VseNewAcc.Name = "VseNewAcc"
        Me.VseNewAcc.Size = New System.Drawing.Size(390, 147)
        Me.VseNewAcc.TabIndex = 2
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox1.Controls.Add(Me.ChkNewPanel)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.TxtTOAccount)
        Me.GroupBox1.Controls.Add(Me.TxtTOReceiver)
        Me.GroupBox1.Controls.Add(Me.LblMsgNewPanel)
        Me.GroupBox1.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.GroupBox1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.GroupBox1.Location = New System.Drawing.Point(1, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(385, 140)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Copy To"
        '
        'ChkNewPanel
        '
        Me.ChkNewPanel.AutoSize = True
        Me.ChkNewPanel.BackColor = System.Drawing.Color.Transparent
        Me.ChkNewPanel.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.ChkNewPanel.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ChkNewPanel.Location = New System.Drawing.Point(58, 22)
        Me.ChkNewPanel.Name = "ChkNewPanel"
        Me.ChkNewPanel.Size = New System.Drawing.Size(82, 19)
        Me.ChkNewPanel.TabIndex = 3
        Me.ChkNewPanel.Text = "New Panel"
        Me.ChkNewPanel.UseVisualStyleBackColor = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.Label3.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label3.Location = New System.Drawing.Point(196, 45)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(99, 15)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Account Number"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.Label1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label1.Location = New System.Drawing.Point(55, 45)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(98, 15)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Receiver Number"
        '
        'TxtTOAccount
        '
        Me.TxtTOAccount.AcceptsReturn = True
        Me.TxtTOAccount.BackColor = System.Drawing.SystemColors.Window
        Me.TxtTOAccount.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtTOAccount.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtTOAccount.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtTOAccount.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtTOAccount.Location = New System.Drawing.Point(199, 70)
        Me.TxtTOAccount.MaxLength = 10
        Me.TxtTOAccount.Name = "TxtTOAccount"
        Me.TxtTOAccount.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtTOAccount.Size = New System.Drawing.Size(128, 22)
        Me.TxtTOAccount.TabIndex = 5
        Me.TxtTOAccount.Tag = "Account Number"
        '
        'TxtTOReceiver
        '
        Me.TxtTOReceiver.AcceptsReturn = True
        Me.TxtTOReceiver.BackColor = System.Drawing.SystemColors.Window
        Me.TxtTOReceiver.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtTOReceiver.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtTOReceiver.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtTOReceiver.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtTOReceiver.Location = New System.Drawing.Point(58, 70)
        Me.TxtTOReceiver.MaxLength = 6
        Me.TxtTOReceiver.Name = "TxtTOReceiver"
        Me.TxtTOReceiver.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtTOReceiver.Size = New System.Drawing.Size(100, 22)
        Me.TxtTOReceiver.TabIndex = 4
        Me.TxtTOReceiver.Tag = "Receiver Number"
        '
        'LblMsgNewPanel
        '
        Me.LblMsgNewPanel.BackColor = System.Drawing.Color.Transparent
        Me.LblMsgNewPanel.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblMsgNewPanel.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.LblMsgNewPanel.ForeColor = System.Drawing.SystemColors.WindowText
        Me.LblMsgNewPanel.Location = New System.Drawing.Point(17, 106)
        Me.LblMsgNewPanel.Name = "LblMsgNewPanel"
        Me.LblMsgNewPanel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblMsgNewPanel.Size = New System.Drawing.Size(247, 20)
        Me.LblMsgNewPanel.TabIndex = 0
        Me.LblMsgNewPanel.Text = "Enter new Receiver-Account number."
        Me.LblMsgNewPanel.Visible = False
        '
        'CmdCancel
        '
        Me.CmdCancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
        Me.CmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CmdCancel.FlatAppearance.BorderSize = 0
        Me.CmdCancel.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me.CmdCancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdCancel.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.CmdCancel.ForeColor = System.Drawing.Color.White
        Me.CmdCancel.Location = New System.Drawing.Point(257, 295)
        Me.CmdCancel.Name = "CmdCancel"
        Me.CmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdCancel.Size = New System.Drawing.Size(73, 29)
        Me.CmdCancel.TabIndex = 11
        Me.CmdCancel.Text = "Cancel"
        Me.CmdCancel.UseVisualStyleBackColor = False
        '
        'CmdOk
        '
        Me.CmdOk.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
        Me.CmdOk.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmdOk.FlatAppearance.BorderSize = 0
        Me.CmdOk.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me.CmdOk.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdOk.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.CmdOk.ForeColor = System.Drawing.Color.White
        Me.CmdOk.Location = New System.Drawing.Point(143, 295)
        Me.CmdOk.Name = "CmdOk"
        Me.CmdOk.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdOk.Size = New System.Drawing.Size(75, 29)
        Me.CmdOk.TabIndex = 10
        Me.CmdOk.Text = "Ok"
        Me.CmdOk.UseVisualStyleBackColor = False
        '
        'LblPanelType
        '
        Me.LblPanelType.BackColor = System.Drawing.Color.Transparent
        Me.LblPanelType.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblPanelType.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.LblPanelType.ForeColor = System.Drawing.SystemColors.WindowText
        Me.LblPanelType.Location = New System.Drawing.Point(50, 48)
        Me.LblPanelType.Name = "LblPanelType"
        Me.LblPanelType.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblPanelType.Size = New System.Drawing.Size(248, 15)
        Me.LblPanelType.TabIndex = 0
        Me.LblPanelType.Tag = "#c116#"
        Me.LblPanelType.Text = "0"
        Me.LblPanelType.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblCopyFrom
        '
        Me.lblCopyFrom.BackColor = System.Drawing.Color.Transparent
        Me.lblCopyFrom.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCopyFrom.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.lblCopyFrom.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblCopyFrom.Location = New System.Drawing.Point(10, 95)
        Me.lblCopyFrom.Name = "lblCopyFrom"
        Me.lblCopyFrom.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCopyFrom.Size = New System.Drawing.Size(75, 48)
        Me.lblCopyFrom.TabIndex = 0
        Me.lblCopyFrom.Text = "Copy From:"
        '
        'LblDescribe
        '
        Me.LblDescribe.BackColor = System.Drawing.Color.Transparent
        Me.LblDescribe.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblDescribe.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.LblDescribe.ForeColor = System.Drawing.SystemColors.WindowText
        Me.LblDescribe.Location = New System.Drawing.Point(24, 8)
        Me.LblDescribe.Name = "LblDescribe"
        Me.LblDescribe.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblDescribe.Size = New System.Drawing.Size(428, 39)
        Me.LblDescribe.TabIndex = 0
        Me.LblDescribe.Tag = "#c118#"
        Me.LblDescribe.Text = "Enter the receiver and account numbers of customer's panel to be used by the te" & _
            "mplate.  Or search for an account by clicking Browse."
        '
        'PanelTmpID
        '
        Me.PanelTmpID.Controls.Add(Me.TxtTmpIdFrom)
        Me.PanelTmpID.Controls.Add(Me.Label5)
        Me.PanelTmpID.Location = New System.Drawing.Point(98, 66)
        Me.PanelTmpID.Name = "PanelTmpID"
        Me.PanelTmpID.Size = New System.Drawing.Size(314, 69)
        Me.PanelTmpID.TabIndex = 3
        Me.PanelTmpID.Visible = False
        '
        'TxtTmpIdFrom
        '
        Me.TxtTmpIdFrom.Location = New System.Drawing.Point(19, 36)
        Me.TxtTmpIdFrom.Name = "TxtTmpIdFrom"
        Me.TxtTmpIdFrom.Size = New System.Drawing.Size(125, 23)
        Me.TxtTmpIdFrom.TabIndex = 6
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(21, 17)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(71, 15)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "Template ID"
        '
        'PanelCopyFrm
        '
        Me.PanelCopyFrm.Controls.Add(Me.TxtFROMReceiver)
        Me.PanelCopyFrm.Controls.Add(Me.Label2)
        Me.PanelCopyFrm.Controls.Add(Me.Label4)
        Me.PanelCopyFrm.Controls.Add(Me.TxtFROMAccount)
        Me.PanelCopyFrm.Location = New System.Drawing.Point(91, 73)
        Me.PanelCopyFrm.Name = "PanelCopyFrm"
        Me.PanelCopyFrm.Size = New System.Drawing.Size(331, 62)
        Me.PanelCopyFrm.TabIndex = 1
        '
        'TxtFROMReceiver
        '
        Me.TxtFROMReceiver.AcceptsReturn = True
        Me.TxtFROMReceiver.BackColor = System.Drawing.SystemColors.Window
        Me.TxtFROMReceiver.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtFROMReceiver.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtFROMReceiver.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtFROMReceiver.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtFROMReceiver.Location = New System.Drawing.Point(7, 30)
        Me.TxtFROMReceiver.MaxLength = 6
        Me.TxtFROMReceiver.Name = "TxtFROMReceiver"
        Me.TxtFROMReceiver.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtFROMReceiver.Size = New System.Drawing.Size(100, 20)
        Me.TxtFROMReceiver.TabIndex = 1
        Me.TxtFROMReceiver.Tag = "Receiver Number"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.Label2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label2.Location = New System.Drawing.Point(4, 6)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(98, 15)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Receiver Number"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.Label4.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label4.Location = New System.Drawing.Point(152, 6)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(99, 15)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "Account Number"
        '
        'TxtFROMAccount
        '
        Me.TxtFROMAccount.AcceptsReturn = True
        Me.TxtFROMAccount.BackColor = System.Drawing.SystemColors.Window
        Me.TxtFROMAccount.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtFROMAccount.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtFROMAccount.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtFROMAccount.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtFROMAccount.Location = New System.Drawing.Point(151, 31)
        Me.TxtFROMAccount.MaxLength = 10
        Me.TxtFROMAccount.Name = "TxtFROMAccount"
        Me.TxtFROMAccount.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtFROMAccount.Size = New System.Drawing.Size(124, 20)
        Me.TxtFROMAccount.TabIndex = 2
        Me.TxtFROMAccount.Tag = "Account Number"
        '
        'FrmCustomerCopy
        '
        Me.AcceptButton = Me.CmdOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.CancelButton = Me.CmdCancel
        Me.ClientSize = New System.Drawing.Size(484, 344)
        Me.Controls.Add(Me.vseCustData)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.ForeColor = System.Drawing.SystemColors.WindowText
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Location = New System.Drawing.Point(54, 247)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmCustomerCopy"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Tag = "#c0#"
        Me.vseCustData.ResumeLayout(False)
        Me.PanelTmpIdTo.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.Paneldesc.ResumeLayout(False)
        Me.Paneldesc.PerformLayout()
        Me.VseNewAcc.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.PanelTmpID.ResumeLayout(False)
        Me.PanelTmpID.PerformLayout()
        Me.PanelCopyFrm.ResumeLayout(False)
        Me.PanelCopyFrm.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents ChkNewPanel As System.Windows.Forms.CheckBox
    Friend WithEvents PanelTmpID As System.Windows.Forms.Panel
    Friend WithEvents TxtTmpIdFrom As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents PanelCopyFrm As System.Windows.Forms.Panel
    Public WithEvents TxtFROMReceiver As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents TxtFROMAccount As System.Windows.Forms.TextBox
    Friend WithEvents PanelTmpIdTo As System.Windows.Forms.Panel
    Public WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents CmbExistingTmpID As System.Windows.Forms.ComboBox
    Friend WithEvents CheckNewTemplate As System.Windows.Forms.CheckBox
    Friend WithEvents TxtTmpIdTo As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Public WithEvents LblMsgNewTmp As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Paneldesc As System.Windows.Forms.Panel
    Friend WithEvents TxtTmpDesc As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
End Class
