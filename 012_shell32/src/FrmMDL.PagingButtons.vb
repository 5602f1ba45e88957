Option Strict Off
Option Explicit On
Imports PanelsListBox
Partial Friend Class FrmMDL
	Inherits System.Windows.Forms.Form
	
    ''' <summary>
    ''' Index 0 works on tg_panel_0 with g_nPGrpPageNo and any other value on tg_panel_1 with
    ''' g_nPGrpPageNo1. Nothing happens when that grid's panel count is 0.
    ''' </summary>
    Private Sub cmdGoAM_Click(ByVal Index As Short)
        'Allows you to go the last panel or to first panel
        On Error GoTo ERROR_HANDLER

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        Dim current_row As Integer
        If Index = 0 Then
            If mtpanel_count > 0 Then
                intGoNextLastAM1 = 3 'used to identify which button was selected go to last panel or first panel. This is used in the disply functions
                intCheckAssign = 0 'reset the number of panels checked so that next time screen is displayed, nothing is checked
                intCheckRemove = 0 'reset the number of panels checked for being removed so that next time screen is displayed, nothing is checked
                If Val(_txtPageNumberAM_0.Text) <= lngTotalPagesAM1 AndAlso Val(_txtPageNumberAM_0.Text) > 0 Then 'check if pages > total number of pages
                    g_nPGrpPageNo = Val(_txtPageNumberAM_0.Text) 'assign g_nPGrpPageNo so that the go button will display the page user selected
                Else
                    g_nPGrpPageNo = 1 'if no number is selected, just display first set of 500 panels
                End If
                DisplayPanelGrid() 'go to display group panel screen
                If mtpanel_count > 0 Then
                    ' Checked again after the display call so the array is sized from the count
                    ' the display leaves. ReDim without Preserve drops every mark. With a zero
                    ' count the old array is kept.
                    ReDim mmarkedRemove(mtpanel_count - 1) 'used to keep track of panels that have been checked and are going to be removed
                End If
                tg_panel_0.Enabled = True
                tg_panel_0.Focus()
                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            End If
        Else
            If mtpanel_count1 > 0 Then
                intGoNextLastAM2 = 3 'used to identify which button was selected go to last panel or first panel. This is used in the disply functions
                intCheckAssign = 0
                intCheckRemove = 0
                If Val(_txtPageNumberAM_1.Text) <= totalPagesPanel1 AndAlso Val(_txtPageNumberAM_1.Text) > 0 Then
                    g_nPGrpPageNo1 = Val(_txtPageNumberAM_1.Text) 'assign g_nPGrpPageNo so that the go button will display the page user selected
                Else
                    g_nPGrpPageNo1 = 1 'if no number is selected, just display first set of 500 panels
                End If
                DisplayPanelGrid1() 'go to display available panel screen
                If mtpanel_count1 > 0 Then
                    ReDim mmarkedAssign(mtpanel_count1 - 1) 'used to keep track of panels that have been checked that user wants to move into group
                End If
                tg_panel_1.Enabled = True
                If tg_panel_1.Rows.Count > 0 Then
                    ' These three steps leave only the first cell of the current row selected, not
                    ' the whole row. If CurrentRow is Nothing, the error handler takes over.
                    current_row = tg_panel_1.CurrentRow.Index
                    tg_panel_1.CurrentRow.Selected = True
                    tg_panel_1.CurrentRow.Selected = False
                    tg_panel_1.Rows(current_row).Cells(0).Selected = True
                End If

                tg_panel_1.Focus()
            End If
        End If
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
EXIT_SUB:
        Exit Sub
' On an error the cursor reset above is skipped. Resume clears the error and leaves through
' EXIT_SUB, and nothing is retried.
ERROR_HANDLER:
        Select Case Err.Number
            Case Else
                MsgBox(Err.Number & vbCr & ErrorToString(), MsgBoxStyle.Information, "cmdGoAM")
        End Select
        Resume EXIT_SUB
    End Sub
    ''' <summary>
    ''' intstatus 2 is the group grid, 1 the more info grid and 0 the status grid. Any other value
    ''' does nothing but reset the cursor.
    ''' </summary>
    Private Sub cmdGoMDll_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdGoMDll.Click
        'Allows you to go the last panel or to first panel
        On Error GoTo ERROR_HANDLER

        ' Refreshed from lngPageNoAM1 on every Go click so the bound check below uses the current
        ' page count.
        totalPagesPanel0 = lngPageNoAM1
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        If intstatus = 2 Then
            ' 3 marks a jump to the typed page. Unlike Last and Next, this handler never sets the
            ' flag back to 0, so it stays 3 until another button changes it.
            intGoNextLastGp = 3
            If Val(txtPageNumberMDll.Text) <= totalPagesPanel0 AndAlso Val(txtPageNumberMDll.Text) > 0 Then
                ' g_nPGrpPageNo is the same field the tg_panel_0 buttons move, so a jump here
                ' moves that grid's page as well.
                g_nPGrpPageNo = Val(txtPageNumberMDll.Text)
            Else
                g_nPGrpPageNo = 1
            End If

            displaygroupgrid()
            Frmcustomer.tg_group.Enabled = True
        ElseIf intstatus = 1 Then 'moreinfo tab
            intGoNextLastMI = 3
            do_sql1(cmbsort.SelectedIndex, txtrcvr.Text, txtbegin.Text, ctlSingleList1.panel_type_rev_id, chkAllRevisions.CheckState, 0) 'used to extract sql data needed to create more info grid
            tg_moreinfo.Enabled = True
            tg_moreinfo.Focus()
        ElseIf intstatus = 0 Then
            intGoNextLastSt = 3
            Displaystatusgrid(1)
            tg_status.Enabled = True
            tg_status.Focus()
        End If
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
EXIT_SUB:
        Exit Sub
ERROR_HANDLER:
        Select Case Err.Number
            Case Else
                MsgBox(Err.Number & vbCr & ErrorToString(), MsgBoxStyle.Information, "cmdGoMDll_Click")
        End Select
        Resume EXIT_SUB
    End Sub
    Private Sub cmdLastAM_Click(ByVal index As Short)
        'Allows you to go the last panel
        On Error GoTo ERROR_HANDLER

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        If index = 0 Then
            intGoNextLastAM1 = 2 '0 = scroll up one page at a time, 1 = scroll down once page at a time, 2 = scroll to last panel, 3 - scroll to first panel
            ' lngPageNoAM1 is the upper page bound the Next button uses for this grid. Next and
            ' Last are disabled because nothing lies beyond it.
            g_nPGrpPageNo = lngPageNoAM1
            DisplayPanelGrid()
            _cmdNextAM_0.Enabled = False
            _cmdLastAM_0.Enabled = False
            If mtpanel_count > 0 Then
                ReDim mmarkedRemove(mtpanel_count - 1)
            End If
        Else
            intGoNextLastAM2 = 2
            g_nPGrpPageNo1 = totalPagesPanel1
            DisplayPanelGrid1()
            _cmdNextAM_1.Enabled = False
            _cmdLastAM_1.Enabled = False
            If mtpanel_count1 > 0 Then
                ReDim mmarkedAssign(mtpanel_count1 - 1)
            End If
        End If
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
EXIT_SUB:
        Exit Sub
ERROR_HANDLER:
        Select Case Err.Number
            Case Else
                MsgBox(Err.Number & vbCr & ErrorToString(), MsgBoxStyle.Information, "cmdLastAM")
        End Select
        Resume EXIT_SUB
    End Sub
	Private Sub cmdLastMDll_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdLastMDll.Click
		'Allows you to go the last panel
		On Error GoTo ERROR_HANDLER
		If intstatus = 2 Then
			g_nPGrpPageNo = lngPageNoAM1 
			intGoNextLastGp = 2 '0 = scroll up one page at a time, 1 = scroll down once page at a time, 2 = scroll to last panel, 3 - scroll to first panel
			displaygroupgrid()
			' Set back to 0 once displaygroupgrid has run, so the flag does not stay at 2 for
			' later displays.
			intGoNextLastGp = 0
		ElseIf intstatus = 1 Then 'moreinfo
			intGoNextLastMI = 2
			do_sql1(cmbsort.SelectedIndex, txtrcvr.Text, txtbegin.Text, ctlSingleList1.panel_type_rev_id, chkAllRevisions.CheckState , 0) 'used to extract sql data needed to create more info grid
			intGoNextLastMI = 0
		ElseIf intstatus = 0 Then
			intGoNextLastSt = 2
			Displaystatusgrid(1)
			intGoNextLastSt = 0
		End If
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
EXIT_SUB:
		Exit Sub
ERROR_HANDLER: 
		Select Case Err.Number
			Case Else
				MsgBox(Err.Number & vbCr &  ErrorToString(),MsgBoxStyle.Information, "cmdLastMDll_Click")
		End Select
		Resume EXIT_SUB
	End Sub
	Private Sub cmdNextAM_Click(ByVal Index As Short)
		'Allows you to go to next page
		On Error GoTo ERROR_HANDLER
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
		If Index = 0 Then
			intGoNextLastAM1 = 1 '0 = scroll up one page at a time, 1 = scroll down once page at a time, 2 = scroll to last panel, 3 - scroll to first panel
			' Clamped so Next on the last page redisplays the same page instead of running past
			' lngPageNoAM1.
			If g_nPGrpPageNo < lngPageNoAM1 Then
				g_nPGrpPageNo = g_nPGrpPageNo + 1
			End If
			DisplayPanelGrid()
			tg_panel_0.Focus()
			' Previous and First are enabled on every forward move, even when the page did not
			' change.
			_cmdPreviousAM_0.Enabled = True
			_cmdFirstAM_0.Enabled = True
			intGoNextLastAM1 = 0
			If mtpanel_count > 0 Then
				ReDim mmarkedRemove(mtpanel_count - 1)
			End If
		Else
			intGoNextLastAM2 = 1
			If g_nPGrpPageNo1 < totalPagesPanel1 Then
				g_nPGrpPageNo1 = g_nPGrpPageNo1 + 1
			End If
			DisplayPanelGrid1()
			tg_panel_1.Focus()
			_cmdPreviousAM_1.Enabled = True
			_cmdFirstAM_1.Enabled = True
			intGoNextLastAM2 = 0
			If mtpanel_count1 > 0 Then
				ReDim mmarkedAssign(mtpanel_count1 - 1)
			End If
		End If
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
EXIT_SUB:
		Exit Sub
ERROR_HANDLER: 
		Select Case Err.Number
			Case Else
				MsgBox(Err.Number & vbCr &  ErrorToString(),MsgBoxStyle.Information, "cmdNextAM_Click")
		End Select
		Resume EXIT_SUB
	End Sub
	Private Sub cmdNextMDll_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdNextMDll.Click
		'Allows you to go to next page
		On Error GoTo ERROR_HANDLER
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
		If intstatus = 2 Then
			intGoNextLastGp = 1 '0 = scroll up one page at a time, 1 = scroll down once page at a time, 2 = scroll to last panel, 3 - scroll to first panel
			If g_nPGrpPageNo < lngPageNoAM1 Then
				g_nPGrpPageNo = g_nPGrpPageNo + 1
			End If
			displaygroupgrid()
			' DoEvents lets queued clicks and repaints run here while intGoNextLastGp is still 1.
			' The flag is cleared only after they finish.
			System.Windows.Forms.Application.DoEvents()
			intGoNextLastGp = 0
		ElseIf intstatus = 1 Then
			intGoNextLastMI = 1
			do_sql1(cmbsort.SelectedIndex, txtrcvr.Text, txtbegin.Text, ctlSingleList1.panel_type_rev_id, chkAllRevisions.CheckState, 0) 'used to extract sql data needed to create more info grid
			intGoNextLastMI = 0
		ElseIf intstatus = 0 Then
			intGoNextLastSt = 1
			Displaystatusgrid(1)
			tg_status.Focus()
			intGoNextLastSt = 0
		End If
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
EXIT_SUB:
		Exit Sub
ERROR_HANDLER: 
		Select Case Err.Number
			Case Else
				MsgBox(Err.Number & vbCr &  ErrorToString(),MsgBoxStyle.Information, "cmdNextMDll_Click")
		End Select
		Resume EXIT_SUB
	End Sub
	Private Sub cmdPreviousAM_Click(ByVal index As Short)
		'Allows you to go back by one page
		On Error GoTo ERROR_HANDLER
		
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
		
		If index = 0 Then
			intGoNextLastAM1 = 0
			' A page above the count is first pulled back to the count, then stepped down, never
			' below 1. For example, page 7 with 5 pages gives 5, then 4.
			If g_nPGrpPageNo > lngPageNoAM1 Then
				g_nPGrpPageNo = lngPageNoAM1
			End If
			If g_nPGrpPageNo > 1 Then
				g_nPGrpPageNo = g_nPGrpPageNo - 1
			End If
			If _txtPageNumberAM_0.Text = "" Then
				_txtPageNumberAM_0.Text = CStr(g_nPGrpPageNo)
			End If
			' After the fill above, the box is never empty, so this block always runs.
			If _txtPageNumberAM_0.Text <> "" Then
				If Val(_txtPageNumberAM_0.Text) <= lngPageNoAM1 Then
					' Both branches write the same value, so the box always ends up showing the
					' page just computed.
					_txtPageNumberAM_0.Text = CStr(g_nPGrpPageNo)
				Else
					_txtPageNumberAM_0.Text = CStr(g_nPGrpPageNo)
				End If
				DisplayPanelGrid()
				If mtpanel_count > 0 Then
					ReDim mmarkedRemove(mtpanel_count - 1)
				End If
					
				' Page 1 disables Previous and First; any other page enables them again.
				If CDbl(_txtPageNumberAM_0.Text) = 1 Then
					_cmdPreviousAM_0.Enabled = False
					_cmdFirstAM_0.Enabled = False
				Else
					_cmdPreviousAM_0.Enabled = True
					_cmdFirstAM_0.Enabled = True
				End If
					
			End If
		Else
			intGoNextLastAM2 = 0
			If g_nPGrpPageNo1 > totalPagesPanel1 Then
				g_nPGrpPageNo1 = totalPagesPanel1
			End If
			If g_nPGrpPageNo1 > 1 Then
				g_nPGrpPageNo1 = g_nPGrpPageNo1 - 1
			End If
			If _txtPageNumberAM_1.Text = "" Then
				_txtPageNumberAM_1.Text = CStr(g_nPGrpPageNo1)
			End If
			If _txtPageNumberAM_1.Text <> "" Then
				If Val(_txtPageNumberAM_1.Text) <= totalPagesPanel1 Then
					_txtPageNumberAM_1.Text = CStr(g_nPGrpPageNo1)
				Else
					_txtPageNumberAM_1.Text = CStr(g_nPGrpPageNo1)
				End If
				DisplayPanelGrid1()
				If mtpanel_count1 > 0 Then
					ReDim mmarkedAssign(mtpanel_count1 - 1)
				End If
				If CDbl(_txtPageNumberAM_1.Text) = 1 Then
					_cmdPreviousAM_1.Enabled = False
					_cmdFirstAM_1.Enabled = False
				Else
					_cmdPreviousAM_1.Enabled = True
					_cmdFirstAM_1.Enabled = True
				End If
			End If
		End If
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
EXIT_SUB:
		Exit Sub
ERROR_HANDLER: 
		Select Case Err.Number
			Case Else
				MsgBox(Err.Number & vbCr &  ErrorToString(),MsgBoxStyle.Information, "cmdPreviousAM")
		End Select
		Resume EXIT_SUB
	End Sub
	Private Sub cmdPreviousMDll_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdPreviousMDll.Click
		'Allows you to go back by one page
		On Error GoTo ERROR_HANDLER
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
		
		If intstatus = 2 Then
			intGoNextLastGp = 0
			' The start is a row offset stepped by 500, one page of rows. For example, a start of
			' 1000 gives an end of 1000 and a new start of 500. On the first page the start is 0,
			' so nothing is redisplayed and only the button states below change.
			lngEndNumGp = lngStartNumGp
			If g_nPGrpPageNo > 1 Then
				g_nPGrpPageNo = g_nPGrpPageNo - 1
			End If
			If lngEndNumGp > 0 Then
                lngStartNumGp = lngStartNumGp - 500
				If txtPageNumberMDll.Text <> "" Then 'Assigns txtActualPageNo if command button has been pressed
					' Val of non-numeric text is 0, which falls into the reset-to-1 branch.
					If Val(txtPageNumberMDll.Text) > lngTotalPagesMI Or Val(txtPageNumberMDll.Text) <= 0 Then
						txtPageNumberMDll.Text = CStr(1)
					Else
						' Text such as "3a" passes the Val check as 3, but CShort rejects it and
						' the error handler runs.
						txtPageNumberMDll.Text = CStr(CShort(txtPageNumberMDll.Text) - 1)
					End If
					displaygroupgrid()
				End If
			End If
		ElseIf intstatus = 1 Then 'moreinfo tab
			intGoNextLastMI = 0
			lngEndNumMI = lngStartNumMI
			If lngEndNumMI > 0 Then
                lngStartNumMI = lngStartNumMI - 500
				If txtPageNumberMDll.Text <> "" Then 'Assigns txtActualPageNo if command button has been pressed
					If Val(txtPageNumberMDll.Text) > lngTotalPagesMI Or Val(txtPageNumberMDll.Text) <= 0 Then
						txtPageNumberMDll.Text = CStr(1)
					Else
						txtPageNumberMDll.Text = CStr(CShort(txtPageNumberMDll.Text) - 1)
					End If
					do_sql1(cmbsort.SelectedIndex, txtrcvr.Text, txtbegin.Text, ctlSingleList1.panel_type_rev_id, chkAllRevisions.CheckState , 0) 'used to extract sql data needed to create more info grid
				End If
			End If
		ElseIf intstatus = 0 Then
			intGoNextLastSt = 0
			lngEndNumSt = lngStartNumSt
			If lngEndNumSt > 0 Then
                lngStartNumSt = lngStartNumSt - 500
				If txtPageNumberMDll.Text <> "" Then 'Assigns txtActualPageNo if command button has been pressed
					If Val(txtPageNumberMDll.Text) > lngTotalPagesMI Or Val(txtPageNumberMDll.Text) <= 0 Then
						txtPageNumberMDll.Text = CStr(1)
					Else
						txtPageNumberMDll.Text = CStr(CShort(txtPageNumberMDll.Text) - 1)
					End If
					Displaystatusgrid(1)
				End If
			End If
		End If
		
		' CDbl needs numeric text. An empty box raises here and ends in the error message box.
		If CDbl(txtPageNumberMDll.Text) = 1 Then
			cmdPreviousMDll.Enabled = False
			cmdFirstMDll.Enabled = False
		Else
			cmdPreviousMDll.Enabled = True
			cmdFirstMDll.Enabled = True
		End If
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
EXIT_SUB:
		Exit Sub
ERROR_HANDLER: 
		Select Case Err.Number
			Case Else
				MsgBox(Err.Number & vbCr & ErrorToString() ,MsgBoxStyle.Information, "cmdPreviousMDll_Click")
		End Select
		Resume EXIT_SUB
	End Sub
    Private Sub cmdRefresh_Click(ByRef Index As Short)
        On Error GoTo ERROR_HANDLER
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        ' displayschedule runs before the grid is enabled and rebound, so the rebind picks up
        ' whatever mDatatable_Schedule holds after it.
        displayschedule()
        tg_schedule.Enabled = True
        If mtPanel_Count2 > 0 Then
            tg_schedule.Focus()
        End If
        tg_schedule.Refresh()
        tg_schedule.DataSource = mDatatable_Schedule
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
EXIT_SUB:
        Exit Sub
ERROR_HANDLER:
        Select Case Err.Number
            Case Else
                MsgBox(Err.Number & vbCr & ErrorToString(), MsgBoxStyle.Information, "cmdRefresh_Click")
        End Select
        Resume EXIT_SUB
    End Sub
    Private Sub cmdRefresh1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRefresh1.Click
        On Error GoTo ERROR_HANDLER
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        displayschedule()
        tg_schedule.Enabled = True
        If mtPanel_Count2 > 0 Then
            tg_schedule.Focus()
        End If
        tg_schedule.Refresh()
        tg_schedule.DataSource = mDatatable_Schedule
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
EXIT_SUB:
        Exit Sub
ERROR_HANDLER:
        Select Case Err.Number
            Case Else
                MsgBox(Err.Number & vbCr & ErrorToString(), MsgBoxStyle.Information, "cmdRefresh1_Click")
        End Select
        Resume EXIT_SUB
    End Sub
End Class
