' Holds the customer form's handlers for copying a subscriber, browsing templates, loading default
' values and refreshing the customer and group grids. Copy, template and default run a similar
' chain of guards: a subscriber list must exist, a panel revision must be selected, that panel
' must have an executable, and 16-bit panels are refused when 16-bit support is off. Refresh
' resets paging, builds a clsSort criteria from the sort combo and date pickers, keeps it in
' New_ExportCriteria and passes it to RefreshSubscribers. RefreshSubscribers loads one page and
' rebuilds the grid while a background worker shows a progress bar, which is closed on every path
' that starts it.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Imports System.Windows.Forms
Imports CompassUtility.GeneralTools
Imports GUIUtility.clsFilterProgessBar
Partial Friend Class Frmcustomer
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Opens the copy dialog for the selected account, then refreshes the form. After the copy, the
    ''' refresh targets the new account if one was created, or the current one if not.
    ''' </summary>
    Private Sub cmdCopySubscriber_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdCopySubscriber.Click
        Dim strPanelType As String
        Dim objSubTool As GUISubscriberTools.clsSubscriberTools
        Dim strResult As String

        On Error GoTo Err_cmdCopySubscriber_Click

        ' Which list must exist depends on blnPriroza.
        If blnPriroza = False Then
            If mRecSubscriberList Is Nothing Then
                Exit Sub
            End If
        Else
            If mRecSubscriberList_pri Is Nothing Then
                Exit Sub
            End If
        End If
        ' The panel name is read before the zero check so it is available for the
        ' unsupported-panel message below.
        strPanelType = Products.PanelName(mSelectedRevID)

        If mSelectedRevID = 0 Then
            MsgBox(I18N(118, "This customer has no panel selected!"), MsgBoxStyle.Critical, DOWNLOAD_CAPTION)
            Exit Sub
        End If

        If Products.exe_file_name(mSelectedRevID) = vbNullString Then
            MsgBox(I18N(119, "Panel selected is not supported by the active companies/Panel not Supported - ") & strPanelType, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, DOWNLOAD_CAPTION)
            Exit Sub
        End If

        ' A panel is refused only when 16-bit support is off and the panel is not PA32. The
        ' message depends on the OS major version. For example, Major 5 gives the standard-user
        ' text (466) and Major 10 keeps the 16-bit text (78).
        If blnSupport16BitApps = False And Products.IsPA32(mSelectedRevID) = False Then
            strResult = I18N(78, "The current OS does not support 16-bit Applications")
            If System.Environment.OSVersion.Version.Major < 6 Then
                strResult = I18N(466, "Panel is not supported for the Standard User")
            End If

            MsgBox(strResult, MsgBoxStyle.Information, DOWNLOAD_CAPTION)
            Exit Sub
        End If
        ' The option values are set on the tool before ShowCopyForm so the dialog uses them. The
        ' panel type is passed so the copy takes that panel's default configuration.
        objSubTool = New GUISubscriberTools.clsSubscriberTools
        objSubTool.SetOptionValues = g_strCmdLineHybrid
        objSubTool.IsPac = g_IsPAC
        ''''added the Panel Type so that the copy functionality
        ''''looks up the default values from the configuration
        ''''specific to this panel type
        objSubTool.ShowCopyForm(gobjSession, mSelectedAccountId, strPanelType)

        ''INITIALIZE NEW ACCOUNT ID TO REFRESH
        If objSubTool.New_AccontID = 0 Then
            ' New_AccontID of 0 means the tool reported no new account, so the refresh stays on
            ' the account that was selected.
            mSelectedAccountIDforRefresh = mSelectedAccountId
        Else
            mSelectedAccountIDforRefresh = objSubTool.New_AccontID
        End If
        ' mSelectedAccountIDforRefresh is assigned on both branches before RefreshMe runs.
        RefreshMe()

Exit_cmdCopySubscriber_Click:
        Exit Sub
Err_cmdCopySubscriber_Click:
        ' Any runtime error is reported under this handler's name. Resume then leaves through the
        ' exit label, so RefreshMe is skipped when the error comes earlier.
        DisplayErrorMsg(VB.Err.Number, VB.Err.Description, "cmdCopySubscriber_Click")
        Resume Exit_cmdCopySubscriber_Click

    End Sub

    ''' <summary>
    ''' Opens the template browser for the selected account after the same panel guards as copy.
    ''' Unlike copy, it does not set IsPac and does not refresh the form afterwards.
    ''' </summary>
    Private Sub cmdTemplateSubscriber_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdTemplateSubscriber.Click
        Dim strPanelType As String
        Dim objSubTool As GUISubscriberTools.clsSubscriberTools
        Dim strResult As String

        On Error GoTo Err_cmdTemplateSubscriber_Click

        ' Only mRecSubscriberList_pri is checked here, whatever blnPriroza is.
        If mRecSubscriberList_pri Is Nothing Then Exit Sub

        strPanelType = Products.PanelName(mSelectedRevID)

        If mSelectedRevID = 0 Then
            MsgBox(I18N(118, "This customer has no panel selected!"), MsgBoxStyle.Critical, DOWNLOAD_CAPTION)
            Exit Sub
        End If

        If Products.exe_file_name(mSelectedRevID) = vbNullString Then
            MsgBox(I18N(119, "Panel selected is not supported by the active companies/Panel not Supported - ") & strPanelType, _
            MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, DOWNLOAD_CAPTION)

            Exit Sub
        End If

        If (blnSupport16BitApps = False And Products.IsPA32(mSelectedRevID) = False) Then
            strResult = I18N(78, "The current OS does not support 16-bit Applications")
            If System.Environment.OSVersion.Version.Major < 6 Then
                strResult = I18N(466, "Panel is not supported for the Standard User")
            End If

            MsgBox(strResult, MsgBoxStyle.Information, DOWNLOAD_CAPTION)
            Exit Sub
        End If
        ' The tool is created only after all guards pass, so on earlier exits or errors objSubTool
        ' can still be Nothing.
        objSubTool = New GUISubscriberTools.clsSubscriberTools
        objSubTool.SetOptionValues = g_strCmdLineHybrid
        ''''added the Panel Type so that the template will find
        ''''the need fields that are specific to the panel
        objSubTool.ShowBrowseTemplateForm(gobjSession, mSelectedAccountId, strPanelType)
Exit_cmdTemplateSubscriber_Click:
        ' The exit block is reached both after a normal return and through Resume from the error
        ' handler, so the Nothing check covers errors raised before the tool was created.
        If Not objSubTool Is Nothing Then
            objSubTool = Nothing
        End If
        Exit Sub
Err_cmdTemplateSubscriber_Click:
        DisplayErrorMsg(VB.Err.Number, VB.Err.Description, "cmdTemplateSubscriber_Click")
        Resume Exit_cmdTemplateSubscriber_Click

    End Sub

    ''' <summary>
    ''' Replaces the selected account's data with default values after the panel guards and a user
    ''' confirmation.
    ''' </summary>
    Private Sub cmddefault_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmddefault.Click
        Dim strPanelType As String
        Dim strResult As String

        On Error GoTo Err_cmddefault_Click

        If blnPriroza = False Then
            ' These early exits go through the exit label, which resets the cursor. The wait
            ' cursor has not been set yet at this point.
            If mRecSubscriberList Is Nothing Then GoTo Exit_cmddefault_Click
        Else
            If mRecSubscriberList_pri Is Nothing Then GoTo Exit_cmddefault_Click
        End If

        ' ValidRecord is checked before the panel checks, so an invalid record exits without any
        ' panel message.
        If Not ValidRecord() Then Exit Sub
        If mSelectedRevID = 0 Then
            MsgBox(I18N(118, "This customer has no panel selected!"), MsgBoxStyle.Critical, DOWNLOAD_CAPTION)
            Exit Sub
        End If

        ' The panel name is looked up only here, because it is needed only for this message.
        If Products.exe_file_name(mSelectedRevID) = vbNullString Then
            strPanelType = Products.PanelName(mSelectedRevID)
            MsgBox(I18N(119, "Panel selected is not supported by the active companies/Panel not Supported - ") & strPanelType, _
                           MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, DOWNLOAD_CAPTION)
            Exit Sub
        End If

        If blnSupport16BitApps = False And Products.IsPA32(mSelectedRevID) = False Then
            strResult = I18N(78, "The current OS does not support 16-bit Applications")
            If System.Environment.OSVersion.Version.Major < 6 Then
                strResult = I18N(466, "Panel is not supported for the Standard User")
            End If

            MsgBox(strResult, MsgBoxStyle.Information, DOWNLOAD_CAPTION)
            Exit Sub
        End If

        ' Cancel aborts before any data changes and returns focus to the customer grid.
        If MsgBox(I18N(149, "Load default values, existing data will be replaced?"), MsgBoxStyle.OkCancel + MsgBoxStyle.Question, DOWNLOAD_CAPTION) = MsgBoxResult.Cancel Then
            tg_customer.Focus()
            Exit Sub
        End If

        ' The wait cursor is set just before DefaultAccount. The exit label restores the default
        ' cursor on both the success path and the error path.
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        Call DefaultAccount(mSelectedAccountId)
Exit_cmddefault_Click:
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        Exit Sub
Err_cmddefault_Click:
        DisplayErrorMsg(VB.Err.Number, VB.Err.Description, "cmddefault_Click")
        Resume Exit_cmddefault_Click
    End Sub


    ''' <summary>
    ''' Both refresh buttons share this handler, and each button's Tag picks the mode. Index 0
    ''' applies the current filters and sort. Index 1 clears the filters and panel type to list all
    ''' accounts. When blnCheckButtonClicked is false, the handler refreshes the group grid instead
    ''' of the customer grid.
    ''' </summary>
    Private Sub cmdRefresh_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdrefresh_0.Click, cmdrefresh_1.Click
        Dim dtStartDate, dtEndDate As Object
        Dim objCriteria As clsSort
        Dim strSort As String
        Dim intSort, index_buf As Integer
        On Error GoTo ErrorHandler
        'sort all records and display on the grid
        If eventSender.ToString().Contains("&Search") Or eventSender.ToString().Contains("All Accou&nts") Then
            index = CInt(CType(eventSender, Button).Tag.ToString.Substring(0, 1))
        Else
            index = CInt(CType(eventSender, Button).Tag)
        End If

        ' All paging state goes back to page 1 so the new query does not start on a page from a
        ' previous result.
        g_nMaxPageNo = 0
        UpperBoundary = 0
        LowerBoundary = 0
        txtRecordPos.Text = ""
        txtPageNumber.Text = ""
        vsePageno.Text = ""
        CurrentPage = 1
        g_nPageNo = 1

        If blnCheckButtonClicked = True Then
            bNotSearch = True
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

            ' Index 1 clears the receiver and begins-with filters and sets panel_type_rev_id to 0,
            ' meaning all panel types.
            If index = 1 Then
                txtrcvr.Text = ""
                txtbegin.Text = ""

                ctlSingleList1_old.panel_type_rev_id = 0 'reset to all panel types

            End If

            objCriteria = New clsSort

            index_buf = 0

            ' Sort items are expected in the form "N - text", and the number before the dash minus
            ' one gives index_buf. For example, "3 - Name" gives "3", so index_buf is 2. An item
            ' without a dash makes Substring throw, and the error handler takes over.
            If cmbsort.Items.Count > 0 Then
                strSort = cmbsort.SelectedItem.ToString
                strSort = Trim(strSort.Substring(0, strSort.IndexOf("-")))
                If Integer.TryParse(strSort, intSort) = True Then
                    index_buf = intSort - 1
                End If

                ' In international mode, items containing MAC or Class shift the index up by one.
                ' For example, item "8 - MAC" gives 7 + 1 = 8.
                If g_IsIntl And (cmbsort.SelectedItem.ToString.Contains("MAC") Or cmbsort.SelectedItem.ToString.Contains("Class")) Then
                    index_buf = index_buf + 1
                End If
            Else
                index_buf = 0
            End If

            ' Sort indexes 8, 9 and 10 filter by date range. All other indexes filter by receiver
            ' and begins-with text.
            If (index_buf = 8 Or index_buf = 9 Or index_buf = 10) Then
                With objCriteria
                    'Reset system format For date
                    System.Globalization.CultureInfo.CurrentCulture.ClearCachedData()

                    Dim tz As TimeZone = TimeZone.CurrentTimeZone
                    Dim tst As TimeSpan = tz.GetUtcOffset(DateTime.Now)
                    Dim t As String = tst.ToString
                    ' The UTC offset is turned into hour and minute parts. For example, -05:00:00
                    ' gives "-05.00", split into "-05" and "00". Likewise 05:30:00 gives "05" and
                    ' "30".
                    Dim s As String = t.Substring(0, t.LastIndexOf(":")).Replace(":", ".")

                    Dim found As String() = s.Split(".")

                    Dim s_value(3) As String
                    Dim jstring As String
                    s_value(0) = (CSDate_0.Value.Date).ToString("d")
                    ' The start is one second after local midnight of the start picker's date, and
                    ' the end (below) is 11:59:59 PM of the end picker's date.
                    s_value(1) = "00:00:01 AM"

                    jstring = s_value(0) & " " & s_value(1)

                    ' Both branches shift local time to UTC. For -05:00, the hours added are 0/60
                    ' - (-5) = +5. For +05:30, they are -(30/60 + 5) = -5.5. For -03:30, the
                    ' string gives "-03" and "30", so 0.5 + 3 = 3.5 hours are added.
                    If Double.Parse(found(0)) < 0 Then
                        dtStartDate = DateTime.Parse(jstring).AddHours(((Double.Parse(found(1)) / 60) - Double.Parse(found(0))))
                    Else
                        dtStartDate = DateTime.Parse(jstring).AddHours(-((Double.Parse(found(1)) / 60) + Double.Parse(found(0))))
                    End If

                    s_value(2) = (CSDate_1.Value.Date).ToString("d")
                    s_value(3) = "11:59:59 PM"
                    jstring = s_value(2) & " " & s_value(3)

                    If Double.Parse(found(0)) < 0 Then
                        dtEndDate = DateTime.Parse(jstring).AddHours((Double.Parse(found(1)) / 60) - Double.Parse(found(0)))
                    Else
                        dtEndDate = DateTime.Parse(jstring).AddHours(-((Double.Parse(found(1)) / 60) + Double.Parse(found(0))))
                    End If

                    ' If the converted start falls after the end, the pickers are reset to two
                    ' days ago and tomorrow and no query runs. The cursor is restored here because
                    ' this exit skips the normal restore further down.
                    If (Not IsDBNull(dtStartDate) Or Not IsDBNull(dtEndDate)) And (dtStartDate > dtEndDate) Then
                        MsgBox(I18N(211, "Invalid date range!  Setting Date Range to defaults."), MsgBoxStyle.Information)
                        CSDate_0.Value = Now.AddDays(-2)
                        CSDate_1.Value = Now.AddDays(1)
                        dtEndDate = CSDate_0.Value
                        dtStartDate = CSDate_1.Value
                        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
                        Exit Sub
                    End If

                    ' In mode 1 the text filters are sent instead of dates, even for a date sort.
                    If index = 1 Then
                        .begin = txtbegin.Text
                        .rcvr = txtrcvr.Text
                    Else
                        ' gODBC = 1 formats the UTC dates for ODBC. Otherwise they go through OLE
                        ' Automation date values to the Jet format.
                        If gODBC = 1 Then
                            .dtStart = ODBC_DateToSQL(dtStartDate)
                            .dtEnd = ODBC_DateToSQL(dtEndDate)
                        Else
                            .dtStart = JET_DateToSQL(CDate(dtStartDate).ToOADate())
                            .dtEnd = JET_DateToSQL(CDate(dtEndDate).ToOADate())
                        End If
                    End If
                    .Index = index_buf
                    .ptrid = ctlSingleList1_old.panel_type_rev_id
                    ' AllRevs is -1 (VB True) when all revisions are checked and 0 otherwise.
                    If chkAllRevisions.Checked = False Then
                        .AllRevs = 0
                    Else
                        .AllRevs = -1
                    End If
                End With
            Else
                With objCriteria

                    .begin = txtbegin.Text
                    .rcvr = txtrcvr.Text
                    ' Mode 0 keeps the chosen sort index, while mode 1 forces index 0. Any other
                    ' index leaves clsSort's own default.
                    If index = 0 Then
                        .Index = index_buf
                    ElseIf index = 1 Then
                        .Index = 0
                    End If
                    .ptrid = ctlSingleList1_old.panel_type_rev_id
                    If chkAllRevisions.Checked = False Then
                        .AllRevs = 0
                    Else
                        .AllRevs = -1
                    End If

                End With
            End If

            ' After the second assignment, New_ExportCriteria and objCriteria refer to the same
            ' criteria object, so the first New is immediately replaced.
            New_ExportCriteria = New clsSort
            New_ExportCriteria = objCriteria
            RefreshSubscribers(objCriteria, 0)
            ' After loading, the first cell is selected when there are rows, so the current row
            ' points at the first result.
            If tg_customer.RowCount > 0 Then
                tg_customer.CurrentCell = tg_customer.Rows(0).Cells(0)
            End If

            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            Me.Cursor = System.Windows.Forms.Cursors.Default

        End If

        ' Group mode: index 0 keeps the group text filter and sets mflag to 1, while other indexes
        ' clear it and set mflag to 0. The first page, rows 0 to PAGE_FIVE_HUNDRED, is then
        ' reloaded.
        If blnCheckButtonClicked = False Then
            If groupflag = 1 Then
                If index = 0 Then
                    mflag = 1
                Else
                    txtgroup.Text = ""
                    mflag = 0
                End If
                Call tg_group_setupcol()
                lngStartNumGp = 0
                lngEndNumGp = PAGE_FIVE_HUNDRED

                Call displaygroupgrid()
                tg_group.Refresh()
                tg_group.Enabled = True 'let user select grid

                If mtGroup_Count > 0 Then
                    tg_group.Focus()
                End If


                ' With no groups, every group action and the schedule menu are disabled and the
                ' group list and grid source are cleared before the message is shown.
                If mtGroup_Count = 0 Then
                    btndelete1.Enabled = False
                    cmdEdit.Enabled = False 'EDIT button
                    cmdmodify.Enabled = False
                    CmdSchedule.Enabled = False
                    frmMDI.mnuSchedule.Enabled = False
                    cmdmod.Enabled = False
                    mRecGroupList = Nothing
                    tg_group.DataSource = Nothing
                    MsgBox(I18N(150, "There are no records in this criteria"), 0, DOWNLOAD_CAPTION)
                Else
                    btndelete1.Enabled = True
                    cmdEdit.Enabled = True 'EDIT button
                    cmdmodify.Enabled = True
                    CmdSchedule.Enabled = True
                    frmMDI.mnuSchedule.Enabled = True
                    cmdmod.Enabled = True
                End If
            End If

            ' The permission settings then override the buttons. A non-empty, non-zero value
            ' enables the action. An empty SUB_ACCESS_PANELS leaves those buttons as they were. An
            ' empty SUB_ADD_SUBSCRIBER_MDL disables only btnMDLAdd and leaves cmdmodify unchanged.
            If tg_group.RowCount > 0 Then
                If Trim(SUB_ACCESS_PANELS) <> "" Then
                    If SUB_ACCESS_PANELS <> 0 Then
                        cmdmod.Enabled = True
                        CmdSchedule.Enabled = True
                        frmMDI.mnuSchedule.Enabled = True
                    Else
                        cmdmod.Enabled = False
                        CmdSchedule.Enabled = False
                        frmMDI.mnuSchedule.Enabled = False
                    End If
                End If

                If Trim(SUB_DELETE_SUBSCRIBER) <> "" Then
                    If Math.Abs(SUB_DELETE_SUBSCRIBER) <> 0 Then
                        btndelete1.Enabled = True
                    Else
                        btndelete1.Enabled = False
                    End If
                Else
                    btndelete1.Enabled = False
                End If

                If Trim(SUB_EDIT_SUBSCRIBER) <> "" Then
                    If Math.Abs(SUB_EDIT_SUBSCRIBER) <> 0 Then
                        cmdEdit.Enabled = True
                    Else
                        cmdEdit.Enabled = False
                    End If
                Else
                    cmdEdit.Enabled = False
                End If

                If Trim(SUB_ADD_SUBSCRIBER_MDL) <> "" Then
                    If Math.Abs(SUB_ADD_SUBSCRIBER_MDL) <> 0 Then
                        btnMDLAdd.Enabled = True
                        cmdmodify.Enabled = True
                    Else
                        btnMDLAdd.Enabled = False
                        cmdmodify.Enabled = False
                    End If
                Else
                    btnMDLAdd.Enabled = False
                End If

            End If

        End If

        ' Whatever the mode, scheduling is disabled when the customer grid has no rows.
        If tg_customer.RowCount <= 0 Then
            CmdSchedule.Enabled = False
        End If
        ' The no-records label is updated only after the form has loaded.
        If blnAfterLoad = True Then
            If tg_customer.Rows.Count <= 0 Then
                lblNoRecords.Visible = True
                lblNoRecords.Text = I18N(PAGE_FIVE_HUNDRED, "No records found")
            Else
                lblNoRecords.Visible = False
            End If
        End If

Exit_cmdRefresh_Click:
        Exit Sub
ErrorHandler:
        ' Error 5 resumes at the statement after the one that failed. Any other error is shown,
        ' and the handler exits.
        Select Case VB.Err.Number
            Case 5
                Resume Next
            Case Else
                DisplayErrorMsg(VB.Err.Number, VB.Err.Description, "cmdrefresh_Click")
        End Select
        Resume Exit_cmdRefresh_Click
    End Sub

    ''' <summary>
    ''' Loads one page of subscribers for the given criteria and rebuilds the customer grid while a
    ''' background worker shows a progress bar. Nothing is loaded while the MDI parent is loading or
    ''' exiting. A pending cancellation, or a busy worker with showProgressBar false, closes the bar
    ''' and exits. A busy worker with the bar showing leaves without doing anything.
    ''' </summary>
    Private Sub RefreshSubscribers(ByVal New_criteria As clsSort, ByVal form_loading As Short)
        Dim strSortDisplay As String
        Dim count As Short
        Dim x As String
        Dim hWnd As System.IntPtr

        On Error GoTo Err_refreshSubscriber
        If blnMDILoad Then
            Exit Sub
        Else
            If blnMDIExit Then
                Exit Sub
            End If
        End If

        If BackgroundWorker1.CancellationPending Then
            showProgressBar = False
            BackgroundWorker1.WorkerReportsProgress = True
            BackgroundWorker1.WorkerSupportsCancellation = True
            BackgroundWorker1.CancelAsync()
            delegateCloseProgressBar = AddressOf Me.CloseProgressBarMethod
            Me.Invoke(delegateCloseProgressBar)
            Exit Sub
        End If

        If BackgroundWorker1.IsBusy = True Then
            If showProgressBar = False Then
                BackgroundWorker1.WorkerReportsProgress = True
                BackgroundWorker1.WorkerSupportsCancellation = True
                BackgroundWorker1.CancelAsync()
                delegateCloseProgressBar = AddressOf Me.CloseProgressBarMethod
                Me.Invoke(delegateCloseProgressBar)
                Exit Sub
            End If
        Else
            showProgressBar = True
            ' The worker is started with frmProgressBar before the load, and showProgressBar is
            ' set first so a re-entrant call sees the bar as active.
            BackgroundWorker1.RunWorkerAsync(frmProgressBar)

            x = ""
            'clear the grid so when adding rows, we are not adding to rows that are already there from a prior display!

            If Not mRecSubscriberList_pri Is Nothing Then
                mRecSubscriberList_pri = Nothing
            End If

            tg_customer.DataSource = Nothing

            mSubscriberPanelCount = 0

            If cmbsort.SelectedIndex <> -1 Then
                strSortDisplay = selSortItem
            Else
                strSortDisplay = ""
            End If

            ' A page number typed in the box overrides g_nPageNo. cmdRefresh_Click clears the box,
            ' so its calls load page 1.
            If Trim(txtPageNumber.Text) <> "" Then
                g_nPageNo = Trim(txtPageNumber.Text)
            End If

            ' The paged data set is always loaded. When blnPriroza is false, the
            ' m_rsAllSubscribers recordset is also paged below. Both blocks can run, and each
            ' calls SetUpGrid_pri.
            m_rsAllSubscribers_pri = LoadSubscribers_Pri(1, New_criteria, g_nPageNo, strSortDisplay, totalCustomersCount)
            If blnPriroza = False Then
                If Not m_rsAllSubscribers Is Nothing Then

                    If DirectCast(m_rsAllSubscribers, ADODB._Recordset).RecordCount > 0 Then
                        DirectCast(m_rsAllSubscribers, ADODB._Recordset).PageSize = PAGE_SIZE
                        SetUpGrid_pri()
                    Else
                        ' An empty recordset still gets the page size, and paging is pinned to
                        ' page 1 of 1 so the page controls stay in range.
                        DirectCast(m_rsAllSubscribers, ADODB._Recordset).PageSize = PAGE_SIZE
                        g_nMaxPageNo = 1
                        g_nPageNo = 1
                        SetUpGrid_pri()
                    End If
                End If
            End If

            If Not m_rsAllSubscribers_pri Is Nothing Then
                If m_rsAllSubscribers_pri.Tables(0).Rows.Count <= 0 Then
                    g_nMaxPageNo = 1
                    g_nPageNo = 1
                End If
                SetUpGrid_pri()
            End If

            If mLastCriteria Is Nothing Then
                mLastCriteria = New clsSort
            End If

            mLastCriteria = New_criteria 'save for later use in cmdrefresh_click

            Dim display_column_name As String
            ' Mid from position 5 drops the "N - " prefix of the sort item. For example, "3 -
            ' Name" gives "Name", which is then matched against the grid headers.
            display_column_name = VB.Mid(VB6.GetItemString(cmbsort, New_criteria.Index), 5)

            'find which column # to select
            For j As Short = 0 To tg_customer.Columns.Count - 1 Step 1
                If tg_customer.Columns(j).HeaderText = display_column_name Then
                    ' A match on column 0 is named "Acct#" in the no-data message.
                    If j = 0 Then
                        x = "Acct#"
                    Else
                        x = display_column_name
                    End If
                End If
            Next

            If mSubscriberPanelCount = 0 Then
                ' cmdRefresh_Click sets bNotSearch to True before calling here, which suppresses
                ' this message on that path.
                If Not m_bHideMsg And Not blnDelSubClick And Not bNotSearch Then
                    strResInfo = I18N(151, "No data was returned by this search") & _
                            vbCr & "Rcvr #: " & txtrcvr.Text & "  " & x & I18N(152, " begins with ") & txtbegin.Text

                    MsgBox(strResInfo & vbCr & I18N(153, "Please try again!"), MsgBoxStyle.Information, DOWNLOAD_CAPTION)
                End If
            Else
                tg_customer.Refresh()
            End If

            ' CShort(True) is -1 and CShort(False) is 0, so Not count passes 0 when rows exist and
            ' -1 when there are none.
            count = CShort(mSubscriberPanelCount > 0)
            enable_customer_controls(Not count, 0)

            ' While a panel program is open, every panel action and its menu item are disabled,
            ' and timerPanelOpen is started.
            If (gPanelExeOpen <> 0) Then
                cmdTemplateSubscriber.Enabled = False
                frmMDI.mnuTemplate.Enabled = False
                cmddefault.Enabled = False
                frmMDI.mnuDefault.Enabled = False
                cmdPanelModify.Enabled = False
                frmMDI.mnuModify.Enabled = False
                cmdMigrate.Enabled = False
                frmMDI.mnuMigrateAccount.Enabled = False
                CmdSchedule.Enabled = False
                frmMDI.mnuSchedule.Enabled = False
                btndelete.Enabled = False
                frmMDI.mnuDelete.Enabled = False
                CmdCopySubscriber.Enabled = False
                frmMDI.mnuCopy.Enabled = False

                frmMDI.mnuModify.Enabled = False
                frmMDI.mnuSchedule.Enabled = False
                frmMDI.mnuDelete.Enabled = False


                timerPanelOpen.Enabled = True
            End If

            ' The progress bar is closed through Invoke on the form after loading. The same close
            ' sequence runs on each exit that follows a worker start or a cancellation.
            showProgressBar = False
            BackgroundWorker1.WorkerReportsProgress = True
            BackgroundWorker1.WorkerSupportsCancellation = True
            BackgroundWorker1.CancelAsync()
            delegateCloseProgressBar = AddressOf Me.CloseProgressBarMethod
            Me.Invoke(delegateCloseProgressBar)
        End If

Exit_refreshSubscriber:
        Exit Sub
Err_refreshSubscriber:
        ' The error path closes the progress bar the same way, then Err.Raise passes the error on
        ' to the caller's handler. For example, cmdRefresh_Click resumes on error 5 and shows any
        ' other error.
        If Err.Number = 5 Then
            hWnd = Me.Handle
        End If
        showProgressBar = False
        BackgroundWorker1.WorkerReportsProgress = True
        BackgroundWorker1.WorkerSupportsCancellation = True
        BackgroundWorker1.CancelAsync()
        delegateCloseProgressBar = AddressOf Me.CloseProgressBarMethod
        Me.Invoke(delegateCloseProgressBar)
        Err.Raise(Err.Number, Err.Source, Err.Description)
        Select Case Err.Number
            Case Else
                DisplayErrorMsg(Err.Number, Err.Description, "cmdrefresh_Click")
        End Select
        Resume Exit_refreshSubscriber
    End Sub

End Class
