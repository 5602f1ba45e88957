' Loads a read-only viewer of one subscriber. It hooks up printing and help, translates the
' tooltips and control tags, and fills the panel-name combo from panels_list. When
' gCustomer_status is 0, it reads the subscriber row and its panel row for the current account and
' copies them into the text boxes; otherwise it clears those fields. The handler reads globals
' such as gSubscriberDetails, panels_list and Panel_type_Rev_Text, and leaves the account, panel
' and MAC values in form-level fields and rstPanel for other members. Database errors go to one
' handler that retries some error codes with a growing wait, and every other error ends in the
' shared cleanup.
Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic.Compatibility
Imports Microsoft.VisualBasic.PowerPacks.Printing.Compatibility.VB6
Imports VB = Microsoft.VisualBasic
Partial Friend Class frmcustomeradd
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Runs once per form instance. Most paths finish at Continue_Renamed, which closes rst3 and
	''' centres the form. Two paths do not: a failed panel-type lookup closes the form and returns,
	''' and a missing account returns early without centring.
	''' </summary>
	Private Sub frmcustomeradd_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		
		Dim mDate As Double
		Dim cmb_class_id As Integer
		Dim mName As Integer
		Dim mNumber As String
		Dim j As Short
		Dim lSafetyCounter As Short
		Dim r As Short
		Dim mEEProm As Short
		Dim mTypeRevID As Integer
		Dim pass As Short
		Dim mPanelRevision As Short
		Dim sts As Integer
		Dim I_Version As Short
		Dim rst As ADODB.Recordset
		Dim strSQL As String
		Dim ErrMsg As String
		Dim mStatus As Object
		Dim revision_string As String
		Dim NumRetries As Short
		Dim WaitTime As Integer
		Dim k As Short
		
		' Each Resume in Form_Load_Error re-runs the statement that failed, so any database call
		' below may run several times before it succeeds.
		On Error GoTo Form_Load_Error
		
		' Printing from btnPrint goes through PrintDocument1, which raises PrintPage and is served
		' by ViewerCustomer_PrintInformation.
		AddHandler PrintDocument1.PrintPage, AddressOf ViewerCustomer_PrintInformation

		Cursor.Current = System.Windows.Forms.Cursors.Default
		btnPrint.Enabled = SUB_PRINT
		
		' Holds the system date format, used further down to show the caller ID date with hours
		' and minutes added.
		Dim format As String = GetCurrentSystemFormat()
		
		' Runs before cmbclass is searched by item data further down, where the stored class id
		' picks the selected entry.
		Load_Class()
		
		Dim J_Version As Short
		Dim m_key As String
		Dim cnt As Integer
		Dim row, RE As Short
		Dim st As Short
		Dim stName As Short
		Dim objStation As DBPanelServerDNET.DBStation
		Dim msg_enable As Short
		Dim mIndex As Integer
		Dim rst2 As ADODB.Recordset
		Dim sub_rsd As subscriber_structure_Shell
		Dim rst3 As ADODB.Recordset
		Dim notes As String
		Dim call_id_name As String
		Dim call_id_phone As String
		Dim call_id_date As Double
		Dim Strsql2 As String
		Dim receiver_grp_post2, receiver_grp_post As String
		Dim Receiver_GroupCurrItem, Receiver_GroupBackItem, Receiver_GroupPara As Short
		Dim str As String
		
		Dim scopeName As String = "Shell32"
		Dim groupName As String = "Viewer"
		
		' The scope and group must be set before LoadInitStrings translates this form's captions.
		Call Internationalization.SetI8NModule(scopeName, groupName)
		Call Internationalization.LoadInitStrings(Me, False)
		
		HelpViewer.HelpViewer_Initialize()
		' Associates the ShowHelp method to all controls on the form
		' whose HelpID properties have been set to something other than 0.
		HelpViewer.GenerateHelpIds(Me, 0)
		
		HelpViewer.SubClassingControlsKeyDown(Me)
		
		' Set to True only when the stored panel type revision cannot be found; that also closes
		' the form and skips the field population block.
		bIsThere = False
		
		'Internationalize the tooltips.
		ToolTip1.SetToolTip(txtReceiver, I18N("frmcustomeradd.txtReceiver.Tooltip", "Enter subscriber receiver group number. Up to 6 characters."))
		ToolTip1.SetToolTip(txtAccount, I18N("frmcustomeradd.txtAccount.Tooltip", "Enter 3 or 4 digit subscriber account number (0-9, B-F)."))
		ToolTip1.SetToolTip(txtfirstName, I18N("frmcustomeradd.txtfirstName.Tooltip", "Enter subscriber first name."))
		ToolTip1.SetToolTip(txtLastName, I18N("frmcustomeradd.txtLastName.Tooltip", "Enter subscriber last name."))
		ToolTip1.SetToolTip(txtAddr1, I18N("frmcustomeradd.txtAddr1.Tooltip", "Enter subscriber street address."))
		ToolTip1.SetToolTip(txtAddr2, I18N("frmcustomeradd.txtAddr2.Tooltip", "Enter subscriber additional address information."))
		ToolTip1.SetToolTip(txtCity, I18N("frmcustomeradd.txtCity.Tooltip", "Enter subscriber city."))
		ToolTip1.SetToolTip(txtState, I18N("frmcustomeradd.txtState.Tooltip", "Enter subscriber state."))
		ToolTip1.SetToolTip(txtZip, I18N("frmcustomeradd.txtZip.Tooltip", "Enter 5 digit subscriber zip code."))
		ToolTip1.SetToolTip(txtZip_Ext, I18N("frmcustomeradd.txtZip_Ext.Tooltip", "Enter 4 digit subscriber zip code extension."))
		ToolTip1.SetToolTip(txtBusiness, I18N("frmcustomeradd.txtBusiness.Tooltip", "Enter subscriber business."))
		ToolTip1.SetToolTip(txtVoicePhone, I18N("frmcustomeradd.txtVoicePhone.Tooltip", "Enter subscriber voice phone number."))
		ToolTip1.SetToolTip(txtFax, I18N("frmcustomeradd.txtFax.Tooltip", "Enter subscriber fax number."))
		ToolTip1.SetToolTip(txtpanelphone, I18N("frmcustomeradd.txtpanelphone.Tooltip", "Enter subscriber panel phone number."))
		ToolTip1.SetToolTip(txtMACAddr, I18N("frmcustomeradd.txtMACAddr.Tooltip", "Enter Network Device (7845i) MAC Address - 6 digits (0-9,A-F)."))
		ToolTip1.SetToolTip(txtNotes, I18N("frmcustomeradd.txtNotes.Tooltip", "Enter additional information for the subscriber."))
		ToolTip1.SetToolTip(cmbclass, I18N("frmcustomeradd.cmbclass.Tooltip", "Select subscriber class."))
		ToolTip1.SetToolTip(btnPrint, I18N("frmcustomeradd.btnPrint.Tooltip", "Select to print current subscriber information."))
		ToolTip1.SetToolTip(btnmodifycancel, I18N("frmCustomerAdd.btnmodifycancel.Tooltip", "Click to cancel, and return to customer screen."))
		ToolTip1.SetToolTip(cscombopanel, I18N("frmcustomeradd.cscombopanel.Tooltip", "Select subscriber panel name."))
		ToolTip1.SetToolTip(cscomborev, I18N("frmcustomeradd.cscomborev.Tooltip", "Select subscriber panel revision."))
		
		' The Dutch layout puts zip before city on one row at 2460 twips down: zip at 420, city at
		' 1700, zip extension at 4700, state at 5900 twips across, converted to pixels.
		If LANGUAGE = "Dutch" Then
			txtZip.SetBounds(VB6.TwipsToPixelsX(420), VB6.TwipsToPixelsY(2460), VB6.TwipsToPixelsX(1152), VB6.TwipsToPixelsY(312))
			txtCity.SetBounds(VB6.TwipsToPixelsX(1700), VB6.TwipsToPixelsY(2460), VB6.TwipsToPixelsX(2772), VB6.TwipsToPixelsY(312))
			txtZip_Ext.SetBounds(VB6.TwipsToPixelsX(4700), VB6.TwipsToPixelsY(2460), VB6.TwipsToPixelsX(1100), VB6.TwipsToPixelsY(312))
			txtState.SetBounds(VB6.TwipsToPixelsX(5900), VB6.TwipsToPixelsY(2460), VB6.TwipsToPixelsX(1000), VB6.TwipsToPixelsY(312))
		End If
		
		' A nonzero gAllowLargeAcctNums lets account numbers run to 10 characters; otherwise the
		' limit is 4.
		If gAllowLargeAcctNums <> 0 Then
			txtAccount.MaxLength = 10
		Else
			txtAccount.MaxLength = 4
		End If
		
		rst = New ADODB.Recordset
		
		objStation = New DBPanelServerDNET.DBStation
		' The current row of the station detail recordset gives the captions for the two
		' user-defined field labels.
		rst = objStation.Detail
		
		Label17.Text = CStr(rst.Fields("user_field1_caption").Value)
		Label25.Text = CStr(rst.Fields("User_field2_caption").Value)
		
		If Not rst Is Nothing Then
			rst = Nothing
		End If
		
		If Not objStation Is Nothing Then
			objStation = Nothing
		End If
		
		' mName holds the panel_name_id of the last entry turned into a combo item. Consecutive
		' panels_list entries with the same name id therefore add only one item: ids 3, 3, 5 give
		' two items.
		mName = 0
		
		' For an existing subscriber, mTypeRevID is its stored panel type revision. Otherwise it
		' stays 0, pass stays False, and the database lookup below is skipped.
		If gCustomer_status = 0 Then
			st = CShort(mStatus)
			mTypeRevID = gSubscriberDetails.panel_type_rev_id
		End If
		
		For j = 0 To UBound(panels_list)
			' pass becomes True if any panels_list entry carries the subscriber's revision id,
			' meaning its panel name is already covered by the list.
			If mTypeRevID <> 0 Then
				If panels_list(j).panel_type_rev_id = mTypeRevID Then
					pass = True
				End If
			End If
			
			
			If panels_list(j).panel_name_id = mName Then
				
			Else
				
				' The combo text is panel_rev_text cut at its first hyphen, or at its second if
				' there is more than one. For example, "ABC-12" gives "ABC" and "ABC-X-12" gives
				' "ABC-X". Text without a hyphen adds no item.
				r = InStr(panels_list(j).panel_rev_text, "-")
				
				If (r) Then
					revision_string = Mid(panels_list(j).panel_rev_text, r + 1)
					If InStr(revision_string, "-") = 0 Then
						mIndex = cscombopanel.Items.Add(Microsoft.VisualBasic.Left(panels_list(j).panel_rev_text, r - 1))
					Else
						r = InStr(r + 1, panels_list(j).panel_rev_text, "-")
						If r Then mIndex = cscombopanel.Items.Add(Microsoft.VisualBasic.Left(panels_list(j).panel_rev_text, r - 1))
					End If
					
				End If
				' The panel_name_id is stored as item data so that find_itemdata can later select
				' the subscriber's panel by id.
				VB6.SetItemData(cscombopanel, mIndex, panels_list(j).panel_name_id)
				mName = panels_list(j).panel_name_id
				
			End If
		Next j
		
		' In PAC mode the name labels are relabelled, the name fields take up to 50 characters,
		' and fax and zip extension are hidden.
		If g_isPAC Then
			Label20.Text = "24X7 Subscriber ID"
			Label14.Text = "Tenant Name"
			Label15.Text = "Owner Name"
			txtfirstName.MaxLength = 50
			txtLastName.MaxLength = 50
			Label12.Visible = False
			txtFax.Visible = False
			Label24.Visible = False
			txtZip_Ext.Visible = False
		End If
		
		' Only when an existing subscriber has a nonzero revision id that panels_list lacks is the
		' panel name fetched from the database, so the combo can still show it.
		If (gCustomer_status = 0) And (Not pass) And CBool(mTypeRevID) Then
			strSQL = strSQL & " SELECT panel_names.panel_name_id, panel_names.panel_name"
			strSQL = strSQL & " FROM panel_names INNER JOIN panel_type_revision ON"
			strSQL = strSQL & " panel_names.panel_name_id = panel_type_revision.panel_name_id"
			strSQL = strSQL & " WHERE panel_type_revision.panel_type_rev_id = " & CStr(mTypeRevID)
			
			' A failed lookup shows the error, marks bIsThere and closes the form before any field
			' is filled.
			If Not GetPanelInfo(strSQL, rst2) Then
				ErrMsg = "Panel Type Revision ID " & mTypeRevID & " not found in the Fixed Database."
				MsgBox(ErrMsg, MsgBoxStyle.Critical, DOWNLOAD_CAPTION)
				bIsThere = True
				Me.Close()
				Exit Sub
			Else
				bIsThere = False
			End If
			
			If rst2 Is Nothing = False Then
				'Check to see if there are any active panels
				If rst2.RecordCount <= 0 Then
					MsgBox(I18N(213, "No active panels found! Please check the database !"), MsgBoxStyle.Critical, DOWNLOAD_CAPTION)
					rst2.Close()
					rst2 = Nothing
					' Skips both the field population and the tag set-up, leaving the form open
					' with empty fields; rst3 is still Nothing at the cleanup label.
					GoTo Continue_Renamed
				End If
				
				rst2.MoveFirst()
				
				While rst2.EOF = False
					' Insert at index 0 puts each fetched name above the earlier items, so fetched
					' rows end up in reverse order ahead of the panels_list names. The
					' panel_name_id goes with each as item data.
					cscombopanel.Items.Insert(0, New Microsoft.VisualBasic.Compatibility.VB6.ListBoxItem(CStr(rst2.Fields("panel_name").Value), CInt(rst2.Fields("panel_name_id").Value)))
					rst2.MoveNext()
				End While
				rst2.Close()
				rst2 = Nothing
			End If
		End If
		
		If Not bIsThere Then
			If gCustomer_status = 0 Then
				Maccount_id = gSubscriberDetails.Account_ID
				mPanel_Id = gSubscriberDetails.panel_id
				mPanel_Phone = gSubscriberDetails.panel_phone
				' Joins each Subscriber to its Panel row by panel_id, so the caller ID, firmware
				' and EEProm columns come with the subscriber fields in one row for Maccount_id.
				strSQL = "SELECT S.*, P.CallerID_DateTime, P.CallerID_Name, P.CallerID_Phone, P.PanelRevision, P.Panel_EEProm_Version"
				strSQL = strSQL & " FROM Panel P INNER JOIN Subscriber S ON P.Panel_ID = S.panel_id"
				strSQL = strSQL & " WHERE S.Account_ID = " & Maccount_id
				
				rst3 = GetDownloadRecords(strSQL)
				
				' An empty result means the account was removed after the list was built.
				' mUnloadInActivate is set and the handler returns without centring the form.
				If rst3.RecordCount <= 0 Then
					MsgBox(I18N(19, "Another user deleted has this account!") & vbCr & I18N(20, "Refresh the screen with the Search button"), MsgBoxStyle.Critical, DOWNLOAD_CAPTION)
					mUnloadInActivate = True
					rst3.Close()
					rst3 = Nothing
					Exit Sub
				End If
				
				rst3.MoveFirst()
				
				' Numeric columns map NULL to 0, and the "" & prefix on text columns turns NULL
				' into an empty string.
				sub_rsd.subscriber_status = CShort(IIf(IsDBNull(rst3.Fields("subscriber_status").Value), 0, rst3.Fields("subscriber_status").Value))
				
				sub_rsd.account_number = "" & rst3.Fields("account_number").Value
				
				m_key = "" & rst3.Fields("account_number").Value
				'* Receiver Group is kept as String in Viewer form, no restriction or testing should be made on re=eceiver Gruop at this level, It will be passed as it is field by field,
				'if any restrictions need to be posted, testing can be done at the customer form level.
				'the convertion of the Alphanumeric to Numeric for receiver group 1 and 2 should be done only in the Fixed Device  databases.
				
				sub_rsd.Receiver_Group = "" & rst3.Fields("Receiver_Group").Value
				
				sub_rsd.Business = "" & rst3.Fields("Business").Value
				sub_rsd.last_name = "" & rst3.Fields("last_name").Value
				sub_rsd.First_name = "" & rst3.Fields("First_name").Value
				sub_rsd.Address1 = "" & rst3.Fields("Address1").Value
				sub_rsd.Address2 = "" & rst3.Fields("Address2").Value
				sub_rsd.City = "" & rst3.Fields("City").Value
				sub_rsd.state = "" & rst3.Fields("state").Value
				sub_rsd.Zip = "" & rst3.Fields("Zip").Value
				sub_rsd.zip_ext = "" & rst3.Fields("zip_ext").Value
				sub_rsd.phone_voice = "" & rst3.Fields("phone_voice").Value
				sub_rsd.phone_fax = "" & rst3.Fields("phone_fax").Value
				
				sub_rsd.msg_enable = CShort(IIf(IsDBNull(rst3.Fields("msg_enable").Value), 0, rst3.Fields("msg_enable").Value))
				' IIf evaluates both branches. A NULL date yields Nothing, which CDate turns into
				' the default Date value.
				sub_rsd.date_entered = CDate(IIf(IsDBNull(rst3.Fields("date_entered").Value), Nothing, rst3.Fields("date_entered").Value))
				sub_rsd.date_modify = CDate(IIf(IsDBNull(rst3.Fields("date_modify").Value), Nothing, rst3.Fields("date_modify").Value))
				sub_rsd.user_field1 = "" & rst3.Fields("user_field1").Value
				sub_rsd.user_field2 = "" & rst3.Fields("user_field2").Value
				
				
				' The notes column wins; notes_text is used only when notes is NULL. If both are
				' NULL, notes stays Nothing and the box shows empty.
				If Not IsDBNull(rst3.Fields("notes").Value) Then
					notes = CStr(rst3.Fields("notes").Value)
				Else
					If Not IsDBNull(rst3.Fields("notes_text").Value) Then
						notes = CStr(rst3.Fields("notes_text").Value)
					End If
				End If
				
				If Not IsDBNull(rst3.Fields("CallerID_DateTime").Value) Then
					' The caller ID time is read as a Double date serial and shown only when it is
					' above 0.
					mDate = CDbl(rst3.Fields("CallerID_DateTime").Value)
				End If
				If Not IsDBNull(rst3.Fields("CallerID_Name").Value) Then
					call_id_name = CStr(rst3.Fields("CallerID_Name").Value)
				End If
				If Not IsDBNull(rst3.Fields("CallerID_Phone").Value) Then
					call_id_phone = CStr(rst3.Fields("CallerID_Phone").Value)
				End If
				If Not IsDBNull(rst3.Fields("PanelRevision").Value) Then
					mPanelRevision = CShort(rst3.Fields("PanelRevision").Value)
				End If
				If Not IsDBNull(rst3.Fields("Panel_EEProm_Version").Value) Then
					mEEProm = CShort(rst3.Fields("Panel_EEProm_Version").Value)
				End If
				If (IsDBNull(rst3.Fields("class_id").Value) = True) Then
					cmb_class_id = 0
				Else
					cmb_class_id = CInt(rst3.Fields("class_id").Value)
				End If
				rst3.Close()
				rst3 = Nothing
				
				txtReceiver.Text = RTrim(CStr(sub_rsd.Receiver_Group))
				' Both branches read the same account_number column; only the field that holds it
				' differs. The value is trimmed on both sides, while other fields are only
				' right-trimmed.
				If gODBC Then
					txtAccount.Text = Trim(CStr(sub_rsd.account_number))
				Else
					txtAccount.Text = Trim(m_key)
				End If
				txtLastName.Text = RTrim(CStr(sub_rsd.last_name))
				txtfirstName.Text = RTrim(CStr(sub_rsd.First_name))
				txtBusiness.Text = RTrim(CStr(sub_rsd.Business))
				txtVoicePhone.Text = RTrim(CStr(sub_rsd.phone_voice))
				txtFax.Text = RTrim(CStr(sub_rsd.phone_fax))
				txtAddr1.Text = RTrim(CStr(sub_rsd.Address1))
				txtAddr2.Text = RTrim(CStr(sub_rsd.Address2))
				txtCity.Text = RTrim(CStr(sub_rsd.City))
				txtState.Text = RTrim(CStr(sub_rsd.state))
				txtZip.Text = RTrim(CStr(sub_rsd.Zip))
				txtZip_Ext.Text = RTrim(CStr(sub_rsd.zip_ext))
				txtUDF1.Text = RTrim(CStr(sub_rsd.user_field1))
				txtUDF2.Text = RTrim(CStr(sub_rsd.user_field2))
				txtNotes.Text = notes
				
				' A NULL class_id was mapped to 0 above, so the class with item data 0 is selected
				' if one exists.
				cmbclass.SelectedIndex = find_itemdata(cmbclass, cmb_class_id)
				
				
				txtCallerID.Text = ""
				
				' The caller ID box holds up to three lines: date and time when present, then
				' name, then phone.
				If mDate > 0 Then
					txtCallerID.Text = VB6.Format(mDate, format & " HH:NN") & vbCrLf
				End If
				txtCallerID.Text = txtCallerID.Text & call_id_name & vbCrLf & call_id_phone
				
				txtFirmware.Text = ""
				txtEEProm.Text = ""
				
				' A positive version is shown in hex, so 26 gives "1A". A negative version is made
				' positive and shown in decimal, divided by 100 when it reaches 100: -250 gives
				' "2.5" and -42 gives "42". Zero leaves the box empty.
				If mEEProm Then
					If mEEProm >= 0 Then
						txtEEProm.Text = Hex(mEEProm)
					Else
						mEEProm = System.Math.Abs(mEEProm)
						If mEEProm >= 100 Then
							txtEEProm.Text = CStr(mEEProm / 100.0F)
						Else
							txtEEProm.Text = CStr(CInt(mEEProm))
						End If
					End If
				End If
				' The label prefix is added only when a version was written, so a zero version
				' leaves the box blank.
				If Len(txtEEProm.Text) Then
					txtEEProm.Text = I18N(21, "EEProm -") & txtEEProm.Text
				End If
				
				' Firmware revision uses the same hex or decimal rules as the EEProm version
				' above.
				If mPanelRevision Then
					If mPanelRevision >= 0 Then
						txtFirmware.Text = Hex(mPanelRevision)
					Else
						mPanelRevision = System.Math.Abs(mPanelRevision)
						If mPanelRevision >= 100 Then
							txtFirmware.Text = CStr(mPanelRevision / 100.0F)
						Else
							txtFirmware.Text = CStr(CInt(mPanelRevision))
						End If
					End If
				End If
				
				If Len(txtFirmware.Text) Then
					txtFirmware.Text = I18N(22, "Firmware- ") & txtFirmware.Text
				End If
				
				str = "SELECT * FROM panel Where panel_id = " & CStr(mPanel_Id)
				' rstPanel keeps the full panel row for mPanel_Id at form level, beyond this
				' handler.
				rstPanel = GetDownloadRecords(str)
				
				If (Not gSubscriberDetails.MAC_address = "") And (Not gSubscriberDetails.MAC_address Is Nothing) Then
					' The first six characters of the left-trimmed MAC address become the prefix
					' shown in macprefix.
					macprefix.Text = LTrim(gSubscriberDetails.MAC_address).Substring(0, 6)
				End If
				
				mPanel_Phone = gSubscriberDetails.panel_phone
				mMacNetAddr = gSubscriberDetails.MAC_address
				mPanel_type_rev_id = gSubscriberDetails.panel_type_rev_id
				
				txtpanelphone.Text = RTrim(mPanel_Phone)
				txtMACAddr.Text = RTrim(mMacNetAddr)
				
				' The MAC box shows only what follows the prefix, e.g. "00A0B1C2D3E4" shows
				' "C2D3E4" after prefix "00A0B1". An address no longer than the prefix is shown
				' whole.
				If Len(txtMACAddr.Text) > Len(macprefix.Text) Then
					txtMACAddr.Text = txtMACAddr.Text.Substring(Len(macprefix.Text))
				End If
				
				' Only a revision id inside the bounds of Panel_type_Rev_Text is looked up. Its
				' panel name id selects the panel, setup_csComborev then fills the revision combo,
				' and only after that can the revision be selected by id.
				If mPanel_type_rev_id < LBound(Panel_type_Rev_Text) Or mPanel_type_rev_id > UBound(Panel_type_Rev_Text) Then
				Else
					mPanel_name_ID = Panel_type_Rev_Text(mPanel_type_rev_id).panel_name_id
					cscombopanel.SelectedIndex = find_itemdata(cscombopanel, mPanel_name_ID)
					Call setup_csComborev(mPanel_name_ID)
					cscomborev.SelectedIndex = find_itemdata(cscomborev, mPanel_type_rev_id)
				End If
			Else 'PUT IT SO THE USER COULD MANUALLY ADD A PANEL
				mPanel_Phone = ""
				Maccount_id = 0
				mPanel_Id = 0
				mPanel_type_rev_id = 0
				mPanel_name_ID = 0
				txtReceiver.Text = ""
				txtAccount.Text = ""
				txtLastName.Text = ""
				txtfirstName.Text = ""
				txtBusiness.Text = ""
				txtVoicePhone.Text = ""
				txtFax.Text = ""
				txtAddr1.Text = ""
				txtAddr2.Text = ""
				txtCity.Text = ""
				txtState.Text = ""
				txtZip.Text = ""
				txtZip_Ext.Text = ""
				txtUDF1.Text = ""
				txtUDF2.Text = ""
				txtNotes.Text = ""
				txtpanelphone.Text = ""
			End If
		End If
		
		' Each tag gets the translated hint appended between "|" separators after whatever text it
		' already held.
		Me.Tag = "Load"
		txtAccount.Tag = txtAccount.Tag & "|" & I18N(221, "Enter 3 or 4 digit subscriber account number (0-9, B-F).") & "|"
		txtfirstName.Tag = txtfirstName.Tag & "|" & I18N(222, "Enter subscriber first name.") & "|"
		txtLastName.Tag = txtLastName.Tag & "|" & I18N(223, "Enter subscriber last name.") & "|"
		txtAddr1.Tag = txtAddr1.Tag & "|" & I18N(224, "Enter subscriber street address.") & "|"
		txtAddr2.Tag = txtAddr2.Tag & "|" & I18N(225, "Enter subscriber additional address information.") & "|"
		txtCity.Tag = txtCity.Tag & "|" & I18N(226, "Enter subscriber city.") & "|"
		txtState.Tag = txtState.Tag & "|" & I18N(227, "Enter subscriber state.") & "|"
		txtZip.Tag = txtZip.Tag & "|" & I18N(228, "Enter 5 digit subscriber zip code.") & "|"
		txtReceiver.Tag = txtReceiver.Tag & "|" & I18N(229, "Enter subscriber receiver group number. Up to 6 characters.") & "|"
		txtBusiness.Tag = txtBusiness.Tag & "|" & I18N(230, "Enter subscriber business.") & "|"
		txtVoicePhone.Tag = txtVoicePhone.Tag & "|" & I18N(231, "Enter subscriber voice phone number.") & "|"
		txtFax.Tag = txtFax.Tag & "|" & I18N(232, "Enter subscriber fax number.") & "|"
		txtZip_Ext.Tag = txtZip_Ext.Tag & "|" & I18N(233, "Enter 4 digit subscriber zip code extension.") & "|"
		txtpanelphone.Tag = txtpanelphone.Tag & "|" & I18N(234, "Enter subscriber panel phone number.") & "|"
		txtNotes.Tag = txtNotes.Tag & "|" & I18N(235, "Enter additional information for the subscriber.") & "|"
		cmbclass.Tag = cmbclass.Tag & "|" & I18N(236, "Select subscriber class.") & "|"
		cscombopanel.Tag = cscombopanel.Tag & "|" & I18N(237, "Select subscriber panel name.") & "|"
		cscomborev.Tag = cscomborev.Tag & "|" & I18N(238, "Select subscriber panel revision.") & "|"
		btnmodifycancel.Tag = btnmodifycancel.Tag & "|" & I18N(240, "Select to cancel changes to current subscriber.") & "|"
		btnPrint.Tag = btnPrint.Tag & "|" & I18N(241, "Select to print current subscriber information.") & "|"
		
		lblInformation.Text = I18N(16, "This is viewer screen, will not allow to change any field. To modify these fileds please go the customer detail screen in shell, search for this account and use detail screen to change these fields.")
		
		r = SendMessageByNum(cscombopanel.Handle.ToInt32, 1045, 1, 0)
		
		vseCallerID.AutoSize = True
		VSEpanel.AutoSize = True
		VSElasticdata.AutoSize = True
		VSElasticform.AutoSize = True
		
		r = SendMessageByNum(txtEEProm.Handle.ToInt32, 1055, 1, 0)
		r = SendMessageByNum(txtFirmware.Handle.ToInt32, 1055, 1, 0)
		r = SendMessageByNum(txtCallerID.Handle.ToInt32, 1055, 1, 0)
' Reached by normal flow, by the "no active panels" jump, and by Resume Continue_Renamed from the
' error handler. rst3 is closed only if it is still open.
Continue_Renamed: 
		
		If Not rst3 Is Nothing Then
			If rst3.State = ADODB.ObjectStateEnum.adStateOpen Then rst3.Close()
			rst3 = Nothing
		End If
		
		Centerform(CType(Me, System.Windows.Forms.Form))
		
		Exit Sub
Form_Load_Error: 
		
		' Error 3197 re-runs the failing statement at once with no limit. Errors 3186 and 3260
		' retry with a wait that grows with the square of the retry count. Every other error is
		' shown with its number and the handler goes to cleanup.
		Select Case Err.Number
			Case 3197
				Resume
			Case 3186, 3260
				NumRetries = NumRetries + 1
				' After five retries the user chooses: Retry restarts the count at 1, and Cancel
				' gives up and goes to cleanup.
				If NumRetries > 5 Then
					r = CInt(MsgBox(ErrorToString(), MsgBoxStyle.RetryCancel Or MsgBoxStyle.Critical, Nothing))
					If r = MsgBoxResult.Retry Then
						NumRetries = 1
					Else
						Resume Continue_Renamed
					End If
				End If
				System.Windows.Forms.Application.DoEvents()
				' The wait is NumRetries squared times a random 1000 to 1299. For example, a third
				' retry with Rnd() = 0.5 gives 9 × 1150 = 10350 iterations of the empty loop
				' below. Its length in time depends on machine speed, and DoEvents keeps the
				' window responsive beforehand.
				WaitTime = NumRetries ^ 2 * Int(Rnd() * 300 + 1000)
				For k = 1 To WaitTime
				Next k
				Resume
			Case Else
				MsgBox(Err.Number & Chr(13) & ErrorToString(), MsgBoxStyle.Critical, "Form_Load")
				Resume Continue_Renamed
		End Select
		
		Resume
	End Sub
End Class
