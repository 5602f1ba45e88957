' Drives two panel grids on the form, tg_panel_0 and tg_panel_1. It builds the tables bound to
' them, marks the rows the user selects in per-grid marker arrays, keeps the "Record x of y"
' labels current, reshapes the search inputs when a grid is sorted, and routes indexed button
' clicks to shared handlers. The selection handlers reallocate both marker arrays on every event,
' so after an event only the raising grid's array holds marks. SetUpGridFortg_Panel adds computed
' columns through FillPanelDetails before binding, and FillPanelDetails calls
' GetlastCommunicationDate once per row. AddDataToDataSet and GetStatus build a per-panel count
' table and map status codes to text.
Option Strict Off
Option Explicit On
Imports GUI_Compass_Station_Common
Imports CompassUtil.CompassUtil
Imports CompassUIs.CompassUIs
Imports CM3000UtilityComponents.CompassToolUtilBase
Imports CM3000UtilityComponents.CompassToolUtil
Imports Vsdiag
Partial Friend Class FrmMDL
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
#End Region
#Region "Member Declaration"
#End Region
#Region "Constant Declaration"
#End Region
#Region "Native API Declaration"
#End Region
#Region "Event Overrides"
	'*****************************************************************************************************************************************************
	' PROCEDURE:        tg_panel_CurrentCellChanged
	' Inputs  :         sender - control calling the event procedure
	'                   e -  data that is passed to this procedure
	' Outputs :         none
	' Processing:       This sub procedure resets the taggrid based on the user's present index of the tag grid under session grid.
	'*****************************************************************************************************************************************************
	Private Sub tg_panel_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs)
		Dim nRowIndex, nCount1, nSelFromRight As Short
		Dim i As Object
		Dim tgsender As New System.Windows.Forms.DataGridView : tgsender = sender
		' Both grids' selection counts are read whichever grid raised the event; only the sender's
		' own markers are refilled below.
		nCount1 = Me.tg_panel_0.SelectedRows.Count
		nSelFromRight = Me.tg_panel_1.SelectedRows.Count
		' ReDim without Preserve zeroes each array, so markers come from the current selection
		' rather than piling up. When a count is zero the old array is left as it was.
		If mtpanel_count > 0 Then ReDim mmarkedRemove(mtpanel_count - 1)
		If mtpanel_count1 > 0 Then ReDim mmarkedAssign(mtpanel_count1 - 1)
		If nSelFromRight > 0 And Me.tg_panel_1.SelectedRows.Count > 0 Then
			For i = 0 To nSelFromRight - 1
				If i < Me.tg_panel_1.SelectedRows.Count Then
					nRowIndex = Me.tg_panel_1.SelectedRows.Item(i).Index
					' The other grid's array stays all zero because it was just reallocated, so
					' the two marker sets never both hold marks after one event.
					If tgsender.Name = "tg_panel_1" And mtpanel_count1 > 0 Then
						' Xor -1 flips every bit, so the freshly cleared 0 becomes -1 (True). mma
						' is not cleared in this method, so its marks persist across selection
						' changes.
						mmarkedAssign(nRowIndex) = (mmarkedAssign(nRowIndex)) Xor (-1)
						mma(nRowIndex) = -1 '2364 changes modify & Remove
					End If
				End If
			Next
		End If
		If nCount1 > 0 And Me.tg_panel_0.SelectedRows.Count > 0 Then
			For i = 0 To nCount1 - 1
				If i < Me.tg_panel_0.SelectedRows.Count Then
					nRowIndex = Me.tg_panel_0.SelectedRows.Item(i).Index
					If tgsender.Name = "tg_panel_0" And mtpanel_count > 0 Then
						mmarkedRemove(nRowIndex) = (mmarkedRemove(nRowIndex)) Xor (-1)
						mmr(nRowIndex) = -1 '2364
					End If
				End If
			Next
		End If
		If Me.tg_panel_0.Rows.Count > 0 And Me.tg_panel_0.SelectedRows.Count > 0 Then
			' The position is 1-based: a current row index of 4 in a 20-row grid gives "Record 5
			' of 20".
			_lblrecordposassign_0.Text = CStr(I18N(115, "Record ")) & CStr(Me.tg_panel_0.CurrentRow.Index + 1) & CStr(I18N(113, " of ")) & CStr(Me.tg_panel_0.Rows.Count)
		Else
			' The label is blanked when the grid is empty or has no selected row.
			_lblrecordposassign_0.Text = ""
		End If

		If Me.tg_panel_1.Rows.Count > 0 And Me.tg_panel_1.SelectedRows.Count > 0 Then
			_lblrecordposassign_1.Text = CStr(I18N(115, "Record ")) & CStr(Me.tg_panel_1.CurrentRow.Index + 1) & CStr(I18N(113, " of ")) & CStr(Me.tg_panel_1.Rows.Count)
		Else
			_lblrecordposassign_1.Text = ""
		End If
	End Sub
	''' <summary>
	''' Each indexed button passes its index to one shared handler, so the per-button logic lives
	''' there.
	''' </summary>
	Private Sub _Cmdassign_0_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _Cmdassign_0.Click
		Cmdassign_Click(0)
	End Sub
	Private Sub _Cmdassign_2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _Cmdassign_2.Click
		Cmdassign_Click(2)
	End Sub
	Private Sub _Cmdassign_1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _Cmdassign_1.Click
		Cmdassign_Click(1)
	End Sub
	Private Sub _cmdFirstAM_0_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _cmdFirstAM_0.Click
		cmdFirstAM_Click(0)
	End Sub
	Private Sub _cmdFirstAM_1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _cmdFirstAM_1.Click
		cmdFirstAM_Click(1)
	End Sub
	Private Sub _cmdPreviousAM_0_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _cmdPreviousAM_0.Click
		cmdPreviousAM_Click(0)
	End Sub
	Private Sub _cmdNextAM_0_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _cmdNextAM_0.Click
		cmdNextAM_Click(0)
	End Sub
	Private Sub _cmdLastAM_0_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _cmdLastAM_0.Click
		cmdLastAM_Click(0)
	End Sub
	Private Sub _cmdGoAM_0_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _cmdGoAM_0.Click
		cmdGoAM_Click(0)
	End Sub
	Private Sub _cmdGoAM_1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _cmdGoAM_1.Click
		cmdGoAM_Click(1)
	End Sub
	Private Sub _cmdsearch1_0_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _cmdsearch1_0.Click
		cmdsearch1_Click(0)
	End Sub
	Private Sub _cmdsearch1_1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _cmdsearch1_1.Click
		cmdsearch1_Click(1)
	End Sub
	Private Sub _cmdsearch_0_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _cmdsearch_0.Click
		cmdsearch_Click(0)
	End Sub
	Private Sub _cmdsearch_1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _cmdsearch_1.Click
		cmdsearch_Click(1)
	End Sub
	Private Sub _cmdsrch_2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _cmdsrch_2.Click
		cmdsrch_Click(2)
	End Sub
	Private Sub _cmdsrch_3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _cmdsrch_3.Click
		cmdsrch_Click(3)
	End Sub
	Private Sub _txtPageNumberAM_0_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles _txtPageNumberAM_0.KeyPress
		' Lets only digits and backspace (8, which equals Keys.Back) through. For "a" (97),
		' KeyAscii becomes 0, KeyChar is set to Chr(0) and Handled is set, so nothing is typed.
		Dim KeyAscii As Short = Asc(e.KeyChar)
		If (Asc(e.KeyChar) <> 8) Then
			If Asc(e.KeyChar) < Asc("0") Or Asc(e.KeyChar) > Asc("9") Then
				e.Handled = True
			End If
		End If
		If (KeyAscii >= Asc("0") And KeyAscii <= Asc("9")) Or KeyAscii = Keys.Back Then
			KeyAscii = KeyAscii
		Else
			KeyAscii = 0
		End If
		e.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			e.Handled = True
		End If
	End Sub
	''' <summary>
	''' Same digit-and-backspace filter for the second page-number box.
	''' </summary>
	Private Sub _txtPageNumberAM_1_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles _txtPageNumberAM_1.KeyPress
		Dim KeyAscii As Short = Asc(e.KeyChar)
		If (Asc(e.KeyChar) <> 8) Then
			If Asc(e.KeyChar) < Asc("0") Or Asc(e.KeyChar) > Asc("9") Then
				e.Handled = True
			End If
		End If
		If (KeyAscii >= Asc("0") And KeyAscii <= Asc("9")) Or KeyAscii = Keys.Back Then
			KeyAscii = KeyAscii
		Else
			KeyAscii = 0
		End If
		e.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			e.Handled = True
		End If
	End Sub
	''' <summary>
	''' Columns are added only when either marker column is missing, so a table that is already
	''' prepared is bound as it is.
	''' </summary>
	Private Sub SetUpGridFortg_Panel(ByRef dsSubscribers As DataSet, ByVal strGridView As String)
		' Any error jumps to ErrHandler and exits silently, which skips the binding and the width
		' adjustments.
		On Error GoTo ErrHandler
		If dsSubscribers.Tables(0).Columns.Contains("Rcvr - Acct #") = False Or dsSubscribers.Tables(0).Columns.Contains("Panel_names") = False Then
			Dim dataType As System.Type
			dataType = System.Type.GetType("System.String")
			' Dummy exists only as a separator inside the expression. With string values,
			' receiver_group "12" and account_number "3456" give "12-3456".
			Dim myDefault As New DataColumn("Dummy", dataType)
			myDefault.DefaultValue = "-"
			dsSubscribers.Tables(0).Columns.Add(myDefault)
			Dim Rcv_Act As DataColumn = New DataColumn
			Rcv_Act.Caption = "Rcvr - Acct #"
			Rcv_Act.ColumnName = "Rcvr - Acct #"
			Rcv_Act.Expression = "receiver_group+ Dummy + account_number"
			dsSubscribers.Tables(0).Columns.Add(Rcv_Act)
			' Panel names, dates and local-time conversion are applied only on this first-time
			' path.
			FillPanelDetails(dsSubscribers, strGridView)
		End If
		' Only the grid named by strGridView is bound. Any other name binds nothing, but both
		' grids are still re-fitted.
		If strGridView = "tg_panel_1" Then
			Me.tg_panel_1.DataSource = dsSubscribers.Tables(0)
		ElseIf strGridView = "tg_panel_0" Then
			Me.tg_panel_0.DataSource = dsSubscribers.Tables(0)
		End If
		AdjustColumnWidth(Me.tg_panel_0)
		AdjustColumnWidth(Me.tg_panel_1)
' Reached by fall-through on success and by jump on error; in both cases the sub simply ends.
ErrHandler:
		Exit Sub
	End Sub
	''' <summary>
	''' Adds two string columns that default to "DISABLED", then fills them for each row and
	''' converts date_entered and date_modify to local time in place.
	''' </summary>
	Private Sub FillPanelDetails(ByRef ds As DataSet, ByVal strGridView As String)
		Dim dataType As System.Type
		dataType = System.Type.GetType("System.String")
		Dim myDefault As New System.Data.DataColumn("Panel_names", dataType)
		myDefault.DefaultValue = "DISABLED"
		myDefault.ColumnName = "Panel_names"
		ds.Tables(0).Columns.Add(myDefault)
		Dim myPanelLastCommDate As New DataColumn("Last_Communication_date", dataType)
		myPanelLastCommDate.DefaultValue = "DISABLED"
		myPanelLastCommDate.ColumnName = "Last_Communication_date"
		ds.Tables(0).Columns.Add(myPanelLastCommDate)
		Dim Panel_Type_rev_ID As String
		Dim i As Integer
		Dim datemod As Date
		Dim dateent As Date
		For i = 0 To ds.Tables(0).Rows.Count - 1
			' A DBNull or non-numeric panel_type_rev_id raises here, and the error surfaces in the
			' caller's On Error handler.
			Panel_Type_rev_ID = ds.Tables(0).Rows(i).Item("panel_type_rev_id")
			ds.Tables(0).Rows(i).Item("Panel_names") = panelNameUsed(CInt(Panel_Type_rev_ID))
			'next( Last Comm date)
			ds.Tables(0).Rows(i).Item("Last_Communication_date") = GetlastCommunicationDate(ds, i)

			If IsDBNull(ds.Tables(0).Rows(i).Item("date_entered")) = False Then
				' Null dates are skipped and stay null.
				dateent = New Date
				dateent = ds.Tables(0).Rows(i).Item("date_entered")
				' The converted value overwrites the original. The caller reaches this only when
				' the columns are missing, so each table is converted once. ToLocalTime treats an
				' Unspecified kind as UTC.
				ds.Tables(0).Rows(i).Item("date_entered") = dateent.ToLocalTime
			End If
			If IsDBNull(ds.Tables(0).Rows(i).Item("date_modify")) = False Then
				datemod = New Date
				datemod = ds.Tables(0).Rows(i).Item("date_modify")
				ds.Tables(0).Rows(i).Item("date_modify") = datemod.ToLocalTime
			End If
		Next i
	End Sub

	''' <summary>
	''' Returns, as short-date text in local time, the later of Last_Download and Last_Upload. It
	''' returns "" when either column is absent, both values are null, or an error occurs. A default
	''' DateTime serves as the "not set" marker.
	''' </summary>
	Private Function GetlastCommunicationDate(ByVal DS As DataSet, ByVal rowindex As Short) As String
		Dim DefaultDateTime As DateTime = New DateTime()
		Dim strLastCommDate As String = ""
		Dim LocalLastCommDate As DateTime

		Try
			If DS.Tables(0).Columns.Contains("Last_Download") = True And DS.Tables(0).Columns.Contains("Last_Upload") = True Then
				Dim LastDownload As DateTime = New DateTime()

				'get last download date
				If IsDBNull(DS.Tables(0).Rows(rowindex).Item("Last_Download")) = False Then
					LastDownload = CType(DS.Tables(0).Rows(rowindex).Item("Last_Download"), DateTime)
				End If

				'get last upload date
				If IsDBNull(DS.Tables(0).Rows(rowindex).Item("Last_Upload")) = False Then
					' When a download time exists, the upload replaces it only if later: download
					' on day 3 and upload on day 5 yield day 5. With no download, any upload wins.
					If LastDownload.CompareTo(DefaultDateTime) <> 0 Then
						' The comparison is late-bound on the raw cell value, which Option Strict
						' Off allows.
						If DS.Tables(0).Rows(rowindex).Item("Last_Upload") > LastDownload Then
							LastDownload = CType(DS.Tables(0).Rows(rowindex).Item("Last_Upload"), DateTime)
						End If
					Else
						LastDownload = CType(DS.Tables(0).Rows(rowindex).Item("Last_Upload"), DateTime)
					End If
				End If

				If LastDownload.CompareTo(DefaultDateTime) <> 0 Then
					LocalLastCommDate = New DateTime
					LocalLastCommDate = LastDownload
					' The "d" format uses the current culture's short date pattern.
					strLastCommDate = LocalLastCommDate.ToLocalTime().ToString("d")
				Else
					strLastCommDate = ""
				End If
			End If

		Catch oExcp As Exception
			' The error is shown to the user and the method still returns, with strLastCommDate
			' still "".
			MessageBox.Show(oExcp.Message)
		End Try

		Return strLastCommDate
	End Function
	''' <summary>
	''' Does the same marking as the cell-change handler but reads rows from the sender and
	''' bounds-checks each index against the array sizes.
	''' </summary>
	Private Sub tg_panel_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tg_panel_1.SelectionChanged, tg_panel_0.SelectionChanged
		Dim tgsender As New System.Windows.Forms.DataGridView : tgsender = sender
		Dim nRowIndex, nCount, nSelFromLeft As Short
		nCount = Me.tg_panel_0.SelectedRows.Count
		nSelFromLeft = Me.tg_panel_1.SelectedRows.Count
		If mtpanel_count > 0 Then ReDim mmarkedRemove(mtpanel_count - 1)
		If mtpanel_count1 > 0 Then ReDim mmarkedAssign(mtpanel_count1 - 1)
		Dim i As Object
		' The loop bound is tg_panel_1's count while the items come from the sender, so the i <
		' check keeps each index within the sender's selection.
		If nSelFromLeft > 0 And tgsender.SelectedRows.Count > 0 Then
			For i = 0 To nSelFromLeft - 1
				If i < tgsender.SelectedRows.Count Then
					nRowIndex = tgsender.SelectedRows.Item(i).Index
					' The index is checked against mtpanel_count1, which keeps the write inside
					' the array just reallocated.
					If tgsender.Name = "tg_panel_1" And nRowIndex < mtpanel_count1 Then
						mmarkedAssign(nRowIndex) = (mmarkedAssign(nRowIndex)) Xor (-1)
						mma(nRowIndex) = -1 '2364 changes modify & Remove
					End If
				End If
			Next i
		End If
		If nCount > 0 And tgsender.SelectedRows.Count > 0 Then
			For i = 0 To nCount - 1
				If i < tgsender.SelectedRows.Count Then
					nRowIndex = tgsender.SelectedRows.Item(i).Index
					' Indexes above 499 are clamped, so a selection of row 620 marks entry 499,
					' and only if 499 < mtpanel_count.
					If nRowIndex > 499 Then nRowIndex = 499
					If tgsender.Name = "tg_panel_0" And nRowIndex < mtpanel_count Then
						mmarkedRemove(nRowIndex) = (mmarkedRemove(nRowIndex)) Xor (-1)
						mmr(nRowIndex) = -1 '2364
					End If
				End If
			Next i
		End If
		' The CurrentRow check avoids a null reference when a selection change leaves no current
		' row.
		If Me.tg_panel_0.Rows.Count > 0 And Me.tg_panel_0.SelectedRows.Count > 0 And Not Me.tg_panel_0.CurrentRow Is Nothing Then
			_lblrecordposassign_0.Text = CStr(I18N(115, "Record ")) & CStr(Me.tg_panel_0.CurrentRow.Index + 1) & CStr(I18N(113, " of ")) & CStr(Me.tg_panel_0.Rows.Count)
		Else
			_lblrecordposassign_0.Text = ""
		End If

		If Me.tg_panel_1.Rows.Count > 0 And Me.tg_panel_1.SelectedRows.Count > 0 And Not Me.tg_panel_1.CurrentRow Is Nothing Then
			_lblrecordposassign_1.Text = CStr(I18N(115, "Record ")) & CStr(Me.tg_panel_1.CurrentRow.Index + 1) & CStr(I18N(113, " of ")) & CStr(Me.tg_panel_1.Rows.Count)
		Else
			_lblrecordposassign_1.Text = ""
		End If
	End Sub

	''' <summary>
	''' Builds a new four-column string table with one row for each of the first nCount entries;
	''' nCount must not exceed the array length.
	''' </summary>
	Public Sub AddDataToDataSet(ByRef mPTR_CountFinal() As PTR_Count, ByVal nCount As Short)
		Dim total As Long
		Dim t1 As System.Data.DataTable = New System.Data.DataTable
		Dim dataType As System.Type
		dataType = System.Type.GetType("System.String")
		Dim myDefault As New System.Data.DataColumn("Panel_names", dataType)
		myDefault.DefaultValue = "DISABLED"
		myDefault.ColumnName = "Panel_names"
		t1.Columns.Add(myDefault)
		myDefault = New System.Data.DataColumn("Assigned_Count", dataType)
		myDefault.DefaultValue = "DISABLED"
		myDefault.ColumnName = "Assigned_Count"
		t1.Columns.Add(myDefault)
		myDefault = New System.Data.DataColumn("ToBeAssigned_Count", dataType)
		myDefault.DefaultValue = "DISABLED"
		myDefault.ColumnName = "ToBeAssigned_Count"
		t1.Columns.Add(myDefault)
		myDefault = New System.Data.DataColumn("Total_Count", dataType)
		myDefault.DefaultValue = "DISABLED"
		myDefault.ColumnName = "Total_Count"
		t1.Columns.Add(myDefault)

		Dim i As Integer
		Dim row As System.Data.DataRow
		Dim productType As String
		For i = 0 To nCount - 1
			row = t1.NewRow()
			productType = CStr(mPTR_CountFinal(i).panel_type_rev_id)
			'Bug fix 3297 Changes to handle Overflow exception
			total = CLng(mPTR_CountFinal(i).PTR_ID_Assigned_Count.ToString) + CLng(mPTR_CountFinal(i).PTR_ID_ToBeAssigned_Count.ToString)
			row.Item("Panel_names") = panelNameUsed(CInt(productType))
			row.Item("Assigned_Count") = mPTR_CountFinal(i).PTR_ID_Assigned_Count.ToString
			row.Item("ToBeAssigned_Count") = mPTR_CountFinal(i).PTR_ID_ToBeAssigned_Count.ToString
			row.Item("Total_Count") = total.ToString
			t1.Rows.Add(row)
		Next i
		' Copy gives the field its own table, independent of t1.
		mdataSet_TotalAccounts = t1.Copy
	End Sub
	''' <summary>
	''' Matches the code as text, so 11 matches "11". Codes not listed, such as 10 or negative
	''' values, leave sStatus unassigned and return Nothing.
	''' </summary>
	Public Function GetStatus(ByVal nGetStatus As Short) As String
		Dim sStatus As String
		Select Case CStr(nGetStatus)
			Case "0" : sStatus = "Pending"
			Case "1" : sStatus = "ReScheduling"
			Case "2" : sStatus = "Processing"
			Case "3" : sStatus = "Finished"
			Case "4" : sStatus = "Failed"
			Case "5" : sStatus = "Priority"
			Case "6" : sStatus = "Finished with Info" '2423
			Case "7" : sStatus = "Callback" 'Case 1351 Change to the current System Design message
			Case "8" : sStatus = "Expired" 'Case 1351 Change to the current System Design message
			Case "9" : sStatus = "Retry" 'Case 1351 Change to the current System Design message
			Case "11" : sStatus = "To be Scheduled" '2592 to avoid storing text into database
			Case "12" : sStatus = "Under Scheduling" 'Case 3306 new status message
		End Select
		GetStatus = sStatus
	End Function

	''' <summary>
	''' Runs only when modifyflag is 1. Column 0 gives an Acct # prefix box, columns 1–8 a prefix
	''' box labelled with the column header, and columns 9–11 a pair of date pickers. For columns 12
	''' and above the inputs are unchanged, but the length setup and refresh still run.
	''' </summary>
	Private Sub tg_panel_0_Sorted(ByVal sender As Object, ByVal e As System.EventArgs) Handles tg_panel_0.Sorted
		Dim nColIndex As Integer
		Dim txt As String
		nColIndex = Me.tg_panel_0.SortedColumn.Index
		If modifyflag = 1 Then
			If nColIndex = 0 Then
				Me._CSDate1_0.Visible = False
				Me._CSDate1_1.Visible = False
				' Clearing txtstart1 and txtend1 drops any previously chosen date range once text
				' search is shown.
				txtstart1 = ""
				txtend1 = ""
				Me.txtbegin2.Visible = True
				Me.Label8.Visible = True
				Me.txtbegin2.Tag = I18N(140, "Acct # Begins with") '1351
				Me.Label8.Text = I18N(140, "Acct # Begins with")
				' Tags hold pipe-separated texts: a label first, then help text, each ended by
				' "|".
				Me.txtbegin2.Tag = Me.txtbegin2.Tag & "|" & I18N(141, "Enter the start of an Acct # to search for.") & "|"
				Me._cmdsearch1_0.Tag = ("|" & I18N(142, "Begins search using Receiver group and Acct # criteria. ") & "|")
			ElseIf nColIndex < 9 Then
				Me.Label8.Visible = True
				Me._CSDate1_0.Visible = False
				Me._CSDate1_1.Visible = False
				txtstart1 = ""
				txtend1 = ""
				Me.txtbegin2.Visible = True
				txt = Me.tg_panel_0.Columns(nColIndex).HeaderText
				Me.txtbegin2.Tag = CStr(txt & " Begins with")
				Me.Label8.Text = txt & " Begins with"
				Me.txtbegin2.Tag = Me.txtbegin2.Tag & "|" & I18N(144, "Enter the start of a ") & txt & " to search for." & "|"
				Me._cmdsearch1_0.Tag = ("|" & I18N(146, "Begins search using Receiver group and ") & txt & " criteria. |")
			ElseIf nColIndex < 12 Then
				Me.txtbegin2.Visible = False
				Me.txtbegin2.Text = ""
				Me._CSDate1_0.Visible = True
				Me._CSDate1_1.Visible = True
				' The default window runs from two days before now to one day after, so recent
				' entries fall inside it.
				Me._CSDate1_0.Value = Now.AddDays(-2) '2881/2920/2921
				Me._CSDate1_1.Value = Now.AddDays(1) '2881/2920/2921
				txt = Me.tg_panel_0.Columns(nColIndex).HeaderText
				Me.Label8.Visible = False
				Me._cmdsearch1_0.Tag = ("|" & I18N(146, "Begins search using Receiver group and ") & txt & " criteria. |")
			End If
			Call set_txtbegin_length1() 'Bug fix 1351/1415/1583/1697/1844/3266/3446 changes
			Me.GroupBox2.Refresh()
			If nColIndex >= 5 Then nColIndex = nColIndex + 1
		End If
	End Sub
	''' <summary>
	''' Mirror of the tg_panel_0 handler using the txtbegin1 and CSDate2 controls. Here only columns
	''' 9–10 get date pickers, and column 11 falls through to text search below.
	''' </summary>
	Private Sub tg_panel_1_Sorted(ByVal sender As Object, ByVal e As System.EventArgs) Handles tg_panel_1.Sorted
		Dim txt As String
		Dim nColIndex As Integer
		nColIndex = Me.tg_panel_1.SortedColumn.Index
		If modifyflag = 1 Then
			If nColIndex = 0 Then
				Me._CSDate2_0.Visible = False
				Me._CSDate2_1.Visible = False
				txtstart2 = ""
				txtend2 = ""
				Me.txtbegin1.Visible = True
				Me.Label9.Visible = True
				' This label text is a literal, unlike the I18N help text appended on the next
				' lines.
				Me.txtbegin1.Tag = "Acct # Begins with" 'BUG fix 3008 changes
				Me.Label9.Text = "Acct # Begins with"
				Me.txtbegin1.Tag = Me.txtbegin1.Tag & "|" & I18N(141, "Enter the start of an Acct # to search for.") & "|" '1351
				Me._cmdsearch1_0.Tag = ("|" & I18N(142, "Begins search using Receiver group and Acct # criteria. ") & "|")
			ElseIf nColIndex < 9 Then
				Me._CSDate2_0.Visible = False
				Me._CSDate2_1.Visible = False
				txtstart2 = ""
				txtend2 = ""
				Me.txtbegin1.Visible = True
				Me.Label9.Visible = True
				txt = Me.tg_panel_1.Columns(nColIndex).HeaderText
				Me.txtbegin1.Tag = CStr(txt & " Begins with")
				Me.Label9.Text = txt & " Begins with"
				Me.txtbegin1.Tag = Me.txtbegin1.Tag & "|" & I18N(126, "Enter the start of a ") & txt & " to search for." & "|"
				Me._cmdsearch1_0.Tag = ("|" & I18N(128, "Begins search using Receiver group and ") & txt & " criteria. |")
			ElseIf nColIndex < 11 Then
				Me.txtbegin1.Visible = False
				Me.txtbegin1.Text = ""
				Me._CSDate2_0.Visible = True
				Me._CSDate2_1.Visible = True
				Me._CSDate2_0.Value = Now.AddDays(-2) '2881/2920/2921
				Me._CSDate2_1.Value = Now.AddDays(1) '2881/2920/2921
				Me.Label9.Visible = False
				txt = Me.tg_panel_1.Columns(nColIndex).HeaderText
				' The date-range branch writes its tooltip to _cmdsearch_0, while columns 0–8
				' write to _cmdsearch1_0.
				Me._cmdsearch_0.Tag = ("|" & I18N(128, "Begins search using Receiver group and ") & txt & " criteria. |")
			End If
			'2713/2682
			If nColIndex = 11 Then '2713/2682/1895
				' Column 11 passes none of the branches above, so it is switched back to the text
				' prefix box here. Label9 is not touched, so it keeps its previous text and
				' visibility.
				Me._CSDate2_0.Visible = False
				Me._CSDate2_1.Visible = False
				txtstart2 = ""
				txtend2 = ""
				Me.txtbegin1.Visible = True
				txt = Me.tg_panel_1.Columns(nColIndex).HeaderText
				'BUG FIX 3008 CHANGES (DON'T DO I18N BEFORE COMMENT BEFORE TRANSLATION)
				Me.txtbegin1.Tag = CStr(txt & I18N(125, " Begins with"))
				' Every text part here goes through I18N, unlike the literal pieces used for
				' columns 1–8.
				Me.txtbegin1.Tag = Me.txtbegin1.Tag & "|" & I18N(126, "Enter the start of a ") & txt & I18N(127, " to search for.") & "|" '1351
				Me._cmdsearch_0.Tag = ("|" & I18N(128, "Begins search using Receiver group and ") & txt & I18N(129, " criteria. ") & "|")
			End If
			'2713/2682
			Call set_txtbegin_length2() 'Bug fix 1351/1415/1583/1697/1844/3266/3446 changes
			Me.GroupBox3.Refresh()
			Me.tg_panel_1.Refresh()
			' The grid is refreshed and left enabled after each sort so the user can keep
			' selecting rows.
			Me.tg_panel_1.Enabled = True
			If nColIndex >= 5 Then nColIndex = nColIndex + 1
		End If
	End Sub
#End Region
End Class
