' Works out which 500-record page of a result set is showing and which paging buttons can be used,
' based on the navigation mode held in intGoNextLastAM2. testAM2 updates the record window
' (lngStartNumAM2 to lngEndNumAM2) and the page-number text box. testAM2Last then enables or
' disables the First, Previous, Next and Last buttons from the record count, the window end and
' that text box. Both methods check gODBC: the ODBC path takes its page limit from
' totalPagesPanel1, and the other path takes it from m_rsAllGroup1.PageCount.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Friend Class FrmMDL
	Inherits System.Windows.Forms.Form
	' added for Total Record + Pagination on Find subscriber Screen 
	' added for Total Record + Pagination on Find subscriber Screen
	
	Public Sub testAM2Last()
		
		' Any runtime error, such as CDbl failing on non-numeric page text, jumps to the handler
		' at the end, which shows a message and leaves the buttons as they were when the error
		' happened.
		On Error GoTo Err_Renamed
		
		' In mode 1 the ODBC path changes the buttons only when the count is positive; the other
		' path also acts on a zero count.
		If gODBC Then
			If intGoNextLastAM2 = 1 Then
				If Records_CountAM2 > 0 Then
					' Next and Last stay on only while records remain past the window end. For
					' example, with 1200 records, an end of 1000 leaves them on and an end of 1500
					' turns them off.
					If Records_CountAM2 <= lngEndNumAM2 Then
						_cmdNextAM_1.Enabled = False
						_cmdLastAM_1.Enabled = False
					Else
						_cmdLastAM_1.Enabled = True
						_cmdNextAM_1.Enabled = True
					End If
				End If
			ElseIf intGoNextLastAM2 = 2 Then 
				' Mode 2 changes only First and Previous: the last page is also the first page
				' when there are 500 records or fewer.
				If Records_CountAM2 <= 500 Then
					_cmdFirstAM_1.Enabled = False
					_cmdPreviousAM_1.Enabled = False
				Else
					_cmdFirstAM_1.Enabled = True
					_cmdPreviousAM_1.Enabled = True
				End If
			ElseIf intGoNextLastAM2 = 3 Then 
				' These If blocks run one after another, so each later block overrides the one
				' before. With 1200 records, page 1 turns everything on, then First and Previous
				' are turned off. Page 3 gives 1500 >= 1200, which turns off Next and Last.
				If (CDbl(_txtPageNumberAM_1.Text) * 500) >= Records_CountAM2 Then
					_cmdNextAM_1.Enabled = False
					_cmdFirstAM_1.Enabled = True
					_cmdPreviousAM_1.Enabled = True
					_cmdLastAM_1.Enabled = False
					
				ElseIf (CDbl(_txtPageNumberAM_1.Text) * 500) < Records_CountAM2 Then 
					_cmdNextAM_1.Enabled = True
					_cmdFirstAM_1.Enabled = True
					_cmdPreviousAM_1.Enabled = True
					_cmdLastAM_1.Enabled = True
				End If
				If (CDbl(_txtPageNumberAM_1.Text) * 500) <= 500 Then
					_cmdNextAM_1.Enabled = True
					_cmdFirstAM_1.Enabled = False
					_cmdPreviousAM_1.Enabled = False
					_cmdLastAM_1.Enabled = True
				End If
				' A result that fits on one page turns off all four buttons, whatever the page
				' text says.
				If Records_CountAM2 >= 0 And Records_CountAM2 <= 500 Then
					_cmdNextAM_1.Enabled = False
					_cmdFirstAM_1.Enabled = False
					_cmdPreviousAM_1.Enabled = False
					_cmdLastAM_1.Enabled = False
				End If
			ElseIf intGoNextLastAM2 = 4 Then 
				' Mode 4 uses exactly the same rules as mode 3.
				If (CDbl(_txtPageNumberAM_1.Text) * 500) >= Records_CountAM2 Then
					_cmdNextAM_1.Enabled = False
					_cmdFirstAM_1.Enabled = True
					_cmdPreviousAM_1.Enabled = True
					_cmdLastAM_1.Enabled = False
					
				ElseIf (CDbl(_txtPageNumberAM_1.Text) * 500) < Records_CountAM2 Then 
					_cmdNextAM_1.Enabled = True
					_cmdFirstAM_1.Enabled = True
					_cmdPreviousAM_1.Enabled = True
					_cmdLastAM_1.Enabled = True
				End If
				If (CDbl(_txtPageNumberAM_1.Text) * 500) <= 500 Then
					_cmdNextAM_1.Enabled = True
					_cmdFirstAM_1.Enabled = False
					_cmdPreviousAM_1.Enabled = False
					_cmdLastAM_1.Enabled = True
				End If
				If Records_CountAM2 >= 0 And Records_CountAM2 <= 500 Then
					_cmdNextAM_1.Enabled = False
					_cmdFirstAM_1.Enabled = False
					_cmdPreviousAM_1.Enabled = False
					_cmdLastAM_1.Enabled = False
				End If
			End If
		Else
			If intGoNextLastAM2 = 1 Then
				If Records_CountAM2 <= lngEndNumAM2 Then
					_cmdNextAM_1.Enabled = False
					_cmdLastAM_1.Enabled = False
				Else
					_cmdLastAM_1.Enabled = True
					_cmdNextAM_1.Enabled = True
				End If
			ElseIf intGoNextLastAM2 = 2 Then 
				If Records_CountAM2 <= 500 Then
					_cmdFirstAM_1.Enabled = False
					_cmdPreviousAM_1.Enabled = False
				Else
					_cmdFirstAM_1.Enabled = True
					_cmdPreviousAM_1.Enabled = True
				End If
			ElseIf intGoNextLastAM2 = 3 Then 
				' Here an ElseIf chain picks a single case, but the final count check below still
				' overrides it.
				If (CDbl(_txtPageNumberAM_1.Text) * 500) >= Records_CountAM2 Then
					_cmdNextAM_1.Enabled = False
					_cmdFirstAM_1.Enabled = True
					_cmdPreviousAM_1.Enabled = True
					_cmdLastAM_1.Enabled = False
				ElseIf (CDbl(_txtPageNumberAM_1.Text) * 500) <= 500 Then 
					_cmdNextAM_1.Enabled = True
					_cmdFirstAM_1.Enabled = False
					_cmdPreviousAM_1.Enabled = False
					_cmdLastAM_1.Enabled = True
				ElseIf (CDbl(_txtPageNumberAM_1.Text) * 500) > 500 Then 
					_cmdNextAM_1.Enabled = True
					_cmdFirstAM_1.Enabled = True
					_cmdPreviousAM_1.Enabled = True
					_cmdLastAM_1.Enabled = True
				End If
				'if upper limit 500 then disable next, firstpage, previouspage,lastpage
				If Records_CountAM2 <= 500 Then
					_cmdNextAM_1.Enabled = False
					_cmdFirstAM_1.Enabled = False
					_cmdPreviousAM_1.Enabled = False
					_cmdLastAM_1.Enabled = False
				End If
			ElseIf intGoNextLastAM2 = 4 Then 
				If (CDbl(_txtPageNumberAM_1.Text) * 500) >= Records_CountAM2 Then
					_cmdNextAM_1.Enabled = False
					_cmdFirstAM_1.Enabled = True
					_cmdPreviousAM_1.Enabled = True
					_cmdLastAM_1.Enabled = False
				ElseIf (CDbl(_txtPageNumberAM_1.Text) * 500) <= 500 Then 
					_cmdNextAM_1.Enabled = True
					_cmdFirstAM_1.Enabled = False
					_cmdPreviousAM_1.Enabled = False
					_cmdLastAM_1.Enabled = True
				ElseIf (CDbl(_txtPageNumberAM_1.Text) * 500) > 500 Then 
					_cmdNextAM_1.Enabled = True
					_cmdFirstAM_1.Enabled = True
					_cmdPreviousAM_1.Enabled = True
					_cmdLastAM_1.Enabled = True
				End If
				'if upper limit 500 then disable next, firstpage, previouspage,lastpage
				If Records_CountAM2 <= 500 Then
					_cmdNextAM_1.Enabled = False
					_cmdFirstAM_1.Enabled = False
					_cmdPreviousAM_1.Enabled = False
					_cmdLastAM_1.Enabled = False
				End If
			End If
		End If
		
Exit_Renamed: 
		Exit Sub
' The error is shown as its number and text, then Resume jumps to the exit so the procedure
' returns normally.
Err_Renamed: 
		Select Case Err.Number
			Case Else
				MsgBox(CStr(Err.Number) & vbCr & ErrorToString(), MsgBoxStyle.Information, "testAm2Last")
		End Select
		Resume Exit_Renamed
	End Sub
	
	Public Sub testAM2()
		On Error GoTo Err_Renamed
		'if TextBox page is null then default the page no
		If _txtPageNumberAM_1.Text = "" Then
			' An empty page box is filled from g_nPGrpPageNo1, so the CDbl and Val calls below
			' have text to work on.
			_txtPageNumberAM_1.Text = CStr(g_nPGrpPageNo1)
		End If
		
		If gODBC Then
			If intGoNextLastAM2 = 1 Then
				' Moving to the next page shifts the start by one page. The end moves only once it
				' has been set above zero.
				lngStartNumAM2 = lngStartNumAM2 + 500
				If lngEndNumAM2 > 0 Then
					lngEndNumAM2 = lngEndNumAM2 + 500
					If IsNumeric(_txtPageNumberAM_1.Text) Then
						If Val(_txtPageNumberAM_1.Text) <= totalPagesPanel1 Then
							_txtPageNumberAM_1.Text = CStr(g_nPGrpPageNo1)
						Else
							_txtPageNumberAM_1.Text = CStr(g_nPGrpPageNo1)
						End If
					End If
				End If
			ElseIf intGoNextLastAM2 = 2 Then 
				If Records_CountAM2 > 0 Then
					' The remainder is the size of a partial last page. For example, 1234 records
					' gives a remainder of 234, a start of 1000 and an end of 1234.
					lngModAM2 = Records_CountAM2 Mod 500
					' An exact multiple of 500 makes the last page a full one. For example,
					' 1000 records gives a start of 500 and an end of 1000.
					If lngModAM2 > 0 Then
						lngStartNumAM2 = Records_CountAM2 - lngModAM2
						lngEndNumAM2 = Records_CountAM2
					Else
						lngStartNumAM2 = Records_CountAM2 - 500
						lngEndNumAM2 = Records_CountAM2
					End If
					' The remainder is turned into 0 or 1, so a partial last page adds one page.
					' In the example, Fix(1234 / 500) = 2, plus 1 gives page 3.
					If lngModAM2 > 0 Then lngModAM2 = 1
					lngPageNoAM2 = CInt(Fix(Records_CountAM2 / 500))
					_txtPageNumberAM_1.Text = CStr(lngPageNoAM2 + lngModAM2)
				End If
			ElseIf intGoNextLastAM2 = 3 Then 
				If IsNumeric(_txtPageNumberAM_1.Text) Then
					If Val(_txtPageNumberAM_1.Text) > 0 Then
						' The empty Then keeps a page that is in range. A page beyond the total is
						' reset to 1 before the window is calculated.
						If Val(_txtPageNumberAM_1.Text) <= totalPagesPanel1 Then
						Else
							_txtPageNumberAM_1.Text = "1"
						End If
						' For example, page 3 gives a start of 1000 and an end of 1500.
						lngStartNumAM2 = (CDbl(_txtPageNumberAM_1.Text) * 500) - 500
						lngEndNumAM2 = lngStartNumAM2 + 500
					End If
				End If
			ElseIf intGoNextLastAM2 = 4 Then 
				'From Find + from LMDI + From Facility
			End If
		Else
			If intGoNextLastAM2 = 1 Then
				lngStartNumAM2 = lngStartNumAM2 + 500
				If lngEndNumAM2 > 0 Then
					lngEndNumAM2 = lngEndNumAM2 + 500
					If IsNumeric(_txtPageNumberAM_1.Text) Then
						' This path checks against the recordset's PageCount instead of
						' totalPagesPanel1.
						If Val(_txtPageNumberAM_1.Text) <= m_rsAllGroup1.PageCount Then
							_txtPageNumberAM_1.Text = CStr(g_nPGrpPageNo1)
						Else
							_txtPageNumberAM_1.Text = CStr(g_nPGrpPageNo1)
						End If
					End If
				End If
			ElseIf intGoNextLastAM2 = 2 Then 
				If Records_CountAM2 > 0 Then
					lngModAM2 = Records_CountAM2 Mod 500
					If lngModAM2 > 0 Then
						lngStartNumAM2 = Records_CountAM2 - lngModAM2
						lngEndNumAM2 = Records_CountAM2
					Else
						lngStartNumAM2 = Records_CountAM2 - 500
						lngEndNumAM2 = Records_CountAM2
					End If
					If lngModAM2 > 0 Then lngModAM2 = 1
					lngPageNoAM2 = CInt(Fix(Records_CountAM2 / 500))
					_txtPageNumberAM_1.Text = CStr(lngPageNoAM2 + lngModAM2)
				End If
			ElseIf intGoNextLastAM2 = 3 Then 
				If IsNumeric(_txtPageNumberAM_1.Text) Then
					If Val(_txtPageNumberAM_1.Text) > 0 Then
						If Val(_txtPageNumberAM_1.Text) <= m_rsAllGroup1.PageCount Then
						Else
							_txtPageNumberAM_1.Text = "1"
						End If
						lngStartNumAM2 = (CDbl(_txtPageNumberAM_1.Text) * 500) - 500
						lngEndNumAM2 = lngStartNumAM2 + 500
					End If
				End If
			ElseIf intGoNextLastAM2 = 4 Then 
				' The page number is derived back from the current start. For example, a start of
				' 1000 gives 1000 / 500 + 1 = 3.
				If lngStartNumAM2 = 0 Then
					_txtPageNumberAM_1.Text = "1"
				Else
					_txtPageNumberAM_1.Text = CStr((lngStartNumAM2 / 500) + 1)
				End If
			End If
		End If
		
Exit_Renamed: 
		Exit Sub
		
' As in testAM2Last, the error is reported and then the procedure returns without passing it on.
Err_Renamed: 
		Select Case Err.Number
			Case Else
				MsgBox(CStr(Err.Number) & vbCr & ErrorToString(), MsgBoxStyle.Information, "testAM2")
		End Select
		Resume Exit_Renamed
	End Sub
End Class
