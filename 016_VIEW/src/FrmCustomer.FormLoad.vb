' Prepares the customer and unattended-jobs viewer when it loads, then runs the first search. It
' localizes captions and tooltips and wires context help from an XML file. It adjusts the layout
' for template or normal mode and loads the security and preference recordsets. It then identifies
' the signed-on user, fills the status and sort combos, and passes the saved preference values to
' do_sql. Error 27006 jumps to the continuation label, so the view setup and the search still run.
' Any other error shows a message and ends the load.
Imports PTDBDLL
Imports CompassErrorsDNET
Imports DBPanelServerDNET
Imports SystemUtilityDNET
Imports PanelsListBox
Partial Public Class FrmCustomer
    Inherits System.Windows.Forms.Form

	Private Sub FrmCustomer_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		Dim c, strStatusCode As String
		Dim rst As ADODB.Recordset
		Dim pRelease As FIXEDDBCACHELib.ProductRelease
		Dim sstr As String
		Dim y_Renamed As Short
		Dim strTemp As String
		Dim strValue As String
		Dim rootnode As Xml.XmlNode
		Dim x As Integer
		Dim lngStmt As Integer
		Dim intAreaCode As Short
		
		Dim HelpId, strHelpPath As String
		
		' From here on, every runtime error goes to the handler at the end. Error 27006 resumes at
		' the continue label and skips the user and preference setup in between. Any other error
		' shows the number and text, resets the cursor and exits.
		On Error GoTo FrmCustomer_Load_Error
		
		' Runs before LoadInitStrings and before every I18N lookup below.
		Call SetI8NModule("Shell32", "Viewer")
		Call LoadInitStrings(Me, False)
	
		Call HelpViewer_Initialize()
		Call GenerateHelpIds(Me, 0)
		Call SubClassingControlsKeyDown(Me)

		'set the format to match the current system settings
		
		strTemp = GetCurrentSystemFormat
		' Both date pickers get the same system-derived format, so start and end dates display
		' alike.
		_CSDate_0.CustomFormat = strTemp
		_CSDate_1.CustomFormat = strTemp
		
		' Each I18N call passes a key, numeric or string, together with the English fallback text.
		GroupBox1.Text = I18N(253, "panel")
		GroupBox2.Text = I18N(254, "Customer")
		GroupBox3.Text = I18N(255, "Unattended")
		GroupBox4.Text = I18N(256, "Search")
		
		ToolTip1.SetToolTip(cmbBatchStatus, I18N("Frmcustomer1.cmbBatchStatus.Tooltip", "Select the Job Status to search for."))
		ToolTip1.SetToolTip(cmbsort, I18N("Frmcustomer1.cmbsort.Tooltip", "Select criteria to sort by."))
		ToolTip1.SetToolTip(txtrcvr, I18N("Frmcustomer1.txtrcvr.Tooltip", "Enter upto six characters to search for Receiver group."))
		ToolTip1.SetToolTip(txtbegin, I18N("Frmcustomer1.txtbegin.Tooltip", "Enter the start of an Acct # to search for."))
		ToolTip1.SetToolTip(_CSDate_1, I18N("Frmcustomer1._CSDate_1.Tooltip", "Enter a start date to view selected job status accounts"))
		ToolTip1.SetToolTip(_CSDate_0, I18N("Frmcustomer1._CSDate_0.Tooltip", "Enter a end date to view selected job status accounts"))
		ToolTip1.SetToolTip(cmdDateDefaults, I18N("Frmcustomer1.cmdDateDefaults.Tooltip", "Puts start and end date back to default dates"))
		ToolTip1.SetToolTip(chkAllRevisions, I18N("Frmcustomer1.chkAllRevisions.Tooltip", "Check to include all revisions in search criteria"))
		ToolTip1.SetToolTip(txtPageNumber, I18N("Frmcustomer1.txtPageNumber.Tooltip", "Enter a valid page number."))
		ToolTip1.SetToolTip(_cmdPrevPage_4, I18N("Frmcustomer1._cmdPrevPage_4.Tooltip", "Click on this button to see the results of page number entered."))
		ToolTip1.SetToolTip(_cmdPrevPage_0, I18N("Frmcustomer1._cmdPrevPage_0.Tooltip", "Clicking on this button will take you to the First page of records."))
		ToolTip1.SetToolTip(_cmdPrevPage_1, I18N("Frmcustomer1._cmdPrevPage_1.Tooltip", "Clicking on this button will take you to the Previous page of records."))
		ToolTip1.SetToolTip(_cmdPrevPage_2, I18N("Frmcustomer1._cmdPrevPage_2.Tooltip", "Clicking on this button will take you to the Next page of records."))
		ToolTip1.SetToolTip(_cmdPrevPage_3, I18N("Frmcustomer1._cmdPrevPage_3.Tooltip", "Clicking on this button will take you to the Last page of records."))
		ToolTip1.SetToolTip(btndefaultTG, I18N("Frmcustomer1.btndefaultTG.Tooltip", "Puts grid back to default display."))
		ToolTip1.SetToolTip(tg_customer, I18N("Frmcustomer1.tg_customer.Tooltip", "Select a customer. Right click to gets the Panel options and Customer options."))
		ToolTip1.SetToolTip(CmdCopy, I18N("Frmcustomer1.CmdCopy.Tooltip", "Select to view Commands/Activity Log."))
		ToolTip1.SetToolTip(btnSchedule, I18N("Frmcustomer1.btnSchedule.Tooltip", "Brings up Scheduling Screen."))
		ToolTip1.SetToolTip(btndetail, I18N("Frmcustomer1.btndetail.Tooltip", "Select to view customer information."))
		ToolTip1.SetToolTip(btndelete, I18N("Frmcustomer1.btndelete.Tooltip", "Select to delete current customer information."))
		ToolTip1.SetToolTip(BtnGenRpt, I18N("Frmcustomer1.BtnGenRpt.Tooltip", "Generates the report based on the search criteria. Please click the search button before proceeding with generating the report."))
		ToolTip1.SetToolTip(cmdExit, I18N("Frmcustomer1.cmdExit.Tooltip", "Select to close Unattended Jobs/Viewer form."))
		ToolTip1.SetToolTip(_cmdrefresh_0, I18N("Frmcustomer1._cmdrefresh_0.Tooltip", "Begins search using Receiver group and Acct # criteria."))
		ToolTip1.SetToolTip(_cmdrefresh_1, I18N("Frmcustomer1._cmdrefresh_1.Tooltip", "Display all valid customers."))
		
		Dim ini As New clsIniFile
		
		' The help folder comes from the helpfileinfo section of the ini file, with c:\compass
		' passed as the default.
		strHelpPath = ini.ini_get("helpfileinfo", "helpfilepath", "c:\compass")
		
		HelpProvider1.HelpNamespace = strHelpPath & "\Compass20Help.chm"
		
		' If this file cannot be loaded, Load throws and the Case Else handler ends the form load
		' before any data is read.
		xmlDoc.Load(strHelpPath & "\compass2Help_view.xml")
		
		' The XPath picks the ParentForm element whose Name attribute equals this form's Name.
		' With no match, rootnode stays Nothing and all help wiring is skipped.
		rootnode = xmlDoc.SelectSingleNode("Compass2Help/ParentForm[@Name='" & Me.Name & "']")
		
		If rootnode Is Nothing Then
		Else
			'Get HelpTopicID 
			
			HelpId = If(rootnode.Attributes("HelpTopicID") Is Nothing, Nothing, rootnode.Attributes("HelpTopicID").Value)
			
			If HelpId Is Nothing Then
			Else
				Me.HelpProvider1.SetHelpKeyword(CType(Me, System.Windows.Forms.Control), HelpId)
				Me.HelpProvider1.SetHelpNavigator(CType(Me, System.Windows.Forms.Control), System.Windows.Forms.HelpNavigator.TopicId)
			End If
			
			ApplyHelpID(rootnode, Me)
		End If
		
		' Template mode moves two panels and replaces the localized GroupBox3 caption set above.
		' The search controls made visible in the other branch keep their designer visibility
		' here.
		If g_IsTemplateID Then
			Me.Text = " Unattended Template Jobs"
			Panel113.Location = New System.Drawing.Point(176, 19)
			Panel12.Location = New System.Drawing.Point(26, 37)
			GroupBox3.Text = "Date Search criteria"
		Else
			cmbBatchStatus.Visible = True
			lblBatchStatus.Visible = True
			VsePanel.Visible = True
			GroupBox2.Visible = True
			PanelSortby.Visible = True
			txtLastCommunication.Visible = True
		End If
		
		' Each item carries a numeric item-data code, and the codes do not follow list order.
		' Index 0 is Unsolicited (16) and index 1 is All Scheduled Jobs (12), which is the default
		' picked near the end when nothing is selected.
		cmbBatchStatus.Items.Clear()
		'now add the unattended crap.  these have to be done programatically
		'because they have strange identifers.
		
		cmbBatchStatus.Items.Add(New Microsoft.VisualBasic.Compatibility.VB6.ListBoxItem(I18N(138, "Unsolicited"), 16))
		cmbBatchStatus.Items.Add(New Microsoft.VisualBasic.Compatibility.VB6.ListBoxItem(I18N(139, "All Scheduled Jobs"), 12))
		cmbBatchStatus.Items.Add(New Microsoft.VisualBasic.Compatibility.VB6.ListBoxItem(I18N(140, "Scheduled Jobs - Dialup"), 17))
		cmbBatchStatus.Items.Add(New Microsoft.VisualBasic.Compatibility.VB6.ListBoxItem(I18N(141, "Scheduled Jobs - TCPIP"), 18))
		cmbBatchStatus.Items.Add(New Microsoft.VisualBasic.Compatibility.VB6.ListBoxItem(I18N(142, "Pending Jobs"), 15))
		cmbBatchStatus.Items.Add(New Microsoft.VisualBasic.Compatibility.VB6.ListBoxItem(I18N(143, "Finished"), 3))
		cmbBatchStatus.Items.Add(New Microsoft.VisualBasic.Compatibility.VB6.ListBoxItem(I18N(144, "Expired/Failed"), 4))
        ' The active-companies string is cached in a global and queried only while it is empty.
        If g_strActiveCompanies = vbNullString Then g_strActiveCompanies = get_DBActiveCompaniesNOParents()

        ' The flag is only ever set to True here and never cleared.
        If is_company_active(105, g_strActiveCompanies) Then
            bCysavexGeneric = True
        End If

        strStatusCode = "SELECT * FROM user_security_options"
		rstUserSecurityOptions = GetDownloadRecords(strStatusCode)

        ' Both recordsets are required. If either query returns Nothing, the load ends quietly
        ' with no search and no error message.
        If rstUserSecurityOptions Is Nothing Then
            Exit Sub
        End If

        strStatusCode = "SELECT * FROM User_Preferences"
		rstUserPreference = GetDownloadRecords(strStatusCode)

        If rstUserPreference Is Nothing Then
            Exit Sub
        End If

		blnFlagDel = False
		
		Access_Setup(mdbpath)
		PanelInformation()
		
		_optView_0.Visible = False
		_optView_2.Visible = False
		' The U command-line value becomes signon_id and is used for the security check, the name
		' lookup and every preference read below.
		user_id = command_Line_Get("U", 0)
		
		Call CheckValidUser(user_id)
		
		signon_id = user_id
		
		Call get_security_access()
		
		strStatusCode = "select name from users where user_id =" & signon_id
		
		rst = GetDownloadRecords(strStatusCode)
		
		If Not rst Is Nothing Then
			' The name is taken from the first field of the recordset's current row.
			signon_name = rst.Fields(0).Value
			rst = Nothing
		End If
		
		gSchedule = 0
		vseFirst1024.Text = ""
		' The wait cursor and loading_form stay in effect while the combos are filled. Both are
		' reset before SetDefaultDate runs.
		Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
		loading_form = True
		frmMDI.mnuOption.Enabled = True
		frmMDI.mnuOption.Visible = True
		'//checks to see if BRARANIX should be able to generate a report depending on the geography.  for now
		'they only want this for the US
		pRelease = New FIXEDDBCACHELib.ProductRelease
		' The code reads intAreaCode back after the call. Only the value 1 shows the report
		' button; any other value, including the initial 0, hides it.
		If Not pRelease Is Nothing Then
			intAreaCode = 0
			Call pRelease.IsCurrentRelease("BRARANIX", intAreaCode)
			If intAreaCode = 1 Then
				BtnGenRpt.Visible = True
			Else
				BtnGenRpt.Visible = False
			End If
			pRelease = Nothing
		End If
		
		gCustomer1DataControl = False
		
		sstr = get_user_preference(5, signon_id)
		
		' The string is converted to Boolean and then replaced with "-1" or "0". For example,
		' "True" becomes "-1" and the menu item ends up checked. A value that cannot convert
		' raises an error and goes to the handler.
		If sstr Then
			sstr = -1
		Else
			sstr = 0
		End If
		
		If Len(sstr) > 0 Then
			If IsNumeric(sstr) Then
				If CShort(sstr) = -1 Then
					frmMDI.mnuoptionsave.Checked = True
				Else
					frmMDI.mnuoptionsave.Checked = False
				End If
			Else
				frmMDI.mnuoptionsave.Checked = False
			End If
		Else
			frmMDI.mnuoptionsave.Checked = False
		End If
		
		' Preferences 1, 2 and 4 are read only when saved options are on. Otherwise c and strValue
		' stay unset when they are passed to do_sql.
		If frmMDI.mnuoptionsave.Checked Then
			
			sstr = get_user_preference(1, signon_id)
			
			If Len(sstr) > 0 Then
				y_Renamed = CShort(sstr)
				' Values above 8 reset to 0, so 9 becomes 0 and 8 stays 8. A non-numeric
				' preference makes CShort raise an error.
				If y_Renamed > 8 Then
					y_Renamed = 0
				End If
			Else
				y_Renamed = 0
			End If
			
			c = get_user_preference(2, signon_id)
			
			strValue = get_user_preference(4, signon_id)
			
		End If
		
		' In ODBC mode, the two user-field captions come from the first row of the station table.
		' Concatenating with vbNullString turns a database null into an empty string.
		If gODBC Then
			
			strStatusCode = "SELECT user_field1_caption, user_field2_caption FROM station"
			
			x = mysqlFreeStmt(lngStmt, 0)
			rst = GetDownloadRecords(strStatusCode)
			If Not rst Is Nothing Then
                If rst.State = 1 Then 'adstateopen = 1; default adstateclosed = 0
                    If rst.RecordCount > 0 Then
                        rst.MoveFirst()
                        muser_field1 = vbNullString & rst.Fields("user_field1_caption").Value
                        muser_field2 = vbNullString & rst.Fields("user_field2_caption").Value
                    End If
                    rst.Close()
                End If
                rst = Nothing
            End If
        End If
		'fill the combos with the proper data
		'first fill the sort by combos
		
		cmbsort.Items.Add(I18N(112, "1 - Rcvr - Acct #"))
		
		If g_isPAC Then
			cmbsort.Items.Add("2 - Owner Name")
			cmbsort.Items.Add("3 - Tenant Name")
			
		Else
			cmbsort.Items.Add(I18N(113, "2 - Last Name"))
			cmbsort.Items.Add(I18N(97, "3 - First Name"))
		End If
		
		cmbsort.Items.Add(I18N(114, "4 - Zip Code"))
		If g_isPAC Then
			cmbsort.Items.Add("5 - 24X7 Subscriber ID")
		Else
			cmbsort.Items.Add(I18N(115, "5 - Business"))
		End If
		cmbsort.Items.Add(I18N(116, "6 - Panel Phone"))
		' An empty station caption falls back to the generic "user field" label.
		If muser_field1 <> vbNullString Then
			cmbsort.Items.Add("7 - " & muser_field1)
		Else
			cmbsort.Items.Add("7 - user field 1")
		End If
		If muser_field2 <> vbNullString Then
			cmbsort.Items.Add("8 - " & muser_field2)
		Else
			cmbsort.Items.Add("8 - user field 2")
		End If
		
		If g_isPAC Then
			' PAC mode allows an 11-character receiver group; other modes allow 6.
			txtrcvr.MaxLength = 11
		Else
			txtrcvr.MaxLength = 6
		End If
		
		' Each hint is appended to the control's existing Tag between pipes, giving
		' "existingTag|hint|".
		_cmdPrevPage_0.Tag = _cmdPrevPage_0.Tag & "|" & I18N(63, "Click to view the First page of Customers..") & "|"
		_cmdPrevPage_1.Tag = _cmdPrevPage_1.Tag & "|" & I18N(64, "Click to view Previous page of Customers..") & "|"
		_cmdPrevPage_2.Tag = _cmdPrevPage_2.Tag & "|" & I18N(65, "Click to view Next page of Customers..") & "|"
		_cmdPrevPage_3.Tag = _cmdPrevPage_3.Tag & "|" & I18N(66, "Click to view the Last page of Customers..") & "|"
		cmdDateDefaults.Tag = cmdDateDefaults.Tag & "|" & I18N(67, "Restores Dafault values for Start and End Dates") & "|"
		cmdExit.Tag = cmdExit.Tag & "|" & I18N(68, "Click to close Viewer") & "|"
		btnSchedule.Tag = btnSchedule.Tag & "|" & I18N(69, "Brings up Scheduling Screen") & "|"
		
		' The Copy hint is added only when the button caption is exactly "&Copy".
		If CmdCopy.Text = "&Copy" Then
			CmdCopy.Tag = CmdCopy.Tag & "|" & I18N(70, "Select to copy information from a 'source' panel to a 'target' panel.") & "|"
		End If
		
		tg_customer.Tag = tg_customer.Tag & "|" & I18N(71, "Select a customer.") & "|"
		btndetail.Tag = btndetail.Tag & "|" & I18N(72, "Select to view customer information.") & "|"
		
		btndelete.Tag = btndelete.Tag & "|" & I18N(73, "Select to delete current customer information.") & "|"
		
		cmbsort.Tag = cmbsort.Tag & "|" & I18N(74, "Select criteria to sort by.") & "|"
		txtrcvr.Tag = txtrcvr.Tag & "|" & I18N(75, "Enter up to six characters to search for Receiver group.") & "|"
		txtbegin.Tag = txtbegin.Tag & "|" & I18N(24, "Enter the start of an Acct # to search for.") & "|"
		_cmdrefresh_0.Tag = _cmdrefresh_0.Tag & "|" & I18N(25, "Begins search using Receiver group and Acct # criteria. ") & "|"
		_cmdrefresh_1.Tag = _cmdrefresh_1.Tag & "|" & I18N(76, "Display all valid customers. ") & "|"
		btndefaultTG.Tag = btndefaultTG.Tag & "|" & I18N(77, "Puts grid back to default display. ") & "|"
		ctlSingleList1.Tag = ctlSingleList1.Tag & "|" & I18N(78, "Select a Panel Name to search for") & "|"
		chkAllRevisions.Tag = chkAllRevisions.Tag & "|" & I18N(79, "Check to include all revisions in search criteria") & "|"
		_optView_0.Tag = _optView_0.Tag & "|" & I18N(80, "Select for normal operations") & "|"
		_optView_2.Tag = _optView_2.Tag & "|" & I18N(81, "Select for PC scheduled batch unattended operations") & "|"
		_CSDate_1.Tag = _CSDate_1.Tag & "|" & I18N(82, "Enter a start date to view unsolicited uploaded accounts") & "|"
		_CSDate_0.Tag = _CSDate_0.Tag & "|" & I18N(83, "Enter an end date to view unsolicited uploaded accounts") & "|"
		
		' The message result in x is not checked.
		x = SendMessageByNum(cmbsort.Handle.ToInt32, 1045, 1, 0)
		
		
		Cursor.Current = System.Windows.Forms.Cursors.Default
		
		' The loading flag is cleared before the default dates are set and before the initial
		' search runs.
		loading_form = False
		
		Call SetDefaultDate()
		
		x = SendMessageByNum(txtLastCommunication.Handle.ToInt32, 1055, 1, 0)
		
		If frmMDI.mnuoptionsave.Checked Then
			
			' The layout name joins "UserPrefered", 2 and the user id; for example, user 15 gives
			' "UserPrefered215". The grid's DataSource is detached before its columns are rebuilt.
			strLayoutName = "UserPrefered" & CStr(2) & CStr(signon_id)
			
			tg_customer.DataSource = Nothing
			truegrid_setup_columns(tg_customer, 1, 0)
			
		End If
		
' Error 27006 resumes here, so UnattendedView and the initial search still run.
FrmCustomer_Load_CONTINUE: 
		Call UnattendedView()
		
		If cmbBatchStatus.SelectedIndex = -1 Then
			' With no status selected, index 1 (All Scheduled Jobs) becomes the default.
			cmbBatchStatus.SelectedIndex = 1
		End If
		
		If g_IsTemplateID Then
			' Template mode forces the fifth sort entry (index 4).
			cmbsort.SelectedIndex = 4
		End If
		
		' Is_bMsgBoxDis is False only for this first search and set back to True right after.
		Is_bMsgBoxDis = False
		' The sort index is passed as-is, so an unselected sort combo in non-template mode passes
		' -1.
		Call do_sql(CShort(cmbsort.SelectedIndex), strValue, c, ctlSingleList1.panel_type_rev_id, chkAllRevisions.CheckState, -1)
		Is_bMsgBoxDis = True
		
		btndefaultTG.BringToFront()
		btndefaultTG.Focus()
		
FrmCustomer_Load_EXIT: 
		Exit Sub
		
FrmCustomer_Load_Error: 
		' After the message box, the cursor is reset because an error could leave the wait cursor
		' showing.
		Select Case Err.Number
			Case 27006 'no primary info found for this customer
				Resume FrmCustomer_Load_CONTINUE
			Case Else
				MsgBox(Err.Number & vbCr & ErrorToString(), MsgBoxStyle.Information Or MsgBoxStyle.OKOnly, "FRMCUST - Form_Load")
				Cursor.Current = System.Windows.Forms.Cursors.Default
				Resume FrmCustomer_Load_EXIT
		End Select
		
	End Sub
	
End Class
