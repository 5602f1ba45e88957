' Pages through job grids in windows of 500 records and switches the form between a status grid
' and a per-job detail grid. testAM1 moves the window start, the window end and the page box
' according to the mode in intGoNextLastAM1. testAm1Last then reads those same values to set the
' First, Previous, Next and Last buttons, so it belongs after testAM1. btnmoreinfo_Click and
' BtnBack_Click swap the two views and flip the shared globals moreinfo, statusflag, groupflag,
' gstatusflag and gmoreinfoflag. The delete handler reloads the current detail window through
' do_sql1, and the combo handlers show or hide the date pickers.
Option Strict Off
Option Explicit On

Imports ShellVerbs
Imports System.Data.Common
Imports Compass.Common.Diagnostics
Imports Compass.Common.Diagnostics.SystemUtility
Imports Compass.SwitchComp.CompassException
Imports Microsoft.VisualBasic.Compatibility.VB6.Support

Partial Friend Class FrmMDL
	Inherits System.Windows.Forms.Form
	'MODULE gmdlmoduels
	'---templatesubscriber declarations-------
	'---------------panel ID verification------------------------------------------------

	Public Sub testAM1()
		Dim nRet As Short
		' Any runtime error jumps to Handler, which reports it and leaves. Window values already
		' assigned before the error stay as they are.
		On Error GoTo Handler
		' An empty page box is filled from g_nPGrpPageNo first, so the Val and CDbl reads further
		' down see a number.
		If _txtPageNumberAM_0.Text = "" Then
			_txtPageNumberAM_0.Text = CStr(g_nPGrpPageNo)
		End If
		' Paging runs only when gODBC is 0 or 1. Any other value leaves the window and the page
		' box untouched.
		If gODBC = 0 Or gODBC = 1 Then
			' Mode 1 moves the window forward by 500, for example start 500 and end 1000 become
			' 1000 and 1500. The end only moves when it is already positive, so an end of 0 stays
			' 0 while the start still advances.
			If intGoNextLastAM1 = 1 Then
				lngStartNumAM1 = lngStartNumAM1 + 500
				If lngEndNumAM1 > 0 Then
					lngEndNumAM1 = lngEndNumAM1 + 500
					' Whether or not the typed page is within totalPagesPanel0, the box ends up
					' showing g_nPGrpPageNo.
					If IsNumeric(_txtPageNumberAM_0.Text) Then
						If Val(_txtPageNumberAM_0.Text) <= totalPagesPanel0 Then
							_txtPageNumberAM_0.Text = CStr(g_nPGrpPageNo)
						Else
							_txtPageNumberAM_0.Text = CStr(g_nPGrpPageNo)
						End If
					End If
				End If
			ElseIf intGoNextLastAM1 = 2 Then
				If Records_CountAM1 > 0 Then
					' A partial last page starts after the last full page. With 1234 records,
					' remainder 234 gives start 1000 and end 1234. With exactly 1000 records the
					' remainder is 0, so the last full page gives start 500 and end 1000.
					lngModAM1 = Records_CountAM1 Mod 500
					If lngModAM1 > 0 Then
						lngStartNumAM1 = Records_CountAM1 - lngModAM1
						lngEndNumAM1 = Records_CountAM1
					Else
						lngStartNumAM1 = Records_CountAM1 - 500
						lngEndNumAM1 = Records_CountAM1
					End If
					' The remainder collapses to 1 so it counts one partial page. 1234 records
					' gives Fix(2.468) = 2 plus 1, so page 3. 1000 records gives 2 plus 0, so page
					' 2.
					If lngModAM1 > 0 Then
						lngModAM1 = 1
					End If
					lngPageNoAM1 = Fix(Records_CountAM1 / 500)
					_txtPageNumberAM_0.Text = CStr(lngPageNoAM1 + lngModAM1)
				End If
			ElseIf intGoNextLastAM1 = 3 Then
				' Mode 3 builds the window from the typed page: page 3 gives start 1000 and end
				' 1500. A page above totalPagesPanel0 is reset to 1, which gives 0 to 500. Zero or
				' non-numeric text makes Val return 0, and the window stays unchanged.
				If Val(_txtPageNumberAM_0.Text) > 0 Then
					If Val(_txtPageNumberAM_0.Text) <= totalPagesPanel0 Then
					Else
						_txtPageNumberAM_0.Text = CStr(1)
					End If
					' Text that Val reads as positive but CDbl cannot convert, such as "2x",
					' raises an error here and goes to Handler.
					lngStartNumAM1 = CDbl(_txtPageNumberAM_0.Text) * 500 - 500
					lngEndNumAM1 = lngStartNumAM1 + 500
				End If
			ElseIf intGoNextLastAM1 = 4 Then
				If lngStartNumAM1 = 0 Then
					_txtPageNumberAM_0.Text = CStr(1)
				Else
					' Mode 4 works back from the window start to the page number: a start of 1000
					' gives 1000 / 500 + 1 = 3.
					_txtPageNumberAM_0.Text = CStr((lngStartNumAM1 / 500) + 1)
				End If
			End If
		End If
ExitPoint:
		Exit Sub
Handler:
		' Every error is shown with its number and text under the caption testAM1. Resume
		' ExitPoint then clears the error and leaves the sub.
		Select Case Err.Number
			Case Else
				MsgBox(CStr(Err.Number) & vbCr & ErrorToString(), MsgBoxStyle.Information, "testAM1")
		End Select
		Resume ExitPoint
	End Sub

	''' <summary>
	''' Sets the four navigation buttons for the mode in intGoNextLastAM1. It reads the window, the
	''' page box and Records_CountAM1 as testAM1 left them.
	''' </summary>
	Public Sub testAm1Last()
		Dim nRet As Short
		On Error GoTo Handler
		'Check if the next values are within limits. If
		'not, disable the next and last buttons.
		If gODBC = 0 Or gODBC = 1 Then
			If intGoNextLastAM1 = 1 Then
				' Mode 1: once the window end reaches the record count, there is no further page.
				' With 1234 records and an end of 1500, Next and Last are disabled. First and
				' Previous keep their earlier state.
				If Records_CountAM1 <= lngEndNumAM1 Then
					_cmdNextAM_0.Enabled = False
					_cmdLastAM_0.Enabled = False
				Else
					_cmdLastAM_0.Enabled = True
					_cmdNextAM_0.Enabled = True
				End If
			ElseIf intGoNextLastAM1 = 2 Then
				' Mode 2 sets only First and Previous. They stay enabled unless all records fit in
				' a single window of 500.
				If Records_CountAM1 <= 500 Then
					_cmdFirstAM_0.Enabled = False
					_cmdPreviousAM_0.Enabled = False
				Else
					_cmdFirstAM_0.Enabled = True
					_cmdPreviousAM_0.Enabled = True
				End If
			ElseIf intGoNextLastAM1 = 3 Then
				' The page times 500 is compared with the record count. With 1234 records, page 3
				' gives 1500 and takes the last-page branch. Page 1 gives 500 and takes the
				' first-page branch. Page 2 enables all four buttons.
				If ((CDbl(_txtPageNumberAM_0.Text)) * 500) >= Records_CountAM1 Then
					_cmdNextAM_0.Enabled = False
					_cmdFirstAM_0.Enabled = True
					_cmdPreviousAM_0.Enabled = True
					_cmdLastAM_0.Enabled = False
				ElseIf ((CDbl(_txtPageNumberAM_0.Text)) * 500) <= 500 Then
					_cmdNextAM_0.Enabled = True
					_cmdFirstAM_0.Enabled = False
					_cmdPreviousAM_0.Enabled = False
					_cmdLastAM_0.Enabled = True
				ElseIf (CDbl(_txtPageNumberAM_0.Text) * 500) > 500 Then
					_cmdNextAM_0.Enabled = True
					_cmdFirstAM_0.Enabled = True
					_cmdPreviousAM_0.Enabled = True
					_cmdLastAM_0.Enabled = True
				End If
				' With 500 records or fewer there is only one page, so all four buttons are
				' disabled. This overrides whatever the branches above chose.
				If Records_CountAM1 <= 500 Then
					_cmdNextAM_0.Enabled = False
					_cmdFirstAM_0.Enabled = False
					_cmdPreviousAM_0.Enabled = False
					_cmdLastAM_0.Enabled = False
				End If
			ElseIf intGoNextLastAM1 = 4 Then
				' Mode 4 applies the mode 3 rules to the page text that testAM1 worked out from
				' the window start.
				If ((CDbl(_txtPageNumberAM_0.Text)) * 500) >= Records_CountAM1 Then
					_cmdNextAM_0.Enabled = False
					_cmdFirstAM_0.Enabled = True
					_cmdPreviousAM_0.Enabled = True
					_cmdLastAM_0.Enabled = False
				ElseIf ((CDbl(_txtPageNumberAM_0.Text)) * 500) <= 500 Then
					_cmdNextAM_0.Enabled = True
					_cmdFirstAM_0.Enabled = False
					_cmdPreviousAM_0.Enabled = False
					_cmdLastAM_0.Enabled = True
				ElseIf (CDbl(_txtPageNumberAM_0.Text) * 500) > 500 Then
					_cmdNextAM_0.Enabled = True
					_cmdFirstAM_0.Enabled = True
					_cmdPreviousAM_0.Enabled = True
					_cmdLastAM_0.Enabled = True
				End If
				If Records_CountAM1 <= 500 Then
					_cmdNextAM_0.Enabled = False
					_cmdFirstAM_0.Enabled = False
					_cmdPreviousAM_0.Enabled = False
					_cmdLastAM_0.Enabled = False
				End If
			End If
		End If
ExitPoint:
		Exit Sub
Handler:
		Select Case Err.Number
			Case Else
				' Same reporting as testAM1, under the caption testAm1Last, and the sub ends at
				' ExitPoint.
				MsgBox(CStr(Err.Number) & vbCr & ErrorToString(), MsgBoxStyle.Information, "testAm1Last")
		End Select
		Resume ExitPoint
	End Sub

	''' <summary>
	''' Returns from the detail grid to the status grid. It resets the view flags to status mode,
	''' restores the status-view controls, and rebuilds and rebinds the status data.
	''' </summary>
	Private Sub BtnBack_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BtnBack.Click
		Dim varStatus As Object
		Dim i_ctr As Short
		Dim p_nRet As Short
		On Error GoTo Handler
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
		' The detail page box is reset to 1, so the next detail view starts from its first page.
		txtPageNumberMDll.Text = "1"
		gmoreinfoflag = 0
		gstatusflag = 1
		tg_moreinfo.Visible = False
		vsElastic5.Visible = True
		BtnBack.Visible = False
		cmdactivitylog.Visible = False
		cmbsort.Visible = False
		Label5.Visible = False
		txtstatus.Visible = True
		txtgroup.Visible = False
		txtrcvr.Visible = False
		txtbegin.Visible = False
		Label3.Visible = False
		Label2.Visible = True
		Label4.Text = "Mass Download job name begins"
		ctlSingleList1.Visible = False
		vsElastic6.Visible = False
		moreinfo = 0
		statusflag = 1
		groupflag = 0
		chkAllRevisions.Visible = False
		txtstatusgrp.Visible = False
		vsElastic5.Visible = False
		vseback.Visible = True
		cmbBatchStatus1.SelectedIndex = varStatus
		' intstatus 0 marks the status view; btnmoreinfo_Click sets it to 1.
		intstatus = 0
		' update group status info in global variables
		updategroupstatus()
		' allocate status grid columns
		tg_status_setcol()
		' After this call, the data will be in the global variables.
		Displaystatusgrid(1)
		tg_status.Visible = True
		tg_status.Enabled = True
		tg_status.Refresh()
		If tg_status.Rows.Count > 0 Then
			tg_status.Focus()
		End If
		' The grid is bound to mDatatable_Status, which Displaystatusgrid filled. The record label
		' below reads the current row of this bound grid.
		tg_status.DataSource = mDatatable_Status
		If tg_status.Rows.Count > 0 Then
			' The position shown is 1-based: current index 0 in a grid of 25 rows reads "Record 1
			' of 25".
			lblRecordPosMDll.Text = I18N(115, "Record ") & CStr(tg_status.CurrentRow.Index + 1) & I18N(113, " of ") & tg_status.Rows.Count
		Else
			lblRecordPosMDll.Text = ""
		End If
		vseUnattended.Visible = True
		cmbBatchStatusMI.Visible = False
		vsElastic12.Visible = False
		If tg_status.Rows.Count > 0 Then
			' Delete needs rows and a non-blank, nonzero SUB_DELETE_SUBSCRIBER. Math.Abs is
			' converted to Boolean, so any nonzero value, negative included, enables the button.
			If Trim(CStr(SUB_DELETE_SUBSCRIBER)) <> "" Then
				If Math.Abs(SUB_DELETE_SUBSCRIBER) Then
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
		ToolTip1.SetToolTip(_cmdsrch_2, I18N("FrmMDL._cmdsrch_2.Tooltip", "Begins search using entered search criteria."))
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
ExitPoint:
		Exit Sub
Handler:
		Select Case Err.Number
			Case Else
				' Errors are reported under the caption BtnBack_exit, and the sub ends at
				' ExitPoint.
				MsgBox(CStr(Err.Number) & vbCr & ErrorToString(), MsgBoxStyle.Information, "BtnBack_exit")
		End Select
		Resume ExitPoint
	End Sub

    ''' <summary>
    ''' Opens the detail view for the selected status row. It copies that row's group name and ids
    ''' from mtstatus into globals, then loads the first window of 500 detail records.
    ''' </summary>
    Private Sub btnmoreinfo_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnmoreinfo.Click
        Dim intRows As Integer
        Dim lngRet As Integer
        Dim intSub As Integer
        Dim lngret1 As Integer
        Dim lngret2 As Integer
        Dim xctr As Integer
        Dim lngRow As Integer
        On Error GoTo Handler
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        intstatus = 1
        intCheckButtons = 2
        ' The grid's current row index is used directly as an index into mtstatus, so the grid
        ' rows and mtstatus must stay in the same order.
        If tg_status.Rows.Count > 0 Then
            intRowCount = CShort(tg_status.CurrentRow.Index())
            ' A current index of -1 is treated as the first row.
            If intRowCount = -1 Then
                intRowCount = 0
                gnStatusInfoRow = 0
            End If
            gnStatusInfoRow = CInt(intRowCount)
            strGroupName = mtstatus(intRowCount).groupname
            intgroupid = CInt(mtstatus(intRowCount).group_id)
            gunattid = CInt(mtstatus(intRowCount).Unattended_GroupID)
        End If
        ' Without any jobs it shows a message and leaves before any view flag or control changes.
        ' Only the row globals above may have been set.
        If mtGroup_Count <= 0 Then
            MsgBox(I18N(205, "There are no Mass Download Jobs. Add Mass Download Jobs and then proceed. "), MsgBoxStyle.Information, DOWNLOAD_CAPTION)
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            Exit Sub
        End If
        gstatusflag = 0
        gmoreinfoflag = 1

        ' The list is cleared before refilling, so repeated clicks add no duplicates. Each entry
        ' is paired with a numeric code through SetItemData at the index just added, Count - 1.
        cmbBatchStatusMI.Items.Clear()
        cmbBatchStatusMI.Items.Add("All Scheduled Jobs")
        SetItemData(cmbBatchStatusMI, cmbBatchStatusMI.Items.Count - 1, 12)
        cmbBatchStatusMI.Items.Add("Pending Jobs")
        SetItemData(cmbBatchStatusMI, cmbBatchStatusMI.Items.Count - 1, 15)
        cmbBatchStatusMI.Items.Add("Scheduled Jobs - Dial up")
        SetItemData(cmbBatchStatusMI, cmbBatchStatusMI.Items.Count - 1, 17)
        cmbBatchStatusMI.Items.Add("Scheduled Jobs - TCP/IP")
        SetItemData(cmbBatchStatusMI, cmbBatchStatusMI.Items.Count - 1, 18)
        cmbBatchStatusMI.Items.Add("Finished")
        SetItemData(cmbBatchStatusMI, cmbBatchStatusMI.Items.Count - 1, 3)
        cmbBatchStatusMI.Items.Add("Expired/Failed")
        SetItemData(cmbBatchStatusMI, cmbBatchStatusMI.Items.Count - 1, 4)
        cmbBatchStatusMI.SelectedIndex = 0

        txtstatusgrp.Visible = True
        txtstatusgrp.Text = I18N(281, "Mass Download Job Name : ") & strGroupName
            'UPGRADE_WARNING: Couldn't resolve default property of object cmdactivitylog.Tag. Click for more: 'ms-help://MS.VSCC.v80/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            If InStr(cmdactivitylog.Tag & "", "|" & I18N(263, "Select to view the activity log")) = 0 Then
                cmdactivitylog.Tag = cmdactivitylog.Tag & "|" & I18N(263, "Select to view the activity log")
            End If
            'UPGRADE_WARNING: Couldn't resolve default property of object BtnBack.Tag. Click for more: 'ms-help://MS.VSCC.v80/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            If InStr(BtnBack.Tag & "", "|" & I18N(264, "Back to group")) = 0 Then
                BtnBack.Tag = BtnBack.Tag & "|" & I18N(264, "Back to group")
            End If
            ' Detail mode sets moreinfo to 1 and clears groupflag and statusflag; BtnBack_Click
            ' reverses this.
            moreinfo = 1
            groupflag = 0
            statusflag = 0
            tg_moreinfo.Visible = True
            tg_moreinfo.Enabled = True
            ' The selected sort index, 0 to 8, goes to do_sql1 as the sort choice. Items 7 and 8
            ' take their labels from muser_field1 and muser_field2.
            cmbsort.Items.Clear()
            cmbsort.Items.Add("1 - Rcvr - Acct #")
            cmbsort.Items.Add("2 - Last Name")
            cmbsort.Items.Add("3 - Status")
            cmbsort.Items.Add("4 - Zip Code")
            cmbsort.Items.Add("5 - Business")
            cmbsort.Items.Add("6 - Panel Phone")
            cmbsort.Items.Add("7 - " & muser_field1)
            cmbsort.Items.Add("8 - " & muser_field2)
            cmbsort.Items.Add("9 - Retry Count")
            cmbsort.SelectedIndex = 0
            cmbsort.Visible = True
            Label5.Visible = True
            vsElastic5.Visible = False
            vseButtonsMDLL.Visible = True
            BtnBack.Visible = True
            Label2.Visible = False
            cmdactivitylog.Visible = True
            txtgroup.Visible = False
            txtrcvr.Visible = True
            txtbegin.Visible = True
            Label3.Visible = True
            'UPGRADE_WARNING: Couldn't resolve default property of object txtbegin.Tag. Click for more: 'ms-help://MS.VSCC.v80/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            txtbegin.Tag = "Acct # Begins with"
            'UPGRADE_WARNING: Couldn't resolve default property of object txtbegin.Tag. Click for more: 'ms-help://MS.VSCC.v80/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            txtbegin.Tag = txtbegin.Tag & "|" & I18N(141, "Enter the start of an Acct # to search for.") & "|"
            ctlSingleList1.Visible = True
            ctlSingleList1.panel_type_rev_id = 0
            chkAllRevisions.Visible = True
            txtrcvr.Text = ""
            txtbegin.Text = ""
            chkAllRevisions.CheckState = System.Windows.Forms.CheckState.Unchecked
            Label4.Text = "Acct # Begins with"
            ' The columns are set up and the first window of 0 to 500 is fixed before do_sql1
            ' runs. do_sql1 gets the sort index, the receiver and account filters,
            ' panel_type_rev_id and the all-revisions state. Its result is then bound from
            ' mDatatable_MoreInfo.
            tg_moreinfo_setcol()
            lngStartNumMI = 0
            lngEndNumMI = 500
            do_sql1(cmbsort.SelectedIndex, (txtrcvr.Text), (txtbegin.Text), ctlSingleList1.panel_type_rev_id, chkAllRevisions.CheckState, 0)
            vsElastic6.Visible = True
            vsElastic6.BringToFront()
            tg_moreinfo.DataSource = mDatatable_MoreInfo
            If tg_moreinfo.Rows.Count > 0 Then
                If Trim(CStr(SUB_DELETE_SUBSCRIBER)) <> "" Then
                    ' The same permission rule as the status view: any nonzero
                    ' SUB_DELETE_SUBSCRIBER enables delete when rows exist.
                    If Math.Abs(SUB_DELETE_SUBSCRIBER) Then
                        btnmoreinfo_del.Enabled = True
                    Else
                        btnmoreinfo_del.Enabled = False
                    End If
                Else
                    btnmoreinfo_del.Enabled = False
                End If
            Else
                btnmoreinfo_del.Enabled = False
            End If
            tg_status.Visible = False
            txtstatus.Visible = False
            vsElastic6.Visible = True
            vseback.Visible = False
            Frmcustomer.optView_0.Visible = False
            Frmcustomer.optView_1.Visible = False
            vseUnattended.Visible = False
            ' When the status combo sits at index 4, the detail status filter and its panel are
            ' hidden.
            If cmbBatchStatus1.SelectedIndex = 4 Then
                cmbBatchStatusMI.Visible = False
                vsElastic12.Visible = False
            Else
                cmbBatchStatusMI.Visible = True
                vsElastic12.Visible = True
            End If

            Frmcustomer.optView_2.Visible = False
            If tg_moreinfo.Rows.Count > 0 Then
                lblRecordPosMDll.Text = I18N(115, "Record ") & CStr(tg_moreinfo.CurrentRow.Index + 1) & " of " & tg_moreinfo.Rows.Count
            Else
                lblRecordPosMDll.Text = ""
            End If
            ToolTip1.SetToolTip(_cmdsrch_2, I18N("FrmMDL._cmdsrch_2Acct#.Tooltip", "Begins search using Receiver group and Acct # criteria."))
            ToolTip1.SetToolTip(txtbegin, I18N("FrmMDL.txtbegin Acct#.Tooltip", "Enter the start of an Acct # to search for."))
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
ExitPoint:
            Exit Sub
Handler:

            ' Error 5 resumes at the next statement, so a failing step is skipped and the rest of
            ' the view switch goes on. Any other error is shown, and the handler exits.
            Select Case Err.Number
                Case 5
                    Resume Next
                Case Else
                    MsgBox(CStr(Err.Number) & vbCr & ErrorToString(), MsgBoxStyle.Information, "btnmoreinfo")
            End Select
            Resume ExitPoint
    End Sub

	''' <summary>
	''' Deletes the selected detail record after a prompt. frmstatusdelete sets gbDelAllRec, and
	''' only when it is True is the current window reloaded from the database.
	''' </summary>
	Private Sub btnmoreinfo_del_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnmoreinfo_del.Click
		Dim z As Short
		Dim lngRet As Integer
		Dim lngPage As Short
		On Error GoTo Handler
		If tg_moreinfo.Rows.Count > 0 Then
			' The row index used here is the current row of tg_moreinfo.
			If intRowCount = -1 Then
				gnMoreInfoRow = 0
			End If
			gnMoreInfoRow = tg_moreinfo.CurrentRow.Index
			' gSubscriberPanel1 is indexed by the grid row. A State of 2 blocks deletion.
			If gSubscriberPanel1(gnMoreInfoRow).State = 2 Then
				MsgBox(I18N(284, "Job is in Processing state and cannot be deleted."), MsgBoxStyle.Information, DOWNLOAD_CAPTION)
				Exit Sub
			End If
			'---ask if delete only dwload schedule or the entire record of subscriber
			'---but do not delete data from ptdbserver
			gbDelAllRec = False
			frmstatusdelete.ShowDialog()
			If gbDelAllRec = True Then
				If Not txtPageNumberMDll.Text = "" Then
					' Deleting steps the page back by one. Text "3" gives lngPage 2, a window of
					' 500 to 1000, and shows "2". Text "2" or "1" resets to the first window, 0
					' to 500. Non-numeric text makes CShort raise an error, so nothing is
					' reloaded.
					lngPage = CShort(CShort(txtPageNumberMDll.Text) - 1)
					If lngPage < 1 Then
						lngPage = 0
						' On the first page, an m_lPage of 1 blanks the page box; any other value
						' shows "1".
						If m_lPage = 1 Then
							txtPageNumberMDll.Text = ""
						Else
							txtPageNumberMDll.Text = "1"
							btnmoreinfo_del.Enabled = True
						End If
						lngStartNumMI = lngPage * 500
						lngEndNumMI = lngStartNumMI + 500
					Else
						If lngPage = 1 Then
							lngStartNumMI = 0
							lngEndNumMI = 500
							txtPageNumberMDll.Text = CStr(1)
							btnmoreinfo_del.Enabled = True
						Else
							lngStartNumMI = (lngPage - 1) * 500
							lngEndNumMI = lngStartNumMI + 500
							txtPageNumberMDll.Text = CStr(lngPage)
							btnmoreinfo_del.Enabled = True
						End If
					End If
				Else
					' A blank page box reloads the first window, 0 to 500.
					lngStartNumMI = 0
					lngEndNumMI = 500
					btnmoreinfo_del.Enabled = True
				End If
				' The reload uses the same filters and sort that btnmoreinfo_Click passed to
				' do_sql1.
				do_sql1(cmbsort.SelectedIndex, (txtrcvr.Text), (txtbegin.Text), ctlSingleList1.panel_type_rev_id, chkAllRevisions.CheckState, 0)
				' Inside this branch the flag is still True, so after a reload both buttons end up
				' disabled, whatever was set above.
				If gbDelAllRec = True Then
					btnmoreinfo_del.Enabled = False
					cmdactivitylog.Enabled = False
				End If
			End If
			gbDelAllRec = False
			tg_moreinfo.DataSource = mDatatable_MoreInfo
			' When the rebound grid has no rows, delete and activity log are disabled.
			If Not tg_moreinfo Is Nothing Then
				If tg_moreinfo.RowCount = 0 Then
					btnmoreinfo_del.Enabled = False
					cmdactivitylog.Enabled = False
				End If
			Else
				btnmoreinfo_del.Enabled = False
				cmdactivitylog.Enabled = False
			End If
		End If
ExitPoint:
		Exit Sub
Handler:
		Select Case Err.Number
			Case 5
				' Error 5 resumes at the next statement. Other errors are shown, and the handler
				' exits.
				Resume Next
			Case Else
				MsgBox(CStr(Err.Number) & vbCr & ErrorToString(), MsgBoxStyle.Information, "btnmoreinfo_del_click")
		End Select
		Resume ExitPoint
	End Sub

	Private Sub btnstatus_back_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
		Dim xctr As Integer
	End Sub

	Private Sub chkAllAcc_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkAllAcc.CheckStateChanged
		Dim retval As Boolean
		' Events fired while the form is initializing are ignored.
		If IsInitializing = True Then Exit Sub
		retval = CBool(chkAllAcc.CheckState)
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
		' Any change of the check state reruns the search with index 0.
		cmdsearch_Click(0)
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
	End Sub

	Private Sub cmbBatchStatus_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbBatchStatus.SelectedIndexChanged
		Dim show_calendar As Short
		Dim return_value As Object
		If IsInitializing = True Then Exit Sub
		' A negative item code disables both date pickers. Otherwise -1 converts to True and
		' enables them.
		If GetItemData(cmbBatchStatus, cmbBatchStatus.SelectedIndex) < 0 Then
			show_calendar = 0
		Else
			show_calendar = -1
		End If
		_CSDate_0.Enabled = show_calendar
		_CSDate_1.Enabled = show_calendar
		' The pickers are hidden by comparing the item text, which is separate from the Enabled
		' state set above.
		If cmbBatchStatus.Text = "To be Scheduled" Then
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
		vseUnattended.Refresh()
		return_value = cmbBatchStatus.SelectedIndex
	End Sub

	''' <summary>
	''' This handler applies the cmbBatchStatus logic to the same shared pickers, so whichever combo
	''' changed last sets their state.
	''' </summary>
	Private Sub cmbBatchStatus1_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbBatchStatus1.SelectedIndexChanged
		Dim show_calendar As Short
		Dim return_value As Object
		If IsInitializing = True Then Exit Sub
		If GetItemData(cmbBatchStatus1, cmbBatchStatus1.SelectedIndex) < 0 Then
			show_calendar = 0
		Else
			show_calendar = -1
		End If
		_CSDate_0.Enabled = show_calendar
		_CSDate_1.Enabled = show_calendar
		If cmbBatchStatus1.Text = "To be Scheduled" Then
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
		vseUnattended.Refresh()
		return_value = cmbBatchStatus1.SelectedIndex
	End Sub
End Class
