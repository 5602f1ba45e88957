' Load handler for the subscriber add/edit form. It sets the print handler and localized tooltips,
' then changes field limits and labels for the PAC, Renvenor and International variants. It
' branches on mCustomerAction: 0 loads an existing subscriber (or a site when bPiranha is set) and
' fills the controls, while any other value clears the shared panel fields and blanks the inputs.
' After that branch it loads the help mapping, appends prompt strings to the control Tags, fills
' the group combo and selects the saved group, and may read telco data. Errors are logged, shown,
' and resumed at Proc_Exit, which records the window handle and centers the form.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Imports CrystalDecisions.Shared
Imports CrystalDecisions.CrystalReports.Engine
Partial Friend Class frmCustomerAdd
    Inherits System.Windows.Forms.Form

    Private Sub frmCustomerAdd_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' Routes PrintDocument1's PrintPage event to Customer_PrintInformation, so printing from
        ' this form draws the subscriber details through that method.
        AddHandler PrintDocument1.PrintPage, AddressOf Customer_PrintInformation

        Dim rs As ADODB.Recordset
        ' Passed as the message number to GUISendMessagebyNum for the three controls near the end
        ' of the handler.
        Dim LB_SETHORIZONTALEXTENT As Integer = &H194

        ToolTip1.SetToolTip(Me.txtReceiver, Internationalization.I18N("frmCustomerAdd.txtReceiver.Tooltip", "Enter subscriber receiver group number. Up to 6 characters.")) 'Of Tooltip.
        ' PAC builds accept 4 or 10 digit accounts and other builds accept 3 or 4, so the account
        ' tooltip text follows g_IsPAC.
        If g_IsPAC = True Then
            ToolTip1.SetToolTip(Me.txtAccount, Internationalization.I18N("frmCustomerAdd.txtAccount.TooltipPAC", "Enter 4 or 10 digit subscriber account number (0-9, B-F)."))
        Else
            ToolTip1.SetToolTip(Me.txtAccount, Internationalization.I18N("frmCustomerAdd.txtAccount.Tooltip", "Enter 3 or 4 digit subscriber account number (0-9, B-F)."))
        End If
        ToolTip1.SetToolTip(Me.txtfirstName, Internationalization.I18N("frmCustomerAdd.txtfirstName.Tooltip", "Enter subscriber first name.")) 'Of Tooltip.
        ToolTip1.SetToolTip(Me.txtLastName, Internationalization.I18N("frmCustomerAdd.txtLastName.Tooltip", "Enter subscriber last name.")) 'Of Tooltip.
        ToolTip1.SetToolTip(Me.txtAddr1, Internationalization.I18N("frmCustomerAdd.txtAddr1.Tooltip", "Enter subscriber street address.")) 'Of Tooltip.
        ToolTip1.SetToolTip(Me.txtAddr2, Internationalization.I18N("frmCustomerAdd.txtAddr2.Tooltip", "Enter subscriber additional address information.")) 'Of Tooltip.
        ToolTip1.SetToolTip(Me.txtCity, Internationalization.I18N("frmCustomerAdd.txtCity.Tooltip", "Enter subscriber city.")) 'Of Tooltip.
        ToolTip1.SetToolTip(Me.txtState, Internationalization.I18N("frmCustomerAdd.txtState.Tooltip", "Enter subscriber state.")) 'Of Tooltip.
        ToolTip1.SetToolTip(Me.txtZip, Internationalization.I18N("frmCustomerAdd.txtZip.Tooltip", "Enter 7 digit subscriber zip code.")) 'Of Tooltip.
        ToolTip1.SetToolTip(Me.txtZip_Ext, Internationalization.I18N("frmCustomerAdd.txtZip_Ext.Tooltip", "Enter 4 digit subscriber zip code extension.")) 'Of Tooltip.
        ToolTip1.SetToolTip(Me.txtBusiness, Internationalization.I18N("frmCustomerAdd.txtBusiness.Tooltip", "Enter subscriber business.")) 'Of Tooltip.
        ToolTip1.SetToolTip(Me.txtVoicePhone, Internationalization.I18N("frmCustomerAdd.txtVoicePhone.Tooltip", "Enter subscriber voice phone number.")) 'Of Tooltip.
        ToolTip1.SetToolTip(Me.txtFax, Internationalization.I18N("frmCustomerAdd.txtFax.Tooltip", "Enter subscriber fax number.")) 'Of Tooltip.
        ToolTip1.SetToolTip(Me.txtpanelphone, Internationalization.I18N("frmCustomerAdd.txtpanelphone.Tooltip", "Enter subscriber panel phone number.")) 'Of Tooltip.
        ToolTip1.SetToolTip(Me.txtMACAddr, Internationalization.I18N("frmCustomerAdd.txtMACAddr.Tooltip", "Enter Network Device (7845i) MAC Address - 6 digits (0-9,A-F).")) 'Of Tooltip.
        ToolTip1.SetToolTip(Me.txtNotes, Internationalization.I18N("frmCustomerAdd.txtNotes.Tooltip", "Enter additional information for the subscriber.")) 'Of Tooltip.
        ToolTip1.SetToolTip(Me.cmbclass, Internationalization.I18N("frmCustomerAdd.cmbclass.Tooltip", "Select subscriber class.")) 'Of Tooltip.
        ToolTip1.SetToolTip(Me.cmbgroup, Internationalization.I18N("frmCustomerAdd.cmbgroup.Tooltip", "Assign Mass Download Job name.")) 'Of Tooltip.
        ToolTip1.SetToolTip(Me.btnPrint, Internationalization.I18N("frmCustomerAdd.btnPrint.Tooltip", "Select to print current subscriber information.")) 'Of Tooltip.
        ToolTip1.SetToolTip(Me.btnmodifycancel, Internationalization.I18N("frmCustomerAdd.btnmodifycancel.Tooltip", "Click to cancel, and return to customer screen.")) 'Of Tooltip.

        ' The trap covers only the statements from here on. The tooltip setup above runs without
        ' it, so errors there do not reach errhandler.
        On Error GoTo errhandler

        Dim strmdlllist As String
        Dim iResult As Integer
        Dim iErrCode As Integer

        Dim m_rsTmp As DBPanelServerDNET.DBSubscriber

        Dim objProductRelease As FIXEDDBCACHELib.ProductRelease
        Dim ReturnRev As Short
        Dim intPanelTypeRevId As Integer

        Dim rsTemp As ADODB.Recordset
        Dim Index As Short

        Dim objSystemUtil As SystemUtilityDNET.clsIniFile
        Dim xmlFileName As String
        Dim pFormSpecificHelp As System.Xml.XmlNode
        Dim formHelpID As String

        ' Paired with the EXIT trace at Proc_Exit. The early Exit Sub after a failed subscriber or
        ' site load bypasses that trace.
        LogTraceInfo(0, "GUIsubscriberTools->frmcustomeradd->Form_Load", "Function Entry")
        g_PrintFormOpened = False
        ' Index 0 of these MAC prefix entries is what add mode selects later. The International
        ' check below can append a third entry.
        cmbMACAddr.Items.Add(TCPIP_MAC_ADDR_HI)
        cmbMACAddr.Items.Add(TCPIP_MAC_ADDR_HI2) 'MAC address support in multiple formats
        ' Reset before Load_Class fills cmbclass, so no earlier class selection carries into this
        ' form.
        nClassIndex = -1
        ' Created only if absent, so an existing error handler object is reused.
        If mobjErrorhandler Is Nothing Then
            mobjErrorhandler = New CompassErrorsDNET.clsAppError
        End If

        LANGUAGE = "English"
        Internationalization.SetI8NModule("Shell32", "GUISubscriberTools")
        Internationalization.LoadInitStrings(Me, False)

        DOWNLOAD_CAPTION = Internationalization.I18N(4, "Compass 2.0 Windows Downloader")
        HelpViewer.HelpViewer_Initialize()
        HelpViewer.GenerateHelpIds(Me, 0)
        HelpViewer.SubClassingControlsKeyDown(Me)
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        ' SUB_PRINT decides whether printing is offered at all.
        btnPrint.Enabled = SUB_PRINT
        If g_IsRenvenor = True Then
            txtBusiness.MaxLength = 41
        End If

        ' Classes must be loaded before the add-mode selection below, because SelectedIndex 0
        ' needs at least one item.
        Load_Class()

        If mCustomerAction = COMPASS_ADD Then
            ' In add mode PAC preselects the first class, while other builds leave no class
            ' selected.
            If g_IsPAC Then cmbclass.SelectedIndex = 0 Else cmbclass.SelectedIndex = -1
        End If

        If mobjGUI Is Nothing Then
            mobjGUI = New GUIUtility.clsGUIUtils
        End If
        ' Widths and positions are in twips, converted to pixels. All four fields share one row
        ' whose top is 1440 + 1020 = 2460 twips, with zip at left 420, city at 1700, extension at
        ' 4700 and state at 5900.
        If LANGUAGE = "Dutch" Then
            'The sizes and positions are different here, due to label length :
            txtZip.SetBounds(VB6.TwipsToPixelsX(420), VB6.TwipsToPixelsY(1440 + 1020), VB6.TwipsToPixelsX(1152), VB6.TwipsToPixelsY(312))
            txtCity.SetBounds(VB6.TwipsToPixelsX(1700), VB6.TwipsToPixelsY(1440 + 1020), VB6.TwipsToPixelsX(2772), VB6.TwipsToPixelsY(312))
            txtZip_Ext.SetBounds(VB6.TwipsToPixelsX(4700), VB6.TwipsToPixelsY(1440 + 1020), VB6.TwipsToPixelsX(1100), VB6.TwipsToPixelsY(312))
            txtState.SetBounds(VB6.TwipsToPixelsX(5900), VB6.TwipsToPixelsY(1440 + 1020), VB6.TwipsToPixelsX(1000), VB6.TwipsToPixelsY(312))
        End If

        iResult = 0
        bIsMacAddrAvailable = True
        IsIntl = False
        ' ReturnRev is filled by IsCurrentRelease. A value of 1 switches the form to International
        ' mode.
        objProductRelease = New FIXEDDBCACHELib.ProductRelease
        If Not objProductRelease Is Nothing Then
            ReturnRev = 0
            objProductRelease.IsCurrentRelease("International", ReturnRev)
            If ReturnRev = 1 Then
                ' International mode hides the group combo and its label, adds the international
                ' MAC prefix, and sets IsIntl for use elsewhere.
                cmbgroup.Visible = False
                Label7.Visible = False
                cmbMACAddr.Items.Add(TCPIP_MAC_ADDR_HI_INTL)
                IsIntl = True
            End If
        End If

        ' Me.Tag holds "#c0#" for add or "#c1#" for edit during loading, and is replaced with
        ' "Load" once help setup is finished.
        Me.Tag = "#c0#"
        If mCustomerAction = 0 Then
            Me.Tag = "#c1#"
            If Not bPiranha Then
                If Maccount_id > 0 Then
                    ' Subscriber data is fetched only when an account id is set. The detail
                    ' recordset it produces is read again later when the saved group is matched.
                    iErrCode = MobjSubscriber.Load(mCurrentSession, Maccount_id, "", "")
                    MrecSubscriberDetail = New ADODB.Recordset
                    MrecSubscriberDetail = MobjSubscriber.Detail()
                End If
                ' A null Panel_type_rev_id leaves intPanelTypeRevId at 0.
                If Not IsDBNull(MrecSubscriberDetail.Fields("Panel_type_rev_id").Value) Then
                    intPanelTypeRevId = CInt(MrecSubscriberDetail.Fields("Panel_type_rev_id").Value)
                End If
            ElseIf Maccount_id > 0 Then
                ' For Piranha the form edits site details, so the site object is loaded instead of
                ' the subscriber object.
                iErrCode = MobjSiteDetails.Load(mCurrentSession, Maccount_id, "", "")
                MrecSiteDetailsDetail = New ADODB.Recordset
                MrecSiteDetailsDetail = MobjSiteDetails.Detail()
            End If
        End If

        ' PAC reuses generic fields: the last and first name boxes become owner and tenant, the
        ' business box becomes the subscriber ID, and the UDF boxes hold GSM phone and SIM ICCID.
        ' Fax and zip extension are hidden.
        If g_IsPAC Then
            txtUDF1.MaxLength = 20
            txtUDF2.MaxLength = 20
            Label23.Text = "Owner Name"
            txtLastName.MaxLength = 50
            Label24.Text = "Tenant Name"
            txtfirstName.MaxLength = 50
            Label12.Text = "24X7 Subscriber ID"
            ' For PAC this overrides the Renvenor length of 41 set earlier, because this block
            ' runs later.
            txtBusiness.MaxLength = 24
            Label22.Visible = False
            txtFax.Visible = False
            Label19.Visible = False
            lblDash.Visible = False
            txtZip_Ext.Visible = False
            txtReceiver.MaxLength = 11
            ToolTip1.SetToolTip(txtBusiness, "Enter 24X7 Subscriber ID")
            ToolTip1.SetToolTip(txtUDF1, "Enter Phone Number (GSM)")
            ToolTip1.SetToolTip(txtUDF2, "Enter SIM ICCID")
            ToolTip1.SetToolTip(txtReceiver, "Enter subscriber receiver group number. Up to 11 characters.")
            ToolTip1.SetToolTip(txtLastName, "Enter Owner Name")
            ToolTip1.SetToolTip(txtfirstName, "Enter Tenant Name")
        End If

        If mCustomerAction = 0 Then
            ' Edit subscriber
            If blnpriroza Then
                ' blnpriroza forces edit permission on, whatever SUB_EDIT_SUBSCRIBER held.
                SUB_EDIT_SUBSCRIBER = 1
            End If

            ' Option Strict is off, so SUB_EDIT_SUBSCRIBER converts to Boolean, and any nonzero
            ' value enables the OK button.
            btnmodifyok.Enabled = SUB_EDIT_SUBSCRIBER
            If (Not bPiranha) Then
                ' A False result exits at once. Help, Tag strings, the group combo, telco reading
                ' and centering are then all skipped.
                If (LoadFromSubscriber() = False) Then
                    Exit Sub
                End If
            Else
                If (LoadfromSiteDetails() = False) Then
                    Exit Sub
                End If
            End If

            ToolTip1.SetToolTip(btnmodifyok, Internationalization.I18N("frmCustomerAdd.btnmodifyokEdit.Tooltip", "Select to update current subscriber information."))
            ' The help folder comes from the ini key helpfilepath in section helpfileinfo, with a
            ' default folder when the key is absent.
            objSystemUtil = New SystemUtilityDNET.clsIniFile
            ' The CHM and the XML must sit in the same folder, which defaults to c:\compass. A
            ' missing XML is skipped, and the form then gets no help topics.
            xmlFileName = objSystemUtil.ini_get("helpfileinfo", "helpfilepath", "c:\compass")
            Me.HelpProvider1.HelpNamespace = xmlFileName & "\Compass20Help.chm"
            If System.IO.File.Exists(xmlFileName & "\compass2Help.xml") Then xmlDoc.Load(xmlFileName & "\compass2Help.xml")
            ' The node is looked up by this form's Name. When no matching ParentForm exists, the
            ' result is Nothing and no help IDs are applied.
            pFormSpecificHelp = xmlDoc.SelectSingleNode("Compass2Help/ParentForm[@Name='" + Me.Name + "']")
            If Not (pFormSpecificHelp Is Nothing) Then
                ' Edit mode sets a fixed topic ID and applies ApplyHelpIDDetail, while add mode
                ' reads HelpTopicID from the XML and applies ApplyHelpID.
                formHelpID = "71"
                If Not (formHelpID Is Nothing) Then
                    HelpProvider1.SetHelpKeyword(Me, formHelpID)
                    HelpProvider1.SetHelpNavigator(Me, HelpNavigator.TopicId)
                End If
                ApplyHelpIDDetail(pFormSpecificHelp, Me)
            End If
        Else
            ' These shared fields are cleared so values from a previously edited subscriber do not
            ' carry into a new one. mPanel_type_rev_id, for example, is used in the telco filter
            ' below.
            mMacNetAddr = ""
            mPanel_Phone = ""
            Maccount_id = 0
            mPanel_Id = 0
            mPanel_type_rev_id = 0
            mPanel_name_ID = 0
            txtReceiver.Text = ""
            If (g_IsPAC = True) Then
                ' New PAC subscribers start with account text "FFFF" and a preset panel type
                ' revision on the panel list control.
                txtAccount.Text = "FFFF"
                Me.ctlPanelsList1.panel_type_rev_id = 1011
            Else
                txtAccount.Text = ""
            End If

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
            txtMACAddr.Text = ""
            ' Selects the first MAC prefix added at load.
            cmbMACAddr.SelectedIndex = 0

            ToolTip1.SetToolTip(btnmodifyok, Internationalization.I18N("frmCustomerAdd.btnmodifyokAdd.Tooltip", "Select to Add subscriber information."))
            Dim objSystemUtilAdd As New SystemUtilityDNET.clsIniFile
            Dim xmlFileNameAdd As String = objSystemUtilAdd.ini_get("helpfileinfo", "helpfilepath", "c:\compass")
            Me.HelpProvider1.HelpNamespace = xmlFileNameAdd & "\Compass20Help.chm"
            If System.IO.File.Exists(xmlFileNameAdd & "\compass2Help.xml") Then xmlDoc.Load(xmlFileNameAdd & "\compass2Help.xml")
            Dim pFormSpecificHelpAdd As System.Xml.XmlNode
            pFormSpecificHelpAdd = xmlDoc.SelectSingleNode("Compass2Help/ParentForm[@Name='" + Me.Name + "']")
            If Not (pFormSpecificHelpAdd Is Nothing) Then
                ' Gives Nothing when the HelpTopicID attribute is absent, in which case the
                ' keyword and navigator are not set.
                Dim formHelpIDAdd As String = If(pFormSpecificHelpAdd.Attributes.ItemOf("HelpTopicID") Is Nothing, Nothing, pFormSpecificHelpAdd.Attributes.ItemOf("HelpTopicID").Value)
                If Not (formHelpIDAdd Is Nothing) Then
                    HelpProvider1.SetHelpKeyword(Me, formHelpIDAdd)
                    HelpProvider1.SetHelpNavigator(Me, HelpNavigator.TopicId)
                End If
                ApplyHelpID(pFormSpecificHelpAdd, Me)
            End If
        End If

        ' Help
        Me.Tag = "Load"

        ' Strings 
        txtAccount.Tag = txtAccount.Tag & "|" & Internationalization.I18N(41, "Enter 3 or 4 digit subscriber account number (0-9, B-F).") & "|"
        ' Each prompt is appended between pipes, so a Tag of "X" becomes "X|Enter subscriber first
        ' name.|". A Tag that was empty becomes "|text|".
        txtfirstName.Tag = txtfirstName.Tag & "|" & Internationalization.I18N(42, "Enter subscriber first name.") & "|"
        txtLastName.Tag = txtLastName.Tag & "|" & Internationalization.I18N(43, "Enter subscriber last name.") & "|"
        txtAddr1.Tag = txtAddr1.Tag & "|" & Internationalization.I18N(44, "Enter subscriber street address.") & "|"
        txtAddr2.Tag = txtAddr2.Tag & "|" & Internationalization.I18N(45, "Enter subscriber additional address information.") & "|"
        txtCity.Tag = txtCity.Tag & "|" & Internationalization.I18N(46, "Enter subscriber city.") & "|"
        txtState.Tag = txtState.Tag & "|" & Internationalization.I18N(47, "Enter subscriber state.") & "|"
        txtZip.Tag = txtZip.Tag & "|" & Internationalization.I18N(48, "Enter 5 digit subscriber zip code.") & "|"
        txtReceiver.Tag = txtReceiver.Tag & "|" & Internationalization.I18N(49, "Enter subscriber receiver group number. Up to 6 characters.") & "|"
        txtBusiness.Tag = txtBusiness.Tag & "|" & Internationalization.I18N(50, "Enter subscriber business.") & "|"
        txtVoicePhone.Tag = txtVoicePhone.Tag & "|" & Internationalization.I18N(51, "Enter subscriber voice phone number.") & "|"
        txtFax.Tag = txtFax.Tag & "|" & Internationalization.I18N(52, "Enter subscriber fax number.") & "|"
        txtZip_Ext.Tag = txtZip_Ext.Tag & "|" & Internationalization.I18N(53, "Enter 4 digit subscriber zip code extension.") & "|"
        txtpanelphone.Tag = txtpanelphone.Tag & "|" & Internationalization.I18N(54, "Enter subscriber panel phone number.") & "|"
        txtMACAddr.Tag = txtMACAddr.Tag & "|" & Internationalization.I18N(55, "Enter Network Device (7845i) MAC Address - 6 digits (0-9,A-F).") & "|"
        txtNotes.Tag = txtNotes.Tag & "|" & Internationalization.I18N(56, "Enter additional information for the subscriber.") & "|"
        cmbclass.Tag = cmbclass.Tag & "|" & Internationalization.I18N(57, "Select subscriber class.") & "|"
        ctlPanelsList1.Tag = ctlPanelsList1.Tag & "|" & Internationalization.I18N(58, "Select subscriber panel and revision.") & "|"
        btnmodifyok.Tag = btnmodifyok.Tag & "|" & Internationalization.I18N(59, "Select to edit current subscriber information.") & "|"
        btnmodifycancel.Tag = btnmodifycancel.Tag & "|" & Internationalization.I18N(60, "Select to cancel changes to current subscriber.") & "|"
        btnPrint.Tag = btnPrint.Tag & "|" & Internationalization.I18N(61, "Select to print current subscriber information.") & "|"

        ' A second guard, since mobjGUI is needed for the messages below and for centerform at
        ' Proc_Exit.
        If (mobjGUI Is Nothing) Then
            mobjGUI = New GUIUtility.clsGUIUtils
        End If
        vseCallerID.AutoSize = True
        vsePanel.AutoSize = True
        vseCustomerData.AutoSize = True
        vseForm.AutoSize = True
        vseMACNet.AutoSize = True
        Dim returnval As Integer
        ' The same message with parameter 1 is sent to the EEProm, firmware and caller-ID
        ' controls. The return values are not checked.
        returnval = mobjGUI.GUISendMessagebyNum(Me.txtEEProm.Handle.ToInt32, LB_SETHORIZONTALEXTENT, 1, 0)
        returnval = mobjGUI.GUISendMessagebyNum(Me.txtFirmware.Handle.ToInt32, LB_SETHORIZONTALEXTENT, 1, 0)
        returnval = mobjGUI.GUISendMessagebyNum(Me.txtCallerID.Handle.ToInt32, LB_SETHORIZONTALEXTENT, 1, 0)

        ' Taken after the fields are filled, so in edit mode these hold the loaded MAC (prefix
        ' plus trimmed text) and panel phone. In add mode they hold the bare first prefix and an
        ' empty phone.
        tempMACAddress = cmbMACAddr.Text & Trim(txtMACAddr.Text)
        tempPhoneNumber = txtpanelphone.Text

        ' Only active groups (status 1) are listed, sorted by name.
        strmdlllist = "select group_id, Groupname  FROM Groupname where status = 1 ORDER BY Groupname.groupname  "

        m_rsTmp = New DBPanelServerDNET.DBSubscriber
        rsTemp = m_rsTmp.GetMDLJobNamesQry(strmdlllist)
        ' "None" goes in at index 0 with item data 0. Because Index starts at 0, None stays
        ' selected when no saved group matches.
        cmbgroup.Items.Add(New VB6.ListBoxItem(Internationalization.I18N(151, "None"), 0))
        Index = 0
        Do While Not rsTemp.EOF
            ' Rows with a blank name are skipped, so they never appear in the list or get item
            ' data.
            If CStr(rsTemp.Fields("groupname").Value) <> "" Then
                cmbgroup.Items.Add(CStr(rsTemp.Fields("groupname").Value))
                ' The group_id is stored as item data on the item just added, so the selected
                ' index maps back to the database id.
                VB6.SetItemData(cmbgroup, cmbgroup.Items.Count - 1, CInt(rsTemp.Fields("group_id").Value))
                ' A saved group is matched only for a subscriber in edit mode (a site has none). A DBNull group_id leaves None
                ' selected, and if several rows match, the last one wins.
                If mCustomerAction = 0 And Not bPiranha Then
                    If IsDBNull(MrecSubscriberDetail.Fields("group_id").Value) = False Then
                        If rsTemp.Fields("group_id").Value = MrecSubscriberDetail.Fields("group_id").Value Then
                            Index = cmbgroup.Items.Count - 1
                            intmdlllistindex = Index
                        End If
                    End If
                End If
            End If
            rsTemp.MoveNext()
        Loop
        ' intmdlllistindex always ends equal to the chosen index, including 0 for None.
        intmdlllistindex = Index
        cmbgroup.SelectedIndex = Index
        ' The recordset is closed only if still open, since closing an already closed recordset
        ' raises an error.
        If rsTemp.State <> ADODB.ObjectStateEnum.adStateClosed Then
            rsTemp.Close()
        End If
        rsTemp = Nothing
        cmbgroup.SelectedIndex = Index

        ' RecordCount is checked again after the Filter, so telco is read only when a row exists
        ' for feature 40002 and the current mPanel_type_rev_id.
        If (m_rsRecordset.RecordCount > 0) Then
            m_rsRecordset.Filter = "UIFeatureID=40002 AND PanelTypeRevId=" & mPanel_type_rev_id
            If (m_rsRecordset.RecordCount > 0) Then
                read_telco = Me.ReadTelcoFromE2New(CInt(MrecSubscriberDetail.Fields("account_id").Value), mPanel_type_rev_id)
            End If
        End If
        ' The filter is cleared so later users of m_rsRecordset see all rows again.
        m_rsRecordset.Filter = ADODB.FilterGroupEnum.adFilterNone

' Reached both after a normal load and from errhandler through Resume, so handle capture, cleanup
' and centering run in either case.
Proc_Exit:
        'gets the Pointer to the AddSubscriber form's Hwnd property.
        lADDFormHwnd = Me.Handle.ToInt32
        ' rs is closed and released only if it was set.
        If (Not (rs Is Nothing)) Then
            rs.Close()
            rs = Nothing
        End If
        'puts the form in the center of the screen
        mobjGUI.centerform(Me)
        LogTraceInfo(0, "GUIsubscriberTools->frmcustomeradd->Form_Load", "Function EXIT")

        Exit Sub

errhandler:
        ' The error is logged and then shown. Resume Proc_Exit clears it and finishes setup, so
        ' the form still opens after a load error.
        LogTraceError(0, "GUIsubscriberTools->frmcustomeradd->Form_Load", Err.Description, Err.Number)
        DisplayErrorMsg(Err.Number, Err.Description, "frmCustomeradd_Form_Load")
        Resume Proc_Exit
    End Sub
End Class
