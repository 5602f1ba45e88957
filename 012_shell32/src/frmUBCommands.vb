' Shows either the command list or the activity log of the current unattended batch in one list
' box, and prints that list. optTable_CheckedChanged queries the database once per view for each
' form instance, fills parallel arrays in list order, and builds tab-separated rows into
' lstResults and merror_print_text. lstResults_SelectedIndexChanged reads the same arrays by the
' selected index to fill the message and partition labels. cmdPrintLog_Click chooses a printer and
' starts PrintDocument1, whose PrintPage handler, attached in Load, draws one page per call and
' keeps its progress in numLstResultsCount and numPageNumber between calls. print_result_log and
' print_result_log_1 draw the same kind of report through a VB6-style Printer object and share the
' tabs array and mLogPrinter.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Diagnostics
Imports System.Drawing.Printing
Imports Microsoft.VisualBasic.Compatibility
Imports ADODB
Partial Friend Class frmUBCommands
	Inherits System.Windows.Forms.Form

	
	''' <summary>
	''' Number of command rows loaded; Load also uses a zero value to decide whether to fill the
	''' commands view.
	''' </summary>
	Private mcount As Short
	''' <summary>
	''' mText_Message, mPartition, mResult and mUnattended_Batch_Command_ID are parallel arrays
	''' whose index equals the list index in the commands view.
	''' </summary>
	Private mText_Message() As String
	Private mPartition() As Short
	Private mResult() As String
	Private mUnattended_Batch_Command_ID() As Integer
	''' <summary>
	''' Error text and time per activity-log row, indexed in query order.
	''' </summary>
	Private mError_Text() As String
	Private mError_Date_Time() As Date
	Private merror_count As Short
	''' <summary>
	''' Printable text of each row shown, rebuilt by whichever view was filled last.
	''' </summary>
	Private merror_print_text() As String
	''' <summary>
	''' Positions in printer scale units: tabs(1) and tabs(2) are the left and right edges, and
	''' tabs(3) is the y where the body rows start.
	''' </summary>
	Dim tabs() As Single
	''' <summary>
	''' Index of the next list row to print; PrintPage resumes from here on each later page.
	''' </summary>
	Private numLstResultsCount As Integer = 0
	Private numPageNumber As Integer = 0
	''' <summary>
	''' Set by print_result_log so that print_result_log_1 draws continuation pages on the same
	''' Printer document.
	''' </summary>
	Private mLogPrinter As Microsoft.VisualBasic.PowerPacks.Printing.Compatibility.VB6.Printer
	''' <summary>
	''' Stays True while InitializeComponent runs, so that handlers fired during designer setup
	''' return without touching the unfilled arrays.
	''' </summary>
	Private IsInitializing As Boolean = True
	
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
		IsInitializing = False
	End Sub
	
	Private Sub cmdClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClose.Click
		
		Me.Close()
	End Sub
	
	
	''' <summary>
	''' Draws the heading of a continuation page: customer data, a grey title band with temps(1),
	''' and a rule. It then stores the body start in tabs(3). Any error is shown in a message box
	''' and the method returns.
	''' </summary>
	Private Sub print_result_log_1(ByRef temps() As String)
		Dim p_abort As Short
		Dim Printer As Microsoft.VisualBasic.PowerPacks.Printing.Compatibility.VB6.Printer = mLogPrinter
		Dim p_scale_top As Single
		
		On Error GoTo L1
		If p_abort Then Exit Sub
		
		Printer.DrawWidth = 5
		Printer.ScaleTop = 0
		Printer.ScaleHeight = 55
		Printer.ScaleWidth = 110
		' Adding 3 to the height and moving the top to -3 makes y run from -3 to 55, leaving room
		' above 0 for the heading.
		Printer.ScaleHeight = Printer.ScaleHeight + 3
		Printer.ScaleTop = -3
		
		print_customer_heading_data()
		
		tabs(1) = 2
		tabs(2) = 108
		
		' Once the heading is drawn, the page is rescaled to 73 units high; the body advances one
		' unit per printed line.
		Printer.ScaleHeight = 73
		Printer.CurrentY = Printer.CurrentY + 2
		p_scale_top = Printer.CurrentY
		' Fills a light grey band, one unit high, behind the title. CurrentY is saved and restored
		' because drawing the line moves the current position.
		Printer.Line(False, tabs(1), Printer.CurrentY - 0.2, True, tabs(2) - tabs(1), 1, &HE0E0E0, True, True)
		Printer.CurrentY = p_scale_top
		Call CenterPrint(temps(1), Printer.CurrentY - 0.4, tabs(1), tabs(2), "B", 12, "Arial", "Arial")
		Printer.CurrentY = Printer.CurrentY + 2
		Call Boxes(tabs(1), 0, tabs(2) - tabs(1), 0.001, 6, 1, 0, 0, " ", develop)
		
		tabs(3) = Printer.CurrentY
Skip: 
		Exit Sub
L1: 
		Select Case Err.Number
			Case Else
				MsgBox(Err.Number & Chr(13) & ErrorToString(), MsgBoxStyle.Information, "print_result_log_1")
		End Select
		Resume Skip
	End Sub
	
	''' <summary>
	''' Prints the results on the default printer as a landscape report with a heading, shaded
	''' alternate rows, wrapped long rows and a page number plus panel_text in each footer. The
	''' paper source and orientation are set first, and the saved paper-source code is restored
	''' after EndDoc.
	''' </summary>
	Private Sub print_result_log(ByRef results() As String, ByRef panel_text As String)
		Dim x As Integer
		Dim p_idx, p_line, p As Short
		Dim p_print_option As Short
		Dim More_Strings As Boolean
		Dim p_scale_top As Single
		
		Dim work1 As String
		Dim p_char_cnt As Short
		Dim p_return_code_default_printer As Short
		Dim p_return_code_orientation As Short
		
		Dim Printer As New Microsoft.VisualBasic.PowerPacks.Printing.Compatibility.VB6.Printer
		mLogPrinter = Printer
		On Error GoTo L2
		Dim temps(9) As String
		
		ReDim tabs(9)
		System.Windows.Forms.Cursor.Current = Windows.Forms.Cursors.WaitCursor
		
		' A nonzero return counts as success and is kept for the restore after EndDoc. A zero
		' return means there is no default printer, so the method leaves before any drawing.
		p_return_code_default_printer = SetDefaultPrinterOrientation(Me.Handle.ToInt32, 4) 'set the paper source to Auto Select (step 1)
		If p_return_code_default_printer <> 0 Then 'it worked
			
		Else 'error - default printer does not exist
			MsgBox(I18N(103, "Default Printer does not exist."), MsgBoxStyle.Information, I18N(104, "print_result_log"))
			System.Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default
			Exit Sub
		End If
		
		Printer.DrawWidth = 6
		
		p_return_code_orientation = SetDefaultPrinterOrientation(Me.Handle.ToInt32, 4) 'set the paper source to Auto Select (step 1)
		If p_return_code_orientation <> 0 Then 'it worked
			
		Else 'error - default printer does not exist
			MsgBox(I18N(103, "Default Printer does not exist."), MsgBoxStyle.Information, I18N(104, "print_result_log"))
			System.Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default
			Exit Sub
		End If
		
		p_return_code_orientation = SetDefaultPrinterOrientation(Me.Handle.ToInt32, 2) 'set page orientation to LandScape
		
		' p_print_option is not assigned in this method, so it stays 0 and the Case Else branch
		' does all the printing.
		Select Case p_print_option
			Case Is <> 0
				
			Case Else
				Printer.DrawWidth = 6
				Printer.ScaleTop = 0
				Printer.ScaleHeight = 55
				Printer.ScaleWidth = 110
				Printer.ScaleHeight = Printer.ScaleHeight + 3
				Printer.ScaleTop = -3
				
				print_customer_heading_data()
				' A nonzero flag after the heading stops printing; cmdPrintLog_Click clears this
				' flag before each print.
				If print_482_error_flag <> 0 Then
					System.Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default
					Exit Sub
				End If
				
				tabs(1) = 2
				Printer.ScaleHeight = 73
				Printer.ScaleWidth = 80
				' The page width follows only the first row: an 80-character row keeps 80 units,
				' while a 120-character first row widens the page to 122.
				If Len(results(0)) > 80 Then Printer.ScaleWidth = Len(results(0)) + 2
				
				tabs(2) = Printer.ScaleWidth - 2
				Printer.CurrentY = Printer.CurrentY + 2
				p_scale_top = Printer.CurrentY
				Printer.Line(False, tabs(1), Printer.CurrentY - 0.1, True, tabs(2) - tabs(1), 1.1, &HE0E0E0, True, True)
				Printer.CurrentY = p_scale_top
				temps(1) = "Commands"
				If _optTable_1.Checked = True Then
					temps(1) = "Activity Log"
				End If
				Call CenterPrint(temps(1), Printer.CurrentY - 0.4, tabs(1), tabs(2), "B", 12, "Arial", "Arial")
				
				Printer.CurrentY = Printer.CurrentY + 2
				
				Call Boxes(tabs(1), 0, tabs(2) - tabs(1), 0.001, 6, 1, 0, 0, " ", develop)
				Printer.DrawStyle = VB6.DrawStyleConstants.vbDot
				tabs(3) = Printer.CurrentY
				
				For x = 0 To UBound(results)
					' p counts the printed lines, including wrapped pieces. p Mod 64 = 0 yields -1
					' (True), and And-ing it with p is nonzero only for a nonzero multiple of 64.
					' For p=64 the result is 64 And -1 = 64, which starts a page break; for p=5 it
					' is 5 And 0 = 0.
					If (p And (p Mod 64 = 0)) Then
						
						Printer.CurrentY = tabs(3) + 0.2
						' The footer, new page and continuation heading are only produced while p
						' is below UBound(results) - 1.
						If p < UBound(results) - 1 Then
							Call CenterPrint("-" & p_idx + 1 & "-", Printer.ScaleTop + Printer.ScaleHeight - 1.5 * Printer.TextHeight("A"), 0, Printer.ScaleWidth, "B", 10, "", "")
							Call PrintData(panel_text, tabs(2), 0, -1, 0, "R", 0, "", 0, "")
							Printer.NewPage()
							Call print_result_log_1(temps)
							p_idx = p_idx + 1
						End If
					End If
					
					If x > UBound(results) Then
						Exit For
					Else
						p_line = x
					End If
					' (x+1) Mod 2 is nonzero for x = 0, 2, 4…, so the first, third and later
					' odd-numbered rows get a shaded band.
					If ((x + 1) Mod 2) Then
						p_scale_top = Printer.CurrentY
						Printer.Line(False, tabs(1), Printer.CurrentY, True, tabs(2) - tabs(1), 1, &HF0F0F0, True, True)
						Printer.CurrentY = p_scale_top
					End If
					' Rows longer than 175 characters are cut into 175-character pieces, and each
					' piece after the first is indented by 35 spaces. A 400-character row prints
					' as three lines starting at characters 1, 176 and 351, which adds 3 to p.
					If Len(results(p_line)) > 175 Then
						work1 = ""
						p_char_cnt = 0
						More_Strings = True
						Do While p_char_cnt < Len(results(p_line))
							work1 = Mid(results(p_line), p_char_cnt + 1, 175)
							If More_Strings = True Then
								More_Strings = False
							Else
								work1 = Space(35) & work1
							End If
							Call PrintData(work1, tabs(1) + 2, 0, -1, 0, " ", 8, "", 0, "")
							p_char_cnt = p_char_cnt + 175
							Printer.CurrentY = Printer.CurrentY + 1
							p = p + 1
						Loop 
					Else
						Call PrintData(results(p_line), tabs(1) + 2, 0, -1, 0, " ", 8, "", 0, "")
						Printer.CurrentY = Printer.CurrentY + 1
						p = p + 1
					End If
				Next x
				' Footer of the last page: the page number is p_idx + 1.
				Printer.CurrentY = tabs(3)
				Call CenterPrint("-" & p_idx + 1 & "-", Printer.ScaleTop + Printer.ScaleHeight - 1.5 * Printer.TextHeight("A"), 0, Printer.ScaleWidth, "B", 10, "", "")
				Call PrintData(panel_text, tabs(2), 0, -1, 0, "R", 0, "", 0, "")
				
		End Select
Skip: 
		' Skip is also the target of the error handler, so EndDoc and the paper-source restore run
		' after a handled error too.
		System.Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default
		Printer.EndDoc()
		If p_return_code_default_printer Then 'we will reset the default printer paper source back (step 1)
			p_return_code_orientation = SetDefaultPrinterOrientation(Me.Handle.ToInt32, p_return_code_default_printer)
		End If
		Exit Sub
L2: 
		' A subscript error is reported as an empty log only when Erl is 100. Error 482 is
		' reported as a missing default printer. Any other error shows its number and text, and
		' every case ends at Skip.
		Select Case Err.Number
			Case 9
				If Erl = 100 Then
					MsgBox(I18N(105, "Event log is empty."), MsgBoxStyle.Information, I18N(104, "print_result_log"))
					GoTo Skip
				End If
			Case 482
				MsgBox(I18N(103, "Default Printer does not exist."), MsgBoxStyle.Information, "print_result_log")
				GoTo Skip
			Case Else
				MsgBox(Err.Number & Chr(13) & ErrorToString(), MsgBoxStyle.Information, "print_result_log")
		End Select
		Resume Skip
	End Sub
	
	''' <summary>
	''' Starts printing the list through PrintDocument1. The printer is the one named under
	''' PrinterInfo/CompassDefaultPrinter in the ini file, falling back to the system default
	''' printer name; that printer is also made the default. Error 5 ends the click silently, and
	''' other errors go to DisplayErrorMsg.
	''' </summary>
	Private Sub cmdPrintLog_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdPrintLog.Click
		On Error GoTo L2
		
		print_482_error_flag = 0 'to be able to double alert customer if printer is missing
		Dim defaultPrinterName As String = ""
		Dim compassPrinterName As String = ""
		Dim myUtil As New COMPASSCOMMONUTILLib.CompassCommonUtilClass
		Dim ini_file As New SystemUtilityDNET.clsIniFile
		
		myUtil.GetDefaultPrinterName(defaultPrinterName)
		compassPrinterName = Trim(ini_file.ini_get("PrinterInfo", "CompassDefaultPrinter", defaultPrinterName))
		
		' In VB string comparison Nothing equals "", so the default printer is changed only for a
		' non-empty name.
		If compassPrinterName <> Nothing Then
			myUtil.SetDefaultPrinter(compassPrinterName)
		End If
		
		' Both counters must be reset here because PrintPage resumes from numLstResultsCount and
		' numbers pages from numPageNumber. Without the reset, a second print would start past the
		' end of the list.
		numLstResultsCount = 0
		numPageNumber = 0
		PrintDocument1.PrinterSettings.PrinterName = compassPrinterName
		' StandardPrintController prints without the progress dialog that the default controller
		' shows.
		PrintDocument1.PrintController = New System.Drawing.Printing.StandardPrintController
		PrintDocument1.Print()
		Exit Sub
		
Skip: 
		Exit Sub
L2: 
		Select Case Err.Number
			Case 5
				GoTo Skip
			Case Else
				DisplayErrorMsg(Err.Number, Err.Description, "cmdPrintLog_Click")
		End Select
		Resume Skip
	End Sub
	
	Private Sub frmUBCommands_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Activated
		

	End Sub

	Private Sub frmUBCommands_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		
		' Attached once per form instance in Load, so each Print call raises exactly one handler
		' per page.
		AddHandler PrintDocument1.PrintPage, AddressOf MSDLInformationLog_PrintInformation
				
		Dim strIcoFileName As String = "Customers_16x16.ico"
		Dim FileStrIco As String = gBitmapPath & strIcoFileName
		' since the icon will scale automatically to a 32x32 if only one icon is present in the ico file. Define both 16 and 32 and it will use the 16x16.
		Me.Icon = New System.Drawing.Icon(FileStrIco)
		Me.ShowIcon = True
		
		Call LoadInitStrings(Me, False)
		
		' Printing is offered only when SUB_PRINT is nonzero; filling a view later narrows this to
		' views that have rows.
		cmdPrintLog.Enabled = (SUB_PRINT <> 0)
		centerform(Me)
		lblText_Message.Text = ""
		lblPartition.Text = ""
		' The group name box appears only when the customer form is in its optView_2 mode.
		If Frmcustomer.optView_2.Checked = True Then
			lbl1.Visible = True
			txtgrpname.Visible = True
			txtgrpname.Text = strGroupName
		Else
			lbl1.Visible = False
			txtgrpname.Visible = False
		End If
		' Setting Checked in code does not raise Click, and optTable_CheckedChanged is only called
		' from the Click handlers. The commands view is therefore loaded explicitly when no rows
		' have been read yet.
		_optTable_0.Checked = True
		If mcount = 0 Then optTable_CheckedChanged(0)
		
	End Sub

	Private Sub frmUBCommands_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
		Me.Dispose()
		Exit Sub
	End Sub
	
	''' <summary>
	''' Shows details of the selected row. In the commands view this is the message plus "Partition
	''' n" when n &gt; 0; in the activity view it is the error text. The list index addresses the
	''' arrays directly because both lists are filled in array order.
	''' </summary>
	Private Sub lstResults_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lstResults.SelectedIndexChanged
		
		On Error GoTo L1
		If IsInitializing Then
			Exit Sub
		End If
		
		If lstResults.SelectedIndex >= 0 Then
			If _optTable_0.Checked = True Then
				lblText_Message.Text = mText_Message(lstResults.SelectedIndex)
				If mPartition(lstResults.SelectedIndex) > 0 Then
					lblPartition.Text = "Partition " & mPartition(lstResults.SelectedIndex)
				Else
					lblPartition.Text = ""
				End If
			Else
				lblPartition.Text = ""
				If mError_Text Is Nothing Then
					lblText_Message.Text = ""
				Else
					lblText_Message.Text = mError_Text(lstResults.SelectedIndex)
				End If
			End If
		End If
		
Skip: 
		Exit Sub
L1: 
		Select Case Err.Number
			Case Else
				MsgBox(Err.Number & Chr(13) & ErrorToString(), MsgBoxStyle.Information, "lstResults_Click")
		End Select
		Resume Skip
	End Sub

	''' <summary>
	''' Fills lstResults for view 0 (commands) or view 1 (activity log). The static p_Locking and
	''' ErrorControl flags make each view query the database only once per form instance, and later
	''' switches rebuild the list from the arrays already held. Company_id is also kept between
	''' calls.
	''' </summary>
	Private Sub optTable_CheckedChanged(ByVal Index As Short)
		Static p_Locking As Short
		Static ErrorControl As Short
		Static Company_id As Integer
		Dim return_value As Short
		Dim temps As String
		Dim p_line_count As Integer
		Dim p_time_length As Short
		Dim p_response_code As Short
		Dim StartDate As Object
		Dim EndDate As Object
		Dim temp_string As String
		Dim p_lines As Short
		Dim Results_Date_Time As Date
		Dim Unattended_Batch_Command_ID As Integer
		Dim Partition As Short
		Dim Results_Text_Message As String
		Dim x As Short
		Dim p_more_info_row As Short
		If IsInitializing Then
			Exit Sub
		End If
		
		If _optTable_0.Checked Or _optTable_1.Checked Then
			On Error GoTo L5
			lblText_Message.Text = ""
			
			Dim rsCommands As Recordset
			
			Dim Result_Success As Short = -1
			Dim subscriber As New DBPanelServerDNET.DBSubscriber
			
			' Start and end dates are taken from FrmMDL only when they parse as dates; otherwise
			' they stay Nothing.
			If Trim(FrmMDL._CSDate_1.Value) <> "" Then
				If IsDate(FrmMDL._CSDate_1.Value) Then
					StartDate = FrmMDL._CSDate_1.Value
				End If
			End If
			
			If Trim(FrmMDL._CSDate_0.Value) <> "" Then
				If IsDate(FrmMDL._CSDate_0.Value) Then
					EndDate = FrmMDL._CSDate_0.Value
				End If
			End If
			
			If gODBC Then
			End If
			Dim dbc As New DBPanelServerDNET.DBOperator
			
			Dim qry As String
			' Finds the company of the current panel type revision. The lookup runs only while
			' Company_id is still 0 and gSubscriberPanel1 has entries past index 0; in optView_2
			' mode it also requires rows in tg_moreinfo. The company_id of the first returned
			' record is used.
			qry = "SELECT DISTINCTROW  panel_names.company_id FROM panel_names " _
				  & "INNER JOIN panel_type_revision ON panel_names.panel_name_id = panel_type_revision.panel_name_id "
			qry = qry & " WHERE panel_type_revision.panel_type_rev_id= "
			
			If Frmcustomer.optView_2.Checked Then
				If FrmMDL.tg_moreinfo.Rows.Count > 0 Then
					If Company_id = 0 And UBound(gSubscriberPanel1) > 0 Then
						p_more_info_row = gnMoreInfoRow
						
						qry = qry & gPanelTypeRevId
						
						Dim rs As Recordset = dbc.GenQryExecute(qry)
						If Not rs Is Nothing Then
							If rs.RecordCount > 0 Then
								
								Company_id = rs.Fields("company_id").Value
								
							End If
							If (rs.State = ADODB.ObjectStateEnum.adStateOpen) Then rs.Close()
						End If
					End If
				End If
			Else
				If Company_id = 0 And UBound(gSubscriberPanel1) > 0 Then
					qry = qry & gPanelTypeRevId
					Dim rs As Recordset = dbc.GenQryExecute(qry)
					If Not rs Is Nothing Then
						If rs.RecordCount > 0 Then
							
							Company_id = rs.Fields("company_id").Value
							
						End If
						If (rs.State = ADODB.ObjectStateEnum.adStateOpen) Then rs.Close()
					End If
				End If
			End If
			
			If Not dbc Is Nothing Then
				dbc = Nothing
			End If
			
			If Index = 0 Then 'List box - Commands
				If Not p_Locking Then                    'select sql for Unattended Batch Commands data
					temps = "SELECT Unattended_Batch_Command_ID, command_text, partition, results_text_message, results_success, results_DateTime"
					temps = temps & " FROM Unattended_Batch_Commands"
					temps = temps & " WHERE Unattended_Batch_ID = " & gUnattended_batch_id
					temps = temps & " ORDER BY sequence"
					mcount = 0
					If gODBC = 0 Or gODBC = 1 Then 'use Job Name database as a temporary database
						rsCommands = subscriber.GetMDLJobNamesQry(temps)
						If Not rsCommands Is Nothing Then
							While rsCommands.EOF = False
								' (mcount And 15) = 0 holds at 0, 16, 32…, and each ReDim adds 16
								' slots. At mcount 0 the bounds become 0..15, and at 16 they
								' become 0..31.
								If (mcount And 15) = 0 Then 'resize the arrays to make room for more entries, 15 at a time
									ReDim Preserve mUnattended_Batch_Command_ID(mcount + 15)
									ReDim Preserve mResult(mcount + 15)
									ReDim Preserve mText_Message(mcount + 15)
									ReDim Preserve mPartition(mcount + 15)
									ReDim Preserve merror_print_text(mcount + 15) 'to hold the printer info
								End If
								mcount = mcount + 1
								Unattended_Batch_Command_ID = rsCommands.Fields("Unattended_Batch_Command_ID").Value
								
								temp_string = "" & rsCommands.Fields("command_text").Value
								
								If Not IsDBNull(rsCommands.Fields("Partition").Value) Then
									Partition = rsCommands.Fields("Partition").Value
								Else
									Partition = CShort(0)
								End If
								
								If Not IsDBNull(rsCommands.Fields("results_DateTime").Value) Then
									Results_Date_Time = rsCommands.Fields("results_DateTime").Value
								Else
									Results_Date_Time = Nothing
								End If
								
								Results_Text_Message = "" & rsCommands.Fields("results_text_message").Value
								
								Result_Success = rsCommands.Fields("results_success").Value
								
								temps = ""
								' A row is marked "*" when Company_id is 3 or 40 and a result
								' message exists; otherwise it is marked when results_success is
								' 0.
								If (Company_id = 3 Or Company_id = 40) And Len(Results_Text_Message) > 0 Then
									temps = "*"
								ElseIf Result_Success = 0 Then 
									temps = "*"
								End If
								temps = temps & Chr(9) 'tab
								' A Nothing Date equals Date.MinValue, so any stored result time
								' compares greater than it. A missing time stays at that value and
								' is shown as "-".
								p_response_code = Results_Date_Time.CompareTo(Nothing)
								If p_response_code > 0 Then
									Dim p_date As Date
									
									p_date = Results_Date_Time
									
									' Only the local time of day is shown, not the date. Each row
									' reads as marker, tab, time, tab, command text.
									temps = temps & VB6.Format(p_date.ToLocalTime(), "Long Time")
									
									If Not p_time_length Then p_time_length = -1
								Else
									temps = temps & "-"
								End If
								temps = temps & Chr(9) 'tab
								temps = temps & temp_string
								mResult(mcount - 1) = temps
								mUnattended_Batch_Command_ID(mcount - 1) = Unattended_Batch_Command_ID
								mText_Message(mcount - 1) = Results_Text_Message
								mPartition(mcount - 1) = Partition
								rsCommands.MoveNext()
							End While
							rsCommands.Close()
							rsCommands = Nothing
						End If
					End If
					' Trims the arrays to exactly mcount entries, so UBound is mcount - 1 for
					' later indexing by list position.
					If mcount Then 'remove extra blank entries
						ReDim Preserve mUnattended_Batch_Command_ID(mcount - 1)
						ReDim Preserve mResult(mcount - 1)
						ReDim Preserve mText_Message(mcount - 1)
						ReDim Preserve mPartition(mcount - 1)
						ReDim Preserve merror_print_text(mcount - 1) 'to hold the printer info
					End If
					p_Locking = -1
				End If
				If mcount Then 'remove extra blank entries
					ReDim Preserve mUnattended_Batch_Command_ID(mcount - 1)
					ReDim Preserve mResult(mcount - 1)
					ReDim Preserve mText_Message(mcount - 1)
					ReDim Preserve mPartition(mcount - 1)
					ReDim Preserve merror_print_text(mcount - 1) 'to hold the printer info
				End If
				
				lstResults.Items.Clear()
				If mcount > 0 Then
					ReDim Preserve merror_print_text(mcount - 1)
					
					For x = 0 To mcount - 1
						lstResults.Items.Add(mResult(x))
						VB6.SetItemData(lstResults, lstResults.Items.Count - 1, mUnattended_Batch_Command_ID(x))
						' The print array is refilled from the current view on every switch, so
						' printing follows the view on screen.
						merror_print_text(x) = mResult(x) 'place the entries in the array for printing
					Next x
				End If
				
				If SUB_PRINT Then
					' A nonzero Short converts to True, so printing is enabled only when the view
					' has rows.
					cmdPrintLog.Enabled = mcount
				Else
					cmdPrintLog.Enabled = False
				End If
				
			Else 'List box - Activity Log
				' Activity rows are filtered by account when there is no batch id, and by batch
				' otherwise, and in both cases by the date range. The date literal converter is
				' chosen by gODBC.
				If Not ErrorControl Then 'select sql for Unattended_Errors
					temps = "SELECT Date_Time, Error_Text"
					temps = temps & " FROM Unattended_Errors"
					If gUnattended_batch_id = 0 Then
						temps = temps & " WHERE Account_ID = " & gAccount_ID & " and Account_ID <> 0"
					Else
						temps = temps & " WHERE Batch_ID = " & gUnattended_batch_id
					End If
					temps = temps & " AND Date_Time BETWEEN "
					If gODBC Then
						temps = temps & ODBC_DateToSQL(StartDate)
						temps = temps & " AND " & ODBC_DateToSQL(EndDate)
					Else
						temps = temps & JET_DateToSQL(StartDate)
						temps = temps & " AND " & JET_DateToSQL(EndDate)
					End If
					temps = temps & " ORDER BY Date_Time, Unattended_Error_ID"
					merror_count = 0
					If gODBC = 0 Or gODBC = 1 Then
						rsCommands = subscriber.GetMDLJobNamesQry(temps)
						If Not rsCommands Is Nothing Then
							While rsCommands.EOF = False
								' Same growth rule as the command arrays: 16 more slots at 0, 16,
								' 32… entries.
								If (merror_count And 15) = 0 Then 'resize the arrays to make room for more entries, 15 at a time
									ReDim Preserve mError_Date_Time(merror_count + 15)
									ReDim Preserve mError_Text(merror_count + 15)
									ReDim Preserve merror_print_text(merror_count + 15)
								End If
								merror_count = merror_count + 1
								mError_Date_Time(merror_count - 1) = rsCommands.Fields("Date_Time").Value
200: 
								mError_Text(merror_count - 1) = rsCommands.Fields("error_text").Value
								rsCommands.MoveNext()
							End While
						Else
							GoTo L1
						End If
					Else
						GoTo L1
					End If
L0: 
					rsCommands.Close()
					rsCommands = Nothing
' Also reached when no recordset came back, so the view is not queried again for this form
' instance.
L1: 
					ErrorControl = -1
				Else
					GoTo L2
				End If
L2: 
				lstResults.Items.Clear()
				' p_lines is the last index shown. Above 1024 entries it is capped at 1023, so
				' 2000 entries show rows 0..1023 after a message. With zero entries it is -1 and
				' the loop below does not run.
				If merror_count > 1024 Then
					p_lines = 1023
					MsgBox(I18N(106, "The number of Activity entries has exceeded the ") & 1023 & I18N(107, " limit.  Only showing ") & 1023 & I18N(108, " entries."), MsgBoxStyle.Information, I18N(109, "EXCEEDED ACTIVITY LOG ENTRIES LIMIT"))
				Else
					p_lines = merror_count - 1
				End If
				If p_lines >= 0 Then
					ReDim Preserve merror_print_text(p_lines)
				End If
				
				For x = 0 To p_lines
					Results_Date_Time = mError_Date_Time(x)
					' The stored time is converted to the user's local time and turned into text
					' by the assignment to a String.
					temps = Results_Date_Time.ToLocalTime() 'user local time zone for display
					temps = temps & Chr(9) & mError_Text(x)
					lstResults.Items.Add(temps)
					merror_print_text(x) = temps 'place the entries in the array for printing
				Next x
				
				If SUB_PRINT <> 0 Then
					cmdPrintLog.Enabled = merror_count
				Else
					cmdPrintLog.Enabled = False
				End If
			End If
			
			' Selecting row 0 raises SelectedIndexChanged, which fills the message labels for the
			' first entry.
			If lstResults.Items.Count <> 0 Then
				lstResults.SelectedIndex = 0
				lstResults.Focus()
			End If
			
L4: 
			If p_line_count Then
				
			End If
			
			Exit Sub
L5: 
			' Errors 3197, 3186 and 3260 retry the failing statement. After more than five
			' 3186/3260 errors in one call, the user is asked: Retry resets the count to 1 and
			' tries again, while Cancel leaves through L4. For example, the sixth busy error
			' brings up the prompt. Any other error is shown and ends at L4.
			Select Case Err.Number
				Case 14
					If Erl = 200 Then
						Resume L0
					End If
				Case 3197
					Resume
					
				Case 3186, 3260
					return_value = return_value + 1
					If return_value > 5 Then
						p_response_code = MsgBox(I18N(74, "Database busy, could not save, try again?"), MsgBoxStyle.Exclamation + MsgBoxStyle.RetryCancel, "optTable_Click")
						If p_response_code = MsgBoxResult.Retry Then
							return_value = 1
						Else
							Resume L4
						End If
					End If
					Resume
				Case Else
					MsgBox(Err.Number & Chr(13) & ErrorToString(), MsgBoxStyle.Information, "optTable_Click")
			End Select
			Resume L4
		End If
	End Sub

	''' <summary>
	''' Each option button routes its click to the shared loader with its view index.
	''' </summary>
	Private Sub _optTable_0_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _optTable_0.Click
		optTable_CheckedChanged(0)
	End Sub
	Private Sub _optTable_1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _optTable_1.Click
		optTable_CheckedChanged(1)
	End Sub

	''' <summary>
	''' Draws one printed page per call: labels and customer values from shared globals, the view
	''' title, the page number and panel name, then list rows starting at numLstResultsCount. Rows
	''' alternate with a light grey band on odd indexes. An exception during drawing ends the page
	''' with what was already drawn; the fonts and format are disposed in Finally.
	''' </summary>
	Private Sub MSDLInformationLog_PrintInformation(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)

		Dim FontHeading As Font = New Font("Arial", 10 / 0.72F, FontStyle.Bold)
		Dim FontInformation As Font = New Font("Arial", 8 / 0.72F)
		Dim FontRow As New Font(lstResults.Font.FontFamily, lstResults.Font.Size / 0.72F, lstResults.Font.Style, lstResults.Font.Unit)
		' Hundredths of an inch as points scaled by 0.72, since Mono places text at its coordinates read as points
		' whatever the page unit; the fonts are sized up to match. The scale is set, not added: Mono draws every page
		' on one Graphics.
		e.Graphics.PageUnit = GraphicsUnit.Point
		e.Graphics.Transform = New Drawing2D.Matrix(0.72F, 0, 0, 0.72F, 0, 0)
		Dim myBrush As Brush = Brushes.Black
		Dim lines As Integer = 0
		Dim format As StringFormat = New StringFormat
		format.Alignment = StringAlignment.Near


		' Counts pages across calls; cmdPrintLog_Click resets it before each print.
		numPageNumber = numPageNumber + 1
		' Rows start below the header at y 100, and each row first advances y by ItemHeight.
		lines = 100

		Try

			e.Graphics.DrawString("Rcvr-Acct#: ", FontHeading, myBrush, 30, 10)

			e.Graphics.DrawString("Name: ", FontHeading, myBrush, 30, 30)

			e.Graphics.DrawString("Date: ", FontHeading, myBrush, 350, 10)
			e.Graphics.DrawString("Business:  ", FontHeading, myBrush, 350, 30)
			e.Graphics.FillRectangle(Brushes.Gray, New Rectangle(30, 60, 730, 20))
			If Me._optTable_0.Checked = True Then
				e.Graphics.DrawString("COMMANDS", FontHeading, myBrush, 300, 60)
			ElseIf Me._optTable_1.Checked = True Then
				e.Graphics.DrawString("ACTIVITY LOG", FontHeading, myBrush, 300, 60)
			End If
			e.Graphics.DrawString(gReceiver_group.ToString() & "-" & gAccount_Number.ToString(), FontInformation, myBrush, 120, 10)
			e.Graphics.DrawString(gLast_Name.ToString(), FontInformation, myBrush, 120, 30)
			e.Graphics.DrawString(Date.Now.ToString(), FontInformation, myBrush, 450, 10)
			e.Graphics.DrawString(gBusiness.ToString(), FontInformation, myBrush, 450, 30)

			e.Graphics.DrawString("-" & numPageNumber.ToString() & "-", FontHeading, myBrush, 350, 950)
			e.Graphics.DrawString(gPanel_Name.ToString(), FontHeading, myBrush, 650, 950)


			If Not (lstResults Is Nothing) Then

				While numLstResultsCount < lstResults.Items.Count
					' The check runs before each row, so a row is drawn whenever y has not yet
					' passed the margin height. With ItemHeight 13 and a height of 850, rows go on
					' until y reaches 854; that call then sets HasMorePages, and the next call
					' resumes at the same row with y reset to 100.
					If lines > e.MarginBounds.Height Then
						lines = 100
						e.HasMorePages = True
						Return
					End If
					lines += lstResults.ItemHeight
					If (numLstResultsCount Mod 2 = 1) Then
						e.Graphics.FillRectangle(Brushes.LightGray, New Rectangle(30, lines, 730, lstResults.ItemHeight))
					End If
					e.Graphics.DrawString(lstResults.Items(numLstResultsCount).ToString(), FontRow, Brushes.Black, New RectangleF(30, lines, 730, lstResults.ItemHeight), format)
					numLstResultsCount += 1

				End While

			End If

		Catch ex As Exception

		Finally
			FontHeading.Dispose()
			FontInformation.Dispose()
			FontRow.Dispose()
			format.Dispose()
		End Try
	End Sub
End Class
