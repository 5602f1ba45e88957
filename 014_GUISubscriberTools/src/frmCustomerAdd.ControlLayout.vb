Partial Friend Class frmCustomerAdd
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCustomerAdd))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.vseForm = New System.Windows.Forms.Panel()
		Me.Label8 = New System.Windows.Forms.Label()
		Me.Label7 = New System.Windows.Forms.Label()
		Me.cmbgroup = New System.Windows.Forms.ComboBox()
		Me.btnmodifycancel = New System.Windows.Forms.Button()
		Me.btnmodifyok = New System.Windows.Forms.Button()
		Me.txtNotes = New System.Windows.Forms.TextBox()
		Me.btnPrint = New System.Windows.Forms.Button()
		Me.vsePanel = New System.Windows.Forms.Panel()
		Me.Label5 = New System.Windows.Forms.Label()
		Me.txtFirmware = New System.Windows.Forms.Label()
		Me.txtEEProm = New System.Windows.Forms.Label()
		Me.ctlPanelsList1 = New PanelsListBox.ctlPanelsList()
		Me.Label4 = New System.Windows.Forms.Label()
		Me.Label3 = New System.Windows.Forms.Label()
		Me.Label2 = New System.Windows.Forms.Label()
		Me.vseCallerID = New System.Windows.Forms.Panel()
		Me.txtCallerID = New System.Windows.Forms.Label()
		Me.cmbclass = New System.Windows.Forms.ComboBox()
		Me.txtpanelphone = New System.Windows.Forms.TextBox()
		Me.vseCustomerData = New System.Windows.Forms.Panel()
		Me.Label19 = New System.Windows.Forms.Label()
		Me.Label24 = New System.Windows.Forms.Label()
		Me.Label23 = New System.Windows.Forms.Label()
		Me.Label22 = New System.Windows.Forms.Label()
		Me.Label21 = New System.Windows.Forms.Label()
		Me.Label20 = New System.Windows.Forms.Label()
		Me.Label18 = New System.Windows.Forms.Label()
		Me.Label17 = New System.Windows.Forms.Label()
		Me.Label16 = New System.Windows.Forms.Label()
		Me.Label15 = New System.Windows.Forms.Label()
		Me.Label14 = New System.Windows.Forms.Label()
		Me.Label13 = New System.Windows.Forms.Label()
		Me.Label12 = New System.Windows.Forms.Label()
		Me.Label11 = New System.Windows.Forms.Label()
		Me.Label10 = New System.Windows.Forms.Label()
		Me.Label9 = New System.Windows.Forms.Label()
		Me.txtReceiver = New System.Windows.Forms.TextBox()
		Me.txtAccount = New System.Windows.Forms.TextBox()
		Me.txtLastName = New System.Windows.Forms.TextBox()
		Me.txtfirstName = New System.Windows.Forms.TextBox()
		Me.txtBusiness = New System.Windows.Forms.TextBox()
		Me.txtVoicePhone = New System.Windows.Forms.TextBox()
		Me.txtFax = New System.Windows.Forms.TextBox()
		Me.txtAddr1 = New System.Windows.Forms.TextBox()
		Me.txtAddr2 = New System.Windows.Forms.TextBox()
		Me.txtCity = New System.Windows.Forms.TextBox()
		Me.txtState = New System.Windows.Forms.TextBox()
		Me.txtZip = New System.Windows.Forms.TextBox()
		Me.txtZip_Ext = New System.Windows.Forms.TextBox()
		Me.txtUDF1 = New System.Windows.Forms.TextBox()
		Me.txtUDF2 = New System.Windows.Forms.TextBox()
		Me.lblDash = New System.Windows.Forms.Label()
		Me.vseMACNet = New System.Windows.Forms.Panel()
		Me.txtEthernetIPAddress = New System.Windows.Forms.MaskedTextBox()
		Me.lblPortNumber = New System.Windows.Forms.Label()
		Me.txtPortNumber = New System.Windows.Forms.TextBox()
		Me.Label6 = New System.Windows.Forms.Label()
		Me.cmbMACAddr = New System.Windows.Forms.ComboBox()
		Me.txtMACAddr = New System.Windows.Forms.TextBox()
		Me.Networkmacaddress = New System.Windows.Forms.Label()
		Me.PrintDocument1 = New System.Drawing.Printing.PrintDocument()
		Me.HelpProvider1 = New System.Windows.Forms.HelpProvider()
		Me.vseForm.SuspendLayout()
		Me.vsePanel.SuspendLayout()
		Me.vseCallerID.SuspendLayout()
		Me.vseCustomerData.SuspendLayout()
		Me.vseMACNet.SuspendLayout()
		Me.SuspendLayout()
		'
		'vseForm
		'
		Me.vseForm.BackColor = System.Drawing.Color.Transparent
		Me.vseForm.Controls.Add(Me.Label8)
		Me.vseForm.Controls.Add(Me.Label7)
		Me.vseForm.Controls.Add(Me.cmbgroup)
		Me.vseForm.Controls.Add(Me.btnmodifycancel)
		Me.vseForm.Controls.Add(Me.btnmodifyok)
		Me.vseForm.Controls.Add(Me.txtNotes)
		Me.vseForm.Controls.Add(Me.btnPrint)
		Me.vseForm.Controls.Add(Me.vsePanel)
		Me.vseForm.Controls.Add(Me.vseCustomerData)
		Me.vseForm.Controls.Add(Me.vseMACNet)
		Me.vseForm.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
		Me.vseForm.Location = New System.Drawing.Point(7, 4)
		Me.vseForm.Name = "vseForm"
		Me.vseForm.Size = New System.Drawing.Size(812, 590)
		Me.vseForm.TabIndex = 0
		'
		'Label8
		'
		Me.Label8.AutoSize = True
		Me.Label8.BackColor = System.Drawing.Color.Transparent
		Me.Label8.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
		Me.Label8.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Label8.Location = New System.Drawing.Point(426, 280)
		Me.Label8.Name = "Label8"
		Me.Label8.Size = New System.Drawing.Size(38, 15)
		Me.Label8.TabIndex = 0
		Me.Label8.Text = "Notes"
		'
		'Label7
		'
		Me.Label7.AutoSize = True
		Me.Label7.BackColor = System.Drawing.Color.Transparent
		Me.Label7.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
		Me.Label7.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Label7.Location = New System.Drawing.Point(429, 505)
		Me.Label7.Name = "Label7"
		Me.Label7.Size = New System.Drawing.Size(147, 15)
		Me.Label7.TabIndex = 0
		Me.Label7.Text = "Mass Download Job Name"
		'
		'cmbgroup
		'
		Me.cmbgroup.BackColor = System.Drawing.SystemColors.Window
		Me.cmbgroup.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmbgroup.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cmbgroup.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmbgroup.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cmbgroup.Location = New System.Drawing.Point(611, 497)
		Me.cmbgroup.Name = "cmbgroup"
		Me.cmbgroup.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmbgroup.Size = New System.Drawing.Size(179, 22)
		Me.cmbgroup.TabIndex = 24
		Me.cmbgroup.Tag = "Mass Download Job Name"
		'
		'btnmodifycancel
		'
		Me.btnmodifycancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
		Me.btnmodifycancel.Cursor = System.Windows.Forms.Cursors.Default
		Me.btnmodifycancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.btnmodifycancel.FlatAppearance.BorderSize = 0
		Me.btnmodifycancel.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
		Me.btnmodifycancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.btnmodifycancel.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
		Me.btnmodifycancel.ForeColor = System.Drawing.Color.White
		Me.btnmodifycancel.Location = New System.Drawing.Point(703, 537)
		Me.btnmodifycancel.Name = "btnmodifycancel"
		Me.btnmodifycancel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.btnmodifycancel.Size = New System.Drawing.Size(94, 31)
		Me.btnmodifycancel.TabIndex = 27
		Me.btnmodifycancel.Text = "&Cancel"
		Me.btnmodifycancel.UseVisualStyleBackColor = False
		'
		'btnmodifyok
		'
		Me.btnmodifyok.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
		Me.btnmodifyok.Cursor = System.Windows.Forms.Cursors.Default
		Me.btnmodifyok.FlatAppearance.BorderSize = 0
		Me.btnmodifyok.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
		Me.btnmodifyok.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.btnmodifyok.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
		Me.btnmodifyok.ForeColor = System.Drawing.Color.White
		Me.btnmodifyok.Location = New System.Drawing.Point(568, 537)
		Me.btnmodifyok.Name = "btnmodifyok"
		Me.btnmodifyok.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.btnmodifyok.Size = New System.Drawing.Size(94, 31)
		Me.btnmodifyok.TabIndex = 26
		Me.btnmodifyok.Text = "&Edit"
		Me.btnmodifyok.UseVisualStyleBackColor = False
		'
		'txtNotes
		'
		Me.txtNotes.AcceptsReturn = True
		Me.txtNotes.BackColor = System.Drawing.SystemColors.Window
		Me.txtNotes.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtNotes.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtNotes.ForeColor = System.Drawing.Color.Black
		Me.txtNotes.Location = New System.Drawing.Point(428, 304)
		Me.txtNotes.MaxLength = 255
		Me.txtNotes.Multiline = True
		Me.txtNotes.Name = "txtNotes"
		Me.txtNotes.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtNotes.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
		Me.txtNotes.Size = New System.Drawing.Size(362, 175)
		Me.txtNotes.TabIndex = 19
		Me.txtNotes.Tag = "Notes"
		'
		'btnPrint
		'
		Me.btnPrint.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
		Me.btnPrint.Cursor = System.Windows.Forms.Cursors.Default
		Me.btnPrint.FlatAppearance.BorderSize = 0
		Me.btnPrint.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
		Me.btnPrint.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.btnPrint.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
		Me.btnPrint.ForeColor = System.Drawing.Color.White
		Me.btnPrint.Location = New System.Drawing.Point(433, 537)
		Me.btnPrint.Name = "btnPrint"
		Me.btnPrint.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.btnPrint.Size = New System.Drawing.Size(94, 31)
		Me.btnPrint.TabIndex = 25
		Me.btnPrint.Text = "&Print"
		Me.btnPrint.UseVisualStyleBackColor = False
		'
		'vsePanel
		'
		Me.vsePanel.BackColor = System.Drawing.Color.Transparent
		Me.vsePanel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.vsePanel.Controls.Add(Me.Label5)
		Me.vsePanel.Controls.Add(Me.txtFirmware)
		Me.vsePanel.Controls.Add(Me.txtEEProm)
		Me.vsePanel.Controls.Add(Me.ctlPanelsList1)
		Me.vsePanel.Controls.Add(Me.Label4)
		Me.vsePanel.Controls.Add(Me.Label3)
		Me.vsePanel.Controls.Add(Me.Label2)
		Me.vsePanel.Controls.Add(Me.vseCallerID)
		Me.vsePanel.Controls.Add(Me.cmbclass)
		Me.vsePanel.Controls.Add(Me.txtpanelphone)
		Me.vsePanel.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
		Me.vsePanel.ForeColor = System.Drawing.SystemColors.WindowText
		Me.vsePanel.Location = New System.Drawing.Point(7, 284)
		Me.vsePanel.Name = "vsePanel"
		Me.vsePanel.Size = New System.Drawing.Size(413, 195)
		Me.vsePanel.TabIndex = 2
		'
		'Label5
		'
		Me.Label5.AutoSize = True
		Me.Label5.BackColor = System.Drawing.Color.Transparent
		Me.Label5.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
		Me.Label5.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Label5.Location = New System.Drawing.Point(25, 137)
		Me.Label5.Name = "Label5"
		Me.Label5.Size = New System.Drawing.Size(51, 15)
		Me.Label5.TabIndex = 0
		Me.Label5.Text = "Caller ID"
		'
		'txtFirmware
		'
		Me.txtFirmware.AutoSize = True
		Me.txtFirmware.Location = New System.Drawing.Point(214, 169)
		Me.txtFirmware.Name = "txtFirmware"
		Me.txtFirmware.Size = New System.Drawing.Size(56, 15)
		Me.txtFirmware.TabIndex = 0
		Me.txtFirmware.Text = "Firmware"
		Me.txtFirmware.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'
		'txtEEProm
		'
		Me.txtEEProm.AutoSize = True
		Me.txtEEProm.Location = New System.Drawing.Point(215, 142)
		Me.txtEEProm.Name = "txtEEProm"
		Me.txtEEProm.Size = New System.Drawing.Size(48, 15)
		Me.txtEEProm.TabIndex = 0
		Me.txtEEProm.Text = "EEProm"
		Me.txtEEProm.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'
		'ctlPanelsList1
		'
		Me.ctlPanelsList1.AutoSize = True
		Me.ctlPanelsList1.BackColor = System.Drawing.Color.Transparent
		Me.ctlPanelsList1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
		Me.ctlPanelsList1.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
		Me.ctlPanelsList1.ForeColor = System.Drawing.SystemColors.WindowText
		Me.ctlPanelsList1.Location = New System.Drawing.Point(16, 19)
		Me.ctlPanelsList1.MinimumSize = New System.Drawing.Size(368, 67)
		Me.ctlPanelsList1.Name = "ctlPanelsList1"
		Me.ctlPanelsList1.panel_type_rev_id = 0
		Me.ctlPanelsList1.SideBySide = True
		Me.ctlPanelsList1.Size = New System.Drawing.Size(377, 67)
		Me.ctlPanelsList1.TabIndex = 16
		'
		'Label4
		'
		Me.Label4.AutoSize = True
		Me.Label4.BackColor = System.Drawing.Color.Transparent
		Me.Label4.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
		Me.Label4.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Label4.Location = New System.Drawing.Point(210, 89)
		Me.Label4.Name = "Label4"
		Me.Label4.Size = New System.Drawing.Size(120, 15)
		Me.Label4.TabIndex = 0
		Me.Label4.Text = "Panel Phone Number"
		'
		'Label3
		'
		Me.Label3.AutoSize = True
		Me.Label3.BackColor = System.Drawing.Color.Transparent
		Me.Label3.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
		Me.Label3.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Label3.Location = New System.Drawing.Point(17, 89)
		Me.Label3.Name = "Label3"
		Me.Label3.Size = New System.Drawing.Size(34, 15)
		Me.Label3.TabIndex = 0
		Me.Label3.Text = "Class"
		'
		'Label2
		'
		Me.Label2.AutoSize = True
		Me.Label2.BackColor = System.Drawing.Color.Transparent
		Me.Label2.Location = New System.Drawing.Point(3, 1)
		Me.Label2.Name = "Label2"
		Me.Label2.Size = New System.Drawing.Size(63, 15)
		Me.Label2.TabIndex = 0
		Me.Label2.Text = "Panel Data"
		'
		'vseCallerID
		'
		Me.vseCallerID.BackColor = System.Drawing.Color.Transparent
		Me.vseCallerID.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.vseCallerID.Controls.Add(Me.txtCallerID)
		Me.vseCallerID.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
		Me.vseCallerID.ForeColor = System.Drawing.SystemColors.WindowText
		Me.vseCallerID.Location = New System.Drawing.Point(17, 142)
		Me.vseCallerID.Name = "vseCallerID"
		Me.vseCallerID.Size = New System.Drawing.Size(184, 43)
		Me.vseCallerID.TabIndex = 0
		'
		'txtCallerID
		'
		Me.txtCallerID.Location = New System.Drawing.Point(26, 16)
		Me.txtCallerID.Name = "txtCallerID"
		Me.txtCallerID.Size = New System.Drawing.Size(143, 25)
		Me.txtCallerID.TabIndex = 0
		Me.txtCallerID.Text = "CallerID"
		'
		'cmbclass
		'
		Me.cmbclass.BackColor = System.Drawing.SystemColors.Window
		Me.cmbclass.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmbclass.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cmbclass.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmbclass.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cmbclass.Location = New System.Drawing.Point(20, 112)
		Me.cmbclass.Name = "cmbclass"
		Me.cmbclass.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmbclass.Size = New System.Drawing.Size(174, 22)
		Me.cmbclass.TabIndex = 18
		Me.cmbclass.Tag = "Class"
		'
		'txtpanelphone
		'
		Me.txtpanelphone.AcceptsReturn = True
		Me.txtpanelphone.BackColor = System.Drawing.SystemColors.Window
		Me.txtpanelphone.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtpanelphone.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtpanelphone.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtpanelphone.Location = New System.Drawing.Point(214, 112)
		Me.txtpanelphone.MaxLength = 20
		Me.txtpanelphone.Name = "txtpanelphone"
		Me.txtpanelphone.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtpanelphone.Size = New System.Drawing.Size(179, 22)
		Me.txtpanelphone.TabIndex = 18
		Me.txtpanelphone.Tag = "Panel Phone Number"
		'
		'vseCustomerData
		'
		Me.vseCustomerData.BackColor = System.Drawing.Color.Transparent
		Me.vseCustomerData.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.vseCustomerData.Controls.Add(Me.Label19)
		Me.vseCustomerData.Controls.Add(Me.Label24)
		Me.vseCustomerData.Controls.Add(Me.Label23)
		Me.vseCustomerData.Controls.Add(Me.Label22)
		Me.vseCustomerData.Controls.Add(Me.Label21)
		Me.vseCustomerData.Controls.Add(Me.Label20)
		Me.vseCustomerData.Controls.Add(Me.Label18)
		Me.vseCustomerData.Controls.Add(Me.Label17)
		Me.vseCustomerData.Controls.Add(Me.Label16)
		Me.vseCustomerData.Controls.Add(Me.Label15)
		Me.vseCustomerData.Controls.Add(Me.Label14)
		Me.vseCustomerData.Controls.Add(Me.Label13)
		Me.vseCustomerData.Controls.Add(Me.Label12)
		Me.vseCustomerData.Controls.Add(Me.Label11)
		Me.vseCustomerData.Controls.Add(Me.Label10)
		Me.vseCustomerData.Controls.Add(Me.Label9)
		Me.vseCustomerData.Controls.Add(Me.txtReceiver)
		Me.vseCustomerData.Controls.Add(Me.txtAccount)
		Me.vseCustomerData.Controls.Add(Me.txtLastName)
		Me.vseCustomerData.Controls.Add(Me.txtfirstName)
		Me.vseCustomerData.Controls.Add(Me.txtBusiness)
		Me.vseCustomerData.Controls.Add(Me.txtVoicePhone)
		Me.vseCustomerData.Controls.Add(Me.txtFax)
		Me.vseCustomerData.Controls.Add(Me.txtAddr1)
		Me.vseCustomerData.Controls.Add(Me.txtAddr2)
		Me.vseCustomerData.Controls.Add(Me.txtCity)
		Me.vseCustomerData.Controls.Add(Me.txtState)
		Me.vseCustomerData.Controls.Add(Me.txtZip)
		Me.vseCustomerData.Controls.Add(Me.txtZip_Ext)
		Me.vseCustomerData.Controls.Add(Me.txtUDF1)
		Me.vseCustomerData.Controls.Add(Me.txtUDF2)
		Me.vseCustomerData.Controls.Add(Me.lblDash)
		Me.vseCustomerData.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
		Me.vseCustomerData.ForeColor = System.Drawing.SystemColors.WindowText
		Me.vseCustomerData.Location = New System.Drawing.Point(7, 5)
		Me.vseCustomerData.Name = "vseCustomerData"
		Me.vseCustomerData.Size = New System.Drawing.Size(794, 270)
		Me.vseCustomerData.TabIndex = 1
		'
		'Label19
		'
		Me.Label19.AutoSize = True
		Me.Label19.Location = New System.Drawing.Point(531, 166)
		Me.Label19.Name = "Label19"
		Me.Label19.Size = New System.Drawing.Size(42, 15)
		Me.Label19.TabIndex = 0
		Me.Label19.Text = "Zip Ext"
		'
		'Label24
		'
		Me.Label24.AutoSize = True
		Me.Label24.BackColor = System.Drawing.Color.Transparent
		Me.Label24.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
		Me.Label24.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Label24.Location = New System.Drawing.Point(604, 20)
		Me.Label24.Name = "Label24"
		Me.Label24.Size = New System.Drawing.Size(64, 15)
		Me.Label24.TabIndex = 0
		Me.Label24.Text = "First Name"
		'
		'Label23
		'
		Me.Label23.AutoSize = True
		Me.Label23.BackColor = System.Drawing.Color.Transparent
		Me.Label23.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
		Me.Label23.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Label23.Location = New System.Drawing.Point(417, 19)
		Me.Label23.Name = "Label23"
		Me.Label23.Size = New System.Drawing.Size(63, 15)
		Me.Label23.TabIndex = 0
		Me.Label23.Text = "Last Name"
		'
		'Label22
		'
		Me.Label22.AutoSize = True
		Me.Label22.BackColor = System.Drawing.Color.Transparent
		Me.Label22.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
		Me.Label22.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Label22.Location = New System.Drawing.Point(604, 69)
		Me.Label22.Name = "Label22"
		Me.Label22.Size = New System.Drawing.Size(24, 15)
		Me.Label22.TabIndex = 0
		Me.Label22.Text = "Fax"
		'
		'Label21
		'
		Me.Label21.AutoSize = True
		Me.Label21.BackColor = System.Drawing.Color.Transparent
		Me.Label21.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
		Me.Label21.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Label21.Location = New System.Drawing.Point(418, 69)
		Me.Label21.Name = "Label21"
		Me.Label21.Size = New System.Drawing.Size(73, 15)
		Me.Label21.TabIndex = 0
		Me.Label21.Text = "Voice Phone"
		'
		'Label20
		'
		Me.Label20.AutoSize = True
		Me.Label20.BackColor = System.Drawing.Color.Transparent
		Me.Label20.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
		Me.Label20.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Label20.Location = New System.Drawing.Point(417, 118)
		Me.Label20.Name = "Label20"
		Me.Label20.Size = New System.Drawing.Size(58, 15)
		Me.Label20.TabIndex = 0
		Me.Label20.Text = "Address 2"
		'
		'Label18
		'
		Me.Label18.AutoSize = True
		Me.Label18.BackColor = System.Drawing.Color.Transparent
		Me.Label18.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
		Me.Label18.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Label18.Location = New System.Drawing.Point(418, 165)
		Me.Label18.Name = "Label18"
		Me.Label18.Size = New System.Drawing.Size(53, 15)
		Me.Label18.TabIndex = 0
		Me.Label18.Text = "Zip code"
		'
		'Label17
		'
		Me.Label17.AutoSize = True
		Me.Label17.BackColor = System.Drawing.Color.Transparent
		Me.Label17.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
		Me.Label17.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Label17.Location = New System.Drawing.Point(416, 215)
		Me.Label17.Name = "Label17"
		Me.Label17.Size = New System.Drawing.Size(111, 15)
		Me.Label17.TabIndex = 0
		Me.Label17.Text = "User Defined Field 2"
		'
		'Label16
		'
		Me.Label16.AutoSize = True
		Me.Label16.BackColor = System.Drawing.Color.Transparent
		Me.Label16.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
		Me.Label16.Location = New System.Drawing.Point(217, 165)
		Me.Label16.Name = "Label16"
		Me.Label16.Size = New System.Drawing.Size(33, 15)
		Me.Label16.TabIndex = 0
		Me.Label16.Text = "State"
		'
		'Label15
		'
		Me.Label15.AutoSize = True
		Me.Label15.BackColor = System.Drawing.Color.Transparent
		Me.Label15.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
		Me.Label15.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Label15.Location = New System.Drawing.Point(22, 215)
		Me.Label15.Name = "Label15"
		Me.Label15.Size = New System.Drawing.Size(111, 15)
		Me.Label15.TabIndex = 0
		Me.Label15.Text = "User Defined Field 1"
		'
		'Label14
		'
		Me.Label14.AutoSize = True
		Me.Label14.BackColor = System.Drawing.Color.Transparent
		Me.Label14.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
		Me.Label14.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Label14.Location = New System.Drawing.Point(23, 165)
		Me.Label14.Name = "Label14"
		Me.Label14.Size = New System.Drawing.Size(28, 15)
		Me.Label14.TabIndex = 0
		Me.Label14.Text = "City"
		'
		'Label13
		'
		Me.Label13.AutoSize = True
		Me.Label13.BackColor = System.Drawing.Color.Transparent
		Me.Label13.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
		Me.Label13.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Label13.Location = New System.Drawing.Point(23, 118)
		Me.Label13.Name = "Label13"
		Me.Label13.Size = New System.Drawing.Size(58, 15)
		Me.Label13.TabIndex = 0
		Me.Label13.Text = "Address 1"
		'
		'Label12
		'
		Me.Label12.AutoSize = True
		Me.Label12.BackColor = System.Drawing.Color.Transparent
		Me.Label12.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
		Me.Label12.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Label12.Location = New System.Drawing.Point(23, 68)
		Me.Label12.Name = "Label12"
		Me.Label12.Size = New System.Drawing.Size(52, 15)
		Me.Label12.TabIndex = 0
		Me.Label12.Text = "Business"
		'
		'Label11
		'
		Me.Label11.AutoSize = True
		Me.Label11.BackColor = System.Drawing.Color.Transparent
		Me.Label11.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
		Me.Label11.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Label11.Location = New System.Drawing.Point(217, 20)
		Me.Label11.Name = "Label11"
		Me.Label11.Size = New System.Drawing.Size(52, 15)
		Me.Label11.TabIndex = 0
		Me.Label11.Text = "Account"
		'
		'Label10
		'
		Me.Label10.AutoSize = True
		Me.Label10.BackColor = System.Drawing.Color.Transparent
		Me.Label10.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
		Me.Label10.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Label10.Location = New System.Drawing.Point(23, 20)
		Me.Label10.Name = "Label10"
		Me.Label10.Size = New System.Drawing.Size(51, 15)
		Me.Label10.TabIndex = 0
		Me.Label10.Text = "Receiver"
		'
		'Label9
		'
		Me.Label9.AutoSize = True
		Me.Label9.BackColor = System.Drawing.Color.Transparent
		Me.Label9.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
		Me.Label9.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Label9.Location = New System.Drawing.Point(3, 2)
		Me.Label9.Name = "Label9"
		Me.Label9.Size = New System.Drawing.Size(89, 15)
		Me.Label9.TabIndex = 0
		Me.Label9.Text = "Subscriber Data"
		'
		'txtReceiver
		'
		Me.txtReceiver.AcceptsReturn = True
		Me.txtReceiver.BackColor = System.Drawing.SystemColors.Window
		Me.txtReceiver.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtReceiver.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtReceiver.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtReceiver.Location = New System.Drawing.Point(24, 43)
		Me.txtReceiver.MaxLength = 6
		Me.txtReceiver.Name = "txtReceiver"
		Me.txtReceiver.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtReceiver.Size = New System.Drawing.Size(175, 22)
		Me.txtReceiver.TabIndex = 1
		Me.txtReceiver.Tag = "Receiver"
		Me.txtReceiver.Text = "Text1"
		'
		'txtAccount
		'
		Me.txtAccount.AcceptsReturn = True
		Me.txtAccount.BackColor = System.Drawing.SystemColors.Window
		Me.txtAccount.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtAccount.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtAccount.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtAccount.Location = New System.Drawing.Point(218, 43)
		Me.txtAccount.MaxLength = 10
		Me.txtAccount.Name = "txtAccount"
		Me.txtAccount.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtAccount.Size = New System.Drawing.Size(175, 22)
		Me.txtAccount.TabIndex = 2
		Me.txtAccount.Tag = "Account"
		Me.txtAccount.Text = "text1"
		'
		'txtLastName
		'
		Me.txtLastName.AcceptsReturn = True
		Me.txtLastName.BackColor = System.Drawing.SystemColors.Window
		Me.txtLastName.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtLastName.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtLastName.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtLastName.Location = New System.Drawing.Point(419, 43)
		Me.txtLastName.MaxLength = 20
		Me.txtLastName.Name = "txtLastName"
		Me.txtLastName.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtLastName.Size = New System.Drawing.Size(172, 22)
		Me.txtLastName.TabIndex = 3
		Me.txtLastName.Tag = "Last Name"
		Me.txtLastName.Text = "Text1"
		'
		'txtfirstName
		'
		Me.txtfirstName.AcceptsReturn = True
		Me.txtfirstName.BackColor = System.Drawing.SystemColors.Window
		Me.txtfirstName.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtfirstName.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtfirstName.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtfirstName.Location = New System.Drawing.Point(603, 43)
		Me.txtfirstName.MaxLength = 20
		Me.txtfirstName.Name = "txtfirstName"
		Me.txtfirstName.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtfirstName.Size = New System.Drawing.Size(172, 22)
		Me.txtfirstName.TabIndex = 4
		Me.txtfirstName.Tag = "First Name"
		Me.txtfirstName.Text = "Text1"
		'
		'txtBusiness
		'
		Me.txtBusiness.AcceptsReturn = True
		Me.txtBusiness.BackColor = System.Drawing.SystemColors.Window
		Me.txtBusiness.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtBusiness.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtBusiness.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtBusiness.Location = New System.Drawing.Point(24, 91)
		Me.txtBusiness.MaxLength = 30
		Me.txtBusiness.Name = "txtBusiness"
		Me.txtBusiness.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtBusiness.Size = New System.Drawing.Size(368, 22)
		Me.txtBusiness.TabIndex = 5
		Me.txtBusiness.Tag = "Business"
		Me.txtBusiness.Text = "Text1"
		'
		'txtVoicePhone
		'
		Me.txtVoicePhone.AcceptsReturn = True
		Me.txtVoicePhone.BackColor = System.Drawing.SystemColors.Window
		Me.txtVoicePhone.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtVoicePhone.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtVoicePhone.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtVoicePhone.Location = New System.Drawing.Point(418, 91)
		Me.txtVoicePhone.MaxLength = 20
		Me.txtVoicePhone.Name = "txtVoicePhone"
		Me.txtVoicePhone.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtVoicePhone.Size = New System.Drawing.Size(172, 22)
		Me.txtVoicePhone.TabIndex = 6
		Me.txtVoicePhone.Tag = "Voice Phone"
		Me.txtVoicePhone.Text = "Text1"
		'
		'txtFax
		'
		Me.txtFax.AcceptsReturn = True
		Me.txtFax.BackColor = System.Drawing.SystemColors.Window
		Me.txtFax.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtFax.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtFax.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtFax.Location = New System.Drawing.Point(603, 91)
		Me.txtFax.MaxLength = 20
		Me.txtFax.Name = "txtFax"
		Me.txtFax.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtFax.Size = New System.Drawing.Size(172, 22)
		Me.txtFax.TabIndex = 7
		Me.txtFax.Tag = "Fax"
		Me.txtFax.Text = "Text1"
		'
		'txtAddr1
		'
		Me.txtAddr1.AcceptsReturn = True
		Me.txtAddr1.BackColor = System.Drawing.SystemColors.Window
		Me.txtAddr1.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtAddr1.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtAddr1.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtAddr1.Location = New System.Drawing.Point(24, 141)
		Me.txtAddr1.MaxLength = 35
		Me.txtAddr1.Name = "txtAddr1"
		Me.txtAddr1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtAddr1.Size = New System.Drawing.Size(368, 22)
		Me.txtAddr1.TabIndex = 8
		Me.txtAddr1.Tag = "Address 1"
		Me.txtAddr1.Text = "Text1"
		'
		'txtAddr2
		'
		Me.txtAddr2.AcceptsReturn = True
		Me.txtAddr2.BackColor = System.Drawing.SystemColors.Window
		Me.txtAddr2.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtAddr2.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtAddr2.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtAddr2.Location = New System.Drawing.Point(418, 141)
		Me.txtAddr2.MaxLength = 35
		Me.txtAddr2.Name = "txtAddr2"
		Me.txtAddr2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtAddr2.Size = New System.Drawing.Size(356, 22)
		Me.txtAddr2.TabIndex = 9
		Me.txtAddr2.Tag = "Address 2"
		Me.txtAddr2.Text = "Text1"
		'
		'txtCity
		'
		Me.txtCity.AcceptsReturn = True
		Me.txtCity.BackColor = System.Drawing.SystemColors.Window
		Me.txtCity.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtCity.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtCity.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtCity.Location = New System.Drawing.Point(24, 187)
		Me.txtCity.MaxLength = 22
		Me.txtCity.Name = "txtCity"
		Me.txtCity.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtCity.Size = New System.Drawing.Size(175, 22)
		Me.txtCity.TabIndex = 10
		Me.txtCity.Tag = "City"
		Me.txtCity.Text = "Text1"
		'
		'txtState
		'
		Me.txtState.AcceptsReturn = True
		Me.txtState.BackColor = System.Drawing.SystemColors.Window
		Me.txtState.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtState.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtState.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtState.Location = New System.Drawing.Point(218, 187)
		Me.txtState.MaxLength = 2
		Me.txtState.Name = "txtState"
		Me.txtState.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtState.Size = New System.Drawing.Size(175, 22)
		Me.txtState.TabIndex = 11
		Me.txtState.Tag = "State"
		Me.txtState.Text = "Text1"
		'
		'txtZip
		'
		Me.txtZip.AcceptsReturn = True
		Me.txtZip.BackColor = System.Drawing.SystemColors.Window
		Me.txtZip.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtZip.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtZip.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtZip.Location = New System.Drawing.Point(419, 187)
		Me.txtZip.MaxLength = 7
		Me.txtZip.Name = "txtZip"
		Me.txtZip.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtZip.Size = New System.Drawing.Size(89, 22)
		Me.txtZip.TabIndex = 12
		Me.txtZip.Tag = "Zip + 4 "
		Me.txtZip.Text = "Text1"
		'
		'txtZip_Ext
		'
		Me.txtZip_Ext.AcceptsReturn = True
		Me.txtZip_Ext.BackColor = System.Drawing.SystemColors.Window
		Me.txtZip_Ext.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtZip_Ext.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtZip_Ext.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtZip_Ext.Location = New System.Drawing.Point(534, 189)
		Me.txtZip_Ext.MaxLength = 4
		Me.txtZip_Ext.Name = "txtZip_Ext"
		Me.txtZip_Ext.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtZip_Ext.Size = New System.Drawing.Size(80, 22)
		Me.txtZip_Ext.TabIndex = 13
		Me.txtZip_Ext.Text = "Text1"
		'
		'txtUDF1
		'
		Me.txtUDF1.AcceptsReturn = True
		Me.txtUDF1.BackColor = System.Drawing.SystemColors.Window
		Me.txtUDF1.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtUDF1.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtUDF1.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtUDF1.Location = New System.Drawing.Point(24, 238)
		Me.txtUDF1.MaxLength = 50
		Me.txtUDF1.Name = "txtUDF1"
		Me.txtUDF1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtUDF1.Size = New System.Drawing.Size(368, 22)
		Me.txtUDF1.TabIndex = 14
		Me.txtUDF1.Tag = "User Defined Field 1"
		Me.txtUDF1.Text = "Text1"
		'
		'txtUDF2
		'
		Me.txtUDF2.AcceptsReturn = True
		Me.txtUDF2.BackColor = System.Drawing.SystemColors.Window
		Me.txtUDF2.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtUDF2.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtUDF2.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtUDF2.Location = New System.Drawing.Point(419, 238)
		Me.txtUDF2.MaxLength = 50
		Me.txtUDF2.Name = "txtUDF2"
		Me.txtUDF2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtUDF2.Size = New System.Drawing.Size(356, 22)
		Me.txtUDF2.TabIndex = 15
		Me.txtUDF2.Tag = "User Defined Field 2"
		Me.txtUDF2.Text = "Text1"
		'
		'lblDash
		'
		Me.lblDash.BackColor = System.Drawing.Color.Transparent
		Me.lblDash.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblDash.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
		Me.lblDash.ForeColor = System.Drawing.SystemColors.WindowText
		Me.lblDash.Location = New System.Drawing.Point(516, 187)
		Me.lblDash.Name = "lblDash"
		Me.lblDash.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblDash.Size = New System.Drawing.Size(10, 18)
		Me.lblDash.TabIndex = 0
		Me.lblDash.Text = "-"
		'
		'vseMACNet
		'
		Me.vseMACNet.BackColor = System.Drawing.Color.Transparent
		Me.vseMACNet.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.vseMACNet.Controls.Add(Me.txtEthernetIPAddress)
		Me.vseMACNet.Controls.Add(Me.lblPortNumber)
		Me.vseMACNet.Controls.Add(Me.txtPortNumber)
		Me.vseMACNet.Controls.Add(Me.Label6)
		Me.vseMACNet.Controls.Add(Me.cmbMACAddr)
		Me.vseMACNet.Controls.Add(Me.txtMACAddr)
		Me.vseMACNet.Controls.Add(Me.Networkmacaddress)
		Me.vseMACNet.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
		Me.vseMACNet.ForeColor = System.Drawing.SystemColors.WindowText
		Me.vseMACNet.Location = New System.Drawing.Point(7, 488)
		Me.vseMACNet.Name = "vseMACNet"
		Me.vseMACNet.Size = New System.Drawing.Size(413, 92)
		Me.vseMACNet.TabIndex = 3
		Me.vseMACNet.Visible = False
		'
		'txtEthernetIPAddress
		'
		Me.txtEthernetIPAddress.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtEthernetIPAddress.Location = New System.Drawing.Point(17, 58)
		Me.txtEthernetIPAddress.Mask = "000.000.000.000"
		Me.txtEthernetIPAddress.Name = "txtEthernetIPAddress"
		Me.txtEthernetIPAddress.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
		Me.txtEthernetIPAddress.ResetOnPrompt = False
		Me.txtEthernetIPAddress.ResetOnSpace = False
		Me.txtEthernetIPAddress.Size = New System.Drawing.Size(167, 22)
		Me.txtEthernetIPAddress.TabIndex = 22
		Me.txtEthernetIPAddress.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
		'
		'lblPortNumber
		'
		Me.lblPortNumber.AutoSize = True
		Me.lblPortNumber.BackColor = System.Drawing.Color.Transparent
		Me.lblPortNumber.Location = New System.Drawing.Point(196, -1)
		Me.lblPortNumber.Name = "lblPortNumber"
		Me.lblPortNumber.Size = New System.Drawing.Size(0, 15)
		Me.lblPortNumber.TabIndex = 0
		'
		'txtPortNumber
		'
		Me.txtPortNumber.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtPortNumber.Location = New System.Drawing.Point(203, 58)
		Me.txtPortNumber.Name = "txtPortNumber"
		Me.txtPortNumber.Size = New System.Drawing.Size(189, 22)
		Me.txtPortNumber.TabIndex = 23
		Me.txtPortNumber.Tag = "Receiver"
		Me.txtPortNumber.Text = "10001"
		'
		'Label6
		'
		Me.Label6.AutoSize = True
		Me.Label6.BackColor = System.Drawing.Color.Transparent
		Me.Label6.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
		Me.Label6.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Label6.Location = New System.Drawing.Point(3, 3)
		Me.Label6.Name = "Label6"
		Me.Label6.Size = New System.Drawing.Size(145, 15)
		Me.Label6.TabIndex = 0
		Me.Label6.Text = "IP Communication Device"
		'
		'cmbMACAddr
		'
		Me.cmbMACAddr.BackColor = System.Drawing.SystemColors.Window
		Me.cmbMACAddr.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmbMACAddr.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cmbMACAddr.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmbMACAddr.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cmbMACAddr.Location = New System.Drawing.Point(202, 30)
		Me.cmbMACAddr.Name = "cmbMACAddr"
		Me.cmbMACAddr.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmbMACAddr.Size = New System.Drawing.Size(103, 22)
		Me.cmbMACAddr.TabIndex = 20
		'
		'txtMACAddr
		'
		Me.txtMACAddr.AcceptsReturn = True
		Me.txtMACAddr.BackColor = System.Drawing.SystemColors.Window
		Me.txtMACAddr.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtMACAddr.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtMACAddr.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtMACAddr.Location = New System.Drawing.Point(311, 30)
		Me.txtMACAddr.MaxLength = 6
		Me.txtMACAddr.Name = "txtMACAddr"
		Me.txtMACAddr.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtMACAddr.Size = New System.Drawing.Size(81, 20)
		Me.txtMACAddr.TabIndex = 21
		'
		'Networkmacaddress
		'
		Me.Networkmacaddress.BackColor = System.Drawing.Color.Transparent
		Me.Networkmacaddress.Cursor = System.Windows.Forms.Cursors.Default
		Me.Networkmacaddress.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
		Me.Networkmacaddress.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Networkmacaddress.Location = New System.Drawing.Point(17, 32)
		Me.Networkmacaddress.Name = "Networkmacaddress"
		Me.Networkmacaddress.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Networkmacaddress.Size = New System.Drawing.Size(184, 14)
		Me.Networkmacaddress.TabIndex = 0
		Me.Networkmacaddress.Text = "Network Device MAC Addr"
		'
		'frmCustomerAdd
		'
		Me.AcceptButton = Me.btnmodifyok
		Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
		Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
		Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
		Me.CancelButton = Me.btnmodifycancel
		Me.ClientSize = New System.Drawing.Size(827, 598)
		Me.Controls.Add(Me.vseForm)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.DoubleBuffered = True
		Me.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
		Me.ForeColor = System.Drawing.SystemColors.WindowText
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmCustomerAdd"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Tag = "#c0#"
		Me.Text = "Customer Detail"
		Me.vseForm.ResumeLayout(False)
		Me.vseForm.PerformLayout()
		Me.vsePanel.ResumeLayout(False)
		Me.vsePanel.PerformLayout()
		Me.vseCallerID.ResumeLayout(False)
		Me.vseCustomerData.ResumeLayout(False)
		Me.vseCustomerData.PerformLayout()
		Me.vseMACNet.ResumeLayout(False)
		Me.vseMACNet.PerformLayout()
		Me.ResumeLayout(False)

	End Sub
#End Region
End Class
