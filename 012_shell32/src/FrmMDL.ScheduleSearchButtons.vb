' Event handlers for the schedule, search and sort-refresh buttons of two panel grids, one filled
' by DisplayPanelGrid and one by DisplayPanelGrid1. The handlers share the form-level state that
' those grids work from: paging counters, the mark arrays mmarkedAssign and mmarkedRemove, and the
' intCheckAssign and intCheckRemove counters. Scheduling builds SQL against the panel, Subscriber
' and Unattended_Batches tables. It picks the first active subscriber of the selected panel
' revision in the current group and hands that subscriber to
' Subscribers.ScheduleSubscriberCommMDL. Every path through scheduling ends at ExitCode, which
' resets the group's unattended state and restores the 16-bit launch flag.
Option Strict Off
Option Explicit On

Imports CompassErrorsDNET
Imports DBPanelServerDNET
Imports SystemUtilityDNET


Partial Friend Class FrmMDL
    Inherits System.Windows.Forms.Form

#Region "Windows Code"

    ''' <summary>
    ''' Schedules the selected panel revision of the current group (intgroupid) for unattended
    ''' communication, then reloads the list through cmdRefresh1_Click. Exits taken with GoTo
    ''' ExitCode skip that reload.
    ''' </summary>
    Private Sub cmdschedule_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdschedule.Click
        Dim strsql As String
        Dim recordsaffected As Object
        Dim flgOpenClose As Object
        Dim panelid As Object
        Dim scheduleid As Object
        Dim BulkLoaderID As Object
        Dim pnlrev As Object
        Dim comapnyid As Object
        Dim ParentID As Object
        Dim bln204Panel As Object
        Dim rstrcdsAssignmentByCompany As ADODB.Recordset
        Dim ODBC_field_count As Integer
        Dim field_Panel_id As ADODB.Field
        Dim field_account_id As ADODB.Field
        Dim accnt_id As Integer
        Dim p_id As Integer
        Dim rstrcds As ADODB.Recordset
        Dim group_id As Short
        Dim is32Bit As Boolean

        On Error GoTo err_cmdschedule_Click

        flgOpenClose = 1

        recordsaffected = 0

        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        updatestate_rescheduling()

        Dim objCM3500s As New DBPanelServerDNET.DBSubscriber
        Dim objDBOperator As New DBOperator

        ' With an empty schedule grid nothing is queried, but ExitCode still runs the group state
        ' update.
        If tg_schedule.Rows.Count > 0 Then

            ' A negative row index falls back to m_CurrRow, so mtpanel2 is always indexed from a
            ' row number.
            intRowCount = CShort(tg_schedule.CurrentRow.Index)
            If intRowCount < 0 Then
                intRowCount = m_CurrRow
            End If

            intrevid = mtpanel2(intRowCount).panel_type_rev_id

            'If 32-bit check box is Unchecked (16-bit Compass)AndAlso Selected panel IS Destiny / MCS500 / MCS600
            If Environment.OSVersion.VersionString.IndexOf("Microsoft Windows NT 6") <= -1 Then
                If frmMDI.mnuLaunch16bit.Checked And Is32BitBehaviourForPanel(intrevid) Then

                    'Update Flag and proceed
                    g_bLaunch16bitUI = False
                    MsgBox(I18N(444, "You have opted to launch 16bit application by checking 'Always launch 16bit User Interface' under Options menu.") & _
                    vbCrLf & "Since the selected panel is not supported in Compass 16-bit, the job will be scheduled for 32-bit Unattended Server.", MsgBoxStyle.Information, DOWNLOAD_CAPTION)

                End If
            End If

            'the panel is 500 series and thus cannot be scheduled.
            If (g_bLaunch16bitUI And (intrevid = 152 Or intrevid = 332)) Then
                MsgBox(I18N(210, "Schedule mode is not supported for Destiny Panels in 16 bit!"), MsgBoxStyle.Critical, DOWNLOAD_CAPTION)
                GoTo ExitCode
            End If

            ' Compares the row's Account_ID value with PAGE_SIZE. The message text quotes 1024 as
            ' the limit.
            If mtpanel2(intRowCount).Account_ID > PAGE_SIZE Then
                pseudoMsgBox("Number of accounts assigned is exceeding the maximum limit of 1024. Please rearrange and continue.", _
                              MsgBoxStyle.Information, "Schedule", 1)
                GoTo ExitCode
            End If

            group_id = intgroupid
            ' Counts active subscribers (status 1) of this panel revision in the group whose
            ' Unattended_Batches row is in state 2. A non-zero count is the "Processing State"
            ' case reported further down.
            strsql = " SELECT count (*) as records FROM panel INNER JOIN (Subscriber INNER JOIN Unattended_Batches ON "
            strsql = strsql & " Subscriber.Account_id = Unattended_Batches.Account_ID) ON panel.Panel_ID = Subscriber.panel_ID"

            strsql = strsql & " WHERE ((panel.Panel_Type_Rev_ID=" & mtpanel2(intRowCount).panel_type_rev_id & ") AND "
            strsql = strsql & " (Unattended_Batches.Group_ID=" & group_id & ") AND (Subscriber.Subscriber_status=1) AND "
            strsql = strsql & " (Unattended_Batches.State=2))"


            ' For any other database type the count query is skipped, so ODBC_field_count stays 0
            ' and scheduling goes ahead.
            If gODBC = ODBCENUM.Access_Renamed Or gODBC = ODBCENUM.SQLServer Then
                rstrcds = objCM3500s.GetMDLJobNamesQry(strsql)
                ODBC_field_count = rstrcds.Fields("records").Value
                rstrcds.Close()
                rstrcds = Nothing
            End If

            ' With Option Strict Off, False compares as 0. This branch therefore runs only when
            ' the count is zero; for example, 3 processing batches lead to the message instead.
            If ODBC_field_count = False Then
                'if schedule to unattended server
                If gODBC = ODBCENUM.Access_Renamed Then

                    ' The Access and SQL Server forms of the query differ only in DISTINCTROW and
                    ' spacing. Both keep the group, revision and status filters of the count
                    ' query.
                    strsql = "SELECT DISTINCTROW Subscriber.panel_id"
                    strsql = strsql & " FROM panel INNER JOIN Subscriber ON panel.Panel_ID = Subscriber.panel_ID"
                    strsql = strsql & " WHERE Subscriber.group_id=" & group_id & "  and panel.Panel_Type_Rev_ID = " & intrevid & "and Subscriber.Subscriber_status=1"
                    rstrcdsAssignmentByCompany = objCM3500s.GetMDLJobNamesQry(strsql)
                    field_Panel_id = rstrcdsAssignmentByCompany.Fields("Panel_ID")

                    ' Reads only the first row because of the Exit Do. On an empty recordset p_id
                    ' keeps its default of 0.
                    Do While Not (rstrcdsAssignmentByCompany.EOF)
                        p_id = field_Panel_id.Value
                        Exit Do 'Only top one pid is selected.
                    Loop
                    rstrcdsAssignmentByCompany.Close()
                    rstrcdsAssignmentByCompany = Nothing
                Else
                    strsql = "SELECT Subscriber.panel_id"
                    strsql = strsql & " FROM panel INNER JOIN Subscriber ON panel.Panel_ID = Subscriber.panel_ID"
                    strsql = strsql & " WHERE Subscriber.group_id=" & group_id & " and panel.Panel_Type_Rev_ID = " & intrevid & " and Subscriber.Subscriber_status = 1"
                    rstrcdsAssignmentByCompany = objCM3500s.GetMDLJobNamesQry(strsql)
                    field_Panel_id = rstrcdsAssignmentByCompany.Fields("Panel_ID")

                    Do While Not (rstrcdsAssignmentByCompany.EOF)
                        p_id = field_Panel_id.Value
                        Exit Do 'Only top one pid is selected.
                    Loop
                    rstrcdsAssignmentByCompany.Close()
                    rstrcdsAssignmentByCompany = Nothing
                End If

                pnlrev = p_id
                ParentID = mtpanel2(intRowCount).parent_panel_type_rev_id
                comapnyid = mtpanel2(intRowCount).company_id
                panelid = mtpanel2(intRowCount).Panel_ID

                ' BulkLoaderID is replaced with 0 only when it holds DBNull.
                If IsDBNull(BulkLoaderID) Then
                    BulkLoaderID = 0
                End If

                ' Sets the global gPanelWith_2003_Problem to True for revisions 359, 363, 378,
                ' 379, 404, 416, 418, 419, 420, 422, 423, 424, 427, 434, 435, 436 and 453. Every
                ' other revision, listed or not, sets it to False, so the previous job's value
                ' never carries over.
                Select Case intrevid
                    Case 359, 419
                        gPanelWith_2003_Problem = True
                    Case 379, 435
                        gPanelWith_2003_Problem = True
                    Case 404, 422, 424
                        gPanelWith_2003_Problem = True
                    Case 418, 423
                        gPanelWith_2003_Problem = True
                    Case 363, 420
                        gPanelWith_2003_Problem = True
                    Case 416
                        gPanelWith_2003_Problem = True
                    Case 434
                        gPanelWith_2003_Problem = True
                    Case 436
                        gPanelWith_2003_Problem = True
                    Case 453
                        gPanelWith_2003_Problem = True
                    Case 427
                        gPanelWith_2003_Problem = True
                    Case 378
                        gPanelWith_2003_Problem = True
                    Case 360, 362, 364, 366, 367, 368, 369, 370, 371, 372, 373, 374, 375, 376, 377, 380, _
                         382, 383, 384, 385, 386, 387, 388, 389, 390, 391, 392, 393, 394, 395, 396, 397, _
                         398, 399, 400, 401, 402, 403, 405, 407, 408, 409, 410, 411, 412, 413, 414, 415, _
                         417, 421, 425, 426, 428, 430, 431, 432, 433, 437, 439, 440, 441, 442, 443, 444, _
                         445, 446, 447, 448, 449, 450, 451, 452
                        gPanelWith_2003_Problem = False
                    Case Else
                        gPanelWith_2003_Problem = False
                End Select

                'It check whether the parentID is 204 or not
                If ParentID = 204 Or intrevid = 204 Then
                    bln204Panel = True
                Else
                    bln204Panel = False
                End If

                'Checking for the 32 bit Dls'
                is32Bit = Products.IsSupported32Bit(intrevid)

                ' Fetches the first active account of this revision in the group, using the same
                ' first-row-only loop as the panel query. For other database types accnt_id stays
                ' 0 when passed on.
                If gODBC = ODBCENUM.Access_Renamed Or gODBC = ODBCENUM.SQLServer Then
                    If gODBC = ODBCENUM.Access_Renamed Then
                        strsql = "SELECT DISTINCTROW Subscriber.Account_id"
                        strsql = strsql & " FROM panel INNER JOIN Subscriber ON panel.Panel_ID = Subscriber.panel_ID"
                        strsql = strsql & " WHERE Subscriber.group_id=" & group_id & "  and panel.Panel_Type_Rev_ID = " & intrevid & "and Subscriber.Subscriber_status=1"
                    End If
                    If gODBC = ODBCENUM.SQLServer Then
                        strsql = "SELECT Subscriber.Account_id"
                        strsql = strsql & " FROM panel INNER JOIN Subscriber ON panel.Panel_ID = Subscriber.panel_ID"
                        strsql = strsql & " WHERE Subscriber.group_id=" & group_id & " and panel.Panel_Type_Rev_ID = " & intrevid & " and Subscriber.Subscriber_status =1"
                    End If
                    rstrcdsAssignmentByCompany = objCM3500s.GetMDLJobNamesQry(strsql)
                    field_account_id = rstrcdsAssignmentByCompany.Fields("Account_ID")

                    Do While Not (rstrcdsAssignmentByCompany.EOF)
                        accnt_id = field_account_id.Value
                        Exit Do
                    Loop
                    rstrcdsAssignmentByCompany.Close()
                    rstrcdsAssignmentByCompany = Nothing
                End If

                ' CInt of a Boolean gives -1 for True and 0 for False. A 32-bit-capable revision
                ' therefore passes -1 as the second argument.
                Subscribers.ScheduleSubscriberCommMDL(accnt_id, CInt(is32Bit), group_id)
            Else

                MsgBox(I18N(301, "These accounts are in Processing State ,hence operator cannot schedule .Click on Status Button to view the details."), MsgBoxStyle.Information, DOWNLOAD_CAPTION)

            End If

        End If 'tg_schedule.Rows.Count > 0

        scheduleid = 0

        System.Windows.Forms.Cursor.Current = Cursors.Default

        ' Called directly so the grid shows the newly scheduled state. Early exits to ExitCode do
        ' not reach this reload.
        cmdRefresh1_Click(cmdRefresh1, New System.EventArgs())

' Reached on success, on the early exits and through Resume ExitCode from the error handler.
ExitCode:
        If objCM3500s IsNot Nothing Then
            ' Returns the group's unattended_groups row from state 1 to state 0. Rows in any other
            ' state are left alone.
            strsql = "update unattended_groups set state=0 where group_id= " & intgroupid & " and state = 1"
            objCM3500s.GeneralUpdateQry(strsql)
        End If


        ' Undoes the temporary override made before scheduling by reloading the flag from the
        ' 16-bit menu check.
        If Is32BitBehaviourForPanel(intrevid) Then
            g_bLaunch16bitUI = frmMDI.mnuLaunch16bit.Checked
        End If

        System.Windows.Forms.Cursor.Current = Cursors.Default
        If Not objCM3500s Is Nothing Then objCM3500s = Nothing
        If Not objDBOperator Is Nothing Then objDBOperator = Nothing
        Return

err_cmdschedule_Click:
        ' Error 5 (invalid procedure call or argument) resumes at the next statement and lets the
        ' method continue. Any other error is shown and then goes to ExitCode, so the group state
        ' reset still runs.
        Select Case Err.Number

            Case 5
                Resume Next

        End Select
        MsgBox(Err.Number & vbCr & ErrorToString(), MsgBoxStyle.Information, "cmdschedule_Click")

        Resume ExitCode


    End Sub

    ''' <summary>
    ''' Index 0 re-runs the search for grid tg_panel_1 with the current filters. Index 1 clears
    ''' those filters first. Both reset the paging counters and rebuild mmarkedAssign to match the
    ''' rows loaded.
    ''' </summary>
    Private Sub cmdsearch_Click(ByVal Index As Short)

        On Error GoTo cmdsearch_Click_Err
        Dim myCursor As System.Windows.Forms.Cursor
        myCursor = System.Windows.Forms.Cursor.Current

        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

        intGoNextLastAM2 = 0
        lngStartNumAM2 = 0

        If Index = 0 Then
            intCheckAssign = 0
            intCheckRemove = 0

            DisplayPanelGrid1()
            tg_panel_1.Refresh()
            tg_panel_1.Enabled = True

            If mtpanel_count1 > 0 Then
                ' The mark array gets one slot per loaded panel. For example, mtpanel_count1 = 3
                ' gives indexes 0 to 2, and on zero the old array is kept.
                ReDim mmarkedAssign(mtpanel_count1 - 1)
            End If
        ElseIf Index = 1 Then
            Me.txtrcvr1.Text = ""
            Me.txtbegin1.Text = ""
            ' The grid loads with the widest date range the pickers allow. The pickers are then
            ' set to two days ago through tomorrow, which become the filter for the next search.
            Me._CSDate2_0.Value = Me._CSDate2_0.MinDate
            Me._CSDate2_1.Value = Me._CSDate2_1.MaxDate
            Me.combopanel1.panel_type_rev_id = 0

            Me.checkallrev.CheckState = System.Windows.Forms.CheckState.Unchecked


            intCheckAssign = 0
            intCheckRemove = 0

            DisplayPanelGrid1()
            tg_panel_1.Refresh()

            _CSDate2_0.Value = Now.AddDays(-2)
            _CSDate2_1.Value = Now.AddDays(1)

            tg_panel_1.Enabled = True

            If mtpanel_count1 > 0 Then
                ReDim mmarkedAssign(mtpanel_count1 - 1)
            End If
        End If

        ' The assign button is enabled when either the grid or the loaded count is non-empty, and
        ' disabled otherwise.
        If tg_panel_1.Rows.Count > 0 Or mtpanel_count1 > 0 Then
            _Cmdassign_0.Enabled = True
        Else
            _Cmdassign_0.Enabled = False
        End If

        ' Puts back the cursor captured on entry rather than forcing the default one.
        System.Windows.Forms.Cursor.Current = myCursor

ExitCode:
        ' Clears the selection on both the normal path and the error path, so no row starts out
        ' selected.
        tg_panel_1.ClearSelection()
        Exit Sub

cmdsearch_Click_Err:

        Select Case Err.Number
            Case 5
                Resume Next
        End Select
        MsgBox(Err.Number & vbCr & ErrorToString(), MsgBoxStyle.Information, "cmdsearch_Click")
        Resume ExitCode

    End Sub

    ''' <summary>
    ''' Mirrors cmdsearch_Click for grid tg_panel_0, using mmarkedRemove and _Cmdassign_1. It also
    ''' resets the paging window to start 0 and end 500.
    ''' </summary>
    Private Sub cmdsearch1_Click(ByVal Index As Short)
        On Error GoTo cmdsearch1_Click_Err

        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

        intGoNextLastAM1 = 0
        lngStartNumAM1 = 0

        If Index = 0 Then
            lngStartNumAM1 = 0
            lngEndNumAM1 = 500
            intCheckAssign = 0
            intCheckRemove = 0

            DisplayPanelGrid()
            tg_panel_0.Refresh()
            tg_panel_0.Enabled = True

            If mtpanel_count > 0 Then
                ReDim mmarkedRemove(mtpanel_count - 1)
            End If

        ElseIf Index = 1 Then
            Me.txtrcvr2.Text = ""
            Me.txtbegin2.Text = ""
            Me._CSDate1_0.Value = _CSDate1_0.MinDate
            Me._CSDate1_1.Value = _CSDate1_1.MaxDate
            Me.combopanel.panel_type_rev_id = 0
            Me.checkallrev1.CheckState = System.Windows.Forms.CheckState.Unchecked


            lngStartNumAM1 = 0
            lngEndNumAM1 = 500
            intCheckAssign = 0
            intCheckRemove = 0

            DisplayPanelGrid()
            tg_panel_0.Refresh()

            ' As in cmdsearch_Click, the reload uses the cleared, widest date range, and only
            ' afterwards are the pickers set to two days ago through tomorrow.
            _CSDate1_0.Value = Now.AddDays(-2)
            _CSDate1_1.Value = Now.AddDays(1)

            tg_panel_0.Enabled = True

            If mtpanel_count > 0 Then
                ReDim mmarkedRemove(mtpanel_count - 1)
            End If
        End If

        If tg_panel_0.Rows.Count > 0 Or mtpanel_count > 0 Then
            _Cmdassign_1.Enabled = True
        Else
            _Cmdassign_1.Enabled = False
        End If

        ' Unlike cmdsearch_Click, this sets the default cursor rather than restoring the one in
        ' use on entry.
        System.Windows.Forms.Cursor.Current = Cursors.Default

ExitCode:
        tg_panel_0.ClearSelection()
        Exit Sub

cmdsearch1_Click_Err:

        Select Case Err.Number
            Case 5
                Resume Next
        End Select
        MsgBox(Err.Number & vbCr & ErrorToString(), MsgBoxStyle.Information, "cmdsearch1_Click")
        Resume ExitCode
    End Sub

    ''' <summary>
    ''' Reloads tg_panel_0 in the order chosen in cmbsort1 and resets the remove marks. Unlike the
    ''' search handlers, it leaves the paging counters unchanged.
    ''' </summary>
    Private Sub cmdSortRefresh1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSortRefresh1.Click
        On Error GoTo cmdSortRefresh1_Err

        intCheckAssign = 0
        intCheckRemove = 0

        Dim sortindex As Short
        sortindex = cmbsort1.SelectedIndex

        If sortindex = 8 Or sortindex = 9 Or sortindex = 10 Then

        End If

        DisplayPanelGrid()


        tg_panel_0.Refresh()

        tg_panel_0.Enabled = True

        If mtpanel_count > 0 Then
            ReDim mmarkedRemove(mtpanel_count - 1)
        End If

        System.Windows.Forms.Cursor.Current = Cursors.Default

ExitCode:
        Exit Sub

cmdSortRefresh1_Err:

        ' No error number has special handling here. Every error is shown and then ends the
        ' handler.
        Select Case Err.Number
        End Select
        MsgBox(Err.Number & vbCr & ErrorToString(), MsgBoxStyle.Information, "cmdSortRefresh1")
        Resume ExitCode

    End Sub

    ''' <summary>
    ''' Reloads tg_panel_1 from the first page (start 0, end 500, page box set to 1) in the order
    ''' chosen in cmbsort2, and resets the assign marks.
    ''' </summary>
    Private Sub cmdSortRefresh2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSortRefresh2.Click
        On Error GoTo cmdSortRefresh2_Err
        Dim sortindex As Short

        Dim Str As New Microsoft.VisualBasic.Compatibility.VB6.FixedLengthString(1)

        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        lngStartNumAM2 = 0
        lngEndNumAM2 = 500

        _txtPageNumberAM_1.Text = CStr(1)

        intCheckAssign = 0
        intCheckRemove = 0

        sortindex = cmbsort2.SelectedIndex

        ' For sort choices 8 to 10, copies the current date picker values into txtstart2 and
        ' txtend2 before the grid is loaded.
        If sortindex = 8 Or sortindex = 9 Or sortindex = 10 Then
            txtstart2 = _CSDate2_0.Value
            txtend2 = _CSDate2_1.Value
        End If
        DisplayPanelGrid1()
        tg_panel_1.Refresh()
        tg_panel_1.Enabled = True

        If mtpanel_count1 > 0 Then
            ReDim mmarkedAssign(mtpanel_count1 - 1)
        End If
        ' Enables the assign button when rows were loaded, but never disables it, so an empty
        ' result leaves the button as it was.
        If tg_panel_1.Rows.Count = 0 Then
        Else
            _Cmdassign_0.Enabled = True
        End If

        System.Windows.Forms.Cursor.Current = Cursors.Default

ExitCode:
        Exit Sub

cmdSortRefresh2_Err:
        ' Every error is shown and then ends the handler, with no error-specific recovery.
        Select Case Err.Number
        End Select
        MsgBox(Err.Number & vbCr & ErrorToString(), MsgBoxStyle.Information, "cmdSortRefresh2")
        Resume ExitCode

    End Sub
#End Region

End Class
