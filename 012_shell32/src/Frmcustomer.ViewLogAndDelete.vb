' Handles the customer form's event-log, delete and add-customer buttons, and picks a subscriber
' path or a site path depending on IsPiranha. Viewing the log first checks that a panel revision
' is selected and can run on this OS. It then loads the account's detail recordset and opens the
' log viewer for the selected account. Deleting asks through a modal frmOptions dialog whether to
' delete the selected record or all displayed records, and the dialog's events store the answer in
' mCancel and mDeleteOptions. IterateBookmarks runs the per-account checks and confirmation before
' it calls DeleteAccount for the grid's current row. Each completed action ends in RefreshMe,
' after mSelectedAccountIDforRefresh has been set.
Option Strict Off
Option Explicit On
Imports PanelsListBox
Imports PTServerDNET


Partial Friend Class Frmcustomer
	Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Declared WithEvents so that its Cancel and ChoseOption events reach the handlers below.
    ''' BtnDelete_Click creates a new instance for every delete.
    ''' </summary>
    Private WithEvents frmDeleteOptions As frmOptions
    Public WithEvents btndelete As System.Windows.Forms.Button


	''' <summary>
	''' Opens the event log viewer for the selected account once the panel selection is valid. A
	''' zero mSelectedRevID means no panel is selected. A revision with an empty executable name is
	''' reported as unsupported, with the panel name appended to the message. Errors jump to
	''' LogError, which gives error 94 (Null read from a field) its own message and then goes to the
	''' shared cleanup.
	''' </summary>
	Private Sub cmdViewLog_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdViewLog.Click
        Dim objRst As ADODB.Recordset
        Dim rgrp_name, strResInfo As String
        On Error GoTo LogError
        If mSelectedRevID = 0 Then
            strResInfo = I18N(118, "This customer has no panel selected!")
            MsgBox(strResInfo, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, GLOBAL_Renamed.DOWNLOAD_CAPTION)
            Exit Sub
        Else
            Dim VlogDisabled As String
            If (Products.exe_file_name(mSelectedRevID) = vbNullString) Then
                VlogDisabled = Products.PanelName(mSelectedRevID)
                MsgBox(I18N(119, "Panel selected is not supported by the active companies/Panel not Supported - ") & VlogDisabled, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, GLOBAL_Renamed.DOWNLOAD_CAPTION)
                Exit Sub
            End If
        End If

        ' Blocks 16-bit panels (IsPA32 returns 0) when the global flag says 16-bit apps are
        ' unsupported. The message starts as the 16-bit text and is replaced by the Standard User
        ' text only when the OS major version is below 6. For example, version 5.1 gets the
        ' Standard User message and 6.1 keeps the 16-bit one.
        If GLOBAL_Renamed.blnSupport16BitApps = False And Products.IsPA32(mSelectedRevID) = 0 Then
            Dim msg2 As String
            msg2 = I18N(78, "The current OS does not support 16-bit Applications")
            If System.Environment.OSVersion.Version.Major < 6 Then
                msg2 = I18N(466, "Panel is not supported for the Standard User")
            End If
            MsgBox(msg2, MsgBoxStyle.Information, GLOBAL_Renamed.DOWNLOAD_CAPTION)
            Exit Sub
        End If
        ' Set before the viewer opens, so RefreshMe at the end runs with this account id recorded.
        mSelectedAccountIDforRefresh = mSelectedAccountId

        objRst = New ADODB.Recordset

        If Not IsPiranha Then
            mOpenSubscriber = New PanelServer.clsSubscriber
            Call mOpenSubscriber.Load(GLOBAL_Renamed.gobjSession, mSelectedAccountId, "", "")
            objRst = mOpenSubscriber.Detail()


            ' Assigning a Null receiver_group to the String raises error 94. LogError reports that
            ' case as a customer with no receiver group.
            rgrp_name = objRst.Fields("receiver_group").Value
            ' This function is used to support all versions of CM3000 event logs and reports
            ShowEventlogApp(5, mSelectedAccountId, GLOBAL_Renamed.gSignonId, Nothing, 1, Nothing, Handle.ToInt32, GLOBAL_Renamed.DOWNLOAD_CAPTION)

        Else
            mOpenSite = New PanelServer.clsSiteDetails
            Call mOpenSite.Load(GLOBAL_Renamed.gobjSession, mSelectedAccountId, "", "")
            objRst = mOpenSite.Detail()


            ' A Null site_name raises the same error 94 and is handled by the same LogError
            ' branch.
            rgrp_name = objRst.Fields("site_name").Value
            ' This function is used to support all versions of CM3000 event logs and reports
            ShowlogApp(2, mSelectedAccountId, GLOBAL_Renamed.gSignonId, Nothing, 1, Nothing, Handle.ToInt32, GLOBAL_Renamed.DOWNLOAD_CAPTION)
        End If


        ' After the refresh, execution falls through into the cleanup block below.
        RefreshMe()

' Shared exit, reached both by falling through after RefreshMe and from LogError. It releases the
' subscriber and recordset references before leaving.
ErrHandler:
        If Not mOpenSubscriber Is Nothing Then
            mOpenSubscriber = Nothing
        End If
        If Not objRst Is Nothing Then
            objRst = Nothing
        End If
        Exit Sub
LogError:
        ' Error numbers other than 94 are reported through the general error message.
        Select Case Err.Number
            Case 94 'Invalid use of Null
                MsgBox(I18N(120, "This customer has no receiver group. Event logs Dialog cannot be launched."), MsgBoxStyle.OkOnly + MsgBoxStyle.Information, GLOBAL_Renamed.DOWNLOAD_CAPTION)
            Case Else
                DisplayErrorMsg(Err.Number, Err.Description, "cmdViewLog_Click")
        End Select
        ' Sends the error path through the same cleanup as the normal path.
        GoTo ErrHandler
		
	End Sub
	
	''' <summary>
	''' Makes the refresh button the form's default button whenever the list control gains focus, so
	''' pressing Enter there clicks it. Any error is ignored.
	''' </summary>
	Private Sub ctlSingleList1_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ctlSingleList1_old.Enter
		On Error GoTo LogError
		
		Microsoft.VisualBasic.Compatibility.VB6.Support.SetDefault(cmdrefresh_0, True)
		
ErrHandler: 
		Exit Sub
LogError:
		GoTo ErrHandler
	End Sub

    ''' <summary>
    ''' Saves the sort combo's selected index in intLIndex before emptying its items. Once the list
    ''' is cleared, intLIndex is the only record of the user's choice.
    ''' </summary>
    Private Sub Frmcustomer_Deactivate(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Deactivate
        intLIndex = cmbsort.SelectedIndex
        cmbsort.Items.Clear()
    End Sub

    ''' <summary>
    ''' -1 marks the options dialog as cancelled. BtnDelete_Click resets mCancel to 0 before showing
    ''' the dialog and deletes only if it is still 0 afterwards.
    ''' </summary>
    Private Sub frmDeleteOptions_Cancel() Handles frmDeleteOptions.Cancel
        mCancel = -1
    End Sub

    ''' <summary>
    ''' Stores the chosen option: 0 deletes the selected record, and any other value deletes the
    ''' displayed set.
    ''' </summary>
    Private Sub frmDeleteOptions_ChoseOption(ByRef optionNum As Short) Handles frmDeleteOptions.ChoseOption
        mDeleteOptions = optionNum
    End Sub

    ''' <summary>
    ''' Deletes either the selected customer or every displayed customer. It returns early if the
    ''' button is disabled, if a subscriber account is in a mass download job (checked only when
    ''' IsPiranha is False), or if ValidRecord fails. The dialog shown then decides the scope, and a
    ''' cancel leaves everything unchanged.
    ''' </summary>
    Private Sub BtnDelete_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btndelete.Click
        Dim strjobName As String
        On Error GoTo LogError
        If btndelete.Enabled = False Then
            Exit Sub
        End If
        ' Takes the grid's selected rows before any dialog or deletion changes the grid.
        datarows = tg_customer.SelectedRows
        If IsPiranha = False Then

            If IsMassDownloadJobAssigned(SelectedAccountId, strjobName) = True Then
                MsgBox(I18N(209, "The Account has been assigned to the Mass Download Job Name : ") & Trim(strjobName) & ". Please unassign and then Proceed.", MsgBoxStyle.Information, GLOBAL_Renamed.DOWNLOAD_CAPTION)
                Exit Sub
            End If
        End If
        If Not ValidRecord() Then
            Exit Sub
        End If
        '********   Get Selected Option
        frmDeleteOptions = New frmOptions
        mCancel = 0
        frmDeleteOptions.Text = I18N(121, "Delete Customer")
        frmDeleteOptions.optDel_0.Text = I18N(122, "Delete Selected Customer record")
        frmDeleteOptions.optDel_1.Text = I18N(123, "Delete All Displayed Customer records")
        frmDeleteOptions.optDel_0.Checked = True
        frmDeleteOptions.ShowDialog()
        ' Option 0 deletes through IterateForDeletingAccounts. Any other option walks the clone
        ' recordset in mode 2 and then clears the record position and last-communication boxes.
        If mCancel = 0 Then
            If mDeleteOptions = 0 Then
                IterateForDeletingAccounts(mDeleteOptions)
            Else
                Call IterateSubscriberRecordset_pri(recsubscribersClone_pri, 2)
                txtRecordPos.Text = ""
                txtLastCommunication.Text = ""
            End If

            ' blnDelSubClick is True only while RefreshMe runs after a delete. The refresh account
            ' id is set to -1 rather than to the deleted account's id.
            blnDelSubClick = True
            mSelectedAccountIDforRefresh = -1
            RefreshMe()
            blnDelSubClick = False
        End If
' Restores the normal cursor on both the success path and the error path.
ErrHandler:
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        Exit Sub
LogError:
        DisplayErrorMsg(Err.Number, Err.Description, "BtnDelete_Click")
        Resume ErrHandler
    End Sub

    ''' <summary>
    ''' Deletes the grid's current account after a chain of checks, any of which can stop it. The
    ''' record must exist and must not belong to a group. No deleted account may have the same
    ''' account number and receiver group (or site name). An in-use lock needs the user's OK, and a
    ''' final confirmation lists the account details. Aborts jump to LogError, which only restores
    ''' the cursor; runtime errors go to ErrHandler, which reports them and resumes at LogError.
    ''' </summary>
    Private Sub IterateBookmarks(Optional ByVal Options As Short = 0)
        Dim objRst As ADODB.Recordset
        Dim account_number, strInUseMsg As String
        Dim account_id, panel_id, panel_type_rev_id As Integer
        Dim subscriberInUse As Boolean
        Dim first_name, _last_name, business, msg As String
        Dim addToMsg, i As Short
        Dim chabortPressed As Short
        Dim addir As String
        Dim operator_name As String
        Dim objRSTgroupName As ADODB.Recordset
        Dim groupname As String
        Dim strsql As String
        Dim dBSiteDetails As DBPanelServerDNET.DBSiteDetails
        Dim dBSubscriber As DBPanelServerDNET.DBSubscriber
        'for deleting account
        Dim account As PanelServer.clsSubscriber
        Dim accountSite As PanelServer.clsSiteDetails
        Dim account_sub As PanelServer.clsSubscriber
        Dim receiver As String
        Dim id As Integer
        On Error GoTo ErrHandler
        chabortPressed = GetAsyncKeyState(System.Windows.Forms.Keys.Escape)
        addToMsg = 0
        i = 0
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        ' The panel name from the current row is used only in the confirmation text and is
        ' compared against "NO PANEL".
        addir = tg_customer.CurrentRow.Cells("Panel Name").Value
        account_sub = New PanelServer.clsSubscriber

        With tg_customer
            ' A nonzero GetAsyncKeyState result means Escape is down or was pressed since the last
            ' query. In that case nothing is deleted, and execution falls through to LogError to
            ' reset the cursor.
            chabortPressed = GetAsyncKeyState(System.Windows.Forms.Keys.Escape)
            If chabortPressed Then
                addToMsg = -1
            Else

                ' With addToMsg = -1 and i = 0, the test (Not i And addToMsg) evaluates to -1 And
                ' -1 = -1, so the confirmation is shown. Once i is set to -1, Not i is 0 and the
                ' test would be 0, so the question is asked once.
                addToMsg = -1

                If Not IsPiranha Then

                    account_sub = New PanelServer.clsSubscriber
                    ' The subscriber path takes Account_id from the grid's current row, while the
                    ' site path uses mSelectedAccountId.
                    id = CInt(tg_customer.CurrentRow.Cells("Account_id").Value)
                    Call account_sub.Load(GLOBAL_Renamed.gobjSession, id, "", "")
                    objRst = account_sub.Detail
                    ' A Nothing recordset shows error text 1001. An empty one (EOF) shows text 725
                    ' prefixed with the id. Both stop the delete through LogError.
                    If objRst Is Nothing = False Then
                        If objRst.EOF Then
                            GLOBAL_Renamed.strResInfo = GLOBAL_Renamed.mobjCompassErrRes.Description(725)
                            MsgBox(CStr(id) & Chr(13) & GLOBAL_Renamed.strResInfo, MsgBoxStyle.Critical, GLOBAL_Renamed.DOWNLOAD_CAPTION)
                            GoTo LogError
                        End If
                    Else
                        GLOBAL_Renamed.strResInfo = GLOBAL_Renamed.mobjCompassErrRes.Description(1001)
                        MsgBox(GLOBAL_Renamed.strResInfo, MsgBoxStyle.Critical, GLOBAL_Renamed.DOWNLOAD_CAPTION)
                        GoTo LogError
                    End If
                    account_number = objRst.Fields("account_number").Value

                    receiver = objRst.Fields("receiver_group").Value


                    ' A non-Null group_id always stops the delete here, whether or not a group
                    ' name is found. The name is looked up only for the message. CLng turns
                    ' group_id into a number before it is concatenated into the SQL text.
                    If IsDBNull(objRst.Fields("group_id").Value) Then
                    Else
                        strsql = "Select Groupname from GroupName where group_id = " & CLng(objRst.Fields("group_id").Value)
                        account = New PanelServer.clsSubscriber
                        If account Is Nothing Then
                            Exit Sub
                        End If
                        objRSTgroupName = account.GetMDLJobNames(strsql)

                        If objRSTgroupName.RecordCount > 0 Then
                            If IsDBNull(objRSTgroupName.Fields("groupname").Value) = False Then
                                groupname = objRSTgroupName.Fields("groupname").Value
                                MsgBox(I18N(209, "The Account has been assigned to the Mass Download Job Name : ") & Trim(groupname) & ". Please unassign and then Proceed.", MsgBoxStyle.Information, GLOBAL_Renamed.DOWNLOAD_CAPTION)
                            End If
                        End If

                        account = Nothing
                        objRSTgroupName = Nothing
                        Exit Sub
                    End If

                    ' A Null revision id is passed to DeleteAccount as 0.
                    If IsDBNull(objRst.Fields("panel_type_rev_id").Value) Then
                        panel_type_rev_id = 0
                    Else
                        panel_type_rev_id = CInt(objRst.Fields("panel_type_rev_id").Value)
                    End If

                    ' A non-empty result counts as in use and is shown as the lock holder in the
                    ' prompt below.
                    strInUseMsg = InUseMessage(account_sub)

                    dBSubscriber = New DBPanelServerDNET.DBSubscriber
                    If dBSubscriber Is Nothing = False Then
                        ' A return of -1 means a deleted account already has this account number
                        ' and receiver group. Deletion stops until that account is purged.
                        If dBSubscriber.IsAccountDeleted(account_number, receiver) = -1 Then
                            MsgBox(I18N(125, "An Account with the same Receiver Group/Account Number combination exists in the Deleted accounts.") & Chr(13) & I18N(126, "Please Purge the account before deleting this account !"), MsgBoxStyle.Exclamation, GLOBAL_Renamed.DOWNLOAD_CAPTION)
                            dBSubscriber = Nothing
                            GoTo LogError
                        End If
                        dBSubscriber = Nothing
                    End If

                    If strInUseMsg <> "" Then

                        strInUseMsg = "Receiver Group " & RTrim(receiver) & " Account number " & RTrim(account_number) & Chr(13) & I18N(127, "is currently in use/locked by ") & strInUseMsg


                        GLOBAL_Renamed.strResInfo = GLOBAL_Renamed.mobjCompassErrRes.Description(726)
                        ' DefaultButton2 makes Cancel the default answer, so only an explicit OK
                        ' continues. chabortPressed is reused to hold the button result.
                        chabortPressed = MsgBox(strInUseMsg & Chr(13) & Chr(13) & GLOBAL_Renamed.strResInfo, MsgBoxStyle.Question + MsgBoxStyle.OkCancel + MsgBoxStyle.DefaultButton2, GLOBAL_Renamed.NETWORK_WARNING)
                        If chabortPressed = MsgBoxResult.Cancel Then GoTo LogError
                    End If


                    'confirmation question (added to build 287)
                    If (Not i And addToMsg) <> 0 Then
                        first_name = objRst.Fields("first_name").Value & ""
                        _last_name = objRst.Fields("last_name").Value & ""
                        business = objRst.Fields("Business").Value & ""
                        GLOBAL_Renamed.strResInfo = GLOBAL_Renamed.mobjCompassErrRes.Description(727)
                        msg = GLOBAL_Renamed.strResInfo & (Chr(13) & Chr(13))
                        msg = msg & "Account:  " & receiver & "-" & account_number & Chr(13)

                        If GLOBAL_Renamed.g_IsPAC Then
                            msg = msg & "24X7 Subscriber ID:  " & Trim(business) & Chr(13)
                        Else
                            msg = msg & "Business:  " & Trim(business) & Chr(13)
                        End If
                        msg = msg & "Name:  " & Trim(first_name) & " " & Trim(_last_name) & Chr(13)
                        If addir = UCase("No Panel") Then
                        Else
                            msg = msg & "Panel Name:  " & Trim(addir) & Chr(13)
                        End If

                        If MsgBox(msg, MsgBoxStyle.Question + MsgBoxStyle.OkCancel, GLOBAL_Renamed.DOWNLOAD_CAPTION) = MsgBoxResult.Cancel Then GoTo LogError

                        'don't ask this question again
                        i = -1
                    End If


                    ' CInt on a Null Account_ID or Panel_ID raises an error that ErrHandler
                    ' reports. DeleteAccount receives the account id, the revision id and the
                    ' signed-on user.
                    account_id = CInt(objRst.Fields("Account_ID").Value)
                    panel_id = CInt(objRst.Fields("Panel_ID").Value)
                    DeleteAccount(account_id, panel_type_rev_id, GLOBAL_Renamed.gSignonId)
                Else

                    ' Site path: this branch loads site details instead of subscriber details.
                    accountSite = New PanelServer.clsSiteDetails
                    'fixes a bug - store the selected id since tha recordset object changes when
                    'one deletes the current record on the parrent level (BUILD 282)
                    account_id = mSelectedAccountId
                    Call accountSite.Load(GLOBAL_Renamed.gobjSession, account_id, "", "")
                    objRst = accountSite.Detail
                    If objRst Is Nothing = False Then
                        If objRst.EOF Then
                            GLOBAL_Renamed.strResInfo = GLOBAL_Renamed.mobjCompassErrRes.Description(725)
                            MsgBox(CStr(account_id) & Chr(13) & GLOBAL_Renamed.strResInfo, MsgBoxStyle.Critical, GLOBAL_Renamed.DOWNLOAD_CAPTION)
                            GoTo LogError
                        End If
                    Else
                        GLOBAL_Renamed.strResInfo = GLOBAL_Renamed.mobjCompassErrRes.Description(1001)
                        MsgBox(GLOBAL_Renamed.strResInfo, MsgBoxStyle.Critical, GLOBAL_Renamed.DOWNLOAD_CAPTION)
                        GoTo LogError
                    End If

                    account_number = objRst.Fields("account_number").Value


                    ' The site name stands in for the receiver group, both in the deleted-account
                    ' check and in the messages.
                    receiver = objRst.Fields("site_name").Value
                    If IsDBNull(objRst.Fields("panel_type_rev_id").Value) Then
                        panel_type_rev_id = 0
                    Else
                        panel_type_rev_id = CInt(objRst.Fields("panel_type_rev_id").Value)
                    End If

                    dBSiteDetails = New DBPanelServerDNET.DBSiteDetails
                    If dBSiteDetails Is Nothing = False Then
                        If dBSiteDetails.IsAccountDeleted(account_number, receiver) = -1 Then
                            MsgBox(I18N(128, "An Account with the same Site Name/Account Number combination exists in the Deleted accounts.") & Chr(13) & I18N(126, "Please Purge the account before deleting this account !"), MsgBoxStyle.Exclamation, GLOBAL_Renamed.DOWNLOAD_CAPTION)
                            dBSiteDetails = Nothing
                            GoTo LogError
                        End If
                        dBSiteDetails = Nothing
                    End If
                    'check if the account is in use
                    subscriberInUse = accountSite.InUse
                    If subscriberInUse Then
                        Dim obj As ADODB.Recordset
                        obj = New ADODB.Recordset

                        obj = accountSite.CurrentUseage
                        operator_name = obj.Fields("operator_name").Value


                        strInUseMsg = "Receiver Group " & RTrim(receiver) & " Account number " & RTrim(account_number) & Chr(13) & I18N(127, "is currently in use/locked by ") & operator_name
                        GLOBAL_Renamed.strResInfo = GLOBAL_Renamed.mobjCompassErrRes.Description(726)
                        chabortPressed = MsgBox(strInUseMsg & Chr(13) & Chr(13) & GLOBAL_Renamed.strResInfo, MsgBoxStyle.Question + MsgBoxStyle.OkCancel + MsgBoxStyle.DefaultButton2, GLOBAL_Renamed.NETWORK_WARNING)
                        If chabortPressed = MsgBoxResult.Cancel Then GoTo LogError
                    End If


                    'confirmation question (added to build 287)
                    If (Not i And addToMsg) <> 0 Then
                        first_name = objRst.Fields("contact_name").Value & ""
                        GLOBAL_Renamed.strResInfo = GLOBAL_Renamed.mobjCompassErrRes.Description(727)
                        msg = GLOBAL_Renamed.strResInfo & (Chr(13) & Chr(13))
                        msg = msg & "Account:  " & receiver & "-" & account_number & Chr(13)
                        ' The Name line ends without a line break, so the panel name follows on
                        ' the same line after a space.
                        msg = msg & "Name:  " & Trim(first_name)
                        If addir = UCase("No Panel") Then
                        Else
                            msg = msg & " Panel Name:  " & Trim(addir) & Chr(13)
                        End If
                        If MsgBox(msg, MsgBoxStyle.Question + MsgBoxStyle.OkCancel, GLOBAL_Renamed.DOWNLOAD_CAPTION) = MsgBoxResult.Cancel Then GoTo LogError

                        'don't ask this question again
                        i = -1
                    End If


                    panel_id = CInt(objRst.Fields("Panel_Family").Value)
                    ' DeleteAccount looks the product up by revision id, which picks the site deletion.
                    DeleteAccount(account_id, panel_type_rev_id, GLOBAL_Renamed.gSignonId)
                End If
            End If
        End With
' Normal exit and abort exit: restores the cursor that was set to WaitCursor at the start.
LogError:
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        Exit Sub
' Every error is reported, then Resume LogError clears it and continues at the cursor reset.
ErrHandler:
        Select Case Err.Number
            Case Else
                DisplayErrorMsg(Err.Number, Err.Description, "IterateBookmarks")
        End Select
        Resume LogError
    End Sub

    ''' <summary>
    ''' Opens the subscriber detail form for a new record (id 0), with the option, print, edit,
    ''' read-only and IsPac settings copied from globals. If the user does not cancel, the list and
    ''' search controls are turned off and on again, and RefreshMe runs with the new account id
    ''' reported by the tool.
    ''' </summary>
    Private Sub cmdAddSubscriber_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAddSubscriber.Click

        On Error GoTo LogError

        Dim psub As New GUISubscriberTools.clsSubscriberTools


        psub.SetOptionValues = GLOBAL_Renamed.g_strCmdLineHybrid
        psub.PrintDataValue = GLOBAL_Renamed.SUB_PRINT
        psub.EditDataValue = GLOBAL_Renamed.SUB_EDIT_SUBSCRIBER
        psub.focusReadOnlyPA = GLOBAL_Renamed.SUB_READ_ONLY
        psub.IsPac = GLOBAL_Renamed.g_IsPAC
        Call psub.ShowDetailForm(GLOBAL_Renamed.gobjSession, 0, Nothing)

        If psub.CancelPressed = False Then
            ctlSingleList1_old.Visible = False
            ctlSingleList1_old.Visible = True
            VseSearch.Visible = False
            VseSearch.Visible = True
            mSelectedAccountIDforRefresh = psub.New_AccontID
            RefreshMe()
        End If
        ' Gives the grid focus only when its Text is not empty.
        If tg_customer.Text <> "" Then
            tg_customer.Focus()
        End If
ErrHandler:
        If Not psub Is Nothing Then
            psub = Nothing
        End If

        Exit Sub
LogError:
        DisplayErrorMsg(Err.Number, Err.Description, "cmdAddSubscriber_Click")
        Resume ErrHandler
    End Sub


End Class
