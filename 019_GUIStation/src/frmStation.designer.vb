Partial Class frmStation
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmStation))
        Me.vseForm = New System.Windows.Forms.Panel
        Me.lblSLnote = New System.Windows.Forms.Label
        Me.PanelCust = New System.Windows.Forms.Panel
        Me.vseUnattended = New System.Windows.Forms.Panel
        Me.chkUnsolicited = New System.Windows.Forms.CheckBox
        Me.chkUnattended = New System.Windows.Forms.CheckBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.VSEclass = New System.Windows.Forms.Panel
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtclass = New System.Windows.Forms.TextBox
        Me.cmdDeleteClass = New System.Windows.Forms.Button
        Me.cmdEditClass = New System.Windows.Forms.Button
        Me.cmdAddClass = New System.Windows.Forms.Button
        Me.lstclass = New System.Windows.Forms.ListBox
        Me.VSEcaption = New System.Windows.Forms.Panel
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.txtfield1 = New System.Windows.Forms.TextBox
        Me.txtfield2 = New System.Windows.Forms.TextBox
        Me.cmdok = New System.Windows.Forms.Button
        Me.cmdcancel = New System.Windows.Forms.Button
        Me.VSERedialer = New System.Windows.Forms.Panel
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.TxtLongDistCarrier = New System.Windows.Forms.TextBox
        Me.TxtLongDistAccess = New System.Windows.Forms.TextBox
        Me.lblCSID_note = New System.Windows.Forms.Label
        Me.vseCSID = New System.Windows.Forms.Panel
        Me.chkCSID = New System.Windows.Forms.CheckBox
        Me.VseCorpCSID = New System.Windows.Forms.Panel
        Me.Label13 = New System.Windows.Forms.Label
        Me.cmdLoadDef = New System.Windows.Forms.Button
        Me._cmdAddCSID_5 = New System.Windows.Forms.Button
        Me._cmdAddCSID_4 = New System.Windows.Forms.Button
        Me.txtCorpCSIDn = New System.Windows.Forms.TextBox
        Me._cmdAddCSID_3 = New System.Windows.Forms.Button
        Me.lstCorpCSID = New System.Windows.Forms.ListBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.lstCSID = New System.Windows.Forms.ListBox
        Me.txtcsid = New System.Windows.Forms.TextBox
        Me.txtCSIDn = New System.Windows.Forms.TextBox
        Me.lblCSID_asterisk = New System.Windows.Forms.Label
        Me._cmdAddCSID_0 = New System.Windows.Forms.Button
        Me._cmdAddCSID_1 = New System.Windows.Forms.Button
        Me._cmdAddCSID_2 = New System.Windows.Forms.Button
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider
        Me.vseForm.SuspendLayout()
        Me.PanelCust.SuspendLayout()
        Me.vseUnattended.SuspendLayout()
        Me.VSEclass.SuspendLayout()
        Me.VSEcaption.SuspendLayout()
        Me.VSERedialer.SuspendLayout()
        Me.vseCSID.SuspendLayout()
        Me.VseCorpCSID.SuspendLayout()
        Me.SuspendLayout()
        '
        'vseForm
        '
        Me.vseForm.BackColor = System.Drawing.Color.Transparent
        Me.vseForm.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.vseForm.Controls.Add(Me.lblSLnote)
        Me.vseForm.Controls.Add(Me.PanelCust)
        Me.vseForm.Controls.Add(Me.cmdok)
        Me.vseForm.Controls.Add(Me.cmdcancel)
        Me.vseForm.Controls.Add(Me.VSERedialer)
        Me.vseForm.Controls.Add(Me.lblCSID_note)
        Me.vseForm.Controls.Add(Me.vseCSID)
        Me.vseForm.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.vseForm.ForeColor = System.Drawing.SystemColors.WindowText
        Me.vseForm.Location = New System.Drawing.Point(0, 0)
        Me.vseForm.Name = "vseForm"
        Me.vseForm.Size = New System.Drawing.Size(848, 512)
        Me.vseForm.TabIndex = 0
        '
        'lblSLnote
        '
        Me.lblSLnote.ForeColor = System.Drawing.Color.Red
        Me.lblSLnote.Location = New System.Drawing.Point(3, 449)
        Me.lblSLnote.Name = "lblSLnote"
        Me.lblSLnote.Size = New System.Drawing.Size(260, 53)
        Me.lblSLnote.TabIndex = 0
        Me.lblSLnote.Text = "Note: The disabled fields are not supported in Contoso Template version."
        Me.lblSLnote.Visible = False
        '
        'PanelCust
        '
        Me.PanelCust.Controls.Add(Me.vseUnattended)
        Me.PanelCust.Controls.Add(Me.VSEclass)
        Me.PanelCust.Controls.Add(Me.VSEcaption)
        Me.PanelCust.Location = New System.Drawing.Point(2, 3)
        Me.PanelCust.Name = "PanelCust"
        Me.PanelCust.Size = New System.Drawing.Size(262, 443)
        Me.PanelCust.TabIndex = 0
        '
        'vseUnattended
        '
        Me.vseUnattended.BackColor = System.Drawing.Color.Transparent
        Me.vseUnattended.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.vseUnattended.Controls.Add(Me.chkUnsolicited)
        Me.vseUnattended.Controls.Add(Me.chkUnattended)
        Me.vseUnattended.Controls.Add(Me.Label5)
        Me.vseUnattended.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.vseUnattended.ForeColor = System.Drawing.SystemColors.WindowText
        Me.vseUnattended.Location = New System.Drawing.Point(14, 262)
        Me.vseUnattended.Name = "vseUnattended"
        Me.vseUnattended.Size = New System.Drawing.Size(241, 71)
        Me.vseUnattended.TabIndex = 2
        '
        'chkUnsolicited
        '
        Me.chkUnsolicited.AutoSize = True
        Me.chkUnsolicited.BackColor = System.Drawing.Color.Transparent
        Me.chkUnsolicited.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.chkUnsolicited.ForeColor = System.Drawing.SystemColors.WindowText
        Me.chkUnsolicited.Location = New System.Drawing.Point(8, 45)
        Me.chkUnsolicited.Name = "chkUnsolicited"
        Me.chkUnsolicited.Size = New System.Drawing.Size(176, 19)
        Me.chkUnsolicited.TabIndex = 20
        Me.chkUnsolicited.Text = "Allow PC &Scheduled Batches"
        Me.chkUnsolicited.UseVisualStyleBackColor = False
        '
        'chkUnattended
        '
        Me.chkUnattended.AutoSize = True
        Me.chkUnattended.BackColor = System.Drawing.Color.Transparent
        Me.chkUnattended.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.chkUnattended.ForeColor = System.Drawing.SystemColors.WindowText
        Me.chkUnattended.Location = New System.Drawing.Point(8, 22)
        Me.chkUnattended.Name = "chkUnattended"
        Me.chkUnattended.Size = New System.Drawing.Size(180, 19)
        Me.chkUnattended.TabIndex = 19
        Me.chkUnattended.Text = "Allow Panel Initiated &Uploads"
        Me.chkUnattended.UseVisualStyleBackColor = False
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Pixel)
        Me.Label5.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label5.Location = New System.Drawing.Point(5, 2)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(74, 15)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "Unattended"
        '
        'VSEclass
        '
        Me.VSEclass.BackColor = System.Drawing.Color.Transparent
        Me.VSEclass.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.VSEclass.Controls.Add(Me.Label4)
        Me.VSEclass.Controls.Add(Me.Label3)
        Me.VSEclass.Controls.Add(Me.txtclass)
        Me.VSEclass.Controls.Add(Me.cmdDeleteClass)
        Me.VSEclass.Controls.Add(Me.cmdEditClass)
        Me.VSEclass.Controls.Add(Me.cmdAddClass)
        Me.VSEclass.Controls.Add(Me.lstclass)
        Me.VSEclass.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.VSEclass.ForeColor = System.Drawing.SystemColors.WindowText
        Me.VSEclass.Location = New System.Drawing.Point(14, 5)
        Me.VSEclass.Name = "VSEclass"
        Me.VSEclass.Size = New System.Drawing.Size(241, 251)
        Me.VSEclass.TabIndex = 1
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Pixel)
        Me.Label4.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label4.Location = New System.Drawing.Point(5, 147)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(100, 15)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "Class Description"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Pixel)
        Me.Label3.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label3.Location = New System.Drawing.Point(3, 3)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(136, 15)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Current Customer Class"
        '
        'txtclass
        '
        Me.txtclass.AcceptsReturn = True
        Me.txtclass.BackColor = System.Drawing.SystemColors.Window
        Me.txtclass.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtclass.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtclass.Enabled = False
        Me.txtclass.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtclass.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtclass.Location = New System.Drawing.Point(8, 172)
        Me.txtclass.MaxLength = 20
        Me.txtclass.Name = "txtclass"
        Me.txtclass.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtclass.Size = New System.Drawing.Size(220, 22)
        Me.txtclass.TabIndex = 2
        Me.txtclass.Tag = "Class Description"
        '
        'cmdDeleteClass
        '
        Me.cmdDeleteClass.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
        Me.cmdDeleteClass.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdDeleteClass.FlatAppearance.BorderSize = 0
        Me.cmdDeleteClass.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me.cmdDeleteClass.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdDeleteClass.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.cmdDeleteClass.ForeColor = System.Drawing.Color.White
        Me.cmdDeleteClass.Location = New System.Drawing.Point(162, 208)
        Me.cmdDeleteClass.Name = "cmdDeleteClass"
        Me.cmdDeleteClass.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdDeleteClass.Size = New System.Drawing.Size(68, 32)
        Me.cmdDeleteClass.TabIndex = 5
        Me.cmdDeleteClass.Tag = "#c88#"
        Me.cmdDeleteClass.Text = "&Delete"
        Me.cmdDeleteClass.UseVisualStyleBackColor = False
        '
        'cmdEditClass
        '
        Me.cmdEditClass.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
        Me.cmdEditClass.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdEditClass.FlatAppearance.BorderSize = 0
        Me.cmdEditClass.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me.cmdEditClass.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdEditClass.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.cmdEditClass.ForeColor = System.Drawing.Color.White
        Me.cmdEditClass.Location = New System.Drawing.Point(85, 208)
        Me.cmdEditClass.Name = "cmdEditClass"
        Me.cmdEditClass.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdEditClass.Size = New System.Drawing.Size(68, 32)
        Me.cmdEditClass.TabIndex = 4
        Me.cmdEditClass.Tag = "#c89#"
        Me.cmdEditClass.Text = "&Edit"
        Me.cmdEditClass.UseVisualStyleBackColor = False
        '
        'cmdAddClass
        '
        Me.cmdAddClass.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
        Me.cmdAddClass.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdAddClass.FlatAppearance.BorderSize = 0
        Me.cmdAddClass.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me.cmdAddClass.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdAddClass.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.cmdAddClass.ForeColor = System.Drawing.Color.White
        Me.cmdAddClass.Location = New System.Drawing.Point(8, 208)
        Me.cmdAddClass.Name = "cmdAddClass"
        Me.cmdAddClass.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdAddClass.Size = New System.Drawing.Size(68, 32)
        Me.cmdAddClass.TabIndex = 3
        Me.cmdAddClass.Tag = "#c90#"
        Me.cmdAddClass.Text = "&Add"
        Me.cmdAddClass.UseVisualStyleBackColor = False
        '
        'lstclass
        '
        Me.lstclass.BackColor = System.Drawing.SystemColors.Window
        Me.lstclass.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lstclass.Cursor = System.Windows.Forms.Cursors.Default
        Me.lstclass.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstclass.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lstclass.IntegralHeight = False
        Me.lstclass.ItemHeight = 14
        Me.lstclass.Location = New System.Drawing.Point(8, 31)
        Me.lstclass.Name = "lstclass"
        Me.lstclass.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lstclass.Size = New System.Drawing.Size(222, 108)
        Me.lstclass.Sorted = True
        Me.lstclass.TabIndex = 1
        '
        'VSEcaption
        '
        Me.VSEcaption.BackColor = System.Drawing.Color.Transparent
        Me.VSEcaption.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.VSEcaption.Controls.Add(Me.Label11)
        Me.VSEcaption.Controls.Add(Me.Label10)
        Me.VSEcaption.Controls.Add(Me.Label9)
        Me.VSEcaption.Controls.Add(Me.txtfield1)
        Me.VSEcaption.Controls.Add(Me.txtfield2)
        Me.VSEcaption.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.VSEcaption.ForeColor = System.Drawing.SystemColors.WindowText
        Me.VSEcaption.Location = New System.Drawing.Point(14, 338)
        Me.VSEcaption.Name = "VSEcaption"
        Me.VSEcaption.Size = New System.Drawing.Size(241, 92)
        Me.VSEcaption.TabIndex = 3
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.BackColor = System.Drawing.Color.Transparent
        Me.Label11.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.Label11.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label11.Location = New System.Drawing.Point(33, 61)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(41, 15)
        Me.Label11.TabIndex = 0
        Me.Label11.Text = "Field 2"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        Me.Label10.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.Label10.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label10.Location = New System.Drawing.Point(33, 29)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(41, 15)
        Me.Label10.TabIndex = 0
        Me.Label10.Text = "Field 1"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Pixel)
        Me.Label9.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label9.Location = New System.Drawing.Point(3, 2)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(155, 15)
        Me.Label9.TabIndex = 0
        Me.Label9.Text = "User Defined Field Caption"
        '
        'txtfield1
        '
        Me.txtfield1.AcceptsReturn = True
        Me.txtfield1.BackColor = System.Drawing.SystemColors.Window
        Me.txtfield1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtfield1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtfield1.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtfield1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtfield1.Location = New System.Drawing.Point(83, 29)
        Me.txtfield1.MaxLength = 20
        Me.txtfield1.Name = "txtfield1"
        Me.txtfield1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtfield1.Size = New System.Drawing.Size(150, 22)
        Me.txtfield1.TabIndex = 21
        Me.txtfield1.Tag = "Field1"
        Me.txtfield1.Text = "abcdefghijklmnopqrst"
        '
        'txtfield2
        '
        Me.txtfield2.AcceptsReturn = True
        Me.txtfield2.BackColor = System.Drawing.SystemColors.Window
        Me.txtfield2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtfield2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtfield2.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtfield2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtfield2.Location = New System.Drawing.Point(83, 59)
        Me.txtfield2.MaxLength = 20
        Me.txtfield2.Name = "txtfield2"
        Me.txtfield2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtfield2.Size = New System.Drawing.Size(150, 22)
        Me.txtfield2.TabIndex = 22
        Me.txtfield2.Tag = "Field2"
        Me.txtfield2.Text = "abcdefghijklmnopqrst"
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
        Me.cmdok.Location = New System.Drawing.Point(311, 426)
        Me.cmdok.Name = "cmdok"
        Me.cmdok.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdok.Size = New System.Drawing.Size(68, 35)
        Me.cmdok.TabIndex = 25
        Me.cmdok.Tag = "#c76#"
        Me.cmdok.Text = "&OK"
        Me.cmdok.UseVisualStyleBackColor = False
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
        Me.cmdcancel.Location = New System.Drawing.Point(399, 426)
        Me.cmdcancel.Name = "cmdcancel"
        Me.cmdcancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdcancel.Size = New System.Drawing.Size(68, 35)
        Me.cmdcancel.TabIndex = 26
        Me.cmdcancel.Tag = "#c77#"
        Me.cmdcancel.Text = "&Cancel"
        Me.cmdcancel.UseVisualStyleBackColor = False
        '
        'VSERedialer
        '
        Me.VSERedialer.BackColor = System.Drawing.Color.Transparent
        Me.VSERedialer.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.VSERedialer.Controls.Add(Me.Label8)
        Me.VSERedialer.Controls.Add(Me.Label7)
        Me.VSERedialer.Controls.Add(Me.Label6)
        Me.VSERedialer.Controls.Add(Me.TxtLongDistCarrier)
        Me.VSERedialer.Controls.Add(Me.TxtLongDistAccess)
        Me.VSERedialer.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.VSERedialer.ForeColor = System.Drawing.SystemColors.WindowText
        Me.VSERedialer.Location = New System.Drawing.Point(264, 294)
        Me.VSERedialer.Name = "VSERedialer"
        Me.VSERedialer.Size = New System.Drawing.Size(224, 99)
        Me.VSERedialer.TabIndex = 6
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.Label8.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label8.Location = New System.Drawing.Point(24, 66)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(120, 15)
        Me.Label8.TabIndex = 0
        Me.Label8.Text = "Long Distance Carrier"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.Label7.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label7.Location = New System.Drawing.Point(24, 36)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(121, 15)
        Me.Label7.TabIndex = 0
        Me.Label7.Text = "Long Distance Access"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Pixel)
        Me.Label6.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label6.Location = New System.Drawing.Point(5, 5)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(89, 15)
        Me.Label6.TabIndex = 0
        Me.Label6.Text = "Redialer Codes"
        '
        'TxtLongDistCarrier
        '
        Me.TxtLongDistCarrier.AcceptsReturn = True
        Me.TxtLongDistCarrier.BackColor = System.Drawing.SystemColors.Window
        Me.TxtLongDistCarrier.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtLongDistCarrier.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtLongDistCarrier.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtLongDistCarrier.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtLongDistCarrier.Location = New System.Drawing.Point(160, 62)
        Me.TxtLongDistCarrier.MaxLength = 4
        Me.TxtLongDistCarrier.Name = "TxtLongDistCarrier"
        Me.TxtLongDistCarrier.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtLongDistCarrier.Size = New System.Drawing.Size(42, 22)
        Me.TxtLongDistCarrier.TabIndex = 24
        Me.TxtLongDistCarrier.Tag = "Long Distance Carrier"
        Me.TxtLongDistCarrier.Text = "ldcc"
        '
        'TxtLongDistAccess
        '
        Me.TxtLongDistAccess.AcceptsReturn = True
        Me.TxtLongDistAccess.BackColor = System.Drawing.SystemColors.Window
        Me.TxtLongDistAccess.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtLongDistAccess.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtLongDistAccess.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtLongDistAccess.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtLongDistAccess.Location = New System.Drawing.Point(160, 28)
        Me.TxtLongDistAccess.MaxLength = 4
        Me.TxtLongDistAccess.Name = "TxtLongDistAccess"
        Me.TxtLongDistAccess.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtLongDistAccess.Size = New System.Drawing.Size(42, 22)
        Me.TxtLongDistAccess.TabIndex = 23
        Me.TxtLongDistAccess.Tag = "Long Distance Access"
        Me.TxtLongDistAccess.Text = "ldac"
        '
        'lblCSID_note
        '
        Me.lblCSID_note.BackColor = System.Drawing.Color.Transparent
        Me.lblCSID_note.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCSID_note.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.lblCSID_note.ForeColor = System.Drawing.Color.Red
        Me.lblCSID_note.Location = New System.Drawing.Point(269, 396)
        Me.lblCSID_note.Name = "lblCSID_note"
        Me.lblCSID_note.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCSID_note.Size = New System.Drawing.Size(297, 25)
        Me.lblCSID_note.TabIndex = 0
        Me.lblCSID_note.Tag = "#c93#"
        Me.lblCSID_note.Text = "Note: FBII and Vartec use the first 6 digits of the CSID."
        '
        'vseCSID
        '
        Me.vseCSID.BackColor = System.Drawing.Color.Transparent
        Me.vseCSID.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.vseCSID.Controls.Add(Me.chkCSID)
        Me.vseCSID.Controls.Add(Me.VseCorpCSID)
        Me.vseCSID.Controls.Add(Me.Label12)
        Me.vseCSID.Controls.Add(Me.Label2)
        Me.vseCSID.Controls.Add(Me.Label1)
        Me.vseCSID.Controls.Add(Me.lstCSID)
        Me.vseCSID.Controls.Add(Me.txtcsid)
        Me.vseCSID.Controls.Add(Me.txtCSIDn)
        Me.vseCSID.Controls.Add(Me.lblCSID_asterisk)
        Me.vseCSID.Controls.Add(Me._cmdAddCSID_0)
        Me.vseCSID.Controls.Add(Me._cmdAddCSID_1)
        Me.vseCSID.Controls.Add(Me._cmdAddCSID_2)
        Me.vseCSID.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.vseCSID.ForeColor = System.Drawing.SystemColors.WindowText
        Me.vseCSID.Location = New System.Drawing.Point(264, 8)
        Me.vseCSID.Name = "vseCSID"
        Me.vseCSID.Size = New System.Drawing.Size(579, 280)
        Me.vseCSID.TabIndex = 4
        '
        'chkCSID
        '
        Me.chkCSID.AutoSize = True
        Me.chkCSID.BackColor = System.Drawing.Color.Transparent
        Me.chkCSID.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.chkCSID.ForeColor = System.Drawing.SystemColors.WindowText
        Me.chkCSID.Location = New System.Drawing.Point(10, 77)
        Me.chkCSID.Name = "chkCSID"
        Me.chkCSID.Size = New System.Drawing.Size(173, 19)
        Me.chkCSID.TabIndex = 7
        Me.chkCSID.Text = "&Write CSID on Download All"
        Me.chkCSID.UseVisualStyleBackColor = False
        '
        'VseCorpCSID
        '
        Me.VseCorpCSID.BackColor = System.Drawing.Color.Transparent
        Me.VseCorpCSID.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.VseCorpCSID.Controls.Add(Me.Label13)
        Me.VseCorpCSID.Controls.Add(Me.cmdLoadDef)
        Me.VseCorpCSID.Controls.Add(Me._cmdAddCSID_5)
        Me.VseCorpCSID.Controls.Add(Me._cmdAddCSID_4)
        Me.VseCorpCSID.Controls.Add(Me.txtCorpCSIDn)
        Me.VseCorpCSID.Controls.Add(Me._cmdAddCSID_3)
        Me.VseCorpCSID.Controls.Add(Me.lstCorpCSID)
        Me.VseCorpCSID.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.VseCorpCSID.ForeColor = System.Drawing.SystemColors.WindowText
        Me.VseCorpCSID.Location = New System.Drawing.Point(261, 3)
        Me.VseCorpCSID.Name = "VseCorpCSID"
        Me.VseCorpCSID.Size = New System.Drawing.Size(307, 268)
        Me.VseCorpCSID.TabIndex = 5
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.BackColor = System.Drawing.Color.Transparent
        Me.Label13.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Pixel)
        Me.Label13.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label13.Location = New System.Drawing.Point(12, 8)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(154, 15)
        Me.Label13.TabIndex = 0
        Me.Label13.Text = "Corporate Alternate CSIDs"
        '
        'cmdLoadDef
        '
        Me.cmdLoadDef.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
        Me.cmdLoadDef.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdLoadDef.FlatAppearance.BorderSize = 0
        Me.cmdLoadDef.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me.cmdLoadDef.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdLoadDef.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.cmdLoadDef.ForeColor = System.Drawing.Color.White
        Me.cmdLoadDef.Location = New System.Drawing.Point(43, 35)
        Me.cmdLoadDef.Name = "cmdLoadDef"
        Me.cmdLoadDef.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdLoadDef.Size = New System.Drawing.Size(153, 27)
        Me.cmdLoadDef.TabIndex = 13
        Me.cmdLoadDef.Text = "Load Default CSID's"
        Me.cmdLoadDef.UseVisualStyleBackColor = False
        '
        '_cmdAddCSID_5
        '
        Me._cmdAddCSID_5.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
        Me._cmdAddCSID_5.Cursor = System.Windows.Forms.Cursors.Default
        Me._cmdAddCSID_5.FlatAppearance.BorderSize = 0
        Me._cmdAddCSID_5.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me._cmdAddCSID_5.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me._cmdAddCSID_5.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me._cmdAddCSID_5.ForeColor = System.Drawing.Color.White
        Me._cmdAddCSID_5.Location = New System.Drawing.Point(217, 218)
        Me._cmdAddCSID_5.Name = "_cmdAddCSID_5"
        Me._cmdAddCSID_5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cmdAddCSID_5.Size = New System.Drawing.Size(68, 32)
        Me._cmdAddCSID_5.TabIndex = 18
        Me._cmdAddCSID_5.Text = "Del"
        Me._cmdAddCSID_5.UseVisualStyleBackColor = False
        '
        '_cmdAddCSID_4
        '
        Me._cmdAddCSID_4.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
        Me._cmdAddCSID_4.Cursor = System.Windows.Forms.Cursors.Default
        Me._cmdAddCSID_4.FlatAppearance.BorderSize = 0
        Me._cmdAddCSID_4.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me._cmdAddCSID_4.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me._cmdAddCSID_4.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me._cmdAddCSID_4.ForeColor = System.Drawing.Color.White
        Me._cmdAddCSID_4.Location = New System.Drawing.Point(128, 218)
        Me._cmdAddCSID_4.Name = "_cmdAddCSID_4"
        Me._cmdAddCSID_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cmdAddCSID_4.Size = New System.Drawing.Size(68, 32)
        Me._cmdAddCSID_4.TabIndex = 17
        Me._cmdAddCSID_4.Text = "Edit"
        Me._cmdAddCSID_4.UseVisualStyleBackColor = False
        '
        'txtCorpCSIDn
        '
        Me.txtCorpCSIDn.AcceptsReturn = True
        Me.txtCorpCSIDn.BackColor = System.Drawing.SystemColors.Window
        Me.txtCorpCSIDn.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtCorpCSIDn.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtCorpCSIDn.Enabled = False
        Me.txtCorpCSIDn.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCorpCSIDn.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtCorpCSIDn.Location = New System.Drawing.Point(59, 166)
        Me.txtCorpCSIDn.MaxLength = 8
        Me.txtCorpCSIDn.Name = "txtCorpCSIDn"
        Me.txtCorpCSIDn.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtCorpCSIDn.Size = New System.Drawing.Size(102, 22)
        Me.txtCorpCSIDn.TabIndex = 16
        Me.txtCorpCSIDn.Text = "28C41A19"
        '
        '_cmdAddCSID_3
        '
        Me._cmdAddCSID_3.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
        Me._cmdAddCSID_3.Cursor = System.Windows.Forms.Cursors.Default
        Me._cmdAddCSID_3.FlatAppearance.BorderSize = 0
        Me._cmdAddCSID_3.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me._cmdAddCSID_3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me._cmdAddCSID_3.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me._cmdAddCSID_3.ForeColor = System.Drawing.Color.White
        Me._cmdAddCSID_3.Location = New System.Drawing.Point(34, 218)
        Me._cmdAddCSID_3.Name = "_cmdAddCSID_3"
        Me._cmdAddCSID_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cmdAddCSID_3.Size = New System.Drawing.Size(68, 32)
        Me._cmdAddCSID_3.TabIndex = 15
        Me._cmdAddCSID_3.Text = "Add"
        Me._cmdAddCSID_3.UseVisualStyleBackColor = False
        '
        'lstCorpCSID
        '
        Me.lstCorpCSID.BackColor = System.Drawing.SystemColors.Window
        Me.lstCorpCSID.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lstCorpCSID.Cursor = System.Windows.Forms.Cursors.Default
        Me.lstCorpCSID.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstCorpCSID.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lstCorpCSID.IntegralHeight = False
        Me.lstCorpCSID.ItemHeight = 14
        Me.lstCorpCSID.Location = New System.Drawing.Point(59, 78)
        Me.lstCorpCSID.Name = "lstCorpCSID"
        Me.lstCorpCSID.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lstCorpCSID.Size = New System.Drawing.Size(103, 82)
        Me.lstCorpCSID.TabIndex = 14
        Me.lstCorpCSID.Tag = "Alternate CSIDs"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.BackColor = System.Drawing.Color.Transparent
        Me.Label12.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Pixel)
        Me.Label12.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label12.Location = New System.Drawing.Point(3, 2)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(39, 15)
        Me.Label12.TabIndex = 0
        Me.Label12.Text = "CSIDs"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Pixel)
        Me.Label2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label2.Location = New System.Drawing.Point(17, 99)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(95, 15)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Alternate CSIDs"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Pixel)
        Me.Label1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label1.Location = New System.Drawing.Point(17, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(77, 15)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Station CSID"
        '
        'lstCSID
        '
        Me.lstCSID.BackColor = System.Drawing.SystemColors.Window
        Me.lstCSID.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lstCSID.Cursor = System.Windows.Forms.Cursors.Default
        Me.lstCSID.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstCSID.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lstCSID.IntegralHeight = False
        Me.lstCSID.ItemHeight = 14
        Me.lstCSID.Location = New System.Drawing.Point(19, 123)
        Me.lstCSID.Name = "lstCSID"
        Me.lstCSID.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lstCSID.Size = New System.Drawing.Size(103, 59)
        Me.lstCSID.TabIndex = 10
        Me.lstCSID.Tag = "Alternate CSIDs"
        '
        'txtcsid
        '
        Me.txtcsid.AcceptsReturn = True
        Me.txtcsid.BackColor = System.Drawing.SystemColors.Window
        Me.txtcsid.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtcsid.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtcsid.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtcsid.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtcsid.Location = New System.Drawing.Point(20, 45)
        Me.txtcsid.MaxLength = 8
        Me.txtcsid.Name = "txtcsid"
        Me.txtcsid.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtcsid.Size = New System.Drawing.Size(102, 22)
        Me.txtcsid.TabIndex = 6
        Me.txtcsid.Tag = "Station CSID"
        '
        'txtCSIDn
        '
        Me.txtCSIDn.AcceptsReturn = True
        Me.txtCSIDn.BackColor = System.Drawing.SystemColors.Window
        Me.txtCSIDn.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtCSIDn.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtCSIDn.Enabled = False
        Me.txtCSIDn.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCSIDn.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtCSIDn.Location = New System.Drawing.Point(20, 188)
        Me.txtCSIDn.MaxLength = 8
        Me.txtCSIDn.Name = "txtCSIDn"
        Me.txtCSIDn.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtCSIDn.Size = New System.Drawing.Size(102, 22)
        Me.txtCSIDn.TabIndex = 9
        '
        'lblCSID_asterisk
        '
        Me.lblCSID_asterisk.BackColor = System.Drawing.Color.Transparent
        Me.lblCSID_asterisk.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCSID_asterisk.Font = New System.Drawing.Font("Segoe UI", 15.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Pixel)
        Me.lblCSID_asterisk.ForeColor = System.Drawing.Color.Red
        Me.lblCSID_asterisk.Location = New System.Drawing.Point(89, 25)
        Me.lblCSID_asterisk.Name = "lblCSID_asterisk"
        Me.lblCSID_asterisk.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCSID_asterisk.Size = New System.Drawing.Size(21, 14)
        Me.lblCSID_asterisk.TabIndex = 0
        Me.lblCSID_asterisk.Tag = "#c86#"
        Me.lblCSID_asterisk.Text = "*"
        '
        '_cmdAddCSID_0
        '
        Me._cmdAddCSID_0.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
        Me._cmdAddCSID_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._cmdAddCSID_0.FlatAppearance.BorderSize = 0
        Me._cmdAddCSID_0.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me._cmdAddCSID_0.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me._cmdAddCSID_0.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me._cmdAddCSID_0.ForeColor = System.Drawing.Color.White
        Me._cmdAddCSID_0.Location = New System.Drawing.Point(10, 226)
        Me._cmdAddCSID_0.Name = "_cmdAddCSID_0"
        Me._cmdAddCSID_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cmdAddCSID_0.Size = New System.Drawing.Size(68, 32)
        Me._cmdAddCSID_0.TabIndex = 8
        Me._cmdAddCSID_0.Text = "Add"
        Me._cmdAddCSID_0.UseVisualStyleBackColor = False
        '
        '_cmdAddCSID_1
        '
        Me._cmdAddCSID_1.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
        Me._cmdAddCSID_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._cmdAddCSID_1.FlatAppearance.BorderSize = 0
        Me._cmdAddCSID_1.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me._cmdAddCSID_1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me._cmdAddCSID_1.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me._cmdAddCSID_1.ForeColor = System.Drawing.Color.White
        Me._cmdAddCSID_1.Location = New System.Drawing.Point(92, 226)
        Me._cmdAddCSID_1.Name = "_cmdAddCSID_1"
        Me._cmdAddCSID_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cmdAddCSID_1.Size = New System.Drawing.Size(68, 32)
        Me._cmdAddCSID_1.TabIndex = 11
        Me._cmdAddCSID_1.Text = "Edit"
        Me._cmdAddCSID_1.UseVisualStyleBackColor = False
        '
        '_cmdAddCSID_2
        '
        Me._cmdAddCSID_2.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
        Me._cmdAddCSID_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._cmdAddCSID_2.FlatAppearance.BorderSize = 0
        Me._cmdAddCSID_2.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me._cmdAddCSID_2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me._cmdAddCSID_2.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me._cmdAddCSID_2.ForeColor = System.Drawing.Color.White
        Me._cmdAddCSID_2.Location = New System.Drawing.Point(175, 226)
        Me._cmdAddCSID_2.Name = "_cmdAddCSID_2"
        Me._cmdAddCSID_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cmdAddCSID_2.Size = New System.Drawing.Size(68, 32)
        Me._cmdAddCSID_2.TabIndex = 12
        Me._cmdAddCSID_2.Text = "Delete"
        Me._cmdAddCSID_2.UseVisualStyleBackColor = False
        '
        'frmStation
        '
        Me.AcceptButton = Me.cmdok
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.CancelButton = Me.cmdcancel
        Me.ClientSize = New System.Drawing.Size(847, 484)
        Me.Controls.Add(Me.vseForm)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.ForeColor = System.Drawing.SystemColors.WindowText
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Location = New System.Drawing.Point(137, 109)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmStation"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Tag = "#c74#"
        Me.Text = "Station Data"
        Me.vseForm.ResumeLayout(False)
        Me.PanelCust.ResumeLayout(False)
        Me.vseUnattended.ResumeLayout(False)
        Me.vseUnattended.PerformLayout()
        Me.VSEclass.ResumeLayout(False)
        Me.VSEclass.PerformLayout()
        Me.VSEcaption.ResumeLayout(False)
        Me.VSEcaption.PerformLayout()
        Me.VSERedialer.ResumeLayout(False)
        Me.VSERedialer.PerformLayout()
        Me.vseCSID.ResumeLayout(False)
        Me.vseCSID.PerformLayout()
        Me.VseCorpCSID.ResumeLayout(False)
        Me.VseCorpCSID.PerformLayout()
        Me.ResumeLayout(False)

	End Sub
#End Region 
End Class
