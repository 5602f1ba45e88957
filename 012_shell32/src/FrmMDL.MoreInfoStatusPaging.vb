' Sets which customer search controls are usable from the current operator's security options, and
' pages two record lists in 500-row windows. The lists are the MI counters and the St counters.
' For each list a range method moves the window and updates the page number box for the move code
' in intGoNextLastMI or intGoNextLastSt. A matching button method then reads those values to
' enable or disable First, Previous, Next and Last. Both lists share the one page number box and
' the same four buttons. gODBC picks between two near-copies of each rule set, and the copies
' differ in small ways.
Imports VB = Microsoft.VisualBasic
Imports System.Drawing.Color
Imports System.Drawing.ColorTranslator
Partial Friend Class FrmMDL
	Inherits System.Windows.Forms.Form
	
	'SCR#585 not last row problem changes
	
	
	'    End of Change
	
	Private Sub enable_customer_controls(ByRef first_time As Short, Optional ByRef lAcctId As Integer = 0)
		
		' Refreshes the security option fields and sets which search and customer controls are
		' usable. Any run-time error is reported through DisplayErrorMsg under this method's name,
		' and then the method exits. Control states set before the failure stay as they are.
		On Error GoTo ErrHandler
		
		' Each permission is read from the operator's SecurityOption list by a fixed index. Index
		' 8 feeds both the local add flag and SUB_ADD_SUBSCRIBER_MDL.
		SUB_MASTER = gObjCurrentOperator.SecurityOption(1)
		Dim SUB_ADD_CUSTOMER As Short = gObjCurrentOperator.SecurityOption(8)
		SUB_ADD_SUBSCRIBER_MDL = gObjCurrentOperator.SecurityOption(8)
		SUB_EDIT_SUBSCRIBER = gObjCurrentOperator.SecurityOption(9)
		SUB_DELETE_SUBSCRIBER = gObjCurrentOperator.SecurityOption(10)
		SUB_MIGRATE_PANELS = gObjCurrentOperator.SecurityOption(27)
		
		SUB_COMMUNICATIONS = gObjCurrentOperator.SecurityOption(23)
		SUB_PRINT = gObjCurrentOperator.SecurityOption(17)
		' first_time is a Short, so And here is bitwise. Not applies after the comparison and
		' yields True (-1) or False (0). The branch therefore runs when first_time is nonzero and
		' the tab at index 2 is not selected. For example, first_time = 1 on tab 0 gives 1 And -1
		' = 1.
		If first_time And Not MdlTab.SelectedIndex = 2 Then
			
			' In this opening state the plain search inputs stay usable. The customer frame, view
			' buttons, order, group, station, schedule and custom search controls are disabled.
			fraViewButtons.Enabled = False
			cmbsort.Enabled = True
			vseSearch.Enabled = True
			txtrcvr.Enabled = True
			txtbegin.Enabled = True
			_cmdsrch_2.Enabled = True
			fraCustomers.Enabled = False
			cmdOrder.Enabled = False
			cmdGroup.Enabled = False
			cmdStation.Enabled = False
			fraSchedule.Enabled = False
			cmdschedule.Enabled = False
			cmbCustomSort.Enabled = False
			cmbSearchById.Enabled = False
			txtCustomBeginning.Enabled = False
			cmdCustomSearch.Enabled = False
			If Frmcustomer.optView_0.Checked = True Then
				cmdFind.Enabled = True
				Me.AcceptButton = cmdFind
			Else
				cmdFind.Enabled = False
			End If
			' The add-customer permission decides cmdFind's final enabled state, whatever the view
			' option gave. It is a Short, and any nonzero value converts to True. The button
			' becomes the form's AcceptButton, pressed by Enter, only when it ends up enabled.
			cmdFind.Enabled = SUB_ADD_CUSTOMER
			If cmdFind.Enabled = True Then
				Me.AcceptButton = cmdFind
			End If
			
			
		Else
			' This path runs on any later call, or on a first call while the tab at index 2 is
			' selected. It also enables the second search button. When view option 0 is checked,
			' the comment save button and customer frame are turned off and the method returns.
			cmbsort.Enabled = True
			vseSearch.Enabled = True
			txtrcvr.Enabled = True
			txtbegin.Enabled = True
			_cmdsrch_2.Enabled = True
			_cmdsrch_3.Enabled = True
			If Frmcustomer.optView_0.Checked = True Then
				cmdSaveComment.Enabled = False
				fraCustomers.Enabled = False
				Exit Sub
			End If
		End If
		
		If Frmcustomer.optView_0.Checked = True Then
			Exit Sub
		End If
		
ExitLine: 
		Exit Sub
		
ErrHandler: 
		' Every error number takes the same path. The message is shown, and Resume ExitLine clears
		' the error and leaves the method.
		Select Case Err.Number
			Case Else
				DisplayErrorMsg(Err.Number, Err.Description, "enable_customer_controls")
				Resume ExitLine
		End Select
		Resume
		
	End Sub
	
	''' <summary>
	''' Sets the First, Previous, Next and Last buttons for the MI list from intGoNextLastMI,
	''' Records_CountMI, lngEndNumMI and the page box. It only reads these values, so the buttons
	''' match the new page only if TestMI1 has already updated them. A mode outside 1 to 4 changes
	''' nothing, and some modes leave a pair of buttons as it was.
	''' </summary>
	Sub TestMI1Last()
		
		If gODBC Then
			
			If intGoNextLastMI = 1 Then 
				' Under ODBC a zero count changes no button. Otherwise an end at or past the count
				' means the last page is showing, so Next and Last go off. First and Previous come
				' on only when there is more than one page, that is, over 500 rows. With 1234 rows
				' and an end of 1500, Next and Last go off and First and Previous come on.
				If Records_CountMI > 0 Then
					If Records_CountMI <= lngEndNumMI Then
                        cmdNextMDll.Enabled = False
                        cmdLastMDll.Enabled = False
                        If Records_CountMI > 500 Then
                            cmdPreviousMDll.Enabled = True
                            cmdFirstMDll.Enabled = True
                        End If
					Else
                        cmdLastMDll.Enabled = True
                        cmdNextMDll.Enabled = True
                        cmdPreviousMDll.Enabled = True
                        cmdFirstMDll.Enabled = True
					End If
				End If
				
				
			ElseIf intGoNextLastMI = 2 Then 
				' With 500 rows or fewer, First and Previous go off and Next and Last are left
				' untouched. With more rows, Next and Last go off when the end equals the count,
				' which is the value TestMI1 sets for this mode.
				If Records_CountMI <= 500 Then
                    cmdFirstMDll.Enabled = False
                    cmdPreviousMDll.Enabled = False
				Else
                    cmdFirstMDll.Enabled = True
                    cmdPreviousMDll.Enabled = True
                    If Records_CountMI = lngEndNumMI Then
                        cmdLastMDll.Enabled = False
                        cmdNextMDll.Enabled = False
                    End If
				End If
				
			ElseIf intGoNextLastMI = 3 Then 
				' The page box text is converted to a number implicitly, so it must hold a numeric
				' value. The checks run in order, and later ones override earlier ones: page times
				' 500 at or past the count means the last page. Page 1 then turns Next and Last
				' back on and First and Previous off. Finally a count of 0 to 500 turns everything
				' off. With 1234 rows, page 1 enables Next and Last only, page 2 all four, and
				' page 3 First and Previous only.
				If txtPageNumberMDll.Text * 500 >= Records_CountMI Then
                    cmdNextMDll.Enabled = False
                    cmdFirstMDll.Enabled = True
                    cmdPreviousMDll.Enabled = True
                    cmdLastMDll.Enabled = False
                ElseIf txtPageNumberMDll.Text * 500 < Records_CountMI Then
                    cmdNextMDll.Enabled = True
                    cmdFirstMDll.Enabled = True
                    cmdPreviousMDll.Enabled = True
                    cmdLastMDll.Enabled = True
                End If
                If txtPageNumberMDll.Text * 500 <= 500 Then
                    cmdNextMDll.Enabled = True
                    cmdFirstMDll.Enabled = False
                    cmdPreviousMDll.Enabled = False
                    cmdLastMDll.Enabled = True
                End If
                If Records_CountMI >= 0 And Records_CountMI <= 500 Then
                    cmdNextMDll.Enabled = False
                    cmdFirstMDll.Enabled = False
                    cmdPreviousMDll.Enabled = False
                    cmdLastMDll.Enabled = False
                End If
            ElseIf intGoNextLastMI = 4 Then
                ' Applies the same override order as the typed-page case to whatever page number
                ' is already in the box.
                If txtPageNumberMDll.Text * 500 >= Records_CountMI Then
                    cmdNextMDll.Enabled = False
                    cmdFirstMDll.Enabled = True
                    cmdPreviousMDll.Enabled = True
                    cmdLastMDll.Enabled = False
                ElseIf txtPageNumberMDll.Text * 500 < Records_CountMI Then
                    cmdNextMDll.Enabled = True
                    cmdFirstMDll.Enabled = True
                    cmdPreviousMDll.Enabled = True
                    cmdLastMDll.Enabled = True
                End If
                If txtPageNumberMDll.Text * 500 <= 500 Then
                    cmdNextMDll.Enabled = True
                    cmdFirstMDll.Enabled = False
                    cmdPreviousMDll.Enabled = False
                    cmdLastMDll.Enabled = True
                End If
                If Records_CountMI >= 0 And Records_CountMI <= 500 Then
                    cmdNextMDll.Enabled = False
                    cmdFirstMDll.Enabled = False
                    cmdPreviousMDll.Enabled = False
                    cmdLastMDll.Enabled = False
                End If
            End If
        Else
            
            ' Without ODBC there is no zero-count guard. A count of 0 with an end of 0 or more
            ' still turns Next and Last off.
            If intGoNextLastMI = 1 Then 
                If Records_CountMI <= lngEndNumMI Then
                    cmdNextMDll.Enabled = False
                    cmdLastMDll.Enabled = False
                    If Records_CountMI > 500 Then
                        cmdPreviousMDll.Enabled = True
                        cmdFirstMDll.Enabled = True
                    End If
                Else
                    cmdLastMDll.Enabled = True
                    cmdNextMDll.Enabled = True
                    cmdPreviousMDll.Enabled = True
                    cmdFirstMDll.Enabled = True
                End If
                
                
            ElseIf intGoNextLastMI = 2 Then 
                If Records_CountMI <= 500 Then
                    cmdFirstMDll.Enabled = False
                    cmdPreviousMDll.Enabled = False
                Else
                    cmdFirstMDll.Enabled = True
                    cmdPreviousMDll.Enabled = True
                    If Records_CountMI = lngEndNumMI Then
                        cmdLastMDll.Enabled = False
                        cmdNextMDll.Enabled = False
                    End If
                End If
            ElseIf intGoNextLastMI = 3 Then 
                ' Here the page checks form one If/ElseIf chain, so only the first match applies:
                ' at or past the count, else page 1, else a middle page. A count of 500 or less,
                ' negative included, then turns all four buttons off. The ODBC branch instead
                ' tests the range 0 to 500.
                If txtPageNumberMDll.Text * 500 >= Records_CountMI Then
                    cmdNextMDll.Enabled = False
                    cmdFirstMDll.Enabled = True
                    cmdPreviousMDll.Enabled = True
                    cmdLastMDll.Enabled = False
                ElseIf txtPageNumberMDll.Text * 500 <= 500 Then
                    cmdNextMDll.Enabled = True
                    cmdFirstMDll.Enabled = False
                    cmdPreviousMDll.Enabled = False
                    cmdLastMDll.Enabled = True
                ElseIf txtPageNumberMDll.Text * 500 > 500 Then 
                    cmdNextMDll.Enabled = True
                    cmdFirstMDll.Enabled = True
                    cmdPreviousMDll.Enabled = True
                    cmdLastMDll.Enabled = True
                End If
                If Records_CountMI <= 500 Then
                    cmdNextMDll.Enabled = False
                    cmdFirstMDll.Enabled = False
                    cmdPreviousMDll.Enabled = False
                    cmdLastMDll.Enabled = False
                End If
            ElseIf intGoNextLastMI = 4 Then 
                ' Uses the same chain as the typed-page case. In this branch the page number comes
                ' from lngStartNumMI when TestMI1 ran for this mode.
                If txtPageNumberMDll.Text * 500 >= Records_CountMI Then
                    cmdNextMDll.Enabled = False
                    cmdFirstMDll.Enabled = True
                    cmdPreviousMDll.Enabled = True
                    cmdLastMDll.Enabled = False
                ElseIf txtPageNumberMDll.Text * 500 <= 500 Then 
                    cmdNextMDll.Enabled = True
                    cmdFirstMDll.Enabled = False
                    cmdPreviousMDll.Enabled = False
                    cmdLastMDll.Enabled = True
                ElseIf txtPageNumberMDll.Text * 500 > 500 Then 
                    cmdNextMDll.Enabled = True
                    cmdFirstMDll.Enabled = True
                    cmdPreviousMDll.Enabled = True
                    cmdLastMDll.Enabled = True
                End If
                If Records_CountMI <= 500 Then
                    cmdNextMDll.Enabled = False
                    cmdFirstMDll.Enabled = False
                    cmdPreviousMDll.Enabled = False
                    cmdLastMDll.Enabled = False
                End If
            End If
            
            
        End If
        
        
    End Sub
    ''' <summary>
    ''' Moves the MI list's window, lngStartNumMI to lngEndNumMI, for the move in intGoNextLastMI
    ''' and keeps the page box in step. TestMI1Last reads the values left here. An unknown mode, or
    ''' mode 4 under ODBC, changes nothing.
    ''' </summary>
    Sub TestMI1()
        If gODBC Then
            If intGoNextLastMI = 1 Then 
                ' The start always advances by 500, but the end and the page box advance only when
                ' the end is already positive. A blank box is first set to 1, so it ends at 2.
                ' Start 0, end 500 and page 1 become 500, 1000 and 2. CShort needs numeric text
                ' that fits in a Short.
                lngStartNumMI = lngStartNumMI + 500
                If lngEndNumMI > 0 Then
                    lngEndNumMI = lngEndNumMI + 500
                    If txtPageNumberMDll.Text = "" Then
                        txtPageNumberMDll.Text = 1
                    End If
                    txtPageNumberMDll.Text = CShort(txtPageNumberMDll.Text) + 1
                End If
                
                
            ElseIf intGoNextLastMI = 2 Then 
                ' A count of zero or less leaves the window and the page box unchanged.
                If Records_CountMI > 0 Then
                    ' The remainder is the size of a partial last page. With 1234 records it is
                    ' 234, so the last page starts at row 1000, ends at 1234 and is page
                    ' Fix(2.468) + 1 = 3. With an exact multiple such as 1000, the last page is a
                    ' full one: start 500, end 1000 and page 2.
                    lngModMI = Records_CountMI Mod 500
                    If lngModMI > 0 Then
                        lngStartNumMI = Records_CountMI - lngModMI
                        lngEndNumMI = Records_CountMI
                    Else
                        lngStartNumMI = Records_CountMI - 500
                        lngEndNumMI = Records_CountMI
                    End If
                    ' After the window is set, lngModMI is reused as a 0 or 1 flag that adds the
                    ' partial page to the whole-page count.
                    If lngModMI > 0 Then
                        lngModMI = 1
                    End If
                    lngPageNoMI = VB.Fix(Records_CountMI / 500)
                    txtPageNumberMDll.Text = (lngPageNoMI + lngModMI)
                End If
                
            ElseIf intGoNextLastMI = 3 Then 
                ' Val reads blank or non-numeric text as 0, so those values and any page below 1
                ' leave the window unchanged. Page 3 gives start 1000 and end 1500. The end is not
                ' limited to the record count.
                If Val(txtPageNumberMDll.Text) > 0 Then
                    lngStartNumMI = (txtPageNumberMDll.Text * 500) - 500
                    lngEndNumMI = lngStartNumMI + 500
                End If
            ElseIf intGoNextLastMI = 4 Then 
            End If
        Else
            If intGoNextLastMI = 1 Then 
                lngStartNumMI = lngStartNumMI + 500
                If lngEndNumMI > 0 Then
                    lngEndNumMI = lngEndNumMI + 500
                    If txtPageNumberMDll.Text = "" Then
                        txtPageNumberMDll.Text = 1
                    End If
                    txtPageNumberMDll.Text = CShort(txtPageNumberMDll.Text) + 1
                End If
                
                
            ElseIf intGoNextLastMI = 2 Then 
                If Records_CountMI > 0 Then
                    lngModMI = Records_CountMI Mod 500
                    If lngModMI > 0 Then
                        lngStartNumMI = Records_CountMI - lngModMI
                        lngEndNumMI = Records_CountMI
                    Else
                        lngStartNumMI = Records_CountMI - 500
                        lngEndNumMI = Records_CountMI
                    End If
                    If lngModMI > 0 Then
                        lngModMI = 1
                    End If
                    lngPageNoMI = VB.Fix(Records_CountMI / 500)
                    txtPageNumberMDll.Text = (lngPageNoMI + lngModMI)
                End If
            ElseIf intGoNextLastMI = 3 Then 
                If Val(txtPageNumberMDll.Text) > 0 Then
                    lngStartNumMI = (txtPageNumberMDll.Text * 500) - 500
                    lngEndNumMI = lngStartNumMI + 500
                End If
            ElseIf intGoNextLastMI = 4 Then 
                ' Only without ODBC does mode 4 derive the page box from the start. Start 0 gives
                ' page 1, and start 1000 gives 1000 / 500 + 1 = 3. The division is floating point,
                ' so the page is whole only when the start is a multiple of 500.
                If lngStartNumMI = 0 Then
                    txtPageNumberMDll.Text = 1
                Else 
                    txtPageNumberMDll.Text = (lngStartNumMI / 500) + 1
                End If
            End If
        End If
        '    End of change
    End Sub
    ''' <summary>
    ''' Applies TestMI1's window arithmetic to the St counters: lngStartNumSt, lngEndNumSt,
    ''' Records_CountSt and intGoNextLastSt. Both lists write the same page box, so it holds the
    ''' page of whichever list last wrote it.
    ''' </summary>
    Private Sub testst1()
        If gODBC Then
            If intGoNextLastSt = 1 Then
                ' The start advances even when the end is 0; only a positive end also moves the
                ' end and the page box. Start 500, end 1000 and page 2 become 1000, 1500 and 3.
                lngStartNumSt = lngStartNumSt + 500
                If lngEndNumSt > 0 Then
                    lngEndNumSt = lngEndNumSt + 500
                    If txtPageNumberMDll.Text = "" Then
                        txtPageNumberMDll.Text = 1
                    End If
                    txtPageNumberMDll.Text = CShort(txtPageNumberMDll.Text) + 1
                End If
                
                
            ElseIf intGoNextLastSt = 2 Then
                If Records_CountSt > 0 Then
                    ' A count of zero or less skips this step. As in TestMI1, lngModst is turned
                    ' into a 0 or 1 flag once the window is set. With 1500 rows the remainder is
                    ' 0, so the window is 1000 to 1500 and the page is 3.
                    lngModst = Records_CountSt Mod 500
                    If lngModst > 0 Then
                        lngStartNumSt = Records_CountSt - lngModst
                        lngEndNumSt = Records_CountSt
                    Else
                        lngStartNumSt = Records_CountSt - 500
                        lngEndNumSt = Records_CountSt
                    End If
                    If lngModst > 0 Then
                        lngModst = 1
                    End If
                    lngPageNost = VB.Fix(Records_CountSt / 500)
                    txtPageNumberMDll.Text = (lngPageNost + lngModst)
                End If
                
            ElseIf intGoNextLastSt = 3 Then
                ' Blank, non-numeric or non-positive page text leaves the St window where it was.
                If Val(txtPageNumberMDll.Text) > 0 Then
                    lngStartNumSt = (txtPageNumberMDll.Text * 500) - 500
                    lngEndNumSt = lngStartNumSt + 500
                End If
            ElseIf intGoNextLastSt = 4 Then
            End If
        Else
            If intGoNextLastSt = 1 Then
                lngStartNumSt = lngStartNumSt + 500
                If lngEndNumSt > 0 Then
                    lngEndNumSt = lngEndNumSt + 500
                    If txtPageNumberMDll.Text = "" Then
                        txtPageNumberMDll.Text = 1
                    End If
                    txtPageNumberMDll.Text = CShort(txtPageNumberMDll.Text) + 1
                End If
            ElseIf intGoNextLastSt = 2 Then
                If Records_CountSt > 0 Then
                    lngModst = Records_CountSt Mod 500
                    If lngModst > 0 Then
                        lngStartNumSt = Records_CountSt - lngModst
                        lngEndNumSt = Records_CountSt
                    Else
                        lngStartNumSt = Records_CountSt - 500
                        lngEndNumSt = Records_CountSt
                    End If
                    If lngModst > 0 Then
                        lngModst = 1
                    End If
                    lngPageNost = VB.Fix(Records_CountSt / 500)
                    txtPageNumberMDll.Text = (lngPageNost + lngModst)
                End If
                
            ElseIf intGoNextLastSt = 3 Then
                If Val(txtPageNumberMDll.Text) > 0 Then
                    lngStartNumSt = (txtPageNumberMDll.Text * 500) - 500
                    lngEndNumSt = lngStartNumSt + 500
                End If
                
            ElseIf intGoNextLastSt = 4 Then
                ' Start 1500 gives 1500 / 500 + 1 = 4.
                If lngStartNumSt = 0 Then
                    txtPageNumberMDll.Text = 1
                Else
                    txtPageNumberMDll.Text = (lngStartNumSt / 500) + 1
                End If
            End If
            
        End If
    End Sub
    
    ''' <summary>
    ''' Sets the page buttons for the St list from intGoNextLastSt, Records_CountSt, lngEndNumSt and
    ''' the page box. It differs from TestMI1Last in the first two modes. A next-page move only
    ''' toggles Next and Last, and a last-page move only toggles First and Previous, so the other
    ''' pair keeps its earlier state.
    ''' </summary>
    Sub TestSt1Last()
        
        If gODBC Then
            
            If intGoNextLastSt = 1 Then
                If Records_CountSt > 0 Then
                    If Records_CountSt <= lngEndNumSt Then
                        cmdNextMDll.Enabled = False
                        cmdLastMDll.Enabled = False
                    Else
                        cmdLastMDll.Enabled = True
                        cmdNextMDll.Enabled = True
                    End If
                End If
                
                
            ElseIf intGoNextLastSt = 2 Then
                ' The last-page case here has no end check, so Next and Last keep whatever state
                ' they had.
                If Records_CountSt <= 500 Then
                    cmdFirstMDll.Enabled = False
                    cmdPreviousMDll.Enabled = False
                Else
                    cmdFirstMDll.Enabled = True
                    cmdPreviousMDll.Enabled = True
                End If
            ElseIf intGoNextLastSt = 3 Then
                ' Follows the same override order as TestMI1Last, so the check for 0 to 500 rows
                ' wins over the page checks. The page box text must be numeric.
                If txtPageNumberMDll.Text * 500 >= Records_CountSt Then
                    cmdNextMDll.Enabled = False
                    cmdFirstMDll.Enabled = True
                    cmdPreviousMDll.Enabled = True
                    cmdLastMDll.Enabled = False
                ElseIf txtPageNumberMDll.Text * 500 < Records_CountSt Then
                    cmdNextMDll.Enabled = True
                    cmdFirstMDll.Enabled = True
                    cmdPreviousMDll.Enabled = True
                    cmdLastMDll.Enabled = True
                End If
                If txtPageNumberMDll.Text * 500 <= 500 Then
                    cmdNextMDll.Enabled = True
                    cmdFirstMDll.Enabled = False
                    cmdPreviousMDll.Enabled = False
                    cmdLastMDll.Enabled = True
                End If
                If Records_CountSt >= 0 And Records_CountSt <= 500 Then
                    cmdNextMDll.Enabled = False
                    cmdFirstMDll.Enabled = False
                    cmdPreviousMDll.Enabled = False
                    cmdLastMDll.Enabled = False
                End If
            ElseIf intGoNextLastSt = 4 Then
                If txtPageNumberMDll.Text * 500 >= Records_CountSt Then
                    cmdNextMDll.Enabled = False
                    cmdFirstMDll.Enabled = True
                    cmdPreviousMDll.Enabled = True
                    cmdLastMDll.Enabled = False
                ElseIf txtPageNumberMDll.Text * 500 < Records_CountSt Then
                    cmdNextMDll.Enabled = True
                    cmdFirstMDll.Enabled = True
                    cmdPreviousMDll.Enabled = True
                    cmdLastMDll.Enabled = True
                End If
                If txtPageNumberMDll.Text * 500 <= 500 Then
                    cmdNextMDll.Enabled = True
                    cmdFirstMDll.Enabled = False
                    cmdPreviousMDll.Enabled = False
                    cmdLastMDll.Enabled = True
                End If
                If Records_CountSt >= 0 And Records_CountSt <= 500 Then
                    cmdNextMDll.Enabled = False
                    cmdFirstMDll.Enabled = False
                    cmdPreviousMDll.Enabled = False
                    cmdLastMDll.Enabled = False
                End If
            End If
        Else
            
            ' There is no zero-count guard here. Whenever the count is at or below the end, Next
            ' and Last go off.
            If intGoNextLastSt = 1 Then
                If Records_CountSt <= lngEndNumSt Then
                    cmdNextMDll.Enabled = False
                    cmdLastMDll.Enabled = False
                Else
                    cmdLastMDll.Enabled = True
                    cmdNextMDll.Enabled = True
                End If
                
            ElseIf intGoNextLastSt = 2 Then
                If Records_CountSt <= 500 Then
                    cmdFirstMDll.Enabled = False
                    cmdPreviousMDll.Enabled = False
                Else
                    cmdFirstMDll.Enabled = True
                    cmdPreviousMDll.Enabled = True
                End If
            ElseIf intGoNextLastSt = 3 Then
                ' One If/ElseIf chain picks last, first or middle page. Then any count of 500 or
                ' less, negative included, disables all four buttons.
                If txtPageNumberMDll.Text * 500 >= Records_CountSt Then
                    cmdNextMDll.Enabled = False
                    cmdFirstMDll.Enabled = True
                    cmdPreviousMDll.Enabled = True
                    cmdLastMDll.Enabled = False
                ElseIf txtPageNumberMDll.Text * 500 <= 500 Then
                    cmdNextMDll.Enabled = True
                    cmdFirstMDll.Enabled = False
                    cmdPreviousMDll.Enabled = False
                    cmdLastMDll.Enabled = True
                ElseIf txtPageNumberMDll.Text * 500 > 500 Then
                    cmdNextMDll.Enabled = True
                    cmdFirstMDll.Enabled = True
                    cmdPreviousMDll.Enabled = True
                    cmdLastMDll.Enabled = True
                End If
                If Records_CountSt <= 500 Then
                    cmdNextMDll.Enabled = False
                    cmdFirstMDll.Enabled = False
                    cmdPreviousMDll.Enabled = False
                    cmdLastMDll.Enabled = False
                End If
            ElseIf intGoNextLastSt = 4 Then
                ' Uses the same chain for the page number already in the box. With 1234 rows and
                ' page 2, all four buttons are enabled.
                If txtPageNumberMDll.Text * 500 >= Records_CountSt Then
                    cmdNextMDll.Enabled = False
                    cmdFirstMDll.Enabled = True
                    cmdPreviousMDll.Enabled = True
                    cmdLastMDll.Enabled = False
                ElseIf txtPageNumberMDll.Text * 500 <= 500 Then 
                    cmdNextMDll.Enabled = True
                    cmdFirstMDll.Enabled = False
                    cmdPreviousMDll.Enabled = False
                    cmdLastMDll.Enabled = True
                ElseIf txtPageNumberMDll.Text * 500 > 500 Then 
                    cmdNextMDll.Enabled = True
                    cmdFirstMDll.Enabled = True
                    cmdPreviousMDll.Enabled = True
                    cmdLastMDll.Enabled = True
                End If
                If Records_CountSt <= 500 Then
                    cmdNextMDll.Enabled = False
                    cmdFirstMDll.Enabled = False
                    cmdPreviousMDll.Enabled = False
                    cmdLastMDll.Enabled = False
                End If
            End If
            
        End If
    End Sub
End Class
