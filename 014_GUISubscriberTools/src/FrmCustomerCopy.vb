''' <summary>
''' Copies subscriber panel data from a source account to a target, which is another existing
''' account, a newly created account or a template, depending on the action code given to
''' SetComponent: 0 for account copy, 3 for template-ID copy, any other value for
''' customer-to-template. SetComponent must run before the form loads, because Form_Load loads the
''' current subscriber through the object and account ID that SetComponent stores. CmdOK_Click
''' validates the entries, calls submit_routine to resolve both sides into Copy_structure values,
''' and then transfers E2 data and copies subscriber data itself or hands off to New_panel_checked
''' or CopyCysavexTemplate. State is shared through module globals such as gMTPanel,
''' gPanelTypeRevID, IsFocus and read_telco, and through the feature recordset m_rsRecordset, whose
''' Filter is set for each lookup and set back to 0 afterwards.
''' </summary>
Friend Class FrmCustomerCopy
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Company number that CmdOK_Click passes, together with the active-company list, to
    ''' IsCompanyActive when it picks an account size.
    ''' </summary>
    Private Const BRARANIX As Short = 5
    ''' <summary>
    ''' Created in SetComponent and loaded with the current account in Form_Load;
    ''' CopyCysavexTemplate also uses it to add and update a new template account.
    ''' </summary>
    Private MobjSubscriber As PanelServer.clsSubscriber
    ''' <summary>
    ''' Detail record of the subscriber the dialog was opened for. Its panel_type_rev_id drives the
    ''' account-size, feature and telco checks, and it is set only when Form_Load's subscriber load
    ''' succeeds.
    ''' </summary>
    Private MrecSubscriberDetail As ADODB.Recordset
    ''' <summary>
    ''' Action code from SetComponent: 0 copies between customer accounts, 3 copies to a template
    ''' ID, and any other value copies customer data into the current template.
    ''' </summary>
    Private mAction As Short
    Private Maccount_id As Integer
    Dim mobjGUI As GUIUtility.clsGUIUtils
    Private mCurrentSession As SessionServer.clsSession

    'TEMPLATE ID ACCESS
    Dim Ds_templateId As New DataSet

    ''' <summary>
    ''' The current account's receiver and account number as loaded. ChkNewPanel_Click puts these
    ''' back into the target boxes when the new-panel option is cleared.
    ''' </summary>
    Private mOrigRcvr As String
    Private mOrigAccnt As String

    Private xmlDoc As New Xml.XmlDocument

    ''' <summary>
    ''' Confirmation text. submit_routine resets it, and CmdOK_Click or New_panel_checked then
    ''' append the source receiver-account line, so submit_routine has to run before either shows
    ''' it.
    ''' </summary>
    Private msg As String
    ''' <summary>
    ''' Template-mode captions and the template's own IDs, taken from the current record in
    ''' Form_Load. In template mode submit_routine copies mTemplate into the target structure.
    ''' </summary>
    Private mtemplate_panel_name_used As String
    Private mTemplate As clsSubscriberTools.Copy_structure
    Private mtemplate_name As String

    Private objPTDBServer As PTDBServerDNET.clsDBProduct
    ''' <summary>
    ''' Active-company list fetched in CmdOK_Click and passed back to IsCompanyActive.
    ''' </summary>
    Private strActiveCompanies As String
    ''' <summary>
    ''' Panel name-revision text from the caller. Form_Load shows it when the panel type lookup
    ''' finds a type.
    ''' </summary>
    Private mpanel_Rev_Text As String

    ''' <summary>
    ''' Stores the account and action and creates the subscriber object; nothing is loaded here, so
    ''' Form_Load does the database work when the form is shown.
    ''' </summary>
    Public Sub SetComponent(ByVal action As Short, ByVal currentsession As SessionServer.clsSession, ByVal Account_ID As Integer, ByVal panel_Rev_Text As String)
        Maccount_id = Account_ID
        MobjSubscriber = New PanelServer.clsSubscriber
        mpanel_Rev_Text = panel_Rev_Text
        SubscriberDetail.LoadUIValues()
        mAction = action
        mCurrentSession = currentsession
    End Sub

    Private Sub CmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdCancel.Click
        On Error GoTo err_Renamed

        ' Sets the global new-account ID back to 0, so code that reads it after a cancel sees no
        ' new account.
        gNewAcct_ID = 0
        Me.Close()
Errors_to:
        Exit Sub
err_Renamed:
        DisplayErrorMsg(Err.Number, Err.Description, "CmdCancel_Click")
        Resume Errors_to
    End Sub

    ''' <summary>
    ''' Main OK handler. It validates receiver entries, then either runs the template-ID copy
    ''' (action 3) or checks the target account length, resolves source and target through
    ''' submit_routine and runs the copy that matches the new-panel checkbox.
    ''' </summary>
    Private Sub CmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdOk.Click
        On Error GoTo Error_handler
        Dim theReceiver As String
        Dim intAccountSize As Short
        Dim result As Short

        Dim Copy_From As clsSubscriberTools.Copy_structure
        Dim copy_to As clsSubscriberTools.Copy_structure

        ' With the PAC flag set, both receivers must pass PAC_Reciever_Validation; the target is
        ' checked only while its box is visible.
        If g_IsPAC Then
            If Not PAC_Reciever_Validation(TxtFROMReceiver.Text) Then
                GoTo CmdOK_Click_Exit
            End If
        End If

        If TxtTOReceiver.Visible Then
            If g_IsPAC Then
                If Not PAC_Reciever_Validation(TxtTOReceiver.Text) Then
                    GoTo CmdOK_Click_Exit
                End If
            End If
        End If

        ' Action 3 skips every account check below; CopyCysavexTemplate does its own validation.
        If mAction = 3 Then
            CopyCysavexTemplate()

        Else

            ' The length check runs only while the target account box is visible, so template
            ' modes that hide it go straight to submit_routine.
            If TxtTOAccount.Visible = True Then
                objPTDBServer = New PTDBServerDNET.clsDBProduct
                strActiveCompanies = objPTDBServer.get_DBActiveCompaniesNOParents()
                ' While the BRARANIX company is active, the listed panel type revisions get an
                ' account size of 4 instead of the size stored in the database.
                If objPTDBServer.IsCompanyActive(BRARANIX, strActiveCompanies) Then
                    ' Example: while BRARANIX is active, revision 416 gets size 4 whatever the
                    ' database holds, and revision 500 uses getDBAccountSize.
                    Select Case MrecSubscriberDetail.Fields("panel_type_rev_id").Value
                        Case 363, 416, 493, 532, 467, 419, 359, 475, 452, 395, 436, 610
                            intAccountSize = 4 'PDB INCOMPATIABILITY
                        Case Else
                            intAccountSize = getDBAccountSize(MrecSubscriberDetail.Fields("panel_type_rev_id").Value)
                    End Select
                Else
                    intAccountSize = getDBAccountSize(MrecSubscriberDetail.Fields("panel_type_rev_id").Value)
                End If
                ' Sets the global panel type and the new-panel type, and recomputes IsFocus;
                ' submit_routine reads IsFocus later, so this has to happen first.
                gPanelTypeRevID = MrecSubscriberDetail.Fields("Panel_type_rev_id").Value

                gNew_panel_type_rev_id = MrecSubscriberDetail.Fields("Panel_type_rev_id").Value
                IsFocus = CheckforFocus(gNew_panel_type_rev_id)
                ' Focus panels always use account size 4, overriding the size picked above.
                If IsFocus Then
                    intAccountSize = 4
                End If
                ' theReceiver is empty before this call, and it is what the message boxes below
                ' display. A result of 1 means the length passed.
                result = CheckForAccountLength(Len(TxtTOAccount.Text), intAccountSize, theReceiver, 3)

                Dim Panel_Type_Id As PTServerDNET.clsPanelType
                Dim objPanelType As PTServerDNET.clsPanelType
                objPanelType = New PTServerDNET.clsPanelType
                Panel_Type_Id = New PTServerDNET.clsPanelType

                ' g_panel_name_id is read by the focus-panel receiver validation in
                ' submit_routine.
                Panel_Type_Id = objPanelType.get_PanelType(MrecSubscriberDetail.Fields("Panel_type_rev_id").Value)
                g_panel_name_id = Panel_Type_Id.panel_name_id
                Panel_Type_Id = Nothing
                objPanelType = Nothing

                ' A failed length check stops the copy unless the panel is an MT panel. MT panels
                ' get the looser rules below.
                If result <> 1 Then
                    If gMTPanel = False Then
                        MsgBox(theReceiver, MsgBoxStyle.Information, SubscriberDetail.DOWNLOAD_CAPTION)
                        TxtTOAccount.Focus()
                        GoTo CmdOK_Click_Exit
                    Else
                        ' For 10-digit MT panels the check only warns: OK stops the copy, and
                        ' Cancel carries on with the entered number.
                        If g_blnPMTPanel_10digit Then
                            If MsgBox(theReceiver, MsgBoxStyle.Information + MsgBoxStyle.OkCancel, SubscriberDetail.DOWNLOAD_CAPTION) = MsgBoxResult.Ok Then
                                TxtTOAccount.Focus()
                                GoTo CmdOK_Click_Exit
                            End If

                        Else
                            ' For these listed revisions, account lengths of 3, 4 and 10 are all
                            ' allowed. Any other length, or any other MT revision, stops the copy.
                            If CDbl(MrecSubscriberDetail.Fields("Panel_type_rev_id").Value) = 835 Or CDbl(MrecSubscriberDetail.Fields("Panel_type_rev_id").Value) = 781 Or CDbl(MrecSubscriberDetail.Fields("Panel_type_rev_id").Value) = 795 Or CDbl(MrecSubscriberDetail.Fields("Panel_type_rev_id").Value) = 799 Or CDbl(MrecSubscriberDetail.Fields("Panel_type_rev_id").Value) = 890 Or CDbl(MrecSubscriberDetail.Fields("Panel_type_rev_id").Value) = 891 Or CDbl(MrecSubscriberDetail.Fields("Panel_type_rev_id").Value) = 1002 Or CDbl(MrecSubscriberDetail.Fields("Panel_type_rev_id").Value) = 1003 Then
                                If Len(TxtTOAccount.Text) <> 3 And Len(TxtTOAccount.Text) <> 4 And Len(TxtTOAccount.Text) <> 10 Then
                                    MsgBox(theReceiver, MsgBoxStyle.Information, SubscriberDetail.DOWNLOAD_CAPTION)
                                    TxtTOAccount.Focus()
                                    GoTo CmdOK_Click_Exit
                                End If
                            Else
                                MsgBox(theReceiver, MsgBoxStyle.Information, SubscriberDetail.DOWNLOAD_CAPTION)
                                TxtTOAccount.Focus()
                                GoTo CmdOK_Click_Exit
                            End If
                        End If
                    End If
                End If
            End If

            ' submit_routine returns 0 when validation or a lookup fails and has already shown the
            ' reason, so this path just exits. Any other value means both structures are filled.
            If submit_routine(Copy_From, copy_to) = 0 Then
                GoTo CmdOK_Click_Exit
            End If

            ' Existing target: the copy is refused if the target is the same panel or has another
            ' panel type. Otherwise it runs after confirmation.
            If Not ChkNewPanel.Checked Then
                If copy_to.Panel_ID > 0 Then
                    If copy_to.Panel_ID = Copy_From.Panel_ID Then
                        strResInfo = mobjCompassErrRes.Description(767)
                        MsgBox(strResInfo, MsgBoxStyle.Exclamation, SubscriberDetail.DOWNLOAD_CAPTION)
                    ElseIf copy_to.panel_type_rev_id <> Copy_From.panel_type_rev_id Then
                        ' A source type of 0 or less means submit_routine could not get a type for
                        ' the source.
                        If Copy_From.panel_type_rev_id <= 0 Then
                            MsgBox(Internationalization.I18N(64, "Unknown panel type"), MsgBoxStyle.Information, SubscriberDetail.DOWNLOAD_CAPTION)
                        Else
                            Dim Panel_Type, PanelType As PTServerDNET.clsPanelType
                            Dim FromType, ToType As String
                            Dim strMsg As String

                            Panel_Type = New PTServerDNET.clsPanelType
                            PanelType = New PTServerDNET.clsPanelType
                            ' Panel_Type is reused for both lookups. A missing target type is
                            ' shown as "NO Panel" when its ID is 0 or less, otherwise as its raw
                            ' ID.
                            Panel_Type = PanelType.get_PanelType(Copy_From.panel_type_rev_id)
                            If Not Panel_Type Is Nothing Then
                                FromType = Panel_Type.panel_name_rev_text
                            End If
                            Panel_Type = PanelType.get_PanelType(copy_to.panel_type_rev_id)
                            If Not Panel_Type Is Nothing Then
                                ToType = Panel_Type.panel_name_rev_text
                            Else
                                If copy_to.panel_type_rev_id <= 0 Then ' created with temp system without N1 info
                                    ToType = Internationalization.I18N(65, "NO Panel")
                                Else
                                    ToType = Internationalization.I18N(66, "ptrid = ") & copy_to.panel_type_rev_id
                                End If
                            End If

                            PanelType = Nothing
                            Panel_Type = Nothing

                            strMsg = Internationalization.I18N(67, "Source Account ") & Copy_From.Receiver_Group & "-" & Copy_From.account_number & Chr(13) _
                                & Internationalization.I18N(68, "is panel type ") & FromType & Chr(13)

                            ' The account-copy wording names the target receiver and account.
                            ' Template modes name only the template, since submit_routine blanks
                            ' the target's receiver and account.
                            If mAction = 0 Then
                                strMsg = strMsg & Internationalization.I18N(69, "Target Account ") & copy_to.Receiver_Group & "-" & copy_to.account_number & Chr(13) _
                                    & Internationalization.I18N(68, "is panel type ") & ToType & Chr(13) & Chr(13) _
                                    & Internationalization.I18N(70, "Unable to copy accounts with different panel types.")

                            Else
                                strMsg = strMsg & Internationalization.I18N(71, "Target Template Account ") & Chr(13) _
                                    & Internationalization.I18N(68, "is panel type ") & ToType & Chr(13) & Chr(13) _
                                    & Internationalization.I18N(70, "Unable to copy accounts with different panel types.")

                            End If

                            MsgBox(strMsg, MsgBoxStyle.Critical, SubscriberDetail.DOWNLOAD_CAPTION)
                        End If
                    Else
                        ' Confirmation uses the text from submit_routine plus the source
                        ' receiver-account line.
                        msg = msg & Internationalization.I18N(72, "Rcvr-Acct -> ") & TxtFROMReceiver.Text & "-" & TxtFROMAccount.Text & Chr(13)
                        result = MsgBox(msg, MsgBoxStyle.OkCancel + MsgBoxStyle.Question, SubscriberDetail.DOWNLOAD_CAPTION)
                        If result = MsgBoxResult.Ok Then
                            Dim Subscriber As PanelServer.clsSubscriber
                            Subscriber = New PanelServer.clsSubscriber
                            LogTraceInfo(0, "GUIsubscriberTools->frmCustomerCopy->cmdok_click", "b4 TransferE2Data")
                            ' Order of steps: panel E2 data moves from source to target first,
                            ' then the target subscriber is loaded, and then Copy pulls the source
                            ' account's subscriber data into it.
                            Call Subscriber.TransferE2Data(Copy_From.Panel_ID, copy_to.Panel_ID)

                            LogTraceInfo(0, "GUIsubscriberTools->frmCustomerCopy->cmdok_click", "b4 Call objSubscriber.Load(mCurrentSession, copy_to.Account_ID)")
                            Call Subscriber.Load(mCurrentSession, copy_to.Account_ID, "", "")

                            LogTraceInfo(0, "GUIsubscriberTools->frmCustomerCopy->cmdok_click", "b4 objSubscriber.Copy")

                            result = Subscriber.Copy(Copy_From.Account_ID, "", "")
                            Subscriber = Nothing
                            ' Closing the form leaves the rest of this handler; FormClosed then
                            ' clears the globals.
                            Me.Close()
                        Else
                            GoTo CmdOK_Click_Exit
                        End If
                    End If
                Else
                    ' A target Panel_ID of 0 or less here means the target account has no panel to
                    ' copy into.
                    strResInfo = mobjCompassErrRes.Description(768)
                    MsgBox(strResInfo & " " & copy_to.Receiver_Group & "-" & copy_to.account_number, MsgBoxStyle.Critical, SubscriberDetail.DOWNLOAD_CAPTION)
                End If
            Else

                ' New-panel path: the source's panel type must still be active, and the target
                ' receiver-account must not already have a panel.
                If Not PanelTypeActive(Copy_From.panel_type_rev_id) Then

                    strResInfo = mobjCompassErrRes.Description(718)
                    MsgBox(strResInfo, MsgBoxStyle.Critical, SubscriberDetail.DOWNLOAD_CAPTION)

                Else
                    If copy_to.Panel_ID > 0 Then
                        strResInfo = mobjCompassErrRes.Description(669) & copy_to.Receiver_Group & "-" & copy_to.account_number
                        strResInfo = strResInfo & mobjCompassErrRes.Description(670)
                        MsgBox(strResInfo, MsgBoxStyle.Critical, SubscriberDetail.DOWNLOAD_CAPTION)
                    Else
                        ' The new account takes the source's panel type. New_panel_checked gets 0
                        ' as its first argument because submit_routine has already run.
                        copy_to.panel_type_rev_id = Copy_From.panel_type_rev_id
                        result = New_panel_checked(0, Copy_From, copy_to)
                    End If
                End If
            End If
        End If
CmdOK_Click_Exit:
        ' Every exit, including the error path through Resume, restores the default cursor.
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        Exit Sub
Error_handler:
        DisplayErrorMsg(Err.Number, Err.Description, "CmdOk_Click")
        Resume CmdOK_Click_Exit
    End Sub

    ''' <summary>
    ''' Sets up centering, translated strings and help, loads the current subscriber through
    ''' MobjSubscriber, and fills the dialog for the action code. It also sets gMTPanel/gDealer and
    ''' read_telco for later checks.
    ''' </summary>
    Private Sub FrmCustomerCopy_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        On Error GoTo Error_Handler_Renamed
        Dim PanelType As PTServerDNET.clsPanelType
        Dim panel_name_used As String
        Dim intAccountSize As Short
        LogTraceInfo(0, "GUIsubscriberTools->frmCustomerCopy->Form_Load", "Function ENTRY")

        If mobjGUI Is Nothing Then
            mobjGUI = New GUIUtility.clsGUIUtils
        End If
        mobjGUI.centerform(Me)
        intAccountSize = get_MaxAccountSize()


        Internationalization.SetI8NModule("Shell32", "GUISubscriberTools")
        Internationalization.LoadInitStrings(Me, False)

        DOWNLOAD_CAPTION = Internationalization.I18N(4, "Compass 2.0 Windows Downloader")

        ' Initialize the helpviewer object
        HelpViewer.HelpViewer_Initialize()

        ' Assign the ids for Help
        Call HelpViewer.GenerateHelpIds(Me, 0)
        HelpViewer.SubClassingControlsKeyDown(Me)

        Dim objIniFile As SystemUtilityDNET.clsIniFile
        objIniFile = New SystemUtilityDNET.clsIniFile
        ' Define the help filename
        Dim strHelpPath As String
        ' Help files are looked up in the folder named in the ini file, and the folder given here
        ' is used when the ini has no entry.
        strHelpPath = objIniFile.ini_get("helpfileinfo", "helpfilepath", "c:\compass")
        HelpProvider1.HelpNamespace = strHelpPath & "\Compass20Help.chm"

        'Load the xml file
        xmlDoc.XmlResolver = Nothing
        ' A missing file is skipped: the dialog then gets no help topics.
        If System.IO.File.Exists(strHelpPath & "\compass2Help.xml") Then xmlDoc.Load(strHelpPath & "\compass2Help.xml")
        Dim parentFormNode As Xml.XmlNode

        ' XPath lookup of this form's entry by its Name. When no help file was loaded the document
        ' is empty, so the lookup returns Nothing.
        parentFormNode = xmlDoc.SelectSingleNode("Compass2Help/ParentForm[@Name='" & Me.Name & "']")

        'get the HelpTopicIDs for the Form and the controls inside it.

        If parentFormNode Is Nothing Then
            'no help entry for this form
        Else
            Dim TopicID As String
            TopicID = If(parentFormNode.Attributes("HelpTopicID") Is Nothing, Nothing, parentFormNode.Attributes("HelpTopicID").Value)
            If TopicID Is Nothing Then
                'to prevent tooltip show in case of no Help TopicID
            Else
                HelpProvider1.SetHelpKeyword(Me, TopicID)
                HelpProvider1.SetHelpNavigator(Me, HelpNavigator.TopicId)
            End If
            ' After the form's own topic is set, each child control gets its topic through the
            ' recursive ApplyHelpID.
            Call ApplyHelpID(parentFormNode, Me)
        End If
        If g_IsPAC Then
            ' PAC receivers may be up to 11 characters.
            TxtTOReceiver.MaxLength = 11
            TxtFROMReceiver.MaxLength = 11
        End If

        LogTraceInfo(0, "GUIsubscriberTools->frmCustomerCopy->Form_Load", "Maccount_id = " & CStr(Maccount_id))
        Dim SubscriberStatus As Short
        ' A positive status means the account loaded. Otherwise error text 771 is shown and the
        ' fields stay unfilled.
        SubscriberStatus = MobjSubscriber.Load(mCurrentSession, Maccount_id, "", "")
        LogTraceInfo(0, "GUIsubscriberTools->frmCustomerCopy->Form_Load", "SubscriberStatus = " & CStr(SubscriberStatus))
        If SubscriberStatus > 0 Then
            MrecSubscriberDetail = New ADODB.Recordset
            MrecSubscriberDetail = MobjSubscriber.Detail()
            PanelType = New PTServerDNET.clsPanelType
            Dim Panel_Type_Id As Object
            Panel_Type_Id = New PTServerDNET.clsPanelType
            LogTraceInfo(0, "GUIsubscriberTools->frmCustomerCopy->Form_Load", "MrecSubscriberDetail!panel_type_rev_id = " & MrecSubscriberDetail.Fields("panel_type_rev_id").Value)
            ' Panel type ID 0 shows "NO PANEL". A known type shows the caller's revision text, and
            ' an unknown one shows "ptrid=" with the raw ID.
            If MrecSubscriberDetail.Fields("panel_type_rev_id").Value <> 0 Then
                PanelType = Panel_Type_Id.get_PanelType(MrecSubscriberDetail.Fields("panel_type_rev_id").Value)
                Panel_Type_Id = Nothing
                If Not PanelType Is Nothing Then
                    panel_name_used = mpanel_Rev_Text
                Else
                    panel_name_used = Internationalization.I18N(73, "ptrid=") & CStr(MrecSubscriberDetail.Fields("Panel_type_rev_id").Value)
                End If
            Else
                panel_name_used = Internationalization.I18N(74, "NO PANEL")
            End If
            LogTraceInfo(0, "GUIsubscriberTools->frmCustomerCopy->Form_Load", "panel_name_used = " & panel_name_used)
            If mAction = 0 Then
                LogTraceInfo(0, "GUIsubscriberTools->frmCustomerCopy->Form_Load", "If mAction = ACTION_COPY Then = ")
                Me.Text = Internationalization.I18N(75, "Select source panel for copy procedure...")
                LblDescribe.Text = Internationalization.I18N(76, "Enter the receiver and account number of a customer's panel to be used to copy to an existing or new panel.")

                VseNewAcc.Visible = True

                ' Account copy starts with source and target both set to the current account, so
                ' the user edits whichever side differs.
                mOrigRcvr = MrecSubscriberDetail.Fields("Receiver_Group").Value
                mOrigAccnt = MrecSubscriberDetail.Fields("account_number").Value

                TxtTOReceiver.Text = Trim(mOrigRcvr)
                TxtTOAccount.Text = Trim(mOrigAccnt)
                TxtFROMReceiver.Text = Trim(mOrigRcvr)
                TxtFROMAccount.Text = Trim(mOrigAccnt)
                LogTraceInfo(0, "GUIsubscriberTools->frmCustomerCopy->Form_Load", "TxtTOReceiver.Text = " & TxtTOReceiver.Text)
                LogTraceInfo(0, "GUIsubscriberTools->frmCustomerCopy->Form_Load", "TxtTOAccount.Text = " & TxtTOAccount.Text)
                LogTraceInfo(0, "GUIsubscriberTools->frmCustomerCopy->Form_Load", "TxtFROMReceiver.Text = " & TxtFROMReceiver.Text)
                LogTraceInfo(0, "GUIsubscriberTools->frmCustomerCopy->Form_Load", "TxtFROMAccount.Text = " & TxtFROMAccount.Text)
                ChkNewPanel.Checked = False
                LogTraceInfo(0, "GUIsubscriberTools->frmCustomerCopy->Form_Load", "ChkNewPanel.Value = " & ChkNewPanel.Checked.ToString)
                LblPanelType.Text = Internationalization.I18N(77, "Panel Name-Revision: ") & panel_name_used

                'N1Code: check to see if this panel is an mt panel and / or a dealer account, 
                '    & set the gMTPanel variable accordingly
                If m_rsRecordset.RecordCount > 0 Then 'to avoid the error in the sample database scenario
                    m_rsRecordset.Filter = "UIFeatureID=31 AND PanelTypeRevId=" & MrecSubscriberDetail.Fields("panel_type_rev_id").Value
                    If m_rsRecordset.RecordCount > 0 Then
                        gMTPanel = True
                        If IsCorporate(CShort(65)) = False Then
                            gDealer = True
                        End If
                    Else
                        gMTPanel = False
                        gDealer = False
                    End If
                End If
                ' A Filter of 0 removes the filter again, so later lookups on the shared recordset
                ' see every row.
                m_rsRecordset.Filter = 0
                LogTraceInfo(0, "GUIsubscriberTools->frmCustomerCopy->Form_Load", "gMTPanel =  " & gMTPanel)

            ElseIf mAction = 3 Then
                ' Template-ID mode hides the customer panel and shows the template-ID controls.
                ' The record's business field serves as the source template ID, and the box for it
                ' is locked.
                Me.Text = "Select Template ID to use as new template..."
                LblDescribe.Text = "Enter the Template ID to be used to copy to a template."
                LblDescribe.Visible = False
                PanelCopyFrm.Visible = False
                PanelTmpIdTo.Visible = True
                PanelTmpID.Visible = True
                VseNewAcc.Visible = False
                LblPanelType.Text = Internationalization.I18N(77, "Panel Name-Revision: ") & panel_name_used
                mtemplate_name = Me.MrecSubscriberDetail.Fields("business").Value
                mtemplate_panel_name_used = panel_name_used
                TxtTmpIdFrom.Text = mtemplate_name
                TxtTmpIdFrom.Enabled = False
                ' New template IDs are limited to four characters and descriptions to 20;
                ' CopyCysavexTemplate checks the exact length of 4.
                TxtTmpIdTo.MaxLength = 4
                TxtTmpDesc.MaxLength = 20
                mTemplate.Account_ID = MrecSubscriberDetail.Fields("Account_ID").Value
                mTemplate.panel_type_rev_id = MrecSubscriberDetail.Fields("panel_type_rev_id").Value
                mTemplate.Panel_ID = MrecSubscriberDetail.Fields("Panel_ID").Value
                ' Fills the existing-template list for this panel type. It must run after
                ' mtemplate_name is set, because that name is excluded from the list.
                Load_CmbExistingTmpID(mTemplate.panel_type_rev_id)

            Else
                Me.Text = Internationalization.I18N(78, "Select Customer Data to use as template...")
                LblDescribe.Text = Internationalization.I18N(79, "Enter the receiver and account number of a customer's panel to be used to copy to a template.")

                VseNewAcc.Visible = False
                LblPanelType.Text = Internationalization.I18N(77, "Panel Name-Revision: ") & panel_name_used

                ' Customer-to-template mode: the current record is the target template, named by
                ' its last_name field. The source boxes are cleared so the user must enter a
                ' customer.
                mtemplate_name = Me.MrecSubscriberDetail.Fields("last_name").Value
                mtemplate_panel_name_used = panel_name_used

                TxtFROMAccount.Text = ""
                TxtFROMReceiver.Text = ""

                mTemplate.Account_ID = MrecSubscriberDetail.Fields("Account_ID").Value
                mTemplate.panel_type_rev_id = MrecSubscriberDetail.Fields("panel_type_rev_id").Value
                mTemplate.Panel_ID = MrecSubscriberDetail.Fields("Panel_ID").Value
                LogTraceInfo(0, "GUIsubscriberTools->frmCustomerCopy->Form_Load", "mtemplate_name =  " & mtemplate_name)
                LogTraceInfo(0, "GUIsubscriberTools->frmCustomerCopy->Form_Load", "mtemplate_panel_name_used =  " & mtemplate_panel_name_used)
                LogTraceInfo(0, "GUIsubscriberTools->frmCustomerCopy->Form_Load", "mTemplate.Account_ID =  " & mTemplate.Account_ID)
                LogTraceInfo(0, "GUIsubscriberTools->frmCustomerCopy->Form_Load", "mTemplate.panel_type_rev_id =  " & mTemplate.panel_type_rev_id)
                LogTraceInfo(0, "GUIsubscriberTools->frmCustomerCopy->Form_Load", "mTemplate.Panel_ID =  " & mTemplate.Panel_ID)

            End If
        Else
            strResInfo = mobjCompassErrRes.Description(771)
            MsgBox(strResInfo, MsgBoxStyle.Critical, SubscriberDetail.DOWNLOAD_CAPTION)
        End If
        ' read_telco is 0 unless feature 40002 exists for the panel type in gPanelTypeRevID as it
        ' stands; in that case it comes from the account's E2 image.
        read_telco = 0
        If m_rsRecordset.RecordCount > 0 Then
            m_rsRecordset.Filter = "UIFeatureID=40002 AND PanelTypeRevId=" & gPanelTypeRevID
            If m_rsRecordset.RecordCount > 0 Then
                read_telco = ReadTelcoFromE2New(MrecSubscriberDetail.Fields("Account_ID").Value, gPanelTypeRevID)
            End If
        End If
        m_rsRecordset.Filter = 0

Form_Load_Exit:
        ' Reached from both the normal path and the error handler, so the panel type object is
        ' released either way.
        If Not PanelType Is Nothing Then
            PanelType = Nothing
        End If
        LogTraceInfo(0, "GUIsubscriberTools->frmCustomerCopy->Form_Load", "Function EXIT")
        Exit Sub
Error_Handler_Renamed:
        DisplayErrorMsg(Err.Number, Err.Description, "frmcustomerCopy_Form_Load")
        Resume Form_Load_Exit

    End Sub

    ''' <summary>
    ''' Shuts down help and clears the globals this dialog set (gDealer, gMTPanel, gPanelTypeRevID),
    ''' so later forms do not inherit them. It also drops the shared feature recordset reference.
    ''' </summary>
    Private Sub FrmCustomerCopy_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        HelpViewer.HelpViewer_ShutDown()
        If Not MobjSubscriber Is Nothing Then
            MobjSubscriber = Nothing
        End If
        gDealer = False
        gMTPanel = False
        gPanelTypeRevID = 0
        If Not m_rsRecordset Is Nothing Then
            m_rsRecordset = Nothing
        End If
        If Not MrecSubscriberDetail Is Nothing Then
            MrecSubscriberDetail = Nothing
        End If

        If Not mobjGUI Is Nothing Then
            mobjGUI = Nothing
        End If
        Me.Dispose()
    End Sub
    ''' <summary>
    ''' Creates a new subscriber for the target receiver-account, copies the source's subscriber
    ''' data into it and transfers the source panel's E2 data. Returns -1 by default and 0 when
    ''' submit_routine or the target check fails.
    ''' </summary>
    Private Function New_panel_checked(ByRef need_submit_routine As Short, ByRef Copy_From As clsSubscriberTools.Copy_structure, ByRef copy_to As clsSubscriberTools.Copy_structure) As Short

        On Error GoTo Error_Handler_Renamed

        Dim Response As Short
        Dim i As Short
        New_panel_checked = -1

        Dim Subscriber_copy As PanelServer.clsSubscriber

        ' Callers pass 0 when they have already run submit_routine; any nonzero value runs it
        ' again here.
        If need_submit_routine Then
            If submit_routine(Copy_From, copy_to) = 0 Then
                New_panel_checked = 0
                GoTo Errors_to
            End If
        End If

        ' A target Panel_ID of 0 means submit_routine found no panel there, which is required
        ' before an account can be created.
        If copy_to.Panel_ID = 0 Then
            If Copy_From.Panel_ID > 0 Then
                msg = msg & Internationalization.I18N(72, "Rcvr-Acct -> ") & TxtFROMReceiver.Text & "-" & TxtFROMAccount.Text & Chr(13)

                Response = MsgBox(msg, MsgBoxStyle.OkCancel + MsgBoxStyle.Question, SubscriberDetail.DOWNLOAD_CAPTION)
                If Response = MsgBoxResult.Ok Then
                    Subscriber_copy = New PanelServer.clsSubscriber
                    ' Add_New_Subscriber fills Subscriber_copy. A nonzero response leaves the
                    ' function with the default -1 and the dialog still open.
                    Response = Add_New_Subscriber(mCurrentSession, Subscriber_copy, copy_to.panel_type_rev_id, copy_to.Receiver_Group, copy_to.account_number)
                    If Response <> 0 Then
                        Exit Function
                    End If

                    If Subscriber_copy Is Nothing Then
                        strResInfo = mobjCompassErrRes.Description(772)
                        Response = MsgBox(strResInfo, MsgBoxStyle.Critical, SubscriberDetail.DOWNLOAD_CAPTION)
                    Else
                        ' Copy pulls the source subscriber's data into the new account, and Load
                        ' then re-reads the new account by receiver and account to get its account
                        ' ID.
                        Response = Subscriber_copy.Copy(Copy_From.Account_ID, "", "")

                        Subscriber_copy.Load(mCurrentSession, 0, copy_to.Receiver_Group, copy_to.account_number)

                        copy_to.Account_ID = Subscriber_copy.GetAccountID

                        If m_rsRecordset.RecordCount > 0 Then
                            m_rsRecordset.Filter = "UIFeatureID=40002 AND PanelTypeRevId=" & Copy_From.panel_type_rev_id
                            If m_rsRecordset.RecordCount > 0 Then
                                ' Example of padding: account "1234" has length 4, so the loop
                                ' runs from 5 to 10, adds six spaces and gives a 10-character
                                ' value. Padding applies only to lengths 1 to 6, and only when the
                                ' source panel type has feature 40002.
                                If Len(copy_to.account_number) > 0 And Len(copy_to.account_number) <= 6 Then
                                    For i = Len(copy_to.account_number) + 1 To 10
                                        copy_to.account_number = " " & copy_to.account_number
                                    Next
                                End If
                            End If
                        End If
                        m_rsRecordset.Filter = 0

                        ' The new panel ID is read after the load, so the E2 transfer targets the
                        ' new account's own panel.
                        copy_to.Panel_ID = Subscriber_copy.GetPanelId
                        Subscriber_copy.TransferE2Data(Copy_From.Panel_ID, copy_to.Panel_ID)

                        If Not Subscriber_copy Is Nothing Then
                            Subscriber_copy = Nothing
                        End If

                        Me.Close()
                    End If
                Else

                    ' Cancelled confirmation: nothing is created and the function returns -1.
                    System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
                    Exit Function
                End If
            Else
                strResInfo = mobjCompassErrRes.Description(729)
                MsgBox(strResInfo & Copy_From.Receiver_Group & "-" & Copy_From.account_number, MsgBoxStyle.Critical, SubscriberDetail.DOWNLOAD_CAPTION)
                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
                Me.Activate()
                Exit Function
            End If
        Else
            ' The target already has a panel, so no account is created and 0 is returned.
            strResInfo = mobjCompassErrRes.Description(770)
            MsgBox(copy_to.Receiver_Group & "-" & copy_to.account_number & Chr(13) & strResInfo & Chr(13) & Internationalization.I18N(80, "Unable to create a new account"), MsgBoxStyle.Critical, SubscriberDetail.DOWNLOAD_CAPTION)
            New_panel_checked = 0
        End If
        Exit Function

Errors_to:
        Exit Function

Error_Handler_Renamed:

        DisplayErrorMsg(Err.Number, Err.Description, "New_panel_checked")
        Resume Errors_to
    End Function
    ''' <summary>
    ''' Validates the four receiver and account boxes and loads the source account into Copy_From.
    ''' It then fills copy_to from an existing account, a new account or the current template,
    ''' depending on mode. Returns 0 after showing a message on any failure, otherwise leaves the
    ''' default -1.
    ''' </summary>
    Private Function submit_routine(ByRef Copy_From As clsSubscriberTools.Copy_structure, ByRef copy_to As clsSubscriberTools.Copy_structure) As Short

        On Error GoTo Error_Handler_Renamed

        Dim Response As Short
        Dim result As Short
        Dim i As Short
        Dim intAccountSize As Short
        Dim theReceiver As String
        submit_routine = -1
        ' Trimming writes back into the boxes, so later lookups and messages use the trimmed text.
        TxtTOReceiver.Text = Trim(TxtTOReceiver.Text)
        TxtTOAccount.Text = Trim(TxtTOAccount.Text)
        TxtFROMReceiver.Text = Trim(TxtFROMReceiver.Text)
        TxtFROMAccount.Text = Trim(TxtFROMAccount.Text)
        If mAction = 0 Then
            ' msg is replaced here, not appended, so each OK press starts a new confirmation text.
            msg = Internationalization.I18N(81, "Use the following Customer's data as source for copy?") & Chr(13) & Chr(13)
        Else
            msg = Internationalization.I18N(82, "Use the following Customer's data for ") & mtemplate_panel_name_used & " " & mtemplate_name & Internationalization.I18N(83, " template?")

        End If

        ' Target entries are required only while VseNewAcc is visible, which is account-copy mode;
        ' template modes need only the source. Focus goes to the first empty box.
        If TxtFROMReceiver.Text = "" Or (TxtTOReceiver.Text = "" And VseNewAcc.Visible) Then
            strResInfo = mobjCompassErrRes.Description(761)
            MsgBox(strResInfo, MsgBoxStyle.Exclamation, SubscriberDetail.DOWNLOAD_CAPTION)
            submit_routine = 0
            If TxtFROMReceiver.Text = "" Then
                TxtFROMReceiver.Focus()
            Else
                TxtTOReceiver.Focus()
            End If
            Exit Function
        End If

        If TxtFROMAccount.Text = "" Or (TxtTOAccount.Text = "" And VseNewAcc.Visible) Then
            MsgBox(Internationalization.I18N(84, "Account Number must be Entered! "), MsgBoxStyle.Exclamation, SubscriberDetail.DOWNLOAD_CAPTION)
            submit_routine = 0
            If TxtFROMAccount.Text = "" Then
                TxtFROMAccount.Focus()
            Else
                TxtTOAccount.Focus()
            End If
            Exit Function
        End If
        Copy_From.Receiver_Group = TxtFROMReceiver.Text
        Copy_From.account_number = TxtFROMAccount.Text
        Copy_From.Panel_ID = 0
        Copy_From.panel_type_rev_id = 0
        Copy_From.Account_ID = 0
        copy_to.Receiver_Group = TxtTOReceiver.Text
        copy_to.account_number = TxtTOAccount.Text

        Dim Subscriber_copy As PanelServer.clsSubscriber
        Subscriber_copy = New PanelServer.clsSubscriber

        ' The panel type comes from the dialog's own account, not yet from the entered source.
        gPanelTypeRevID = MrecSubscriberDetail.Fields("Panel_type_rev_id").Value
        If m_rsRecordset.RecordCount > 0 Then
            m_rsRecordset.Filter = "UIFeatureID=40002 AND PanelTypeRevId=" & gPanelTypeRevID
            If m_rsRecordset.RecordCount > 0 Then
                ' Same padding rule as in New_panel_checked. With feature 40002, accounts of 1 to
                ' 6 characters are left-padded to 10, so "12" gets eight leading spaces before the
                ' lookup.
                If Len(Copy_From.account_number) > 0 And Len(Copy_From.account_number) <= 6 Then
                    i = Len(Copy_From.account_number)
                    i = i + 1
                    For i = i To 10
                        Copy_From.account_number = " " & Copy_From.account_number
                    Next
                End If
                If Len(copy_to.account_number) > 0 And Len(copy_to.account_number) <= 6 Then
                    i = Len(copy_to.account_number)
                    i = i + 1
                    For i = i To 10
                        copy_to.account_number = " " & copy_to.account_number
                    Next
                End If
            End If
        End If
        m_rsRecordset.Filter = 0
        ' The source is looked up by receiver and padded account. Any result of 0 or less counts
        ' as not found.
        Response = Subscriber_copy.Load(mCurrentSession, 0, Copy_From.Receiver_Group, Copy_From.account_number)

        If Response <= 0 Then
            MsgBox(Internationalization.I18N(85, "Account ") & Copy_From.Receiver_Group & "-" & Copy_From.account_number & Chr(13) & Internationalization.I18N(86, "not found in the database"), MsgBoxStyle.Critical, SubscriberDetail.DOWNLOAD_CAPTION)
            submit_routine = 0
            TxtFROMAccount.Focus()
            Exit Function
        Else
            Copy_From.Panel_ID = Subscriber_copy.GetPanelId
            Copy_From.panel_type_rev_id = Subscriber_copy.PanelTypeRevID
            Copy_From.Account_ID = Subscriber_copy.GetAccountID

            ' Focus panels also check the target receiver-account with the panel name ID that
            ' CmdOK_Click stored.
            If IsFocus Then
                result = Receiver_Account_Validation_FocusPanels(g_panel_name_id, copy_to.Receiver_Group, copy_to.account_number)
                If result <= 0 Then
                    submit_routine = 0
                    TxtTOReceiver.Focus()
                    Exit Function
                End If
            End If

            intAccountSize = getDBAccountSize(Copy_From.panel_type_rev_id)

            'Checking for Telco Account Length In Case of a Focus Panel
            If m_rsRecordset.RecordCount > 0 Then
                ' For panel types with feature 40002 the target length is checked again. The
                ' result goes into Response, which the Copy call further down overwrites.
                m_rsRecordset.Filter = "UIFeatureID=40002 AND PanelTypeRevId=" & Copy_From.panel_type_rev_id
                If m_rsRecordset.RecordCount > 0 Then
                    Response = CheckForAccountLength(Len(TxtTOAccount.Text), intAccountSize, theReceiver, 3)
                End If
            End If
            m_rsRecordset.Filter = 0

            If mAction = 0 Then
                Subscriber_copy = New PanelServer.clsSubscriber

                ' Existing target: the target box text itself is padded for the lookup, then
                ' trimmed again so the user sees the typed value.
                If ChkNewPanel.CheckState = System.Windows.Forms.CheckState.Unchecked Then
                    If m_rsRecordset.RecordCount > 0 Then
                        m_rsRecordset.Filter = "UIFeatureID=40002 AND PanelTypeRevId=" & gPanelTypeRevID
                        If m_rsRecordset.RecordCount > 0 Then
                            If Len(TxtTOAccount.Text) > 0 And Len(TxtTOAccount.Text) <= 6 Then
                                i = Len(TxtTOAccount.Text)
                                i = i + 1
                                For i = i To 10
                                    TxtTOAccount.Text = " " & TxtTOAccount.Text
                                Next
                            End If
                        End If
                    End If
                    m_rsRecordset.Filter = 0

                    Response = Subscriber_copy.Load(mCurrentSession, 0, TxtTOReceiver.Text, TxtTOAccount.Text)

                    TxtTOAccount.Text = Trim(TxtTOAccount.Text)
                    ' A failed target lookup reports the trimmed number, not the padded one.
                    If Response <= 0 Then
                        MsgBox(Internationalization.I18N(85, "Account ") & TxtTOReceiver.Text & "-" & TxtTOAccount.Text & Chr(13) & Internationalization.I18N(86, "not found in the database"), MsgBoxStyle.Critical, SubscriberDetail.DOWNLOAD_CAPTION)
                        submit_routine = 0
                        TxtTOAccount.Focus()
                        Exit Function
                    End If

                    copy_to.Panel_ID = Subscriber_copy.GetPanelId
                    copy_to.panel_type_rev_id = Subscriber_copy.PanelTypeRevID
                    copy_to.Account_ID = Subscriber_copy.GetAccountID

                    ' A target whose subscriber status is 0 is rejected with error text 751.
                    Dim Status As Short = Subscriber_copy.Status

                    If Status = 0 Then
                        strResInfo = mobjCompassErrRes.Description(751)
                        MsgBox(TxtTOReceiver.Text & " - " & TxtTOAccount.Text & Chr(13) & strResInfo, MsgBoxStyle.Critical, SubscriberDetail.DOWNLOAD_CAPTION)
                        submit_routine = 0
                        Exit Function
                    End If
                Else
                    ' New-panel mode: the target must not exist yet. A miss on the typed number is
                    ' retried with the padded form, and a hit with status 0 or 1 is rejected.
                    Response = Subscriber_copy.Load(mCurrentSession, 0, TxtTOReceiver.Text, TxtTOAccount.Text)

                    ' Example: "123" not found as typed is retried as seven spaces followed by
                    ' "123". Response stays 0 when the padded form is also missing, and the status
                    ' checks are then skipped.
                    If Response = 0 Then
                        Dim new_AccountNumber As String
                        new_AccountNumber = TxtTOAccount.Text
                        ' If Subscriber is not found with AccountNumber as Such then try adding leading 
                        ' spaces to it and serach , If found Use The Same 
                        If Len(TxtTOAccount.Text) > 0 And Len(TxtTOAccount.Text) <= 6 Then
                            i = Len(TxtTOAccount.Text)
                            i = i + 1
                            For i = i To 10
                                new_AccountNumber = " " & new_AccountNumber
                            Next
                        End If
                        Response = Subscriber_copy.Load(mCurrentSession, 0, TxtTOReceiver.Text, new_AccountNumber)
                    End If
                    If Response Then
                        Dim Status As Short = Subscriber_copy.Status
                        If Status = 0 Then
                            strResInfo = mobjCompassErrRes.Description(751)
                            MsgBox(TxtTOReceiver.Text & " - " & TxtTOAccount.Text & Chr(13) & strResInfo, MsgBoxStyle.Critical, SubscriberDetail.DOWNLOAD_CAPTION)
                            submit_routine = 0
                            Exit Function
                        ElseIf Status = 1 Then
                            strResInfo = mobjCompassErrRes.Description(774) & copy_to.Receiver_Group & "-" & Trim(copy_to.account_number) & mobjCompassErrRes.Description(770)
                            MsgBox(strResInfo, MsgBoxStyle.Critical, SubscriberDetail.DOWNLOAD_CAPTION)
                            submit_routine = 0
                            Exit Function
                        End If
                    End If
                End If
            Else
                ' Template modes: the target is the current template record, with receiver and
                ' account left blank.
                Subscriber_copy = New PanelServer.clsSubscriber
                copy_to.account_number = ""
                copy_to.Receiver_Group = ""
                copy_to.Account_ID = mTemplate.Account_ID
                copy_to.Panel_ID = mTemplate.Panel_ID
                copy_to.panel_type_rev_id = mTemplate.panel_type_rev_id
            End If
            ' Copy runs on Subscriber_copy as the branches left it: the loaded target in the
            ' existing-account case, otherwise a fresh or lookup-only object. Its result is not
            ' used for the return value.
            Response = Subscriber_copy.Copy(Copy_From.Account_ID, Copy_From.Receiver_Group, Copy_From.account_number)

        End If

Errors_to:

        Exit Function
Error_Handler_Renamed:
        DisplayErrorMsg(Err.Number, Err.Description, "submit_routine")
        Resume Errors_to

    End Function
#Region " transfer e2 data "

    Private Sub txtFROMAccount_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TxtFROMAccount.Enter
        TxtFROMAccount.SelectionStart = 0
        TxtFROMAccount.SelectionLength = TxtFROMAccount.MaxLength
    End Sub

    ''' <summary>
    ''' Upper-cases the key, then keeps only digits 0-9, letters B to F, backspace (8) and Ctrl+V
    ''' (22). For example, typing "c" puts "C" in the box, while "a" and "G" are dropped.
    ''' </summary>
    Private Sub txtFROMAccount_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles TxtFROMAccount.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        KeyAscii = Asc(UCase(Chr(KeyAscii)))
        If (KeyAscii < 48 Or KeyAscii > 57) Then
            If (KeyAscii < 66 Or KeyAscii > 70) Then
                If KeyAscii <> 8 Then
                    If KeyAscii <> 22 Then
                        KeyAscii = 0
                    End If
                End If
            End If
        End If

        ' Rejected keys become character 0 and are marked handled, so the text box never receives
        ' them.
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    Private Sub TxtFROMAccount_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles TxtFROMAccount.MouseDown
        Dim button As Short = eventArgs.Button \ &H100000
        Dim shift As Short = System.Windows.Forms.Control.ModifierKeys \ &H10000
        Dim x As Single = Compatibility.VB6.Support.PixelsToTwipsX(eventArgs.X)
        Dim y As Single = Compatibility.VB6.Support.PixelsToTwipsY(eventArgs.Y)
    End Sub

    Private Sub TxtFROMReceiver_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles TxtFROMReceiver.MouseDown
        Dim button As Short = eventArgs.Button \ &H100000
        Dim shift As Short = System.Windows.Forms.Control.ModifierKeys \ &H10000
        Dim x As Single = Compatibility.VB6.Support.PixelsToTwipsX(eventArgs.X)
        Dim y As Single = Compatibility.VB6.Support.PixelsToTwipsY(eventArgs.Y)
    End Sub

    Private Sub TxtTOAccount_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TxtTOAccount.Enter
        TxtTOAccount.SelectionStart = 0
        TxtTOAccount.SelectionLength = TxtTOAccount.MaxLength
    End Sub

    Private Sub TxtTOAccount_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles TxtTOAccount.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        KeyAscii = Asc(UCase(Chr(KeyAscii)))
        If (KeyAscii < 48 Or KeyAscii > 57) Then
            If (KeyAscii < 66 Or KeyAscii > 70) Then
                If KeyAscii <> 8 Then
                    If KeyAscii <> 22 Then
                        KeyAscii = 0
                    End If
                End If
            End If
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' When the panel type has feature 40002, re-reads the telco value from the account's E2 image.
    ''' A value of 2 requires the target account to be numeric and at most six characters.
    ''' </summary>
    Private Sub TxtTOAccount_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TxtTOAccount.Leave
        Dim status As Short

        gPanelTypeRevID = MrecSubscriberDetail.Fields("Panel_type_rev_id").Value
        read_telco = 0
        If m_rsRecordset.RecordCount > 0 Then
            m_rsRecordset.Filter = "UIFeatureID=40002 AND PanelTypeRevId=" & gPanelTypeRevID
            If m_rsRecordset.RecordCount > 0 Then
                read_telco = ReadTelcoFromE2New(MrecSubscriberDetail.Fields("account_id").Value, gPanelTypeRevID)
                Select Case read_telco
                    Case 2
                        ' IsNumeric's True becomes -1 in the Short, and the comparison converts
                        ' True back to -1. For example, "12A" is not numeric and shows the
                        ' message.
                        status = IsNumeric(Trim(TxtTOAccount.Text))
                        If status <> True Then
                            MsgBox("SIA telco format cannot have non - numeric account numbers!!", MsgBoxStyle.Critical, SubscriberDetail.DOWNLOAD_CAPTION)
                            TxtTOAccount.Focus()
                        End If
                        If Len(TxtTOAccount.Text) > 6 Then
                            MsgBox("SIA telco format cannot have more than 6 digits!!", MsgBoxStyle.Critical, SubscriberDetail.DOWNLOAD_CAPTION)
                            TxtTOAccount.Focus()
                        End If
                    Case Else
                        Exit Sub
                End Select
            End If
        End If
        m_rsRecordset.Filter = 0
    End Sub

    Private Sub TxtTOAccount_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles TxtTOAccount.MouseDown
        Dim button As Short = eventArgs.Button \ &H100000
        Dim shift As Short = System.Windows.Forms.Control.ModifierKeys \ &H10000
        Dim x As Single = Compatibility.VB6.Support.PixelsToTwipsX(eventArgs.X)
        Dim y As Single = Compatibility.VB6.Support.PixelsToTwipsY(eventArgs.Y)
    End Sub

    Private Sub TxtTOReceiver_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TxtTOReceiver.Enter
        TxtTOReceiver.SelectionStart = 0
        TxtTOReceiver.SelectionLength = TxtTOReceiver.MaxLength
    End Sub

    ''' <summary>
    ''' Only the apostrophe (39) is blocked in receiver boxes; every other key passes.
    ''' </summary>
    Private Sub TxtTOReceiver_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles TxtTOReceiver.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

        If KeyAscii = 39 Then
            KeyAscii = 0
        End If

        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    Private Sub txtFROMReceiver_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TxtFROMReceiver.Enter
        TxtFROMReceiver.SelectionStart = 0
        TxtFROMReceiver.SelectionLength = TxtFROMReceiver.MaxLength
    End Sub

    Private Sub txtFROMReceiver_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles TxtFROMReceiver.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

        If KeyAscii = 39 Then
            KeyAscii = 0
        End If

        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    Private Sub TxtTOReceiver_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles TxtTOReceiver.MouseDown
        Dim button As Short = eventArgs.Button \ &H100000
        Dim shift As Short = System.Windows.Forms.Control.ModifierKeys \ &H10000
        Dim x As Single = Compatibility.VB6.Support.PixelsToTwipsX(eventArgs.X)
        Dim y As Single = Compatibility.VB6.Support.PixelsToTwipsY(eventArgs.Y)
    End Sub
#End Region

    ''' <summary>
    ''' Writes the account's E2 image to Shell_&lt;account_id&gt;.e2 under the Storage folder of the
    ''' installed path, reads the whole file back and asks the decoder for one global feature value
    ''' for the panel type. Returns the first byte of that value.
    ''' </summary>
    Public Function ReadTelcoFromE2New(ByVal account_id As Integer, ByVal Panel_type_rev_id As Integer) As Short
        Dim strTelcoVal As String
        Dim Imagei As Object
        Dim strE2File As String

        Dim Decode_OBJ As DECODEUTILLib.Decode
        Dim E2FileManipulate_OBJ As DECODEUTILLib.E2FileManipulate

        Dim intTelco() As Byte
        Dim byteTelcoVal() As Byte

        strTelcoVal = ""
        Decode_OBJ = New DECODEUTILLib.DecodeClass
        E2FileManipulate_OBJ = New DECODEUTILLib.E2FileManipulateClass
        If Decode_OBJ Is Nothing Then
            Exit Function
        End If

        Dim objIniFile As SystemUtilityDNET.clsIniFile
        objIniFile = New SystemUtilityDNET.clsIniFile
        If objIniFile Is Nothing Then
            Exit Function
        End If

        Dim strBuffer As String = objIniFile.ini_get("InstallationInfo", "InstalledPath", "c:\compass")

        strE2File = strBuffer & "\Storage\" & "\" & "Shell_" & account_id & ".e2"
        ' CreateE2file writes the image file that is read back below, so it must come before
        ' FileLen and FileOpen.
        Call E2FileManipulate_OBJ.CreateE2file(account_id, strE2File, Imagei)

        ' The array is sized to the file length, so a 100-byte file gives indexes 0 to 99 and
        ' FileGet fills it whole. File number 1 is opened and closed here.
        ReDim intTelco(FileLen(strE2File) - 1)
        FileOpen(1, strE2File, OpenMode.Binary)
        FileGet(1, intTelco, 1)
        FileClose(1)

        byteTelcoVal = Decode_OBJ.GetGlobalFtrRevIdE2(Panel_type_rev_id, 6742, intTelco)

        ' The byte goes through a string into the Short result, so byte 2 returns 2.
        strTelcoVal = byteTelcoVal(0)
        ReadTelcoFromE2New = strTelcoVal

    End Function

    Private Sub ChkNewPanel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkNewPanel.Click
        On Error GoTo err_Renamed

        ' Checking the new-panel option blanks the target so a new receiver-account can be typed.
        ' Unchecking it restores the current account's own values.
        If ChkNewPanel.Checked Then
            TxtTOReceiver.Text = ""
            TxtTOAccount.Text = ""
            LblMsgNewPanel.Visible = True
            TxtTOReceiver.Focus()
        Else
            TxtTOReceiver.Text = Trim(mOrigRcvr)
            TxtTOAccount.Text = Trim(mOrigAccnt)
            LblMsgNewPanel.Visible = False
        End If
Errors_to:
        Exit Sub
err_Renamed:
        DisplayErrorMsg(Err.Number, Err.Description, "ChkNewPanel_Click")
        Resume Errors_to
    End Sub
    'TEMPLATE ID ACCESS
    Private Sub TxtTmpIdTo_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtTmpIdTo.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 39 Then
            KeyAscii = 0
        End If

        KeyAscii = Asc(UCase(Chr(KeyAscii)))
        If (KeyAscii < 48 Or KeyAscii > 57) Then
            If (KeyAscii <> 8) Then
                KeyAscii = 0
            End If
        End If
        e.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TxtTmpIdFrom_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtTmpIdFrom.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 39 Then
            KeyAscii = 0
        End If

        KeyAscii = Asc(UCase(Chr(KeyAscii)))
        If (KeyAscii < 48 Or KeyAscii > 57) Then
            If (KeyAscii <> 8) Then
                KeyAscii = 0
            End If
        End If
        e.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    'TEMPLATE ID ACCESS  -END

    Private Sub CheckNewTemplate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckNewTemplate.Click
        On Error GoTo err_Renamed

        ' New template: the ID box and description panel replace the list. Existing template: the
        ' list is shown again, or disabled with a hint when it is empty.
        If CheckNewTemplate.Checked Then
            CmbExistingTmpID.Visible = False
            TxtTmpIdTo.Visible = True
            LblMsgNewTmp.Visible = True
            LblMsgNewTmp.Text = "Enter new template ID."
            TxtTmpIdTo.Focus()

            Paneldesc.Visible = True
        Else
            CmbExistingTmpID.Visible = True
            If CmbExistingTmpID.Items.Count > 0 Then
                CmbExistingTmpID.SelectedIndex = 0
                LblMsgNewTmp.Visible = False
            Else
                CmbExistingTmpID.Enabled = False
                LblMsgNewTmp.Visible = True
                LblMsgNewTmp.Text = "No templates exists for this panel to be Copied To. Create new template."
            End If
            Paneldesc.Visible = False

        End If
Errors_to:
        Exit Sub
err_Renamed:
        DisplayErrorMsg(Err.Number, Err.Description, "ChkNewTemplate_Click")
        Resume Errors_to
    End Sub

    ''' <summary>
    ''' Fills the existing-template list with the templates of this panel type, minus the source
    ''' template. The dataset is kept in Ds_templateId so that CopyCysavexTemplate can find the
    ''' selected template's panel_id.
    ''' </summary>
    Private Sub Load_CmbExistingTmpID(ByVal ptrid As Integer)
        Dim rowCount As Short
        Dim Stationdb As DBPanelServerDNET.DBStation
        Try
            Stationdb = New DBPanelServerDNET.DBStation
            rowCount = 4
            Dim Panel_TypeRevId(1) As Integer
            Panel_TypeRevId(1) = ptrid
            ' Only element 1 of the two-element revision array carries the panel type; element 0
            ' stays 0.
            Ds_templateId = Stationdb.AllTemplatesForPaging_pri(rowCount, "", Panel_TypeRevId, 0)
            If (Ds_templateId IsNot Nothing) AndAlso Ds_templateId.Tables(0).Rows.Count > 0 Then
                For i As Short = 0 To Ds_templateId.Tables(0).Rows.Count - 1
                    ' The business column holds template IDs; the source template's own ID is
                    ' skipped so it cannot be its own target.
                    If Ds_templateId.Tables(0).Rows(i).Item("business") <> mtemplate_name Then
                        CmbExistingTmpID.Items.Add(Ds_templateId.Tables(0).Rows(i).Item("business"))
                    End If
                Next
            End If

            If CmbExistingTmpID.Items.Count > 0 Then
                CmbExistingTmpID.SelectedIndex = 0
            Else

                CmbExistingTmpID.Enabled = False
                LblMsgNewTmp.Visible = True
                LblMsgNewTmp.Text = "No templates exists for this panel to be Copied To. Create new template."
            End If

        Catch ex As Exception
            ' Any failure while loading is shown as a message, and the list keeps whatever it had.
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Copies the source template either into a new template ID, by creating the template account,
    ''' updating its record, transferring E2 data and copying subscriber data, or into an existing
    ''' template, by transferring E2 data only.
    ''' </summary>
    Private Sub CopyCysavexTemplate()
        Dim newPanel_ID As clsSubscriberTools.Copy_structure
        Dim newTempId As String
        Dim Subscriber_copy As PanelServer.clsSubscriber
        Dim st As Short
        Dim Subscriber_Rec As ADODB.Recordset

        Try
            Subscriber_Rec = New ADODB.Recordset
            Subscriber_copy = New PanelServer.clsSubscriber
            If MobjSubscriber Is Nothing Then
                MobjSubscriber = New PanelServer.clsSubscriber
            End If
            msg = "Use the following Template's data as a Source to copy ?"
            msg += "Template ID -> " & TxtTmpIdFrom.Text
            If CheckNewTemplate.Checked Then
                ' A new ID must be exactly four characters; the key filter has already limited it
                ' to digits.
                If TxtTmpIdTo.Text = "" Then
                    MsgBox("Template ID must be entered.", MsgBoxStyle.Critical, SubscriberDetail.DOWNLOAD_CAPTION)
                    Me.TxtTmpIdTo.Focus()
                    Exit Sub
                ElseIf TxtTmpIdTo.Text.Length <> 4 Then
                    MsgBox("Length of template ID should be 4 digits.", MsgBoxStyle.Critical, SubscriberDetail.DOWNLOAD_CAPTION)
                    Me.TxtTmpIdTo.Focus()
                    Exit Sub
                Else

                    newTempId = TxtTmpIdTo.Text
                    ' A nonzero result means this ID is already used for the panel type, and the
                    ' user is asked for another.
                    st = MobjSubscriber.checkForDuplicateTemplate(newTempId, mTemplate.panel_type_rev_id)
                    If st Then
                        strResInfo = "Template ID " & newTempId & Internationalization.I18N(97, " is already in use !") & vbCrLf & "Please enter a different ID !"
                        MsgBox(strResInfo, MsgBoxStyle.Critical, SubscriberDetail.DOWNLOAD_CAPTION)
                        Me.Cursor = System.Windows.Forms.Cursors.Default
                        Me.TxtTmpIdTo.Focus()
                        Exit Sub
                    End If

                    Dim business_Description As String
                    ' The ID and trimmed description are joined with character code 128 between
                    ' them for AddNewTemplate.
                    business_Description = newTempId & Chr(128) & Trim(TxtTmpDesc.Text)

                    If MsgBox(msg, MsgBoxStyle.OkCancel + MsgBoxStyle.Question, SubscriberDetail.DOWNLOAD_CAPTION) = MsgBoxResult.Ok Then

                        ' A negative result means the template account was not created; error text
                        ' 778 is shown and nothing else happens.
                        st = MobjSubscriber.AddNewTemplate(mCurrentSession, business_Description, mTemplate.panel_type_rev_id, 0)
                        If st < 0 Then
                            strResInfo = mobjCompassErrRes.Description(778)
                            st = MsgBox(strResInfo, MsgBoxStyle.Critical, SubscriberDetail.DOWNLOAD_CAPTION)
                            Me.Cursor = System.Windows.Forms.Cursors.Default
                            Exit Sub
                        End If
                        ' Record of template account
                        Subscriber_Rec = MobjSubscriber.Detail()
                        If Not Subscriber_Rec Is Nothing Then
                            ' The new template's record gets status 5, the ID in Business and the
                            ' description in last_name. Update must return -1, and any other value
                            ' stops before data is copied.
                            Subscriber_Rec.Fields("subscriber_status").Value = 5
                            Subscriber_Rec.Fields("Business").Value = newTempId
                            Subscriber_Rec.Fields("last_name").Value = Trim(TxtTmpDesc.Text)
                            Subscriber_Rec.Fields("date_modify").Value = Now
                            st = MobjSubscriber.Update(Subscriber_Rec)
                            If st <> -1 Then
                                MessageBox.Show("Creating new template id  failed")
                                Me.Cursor = System.Windows.Forms.Cursors.Default
                                Exit Sub
                            End If
                        End If
                        ' E2 data moves from the source template's panel to the new template's
                        ' panel. The new account is then loaded so Copy can pull the source
                        ' template's subscriber data into it.
                        Subscriber_copy.TransferE2Data(mTemplate.Panel_ID, MobjSubscriber.GetPanelId)
                        Subscriber_copy.Load(mCurrentSession, MobjSubscriber.GetAccountID, "", "")

                        LogTraceInfo(0, "GUIsubscriberTools->frmCustomerCopy->cmdok_click", "b4 objClsSubscriber.Copy")

                        st = Subscriber_copy.Copy(mTemplate.Account_ID, "", "")
                        Subscriber_copy = Nothing
                        Me.Close()
                    End If
                End If
            Else
                ' Existing template: the panel ID comes from the dataset row whose business value
                ' matches the selected item. Without a match, Panel_ID keeps its default of 0.
                If (Ds_templateId IsNot Nothing) AndAlso (Ds_templateId.Tables(0).Rows.Count > 0 And CmbExistingTmpID.SelectedIndex >= 0) Then

                    For Each templateRow As DataRow In Ds_templateId.Tables(0).Rows
                        If Object.Equals(templateRow("business"), CmbExistingTmpID.SelectedItem) Then
                            newPanel_ID.Panel_ID = CInt(templateRow("panel_id"))
                            Exit For
                        End If
                    Next

                    If MsgBox(msg, MsgBoxStyle.OkCancel + MsgBoxStyle.Question, SubscriberDetail.DOWNLOAD_CAPTION) = MsgBoxResult.Ok Then
                        ' Only E2 data is transferred to an existing template; its subscriber
                        ' record is not copied.
                        Subscriber_copy.TransferE2Data(mTemplate.Panel_ID, newPanel_ID.Panel_ID)
                        Subscriber_copy = Nothing
                        Me.Close()
                    End If

                End If
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' Recursive walk of the control tree. Controls with children are only searched, and controls
    ''' without children get the topic from the matching Control entry under the form's help node,
    ''' when it has one.
    ''' </summary>
    Private Sub ApplyHelpID(ByVal parentFormNode As Xml.XmlNode, ByVal ctrl As Control)

        Dim ctrlNode As Xml.XmlNode

        Dim TopicID As String
        Dim i As Integer

        For i = 0 To ctrl.Controls.Count - 1
            If ctrl.Controls(i).Controls.Count > 0 Then
                ApplyHelpID(parentFormNode, ctrl.Controls(i))
            Else
                ctrlNode = parentFormNode.SelectSingleNode("Control[@Name='" & ctrl.Controls(i).Name & "']")
                If ctrlNode Is Nothing Then
                    'to prevent invalid childnodes ComboBoX, ColumnHeader, MenuItem,
                Else
                    TopicID = If(ctrlNode.Attributes("HelpTopicID") Is Nothing, Nothing, ctrlNode.Attributes("HelpTopicID").Value)
                    If TopicID Is Nothing Then
                        'to prevent invalid childnodes ComboBoX, ColumnHeader, MenuItem, tooltip will not show
                    Else
                        HelpProvider1.SetHelpKeyword(ctrl.Controls(i), TopicID)
                        HelpProvider1.SetHelpNavigator(ctrl.Controls(i), HelpNavigator.TopicId)
                    End If
                End If
            End If
        Next
    End Sub

End Class
