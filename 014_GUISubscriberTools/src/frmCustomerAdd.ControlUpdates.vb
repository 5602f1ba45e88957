' Fills and switches the subscriber form's controls. LoadfromSiteDetails copies one site-details
' record into the text boxes and checks its panel type against the panel list control. It then
' calls ShowEthernetIPAddrCntl to show the record's four-part IP address in the address box.
' UpdateControls sets enabled and visible states for the chosen action and then hands off to
' UpdateControlsForPiranha, which toggles fields by panel kind. ValidateIP reads the address box
' back, stores the octets in mSiteIPAddress and reports whether the address is acceptable.
' MrecSiteDetailsDetail is shared form state read by both the loader and the IP display.
Option Strict Off
Option Explicit On

Imports System.Environment
Imports Microsoft.VisualBasic.Compatibility

Partial Friend Class frmCustomerAdd
	Inherits System.Windows.Forms.Form



	''' <summary>
	''' Returns True only when the record exists and ctlPanelsList1 accepts its panel type. On a
	''' missing record it also sets mUnloadInActivate and shows an error. Most fields get &amp; ""
	''' before RTrim, so a Null field becomes an empty string instead of failing.
	''' </summary>
	Private Function LoadfromSiteDetails() As Boolean
		Dim dEventDateTime As Double
		Dim strfirstName As String
		Dim strlastName As String
		Dim nMasterFlag As Integer
		
		
		
		If (MrecSiteDetailsDetail Is Nothing) Then
			strResInfo = mobjCompassErrRes.Description(764)
			MsgBox(strResInfo, MsgBoxStyle.Critical, DOWNLOAD_CAPTION)
			mUnloadInActivate = True
			LoadfromSiteDetails = False
			Exit Function
		End If
		
		
		mPanel_Id = MrecSiteDetailsDetail.Fields("Panel_Family").Value

        txtReceiver.Text = RTrim(MrecSiteDetailsDetail.Fields("Site_Name").Value & "")
        txtAccount.Text = RTrim(MrecSiteDetailsDetail.Fields("account_number").Value)
        ' mAccountNum keeps the account number as loaded, apart from whatever the user later types
        ' into txtAccount.
        mAccountNum = txtAccount.Text

        txtLastName.Text = ""

        strfirstName = RTrim(MrecSiteDetailsDetail.Fields("Contact_Name").Value & "")
        txtfirstName.Text = strfirstName


        txtBusiness.Text = ""


        ' Val gives 0 for an empty or non-numeric Class value. The number is used below to pick
        ' the cmbclass item whose item data matches it.
        nMasterFlag = Val(MrecSiteDetailsDetail.Fields("Class").Value & "")
		txtVoicePhone.Text = RTrim(MrecSiteDetailsDetail.Fields("Tel_Number").Value & "")

        txtpanelphone.Text = RTrim(MrecSiteDetailsDetail.Fields("Remote_Tel_Number").Value & "")

        txtFax.Text = ""

        txtAddr1.Text = RTrim(MrecSiteDetailsDetail.Fields("Address").Value & "")
        txtAddr2.Text = RTrim(MrecSiteDetailsDetail.Fields("Area").Value & "")
        txtCity.Text = RTrim(MrecSiteDetailsDetail.Fields("Town").Value & "")

        txtState.Text = ""
        txtZip.Text = RTrim(MrecSiteDetailsDetail.Fields("Post_Code").Value & "")
        txtZip_Ext.Text = ""

        txtUDF1.Text = RTrim(MrecSiteDetailsDetail.Fields("User_Field_1").Value & "")
        txtUDF2.Text = RTrim(MrecSiteDetailsDetail.Fields("User_Field_2").Value & "")

        txtNotes.Text = RTrim(MrecSiteDetailsDetail.Fields("Site_Information").Value & "")
        txtPortNumber.Text = RTrim(MrecSiteDetailsDetail.Fields("Remote_Port_Number").Value & "")

        'Community to Class 20020710
        cmbclass.SelectedIndex = mobjGUI.find_itemdata(cmbclass, nMasterFlag)


        txtCallerID.Text = ""

        If dEventDateTime > 0 Then
            txtCallerID.Text = VB6.Format(Date.FromOADate(dEventDateTime), "") & vbCrLf
        End If

        ' The caller-ID box ends with the first name and the last name, each on its own line.
        txtCallerID.Text = txtCallerID.Text & strfirstName & vbCrLf & strlastName


        txtFirmware.Text = ""
        txtEEProm.Text = ""

        mPanel_type_rev_id = MrecSiteDetailsDetail.Fields("Panel_type_rev_id").Value
        ' The list control is given the record's panel type, so IsValid and Panel_rev_text below
        ' reflect that type.
        ctlPanelsList1.panel_type_rev_id = mPanel_type_rev_id

        If ctlPanelsList1.IsValid = False Then
            If mPanel_type_rev_id <> 0 Then   '7/4/2003: Added condition to avoid displaying this error message when stop button is press while downloding subscriber from the receiver, BTS issue 5339
                MsgBox(I18N(63, "Panel selected is not supported by the active companies"), MsgBoxStyle.Critical, DOWNLOAD_CAPTION)
            End If
            ' Leaving here returns False, because the result was never set, and the MAC and IP
            ' display steps are skipped.
            Exit Function
        Else
            strLastPanelRevName = ctlPanelsList1.Panel_rev_text
        End If

        ' The MAC group is shown only when GetTCPValue returns text for this panel type and
        ' bIsMacAddrAvailable is True.
        If GetTCPValue((ctlPanelsList1.panel_type_rev_id)) <> "" Then
            vseMACNet.Visible = bIsMacAddrAvailable
        Else
            vseMACNet.Visible = False
        End If

        ' Fills the IP box from the same record that was checked at the top.
        ShowEthernetIPAddrCntl(True)

		LoadfromSiteDetails = True
	End Function
	' updates the control's properties based on selected action
	
	Private Sub UpdateControls(ByRef IsPiranha As Boolean, ByRef CustomerAction As Short)
        
        ' On any error the handler logs a trace line and Resume Next goes on with the following
        ' statement, so one failing setting does not stop the rest.
        On Error GoTo UpdateControls_Err
		' Action 0 makes the form read-only, 1 is the modify view (its OK tag speaks of updating
		' the current subscriber) and 2 is the add view. Any other value changes nothing here
		' before the Piranha step.
		Select Case CustomerAction
			Case 0
				vsePanel.Enabled = False
				vseCustomerData.Enabled = False
				txtReceiver.Enabled = False
				vseCallerID.Enabled = False
				txtAccount.Enabled = False
				txtNotes.Enabled = False
				btnmodifyok.Visible = False
                ' The list control's enable properties take integers: -1 enables and 0 disables,
                ' the VB True and False values.
                ctlPanelsList1.EnablePanelName = 0
                ctlPanelsList1.EnableRev = 0
                vseMACNet.Enabled = False
			Case 1
				vsePanel.Enabled = True
                vseMACNet.Enabled = True
                ' In modify mode OK follows SUB_FOCUSPA_READ_ONLY, and Print needs SUB_PRINT as
                ' well. For example, with SUB_PRINT false, Print stays disabled whatever the other
                ' flag says.
                btnmodifyok.Enabled = CBool(SUB_FOCUSPA_READ_ONLY)
                If CBool(SUB_PRINT) Then
                    btnPrint.Enabled = CBool(SUB_FOCUSPA_READ_ONLY)
                Else
                    btnPrint.Enabled = False
                End If
                vseCustomerData.Enabled = True
				txtReceiver.Enabled = True
				vseCallerID.Enabled = True
                txtAccount.Enabled = True
				txtNotes.Enabled = True
				btnmodifyok.Visible = True
                ctlPanelsList1.EnablePanelName = -1
                ctlPanelsList1.EnableRev = -1
                btnmodifyok.Text = I18N(38, "&OK")
                btnmodifyok.Tag = "|" & I18N(39, "Select to update current subscriber information.") & "|"
			Case 2
				vsePanel.Enabled = True
                vseMACNet.Enabled = True
                vseCustomerData.Enabled = True
				vseCallerID.Enabled = True
				txtReceiver.Enabled = True
				txtAccount.Enabled = True
				txtNotes.Enabled = True
				btnmodifyok.Visible = True
                btnmodifyok.Enabled = True
                btnPrint.Enabled = False
				ctlPanelsList1.EnablePanelName = -1
                ctlPanelsList1.EnableRev = -1
                btnmodifyok.Text = I18N(38, "&OK")
                btnmodifyok.Tag = "|" & I18N(40, "Select to Add subscriber information.") & "|"
		End Select
		' This runs after the Select, so its settings win. View mode 0 disables vseCustomerData
		' again afterwards.
		UpdateControlsForPiranha(IsPiranha)
		If CustomerAction = 0 Then vseCustomerData.Enabled = False
		
        Exit Sub
UpdateControls_Err:
        LogTraceInfo(0, "GUIsubscriberTools->frmcustomeradd->UpdateControls", "Function EXIT")
        Resume Next
	End Sub
	''' <summary>
	''' Non-Piranha panels get the last name, business, fax, state, zip extension, class and group
	''' fields enabled. Piranha panels show the port number field instead. Notes is capped at 255
	''' characters either way.
	''' </summary>
	Private Sub UpdateControlsForPiranha(ByRef IsPiranha As Boolean)
        
        On Error GoTo UpdateControlsForPiranha_Err
		Dim blnEnabled_non_Piranha As Boolean
		
		' Enable/Disable controls that are unique to Piranha
        blnEnabled_non_Piranha = Not (IsPiranha)
		' Always enabled here, whatever the panel kind.
		vseCustomerData.Enabled = True

		
		txtLastName.Enabled = blnEnabled_non_Piranha
		txtBusiness.Enabled = blnEnabled_non_Piranha
		
		txtFax.Enabled = blnEnabled_non_Piranha
		
	
		txtState.Enabled = blnEnabled_non_Piranha
		txtZip_Ext.Enabled = blnEnabled_non_Piranha
		cmbclass.Enabled = blnEnabled_non_Piranha
		cmbgroup.Enabled = blnEnabled_non_Piranha
		txtPortNumber.Visible = IsPiranha
		lblPortNumber.Visible = IsPiranha
		If IsPiranha = True Then
			txtNotes.MaxLength = 255
		Else
			txtNotes.MaxLength = 255
		End If
        
        Exit Sub
UpdateControlsForPiranha_Err:
        LogTraceInfo(0, "GUIsubscriberTools->frmcustomeradd->UpdateControlsForPiranha", "Function EXIT")
        Resume Next
	End Sub
    ''' <summary>
    ''' With bShow True the box is shown, cleared and then filled from the record's four
    ''' Remote_IP_Address fields. With False it is hidden and disabled, and its text is left as it
    ''' was.
    ''' </summary>
    Private Sub ShowEthernetIPAddrCntl(ByVal bShow As Boolean)
        Dim strIP() As String
        Dim iCount As Integer
        Dim strCompleteIP As String

        On Error GoTo ShowEthernetIPAddrCntl_Err

        strCompleteIP = ""
        If bShow = True Then
            txtEthernetIPAddress.Enabled = True
            txtEthernetIPAddress.Visible = True
            txtEthernetIPAddress.Text = strCompleteIP
            ' A new site has no record, and so no address, yet.
            If MrecSiteDetailsDetail Is Nothing Then Exit Sub
            'For mantis issue No: 3447 & 3527  on 03-Jan-2005
            ReDim strIP(3)

            strIP(0) = MrecSiteDetailsDetail.Fields("Remote_IP_Address1").Value
            strIP(1) = MrecSiteDetailsDetail.Fields("Remote_IP_Address2").Value
            strIP(2) = MrecSiteDetailsDetail.Fields("Remote_IP_Address3").Value
            strIP(3) = MrecSiteDetailsDetail.Fields("Remote_IP_Address4").Value

            For iCount = 0 To 3
                ' Each octet is padded with zeros to the three digits the mask 000.000.000.000 takes.
                ' For example "10","0","0","1" gives "010.000.000.001." (16 characters).
                strIP(iCount) = strIP(iCount).PadLeft(3, "0"c)
                strCompleteIP = strCompleteIP & strIP(iCount) & "."
            Next iCount

            ' Remove(15) drops everything from index 15 on, which is the trailing dot after the
            ' fourth octet.
            strCompleteIP = strCompleteIP.Remove(15)
            txtEthernetIPAddress.Text = strCompleteIP
        Else
            txtEthernetIPAddress.Enabled = False
            txtEthernetIPAddress.Visible = False
        End If

        Exit Sub

ShowEthernetIPAddrCntl_Err:
        ' Any error while reading or padding the octets ends here with a plain message box, and
        ' the box keeps whatever text it had by then.
        MsgBox("inside ShowEthernetIPAddrCntl_Err")

    End Sub

    ''' <summary>
    ''' Returns 1 when the box is blank or holds an acceptable address, and 0 (False as a Short)
    ''' otherwise. When all four parts are filled, they are stored in mSiteIPAddress.
    ''' </summary>
    Private Function ValidateIP() As Short
        Dim IPAddr() As String

        On Error GoTo ValidateIP_Err

        ValidateIP = 1
        ReDim IPAddr(3)

        ' Unfilled digit positions are stripped of spaces below. Text with fewer than three dots
        ' makes the indexing fail, and the error handler then returns 0.
        IPAddr = txtEthernetIPAddress.Text.Split(".")
        IPAddr(0) = IPAddr(0).Replace(" ", "")
        IPAddr(1) = IPAddr(1).Replace(" ", "")
        IPAddr(2) = IPAddr(2).Replace(" ", "")
        IPAddr(3) = IPAddr(3).Replace(" ", "")

        'Initially all four digit is space then consider as valid IP address because after that default valid
        If (IPAddr(0) = "" And IPAddr(1) = "" And IPAddr(2) = "" And IPAddr(3) = "") Then

            'do nothing
        ElseIf (IPAddr(0) = "" Or IPAddr(1) = "" Or IPAddr(2) = "" Or IPAddr(3) = "") Then
            MsgBox(I18N(133, "Invalid IP Address. ") & vbCr & I18N(134, "Valid range for 1st digit = 1-126, 128-255. "), MsgBoxStyle.Critical, DOWNLOAD_CAPTION)
            ValidateIP = False
        Else
            ' Convert.ToInt32 throws on text that is not a number, which also ends in the error
            ' handler with 0.
            mSiteIPAddress.IPAddrDisplay1 = Convert.ToInt32(IPAddr(0))
            mSiteIPAddress.IPAddrDisplay2 = Convert.ToInt32(IPAddr(1))
            mSiteIPAddress.IPAddrDisplay3 = Convert.ToInt32(IPAddr(2))
            mSiteIPAddress.IPAddrDisplay4 = Convert.ToInt32(IPAddr(3))

            ' The first octet may not be 0 or 127; 0.0.0.0, which a site without an address stores, stays valid.
            If (mSiteIPAddress.IPAddrDisplay1 = 0 And CInt(mSiteIPAddress.IPAddrDisplay2) + CInt(mSiteIPAddress.IPAddrDisplay3) + CInt(mSiteIPAddress.IPAddrDisplay4) > 0) Or mSiteIPAddress.IPAddrDisplay1 = 127 Or mSiteIPAddress.IPAddrDisplay1 > 255 Or mSiteIPAddress.IPAddrDisplay2 > 255 Or mSiteIPAddress.IPAddrDisplay3 > 255 Or mSiteIPAddress.IPAddrDisplay4 > 255 Then
                MsgBox(I18N(133, "Invalid IP Address. ") & vbCr & I18N(134, "Valid range for 1st digit = 1-126, 128-255. "), MsgBoxStyle.Critical, DOWNLOAD_CAPTION)
                ' A rejected address is zeroed in mSiteIPAddress, so no rejected octets are kept.
                mSiteIPAddress.IPAddrDisplay1 = 0
                mSiteIPAddress.IPAddrDisplay2 = 0
                mSiteIPAddress.IPAddrDisplay3 = 0
                mSiteIPAddress.IPAddrDisplay4 = 0

                ValidateIP = False
            End If
        End If

' Both the normal path and the error path leave through this label, which logs the exit trace.
ValidateIP_Exit:
        LogTraceInfo(0, "GUIsubscriberTools->frmcustomeradd->ValidateIP", "Fuction Exit")
        Exit Function

ValidateIP_Err:
        ValidateIP = False
        LogTraceError(0, "GUIsubscriberTools->frmcustomeradd->ValidateIP", Err.Description, Err.Number)
        Resume ValidateIP_Exit
    End Function
    Private Sub vseForm_Paint(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.PaintEventArgs) Handles vseForm.Paint

    End Sub
End Class
