' Backs the customer add/edit form with printing, checks for duplicate accounts, phone numbers,
' GSM numbers and SIM ICCIDs, and handlers that react to panel revision changes and form
' activation. The revision-change handler reads the revision's tcp_ip_value and filters the
' feature recordset m_rsRecordset to decide which controls show and whether SUB_FOCUSPA_READ_ONLY
' is set. It then hands control to UpdateControls. Activation resolves mCustomerAction while it is
' still unknown, before UpdateControls runs. The duplicate checks query the current session's
' station or lazily created server objects, keyed by mPanel_Id or the receiver group and account.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports ADODB
Imports COMPASSCOMMONUTILLib
Imports Compass

#Region "========================================== TYPE COMMENTS =========================================="
' Description:	This form is an customer add form.
#End Region

Partial Friend Class frmCustomerAdd
	Inherits System.Windows.Forms.Form

    'GUI RELATED OBJECTS

    'To Display the MAC Address Change Warning Message to user


    Dim blnpriroza As Boolean = True	'/To Avoid the Setting tee Last picked value UDF Requirement.
    'GUI RELATED OBJECTS

#Region "Windows Form Designer generated code "
#End Region

    ''' <summary>
    ''' Prints only when the receiver, account and a panel revision (id above 0) are all filled in;
    ''' otherwise it shows resource message 763 and focuses the first missing one, in the order
    ''' receiver, account, panel list.
    ''' </summary>
    Private Sub btnPrint_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnPrint.Click
        On Error GoTo Handle_Error
        Dim CommonTool As COMPASSCOMMONUTILLib.CompassCommonUtilClass
        Dim Config As SystemUtilityDNET.clsIniFile
        Dim Printer As String = ""
        Dim PrinterMainPath As String = ""

        CommonTool = New COMPASSCOMMONUTILLib.CompassCommonUtilClass()
        Config = New SystemUtilityDNET.clsIniFile
        CommonTool.GetDefaultPrinterName(Printer)
        ' The Windows default printer name is passed to the INI lookup as its third argument, and
        ' a non-empty result is made the system default printer.
        PrinterMainPath = Trim(Config.ini_get("PrinterInfo", "CompassDefaultPrinter", Printer))
        'If PrinterMainPath is empty then use default printer's name. So nothing needs to be set.
        If PrinterMainPath <> vbNullString Then CommonTool.SetDefaultPrinter(PrinterMainPath)

        If (mobjErrorhandler Is Nothing) Then
            mobjErrorhandler = New CompassErrorsDNET.clsAppError()
        End If


        PrintDocument1.PrinterSettings.PrinterName = PrinterMainPath
        ' StandardPrintController prints without showing the print status dialog.
        PrintDocument1.PrintController = New Printing.StandardPrintController

        If txtReceiver.Text <> "" And txtAccount.Text <> "" And ctlPanelsList1.panel_type_rev_id > 0 Then
            PrintDocument1.Print()
        Else
            strResInfo = mobjCompassErrRes.Description(763)
            MsgBox(strResInfo, MsgBoxStyle.Exclamation, DOWNLOAD_CAPTION)
            If txtReceiver.Text = "" Then
                txtReceiver.Focus()
            ElseIf txtAccount.Text = "" Then
                txtAccount.Focus()
            Else
                ctlPanelsList1.Focus()
            End If
        End If

        Exit Sub
Handle_Error:

        ' Error 5 leaves the handler quietly; any other error is shown, and Resume Next continues
        ' with the statement after the one that failed.
        Select Case Err.Number
            Case 5
                Exit Sub
            Case Else
                DisplayErrorMsg(Err.Number, Err.Description, "btnPrint_Click")
        End Select
        Resume Next
    End Sub
    ''' <summary>
    ''' Looks for the account first in the site details deleted list and asks the subscriber object
    ''' only when that returns 0; any error makes the result -1.
    ''' </summary>
    Private Function Check_Account_Dups(ByRef account As String, ByRef rcvr_group As String, ByRef new_panel_type_rev_id As Integer) As Short
        On Error GoTo Handle_Error

        ' Both server objects are created on first use and kept in form fields, so later checks
        ' reuse them.
        If MobjSiteDetails Is Nothing Then
            MobjSiteDetails = New PanelServer.clsSiteDetails
        End If

        Check_Account_Dups = MobjSiteDetails.checkAccountInDeletedList(rcvr_group, account)
        If Check_Account_Dups = 0 Then
            If MobjSubscriber Is Nothing Then
                MobjSubscriber = New PanelServer.clsSubscriber
            End If
            Check_Account_Dups = MobjSubscriber.checkAccountInDeletedList(rcvr_group, account)
        End If
' Reached on success too, because no Exit Function precedes it; Err.Number is then 0 and control
' jumps to the end, keeping the value already returned.
Handle_Error:
        Select Case Err.Number
            Case 0
                GoTo ResumeNext
            Case Else
                DisplayErrorMsg(Err.Number, Err.Description, "Check_Account_Dups")
                Check_Account_Dups = -1
        End Select
ResumeNext:
    End Function

	''' <summary>
	''' If PhoneNumberInUse raises an error, the message is shown and Resume Next lands on Exit
	''' Function, so the result stays at the -1 set just before.
	''' </summary>
	Private Function Check_Duplicate_Phone_number(ByVal phone_number As String) As Short
        On Error GoTo Handle_Error
        Check_Duplicate_Phone_number = -1 'Defaulting to avoid possiblity of compiler warings
        Check_Duplicate_Phone_number = mCurrentSession.Station.PhoneNumberInUse(mPanel_Id, phone_number)
        Exit Function
Handle_Error:
        Select Case Err.Number
            Case Else
                DisplayErrorMsg(Err.Number, Err.Description, "Check_Duplicate_Phone_number")
        End Select
        Resume Next
    End Function
    ''' <summary>
    ''' Same flow as the phone number check: the GSM lookup for mPanel_Id decides the result, and an
    ''' error leaves it at -1.
    ''' </summary>
    Private Function Check_Duplicate_GSM_PhoneNo(ByVal phone_number As String) As Short
        On Error GoTo Handle_Error
        Check_Duplicate_GSM_PhoneNo = -1 'Defaulting to avoid possiblity of compiler warings
        Check_Duplicate_GSM_PhoneNo = mCurrentSession.Station.GSMPhoneNo_InUse(mPanel_Id, phone_number)
        Exit Function

Handle_Error:
        Select Case Err.Number
            Case Else
                DisplayErrorMsg(Err.Number, Err.Description, "Check_Duplicate_Phone_number")
        End Select
        Resume Next
    End Function
    ''' <summary>
    ''' Same flow again for the SIM ICCID: an error in SIM_ICCID_InUse leaves the result at -1.
    ''' </summary>
    Private Function Check_Duplicate_SIMICCID(ByVal SIMICCID As String) As Short
        On Error GoTo Handle_Error
        Check_Duplicate_SIMICCID = -1 'Defaulting to avoid possiblity of compiler warings
        Check_Duplicate_SIMICCID = mCurrentSession.Station.SIM_ICCID_InUse(mPanel_Id, SIMICCID)
        Exit Function

Handle_Error:
        Select Case Err.Number
            Case Else
                DisplayErrorMsg(Err.Number, Err.Description, "Check_Duplicate_Phone_number")
        End Select
        Resume Next
    End Function

	''' <summary>
	''' While the class combo has focus, the modify OK and Cancel buttons stop being the form's
	''' default and cancel buttons, so Enter and Esc are not taken by them; cmbclass_Leave restores
	''' both.
	''' </summary>
	Private Sub cmbclass_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbclass.Enter
		On Error GoTo Handle_Error
		Compatibility.VB6.Support.SetDefault(btnmodifyok, False)
		Compatibility.VB6.Support.SetCancel(btnmodifycancel, False)
		Exit Sub
Handle_Error: 
		DisplayErrorMsg(Err.Number, Err.Description, "cmbclass_GotFocus")
	End Sub
	
	Private Sub cmbclass_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbclass.Leave
		On Error GoTo Handle_Error
		Compatibility.VB6.Support.SetDefault(btnmodifyok, True)
		Compatibility.VB6.Support.SetCancel(btnmodifycancel, True)
		Exit Sub
Handle_Error: 
		DisplayErrorMsg(Err.Number, Err.Description, "cmbclass_LostFocus")
	End Sub
	
    ''' <summary>
    ''' Returns the tcp_ip_value of a panel type revision. Ids of 0 or less return before any query.
    ''' A null field gives an empty string, as does any error in the query or the field read,
    ''' through Handle_Error and Handle_Exit.
    ''' </summary>
    Private Function GetTCPValue(ByRef lPanelRevId As Integer) As String

        On Error GoTo Handle_Error
        Dim rs As ADODB.Recordset
        Dim strTCPIP As String

        strTCPIP = ""

        If lPanelRevId <= 0 Then Exit Function
        Dim lclsDBProduct As New PTDBServerDNET.clsDBProduct

        Dim strSQL As String = "SELECT tcp_ip_value FROM panel_type_revision WHERE panel_type_rev_id = " & lPanelRevId
        If lclsDBProduct Is Nothing Then
            Exit Function
        End If
        rs = lclsDBProduct.Execute(strSQL)
        If Not (lclsDBProduct Is Nothing) Then
            lclsDBProduct = Nothing
        End If
        Dim oTempVal As Object = rs.Fields.Item("tcp_ip_value").Value
        If Not (IsDBNull(oTempVal) Or IsNothing(oTempVal)) Then
            strTCPIP = CType(oTempVal, String)
        End If

Handle_Exit:
        If (rs IsNot Nothing) Then rs = Nothing
        GetTCPValue = strTCPIP
        Exit Function

Handle_Error:
        strTCPIP = ""
        GoTo Handle_Exit
    End Function

    ''' <summary>
    ''' Controls the MAC visibility and the panel phone fields only for events with nRevID 1 and
    ''' nEventType 3. The Piranha controls, the read-only focus flag, UpdateControls and New_PTD_ID
    ''' are updated on every event.
    ''' </summary>
    Private Sub ctlPanelsList1_ChangeId(ByVal eventSender As System.Object, ByVal eventArgs As PanelsListBox.ctlPanelsList.ChangeIdEventArgs) Handles ctlPanelsList1.ChangeId
        Dim lTempRev As Integer
        If (eventArgs.nRevID = 1) And (eventArgs.nEventType = 3) Then
            Dim lSelectedRev As Integer
            lSelectedRev = Me.ctlPanelsList1.panel_type_rev_id
            Dim strTCP As String = UCase(GetTCPValue(lSelectedRev))
            ' The MAC control shows for ECP, DW or BOTH only when bIsMacAddrAvailable is set; any
            ' other value, including an empty one, hides it.
            Select Case strTCP
                Case "ECP", "DW", "BOTH"
                    vseMACNet.Visible = bIsMacAddrAvailable
                Case Else
                    vseMACNet.Visible = False
            End Select

            If m_rsRecordset.RecordCount > 0 Then
                ' For revision 42 the filter is "UIFeatureID=10038 AND PanelTypeRevId=42"; a
                ' matching row hides the panel phone label and box.
                m_rsRecordset.Filter = "UIFeatureID=10038 AND PanelTypeRevId=" & CStr(lSelectedRev)
                If m_rsRecordset.RecordCount > 0 Then
                    Label4.Visible = False
                    txtpanelphone.Visible = False
                Else
                    Label4.Visible = True
                    txtpanelphone.Visible = True
                End If
                ' The filter is cleared so that later code sees the whole recordset again.
                m_rsRecordset.Filter = adFilterNone
            End If

        End If
        If IsPiranhaPanel(ctlPanelsList1.panel_type_rev_id) Then
            UpdateControlsForPiranha(True)

            If mCustomerAction = COMPASS_ADD Then
                ShowEthernetIPAddrCntl(True)
            ElseIf mCustomerAction = COMPASS_EDIT Then
                ShowEthernetIPAddrCntl(True)
            End If

        Else
            ShowEthernetIPAddrCntl(False)
            UpdateControlsForPiranha(False)
        End If

        lTempRev = Me.ctlPanelsList1.panel_type_rev_id
        ' With SUB_READ_ONLY set, the flag becomes 0 only when feature 50014 exists for the
        ' revision; if the recordset is empty, the flag keeps its earlier value.
        If (SUB_READ_ONLY <> 0) Then
            lTempRev = Me.ctlPanelsList1.panel_type_rev_id
            If (m_rsRecordset.RecordCount > 0) Then
                m_rsRecordset.Filter = "UIFeatureID=50014 AND PanelTypeRevId=" & CStr(lTempRev)
                If (m_rsRecordset.RecordCount > 0) Then
                    SUB_FOCUSPA_READ_ONLY = 0
                Else
                    SUB_FOCUSPA_READ_ONLY = 1
                End If
            End If
            m_rsRecordset.Filter = adFilterNone
        Else
            SUB_FOCUSPA_READ_ONLY = 1
        End If

        UpdateControls(bPiranha, mCustomerAction)
        ' lTempRev holds the selected revision in both branches.
        New_PTD_ID = lTempRev
	End Sub


    Private Sub frmCustomerAdd_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Activated
        On Error GoTo Handle_Error
        Dim strUDFOneCaption As String
        Dim strUDFTwoCaption As String

        ' The flag is cleared before the message box, so the Activated event raised again when the
        ' box closes does not repeat the warning.
        If bMacChgWarning Then
            bMacChgWarning = False
            MsgBox(I18N(158, "Invalid MAC range!. First 6 digits of the MAC address will be set to Default."))
        End If

        ' A pending unload request closes the form at once and skips the rest of the setup.
        If mUnloadInActivate Then
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            Me.Close()
            Exit Sub
        End If
		Me.Tag = ""
		g_blnCancelPressed = False

		'center the form
		If (Not mobjGUI Is Nothing) Then
			mobjGUI.centerform(Me)
		End If
		
        UserDefinedCaptions(mCurrentSession, strUDFOneCaption, strUDFTwoCaption)
        ' Tags take the form caption|prompt|; a caption "Zone" gives "Zone|Enter Zone data.|" with
        ' the default texts.
        txtUDF1.Tag = strUDFOneCaption & "|" & I18N(36, "Enter ") & strUDFOneCaption & I18N(37, " data.") & "|"
        txtUDF2.Tag = strUDFTwoCaption & "|Enter " & strUDFTwoCaption & " data.|"

        Label15.Text = strUDFOneCaption
        Label17.Text = strUDFTwoCaption

        ' The action is resolved only while still unknown. blnpriroza forces edit mode.
        If mCustomerAction = COMPASS_UNKNOWN Then
            If (blnpriroza = True) Then
                SUB_EDIT_SUBSCRIBER = 1
            End If
            If SUB_EDIT_SUBSCRIBER Then
                mCustomerAction = COMPASS_EDIT
            Else
                mCustomerAction = COMPASS_ADD
            End If
        End If

        UpdateControls(bPiranha, mCustomerAction)


Handle_Exit:
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        Exit Sub
Handle_Error:
        ' Error 91 resumes at the next statement, and error 5 exits without resetting the cursor.
        ' Other errors are shown, then control goes to Handle_Exit, which restores the default
        ' cursor.
        Select Case Err.Number
            Case 91
                Resume Next
            Case 5
                Exit Sub
            Case Else
                DisplayErrorMsg(Err.Number, Err.Description, "frmCustomerAdd_Form_Activate")
        End Select
        Resume Handle_Exit
    End Sub


End Class
