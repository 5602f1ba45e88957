Option Strict Off
Option Explicit On
Partial Friend Class frmcustomeradd
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmcustomeradd))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.VSElasticform = New System.Windows.Forms.Panel
        Me.Label2 = New System.Windows.Forms.Label
        Me.vseMACNet = New System.Windows.Forms.Panel
        Me.macprefix = New System.Windows.Forms.TextBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.txtMACAddr = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.btnPrint = New System.Windows.Forms.Button
        Me.VSEpanel = New System.Windows.Forms.Panel
        Me.txtFirmware = New System.Windows.Forms.Label
        Me.txtEEProm = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.vseCallerID = New System.Windows.Forms.Panel
        Me.txtCallerID = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.txtpanelphone = New System.Windows.Forms.TextBox
        Me.cscombopanel = New System.Windows.Forms.ComboBox
        Me.cscomborev = New System.Windows.Forms.ComboBox
        Me.cmbclass = New System.Windows.Forms.ComboBox
        Me.txtNotes = New System.Windows.Forms.TextBox
        Me.VSElasticdata = New System.Windows.Forms.Panel
        Me.Label25 = New System.Windows.Forms.Label
        Me.Label24 = New System.Windows.Forms.Label
        Me.Label23 = New System.Windows.Forms.Label
        Me.Label22 = New System.Windows.Forms.Label
        Me.Label21 = New System.Windows.Forms.Label
        Me.Label20 = New System.Windows.Forms.Label
        Me.Label19 = New System.Windows.Forms.Label
        Me.Label18 = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtUDF2 = New System.Windows.Forms.TextBox
        Me.txtUDF1 = New System.Windows.Forms.TextBox
        Me.txtZip_Ext = New System.Windows.Forms.TextBox
        Me.txtZip = New System.Windows.Forms.TextBox
        Me.txtState = New System.Windows.Forms.TextBox
        Me.txtCity = New System.Windows.Forms.TextBox
        Me.txtAddr2 = New System.Windows.Forms.TextBox
        Me.txtAddr1 = New System.Windows.Forms.TextBox
        Me.txtFax = New System.Windows.Forms.TextBox
        Me.txtVoicePhone = New System.Windows.Forms.TextBox
        Me.txtBusiness = New System.Windows.Forms.TextBox
        Me.txtfirstName = New System.Windows.Forms.TextBox
        Me.txtLastName = New System.Windows.Forms.TextBox
        Me.txtAccount = New System.Windows.Forms.TextBox
        Me.txtReceiver = New System.Windows.Forms.TextBox
        Me.lbldash = New System.Windows.Forms.Label
        Me.btnmodifycancel = New System.Windows.Forms.Button
        Me.lblInformation = New System.Windows.Forms.Label
        Me.VideoSoftElastic1 = New System.Windows.Forms.Panel
        Me.Combo3 = New System.Windows.Forms.ComboBox
        Me.Combo2 = New System.Windows.Forms.ComboBox
        Me.Combo1 = New System.Windows.Forms.ComboBox
        Me.Text4 = New System.Windows.Forms.TextBox
        Me.Text2 = New System.Windows.Forms.TextBox
        Me.Text1 = New System.Windows.Forms.TextBox
        Me.VideoSoftElastic2 = New System.Windows.Forms.Panel
        Me.Text3 = New System.Windows.Forms.TextBox
        Me.PrintDocument1 = New System.Drawing.Printing.PrintDocument
        Me.VSElasticform.SuspendLayout()
        Me.vseMACNet.SuspendLayout()
        Me.VSEpanel.SuspendLayout()
        Me.vseCallerID.SuspendLayout()
        Me.VSElasticdata.SuspendLayout()
        Me.VideoSoftElastic1.SuspendLayout()
        Me.VideoSoftElastic2.SuspendLayout()
        Me.SuspendLayout()
        '
        'VSElasticform
        '
        Me.VSElasticform.BackColor = System.Drawing.Color.Transparent
        Me.VSElasticform.Controls.Add(Me.Label2)
        Me.VSElasticform.Controls.Add(Me.vseMACNet)
        Me.VSElasticform.Controls.Add(Me.btnPrint)
        Me.VSElasticform.Controls.Add(Me.VSEpanel)
        Me.VSElasticform.Controls.Add(Me.txtNotes)
        Me.VSElasticform.Controls.Add(Me.VSElasticdata)
        Me.VSElasticform.Controls.Add(Me.btnmodifycancel)
        Me.VSElasticform.Controls.Add(Me.lblInformation)
        Me.VSElasticform.Dock = System.Windows.Forms.DockStyle.Fill
        Me.VSElasticform.Location = New System.Drawing.Point(0, 0)
        Me.VSElasticform.Name = "VSElasticform"
        Me.VSElasticform.Size = New System.Drawing.Size(814, 627)
        Me.VSElasticform.TabIndex = 0
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(416, 332)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(38, 15)
        Me.Label2.TabIndex = 43
        Me.Label2.Text = "Notes"
        '
        'vseMACNet
        '
        Me.vseMACNet.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.vseMACNet.Controls.Add(Me.macprefix)
        Me.vseMACNet.Controls.Add(Me.Label10)
        Me.vseMACNet.Controls.Add(Me.txtMACAddr)
        Me.vseMACNet.Controls.Add(Me.Label1)
        Me.vseMACNet.Location = New System.Drawing.Point(12, 555)
        Me.vseMACNet.Name = "vseMACNet"
        Me.vseMACNet.Size = New System.Drawing.Size(387, 61)
        Me.vseMACNet.TabIndex = 39
        Me.vseMACNet.Visible = False
        '
        'macprefix
        '
        Me.macprefix.BackColor = System.Drawing.Color.FloralWhite
        Me.macprefix.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.macprefix.Enabled = False
        Me.macprefix.Location = New System.Drawing.Point(142, 29)
        Me.macprefix.Name = "macprefix"
        Me.macprefix.Size = New System.Drawing.Size(85, 23)
        Me.macprefix.TabIndex = 50
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        Me.Label10.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.Label10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label10.Location = New System.Drawing.Point(6, 6)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(145, 15)
        Me.Label10.TabIndex = 49
        Me.Label10.Text = "IP Communication Device"
        '
        'txtMACAddr
        '
        Me.txtMACAddr.AcceptsReturn = True
        Me.txtMACAddr.BackColor = System.Drawing.Color.FloralWhite
        Me.txtMACAddr.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtMACAddr.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMACAddr.Enabled = False
        Me.txtMACAddr.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.txtMACAddr.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMACAddr.Location = New System.Drawing.Point(233, 29)
        Me.txtMACAddr.MaxLength = 0
        Me.txtMACAddr.Name = "txtMACAddr"
        Me.txtMACAddr.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMACAddr.Size = New System.Drawing.Size(120, 23)
        Me.txtMACAddr.TabIndex = 41
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(50, 29)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(80, 18)
        Me.Label1.TabIndex = 40
        Me.Label1.Text = "MAC Address"
        '
        'btnPrint
        '
        Me.btnPrint.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
        Me.btnPrint.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnPrint.FlatAppearance.BorderSize = 0
        Me.btnPrint.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me.btnPrint.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnPrint.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.btnPrint.ForeColor = System.Drawing.Color.White
        Me.btnPrint.Location = New System.Drawing.Point(492, 517)
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnPrint.Size = New System.Drawing.Size(80, 31)
        Me.btnPrint.TabIndex = 26
        Me.btnPrint.Text = "&Print"
        Me.btnPrint.UseVisualStyleBackColor = False
        '
        'VSEpanel
        '
        Me.VSEpanel.BackColor = System.Drawing.Color.Transparent
        Me.VSEpanel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.VSEpanel.Controls.Add(Me.txtFirmware)
        Me.VSEpanel.Controls.Add(Me.txtEEProm)
        Me.VSEpanel.Controls.Add(Me.Label8)
        Me.VSEpanel.Controls.Add(Me.Label7)
        Me.VSEpanel.Controls.Add(Me.Label6)
        Me.VSEpanel.Controls.Add(Me.Label5)
        Me.VSEpanel.Controls.Add(Me.Label4)
        Me.VSEpanel.Controls.Add(Me.vseCallerID)
        Me.VSEpanel.Controls.Add(Me.txtpanelphone)
        Me.VSEpanel.Controls.Add(Me.cscombopanel)
        Me.VSEpanel.Controls.Add(Me.cscomborev)
        Me.VSEpanel.Controls.Add(Me.cmbclass)
        Me.VSEpanel.Location = New System.Drawing.Point(12, 332)
        Me.VSEpanel.Name = "VSEpanel"
        Me.VSEpanel.Size = New System.Drawing.Size(387, 216)
        Me.VSEpanel.TabIndex = 18
        '
        'txtFirmware
        '
        Me.txtFirmware.AutoSize = True
        Me.txtFirmware.Location = New System.Drawing.Point(235, 172)
        Me.txtFirmware.Name = "txtFirmware"
        Me.txtFirmware.Size = New System.Drawing.Size(56, 15)
        Me.txtFirmware.TabIndex = 51
        Me.txtFirmware.Text = "Firmware"
        '
        'txtEEProm
        '
        Me.txtEEProm.AutoSize = True
        Me.txtEEProm.Location = New System.Drawing.Point(235, 137)
        Me.txtEEProm.Name = "txtEEProm"
        Me.txtEEProm.Size = New System.Drawing.Size(51, 15)
        Me.txtEEProm.TabIndex = 50
        Me.txtEEProm.Text = "EEProm "
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label8.Location = New System.Drawing.Point(209, 21)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(51, 15)
        Me.Label8.TabIndex = 49
        Me.Label8.Text = "Revision"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(38, 21)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(36, 15)
        Me.Label7.TabIndex = 48
        Me.Label7.Text = "Panel"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(38, 76)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(34, 15)
        Me.Label6.TabIndex = 47
        Me.Label6.Text = "Class"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(209, 76)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(120, 15)
        Me.Label5.TabIndex = 46
        Me.Label5.Text = "Panel Phone Number"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(6, 2)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(63, 15)
        Me.Label4.TabIndex = 45
        Me.Label4.Text = "Panel Data"
        '
        'vseCallerID
        '
        Me.vseCallerID.BackColor = System.Drawing.Color.Transparent
        Me.vseCallerID.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.vseCallerID.Controls.Add(Me.txtCallerID)
        Me.vseCallerID.Controls.Add(Me.Label9)
        Me.vseCallerID.Location = New System.Drawing.Point(38, 132)
        Me.vseCallerID.Name = "vseCallerID"
        Me.vseCallerID.Size = New System.Drawing.Size(189, 70)
        Me.vseCallerID.TabIndex = 25
        '
        'txtCallerID
        '
        Me.txtCallerID.AutoSize = True
        Me.txtCallerID.Location = New System.Drawing.Point(8, 41)
        Me.txtCallerID.Name = "txtCallerID"
        Me.txtCallerID.Size = New System.Drawing.Size(48, 15)
        Me.txtCallerID.TabIndex = 44
        Me.txtCallerID.Text = "CallerID"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label9.Location = New System.Drawing.Point(3, 11)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(51, 15)
        Me.Label9.TabIndex = 48
        Me.Label9.Text = "Caller ID"
        '
        'txtpanelphone
        '
        Me.txtpanelphone.AcceptsReturn = True
        Me.txtpanelphone.BackColor = System.Drawing.Color.FloralWhite
        Me.txtpanelphone.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtpanelphone.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtpanelphone.Enabled = False
        Me.txtpanelphone.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.txtpanelphone.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtpanelphone.Location = New System.Drawing.Point(209, 98)
        Me.txtpanelphone.MaxLength = 20
        Me.txtpanelphone.Name = "txtpanelphone"
        Me.txtpanelphone.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtpanelphone.Size = New System.Drawing.Size(145, 23)
        Me.txtpanelphone.TabIndex = 22
        Me.txtpanelphone.Tag = "Panel Phone Number"
        '
        'cscombopanel
        '
        Me.cscombopanel.BackColor = System.Drawing.Color.FloralWhite
        Me.cscombopanel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cscombopanel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cscombopanel.Enabled = False
        Me.cscombopanel.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.cscombopanel.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cscombopanel.Location = New System.Drawing.Point(38, 44)
        Me.cscombopanel.Name = "cscombopanel"
        Me.cscombopanel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cscombopanel.Size = New System.Drawing.Size(144, 23)
        Me.cscombopanel.Sorted = True
        Me.cscombopanel.TabIndex = 19
        Me.cscombopanel.Tag = "Panel"
        '
        'cscomborev
        '
        Me.cscomborev.BackColor = System.Drawing.Color.FloralWhite
        Me.cscomborev.Cursor = System.Windows.Forms.Cursors.Default
        Me.cscomborev.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cscomborev.Enabled = False
        Me.cscomborev.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.cscomborev.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cscomborev.Location = New System.Drawing.Point(209, 44)
        Me.cscomborev.Name = "cscomborev"
        Me.cscomborev.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cscomborev.Size = New System.Drawing.Size(144, 23)
        Me.cscomborev.TabIndex = 20
        Me.cscomborev.Tag = "Revision"
        '
        'cmbclass
        '
        Me.cmbclass.BackColor = System.Drawing.Color.FloralWhite
        Me.cmbclass.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbclass.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbclass.Enabled = False
        Me.cmbclass.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.cmbclass.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbclass.Location = New System.Drawing.Point(38, 96)
        Me.cmbclass.Name = "cmbclass"
        Me.cmbclass.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbclass.Size = New System.Drawing.Size(144, 23)
        Me.cmbclass.TabIndex = 21
        Me.cmbclass.Tag = "Class"
        '
        'txtNotes
        '
        Me.txtNotes.AcceptsReturn = True
        Me.txtNotes.BackColor = System.Drawing.Color.FloralWhite
        Me.txtNotes.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtNotes.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtNotes.Enabled = False
        Me.txtNotes.Font = New System.Drawing.Font("Calibri", 9.0!)
        Me.txtNotes.ForeColor = System.Drawing.Color.Black
        Me.txtNotes.Location = New System.Drawing.Point(416, 353)
        Me.txtNotes.MaxLength = 0
        Me.txtNotes.Multiline = True
        Me.txtNotes.Name = "txtNotes"
        Me.txtNotes.ReadOnly = True
        Me.txtNotes.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtNotes.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtNotes.Size = New System.Drawing.Size(376, 144)
        Me.txtNotes.TabIndex = 23
        Me.txtNotes.Tag = "Notes"
        '
        'VSElasticdata
        '
        Me.VSElasticdata.BackColor = System.Drawing.Color.Transparent
        Me.VSElasticdata.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.VSElasticdata.Controls.Add(Me.Label25)
        Me.VSElasticdata.Controls.Add(Me.Label24)
        Me.VSElasticdata.Controls.Add(Me.Label23)
        Me.VSElasticdata.Controls.Add(Me.Label22)
        Me.VSElasticdata.Controls.Add(Me.Label21)
        Me.VSElasticdata.Controls.Add(Me.Label20)
        Me.VSElasticdata.Controls.Add(Me.Label19)
        Me.VSElasticdata.Controls.Add(Me.Label18)
        Me.VSElasticdata.Controls.Add(Me.Label17)
        Me.VSElasticdata.Controls.Add(Me.Label16)
        Me.VSElasticdata.Controls.Add(Me.Label15)
        Me.VSElasticdata.Controls.Add(Me.Label14)
        Me.VSElasticdata.Controls.Add(Me.Label13)
        Me.VSElasticdata.Controls.Add(Me.Label12)
        Me.VSElasticdata.Controls.Add(Me.Label11)
        Me.VSElasticdata.Controls.Add(Me.Label3)
        Me.VSElasticdata.Controls.Add(Me.txtUDF2)
        Me.VSElasticdata.Controls.Add(Me.txtUDF1)
        Me.VSElasticdata.Controls.Add(Me.txtZip_Ext)
        Me.VSElasticdata.Controls.Add(Me.txtZip)
        Me.VSElasticdata.Controls.Add(Me.txtState)
        Me.VSElasticdata.Controls.Add(Me.txtCity)
        Me.VSElasticdata.Controls.Add(Me.txtAddr2)
        Me.VSElasticdata.Controls.Add(Me.txtAddr1)
        Me.VSElasticdata.Controls.Add(Me.txtFax)
        Me.VSElasticdata.Controls.Add(Me.txtVoicePhone)
        Me.VSElasticdata.Controls.Add(Me.txtBusiness)
        Me.VSElasticdata.Controls.Add(Me.txtfirstName)
        Me.VSElasticdata.Controls.Add(Me.txtLastName)
        Me.VSElasticdata.Controls.Add(Me.txtAccount)
        Me.VSElasticdata.Controls.Add(Me.txtReceiver)
        Me.VSElasticdata.Controls.Add(Me.lbldash)
        Me.VSElasticdata.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.VSElasticdata.Location = New System.Drawing.Point(12, 10)
        Me.VSElasticdata.Name = "VSElasticdata"
        Me.VSElasticdata.Size = New System.Drawing.Size(786, 316)
        Me.VSElasticdata.TabIndex = 1
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.BackColor = System.Drawing.Color.Transparent
        Me.Label25.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.Label25.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label25.Location = New System.Drawing.Point(403, 246)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(111, 15)
        Me.Label25.TabIndex = 59
        Me.Label25.Text = "User Defined Field 2"
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.BackColor = System.Drawing.Color.Transparent
        Me.Label24.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.Label24.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label24.Location = New System.Drawing.Point(655, 187)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(42, 15)
        Me.Label24.TabIndex = 58
        Me.Label24.Text = "Zip Ext"
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.BackColor = System.Drawing.Color.Transparent
        Me.Label23.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.Label23.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label23.Location = New System.Drawing.Point(513, 188)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(55, 15)
        Me.Label23.TabIndex = 57
        Me.Label23.Text = "Zip Code"
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.BackColor = System.Drawing.Color.Transparent
        Me.Label22.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.Label22.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label22.Location = New System.Drawing.Point(403, 134)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(58, 15)
        Me.Label22.TabIndex = 56
        Me.Label22.Text = "Address 2"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.BackColor = System.Drawing.Color.Transparent
        Me.Label21.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.Label21.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label21.Location = New System.Drawing.Point(194, 22)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(52, 15)
        Me.Label21.TabIndex = 55
        Me.Label21.Text = "Account"
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.BackColor = System.Drawing.Color.Transparent
        Me.Label20.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.Label20.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label20.Location = New System.Drawing.Point(19, 78)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(52, 15)
        Me.Label20.TabIndex = 54
        Me.Label20.Text = "Business"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.BackColor = System.Drawing.Color.Transparent
        Me.Label19.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.Label19.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label19.Location = New System.Drawing.Point(19, 134)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(58, 15)
        Me.Label19.TabIndex = 53
        Me.Label19.Text = "Address 1"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.BackColor = System.Drawing.Color.Transparent
        Me.Label18.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.Label18.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label18.Location = New System.Drawing.Point(19, 190)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(28, 15)
        Me.Label18.TabIndex = 52
        Me.Label18.Text = "City"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.BackColor = System.Drawing.Color.Transparent
        Me.Label17.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.Label17.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label17.Location = New System.Drawing.Point(19, 246)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(111, 15)
        Me.Label17.TabIndex = 51
        Me.Label17.Text = "User Defined Field 1"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.BackColor = System.Drawing.Color.Transparent
        Me.Label16.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.Label16.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label16.Location = New System.Drawing.Point(403, 188)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(33, 15)
        Me.Label16.TabIndex = 50
        Me.Label16.Text = "State"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.BackColor = System.Drawing.Color.Transparent
        Me.Label15.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.Label15.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label15.Location = New System.Drawing.Point(403, 22)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(63, 15)
        Me.Label15.TabIndex = 49
        Me.Label15.Text = "Last Name"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.BackColor = System.Drawing.Color.Transparent
        Me.Label14.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.Label14.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label14.Location = New System.Drawing.Point(591, 22)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(64, 15)
        Me.Label14.TabIndex = 48
        Me.Label14.Text = "First Name"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.BackColor = System.Drawing.Color.Transparent
        Me.Label13.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.Label13.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label13.Location = New System.Drawing.Point(403, 78)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(73, 15)
        Me.Label13.TabIndex = 47
        Me.Label13.Text = "Voice Phone"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.BackColor = System.Drawing.Color.Transparent
        Me.Label12.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.Label12.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label12.Location = New System.Drawing.Point(591, 78)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(24, 15)
        Me.Label12.TabIndex = 46
        Me.Label12.Text = "Fax"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.BackColor = System.Drawing.Color.Transparent
        Me.Label11.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.Label11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label11.Location = New System.Drawing.Point(19, 22)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(51, 15)
        Me.Label11.TabIndex = 45
        Me.Label11.Text = "Receiver"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(6, 3)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(89, 15)
        Me.Label3.TabIndex = 44
        Me.Label3.Text = "Subscriber Data"
        '
        'txtUDF2
        '
        Me.txtUDF2.AcceptsReturn = True
        Me.txtUDF2.BackColor = System.Drawing.Color.FloralWhite
        Me.txtUDF2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtUDF2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtUDF2.Enabled = False
        Me.txtUDF2.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.txtUDF2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtUDF2.Location = New System.Drawing.Point(403, 270)
        Me.txtUDF2.MaxLength = 50
        Me.txtUDF2.Name = "txtUDF2"
        Me.txtUDF2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtUDF2.Size = New System.Drawing.Size(367, 23)
        Me.txtUDF2.TabIndex = 17
        Me.txtUDF2.Tag = "User Defined Field 2"
        Me.txtUDF2.Text = "Text1"
        '
        'txtUDF1
        '
        Me.txtUDF1.AcceptsReturn = True
        Me.txtUDF1.BackColor = System.Drawing.Color.FloralWhite
        Me.txtUDF1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtUDF1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtUDF1.Enabled = False
        Me.txtUDF1.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.txtUDF1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtUDF1.Location = New System.Drawing.Point(19, 270)
        Me.txtUDF1.MaxLength = 50
        Me.txtUDF1.Name = "txtUDF1"
        Me.txtUDF1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtUDF1.Size = New System.Drawing.Size(367, 23)
        Me.txtUDF1.TabIndex = 16
        Me.txtUDF1.Tag = "User Defined Field 1"
        Me.txtUDF1.Text = "Text1"
        '
        'txtZip_Ext
        '
        Me.txtZip_Ext.AcceptsReturn = True
        Me.txtZip_Ext.BackColor = System.Drawing.Color.FloralWhite
        Me.txtZip_Ext.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZip_Ext.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtZip_Ext.Enabled = False
        Me.txtZip_Ext.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.txtZip_Ext.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZip_Ext.Location = New System.Drawing.Point(664, 212)
        Me.txtZip_Ext.MaxLength = 4
        Me.txtZip_Ext.Name = "txtZip_Ext"
        Me.txtZip_Ext.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtZip_Ext.Size = New System.Drawing.Size(106, 23)
        Me.txtZip_Ext.TabIndex = 15
        Me.txtZip_Ext.Tag = "Zip Ext"
        Me.txtZip_Ext.Text = "Text1"
        '
        'txtZip
        '
        Me.txtZip.AcceptsReturn = True
        Me.txtZip.BackColor = System.Drawing.Color.FloralWhite
        Me.txtZip.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtZip.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtZip.Enabled = False
        Me.txtZip.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.txtZip.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZip.Location = New System.Drawing.Point(517, 212)
        Me.txtZip.MaxLength = 7
        Me.txtZip.Name = "txtZip"
        Me.txtZip.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtZip.Size = New System.Drawing.Size(138, 23)
        Me.txtZip.TabIndex = 14
        Me.txtZip.Tag = "Zip code"
        Me.txtZip.Text = "Text1"
        '
        'txtState
        '
        Me.txtState.AcceptsReturn = True
        Me.txtState.BackColor = System.Drawing.Color.FloralWhite
        Me.txtState.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtState.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtState.Enabled = False
        Me.txtState.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.txtState.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtState.Location = New System.Drawing.Point(403, 212)
        Me.txtState.MaxLength = 2
        Me.txtState.Name = "txtState"
        Me.txtState.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtState.Size = New System.Drawing.Size(103, 23)
        Me.txtState.TabIndex = 13
        Me.txtState.Tag = "State"
        Me.txtState.Text = "Text1"
        '
        'txtCity
        '
        Me.txtCity.AcceptsReturn = True
        Me.txtCity.BackColor = System.Drawing.Color.FloralWhite
        Me.txtCity.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtCity.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtCity.Enabled = False
        Me.txtCity.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.txtCity.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtCity.Location = New System.Drawing.Point(19, 214)
        Me.txtCity.MaxLength = 22
        Me.txtCity.Name = "txtCity"
        Me.txtCity.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtCity.Size = New System.Drawing.Size(367, 23)
        Me.txtCity.TabIndex = 12
        Me.txtCity.Tag = "City"
        Me.txtCity.Text = "Text1"
        '
        'txtAddr2
        '
        Me.txtAddr2.AcceptsReturn = True
        Me.txtAddr2.BackColor = System.Drawing.Color.FloralWhite
        Me.txtAddr2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtAddr2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtAddr2.Enabled = False
        Me.txtAddr2.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.txtAddr2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtAddr2.Location = New System.Drawing.Point(403, 158)
        Me.txtAddr2.MaxLength = 35
        Me.txtAddr2.Name = "txtAddr2"
        Me.txtAddr2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtAddr2.Size = New System.Drawing.Size(367, 23)
        Me.txtAddr2.TabIndex = 11
        Me.txtAddr2.Tag = "Address 2"
        Me.txtAddr2.Text = "Text1"
        '
        'txtAddr1
        '
        Me.txtAddr1.AcceptsReturn = True
        Me.txtAddr1.BackColor = System.Drawing.Color.FloralWhite
        Me.txtAddr1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtAddr1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtAddr1.Enabled = False
        Me.txtAddr1.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.txtAddr1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtAddr1.Location = New System.Drawing.Point(19, 158)
        Me.txtAddr1.MaxLength = 35
        Me.txtAddr1.Name = "txtAddr1"
        Me.txtAddr1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtAddr1.Size = New System.Drawing.Size(367, 23)
        Me.txtAddr1.TabIndex = 10
        Me.txtAddr1.Tag = "Address 1"
        Me.txtAddr1.Text = "Text1"
        '
        'txtFax
        '
        Me.txtFax.AcceptsReturn = True
        Me.txtFax.BackColor = System.Drawing.Color.FloralWhite
        Me.txtFax.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtFax.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtFax.Enabled = False
        Me.txtFax.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.txtFax.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtFax.Location = New System.Drawing.Point(591, 102)
        Me.txtFax.MaxLength = 20
        Me.txtFax.Name = "txtFax"
        Me.txtFax.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtFax.Size = New System.Drawing.Size(179, 23)
        Me.txtFax.TabIndex = 9
        Me.txtFax.Tag = "Fax"
        Me.txtFax.Text = "Text1"
        '
        'txtVoicePhone
        '
        Me.txtVoicePhone.AcceptsReturn = True
        Me.txtVoicePhone.BackColor = System.Drawing.Color.FloralWhite
        Me.txtVoicePhone.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtVoicePhone.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtVoicePhone.Enabled = False
        Me.txtVoicePhone.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.txtVoicePhone.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtVoicePhone.Location = New System.Drawing.Point(403, 102)
        Me.txtVoicePhone.MaxLength = 20
        Me.txtVoicePhone.Name = "txtVoicePhone"
        Me.txtVoicePhone.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtVoicePhone.Size = New System.Drawing.Size(179, 23)
        Me.txtVoicePhone.TabIndex = 8
        Me.txtVoicePhone.Tag = "Voice Phone"
        Me.txtVoicePhone.Text = "Text1"
        '
        'txtBusiness
        '
        Me.txtBusiness.AcceptsReturn = True
        Me.txtBusiness.BackColor = System.Drawing.Color.FloralWhite
        Me.txtBusiness.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtBusiness.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtBusiness.Enabled = False
        Me.txtBusiness.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.txtBusiness.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtBusiness.Location = New System.Drawing.Point(19, 102)
        Me.txtBusiness.MaxLength = 41
        Me.txtBusiness.Name = "txtBusiness"
        Me.txtBusiness.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtBusiness.Size = New System.Drawing.Size(367, 23)
        Me.txtBusiness.TabIndex = 7
        Me.txtBusiness.Tag = "Business"
        Me.txtBusiness.Text = "Text1"
        '
        'txtfirstName
        '
        Me.txtfirstName.AcceptsReturn = True
        Me.txtfirstName.BackColor = System.Drawing.Color.FloralWhite
        Me.txtfirstName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtfirstName.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtfirstName.Enabled = False
        Me.txtfirstName.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.txtfirstName.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtfirstName.Location = New System.Drawing.Point(591, 46)
        Me.txtfirstName.MaxLength = 20
        Me.txtfirstName.Name = "txtfirstName"
        Me.txtfirstName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtfirstName.Size = New System.Drawing.Size(179, 23)
        Me.txtfirstName.TabIndex = 6
        Me.txtfirstName.Tag = "First Name"
        Me.txtfirstName.Text = "Text1"
        '
        'txtLastName
        '
        Me.txtLastName.AcceptsReturn = True
        Me.txtLastName.BackColor = System.Drawing.Color.FloralWhite
        Me.txtLastName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtLastName.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtLastName.Enabled = False
        Me.txtLastName.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.txtLastName.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtLastName.Location = New System.Drawing.Point(403, 46)
        Me.txtLastName.MaxLength = 20
        Me.txtLastName.Name = "txtLastName"
        Me.txtLastName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtLastName.Size = New System.Drawing.Size(179, 23)
        Me.txtLastName.TabIndex = 5
        Me.txtLastName.Tag = "Last Name"
        Me.txtLastName.Text = "Text1"
        '
        'txtAccount
        '
        Me.txtAccount.AcceptsReturn = True
        Me.txtAccount.BackColor = System.Drawing.Color.FloralWhite
        Me.txtAccount.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtAccount.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtAccount.Enabled = False
        Me.txtAccount.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.txtAccount.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtAccount.Location = New System.Drawing.Point(194, 46)
        Me.txtAccount.MaxLength = 10
        Me.txtAccount.Name = "txtAccount"
        Me.txtAccount.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtAccount.Size = New System.Drawing.Size(192, 23)
        Me.txtAccount.TabIndex = 4
        Me.txtAccount.Tag = "Account"
        Me.txtAccount.Text = "Text1"
        '
        'txtReceiver
        '
        Me.txtReceiver.AcceptsReturn = True
        Me.txtReceiver.BackColor = System.Drawing.Color.FloralWhite
        Me.txtReceiver.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtReceiver.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtReceiver.Enabled = False
        Me.txtReceiver.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.txtReceiver.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtReceiver.Location = New System.Drawing.Point(19, 46)
        Me.txtReceiver.MaxLength = 6
        Me.txtReceiver.Name = "txtReceiver"
        Me.txtReceiver.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtReceiver.Size = New System.Drawing.Size(144, 23)
        Me.txtReceiver.TabIndex = 3
        Me.txtReceiver.Tag = "Receiver"
        Me.txtReceiver.Text = "Text1"
        '
        'lbldash
        '
        Me.lbldash.BackColor = System.Drawing.Color.Transparent
        Me.lbldash.Cursor = System.Windows.Forms.Cursors.Default
        Me.lbldash.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.lbldash.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldash.Location = New System.Drawing.Point(522, 214)
        Me.lbldash.Name = "lbldash"
        Me.lbldash.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lbldash.Size = New System.Drawing.Size(13, 20)
        Me.lbldash.TabIndex = 2
        Me.lbldash.Text = "-"
        '
        'btnmodifycancel
        '
        Me.btnmodifycancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
        Me.btnmodifycancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnmodifycancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnmodifycancel.FlatAppearance.BorderSize = 0
        Me.btnmodifycancel.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me.btnmodifycancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnmodifycancel.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.btnmodifycancel.ForeColor = System.Drawing.Color.White
        Me.btnmodifycancel.Location = New System.Drawing.Point(617, 517)
        Me.btnmodifycancel.Name = "btnmodifycancel"
        Me.btnmodifycancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnmodifycancel.Size = New System.Drawing.Size(80, 31)
        Me.btnmodifycancel.TabIndex = 24
        Me.btnmodifycancel.Text = "&Cancel"
        Me.btnmodifycancel.UseVisualStyleBackColor = False
        '
        'lblInformation
        '
        Me.lblInformation.BackColor = System.Drawing.Color.Transparent
        Me.lblInformation.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblInformation.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.lblInformation.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblInformation.Location = New System.Drawing.Point(416, 555)
        Me.lblInformation.Name = "lblInformation"
        Me.lblInformation.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblInformation.Size = New System.Drawing.Size(375, 61)
        Me.lblInformation.TabIndex = 42
        '
        'VideoSoftElastic1
        '
        Me.VideoSoftElastic1.BackColor = System.Drawing.Color.Transparent
        Me.VideoSoftElastic1.Controls.Add(Me.Combo3)
        Me.VideoSoftElastic1.Controls.Add(Me.Combo2)
        Me.VideoSoftElastic1.Controls.Add(Me.Combo1)
        Me.VideoSoftElastic1.Controls.Add(Me.Text4)
        Me.VideoSoftElastic1.Controls.Add(Me.Text2)
        Me.VideoSoftElastic1.Controls.Add(Me.Text1)
        Me.VideoSoftElastic1.Controls.Add(Me.VideoSoftElastic2)
        Me.VideoSoftElastic1.Location = New System.Drawing.Point(0, 0)
        Me.VideoSoftElastic1.Name = "VideoSoftElastic1"
        Me.VideoSoftElastic1.Size = New System.Drawing.Size(311, 177)
        Me.VideoSoftElastic1.TabIndex = 30
        '
        'Combo3
        '
        Me.Combo3.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Combo3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Combo3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Combo3.Enabled = False
        Me.Combo3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Combo3.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Combo3.Location = New System.Drawing.Point(8, 78)
        Me.Combo3.Name = "Combo3"
        Me.Combo3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Combo3.Size = New System.Drawing.Size(144, 22)
        Me.Combo3.TabIndex = 38
        Me.Combo3.Tag = "Class"
        '
        'Combo2
        '
        Me.Combo2.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Combo2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Combo2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Combo2.Enabled = False
        Me.Combo2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Combo2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Combo2.Location = New System.Drawing.Point(160, 37)
        Me.Combo2.Name = "Combo2"
        Me.Combo2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Combo2.Size = New System.Drawing.Size(144, 22)
        Me.Combo2.TabIndex = 37
        Me.Combo2.Tag = "Revision"
        '
        'Combo1
        '
        Me.Combo1.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Combo1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Combo1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Combo1.Enabled = False
        Me.Combo1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Combo1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Combo1.Location = New System.Drawing.Point(10, 37)
        Me.Combo1.Name = "Combo1"
        Me.Combo1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Combo1.Size = New System.Drawing.Size(144, 22)
        Me.Combo1.Sorted = True
        Me.Combo1.TabIndex = 36
        Me.Combo1.Tag = "Panel"
        '
        'Text4
        '
        Me.Text4.AcceptsReturn = True
        Me.Text4.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Text4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Text4.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Text4.Enabled = False
        Me.Text4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Text4.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Text4.Location = New System.Drawing.Point(159, 78)
        Me.Text4.MaxLength = 20
        Me.Text4.Name = "Text4"
        Me.Text4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Text4.Size = New System.Drawing.Size(145, 20)
        Me.Text4.TabIndex = 35
        Me.Text4.Tag = "Panel Phone Number"
        '
        'Text2
        '
        Me.Text2.AcceptsReturn = True
        Me.Text2.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Text2.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Text2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Text2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Text2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Text2.Location = New System.Drawing.Point(199, 128)
        Me.Text2.MaxLength = 0
        Me.Text2.Multiline = True
        Me.Text2.Name = "Text2"
        Me.Text2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Text2.Size = New System.Drawing.Size(108, 18)
        Me.Text2.TabIndex = 32
        Me.Text2.TabStop = False
        Me.Text2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Text1
        '
        Me.Text1.AcceptsReturn = True
        Me.Text1.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Text1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Text1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Text1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Text1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Text1.Location = New System.Drawing.Point(199, 112)
        Me.Text1.MaxLength = 0
        Me.Text1.Multiline = True
        Me.Text1.Name = "Text1"
        Me.Text1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Text1.Size = New System.Drawing.Size(108, 18)
        Me.Text1.TabIndex = 31
        Me.Text1.TabStop = False
        Me.Text1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'VideoSoftElastic2
        '
        Me.VideoSoftElastic2.BackColor = System.Drawing.Color.Transparent
        Me.VideoSoftElastic2.Controls.Add(Me.Text3)
        Me.VideoSoftElastic2.Location = New System.Drawing.Point(8, 103)
        Me.VideoSoftElastic2.Name = "VideoSoftElastic2"
        Me.VideoSoftElastic2.Size = New System.Drawing.Size(189, 69)
        Me.VideoSoftElastic2.TabIndex = 33
        '
        'Text3
        '
        Me.Text3.AcceptsReturn = True
        Me.Text3.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Text3.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Text3.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Text3.Enabled = False
        Me.Text3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Text3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Text3.Location = New System.Drawing.Point(6, 17)
        Me.Text3.MaxLength = 0
        Me.Text3.Multiline = True
        Me.Text3.Name = "Text3"
        Me.Text3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Text3.Size = New System.Drawing.Size(181, 48)
        Me.Text3.TabIndex = 34
        '
        'frmcustomeradd
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.CancelButton = Me.btnmodifycancel
        Me.ClientSize = New System.Drawing.Size(814, 627)
        Me.Controls.Add(Me.VSElasticform)
        Me.Controls.Add(Me.VideoSoftElastic1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.ForeColor = System.Drawing.SystemColors.WindowText
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(105, 79)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmcustomeradd"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Tag = "#c0#"
        Me.Text = "Customer Detail"
        Me.VSElasticform.ResumeLayout(False)
        Me.VSElasticform.PerformLayout()
        Me.vseMACNet.ResumeLayout(False)
        Me.vseMACNet.PerformLayout()
        Me.VSEpanel.ResumeLayout(False)
        Me.VSEpanel.PerformLayout()
        Me.vseCallerID.ResumeLayout(False)
        Me.vseCallerID.PerformLayout()
        Me.VSElasticdata.ResumeLayout(False)
        Me.VSElasticdata.PerformLayout()
        Me.VideoSoftElastic1.ResumeLayout(False)
        Me.VideoSoftElastic1.PerformLayout()
        Me.VideoSoftElastic2.ResumeLayout(False)
        Me.VideoSoftElastic2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
