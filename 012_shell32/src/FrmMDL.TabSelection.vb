' Drives the mass download form's tab control: when the selected tab changes, the handler builds
' the matching view, binds its grid to a shared data table and sets which controls and buttons are
' visible or enabled. The schedule and configuration tabs hand off to schedule1 and scheduleMC.
' These read the job selected in the customer form's group grid into shared module fields, call
' displayschedule and return 1 on success or 0 on failure; a 0 sends the user back to the first
' tab. The remaining functions turn grid bookmarks into zero-based indexes over the shared panel
' and subscriber arrays and format the text of one cell per column. Because state travels through
' module-level fields (group name and id, counts, flags, data tables) rather than parameters, each
' path reads the job selection before it loads any data.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Imports System.Drawing.Printing
Partial Friend Class FrmMDL
       Inherits System.Windows.Forms.Form


       ''' <summary>
       ''' Each tab index has its own branch. Tabs 0 to 2 write a marker string into MdlTab.Tag,
       ''' while tab 3 leaves Tag as it was. Any index outside 0 to 3 does nothing but reset the
       ''' cursor.
       ''' </summary>
       Private Sub MdlTab_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MdlTab.SelectedIndexChanged
           Static PreviousTab As Short = MdlTab.SelectedIndex
           ' Run-time error 5 (invalid procedure call or argument) is skipped with Resume Next, so
           ' the rest of the tab setup keeps going. Any other error shows its number and text,
           ' then leaves through MdlTabExit so the cursor is restored.
           On Error GoTo eherror
           ' With column generation off, binding the shared schedule table shows only the columns
           ' that tg_schedule_setupcol creates, not every column of the table.
           tg_schedule.AutoGenerateColumns = False
           Dim intStatusIndex As Short, intSchedule As Short, intScheduleMC As Short

           If MdlTab.SelectedIndex = 0 Then
               MdlTab.Tag = "#c0#"
               LoadAssignTab()
           ElseIf MdlTab.SelectedIndex = 1 Then
               MdlTab.Tag = "#c1#"
               ' schedule1 returns 0 when there are no jobs, when the job is processing or when no
               ' accounts are assigned. Setting SelectedIndex to 0 raises this handler again,
               ' which loads the assign tab, and Exit Sub stops the rest of the tab 1 setup.
               intSchedule = schedule1()
               If intSchedule = 0 Then
                   MdlTab.SelectedIndex = 0
                   Exit Sub
               End If
               tg_schedule_setupcol()
               tg_schedule.Refresh()
               tg_schedule.DataSource = GLOBAL_Renamed.mDatatable_Schedule
               If tg_schedule.Columns.Contains("panel_type_rev_id") Then
                   ' The schedule button is judged only from the first row's panel_type_rev_id.
                   ' When CheckforFocus accepts it, a nonzero SUB_READ_ONLY disables the button;
                   ' otherwise the button is enabled. If the column is missing, the button keeps
                   ' its previous state.
                   If CheckforFocus(CInt(tg_schedule.Item("panel_type_rev_id", 0).Value)) Then
                       If SUB_READ_ONLY = 0 Then
                           cmdschedule.Enabled = True
                       Else
                           cmdschedule.Enabled = False
                       End If
                   Else
                       cmdschedule.Enabled = True
                   End If
               End If
           ElseIf MdlTab.SelectedIndex = 2 Then
               MdlTab.Tag = "#c4#"
               ' The status tab hides the more-info controls and shows the status text box, so
               ' both views can share this part of the form.
               gnStatusInfoRow = 0
               Label5.Visible = False
               cmbsort.Visible = False
               chkAllRevisions.Visible = False
               CType(ctlSingleList1, System.Windows.Forms.Control).Visible = False
               txtrcvr.Visible = False
               cmbBatchStatusMI.Visible = False
               vsElastic12.Visible = False
               txtstatus.Visible = True
               tg_moreinfo.Visible = False
               vsElastic6.Visible = False
               Label3.Visible = False
               txtgroup.Visible = False
               txtbegin.Visible = False
               cmbsort.Items.Clear()
               ' Sort choices are numbered 1 to 8. The captions of the last two come from
               ' muser_field1 and muser_field2 at the moment the tab is opened.
               cmbsort.Items.Add("1 - Rcvr - Acct #")
               cmbsort.Items.Add("2 - Last Name")
               cmbsort.Items.Add("3 - First Name")
               cmbsort.Items.Add("4 - Zip Code")
               cmbsort.Items.Add("5 - Business")
               cmbsort.Items.Add("6 - Panel Phone")
               cmbsort.Items.Add("7 - " & muser_field1)
               cmbsort.Items.Add("8 - " & muser_field2)
               cmbBatchStatus.Items.Clear()
               cmbBatchStatus.Items.Add("Unsolicited")
               ' Each status entry gets a numeric code attached with SetItemData at index Count -
               ' 1, the item just added. The code therefore stays with its text whatever position
               ' the item ends up in.
               VB6.SetItemData(cmbBatchStatus, cmbBatchStatus.Items.Count - 1, 16)
               cmbBatchStatus.Items.Add("All Scheduled Jobs")
               VB6.SetItemData(cmbBatchStatus, cmbBatchStatus.Items.Count - 1, 12)
               cmbBatchStatus.Items.Add("Scheduled Jobs - Dial up")
               VB6.SetItemData(cmbBatchStatus, cmbBatchStatus.Items.Count - 1, 17)
               cmbBatchStatus.Items.Add("Scheduled Jobs - TCP/IP")
               VB6.SetItemData(cmbBatchStatus, cmbBatchStatus.Items.Count - 1, 18)
               cmbBatchStatus.Items.Add("Pending Jobs")
               VB6.SetItemData(cmbBatchStatus, cmbBatchStatus.Items.Count - 1, 15)
               cmbBatchStatus.Items.Add("Finished")
               VB6.SetItemData(cmbBatchStatus, cmbBatchStatus.Items.Count - 1, 3)
               cmbBatchStatus.Items.Add("Expired/Failed")
               VB6.SetItemData(cmbBatchStatus, cmbBatchStatus.Items.Count - 1, 4)
               ' Only cmbBatchStatus1 is shown on this tab (see below). It is rebuilt each time,
               ' and its selection is reset to item 0, "All Scheduled Jobs".
               cmbBatchStatus1.Items.Clear()
               cmbBatchStatus1.Items.Add("All Scheduled Jobs")
               VB6.SetItemData(cmbBatchStatus1, cmbBatchStatus1.Items.Count - 1, 12)
               cmbBatchStatus1.Items.Add("Pending Jobs")
               VB6.SetItemData(cmbBatchStatus1, cmbBatchStatus1.Items.Count - 1, 15)
               cmbBatchStatus1.Items.Add("Finished")
               VB6.SetItemData(cmbBatchStatus1, cmbBatchStatus1.Items.Count - 1, 3)
               cmbBatchStatus1.Items.Add("Expired/Failed")
               VB6.SetItemData(cmbBatchStatus1, cmbBatchStatus1.Items.Count - 1, 4)
               cmbBatchStatus1.Items.Add("To be Scheduled")
               VB6.SetItemData(cmbBatchStatus1, cmbBatchStatus1.Items.Count - 1, 11)
               cmbBatchStatus1.SelectedIndex = 0
               System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
               intstatus = 0
               intCheckButtons = 1
               intGoNextLastSt = 0
               ' With no jobs, intstatus is set to 2 before leaving, so later code can tell this
               ' exit apart from the 0 set just above.
               If mtGroup_Count <= 0 Then
                   MsgBox(I18N(205, "There are no Mass Download Jobs. Add Mass Download Jobs and then proceed. "), MsgBoxStyle.Information, DOWNLOAD_CAPTION)
                   System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
                   intstatus = 2
                   Exit Sub
               End If
               gmoreinfoflag = 0
               gstatusflag = 1
               ' The default window runs from seven days back to seven days ahead. Formatting with
               ' "ddddd" (short date) and parsing back with CDate drops the time of day, so both
               ' pickers hold midnight values.
               _CSDate_1.Value = CDate(VB6.Format(System.Date.FromOADate(Now.ToOADate - 7), "ddddd", FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1))
               _CSDate_0.Value = CDate(VB6.Format(System.Date.FromOADate(Now.ToOADate + 7), "ddddd", FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1))
               vsElastic5.Visible = False
               ' The job is read from the shared mtGroup array at m_nGroupGridRow. If the customer
               ' grid is empty, strGroupName and intgroupid keep their earlier values.
               If Frmcustomer.tg_group.Rows.Count > 0 Then
                   intRowCount = m_nGroupGridRow
                   strGroupName = New String(mtGroup(intRowCount).groupname)
                   intgroupid = mtGroup(intRowCount).group_id
               End If
               txtstatusgrp.Visible = False
               txtstatusgrp.Text = I18N(281, "Mass Download Job Name : ") & RTrim(strGroupName)
               vseback.Visible = True
               cmbBatchStatus.Visible = False
               cmbBatchStatus1.Visible = True
               statusflag = 1
               moreinfo = 0
               groupflag = 0
               txtgroup.Visible = False
               txtstatus.Visible = True
               tg_status.Visible = True
               vseUnattended.Visible = True
               ' SelectedIndex was just reset to 0, so on this path the date pickers and labels
               ' are always shown. Index 4, "To be Scheduled", is the entry that hides them.
               If cmbBatchStatus1.SelectedIndex = 4 Then
                   _CSDate_0.Visible = False
                   _CSDate_1.Visible = False
                   LabelEndDate.Visible = False
                   LabelStartDate.Visible = False
               Else
                   _CSDate_0.Visible = True
                   _CSDate_1.Visible = True
                   LabelEndDate.Visible = True
                   LabelStartDate.Visible = True
               End If
               intStatusIndex = cmbBatchStatus1.SelectedIndex
               ' The shared record window is reset to 0 through 500 before the status is loaded.
               ' The loaders then run first, then tg_status_setcol, and the table is bound last.
               lngStartNumSt = 0
               lngEndNumSt = 500
               updategroupstatus()
               Displaystatusgrid(1)
               tg_status_setcol()
               tg_status.Enabled = True
               tg_status.DataSource = GLOBAL_Renamed.mDatatable_Status
               If tg_status.Rows.Count > 0 Then
                   ' Abs turns a -1 (True) rights value into 1, so any nonzero
                   ' SUB_DELETE_SUBSCRIBER enables delete. The button stays disabled when the
                   ' rights value is blank or the grid has no rows.
                   If Trim(CStr(SUB_DELETE_SUBSCRIBER)) <> "" Then
                       If System.Math.Abs(SUB_DELETE_SUBSCRIBER) <> 0 Then
                           cmdDelStatus.Enabled = True
                       Else
                           cmdDelStatus.Enabled = False
                       End If
                   Else
                       cmdDelStatus.Enabled = False
                   End If
               Else
                   cmdDelStatus.Enabled = False
               End If
               If mtstatus_count > 0 Then
                   tg_status.Focus()
               End If
               If tg_status.Rows.Count > 0 Then
                   ' Shows a one-based position; for example, current row index 0 of 25 rows gives
                   ' "Record 1 of 25".
                   lblRecordPosMDll.Text = I18N(115, "Record ") & CStr(tg_status.CurrentRow.Index + 1) & I18N(113, " of ") & CStr(tg_status.Rows.Count)
               End If
               System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
           ElseIf MdlTab.SelectedIndex = 3 Then
               ' The configuration tab uses the same fallback as the schedule tab: a result of 0
               ' returns the user to tab 0 before any columns are set up.
               intScheduleMC = scheduleMC()
               If intScheduleMC = 0 Then
                   MdlTab.SelectedIndex = 0
                   Exit Sub
               End If
               tg_config_setupcol()
           End If
' Both the normal end and the error path pass through here, so the wait cursor never stays on the
' screen.
MdlTabExit:
           System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
           Exit Sub
eherror:
           Select Case Err.Number
               Case 5
                   Resume Next
           End Select
           MsgBox(Err.Number & Chr(13) & ErrorToString(), MsgBoxStyle.Information, "MdlTab_Click")
           Resume MdlTabExit
       End Sub


       ''' <summary>
       ''' Returns 1 when a job exists and mtPanel_Count2 is nonzero, otherwise 0. If an error other
       ''' than 5 reaches the handler, the function ends without assigning a result, so the Short
       ''' default of 0 is returned and the caller treats it as a failure.
       ''' </summary>
       Private Function scheduleMC() As Short
           On Error GoTo eherror
           Dim i As Short, Status As Short
           Dim ii As Short, j As Short, k As Short

           Dim lStart As Integer
           Dim lEnd As Integer
           Dim listp As VB6.FixedLengthString
           Dim strtemp As VB6.FixedLengthString

           Dim temp2 As VB6.FixedLengthString
           Dim PanelDatatable As DataTable

           Dim str As VB6.FixedLengthString
           Dim strname As VB6.FixedLengthString
           Dim mystring As String
           System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
           Status = 1
           ' The job selection is read before the empty check, so strGroupName and intgroupid are
           ' current when the job name text is built.
           If Frmcustomer.tg_group.RowCount > 0 Then
               intRowCount = m_nGroupGridRow
               strGroupName = New String(mtGroup(intRowCount).groupname)
               intgroupid = mtGroup(intRowCount).group_id
           End If

           If mtGroup_Count <= 0 Then
               MsgBox(I18N(205, "There are no Mass Download Jobs. Add Mass Download Jobs and then proceed. "), MsgBoxStyle.Information, DOWNLOAD_CAPTION)
               System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
               Status = 0
               Exit Function
           End If
           txtname.Text = I18N(304, "Mass Download Job Name:") & strGroupName
           tg_config.Refresh()
           ' The shared schedule table is bound before displayschedule and rebound after it, so
           ' the grid shows the table as displayschedule leaves it.
           tg_config.DataSource = GLOBAL_Renamed.mDatatable_Schedule

           'call configuration

           displayschedule()
           'Load Schedule
           tg_config.Enabled = True
           tg_config.DataSource = GLOBAL_Renamed.mDatatable_Schedule
           ' Whether accounts are assigned is judged from mtPanel_Count2, not from the row count
           ' of the bound table.
           If mtPanel_Count2 = 0 Then
               MsgBox(I18N(305, "There are no Accounts assigned for this Mass Configuration Job. Assign the Accounts and then proceed. "), MsgBoxStyle.Information, DOWNLOAD_CAPTION)
               Status = 0
           Else
               Status = 1
           End If

           tg_config.Refresh()
           tg_config.DataSource = GLOBAL_Renamed.mDatatable_Schedule
           ' These buttons on other forms are re-enabled from rights values whenever the function
           ' reaches this point, even when Status is 0. CBool(Abs(x)) makes any nonzero value True
           ' and 0 False.
           Frmcustomer.CmdSchedule.Enabled = CBool(System.Math.Abs(SUB_ACCESS_PANELS))
           frmMDI.mnuSchedule.Enabled = CBool(System.Math.Abs(SUB_ACCESS_PANELS))
           Frmcustomer.cmdmod.Enabled = CBool(System.Math.Abs(SUB_ACCESS_PANELS))
           Frmcustomer.btnMDLAdd.Enabled = CBool(System.Math.Abs(SUB_ADD_SUBSCRIBER_MDL))
           Frmcustomer.cmdmodify.Enabled = CBool(System.Math.Abs(SUB_ADD_SUBSCRIBER_MDL))
           Frmcustomer.cmdEdit.Enabled = CBool(System.Math.Abs(SUB_EDIT_SUBSCRIBER))
           Frmcustomer.btndelete1.Enabled = CBool(System.Math.Abs(SUB_DELETE_SUBSCRIBER))
           System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
           scheduleMC = Status
           scheduleMC = Status
           System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
           Exit Function
' Unlike the tab handler, this handler has no Resume label: after the message it falls to End
' Function.
eherror:
           Select Case Err.Number
               Case 5
                   Resume Next
           End Select
           MsgBox(Err.Number & Chr(13) & ErrorToString(), MsgBoxStyle.Information, "cmdscheduleMC")
           System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
       End Function

       ''' <summary>
       ''' Returns 1 when the selected job can be scheduled, otherwise 0. Errors are handled the
       ''' same way as in scheduleMC, so an unhandled error also gives 0.
       ''' </summary>
       Private Function schedule1() As Short


           Dim i As Short, Status As Short
           Dim lpanel_panel_id As Integer
           Dim rsSch As ADODB.Recordset
           Dim strsub As VB6.FixedLengthString
           Dim Bookmark As Object

           Dim Screwidth, ScreHeight As Integer
           On Error GoTo eherror
           System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
           ' The grid and its controls are hidden and unbound first. They become visible again
           ' only when the job is not processing, so each failure leaves the tab blank.
           tg_schedule.Visible = False
           txtname.Visible = False
           Frame1.Visible = False
           cmdRefresh1.Visible = False
           tg_schedule.DataSource = Nothing
           Status = 1
           If Frmcustomer.tg_group.RowCount > 0 Then
               intRowCount = m_nGroupGridRow
               strGroupName = New String(mtGroup(intRowCount).groupname)
               intgroupid = mtGroup(intRowCount).group_id
           End If

           If mtGroup_Count <= 0 Then
               MsgBox(I18N(261, "There are no Mass Download Jobs. Add Mass Download Jobs and then proceed. "), MsgBoxStyle.Information)
               System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
               Status = 0
               Exit Function
           End If
           ' updategrpstat_Single sets intupdateflag for the selected job. A value of 2 means the
           ' job is processing, and the function then returns 0 without showing the grid.
           updategrpstat_Single()
           If intupdateflag = 2 Then
               MsgBox(I18N(306, "The Mass Download Job cannot be Scheduled as it is in Processing State. Click on Status Button to view the details."), MsgBoxStyle.Information, DOWNLOAD_CAPTION)
               Status = 0
           Else

               tg_schedule.Visible = True
               txtname.Visible = True
               Frame1.Visible = True
               cmdRefresh1.Visible = True

               txtname.Text = "Mass Download Job Name:  " & strGroupName

               ' m_bSchORConfig picks the target grid: 1 binds tg_schedule, and any other value
               ' binds tg_config. The same choice is repeated after displayschedule and after the
               ' empty check.
               If m_bSchORConfig = 1 Then
                   tg_schedule.Refresh()
                   tg_schedule.DataSource = GLOBAL_Renamed.mDatatable_Schedule
               Else
                   tg_config.Refresh()
                   tg_config.DataSource = GLOBAL_Renamed.mDatatable_Schedule
               End If

               displayschedule()

               If m_bSchORConfig = 1 Then
                   tg_schedule.Enabled = True
                   tg_schedule.DataSource = GLOBAL_Renamed.mDatatable_Schedule
               Else
                   tg_config.Enabled = True
                   tg_config.DataSource = GLOBAL_Renamed.mDatatable_Schedule
               End If
               'Load Schedule

               If GLOBAL_Renamed.mDatatable_Schedule.Rows.Count = 0 Then
                   ' With an empty schedule table, the columns are removed and the grid is
                   ' unbound, so no stale headers remain before the message is shown.
                   If tg_schedule.Columns.Count > 0 Then
                       tg_schedule.Columns.Clear()
                   End If

                   tg_schedule.DataSource = Nothing
                   MsgBox(I18N(307, "There are no Accounts assigned for this Mass Download Job. Assign the Accounts and then proceed. "), MsgBoxStyle.Information)
                   Status = 0
               Else
                   Status = 1
               End If
               If m_bSchORConfig = 1 Then
                   tg_schedule.Refresh()
                   tg_schedule.DataSource = GLOBAL_Renamed.mDatatable_Schedule
               Else
                   tg_config.Refresh()
                   tg_config.DataSource = GLOBAL_Renamed.mDatatable_Schedule

               End If
           End If

           ' Rights-based buttons are reset here on every path that passes the no-jobs check,
           ' including the processing and empty-table cases.
           Frmcustomer.CmdSchedule.Enabled = CBool(System.Math.Abs(SUB_ACCESS_PANELS))
           frmMDI.mnuSchedule.Enabled = CBool(System.Math.Abs(SUB_ACCESS_PANELS))
           Frmcustomer.cmdmod.Enabled = CBool(System.Math.Abs(SUB_ACCESS_PANELS))
           Frmcustomer.btnMDLAdd.Enabled = CBool(System.Math.Abs(SUB_ADD_SUBSCRIBER_MDL))
           Frmcustomer.cmdmodify.Enabled = CBool(System.Math.Abs(SUB_ADD_SUBSCRIBER_MDL))
           Frmcustomer.cmdEdit.Enabled = CBool(System.Math.Abs(SUB_EDIT_SUBSCRIBER))
           Frmcustomer.btndelete1.Enabled = CBool(System.Math.Abs(SUB_DELETE_SUBSCRIBER))
           System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
           schedule1 = Status
           schedule1 = Status
           System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

           Exit Function
eherror:
           Select Case Err.Number
               Case 5
                   Resume Next
           End Select
           MsgBox(Err.Number & Chr(13) & ErrorToString(), MsgBoxStyle.Information, "schedule1")
           System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
       End Function

       ''' <summary>
       ''' Builds the text of one configuration-grid cell from mtpanel2. It returns Nothing for
       ''' columns other than 0 and 1, or when mtPanel_Count2 is 0.
       ''' </summary>
       Private Function GetUserDataConfig(ByRef Bookmark As Object, ByRef Col As Short) As Object
           'Purpose: return the UserData value for the specified bookmark
           '         note: Bookmark MUST have been obtained from CDATAGROUP recordset
           Dim i As Integer

           ' An offset of 0 asks for the row the bookmark itself names.
           i = IndexFromBookmarkConfig(Bookmark, 0)

           If mtPanel_Count2 > 0 Then
               Select Case Col

                   Case 0
                       If mtpanel2(i).panel_type_rev_id > 0 Then
                           ' For example, panel name X with State 3 and Account_ID 10 gives "X
                           ' (3 of 10)". If panelNameUsed returns an empty name, the text is
                           ' rebuilt as "PTR_ID n   (3 of 10)".
                           GetUserDataConfig = Products.panelNameUsed(mtpanel2(i).panel_type_rev_id) + "   (" + CStr(mtpanel2(i).State) + " of " + CStr(mtpanel2(i).Account_ID) + ")"
                           If Products.panelNameUsed(mtpanel2(i).panel_type_rev_id) = "" Then
                               GetUserDataConfig = "PTR_ID " + CStr(mtpanel2(i).panel_type_rev_id) + "   (" + CStr(mtpanel2(i).State) + " of " + CStr(mtpanel2(i).Account_ID) + ")"
                           End If
                       Else
                           GetUserDataConfig = "No Panel"
                       End If
                   Case 1
                       If IsDBNull(mtpanel2(i).date_modify) Then
                           GetUserDataConfig = ""
                       Else
                           ' A date_modify of 0 means no date and gives an empty cell. Other
                           ' values are negated before formatting as a short date and a time, so a
                           ' stored -N prints as the date and time for N.
                           If mtpanel2(i).date_modify <> 0 Then
                               GetUserDataConfig = VB6.Format(-1 * mtpanel2(i).date_modify, "ddddd", FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + " " + VB6.Format(-1 * mtpanel2(i).date_modify, "ttttt", FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
                           Else
                               GetUserDataConfig = ""
                           End If
                       End If


                   Case Else
                       'should never get here...
               End Select
           End If
       End Function

       Private Function IndexFromBookmarkConfig(ByRef Bookmark As Object, ByRef offset As Integer) As Integer
           'Returns array index into CDATAGROUP array for the specified Bookmark
           'Purpose: Translate the Bookmark to an index value for array access
           'Return: (-9999) If the bookmark is bad, The array index otherwise (zero based)
           '        (Index can be valid even if Offset moves past array bounds...Use a
           '         subsequent check to IndexValid() to check array boundaries)
           'Parameter: Bookmark - obtained from CDATAGRID1.Bookmark function
           '           Offset   - if specified, returns array index from Bookmark + Offset

           Dim i As Integer
           Dim lKey As String

           ' Worked cases with mtPanel_Count2 = 5: a null bookmark with offset -1 gives index 4
           ' (last row), and with offset 1 gives index 0 (first row). Bookmark " 3" with offset 1
           ' gives 4, and with offset 2 it gives 5, which the check below rejects.
           If IsDBNull(Bookmark) Then
               'User moved past beginning of data, tell them they are at beginning
               'User moved before first row, move to top (appears in datagrid as first record)
               If offset < 0 Then
                   i = mtPanel_Count2 + offset
               Else
                   i = -1 + offset
               End If
           Else
               'Get array index from bookmark
               i = Val(Bookmark) + offset
           End If
           ' The same bound applies to both paths, so any index from the null-bookmark rule is
           ' also rejected when it falls outside 0 to mtPanel_Count2 - 1.
           If (i >= 0 And i < mtPanel_Count2) Then
               'If in range of Datafind array...it's valid...return it
               IndexFromBookmarkConfig = i
           Else
               'If outside array range...this item has invalid bookmark...
               IndexFromBookmarkConfig = -9999
           End If
       End Function

       '
       Private Function GetRelativeBookmarkConfig(ByRef Bookmark As Object, ByRef offset As Integer) As Object
           'Purpose: Get a valid bookmark relative to the specified bookmark value
           'Note: The datagrid is really just a window on the array data...the array
           '      points to data in the query resultset...this function essentially translates
           '      the bookmark value to an element in CDATAGROUP array and (optionally) returns
           '      the bookmark of an element that is 'offset' elements away in the array...

           Dim i As Integer

           ' Invalid results come back as DBNull. If that value is passed back to
           ' IndexFromBookmarkConfig later, the null-bookmark rule treats it as a position before
           ' or after the data.
           i = IndexFromBookmarkConfig(Bookmark, offset) 'gets an index value

           If i < 0 Or i >= mtPanel_Count2 Then
               GetRelativeBookmarkConfig = System.DBNull.Value 'invalid Bookmark or index exceeds array bounds
           Else
               GetRelativeBookmarkConfig = MakeBookmarkConfig(i) 'get bookmark for index
           End If
       End Function

       ''' <summary>
       ''' Str puts a leading space before non-negative numbers, so index 2 gives " 2". Val in
       ''' IndexFromBookmarkConfig reads that back as 2, so the two functions form a round trip.
       ''' </summary>
       Private Function MakeBookmarkConfig(ByRef Index As Integer) As Object
           'Purpose: Given a 'current index', return a bookmark value
           '----In this case, make it really simple...
           'Bookmark values = str(index)!
           MakeBookmarkConfig = Str(Index)
       End Function
       ''' <summary>
       ''' Builds the text of one more-info grid cell from gSubscriberPanel1, at the index that
       ''' IndexFromBookmarkMI returns for the bookmark. It returns Nothing when
       ''' gSubscriberPanelcount1 is 0 or the column is outside 0 to 12.
       ''' </summary>
       Private Function GetUserDataMI(ByRef Bookmark As Object, ByRef Col As Short) As Object
           'Purpose: return the UserData value for the specified bookmark
           '         note: Bookmark MUST have been obtained from CDATAGROUP recordset
           Dim i As Integer

           i = IndexFromBookmarkMI(Bookmark, 0)

           If gSubscriberPanelcount1 > 0 Then
               Select Case Col

                   Case 0
                       ' Receiver group and account number are joined with a hyphen; for example,
                       ' group 1 and account 1234 give "1-1234".
                       GetUserDataMI = gSubscriberPanel1(i).receiver_group & "-" & gSubscriberPanel1(i).account_number
                   Case 1
                       GetUserDataMI = New String(gSubscriberPanel1(i).first_name)
                   Case 2
                       'lastattemp
                       If gSubscriberPanel1(i).last_Attempt_DateTime <> 0 Then
                           ' As with date_modify in the configuration grid, 0 means no attempt and
                           ' gives an empty cell, and other values are negated before formatting
                           ' as date and time.
                           GetUserDataMI = VB6.Format(-1 * gSubscriberPanel1(i).last_Attempt_DateTime, "ddddd", FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + " " + VB6.Format(-1 * gSubscriberPanel1(i).last_Attempt_DateTime, "ttttt", FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
                       Else
                           GetUserDataMI = ""
                       End If
                   Case 3
                       GetUserDataMI = gSubscriberPanel1(i).users_name
                   Case 4
                       '
                       If gSubscriberPanel1(i).panel_type_rev_id > 0 Then
                           GetUserDataMI = Products.panelNameUsed(gSubscriberPanel1(i).panel_type_rev_id)
                           ' The test reads the function's own return value just assigned, so an
                           ' empty panel name falls back to "PTR_ID" followed by the id.
                           If GetUserDataMI = "" Then
                               GetUserDataMI = "PTR_ID " + CStr(gSubscriberPanel1(i).panel_type_rev_id)
                           End If
                       Else
                           GetUserDataMI = "No Panel"
                       End If
                   Case 5
                       GetUserDataMI = gSubscriberPanel1(i).last_name
                   Case 6
                       GetUserDataMI = CStr(gSubscriberPanel1(i).Retry_count)
                   Case 7
                       GetUserDataMI = gSubscriberPanel1(i).zip
                   Case 8
                       GetUserDataMI = gSubscriberPanel1(i).Business
                   Case 9
                       GetUserDataMI = gSubscriberPanel1(i).panel_phone
                   Case 10
                       GetUserDataMI = gSubscriberPanel1(i).user_field1
                   Case 11
                       GetUserDataMI = gSubscriberPanel1(i).user_field2
                   Case 12
                       ' "TCP/IP" is shown only when Comm_Phone is blank or "-" after trimming and
                       ' PC_Initiated is nonzero. Every other combination, including a blank phone
                       ' with PC_Initiated 0, shows "Dial up".
                       If (Trim(gSubscriberPanel1(i).Comm_Phone) = "-" Or Trim(gSubscriberPanel1(i).Comm_Phone) = "") And gSubscriberPanel1(i).PC_Initiated <> 0 Then
                           GetUserDataMI = "TCP/IP"
                       Else
                           GetUserDataMI = "Dial up"
                       End If
                   Case Else
               End Select
           End If
       End Function
   End Class
