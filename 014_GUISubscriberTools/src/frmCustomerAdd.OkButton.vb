' Validates and saves the customer form when OK is clicked, in add or modify mode as chosen by
' mCustomerAction, writing a Piranha site record through MobjSiteDetails or a subscriber record
' through MobjSubscriber. The checks run in a fixed chain: receiver group, panel selection, notes
' length, MAC address, account length against a size derived from the panel revision, then
' duplicate account, phone, GSM number, SIM ICCID and MAC checks, where only the account duplicate
' cannot be accepted by the user. Panel behaviour comes from setting Filter on the shared
' m_rsRecordset for a UIFeatureID and revision and clearing it with adFilterNone, so each test
' starts from the full set. After saving, the code updates phone and MAC, assigns the
' mass-download job, changes the panel type if it was altered, runs a telco-based account check
' and closes the form, while failed checks jump to btnmodifyok_Exit to restore the cursor and
' button.
Imports VB = Microsoft.VisualBasic
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Partial Friend Class frmCustomerAdd
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Handles OK for both adding and modifying. Flags such as gMTPanel, gDealer, IsFocus and
	''' gPanelTypeRevID are set early in this method and read further down and by the helpers it
	''' calls, so steps that set them must stay ahead of the checks that use them.
	''' </summary>
	Private Sub btnmodifyok_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnmodifyok.Click
		
		
		' Holds the text of an SQL count query, not a group name; it is built only for non-Piranha
		' panels.
		Dim mgroupname As String
		' Number of active subscribers already in the selected mass-download job for the chosen
		' panel revision, compared against the 1024 limit.
		Dim lngCount_add_pre_programmed As Integer
		Dim strMACAddr As String
		' Declared as Object so it can hold either DBNull.Value (no class chosen) or the selected
		' class's item data; it is written to class_id unchanged.
		Dim strClass As Object
		' ItemData of the selected cmbgroup entry; it is used both in the count query and as the
		' job passed to mdll_assign.
		Dim strGroup As Integer
		Dim strUDF1, strUDF2 As String
		Dim strNotes As String
		Dim PanelName As Integer
		Dim AccountSize As Short
		' Loop counter for the space padding of the account number; the loop runs from the current
		' length plus one up to 10.
		Dim lngcount As Short
		Dim strAccount As String
		Dim i As Integer
		Dim lngResult As Short
		Dim strErrorMsg As String
		' Result of the account-length helpers: 1 means the length is accepted, and any other
		' value is treated as a mismatch whose text is in strErrorMsg.
		Dim AcctSizeCheck As Short
		Dim phonenum As String
		' Starts at 0, holds the duplicate check result (-1 for a duplicate) and is then reused to
		' hold the MsgBox answer.
		Dim GsmPhoneNumExists As Short
		Dim SimICCIDExists As Short
		Dim iAns As Short
        Dim strReceiverTemp As String
        Dim objCS As clsSubscriberTools

        ' Set when a panel-type change leaves the account length unmatched; it is cleared again
        ' for the listed revisions when the length is 3, 4 or 10, and a True value blocks the
        ' save.
        Dim blnDuplicateAccountNumber As Boolean
        ' Set when the user agrees to drop the mass-download job because the panel type changed;
        ' the unassign itself runs only after ChangePanelType succeeds.
        Dim blnUnassignMDL As Boolean
        Dim blnsiteid As Boolean

		Dim panel_rev As Integer
        Dim lngPanelRev As Integer
        Dim lngPanelTypeResult As Integer
        Dim iTelco As Short
        Dim Result As Integer
        Dim callStack As Integer
        Dim funcName, errhandler As String

        ' Runtime errors go to btnmodifyok_Error; error number 5 resumes at the next statement,
        ' and every other number ends at btnmodifyok_Exit.
        On Error GoTo btnmodifyok_Error

        callStack = 0
        funcName = "GUIsubscriberTools->frmcustomeradd->btnmodifyok_click"
        errhandler = "function entry"
        Call LogTraceInfo(callStack, funcName, errhandler)

        blnUnassignMDL = False
        Dim objAppError As CompassErrorsDNET.clsAppError
        Dim objSubscriber1 As DBPanelServerDNET.DBSubscriber, objSubscriber2 As DBPanelServerDNET.DBSubscriber
        objAppError = New CompassErrorsDNET.clsAppError
        ' Reset on every click so a revision change seen on an earlier click cannot widen the
        ' account-length rule below.
        blnPanelRevChanged = False


        ' Trimmed copies used for validation and duplicate checks; later steps read the untrimmed
        ' text boxes again.
        strReceiverTemp = VB.Trim(txtReceiver.Text)
        strAccount = VB.Trim(txtAccount.Text)

        ' Disabled so a second click cannot start a second save while this one runs;
        ' btnmodifyok_Exit enables it again, and the success path closes the form instead.
        btnmodifyok.Enabled = False
        ' Cleared on each click so a value left from an earlier click does not select the 10-digit
        ' account-length branch below.
        g_blnPMTPanel_10digit = False

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor


        ' In Visual Basic a string compared with vbNullString equals an empty string too, so a
        ' blank or all-space receiver group stops here.
        If strReceiverTemp = vbNullString Then
            strResInfo = I18N(18, "Please enter the Receiver Group!")

            MsgBox(strResInfo, MsgBoxStyle.Exclamation, DOWNLOAD_CAPTION)
            txtReceiver.Focus()
            GoTo btnmodifyok_Exit
        End If

        ' A value of 0 from the panels control for either the name or the revision means nothing
        ' valid is selected.
        PanelName = ctlPanelsList1.panel_name_id
        panel_rev = ctlPanelsList1.panel_type_rev_id

        ' On add, a Piranha panel gets a fresh clsSiteDetails so Add_New_Site fills a new object
        ' rather than one left from an earlier attempt.
        If IsPiranhaPanel(panel_rev) = True Then
            If (mCustomerAction = Acustomeradd) Then

                MobjSiteDetails = New PanelServer.clsSiteDetails
            End If
        End If

        ' The invalid-selection branch uses no GoTo; it reaches btnmodifyok_Exit by falling past
        ' the End If of the Else part.
        If (PanelName = 0) Or (panel_rev = 0) Then
            strResInfo = I18N(19, "Please select a valid Panel Name and revision!")

            MsgBox(strResInfo, MsgBoxStyle.Exclamation, DOWNLOAD_CAPTION)
            ctlPanelsList1.Focus()
        Else
            ' mPanel_type_rev_id is the revision the form holds for this customer, so this is True
            ' only when the user picked a different revision.
            blnPanelRevChanged = (mPanel_type_rev_id <> panel_rev)
            ' The filter is applied only when the behaviour set has rows; when it is empty IsFocus
            ' keeps whatever value it already had.
            If m_rsRecordset.RecordCount > 0 Then
                m_rsRecordset.Filter = "UIFeatureID=50014 AND PanelTypeRevId=" & panel_rev

                If (m_rsRecordset.RecordCount > 0) Then ' An entry for the piranha serial number was found in UIBehaviour
                    IsFocus = True
                Else
                    IsFocus = False
                End If
            End If
            ' Clearing the filter matters because every later test reads RecordCount, which would
            ' otherwise count only the rows of this filter.
            m_rsRecordset.Filter = adFilterNone

            Dim mPanel_type As PTServerDNET.clsPanelType = New PTServerDNET.clsPanelType
            Dim recPanelTypeDetail As PTServerDNET.clsPanelType = New PTServerDNET.clsPanelType

            If Not mPanel_type Is Nothing Then
                recPanelTypeDetail = mPanel_type.get_PanelType(panel_rev)
                ' gNew_company_id is compared with CMSISERVICE and P1_COMPANY below to decide
                ' whether dealer users may change the account number or receiver group.
                gNew_company_id = recPanelTypeDetail.CompanyID 'Returns the Panels parent company id and not the actual company id(001)
                recPanelTypeDetail = Nothing
            End If

            If Not mPanel_type Is Nothing Then
                mPanel_type = Nothing
            End If


            ' Blank or all-space notes are saved as an empty string rather than as whitespace.
            strNotes = ""

            If Len(Trim(txtNotes.Text)) <> 0 Then
                strNotes = VB.Trim(txtNotes.Text)
            End If


            ' Notes over 1201 characters clear the box and fall through to btnmodifyok_Exit
            ' without saving anything.
            If Len(strNotes) > 1201 Then

                MsgBox(I18N(20, "Please enter notes within 1201 characters"), MsgBoxStyle.Exclamation, DOWNLOAD_CAPTION)
                txtNotes.Text = ""
                txtNotes.Focus()
            Else

                ' The MAC check runs only while the MAC panel is shown; the address is the combo
                ' prefix followed by the trimmed text box, so "001122" plus "334455" gives the
                ' required 12 characters.
                If (vseMACNet.Visible = True) Then
                    If (VB.Trim(txtMACAddr.Text) <> "") Then

                        strMACAddr = cmbMACAddr.Text & VB.Trim(txtMACAddr.Text)
                        If (Len(strMACAddr) > 0) And (Len(strMACAddr) <> 12) Then
                            MsgBox(I18N(21, "Invalid MAC Address.It should be 12 digits in length"), MsgBoxStyle.Exclamation, DOWNLOAD_CAPTION)
                            ' Focus goes to whichever part is short: a prefix under 6 characters
                            ' points at the combo, otherwise at the text box.
                            If Len(VB.Trim(cmbMACAddr.Text)) < 6 Then
                                cmbMACAddr.Focus()
                            Else
                                txtMACAddr.Focus()
                            End If

                            GoTo btnmodifyok_Exit
                        End If
                    Else
                        strMACAddr = ""
                    End If
                End If

                '------Check for MMU  Panel------
                If m_rsRecordset.RecordCount > 0 Then
                    ' Rows for this feature mark the revision as an MMU panel; gDealer is set only
                    ' when IsCorporate reports 0 for CMSISERVICE, and both flags keep their old
                    ' values when the behaviour set is empty.
                    m_rsRecordset.Filter = "UIFeatureID=31 AND PanelTypeRevId=" & panel_rev

                    If (m_rsRecordset.RecordCount > 0) Then
                        gMTPanel = True
                        If IsCorporate(CMSISERVICE) = 0 Then
                            gDealer = True
                        End If
                    Else
                        gMTPanel = False
                        gDealer = False
                    End If
                End If

                m_rsRecordset.Filter = adFilterNone
                ' This revision is forced to the MMU flags whatever the behaviour table says,
                ' using the same dealer rule as above.
                If panel_rev = 427 Then 'Only for P2MTEL Alpha
                    gMTPanel = True
                    If IsCorporate(CMSISERVICE) = 0 Then
                        gDealer = True
                    End If
                End If

                objPTDBServer = New PTDBServerDNET.clsDBProduct
                strActiveCompanies = objPTDBServer.get_DBActiveCompaniesNOParents()
                ' When company 5 is active, the listed revisions get a fixed account size of 4;
                ' every other revision, or any revision when that company is not active, takes its
                ' size from getDBAccountSize.
                If (objPTDBServer.IsCompanyActive(5, strActiveCompanies) <> 0) Then
                    Select Case panel_rev
                        'modification added 'Or' condition for contactID and ID Plus 3/15/6,if panel is contact ID or ID plus then account size is '4'
                        Case 363, 416, 493, 532, 467, 419, 359, 475, 452, 395, 436, 610
                            AccountSize = 4 'All reciever standard(NORVIBEX) accounts comes under this category and RCT has only standard accounts
                        Case Else
                            AccountSize = getDBAccountSize(panel_rev)
                    End Select
                Else
                    AccountSize = getDBAccountSize(panel_rev)
                End If
                ' A Focus panel overrides whatever size was found above with 4.
                If IsFocus Then
                    AccountSize = 4
                End If
                ' These globals are published before the length checks and the later helpers run,
                ' since those calls read the current panel selection from them.
                gNew_panel_type_rev_id = panel_rev
                g_panel_name_id = CShort(PanelName)
                gPanelTypeRevID = CShort(panel_rev)
                If IsPiranhaPanel(panel_rev) Then
                    If Not txtPortNumber.Text = vbNullString Then
                        ' A port with more than 5 characters or above 65535 is refused; text that
                        ' is not numeric makes CDbl raise an error, which the handler below
                        ' reports before exiting.
                        If (Len(txtPortNumber.Text) > 5) Or (CDbl(txtPortNumber.Text) > 65535) Then

                            MsgBox(I18N(131, "Please enter value less than 65536 for Remote port number"), MsgBoxStyle.Critical, DOWNLOAD_CAPTION)
                            txtPortNumber.Focus()
                            GoTo btnmodifyok_Exit

                        End If
                    End If
                    ' Piranha and other panels use different length rules; either call leaves the
                    ' message for a mismatch in strErrorMsg, which the branches below show.
                    AcctSizeCheck = CheckForAccountLengthPiranha(Len(txtAccount.Text), AccountSize, strErrorMsg, mCustomerAction)

                Else
                    AcctSizeCheck = CheckForAccountLength(Len(txtAccount.Text), AccountSize, strErrorMsg, mCustomerAction)
                End If

                'Modification added following IF block to check whether DB account size is equal to account number length
                'This block of IF block is added in AddnewCustomer() fuction,so added the same logic in ModifyCustomer() function
                'To allow Partial Programming account size can be 10 for DealerWare
                If mCustomerAction = Amodifycustomer And gNew_company_id = CMSISERVICE Then

                    If gDealer Then
                        If txtAccount.Text <> mAccountNum Then
                            txtAccount.Text = mAccountNum
                            txtAccount.Focus()
                            MsgBox(I18N(22, "Sorry, you do not have permissions to change the Account number for this panel"), MsgBoxStyle.Information, DOWNLOAD_CAPTION)
                            GoTo btnmodifyok_Exit
                        End If
                    End If
                End If
                ' A mismatch is not always fatal: an MMU panel being added, with revision changed,
                ' or with action 3, is rechecked with the 10-digit rule or allowed 3, 4 or 10
                ' digits on the listed revisions; an MMU dealer editing keeps the original number;
                ' all other cases stop. For example rev 835 with a 10-digit account passes, but
                ' with 6 digits shows strErrorMsg and stops.
                If AcctSizeCheck <> 1 Then ' Unmatched account validation
                    ' The condition holds for any non-dealer MMU user, and for a dealer only when
                    ' adding, when the action value is 3, or when the revision changed.
                    If gMTPanel And ((Not gDealer) Or (gDealer And (mCustomerAction = Acustomeradd Or mCustomerAction = 3 Or blnPanelRevChanged))) Then    'MMU and not Dealer user
                        If g_blnPMTPanel_10digit Then
                            ' The global is set again right before CheckForAccountLength, which
                            ' reads the selected revision from it.
                            gPanelTypeRevID = CShort(panel_rev) 'gPanelTypeRevID is not set at this time
                            AcctSizeCheck = CheckForAccountLength(Len(txtAccount.Text), AccountSize, strErrorMsg, mCustomerAction)
                            ' A result of 0 from this second check stops the save; any other value
                            ' lets the 10-digit account through.
                            If AcctSizeCheck = 0 Then
                                MsgBox(strErrorMsg, MsgBoxStyle.Critical, DOWNLOAD_CAPTION)
                                GoTo btnmodifyok_Exit
                            End If
                        Else
                            If panel_rev = 835 Or panel_rev = 781 Or panel_rev = 795 Or panel_rev = 799 Or panel_rev = 890 Or _
                                panel_rev = 891 Or panel_rev = 1002 Or panel_rev = 1003 Or panel_rev = 404 Then
                                If Not (Len(txtAccount.Text) = 3 Or Len(txtAccount.Text) = 4 Or Len(txtAccount.Text) = 10) Then
                                    iAns = MsgBox(strErrorMsg, MsgBoxStyle.Critical, DOWNLOAD_CAPTION)
                                    txtAccount.Focus()
                                    GoTo btnmodifyok_Exit
                                End If

                            Else

                                iAns = MsgBox(strErrorMsg, MsgBoxStyle.Information, DOWNLOAD_CAPTION)
                                txtAccount.Focus()
                                GoTo btnmodifyok_Exit
                            End If
                        End If
                    ElseIf gMTPanel And gDealer Then    'MMU and Dealer user
                        ' An MMU dealer who edited the account number gets the original number
                        ' restored; an unchanged number with a length mismatch is allowed to
                        ' continue.
                        If txtAccount.Text <> mAccountNum Then
                            txtAccount.Text = mAccountNum
                            txtAccount.Focus()
                            MsgBox(strErrorMsg, MsgBoxStyle.Information, DOWNLOAD_CAPTION)
                            GoTo btnmodifyok_Exit
                        End If
                    Else                                'All others
                        MsgBox(strErrorMsg, MsgBoxStyle.Information, DOWNLOAD_CAPTION)
                        txtAccount.Focus()
                        GoTo btnmodifyok_Exit
                    End If
                End If


                ' PAC systems validate the receiver group, Focus panels validate receiver and
                ' account together, and all others get -1, which the test below treats as passing.
                If g_IsPAC Then

                    lngResult = PAC_Reciever_Validation(strReceiverTemp)

                Else ' No need to check Receiver group, just require account number.


                    If IsFocus Then
                        lngResult = Receiver_Account_Validation_FocusPanels(PanelName, strReceiverTemp, strAccount)
                    Else
                        lngResult = -1
                    End If

                End If

                ' Only 0 from the validation stops the save; the helper is expected to have told
                ' the user why.
                If lngResult = 0 Then

                    GoTo btnmodifyok_Exit
                End If

                If mCustomerAction = Acustomeradd Then
                    ' -8, -10 and -1 (the check failed) are hard stops that cannot be overridden; any
                    ' other result lets the add continue.
                    lngResult = Check_Account_Dups(strAccount, strReceiverTemp, panel_rev)

                    'IF the results indicate they are duplicates, then indicate error to user, this is a hard error, they can not continue until they enter a unique ID combination.

                    'Modification added following IF condition block to check whether total account number length and account number
                    'of deleted panel combination is already exist in subscriber table to avoid database error

                    If lngResult = -8 Then
                        MsgBox(strReceiverTemp & " - " & strAccount & Chr(13) & I18N(23, "Receiver Group and Account number combination already in use, please re-enter a Valid combination!"), MsgBoxStyle.Exclamation, DOWNLOAD_CAPTION)
                        GoTo btnmodifyok_Exit
                    ElseIf lngResult = -10 Then
                        MsgBox(strReceiverTemp & " - " & strAccount & Chr(13) & I18N(24, "There is a deleted panel to be purged that is already using the selected Receiver group and Account number combination.") & ControlChars.CrLf & I18N(25, "Please re-enter a valid combination or purge the deleted account !"), MsgBoxStyle.Exclamation, DOWNLOAD_CAPTION)
                        GoTo btnmodifyok_Exit
                    ElseIf lngResult = -1 Then
                        ' -1 from the duplicate check stops the save without a message here.
                        GoTo btnmodifyok_Exit
                    End If
                    'Modification added following IF condition block to check whether total account phone number  is already exist in subscriber table to avoid database error
                    If txtpanelphone.Text <> vbNullString Then
                        ' A duplicate panel phone number is a warning only: OK keeps it, Cancel
                        ' stops. DefaultButton2 makes Cancel the default, so pressing Enter
                        ' refuses the duplicate.
                        lngResult = Check_Duplicate_Phone_number(txtpanelphone.Text)
                        If lngResult = -1 Then
                            strResInfo = mobjCompassErrRes.Description(783)

                            lngResult = MsgBox(strResInfo & vbCr & I18N(26, "Allow duplicate phone number?"), MsgBoxStyle.OkCancel Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2, DOWNLOAD_CAPTION)

                            If lngResult = MsgBoxResult.Cancel Then
                                txtpanelphone.Focus()
                                GoTo btnmodifyok_Exit
                            End If
                        End If
                    End If

                    ' GSM number and SIM ICCID are checked only on PAC systems; otherwise both
                    ' variables stay 0 and the block below is skipped.
                    If Not (txtUDF1.Text = vbNullString) And g_IsPAC Then

                        GsmPhoneNumExists = Check_Duplicate_GSM_PhoneNo(txtUDF1.Text)
                    End If

                    If Not txtUDF2.Text = vbNullString And g_IsPAC Then
                        SimICCIDExists = Check_Duplicate_SIMICCID(txtUDF2.Text)
                    End If

                    ' Or on the two Short values is bitwise, so the block runs when either check
                    ' returned a nonzero value; for example -1 Or 0 is -1, which is True.
                    If (GsmPhoneNumExists Or SimICCIDExists) Then
                        If GsmPhoneNumExists = -1 Then
                            strResInfo = mobjCompassErrRes.Description(1010)
                            ' The duplicate result is overwritten with the MsgBox answer, so only
                            ' the button pressed matters after this line.
                            GsmPhoneNumExists = MsgBox(strResInfo & vbCr & I18N(155, "Allow duplicate phone number(GSM)?"), MsgBoxStyle.OkCancel Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2, DOWNLOAD_CAPTION)

                            If GsmPhoneNumExists = MsgBoxResult.Cancel Then
                                txtUDF1.Focus()
                                GoTo btnmodifyok_Exit
                            End If

                        End If


                        If (SimICCIDExists = -1) Then
                            strResInfo = mobjCompassErrRes.Description(1011)
                            SimICCIDExists = MsgBox(strResInfo & vbCr & I18N(156, "Allow duplicate SIMICCID?"), MsgBoxStyle.OkCancel Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2, DOWNLOAD_CAPTION)

                            If SimICCIDExists = MsgBoxResult.Cancel Then
                                txtUDF2.Focus()
                                GoTo btnmodifyok_Exit
                            End If
                        End If
                    End If
                    ' The MAC is rebuilt from the boxes even when the MAC panel is hidden, so a
                    ' hidden but filled address is still checked here.
                    If (VB.Trim(txtMACAddr.Text) <> "") Then
                        strMACAddr = cmbMACAddr.Text & VB.Trim(txtMACAddr.Text)
                    Else
                        strMACAddr = ""
                    End If

                    ' Piranha panels skip the MAC duplicate check; for others a duplicate is a
                    ' warning that OK accepts and Cancel refuses.
                    If (strMACAddr <> vbNullString) And (Not IsPiranhaPanel(panel_rev)) Then

                        lngResult = MobjSubscriber.CheckForDuplicateMacAddress(strMACAddr)
                        If lngResult = -1 Then
                            strResInfo = I18N(27, "Warning, MAC address already in use by another customer!")
                            lngResult = MsgBox(strResInfo & vbCr & I18N(28, "Allow duplicate MAC Address?"), MsgBoxStyle.OkCancel Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2, DOWNLOAD_CAPTION)
                            If lngResult = MsgBoxResult.Cancel Then
                                txtMACAddr.Focus()
                                GoTo btnmodifyok_Exit
                            End If
                        End If
                    End If
                End If
                'Modification added following IF condition block to check whether total account phone number  is already exist in subscriber table to avoid database error

                If mCustomerAction = Amodifycustomer Then

                    If Not txtpanelphone.Text = vbNullString Then
                        ' Modify repeats the same optional duplicate prompts as add, since the
                        ' phone, GSM and SIM values may have been edited.
                        lngResult = Check_Duplicate_Phone_number(txtpanelphone.Text)
                        If lngResult = -1 Then
                            strResInfo = mobjCompassErrRes.Description(783)

                            lngResult = MsgBox(strResInfo & vbCr & I18N(26, "Allow duplicate phone number?"), MsgBoxStyle.OkCancel Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2, DOWNLOAD_CAPTION)

                            If lngResult = MsgBoxResult.Cancel Then
                                txtpanelphone.Focus()
                                GoTo btnmodifyok_Exit
                            End If
                        End If
                    End If
                    If Not (txtUDF1.Text = vbNullString) And g_IsPAC Then
                        GsmPhoneNumExists = Check_Duplicate_GSM_PhoneNo(txtUDF1.Text)
                    End If
                    If Not txtUDF2.Text = vbNullString And g_IsPAC Then

                        SimICCIDExists = Check_Duplicate_SIMICCID(txtUDF2.Text)
                    End If

                    If (GsmPhoneNumExists Or SimICCIDExists) Then
                        If GsmPhoneNumExists = -1 Then
                            strResInfo = mobjCompassErrRes.Description(1010)
                            GsmPhoneNumExists = MsgBox(strResInfo & vbCr & I18N(155, "Allow duplicate phone number(GSM)?"), MsgBoxStyle.OkCancel Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2, DOWNLOAD_CAPTION)

                            If GsmPhoneNumExists = MsgBoxResult.Cancel Then
                                txtUDF1.Focus()
                                GoTo btnmodifyok_Exit
                            End If

                        End If


                        If (SimICCIDExists = -1) Then
                            strResInfo = mobjCompassErrRes.Description(1011)
                            SimICCIDExists = MsgBox(strResInfo & vbCr & I18N(156, "Allow duplicate SIMICCID?"), MsgBoxStyle.OkCancel Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2, DOWNLOAD_CAPTION)

                            If SimICCIDExists = MsgBoxResult.Cancel Then
                                txtUDF2.Focus()
                                GoTo btnmodifyok_Exit
                            End If
                        End If
                    End If

                    If (VB.Trim(txtMACAddr.Text) <> "") Then
                        strMACAddr = cmbMACAddr.Text & VB.Trim(txtMACAddr.Text)
                    Else
                        strMACAddr = ""
                    End If

                    ' On modify the MAC duplicate check runs only when the address differs from
                    ' tempMACAddress, so an unchanged address does not match against itself.
                    If tempMACAddress <> strMACAddr Then
                        If (strMACAddr <> vbNullString) And (Not IsPiranhaPanel(panel_rev)) Then
                            lngResult = MobjSubscriber.CheckForDuplicateMacAddress(strMACAddr)
                            If lngResult = -1 Then
                                strResInfo = I18N(27, "Warning, MAC address already in use by another customer!")
                                lngResult = MsgBox(strResInfo & vbCr & I18N(28, "Allow duplicate MAC Address?"), MsgBoxStyle.OkCancel Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2, DOWNLOAD_CAPTION)
                                If lngResult = MsgBoxResult.Cancel Then
                                    txtMACAddr.Focus()
                                    GoTo btnmodifyok_Exit
                                End If
                            End If
                        End If
                    End If
                End If

                ' class_id is written as DBNull unless a class is selected whose item data is
                ' greater than 0.
                strClass = DBNull.Value

                If cmbclass.SelectedIndex <> -1 Then

                    If VB6.GetItemData(cmbclass, cmbclass.SelectedIndex) > 0 Then
                        strClass = VB6.GetItemData(cmbclass, cmbclass.SelectedIndex)
                    End If

                End If


                strGroup = VB6.GetItemData(cmbgroup, cmbgroup.SelectedIndex)
                'we should display error message if an MDL has more than the  required customer accounts.
                If Not IsPiranhaPanel(panel_rev) Then

                    'We are checking count of customers assigned to MDL and then sent to subscriber currently
                    mgroupname = "select COUNT (*) as abc  FROM panel" & " INNER JOIN Subscriber" & " ON panel.Panel_ID = Subscriber.panel_ID "


                    ' The count covers only subscribers with Subscriber_status 1 in the chosen job
                    ' and on the same panel revision.
                    mgroupname = mgroupname & " WHERE Subscriber.Subscriber_status=1 AND Subscriber.group_id =" & strGroup & " And Panel.panel_type_rev_id = " & panel_rev & " "


                    objSubscriber1 = New DBPanelServerDNET.DBSubscriber

                    lngCount_add_pre_programmed = objSubscriber1.GetCountOfMDLJobsQry(mgroupname)

                    ' A job already holding 1024 accounts for this revision refuses the new one
                    ' and puts the combo back to the previously selected entry, intmdlllistindex.
                    If lngCount_add_pre_programmed >= 1024 Then

                        MsgBox(I18N(29, "The Massdownload Job Name has already 1024 customer accounts assigned for the selected Panel Type Revision."), MsgBoxStyle.Information, DOWNLOAD_CAPTION)

                        cmbgroup.SelectedIndex = intmdlllistindex

                        GoTo btnmodifyok_Exit
                    End If

                End If
                'Panel type revision
                lngPanelRev = ctlPanelsList1.panel_type_rev_id

                ' The four IP octets are reset to 0 on every click; they are written to the
                ' Remote_IP_Address fields of the site record, so they stay 0 when the IP box is
                ' not validated.
                mSiteIPAddress.IPAddrDisplay1 = 0
                mSiteIPAddress.IPAddrDisplay2 = 0
                mSiteIPAddress.IPAddrDisplay3 = 0
                mSiteIPAddress.IPAddrDisplay4 = 0


                If mCustomerAction = Acustomeradd Then
                    If Not IsPiranhaPanel(lngPanelRev) Then
                        ' Any nonzero result from Add_New_Subscriber stops the save; on success
                        ' the new subscriber's Detail recordset becomes the record filled in
                        ' below, and mPanel_Id comes from its Panel_ID field.
                        lngResult = Add_New_Subscriber(mCurrentSession, MobjSubscriber, lngPanelRev, strReceiverTemp, strAccount)
                        If Not lngResult = 0 Then
                            GoTo btnmodifyok_Exit
                        End If
                        MrecSubscriberDetail = New ADODB.Recordset

                        MrecSubscriberDetail = MobjSubscriber.Detail
                        mPanel_Id = MrecSubscriberDetail.Fields("Panel_ID").Value 'Panel_Id added to the subscriber variable after AddNewCustomer()
                    Else
                        ' Piranha panels are added as a site instead; mPanel_Id is taken from the
                        ' site's Panel_Family field.
                        lngResult = Add_New_Site(mCurrentSession, MobjSiteDetails, lngPanelRev, strReceiverTemp, strAccount)
                        If Not lngResult = 0 Then
                            GoTo btnmodifyok_Exit
                        End If
                        MrecSiteDetailsDetail = New ADODB.Recordset

                        MrecSiteDetailsDetail = MobjSiteDetails.Detail
                        mPanel_Id = MrecSiteDetailsDetail.Fields("Panel_Family").Value 'Panel_Id added to the subscriber variable after AddNewCustomer()
                        'Code to validate the IP address
                        If txtEthernetIPAddress.Visible = True And txtEthernetIPAddress.Enabled = True Then
                            ' The IP address is validated only while its box is both visible and
                            ' enabled, and 0 from ValidateIP stops the save.
                            lngResult = ValidateIP()
                            If (lngResult = 0) Then
                                GoTo btnmodifyok_Exit
                            End If
                        End If
                    End If
                Else                                                    ' modify current Customer
                    'change format of account number in connectivity with panel revision
                    'Case when account format is 6(0-9,A-F) and panel revision is StarLink***
                    If Not MrecSubscriberDetail Is Nothing Then
                        If m_rsRecordset.RecordCount > 0 Then
                            ' The P1 flags use the revision stored in the subscriber record, not
                            ' the one just selected, and keep their old values when the behaviour
                            ' set is empty.
                            m_rsRecordset.Filter = "UIFeatureID=10025 AND PanelTypeRevId=" & CStr(CInt(MrecSubscriberDetail.Fields("Panel_type_rev_id").Value))


                            If (m_rsRecordset.RecordCount > 0) Then
                                gP1Panel = True

                                ' gP1Dealer is set only when IsCorporate reports 0 for P1_COMPANY.
                                If IsCorporate(P1_COMPANY) = 0 Then
                                    gP1Dealer = True
                                End If

                            Else
                                gP1Panel = False
                                gP1Dealer = False
                            End If
                        End If
                        m_rsRecordset.Filter = adFilterNone

                    End If
                    callStack = 0
                    funcName = "GUIsubscriberTools->frmCustomerAdd->btnmodifyok_Click"
                    errhandler = "gP1Panel =  " & CStr(gP1Panel)
                    ' Logs the P1 panel flag so the permission branch taken below can be traced.
                    Call LogTraceInfo(callStack, funcName, errhandler)

                    ' For a P1_COMPANY panel, a P1 dealer may change neither the account number
                    ' nor the receiver group; a changed value is restored from mAccountNum or
                    ' mReceiverGrp and the save stops.
                    If mCustomerAction = Amodifycustomer And gNew_company_id = P1_COMPANY Then
                        If gP1Dealer Then
                            If txtAccount.Text <> mAccountNum Then
                                txtAccount.Text = mAccountNum
                                txtAccount.Focus()
                                MsgBox("Sorry, you do not have permissions to change the Account number for this panel", MsgBoxStyle.Information, DOWNLOAD_CAPTION)
                                GoTo btnmodifyok_Exit
                            End If

                            If txtReceiver.Text <> mReceiverGrp Then
                                txtReceiver.Text = mReceiverGrp
                                txtReceiver.Focus()
                                MsgBox("Sorry, you do not have permissions to change the Receiver Group for this panel", MsgBoxStyle.Information, DOWNLOAD_CAPTION)
                                GoTo btnmodifyok_Exit
                            End If

                        End If
                    End If

                    ' When the revision changed, read_telco is set to 1 for revisions that have
                    ' feature 40002, and the account length is checked against the new revision.
                    lngPanelRev = panel_rev
                    If Not panel_rev = mPanel_type_rev_id Then 'the panel type has changed */
                        If (m_rsRecordset.RecordCount > 0) Then
                            m_rsRecordset.Filter = "UIFeatureID=40002 AND PanelTypeRevId=" & panel_rev
                            If (m_rsRecordset.RecordCount > 0) Then
                                read_telco = 1
                            End If
                        End If
                        m_rsRecordset.Filter = adFilterNone

                        AcctSizeCheck = CheckForAccountLength(Len(txtAccount.Text), AccountSize, strErrorMsg, mCustomerAction)
                        If AcctSizeCheck <> 1 Then 'unmatched account validation
                            ' A mismatch with an empty error message is let through; for the
                            ' listed revisions, lengths 3, 4 and 10 are also let through.
                            If strErrorMsg <> vbNullString Then
                                blnDuplicateAccountNumber = True
                                If panel_rev = 835 Or panel_rev = 781 Or panel_rev = 795 Or _
                                    panel_rev = 799 Or panel_rev = 890 Or panel_rev = 891 Or _
                                    panel_rev = 1002 Or panel_rev = 1003 Or panel_rev = 404 Then
                                    If Len(txtAccount.Text) = 3 Or Len(txtAccount.Text) = 4 Or Len(txtAccount.Text) = 10 Then
                                        blnDuplicateAccountNumber = False
                                    End If
                                End If
                                If blnDuplicateAccountNumber Then
                                    MsgBox(strErrorMsg, MsgBoxStyle.Critical, DOWNLOAD_CAPTION)
                                    txtAccount.Focus()
                                    GoTo btnmodifyok_Exit
                                End If
                            End If
                        End If

                        ' Changing to or from a Piranha panel is refused by putting panel_rev back
                        ' to the stored revision; the user is told, and the save continues with
                        ' the old revision.
                        blnsiteid = False
                        If IsPiranhaPanel(mPanel_type_rev_id) Then
                            panel_rev = mPanel_type_rev_id
                            MsgBox(I18N(129, "Migration from Piranha panel is not supported"), MsgBoxStyle.Information, DOWNLOAD_CAPTION)
                        ElseIf IsPiranhaPanel(panel_rev) Then 'Migration TO Piranha is not supported as one receiver account can be assigned to one panel
                            panel_rev = mPanel_type_rev_id
                            MsgBox(I18N(128, "Migration to Piranha panel is not supported"), MsgBoxStyle.Information, DOWNLOAD_CAPTION)
                        End If
                        lngPanelRev = panel_rev
                        'CHANGE PANEL TYPE
                        ctlPanelsList1.panel_type_rev_id = panel_rev
                        ' The previous and new revision names are stored on MobjSubscriber before
                        ' ChangePanelType is called further down.
                        If MobjSubscriber Is Nothing Then
                            'variable needed for the update of SubscriberTelco
                            MobjSubscriber = New PanelServer.clsSubscriber
                        End If
                        MobjSubscriber.PreviousPanelRevName = strLastPanelRevName
                        MobjSubscriber.ChangedPanelRevName = ctlPanelsList1.Panel_rev_text
                    End If 'change panel type/revision
                End If 'end mCustomerAction = Acustomeradd

                ' lngPanelRev is the selected revision on add and the possibly reverted revision
                ' on modify, so it decides whether a site record or a subscriber record is
                ' written.
                If IsPiranhaPanel(lngPanelRev) Then

                    'Code to validate the IP address
                    If (mCustomerAction = Amodifycustomer) Then
                        ' On modify the IP box is validated here, after any panel-type handling;
                        ' on add it was already validated right after Add_New_Site.
                        If txtEthernetIPAddress.Visible = True And txtEthernetIPAddress.Enabled = True Then
                            lngResult = ValidateIP()
                            If (lngResult = 0) Then
                                GoTo btnmodifyok_Exit
                            End If
                        End If
                    End If
                    If Not MrecSiteDetailsDetail Is Nothing Then
                        MrecSiteDetailsDetail.Fields("account_number").Value = txtAccount.Text
                        MrecSiteDetailsDetail.Fields("Site_Name").Value = txtReceiver.Text
                        MrecSiteDetailsDetail.Fields("Contact_Name").Value = txtfirstName.Text
                        MrecSiteDetailsDetail.Fields("Address").Value = txtAddr1.Text
                        MrecSiteDetailsDetail.Fields("Area").Value = txtAddr2.Text
                        MrecSiteDetailsDetail.Fields("Town").Value = txtCity.Text
                        MrecSiteDetailsDetail.Fields("Post_Code").Value = txtZip.Text
                        MrecSiteDetailsDetail.Fields("Tel_Number").Value = txtVoicePhone.Text
                        MrecSiteDetailsDetail.Fields("Remote_Tel_Number").Value = txtpanelphone.Text
                        MrecSiteDetailsDetail.Fields("Site_Information").Value = txtNotes.Text
                        MrecSiteDetailsDetail.Fields("Record_Deleted").Value = 0
                        ' A blank or non-numeric port is stored as DBNull instead of text.
                        If txtPortNumber.Text = "" Or txtPortNumber.Text = vbNullString Or Not IsNumeric(txtPortNumber.Text) Then
                            MrecSiteDetailsDetail.Fields("Remote_Port_Number").Value = DBNull.Value
                        Else
                            MrecSiteDetailsDetail.Fields("Remote_Port_Number").Value = txtPortNumber.Text
                        End If

                        MrecSiteDetailsDetail.Fields("Last_Overwrite_Complete").Value = 0
                        MrecSiteDetailsDetail.Fields("Based_On_Template").Value = 0
                        MrecSiteDetailsDetail.Fields("Is_Template").Value = 0
                        MrecSiteDetailsDetail.Fields("Last_RID_Day").Value = 0
                        MrecSiteDetailsDetail.Fields("Last_RID_Month").Value = 0
                        MrecSiteDetailsDetail.Fields("Last_RID_Year").Value = 0
                        ' Database_Version is written as 3 for every Piranha site saved here.
                        MrecSiteDetailsDetail.Fields("Database_Version").Value = 3 'this is for Piranha panels the standard desktop tool do not work if the database version is prior to 3, when working on to the RID column of the panel type dialog.
                        MrecSiteDetailsDetail.Fields("Is_Rollback").Value = 0
                        MrecSiteDetailsDetail.Fields("Remote_IP_Address1").Value = mSiteIPAddress.IPAddrDisplay1
                        MrecSiteDetailsDetail.Fields("Remote_IP_Address2").Value = mSiteIPAddress.IPAddrDisplay2
                        MrecSiteDetailsDetail.Fields("Remote_IP_Address3").Value = mSiteIPAddress.IPAddrDisplay3
                        MrecSiteDetailsDetail.Fields("Remote_IP_Address4").Value = mSiteIPAddress.IPAddrDisplay4
                        ' Any result other than COM_SUCCESS is turned into text by clsAppError and
                        ' stops the save.
                        lngResult = MobjSiteDetails.Update(MrecSiteDetailsDetail)
                        If lngResult <> COM_SUCCESS Then
                            strErrorMsg = objAppError.Description(CInt(lngResult))

                            MsgBox(strErrorMsg, MsgBoxStyle.Critical, DOWNLOAD_CAPTION)
                            GoTo btnmodifyok_Exit
                        End If
                    End If

                    strUDF1 = txtUDF1.Text
                    strUDF2 = txtUDF2.Text

                    ' The two user fields are saved through a separate call, which runs even when
                    ' there is no site recordset to update.
                    lngResult = MobjSiteDetails.Add_UserFields(strUDF1, strUDF2)
                    If lngResult <> COM_SUCCESS Then
                        strErrorMsg = objAppError.Description(CInt(lngResult))
                        MsgBox(strErrorMsg, MsgBoxStyle.Critical, DOWNLOAD_CAPTION)
                        GoTo btnmodifyok_Exit
                    End If
                Else

                    If Not MrecSubscriberDetail Is Nothing Then
                        ' Saving marks the subscriber active with status 1, the same status the
                        ' mass-download count query selects.
                        MrecSubscriberDetail.Fields("subscriber_status").Value = 1

                        If m_rsRecordset.RecordCount > 0 Then
                            m_rsRecordset.Filter = "UIFeatureID=40002 AND PanelTypeRevId=" & panel_rev
                            ' For feature 40002 revisions, accounts of 1 to 6 characters are
                            ' left-padded with spaces to 10; for example "1234" gains 6 spaces in
                            ' the loop from 5 to 10 and becomes "      1234". When the behaviour
                            ' set is empty, account_number is not assigned at all.
                            If (m_rsRecordset.RecordCount > 0) Then ' DL600
                                MrecSubscriberDetail.Fields("account_number").Value = txtAccount.Text
                                If Len(MrecSubscriberDetail.Fields("account_number").Value) > 0 And Len(MrecSubscriberDetail.Fields("account_number").Value) <= 6 Then
                                    For lngcount = (Len(MrecSubscriberDetail.Fields("account_number").Value) + 1) To 10
                                        MrecSubscriberDetail.Fields("account_number").Value = " " & MrecSubscriberDetail.Fields("account_number").Value
                                    Next
                                End If
                            Else
                                MrecSubscriberDetail.Fields("account_number").Value = VB.Trim(txtAccount.Text)
                            End If
                        End If

                        m_rsRecordset.Filter = adFilterNone


                        MrecSubscriberDetail.Fields("Receiver_Group").Value = txtReceiver.Text
                        MrecSubscriberDetail.Fields("Business").Value = txtBusiness.Text
                        MrecSubscriberDetail.Fields("last_name").Value = txtLastName.Text
                        MrecSubscriberDetail.Fields("first_name").Value = txtfirstName.Text
                        MrecSubscriberDetail.Fields("address1").Value = txtAddr1.Text
                        MrecSubscriberDetail.Fields("address2").Value = txtAddr2.Text
                        MrecSubscriberDetail.Fields("city").Value = txtCity.Text
                        MrecSubscriberDetail.Fields("State").Value = txtState.Text
                        MrecSubscriberDetail.Fields("zip").Value = txtZip.Text
                        MrecSubscriberDetail.Fields("zip_ext").Value = txtZip_Ext.Text
                        MrecSubscriberDetail.Fields("phone_voice").Value = txtVoicePhone.Text
                        MrecSubscriberDetail.Fields("phone_fax").Value = txtFax.Text
                        MrecSubscriberDetail.Fields("msg_enable").Value = 0
                        If mCustomerAction = Acustomeradd Then
                            ' date_entered is set only on add and date_modify on every save, both
                            ' in UTC.
                            MrecSubscriberDetail.Fields("date_entered").Value = System.DateTime.UtcNow
                        End If
                        MrecSubscriberDetail.Fields("date_modify").Value = System.DateTime.UtcNow
                        MrecSubscriberDetail.Fields("user_field1").Value = txtUDF1.Text
                        MrecSubscriberDetail.Fields("user_field2").Value = txtUDF2.Text
                        MrecSubscriberDetail.Fields("class_id").Value = strClass

                        ' Some tables lack the notes_text column, so its presence is checked by
                        ' name before any use.
                        Dim bnotesexist As Boolean = False
                        'This is for the tables that do not have notes_text field populated from the migration.
                        For i = 0 To MrecSubscriberDetail.Fields.Count - 1
                            If (MrecSubscriberDetail.Fields(i).Name = "notes_text") Then
                                bnotesexist = True
                            End If
                        Next

                        ' Notes of 255 characters or more go to notes_text and clear notes;
                        ' shorter notes go to notes and clear notes_text. When notes_text is
                        ' missing, long notes leave both fields unchanged.
                        If Len(strNotes) >= 255 Then
                            If bnotesexist = True Then
                                MrecSubscriberDetail.Fields("notes_text").Value = strNotes
                                MrecSubscriberDetail.Fields("notes").Value = DBNull.Value
                            End If

                        Else
                            MrecSubscriberDetail.Fields("notes").Value = strNotes
                            If bnotesexist = True Then
                                MrecSubscriberDetail.Fields("notes_text").Value = DBNull.Value
                            End If

                        End If


                        ' A failed update shows the clsAppError text and stops before phone, MAC
                        ' and job updates.
                        lngResult = MobjSubscriber.Update(MrecSubscriberDetail)

                        If lngResult <> COM_SUCCESS Then

                            strErrorMsg = objAppError.Description(CInt(lngResult))


                            MsgBox(strErrorMsg, MsgBoxStyle.Critical, DOWNLOAD_CAPTION)
                            GoTo btnmodifyok_Exit
                        End If
                    End If 'Not MrecSubscriberDetail Is Nothing

                    '************************Updating Panel Phone Number************************
                    If Not txtpanelphone.Visible Then  'The phone number is protected telephone number, updated in case of bypass
                        phonenum = ""
                    Else
                        phonenum = VB.Trim(txtpanelphone.Text)
                    End If
                    If (mPanel_Phone <> phonenum) Then
                        'update the panel phone
                        lngResult = MobjSubscriber.UpdatePanelPhone(phonenum)
                        If lngResult <> COM_SUCCESS Then
                            strErrorMsg = objAppError.Description(CInt(lngResult))
                            MsgBox(strErrorMsg, MsgBoxStyle.Critical, DOWNLOAD_CAPTION)
                            GoTo btnmodifyok_Exit
                        End If
                    End If
                    '************************End************************
                    '************************Updating Panel MAC  Address************************
                    If (VB.Trim(txtMACAddr.Text) <> "") Then
                        strMACAddr = cmbMACAddr.Text & VB.Trim(txtMACAddr.Text)
                    Else
                        strMACAddr = ""
                    End If
                    If vseMACNet.Visible = False Then
                        strMACAddr = ""
                    End If
                    ' The MAC is updated only when it differs from mMacNetAddr, and a hidden MAC
                    ' panel stores an empty address.
                    If mMacNetAddr <> strMACAddr Then
                        'update the panel macnetwork address
                        lngResult = MobjSubscriber.UpdateMACNetworkAddr(strMACAddr)
                        If lngResult <> COM_SUCCESS Then
                            strErrorMsg = objAppError.Description(CInt(lngResult))
                            MsgBox(strErrorMsg, MsgBoxStyle.Critical, DOWNLOAD_CAPTION)
                            GoTo btnmodifyok_Exit
                        End If

                    End If
                    '************************End************************

                    If ((mCustomerAction = Acustomeradd) And objPTDBServer.IsCompanyActive(5, strActiveCompanies)) Then
                        ' Only on add, and only when company 5 is active, is the phone number
                        ' updated for the receiver group and account.
                        UpdatePhoneNumber(strReceiverTemp, strAccount)

                    End If

                    'Sendi_param_val set to sendi_param command for mdl job assignment 
                    'Receiver_group & Account number updated in subscriber table

                    strReceiverTemp = txtReceiver.Text
                    ' Untrimmed box text is used from here for the account lookup and the job
                    ' assignment.
                    strAccount = txtAccount.Text

                    objSubscriber2 = New DBPanelServerDNET.DBSubscriber


                    If objSubscriber2 Is Nothing Then
                        Exit Sub
                    End If

                    ' Maccount_id is looked up by receiver group and account and passed to every
                    ' mdll_assign call below.
                    Maccount_id = objSubscriber2.FindAccountID(strReceiverTemp, strAccount)

                    'If panel is migrted sucessful,panel type rev need not be updated in mdl_sendi_param tbl

                    If (m_rsRecordset.RecordCount > 0) Then
                        m_rsRecordset.Filter = "UIFeatureID=40002 AND PanelTypeRevId=" & panel_rev
                        If (m_rsRecordset.RecordCount > 0) Then
                            ' For feature 40002 revisions a 4-character account is padded with 6
                            ' spaces to 10 characters, matching the padding used when saving,
                            ' before it goes to mdll_assign.
                            If strAccount.Length = 4 Then
                                strAccount = "      " & strAccount
                            End If
                        End If
                    End If
                    m_rsRecordset.Filter = adFilterNone

                    ' On modify, choosing "None" unassigns with job 0; keeping the same job (not
                    ' index 0) does nothing unless the revision changed; any other choice assigns
                    ' strGroup. On add the selected job is always assigned.
                    If mCustomerAction = Amodifycustomer Then

                        'If admin user assigns an account to mdl job and then if dealer user assigns the account to mdl.
                        'Dealer user assings the account to mdl job without deleting previous record, so 2 records added in mdl job polling tbl.
                        If (cmbgroup.Text = I18N(151, "None")) Then 'remove account if no mdl job is selcted


                            objCS = New GUISubscriberTools.clsSubscriberTools
                            objCS.mdll_assign(0, Maccount_id, strReceiverTemp, strAccount, panel_rev, Result)

                            If Not objCS Is Nothing Then
                                objCS = Nothing
                            End If
                        'If account is assigned to mdl job and if user is trying to assign the same account to mdl job without deleting previous record.
                        'Send a message that account has been already assigned to mdl job.
                        ElseIf ((intmdlllistindex = cmbgroup.SelectedIndex) And intmdlllistindex <> 0) Then 'Same as previous job and not None

                            If (panel_rev <> mPanel_type_rev_id) Then 'panel type has changed*/

                                ' Keeping the same job across a panel-type change needs consent:
                                ' OK selects "None" and marks the account for unassignment after
                                ' the type change, Cancel reverts the panel control and stops.
                                lngResult = MsgBox("The Account has been assigned to the Mass Download Job : " & VB.Trim(cmbgroup.Text) & Chr(13) & "Click OK to unassign the account from the Mass download job for panel type change", MsgBoxStyle.Information Or MsgBoxStyle.OkCancel, DOWNLOAD_CAPTION)


                                If lngResult = MsgBoxResult.Ok Then
                                    'Unassign mdl job in the combo box so that later a mdl job could be assigned for the new panel rev name
                                    cmbgroup.SelectedIndex = 0
                                    blnUnassignMDL = True
                                Else
                                    ctlPanelsList1.panel_type_rev_id = mPanel_type_rev_id
                                    GoTo btnmodifyok_Exit
                                End If

                            End If
                        Else


                            objCS = New GUISubscriberTools.clsSubscriberTools

                            objCS.mdll_assign(strGroup, Maccount_id, strReceiverTemp, strAccount, panel_rev, Result) 'strGroup = mdl job assigned by user

                            If Not objCS Is Nothing Then
                                objCS = Nothing
                            End If
                        End If
                    Else

                        objCS = New GUISubscriberTools.clsSubscriberTools

                        objCS.mdll_assign(strGroup, Maccount_id, strReceiverTemp, strAccount, panel_rev, Result)

                        If Not objCS Is Nothing Then
                            objCS = Nothing
                        End If
                    End If
                End If 'end of Not IsPiranhaPanel(panel_rev) Then


                'THE MDL SENDI PARAM HAS BEEN UPDATED ACCORDINGLY !!

                '*************************************************************************
                'End MDL Updates
                '*************************************************************************


                If mCustomerAction = Amodifycustomer Then
                    If panel_rev <> mPanel_type_rev_id Then 'the panel type has changed
                        'CHANGE CURRENT PANEL TYPE REVISION FOR SPECIFIC CUSTOMER

                        lngPanelTypeResult = MobjSubscriber.ChangePanelType(panel_rev)


                        ' A result of 0 reverts the panel control to the stored revision and
                        ' stops; any other result continues, and a pending unassignment from the
                        ' prompt above is carried out with job 0.
                        If lngPanelTypeResult = 0 Then ' if validation failed during change panel type outside tx begin/end tx
                            ctlPanelsList1.panel_type_rev_id = mPanel_type_rev_id
                            GoTo btnmodifyok_Exit
                        ElseIf blnUnassignMDL Then
                            objCS = New GUISubscriberTools.clsSubscriberTools
                            objCS.mdll_assign(0, Maccount_id, strReceiverTemp, strAccount, panel_rev, Result)
                            If Not objCS Is Nothing Then
                                objCS = Nothing
                            End If
                        End If ' lngPanelTypeResult = 0

                    End If 'end change panel type

                End If ' mCustomerAction = Amodifycustomer

                'Check Account Number

                If (m_rsRecordset.RecordCount > 0) Then
                    ' For feature 40002 revisions the telco format is read for the saved account:
                    ' format 2 requires 1 to 6 characters, formats 0 and 1 repeat
                    ' CheckForAccountLength, and other values skip the check. The saves above have
                    ' already run, so a failure here only keeps the form open.
                    m_rsRecordset.Filter = "UIFeatureID=40002 AND PanelTypeRevId=" & panel_rev
                    If (m_rsRecordset.RecordCount > 0) Then
                        iTelco = ReadTelcoFromE2New(CInt(MrecSubscriberDetail.Fields("account_id").Value), panel_rev) 'check what telco Panel is using, SIA(122 = 0) or Contact ID(122 => 1)
                        'Res, RCT and Alpha(442, DealerWare) Panels read telco from E2
                        'BO, RCT and Alpha do not have SystemConfig Tbl
                        Select Case iTelco
                            Case 2
                                If Len(Trim(txtAccount.Text)) > 6 Or Len(Trim(txtAccount.Text)) < 1 Then
                                    MsgBox("Account number must be  between 1 to 6 digits (0-9) for SIA telco format!" & Chr(13), MsgBoxStyle.Critical, DOWNLOAD_CAPTION)
                                    txtAccount.Focus()
                                    GoTo btnmodifyok_Exit
                                End If

                            Case 0, 1
                                AcctSizeCheck = CheckForAccountLength(Len(txtAccount.Text), AccountSize, strErrorMsg, mCustomerAction)
                                If AcctSizeCheck <> 1 Then
                                    txtAccount.Focus()
                                    GoTo btnmodifyok_Exit
                                End If
                        End Select

                    End If
                End If
                m_rsRecordset.Filter = adFilterNone

                ' Success path: the cursor is restored, the form closes and Exit Sub skips
                ' btnmodifyok_Exit.
                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

                If Not objAppError Is Nothing Then
                    objAppError = Nothing
                End If


                'unload the form
                Me.Close()

                Exit Sub

            End If ' Notes can not be bigger than 1201
        End If ' Panel name and revision check



btnmodifyok_Exit:
        ' Every GoTo exit lands here to restore the default cursor, enable the OK button again and
        ' log the exit trace.
        If Not objAppError Is Nothing Then
            objAppError = Nothing
        End If

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        btnmodifyok.Enabled = True
        callStack = 0
        funcName = "GUIsubscriberTools->frmcustomeradd->btnmodifyok_click"
        errhandler = "Function EXIT"
        Call LogTraceInfo(callStack, funcName, errhandler)
        Exit Sub

btnmodifyok_Error:

        callStack = 0
        funcName = "GUIsubscriberTools->frmcustomeradd->btnmodifyok_click"
        ' The error is logged first; number 5 resumes at the next statement, the listed number
        ' shows a notes-length and table-structure message, and any other number goes to
        ' DisplayErrorMsg; the last two end at btnmodifyok_Exit.
        Call LogTraceError(callStack, funcName, Err.Description, Err.Number)
        Select Case Err.Number
            Case 5
                Resume Next
            Case -2147217887
                MsgBox(I18N(32, "Please reduce the length of notes field. ") & vbCrLf & vbTab & vbTab & I18N(33, " OR ") & vbCrLf & I18N(34, " Please switch to your current database once again using DataBase Management Utility to modify the Database table structure to the latest."), MsgBoxStyle.Information, DOWNLOAD_CAPTION)
                Resume btnmodifyok_Exit
        End Select
        Call DisplayErrorMsg(Err.Number, Err.Description, "btnmodifyok_click")
        Resume btnmodifyok_Exit
        Resume
    End Sub

End Class
