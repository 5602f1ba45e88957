' Moves subscriber data between a subscriber recordset, the edit controls of this form and a
' one-row print recordset, and reads a telco value from a panel's E2 image file.
' LoadFromSubscriber copies MrecSubscriberDetail into the text boxes, combos and the form-level
' fields mPanel_Id, mPanel_Phone, mMacNetAddr, mPanel_type_rev_id, mAccountNum and mReceiverGrp,
' and decides whether the MAC controls are shown. CreateRecordSet later reads those same controls
' back into rstPrintlog, so it reflects whatever the user has edited since loading.
' ReadTelcoFromE2New builds an E2 file under the installed path, loads it into bytes and asks the
' decode component for one feature value. UpdatePhoneNumber hands a receiver group and account to
' a panel object loaded for SubscriberDetail.gNewAcct_ID.
Option Strict Off
Option Explicit On
Imports ADODB
Imports System.Data.SqlClient
Imports Microsoft.VisualBasic.Compatibility
Imports System
Imports COMPASSCOMMONUTILLib
Imports CM3000UTILITYCOMPONENTSLib
Imports INTERNATIONALIZATIONLib
Imports FIXEDDBCACHELib
Imports DECODEUTILLib

Partial Friend Class frmCustomerAdd
	Inherits System.Windows.Forms.Form
	
	'***************************************************************************
	' Name        CreateRecordSet Sub
	' Purpose   Creates Recordset layout for Printing
	'
	'Input:   None
	'Output:  None
	'***************************************************************************
	Private Sub CreateRecordSet()
		
		Dim strPrintFromReceiverGroup As String
		Dim intPos As Integer
		Dim strPanelRev As String
		Dim strPanel As String
		
		' Any runtime error jumps to the empty handler at the end, so the sub returns silently and
		' leaves rstPrintlog in whatever state it had reached.
		On Error GoTo SubCreateRecordSetErr
		
		'---Deleting Printlog table
		If Not rstPrintlog Is Nothing Then
			' The old print recordset is closed and released before the field layout is appended,
			' so each call starts from a fresh recordset.
			If rstPrintlog.State = ADODB.ObjectStateEnum.adStateOpen Then rstPrintlog.Close()
			rstPrintlog = Nothing
		End If
		'---Appending fields to RecordSet from the SubscriberDetail object
		SubscriberDetail.AppendPrintFields(rstPrintlog, 0)
		
		'---Set required properties of RecordSet
		With rstPrintlog
			' A client-side static cursor opened without a source or connection gives an in-memory
			' recordset built only from the appended fields. AddNew then creates the single row
			' that the rest of the sub fills.
			.CursorLocation = ADODB.CursorLocationEnum.adUseClient
			.CursorType = ADODB.CursorTypeEnum.adOpenStatic
			.LockType = ADODB.LockTypeEnum.adLockOptimistic
			.Open()
			.AddNew()
			
			' Each empty control is written as "-" rather than an empty string, so every print
			' field shows something.
			If txtReceiver.Text <> "" Then
				.Fields("Receiver_Group").Value = txtReceiver.Text
			Else
				.Fields("Receiver_Group").Value = "-"
			End If
			
			If txtAccount.Text <> "" Then
				.Fields("Account_Number").Value = txtAccount.Text
			Else
				.Fields("Account_Number").Value = "-"
			End If
			
			If txtLastName.Text <> "" Then
				.Fields("Last_Name").Value = txtLastName.Text
			Else
				.Fields("Last_Name").Value = "-"
			End If
			
			If txtfirstName.Text <> "" Then
				.Fields("First_Name").Value = txtfirstName.Text
			Else
				.Fields("First_Name").Value = "-"
			End If
			
			If txtBusiness.Text <> "" Then
				.Fields("Business").Value = txtBusiness.Text
			Else
				.Fields("Business").Value = "-"
			End If
			
			If txtVoicePhone.Text <> "" Then
				.Fields("Voice_Phone").Value = txtVoicePhone.Text
			Else
				.Fields("Voice_Phone").Value = "-"
			End If
			
			If txtFax.Text <> "" Then
				.Fields("Fax_Phone").Value = txtFax.Text
			Else
				.Fields("Fax_Phone").Value = "-"
			End If
			
			If txtAddr1.Text <> "" Then
				.Fields("Address1").Value = txtAddr1.Text
			Else
				.Fields("Address1").Value = "-"
			End If
			
			If txtAddr2.Text <> "" Then
				.Fields("Address2").Value = txtAddr2.Text
			Else
				.Fields("Address2").Value = "-"
			End If
			
			If txtCity.Text <> "" Then
				.Fields("City").Value = txtCity.Text
			Else
				.Fields("City").Value = "-"
			End If
			
			If txtState.Text <> "" Then
				.Fields("State").Value = txtState.Text
			Else
				.Fields("State").Value = "-"
			End If
			
			If txtZip.Text <> "" Then
				.Fields("Zip").Value = txtZip.Text
			Else
				.Fields("Zip").Value = "-"
			End If
			
			If txtZip_Ext.Text <> "" Then
				.Fields("Zip_Ext").Value = txtZip_Ext.Text
			Else
				.Fields("Zip_Ext").Value = "-"
			End If
			
			If txtUDF1.Text <> "" Then
				.Fields("UDF1").Value = txtUDF1.Text
			Else
				.Fields("UDF1").Value = "-"
			End If
			
			If txtUDF2.Text <> "" Then
				.Fields("UDF2").Value = txtUDF2.Text
			Else
				.Fields("UDF2").Value = "-"
			End If
			
			strPanelRev = ctlPanelsList1.Panel_rev_text
			If strPanelRev <> "" Then
				.Fields("PanelRevName").Value = strPanelRev
				'UPGRADE_WARNING: Dim has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="9B7D5ADB-D8FE-4819-A36C-6DEDAF088CC7"'
				Dim intPosNext As Integer
				' The panel name is the revision text cut before its second dash, or before the
				' only dash if there is one. For example, "AB-12" gives "AB", "AB-12-X" gives
				' "AB-12", and text with no dash is kept whole.
				intPos = InStr(strPanelRev, "-")
				If intPos Then
					' Checks whether a second dash follows the first one. If it does not, the name
					' is cut at the first dash.
					intPosNext = InStr(Mid(strPanelRev, intPos + 1), "-")
					If intPosNext = 0 Then
						strPanelRev = Strings.Left(strPanelRev, intPos - 1)
					Else
						' Find second occurrence of "-"
						intPos = InStr(intPos + 1, strPanelRev, "-")
						If intPos Then
							strPanelRev = Strings.Left(strPanelRev, intPos - 1)
						End If
					End If
				End If
				.Fields("PanelName").Value = strPanelRev
			Else
				' With no panel revision text, both panel fields get the same localized fallback
				' string.
				.Fields("PanelRevName").Value = Internationalization.I18N(CStr(151), "NONE")
				.Fields("PanelName").Value = Internationalization.I18N(CStr(151), "NONE")
			End If
			
			
			If cmbclass.Text <> "" Then
				.Fields("Class_Form_Name").Value = cmbclass.Text
			Else
				.Fields("Class_Form_Name").Value = "-"
			End If
			
			If txtpanelphone.Text <> "" Then
				.Fields("panel_phone").Value = txtpanelphone.Text
			Else
				.Fields("panel_phone").Value = "-"
			End If
			
			' A caller ID box holding only a line break counts as empty. LoadFromSubscriber builds
			' exactly vbCrLf when the record has no date, name or phone.
			If (txtCallerID.Text <> "") And (txtCallerID.Text <> vbCrLf) Then
				.Fields("Notes_text").Value = txtCallerID.Text
			Else
				.Fields("Notes_text").Value = "-"
			End If
			
			If txtNotes.Text <> "" Then
				.Fields("Notes").Value = txtNotes.Text
			Else
				.Fields("Notes").Value = "-"
			End If
			
			' vseMACNet.Visible is set at the end of LoadFromSubscriber. When the group is hidden
			' the field is "NA". When it is visible but blank the field is "-". Otherwise the
			' field is the prefix combo text joined to the six-character suffix.
			If vseMACNet.Visible = True Then
				If txtMACAddr.Text <> "" Then
					.Fields("NetworkDeviceMACAddr").Value = cmbMACAddr.Text & txtMACAddr.Text
				Else
					.Fields("NetworkDeviceMACAddr").Value = "-"
				End If
			Else
				.Fields("NetworkDeviceMACAddr").Value = "NA"
			End If
			
			If cmbgroup.Text <> "" Then
				.Fields("GroupName").Value = cmbgroup.Text
			Else
				.Fields("GroupName").Value = "-"
			End If
			
		End With
		
		Exit Sub
SubCreateRecordSetErr: 
		
	End Sub
	
	
	Private Sub vseForm_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles vseForm.Click
		
	End Sub
	
	''' <summary>
	''' The panel is loaded by the new account ID held in SubscriberDetail, not by the arguments.
	''' The arguments only go to UpdateReceiverGroupPhoneNumber.
	''' </summary>
	Public Function UpdatePhoneNumber(ByRef Receiver_Group As String, ByRef account_number As String)
		Dim oPanel As PanelServer.clsPanel
		oPanel = New PanelServer.clsPanel
		oPanel.Load(SubscriberDetail.gNewAcct_ID)
		'UPGRADE_WARNING: Couldn't resolve default property of object oPanel.UpdateReceiverGroupPhoneNumber(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		oPanel.UpdateReceiverGroupPhoneNumber(Receiver_Group, account_number)
		
	End Function
	
	''' <summary>
	''' Returns 0 when the decode object cannot be created, because the function exits before
	''' assigning a result.
	''' </summary>
	Public Function ReadTelcoFromE2New(ByVal account_id As Integer, ByVal Panel_type_rev_id As Integer) As Short
		Dim strE2PathFile As String
		Dim oDecode As DECODEUTILLib.Decode
		Dim oE2File As DECODEUTILLib.E2FileManipulate
		Dim Shell() As Byte
		Dim ResultArray() As Byte
		Dim strResult As String = ""
		Dim oSysUtil As SystemUtilityDNET.clsIniFile
		Dim strInstalledPath As String
        Const ftrTelco As Integer = 6742
        Dim oE2Image As DECODEUTILLib._enE2IMAGE
		
		oDecode = New DECODEUTILLib.Decode
		
		oE2File = New DECODEUTILLib.E2FileManipulate
		
		If oDecode Is Nothing Then
			Exit Function
		End If
		
		oSysUtil = New SystemUtilityDNET.clsIniFile
		If oSysUtil Is Nothing Then
			Exit Function
		End If
		
		' Reads the installation folder from the ini section. The third argument is the value used
		' when the key is absent.
		strInstalledPath = oSysUtil.ini_get("InstallationInfo", "InstalledPath", "c:\compass")
		
		' The E2 file name carries the account ID. For example, account 42 gives "<installed
		' path>\Storage\Shell_42.e2".
		strE2PathFile = strInstalledPath & "\Storage\Shell_" & account_id & ".e2"
		
		If Not oSysUtil Is Nothing Then
			oSysUtil = Nothing
		End If
		
		' The first creation attempt uses mode 0. Any exception triggers one retry with mode 2,
		' and an exception from the retry propagates to the caller.
		Try
			Call oE2File.CreateE2file(account_id, strE2PathFile, 0)
		Catch excdb As Exception
			'try oldf2 type
			Call oE2File.CreateE2file(account_id, strE2PathFile, 2)
			
		End Try
		
		' The byte array is sized to the file length, so FileGet from position 1 reads the whole
		' file in one call. File number 1 must not already be open elsewhere.
		ReDim Shell(CInt(FileLen(strE2PathFile) - 1))
		FileOpen(1, strE2PathFile, OpenMode.Binary)
		'UPGRADE_WARNING: Get was upgraded to FileGet and has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="93F79ADD-E2C5-4F5E-B498-7B48DDBC8092"'
		FileGet(1, Shell, 1) 'the array must be bounded
		
		FileClose(1)
		
		'****121209******
		ResultArray = oDecode.GetGlobalFtrRevIdE2(Panel_type_rev_id, ftrTelco, Shell)
		strResult = ResultArray(0)
		'****121209******
		
		ReadTelcoFromE2New = CShort(strResult)
		
	End Function
	
	Private Function LoadFromSubscriber() As Boolean
		Dim strTcpMac As String 'TCP Mac for tcp and SIA panels
		Dim dtmCallerIDDateTime As Date
        Dim strCallerIDName As String, strCallerIDNotes As String
        Dim iClassId As Integer
		Dim strNotes As String
		Dim strNotesFrmNotesTxt As String
		Dim eEprom, ePNLFirmware As Short
		Dim alevel As Integer
        Dim iPanelID As Integer
		Dim strMsg As String
		Dim pos As Integer
		' Without a subscriber record the form shows an error, marks itself for unloading on
		' activation and reports failure.
		If MrecSubscriberDetail Is Nothing Then
			SubscriberDetail.strResInfo = SubscriberDetail.mobjCompassErrRes.Description(764)
			MsgBox(SubscriberDetail.strResInfo, MsgBoxStyle.Critical, SubscriberDetail.DOWNLOAD_CAPTION)
			mUnloadInActivate = True
			LoadFromSubscriber = False
			Exit Function
		End If
		
		mPanel_Id = MrecSubscriberDetail.Fields("Panel_ID").Value
		
		' Appending "" turns a DBNull field into an empty string before CStr, which is why most
		' fields below use this pattern.
		mPanel_Phone = CStr(MrecSubscriberDetail.Fields("panel_phone").Value & "")
		mMacNetAddr = CStr(MrecSubscriberDetail.Fields("NetworkDeviceMACAddr").Value & "")
		
		' Nullable caller ID and revision fields keep their defaults when null: the empty date,
		' Nothing strings and 0 for both revisions.
		If Not IsDBNull(MrecSubscriberDetail.Fields("CallerID_DateTime").Value) Then
			dtmCallerIDDateTime = MrecSubscriberDetail.Fields("CallerID_DateTime").Value
		End If
		
		If Not IsDBNull(MrecSubscriberDetail.Fields("CallerID_Name").Value) Then
			strCallerIDName = MrecSubscriberDetail.Fields("CallerID_Name").Value
		End If
		
		If Not IsDBNull(MrecSubscriberDetail.Fields("CallerID_Phone").Value) Then
			strCallerIDNotes = MrecSubscriberDetail.Fields("CallerID_Phone").Value
		End If
		
		If Not IsDBNull(MrecSubscriberDetail.Fields("PanelRevision").Value) Then
			ePNLFirmware = MrecSubscriberDetail.Fields("PanelRevision").Value
		End If
		
		If Not IsDBNull(MrecSubscriberDetail.Fields("Panel_EEProm_Version").Value) Then
			eEprom = MrecSubscriberDetail.Fields("Panel_EEProm_Version").Value
		End If
		
		' A null class ID becomes 0, which find_itemdata later matches against the class combo's
		' item data.
		If IsDBNull(MrecSubscriberDetail.Fields("class_id").Value) Then
			iClassId = 0
		Else
			iClassId = CInt(MrecSubscriberDetail.Fields("class_id").Value)
		End If
		
		
		txtReceiver.Text = RTrim(CStr(MrecSubscriberDetail.Fields("Receiver_Group").Value & ""))
		
		' mAccountNum and mReceiverGrp store the trimmed values as loaded, before any user edits.
		txtAccount.Text = Trim(CStr(MrecSubscriberDetail.Fields("account_number").Value))
		
		'Store strAccountNum and strReceiverGrp
		mAccountNum = txtAccount.Text
		mReceiverGrp = txtReceiver.Text
		'UPDATED TO THE PRESENT STATE OF TEXT
		
		txtLastName.Text = RTrim(CStr(MrecSubscriberDetail.Fields("last_name").Value & ""))
		
		txtfirstName.Text = RTrim(CStr(MrecSubscriberDetail.Fields("first_name").Value & ""))
		
		txtBusiness.Text = RTrim(CStr(MrecSubscriberDetail.Fields("Business").Value & ""))
		
		txtVoicePhone.Text = RTrim(CStr(MrecSubscriberDetail.Fields("phone_voice").Value & ""))
		
		txtFax.Text = RTrim(CStr(MrecSubscriberDetail.Fields("phone_fax").Value & ""))
		
		txtAddr1.Text = RTrim(CStr(MrecSubscriberDetail.Fields("address1").Value & ""))
		'record datafield, check for nulls not allowed and set to ""
		
		txtAddr2.Text = RTrim(CStr(MrecSubscriberDetail.Fields("address2").Value & ""))
		
		txtCity.Text = RTrim(CStr(MrecSubscriberDetail.Fields("city").Value & ""))
		
		txtState.Text = RTrim(CStr(MrecSubscriberDetail.Fields("State").Value & ""))
		
		txtZip.Text = RTrim(CStr(MrecSubscriberDetail.Fields("zip").Value & ""))
		
		txtZip_Ext.Text = RTrim(CStr(MrecSubscriberDetail.Fields("zip_ext").Value & ""))
		txtUDF1.Text = RTrim(CStr(MrecSubscriberDetail.Fields("user_field1").Value & ""))
		
		txtUDF2.Text = RTrim(CStr(MrecSubscriberDetail.Fields("user_field2").Value & ""))
		
		' The notes field takes priority over notes_text. If both are null, strNotes stays Nothing
		' and the notes box ends up empty.
		If Not IsDBNull(MrecSubscriberDetail.Fields("notes").Value) Then
			strNotes = RTrim(CStr(MrecSubscriberDetail.Fields("notes").Value & ""))
			SubscriberDetail.LogTraceInfo(0, "GUIsubscriberTools->frmcustomeradd->Form_Load", "From notes field")
		Else
			If Not IsDBNull(MrecSubscriberDetail.Fields("notes_text").Value) Then
				strNotes = RTrim(CStr(MrecSubscriberDetail.Fields("notes_text").Value & ""))
				SubscriberDetail.LogTraceInfo(0, "GUIsubscriberTools->frmcustomeradd->Form_Load", "From notes_text field")
			End If
		End If
		SubscriberDetail.LogTraceInfo(0, "GUIsubscriberTools->frmcustomeradd->Form_Load", "strNotes = " & strNotes)
		txtNotes.Text = strNotes
		
		cmbclass.SelectedIndex = mobjGUI.find_itemdata(cmbclass, iClassId)
		
		txtCallerID.Text = ""
		' CompareTo is nonzero only when a date other than the default Date was read. So the date
		' line is added only for a real caller ID timestamp.
		If dtmCallerIDDateTime.CompareTo(Nothing) Then
			txtCallerID.Text = VB6.Format(Date.FromOADate(dtmCallerIDDateTime.ToOADate), "") & vbCrLf
		End If
		txtCallerID.Text = txtCallerID.Text & strCallerIDName & vbCrLf & strCallerIDNotes
		
		txtFirmware.Text = ""
		txtEEProm.Text = ""
		
		
		' A revision of 0 leaves the box empty. A positive value is shown in hex, so 26 gives
		' "1A". A negative value is made positive and divided by 100 when it is 100 or more, so
		' -215 gives "2.15" and -7 gives "7".
		If eEprom <> 0 Then
			If eEprom >= 0 Then
				txtEEProm.Text = Hex(eEprom)
			Else
				eEprom = Math.Abs(eEprom)
				If eEprom >= 100 Then
					txtEEProm.Text = CStr(eEprom / 100.0F)
				Else
					txtEEProm.Text = CStr(eEprom)
				End If
			End If
		End If
		' The label prefix is added only when a value was produced above.
		If Len(txtEEProm.Text) <> 0 Then
			txtEEProm.Text = "EEProm " & txtEEProm.Text
		End If
		If ePNLFirmware <> 0 Then
			If ePNLFirmware >= 0 Then
				txtFirmware.Text = Hex(ePNLFirmware)
			Else
				ePNLFirmware = Math.Abs(ePNLFirmware)
				If ePNLFirmware >= 100 Then
					txtFirmware.Text = CStr(ePNLFirmware / 100.0F)
				Else
					txtFirmware.Text = CStr(ePNLFirmware)
				End If
			End If
		End If
		If Len(txtFirmware.Text) <> 0 Then
			txtFirmware.Text = Internationalization.I18N(CStr(62), "Firmware ") & txtFirmware.Text
		End If
		mPanel_Phone = CStr(MrecSubscriberDetail.Fields("panel_phone").Value & "")
		
		mMacNetAddr = CStr(MrecSubscriberDetail.Fields("NetworkDeviceMACAddr").Value & "")
		' A null panel type revision leaves mPanel_type_rev_id at its previous value.
		If Not IsDBNull(MrecSubscriberDetail.Fields("Panel_type_rev_id").Value) Then
			mPanel_type_rev_id = MrecSubscriberDetail.Fields("Panel_type_rev_id").Value
		End If
		txtpanelphone.Text = RTrim(mPanel_Phone)
		strTcpMac = RTrim(mMacNetAddr)
		If LTrim(strTcpMac) <> "" Then
			' The first six characters of the stored MAC address pick the prefix entry in
			' cmbMACAddr, and the last six go into txtMACAddr.
			Select Case Strings.Left(strTcpMac, 6)
				Case TCPIP_MAC_ADDR_HI_INTL
					If IsIntl Then
						cmbMACAddr.SelectedIndex = 2
					Else
						' When the combo holds only two entries, the record's own prefix is added
						' as a third, so that index 2 exists.
						If cmbMACAddr.Items.Count = 2 Then
							'UPGRADE_WARNING: Couldn't resolve default property of object cmbMACAddr.AddItem(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
							cmbMACAddr.Items.Add(CObj(Strings.Left(strTcpMac, 6))) 'in your language, 'unknown'
						End If
						cmbMACAddr.SelectedIndex = 2
					End If
				Case TCPIP_MAC_ADDR_HI
					cmbMACAddr.SelectedIndex = 0
				Case TCPIP_MAC_ADDR_HI2
					cmbMACAddr.SelectedIndex = 1
				' An unrecognised prefix falls back to the first entry and sets bMacChgWarning.
				Case Else
					cmbMACAddr.SelectedIndex = 0
					bMacChgWarning = True
			End Select
			
		Else
			' An empty address selects the first prefix, and Right then leaves txtMACAddr empty.
			cmbMACAddr.SelectedIndex = 0
		End If
		txtMACAddr.Text = Strings.Right(strTcpMac, 6)
		
        ' A panel ID of 0 shows an error and returns False, even though the controls have already
        ' been filled.
        iPanelID = CInt(MrecSubscriberDetail.Fields("Panel_ID").Value)
        If iPanelID = 0 Then
            SubscriberDetail.strResInfo = SubscriberDetail.mobjCompassErrRes.Description(765)
            MsgBox(SubscriberDetail.strResInfo, MsgBoxStyle.Critical, SubscriberDetail.DOWNLOAD_CAPTION)
            Exit Function
        End If

        ' The panel list is given the record's panel type revision. An invalid entry with a
        ' nonzero ID warns that the panel is unsupported, while an ID of 0 stays silent. Only a
        ' valid entry updates strLastPanelRevName.
        ctlPanelsList1.panel_type_rev_id = mPanel_type_rev_id
        If ctlPanelsList1.IsValid = False Then
            If mPanel_type_rev_id <> 0 Then
                MsgBox(Internationalization.I18N(CStr(63), "Panel selected is not supported by the active companies"), MsgBoxStyle.Critical, SubscriberDetail.DOWNLOAD_CAPTION)
            End If
        Else
            strLastPanelRevName = ctlPanelsList1.Panel_rev_text
        End If


        'hide the mac address controls if not supported - statistical purposes only
        Dim strMACAddr As String
        ' A non-empty TCP value for the panel type lets bIsMacAddrAvailable decide whether the MAC
        ' group is visible. An empty value hides it, which makes CreateRecordSet print "NA".
        strMACAddr = Me.GetTCPValue(CInt(CStr(ctlPanelsList1.panel_type_rev_id)))
        If strMACAddr <> "" Then
            vseMACNet.Visible = bIsMacAddrAvailable
        Else
            vseMACNet.Visible = False
        End If


        LoadFromSubscriber = True

	End Function
End Class
