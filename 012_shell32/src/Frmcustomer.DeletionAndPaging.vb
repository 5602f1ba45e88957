' Deletes the accounts for the rows selected in the tg_customer grid, reloads one page of the
' subscriber list, and restricts what can be typed or pasted into the page number boxes. Deletion
' walks datarows and loads each account's detail recordset, through a subscriber object or a site
' object depending on IsPiranha. It checks the account against the deleted accounts, its group
' assignment and its in-use lock, asks for one confirmation, then calls DeleteAccount.
' RefreshSubscribers_paging loads a page through LoadSubscribers_Pri, rebinds the grid with
' SetUpGrid_pri, restores the previously selected account where it is still listed, and enables or
' disables buttons from mSubscriberPanelCount. The key and mouse handlers give both page boxes an
' empty context menu and let only digit pastes through Ctrl+V.
Option Strict Off
Option Explicit On
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Partial Friend Class Frmcustomer
	Inherits System.Windows.Forms.Form



    Private Sub IterateForDeletingAccounts(Optional ByVal Options As Short = 0)
        ' Any runtime error goes to the handler below, which reports it through DisplayErrorMsg
        ' under the name "IterateBookmarks" and resumes at ExitHere, so the wait cursor is put
        ' back.
        On Error GoTo IterateForDeletingAccounts_Err
        ' Purpose: Iterates through selected Bookmarks/Records, checks if account is deletable and
        '          if so, tags it for deletion
        ' Accepts: Options: The Delete Account Function Options
        ' Returns: None.
        '-----------------------------------------------------------

        Dim AccountId As Integer
        Dim acctName As String
        Dim PanelName As String
        Dim InUse As Boolean
        Dim ContactName As String
        Dim TempMessage As String
        Dim DeleteAcctMessage As String
        Dim PanelId As Integer
        Dim nFirstTime As Short
        Dim nRecordsDeleted As Short
        Dim nSelectedButton As Short
        Dim AcctRs As ADODB.Recordset
        Dim ObjSite As DBPanelServerDNET.DBSiteDetails
        Dim DeletedAcctObj2 As DBPanelServerDNET.DBSubscriber
        Dim clsSubscriber As PanelServer.clsSubscriber
        Dim ClsSite As PanelServer.clsSiteDetails
        Dim objSubscriber As PanelServer.clsSubscriber

        Dim AcctRs2 As ADODB.Recordset

        'Panel Type, used to check for the Panel Family
        Dim PanelType As Integer
        Dim LIUser As String


        'Check for ESCape key
        nSelectedButton = GetAsyncKeyState(System.Windows.Forms.Keys.Escape)
        ' Both counters are Short flags, where True is stored as -1. nFirstTime starts at 0, so
        ' only the first account that reaches the confirmation step is prompted.
        nRecordsDeleted = 0
        nFirstTime = 0

        ' The wait cursor stays on for the whole batch and is reset at ExitHere.
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        objSubscriber = New PanelServer.clsSubscriber

        With tg_customer
            nSelectedButton = GetAsyncKeyState(System.Windows.Forms.Keys.Escape)
            ' Both branches set nRecordsDeleted to True (-1), so the Escape key state read above
            ' does not change the flow that follows.
            If nSelectedButton Then
                nRecordsDeleted = True
            Else
                nRecordsDeleted = True
                ' The panel name is read for each selected row, using the column name returned
                ' by I18N(77, ...), and is reused in the confirmation text.
                For i As Integer = 0 To datarows.Count - 1
                    PanelName = tg_customer.Rows(datarows(i).Index).Cells(I18N(77, "Panel Name")).Value
                    ' IsPiranha chooses the path. When it is False, accounts are keyed by receiver
                    ' group and loaded as subscribers. When it is True, they are keyed by site
                    ' name and loaded as site details.
                    If Not IsPiranha Then
                        clsSubscriber = New PanelServer.clsSubscriber
                        Dim rowindex As Integer = tg_customer.Rows(datarows(i).Index).Index
                        AccountId = CInt(tg_customer.Rows(rowindex).Cells("Account_id").Value)

                        ' The account is loaded by its grid Account_id. Its Detail recordset
                        ' supplies every field used for the checks, the prompt and the delete
                        ' call.
                        clsSubscriber.Load(gobjSession, AccountId, "", "")
                        AcctRs = clsSubscriber.Detail
                        ' A Nothing recordset reports message 1001, and an empty one (EOF) reports
                        ' message 725 with the account id. Either one stops the batch before this
                        ' account is touched.
                        If Not AcctRs Is Nothing Then
                            If AcctRs.EOF Then
                                strResInfo = mobjCompassErrRes.Description(725)
                                MsgBox(AccountId & vbCr & strResInfo, MsgBoxStyle.Critical, DOWNLOAD_CAPTION)
                                GoTo ExitHere
                            End If
                        Else
                            strResInfo = mobjCompassErrRes.Description(1001)
                            MsgBox(strResInfo, MsgBoxStyle.Critical, DOWNLOAD_CAPTION)
                            GoTo ExitHere
                        End If

                        acctName = AcctRs.Fields("account_number").Value()
                        Dim receivergroup As String = AcctRs.Fields("receiver_group").Value()
                        ' A non-null group_id means the account belongs to a group. The group name
                        ' is looked up by building the query text with the id. Whether or not a
                        ' name is found, the method leaves here, so neither this row nor any row
                        ' after it is deleted.
                        If Not IsDBNull(AcctRs.Fields("group_id").Value) Then
                            Dim query As String = "Select Groupname from GroupName where group_id = " & AcctRs.Fields("group_id").Value
                            objSubscriber = New PanelServer.clsSubscriber
                            If objSubscriber Is Nothing Then Return
                            Dim rs_mdl As ADODB.Recordset = objSubscriber.GetMDLJobNames(query)
                            If rs_mdl.RecordCount > 0 Then
                                If Not IsDBNull(rs_mdl.Fields("groupname").Value) Then
                                    Dim mdl_groupname As String = rs_mdl.Fields("groupname").Value
                                    MsgBox(I18N(209, "The Account has been assigned to the Mass Download Job Name : ") & Trim(mdl_groupname) & ". Please unassign and then Proceed.", MsgBoxStyle.Information, DOWNLOAD_CAPTION)

                                End If
                            End If
                            objSubscriber = Nothing
                            rs_mdl = Nothing
                            Exit Sub

                        End If
                        ' A null panel_type_rev_id is passed to DeleteAccount as panel type 0.
                        If IsDBNull(AcctRs.Fields("panel_type_rev_id").Value) Then
                            PanelType = 0
                        Else
                            PanelType = AcctRs.Fields("panel_type_rev_id").Value
                        End If

                        ' A non-empty result is taken as the user holding the account and blocks
                        ' its deletion below.
                        LIUser = InUseMessage(clsSubscriber)

                        DeletedAcctObj2 = New DBPanelServerDNET.DBSubscriber
                        With DeletedAcctObj2
                            If Not DeletedAcctObj2 Is Nothing Then
                                ' A deleted account with the same account number and receiver
                                ' group stops the batch, and the user is asked to purge that
                                ' account first.
                                If .IsAccountDeleted(acctName, receivergroup) = True Then
                                    MsgBox(I18N(125, "An Account with the same Receiver Group/Account Number combination exists in the Deleted accounts.") & vbCr & I18N(126, "Please Purge the account before deleting this account !"), MsgBoxStyle.Exclamation, DOWNLOAD_CAPTION)
                                    DeletedAcctObj2 = Nothing
                                    GoTo ExitHere
                                Else
                                    DeletedAcctObj2 = Nothing
                                End If
                            End If
                        End With

                        ' A locked subscriber account gets an OK-only warning and stops the batch.
                        ' Unlike the site path, there is no choice to continue.
                        If LIUser <> "" Then
                            LIUser = I18N(382, "Receiver Group ") & RTrim(receivergroup) _
                                & I18N(383, " Account number ") & RTrim(acctName) _
                                & vbCr & I18N(127, "is currently in use/locked by ") _
                                & LIUser & vbCr & I18N(515, "You cannot delete this account.")
                            nSelectedButton = MsgBox(LIUser & vbCr & vbCr, MsgBoxStyle.OkOnly, NETWORK_WARNING)
                            GoTo ExitHere

                        Else
                            ' This is a worked trace of the flags. At first Not 0 = -1 and -1 And
                            ' -1 = -1, so the prompt is shown. After OK sets nFirstTime to -1, Not
                            ' -1 = 0 and 0 And -1 = 0, so later rows are deleted without a prompt.
                            If (Not nFirstTime) And (nRecordsDeleted) Then
                                ContactName = AcctRs.Fields("first_name").Value & ""
                                TempMessage = AcctRs.Fields("last_name").Value & ""
                                Dim Id As String = AcctRs.Fields("Business").Value & ""
                                strResInfo = mobjCompassErrRes.Description(727)
                                DeleteAcctMessage = strResInfo & vbCr & vbCr
                                DeleteAcctMessage = DeleteAcctMessage & I18N(512, "Account: ") & receivergroup & "-" & acctName & vbCr
                                ' g_IsPAC only changes the label shown in front of the Business
                                ' field value.
                                If g_IsPAC Then
                                    DeleteAcctMessage = DeleteAcctMessage & "24X7 Subscriber ID:  " & Trim(Id) & vbCr
                                Else
                                    DeleteAcctMessage = DeleteAcctMessage & I18N(513, "Business:  ") & Trim(Id) & vbCr
                                End If

                                DeleteAcctMessage = DeleteAcctMessage & I18N(514, "Name:  ") & Trim(ContactName) & " " & Trim(TempMessage) & vbCr

                                ' The grid value is compared with "NO PANEL" in upper case, so a
                                ' mixed-case value such as "No Panel" does not match and is still
                                ' added to the message.
                                If PanelName <> UCase("No Panel") Then
                                    DeleteAcctMessage = DeleteAcctMessage & I18N(511, "Panel Name:  ") & " : " & Trim(PanelName) & vbCr
                                End If
                                ' Cancel stops before this account is deleted. OK sets nFirstTime,
                                ' which turns off prompting for the remaining rows.
                                If MsgBox(DeleteAcctMessage, MsgBoxStyle.Question + MsgBoxStyle.OkCancel, DOWNLOAD_CAPTION) = MsgBoxResult.Cancel Then
                                    GoTo ExitHere
                                Else
                                    nFirstTime = True
                                End If
                            End If
                            ' The id passed to DeleteAccount is reread from the loaded recordset
                            ' rather than taken from the grid cell.
                            AccountId = CInt(AcctRs.Fields("Account_ID").Value)
                            PanelId = CInt(AcctRs.Fields("Panel_ID").Value)
                            Call DeleteAccount(AccountId, PanelType, gSignonId)
                        End If
                    Else '*** For PIs
                        ClsSite = New PanelServer.clsSiteDetails
                        ' mSelectedAccountId is a form field, so it keeps the last site account id
                        ' handled after the loop ends.
                        mSelectedAccountId = CType(tg_customer.Rows(datarows(i).Index).Cells("Account_id").Value, Integer)
                        AccountId = mSelectedAccountId
                        ClsSite.Load(gobjSession, AccountId, "", "")
                        'Get account info
                        AcctRs = ClsSite.Detail
                        If Not AcctRs Is Nothing Then
                            If AcctRs.EOF Then
                                strResInfo = mobjCompassErrRes.Description(725)
                                MsgBox(AccountId & vbCr & strResInfo, MsgBoxStyle.Critical, DOWNLOAD_CAPTION)
                                GoTo ExitHere
                            End If
                        Else
                            strResInfo = mobjCompassErrRes.Description(1001)
                            MsgBox(strResInfo, MsgBoxStyle.Critical, DOWNLOAD_CAPTION)
                            GoTo ExitHere
                        End If

                        acctName = AcctRs.Fields("account_number").Value()
                        Dim SiteName As String = AcctRs.Fields("site_name").Value()
                        If IsDBNull(AcctRs.Fields("panel_type_rev_id").Value) Then
                            PanelType = 0
                        Else
                            PanelType = AcctRs.Fields("panel_type_rev_id").Value
                        End If

                        ObjSite = New DBPanelServerDNET.DBSiteDetails
                        With ObjSite
                            If Not ObjSite Is Nothing Then
                                ' Site accounts are matched against deleted accounts by account
                                ' number and site name instead of receiver group.
                                If .IsAccountDeleted(acctName, SiteName) = True Then
                                    MsgBox(I18N(128, "An Account with the same Site Name/Account Number combination exists in the Deleted accounts.") & vbCr & I18N(126, "Please Purge the account before deleting this account !"), MsgBoxStyle.Exclamation, DOWNLOAD_CAPTION)
                                    ObjSite = Nothing
                                    GoTo ExitHere
                                Else
                                    ObjSite = Nothing
                                End If
                            End If
                        End With

                        ' A locked site account shows the operator name from CurrentUseage. The
                        ' default button is Cancel, which stops the batch, while OK goes on to
                        ' delete the account anyway.
                        InUse = ClsSite.InUse
                        If InUse Then
                            AcctRs2 = New ADODB.Recordset
                            AcctRs2 = ClsSite.CurrentUseage
                            Dim Operator_name As String = AcctRs2.Fields("operator_name").Value
                            strResInfo = mobjCompassErrRes.Description(726)
                            LIUser = I18N(382, "Receiver Group ") & RTrim(SiteName) & I18N(383, " Account number ") & RTrim(acctName) & vbCr & I18N(127, "is currently in use/locked by ") & Operator_name
                            nSelectedButton = MsgBox(LIUser & vbCr & vbCr & strResInfo, MsgBoxStyle.OkCancel + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2, NETWORK_WARNING)

                            If nSelectedButton = MsgBoxResult.Cancel Then
                                GoTo ExitHere
                            End If
                        End If

                        ' The same flag logic as the subscriber path applies, so a single
                        ' confirmation covers all rows, whichever path each row takes.
                        If (Not nFirstTime) And (nRecordsDeleted) Then
                            ContactName = AcctRs.Fields("contact_name").Value & ""

                            strResInfo = mobjCompassErrRes.Description(727)
                            DeleteAcctMessage = strResInfo & vbCr & vbCr
                            DeleteAcctMessage = DeleteAcctMessage & "Account:  " & SiteName & "-" & acctName & vbCr
                            ' The Name line ends without vbCr, so the panel name, when present,
                            ' follows on the same line.
                            DeleteAcctMessage = DeleteAcctMessage & "Name:  " & Trim(ContactName)
                            If PanelName <> UCase("No Panel") Then
                                DeleteAcctMessage = DeleteAcctMessage & " Panel Name:  " & Trim(PanelName) & vbCr
                            End If

                            If MsgBox(DeleteAcctMessage, MsgBoxStyle.Question + MsgBoxStyle.OkCancel, DOWNLOAD_CAPTION) = MsgBoxResult.Cancel Then
                                GoTo ExitHere
                            Else
                                nFirstTime = True
                            End If
                        End If

                        ' On this path PanelId comes from Panel_Family. DeleteAccount still
                        ' receives only the account id, panel type and gSignonId.
                        PanelId = CInt(AcctRs.Fields("Panel_Family").Value)
                        Call DeleteAccount(AccountId, PanelType, gSignonId)
                    End If
                Next i

            End If


        End With
ExitHere:
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        Exit Sub
IterateForDeletingAccounts_Err:
        Select Case Err.Number
            Case Else
                Call DisplayErrorMsg(Err.Number, Err.Description, "IterateBookmarks")
                Resume ExitHere
        End Select
        Resume
    End Sub

    ''' <summary>
    ''' Results are fetched for page nPage, using the sort item picked in cmbsort. The grid is
    ''' rebuilt from the new recordset, and the row of mSelectedAccountIDforRefresh is selected
    ''' again when it is present.
    ''' </summary>
    Private Sub RefreshSubscribers_paging(ByVal New_criteria As clsSort, ByVal form_loading As Short, ByVal nPage As Integer)
        On Error GoTo RefreshSubscribers_Err
        ' Purpose: Reloads and displays subscribers matching the given criteria
        ' Accepts: New_criteria: CSort object that contains the two Sort fields and the Order By field
        ' Returns: None.
        '-----------------------------------------------------------

        Dim Rec_IDX As Short
        Dim Test_Idx As Short
        Dim searchText As String = ""

        ' The previous list reference is dropped before the grid is unbound and reloaded.
        If mRecSubscriberList_pri IsNot Nothing Then
            mRecSubscriberList_pri = Nothing
        End If

        tg_customer.DataSource = Nothing
        ' The count is reset to 0 here. It stays 0 unless it is set while the grid is rebuilt, and
        ' at 0 the no-data message and the "Record 0 of 0" text appear.
        mSubscriberPanelCount = 0
        Dim selectedItem As String


        ' A sort item is passed only while cmbsort has a selection. Otherwise an empty string is
        ' sent.
        If cmbsort.SelectedIndex <> -1 Then
            selectedItem = selSortItem
        Else
            selectedItem = ""
        End If

        'Add criteria for sort orders
        m_rsAllSubscribers_pri = LoadSubscribers_Pri(1, New_criteria, nPage, selectedItem, totalCustomersCount)
        ' When blnPriroza is False, m_rsAllSubscribers is paged by PAGE_SIZE. An empty result also
        ' resets g_nMaxPageNo and g_nPageNo to 1.
        If Not blnPriroza Then

            If Not m_rsAllSubscribers Is Nothing Then
                If m_rsAllSubscribers.RecordCount > 0 Then
                    m_rsAllSubscribers.PageSize = PAGE_SIZE
                    SetUpGrid_pri()
                Else
                    m_rsAllSubscribers.PageSize = PAGE_SIZE
                    g_nMaxPageNo = 1
                    g_nPageNo = 1
                    SetUpGrid_pri()

                End If
            End If
        End If
        ' SetUpGrid_pri can run a second time here, once for each recordset that exists.
        If Not m_rsAllSubscribers_pri Is Nothing Then
            SetUpGrid_pri()
        End If

        If mLastCriteria Is Nothing Then
            mLastCriteria = New clsSort
        End If
        ' The given criteria become mLastCriteria, replacing any object created just above.
        mLastCriteria = New_criteria
        ' Text from the fifth character of the selected cmbsort item on is matched against the
        ' grid column headers.
        Dim searchBy As String = Mid(VB6.GetItemString(cmbsort, New_criteria.Index), 5)

        ' A header match on column 0 is reported as "Acct#", and any other match under its header
        ' text. With no match, searchText stays empty in the message.
        For Test_Idx = 0 To tg_customer.Columns.Count - 1
            If tg_customer.Columns(Test_Idx).HeaderText = searchBy Then
                If Test_Idx = 0 Then
                    searchText = "Acct#"
                Else
                    searchText = searchBy
                End If
            End If
        Next

        If mSubscriberPanelCount = 0 Then
            ' If msgbox has been hidden(m_bHideMsg) or we are deleting a subscriber(blnDelSubClick), return
            If m_bHideMsg = False And blnDelSubClick = False And bNotSearch = False Then
                strResInfo = I18N(151, "No data was returned by this search") & vbCr & "Rcvr #: " & txtrcvr.Text & "  " & searchText & I18N(152, " begins with ") & txtbegin.Text
                MsgBox(strResInfo & vbCr & I18N(153, "Please try again!"), MsgBoxStyle.Information, DOWNLOAD_CAPTION)
            End If
        Else
            tg_customer.Refresh()
        End If
        ' Assigning the Boolean to a Short stores -1 when rows exist and 0 when none do, and If
        ' treats any non-zero value as true.
        Rec_IDX = (mSubscriberPanelCount > 0)
        If Rec_IDX Then
            Dim found As Boolean = False
            ' Only an id above 0 is searched for. A match moves the current cell to that row, and
            ' otherwise the first row becomes current when the grid has any rows.
            If mSelectedAccountIDforRefresh > 0 Then
                For Each row As DataGridViewRow In tg_customer.Rows
                    If mSelectedAccountIDforRefresh = CInt(row.Cells("account_id").Value) Then
                        found = True
                        tg_customer.CurrentCell = tg_customer.Rows(row.Index).Cells(0)


                        Exit For
                    End If
                Next
            End If
            If found = False Then
                If tg_customer.RowCount > 0 Then
                    tg_customer.CurrentCell = tg_customer.Rows(0).Cells(0)
                End If
            End If

            ' Detail access follows the SUB_EDIT_SUBSCRIBER setting. With no rows, detail, panel
            ' and delete are disabled, and only adding a subscriber can remain available.
            cmdSubscriberDetail.Enabled = SUB_EDIT_SUBSCRIBER
            frmMDI.mnuDetail.Enabled = SUB_EDIT_SUBSCRIBER
        Else
            VsePanel.Enabled = False
            cmdSubscriberDetail.Enabled = False
            btndelete.Enabled = False
            cmdAddSubscriber.Enabled = SUB_ADD_SUBSCRIBER
        End If
        If mSubscriberPanelCount = 0 Then
            ' The international text is built from three I18N pieces around the two zeros.
            ' Otherwise a single string is used.
            If g_IsIntl Then
                txtRecordPos.Text = I18N(552, "Record") & "0" & I18N(553, " of ") & "0" & I18N(554, "")
            Else
                txtRecordPos.Text = I18N(520, "Record 0 of 0")
            End If
        End If
ExitHere:
        Exit Sub
RefreshSubscribers_Err:
        ' Err.Raise passes the error, with its number, source and description, on to the caller.
        Err.Raise(Err.Number, Err.Source, Err.Description)
        Select Case Err.Number
            Case Else
                Call DisplayErrorMsg(Err.Number, Err.Description, "cmdrefresh_Click")
                Resume ExitHere
        End Select
        Resume
    End Sub
	
	Private Sub txtPageNumber_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtPageNumber.KeyPress

        Dim txtBox As System.Windows.Forms.TextBox = CType(sender, System.Windows.Forms.TextBox)
        Dim nwValue As Char = e.KeyChar

		' Any key other than Backspace outside the codes for 0 to 9 is marked handled, and the
		' checks below can only clear this mark for digits.
		If Asc(e.KeyChar) <> System.Windows.Forms.Keys.Back Then
			If (Asc(e.KeyChar) < System.Windows.Forms.Keys.D0 Or Asc(e.KeyChar) > System.Windows.Forms.Keys.D9) Then
				e.Handled = True
			End If
		End If
		
		' Enter (character 13) runs the cmdPrevPage_4_Click handler and is kept out of the box.
		Select Case System.Convert.ToInt32(e.KeyChar)
			Case System.Windows.Forms.Keys.Enter 'Same as VK_RETURN
				cmdPrevPage_4_Click(sender, e)
				e.Handled = True
		End Select
		
		' For a digit, the mark is cleared when the result stays numeric. Typing "5" after "12"
		' gives "125", which lets it through. "." and "-" were already marked above and are only
		' ever set to handled here, so they stay blocked.
		If IsNumeric(e.KeyChar) And e.KeyChar <> "-" Then 
			e.Handled = Not IsNumeric(txtBox.Text & e.KeyChar)
		ElseIf e.KeyChar = "." Then 
			If Not (txtBox.SelectedText = "." Or IsNumeric(txtBox.Text & e.KeyChar)) Then e.Handled = True
		ElseIf e.KeyChar = "-" Then 
			If txtBox.SelectionStart <> 0 Or Strings.Left(txtBox.Text, 1) = "-" Then e.Handled = True
		Else
			' Backspace and other control characters fall here and are not marked again. Backspace
			' was never marked above, so it still works.
			If Not Char.IsControl(e.KeyChar) Then e.Handled = True
		End If
	End Sub
	
	Private Sub txtPageNumber_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtPageNumber.KeyDown

		Dim I As Short
		Dim nKeyCode As Short
		Dim j As Short
		Dim nShiftCtrlAlt As Short

		nKeyCode = e.KeyCode
        ' Dividing KeyData by &H10000 yields the modifier bits: 1 for Shift, 2 for Control, 4 for
        ' Alt.
        nShiftCtrlAlt = e.KeyData \ &H10000
        Dim strclip As String
		On Error GoTo txtPageNumber_KeyDown_Err
        ' Shift+Insert (&H2D with Shift) is suppressed here, so only Ctrl+V pastes, through the
        ' check below; the box's own paste is suppressed for both.
        If (nKeyCode = &H2D) And (nShiftCtrlAlt = 1) Then
            e.SuppressKeyPress = True

            nKeyCode = 0
        End If
        'Is the User pasting via Shift-Ins or Ctrl-V?
        If ((nKeyCode = System.Windows.Forms.Keys.V) And (nShiftCtrlAlt = 2)) Then
            e.SuppressKeyPress = True

            'Yes, now get the text from the clipboard
            strclip = My.Computer.Clipboard.GetText
            Dim cnt As Short
            ' An empty clipboard inserts nothing.
            If Len(strclip) = 0 Then
            Else
                ' j starts at 0. The first character that is not a digit or "." sets it to -1, and
                ' the whole paste is dropped. "12" is pasted, "1a" is rejected, and "1.2" is
                ' accepted.
                For cnt = 1 To Len(strclip)
                    I = Asc(Mid(strclip, cnt, 1))
                    Select Case I
                        ' Only digits and a decimal point are let through.
                        Case Asc("0") To Asc("9"), Asc(".")
                            'OK, it's a number or decimal point, do nothing
                        Case Else
                            'Don't paste this text, it contains alpha and/or control characters
                            j = -1
                            Exit For
                    End Select
                Next cnt
                If j <> -1 Then
                    ' The accepted text replaces the current selection directly, without passing
                    ' through the KeyPress checks.
                    txtPageNumber.SelectedText = strclip
                End If
            End If
        End If
ExitHere:
        Exit Sub
txtPageNumber_KeyDown_Err:
        Select Case Err.Number
            Case Else
                Call DisplayErrorMsg(Err.Number, Err.Description, "txtPageNumber_KeyDown")
                Resume ExitHere
        End Select
        Resume

    End Sub
	
	Private Sub txtPageNumber_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtPageNumber.MouseDown

		' Dividing by &H100000 maps MouseButtons to 1 for left, 2 for right and 4 for middle. The
		' position is converted from pixels to twips.
		Dim vbrButtonMask As Short = e.Button \ &H100000
        Dim nShiftCtrlAlt As Short = System.Windows.Forms.Control.ModifierKeys \ &H10000
		Dim vbrX As Single
		vbrX = VB6.PixelsToTwipsX(e.X)
		Dim vbrY As Single
		vbrY = VB6.PixelsToTwipsY(e.Y)
		' The default context menu is replaced with an empty one, so it offers no paste.
		If txtPageNumber.ContextMenu Is Nothing Then txtPageNumber.ContextMenu = New ContextMenu()
		
	End Sub
	
	Private Sub txtPageNumberMDll_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtPageNumberMDll.MouseDown
		
        ' These are the same button, modifier and twip conversions as the txtPageNumber handler.
        Dim Button As Short = e.Button \ &H100000

        Dim Shift As Short = System.Windows.Forms.Control.ModifierKeys \ &H10000

		Dim x As Single = VB6.PixelsToTwipsX(e.X)

		Dim y As Single = VB6.PixelsToTwipsY(e.Y)

		' The empty context menu, created once on the first mouse press, takes the place of the
		' default one, so it gives no paste command.
		If txtPageNumberMDll.ContextMenu Is Nothing Then txtPageNumberMDll.ContextMenu = New ContextMenu()

    End Sub

End Class
