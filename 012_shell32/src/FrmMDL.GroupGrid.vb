' Pages job group rows into the tg_group grid on Frmcustomer, 500 rows at a time, and keeps this
' form's First, Previous, Next, Last and Go controls in step with the current page. The value in
' intGoNextLastGp (1 to 4, any other value meaning a fresh load) selects the navigation.
' displaygroupgrid counts the matching rows and validates the requested page. It then calls testGp
' to turn the mode into a row window from lngStartNumGp to lngEndNumGp, copies that window into
' mtGroup, and calls testGpLast to set the buttons. Records_CountGp, the window fields,
' lngTotalPagesGp and the page number box carry state between calls, so testGp must run after the
' count is known and before rows are copied.
Imports ADODB

Partial Friend Class FrmMDL
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs the delete-status button handler as though the button had been clicked, passing the
    ''' button itself as sender.
    ''' </summary>
    Public Sub CallMIDelete()
        cmdDelStatus_Click(cmdDelStatus, New System.EventArgs())
    End Sub

    ''' <summary>
    ''' Sets the enabled state of the paging controls after a page has loaded, branching on the same
    ''' mode testGp used; it relies on Records_CountGp, lngEndNumGp and the page box already holding
    ''' the new values.
    ''' </summary>
    Public Sub testGpLast()
        'Rapid Renaming <LastPgBefModiGp>
        If intGoNextLastGp = 1 Then
            ' After a next-page move, Next and Last stay on only while rows remain past the window
            ' end; with 1234 rows and an end of 1500 both are disabled.
            If Records_CountGp <= lngEndNumGp Then
                cmdNextMDll.Enabled = False
                cmdLastMDll.Enabled = False
            Else
                cmdLastMDll.Enabled = True
                cmdNextMDll.Enabled = True
            End If
            'Rapid Renaming <FirstPgBefModiGp>
        ElseIf intGoNextLastGp = 2 Then
            ' After a jump to the last page, First and Previous are useful only when more than one
            ' page exists, that is when the count exceeds 500.
            If Records_CountGp <= 500 Then
                cmdFirstMDll.Enabled = False
                cmdPreviousMDll.Enabled = False
            Else
                cmdFirstMDll.Enabled = True
                cmdPreviousMDll.Enabled = True
            End If
            'Rapid Renaming <GoPgModGp>
        ElseIf intGoNextLastGp = 3 Then
            ' Page number times 500 reaching the row count marks the last page; page 3 with 1234
            ' rows gives 1500 >= 1234.
            If CDbl(txtPageNumberMDll.Text) * 500 >= Records_CountGp Then
                cmdNextMDll.Enabled = False
                cmdFirstMDll.Enabled = True
                cmdPreviousMDll.Enabled = True
                cmdLastMDll.Enabled = False
            Else
                ' Page 1 or lower gives at most 500, so this is the first of several pages.
                If CDbl(txtPageNumberMDll.Text) * 500 <= 500 Then
                    cmdNextMDll.Enabled = True
                    cmdFirstMDll.Enabled = False
                    cmdPreviousMDll.Enabled = False
                    cmdLastMDll.Enabled = True
                Else
                    ' A page strictly between first and last enables all four navigation buttons,
                    ' Go and the page box.
                    If CDbl(txtPageNumberMDll.Text) * 500 > 500 Then
                        cmdNextMDll.Enabled = True
                        cmdFirstMDll.Enabled = True
                        cmdPreviousMDll.Enabled = True
                        cmdLastMDll.Enabled = True
                        cmdGoMDll.Enabled = True
                        txtPageNumberMDll.Enabled = True
                    End If
                End If
            End If
            ' A single page of results overrides the choices above and disables the four
            ' navigation buttons, while Go and the page box stay usable in this mode.
            If Records_CountGp <= 500 Then
                cmdNextMDll.Enabled = False
                cmdFirstMDll.Enabled = False
                cmdPreviousMDll.Enabled = False
                cmdLastMDll.Enabled = False
                cmdGoMDll.Enabled = True
                txtPageNumberMDll.Enabled = True
            End If
            'Rapid Renaming <LastRecBefModiGp>
        ElseIf intGoNextLastGp = 4 Then
            ' Same page-position rules as the Go mode above.
            If CDbl(txtPageNumberMDll.Text) * 500 >= Records_CountGp Then
                cmdNextMDll.Enabled = False
                cmdFirstMDll.Enabled = True
                cmdPreviousMDll.Enabled = True
                cmdLastMDll.Enabled = False
            Else
                If CDbl(txtPageNumberMDll.Text) * 500 <= 500 Then
                    cmdNextMDll.Enabled = True
                    cmdFirstMDll.Enabled = False
                    cmdPreviousMDll.Enabled = False
                    cmdLastMDll.Enabled = True
                Else
                    If CDbl(txtPageNumberMDll.Text) * 500 > 500 Then
                        cmdNextMDll.Enabled = True
                        cmdFirstMDll.Enabled = True
                        cmdPreviousMDll.Enabled = True
                        cmdLastMDll.Enabled = True
                        cmdGoMDll.Enabled = True
                        txtPageNumberMDll.Enabled = True
                    End If
                End If
            End If
            ' Unlike the Go mode, a single page here also disables Go and the page box.
            If Records_CountGp <= 500 Then
                cmdNextMDll.Enabled = False
                cmdFirstMDll.Enabled = False
                cmdPreviousMDll.Enabled = False
                cmdLastMDll.Enabled = False
                cmdGoMDll.Enabled = False
                txtPageNumberMDll.Enabled = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Turns the navigation mode into the row window lngStartNumGp (inclusive) to lngEndNumGp
    ''' (exclusive) that displaygroupgrid copies, and updates the page number box; the last-page
    ''' mode needs Records_CountGp set first.
    ''' </summary>
    Public Sub testGp()
        'Rapid Renaming <NextPgBefGetSecS>
        If intGoNextLastGp = 1 Then
            ' Next page slides the previous window forward 500 rows; start moves on every call,
            ' but end and the page number advance only once an earlier load has set end above
            ' zero.
            lngStartNumGp = lngStartNumGp + 500
            If lngEndNumGp > 0 Then
                lngEndNumGp = lngEndNumGp + 500
                ' An empty page box is seeded from g_nPGrpPageNo so the increment has a number to
                ' work on; page 2 becomes 3.
                If txtPageNumberMDll.Text = "" Then
                    txtPageNumberMDll.Text = g_nPGrpPageNo
                End If
                txtPageNumberMDll.Text = CShort(txtPageNumberMDll.Text) + 1
            End If
            'Rapid Renaming <LastPgBefGetSecS>
        ElseIf intGoNextLastGp = 2 Then
            ' With a zero count nothing changes, leaving the window from the previous load.
            If Records_CountGp > 0 Then
                ' Jumping to the last page with 1234 records gives mod 234, start 1000 and end
                ' 1234. With exactly 1000 records the mod is 0, so start is 500, end is 1000 and
                ' the page number becomes 2.
                lngModGp = Records_CountGp Mod 500
                If lngModGp > 0 Then
                    lngStartNumGp = Records_CountGp - lngModGp
                Else
                    lngStartNumGp = Records_CountGp - 500
                End If
                lngEndNumGp = Records_CountGp
                If lngModGp > 0 Then
                    ' lngModGp is reduced to a 0/1 flag for a partial final page, which is added
                    ' to the number of full pages.
                    lngModGp = 1
                End If
                'get wholenumber
                lngPageNoGp = Fix(Records_CountGp / 500)
                txtPageNumberMDll.Text = CStr(lngPageNoGp + lngModGp)
            End If
            'Rapid Renaming <GoPgBefGetSecS>
        ElseIf intGoNextLastGp = 3 Then
            ' Page N maps to rows (N-1)*500 up to N*500, so page 3 gives 1000 to 1500; zero,
            ' negative or non-numeric input leaves the window unchanged.
            If Val(txtPageNumberMDll.Text) > 0 Then
                lngStartNumGp = (CDbl(txtPageNumberMDll.Text) * 500) - 500
                lngEndNumGp = lngStartNumGp + 500
            End If
            'Rapid Renaming <PgBefGetSecS>
        ElseIf intGoNextLastGp = 4 Then
            ' This mode keeps the current window and only derives the page number from its start;
            ' a start of 1000 gives 1000/500 + 1 = 3.
            If lngStartNumGp = 0 Then
                txtPageNumberMDll.Text = 1
            Else
                txtPageNumberMDll.Text = CStr((lngStartNumGp / 500) + 1)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Loads the current page into the group grid. It builds the queries, counts rows, validates
    ''' the page and computes the window. It then fetches and copies the rows, binds the grid and
    ''' sets the controls. Errors jump to Err_Renamed, which reports them and resumes at
    ''' ExitHandler.
    ''' </summary>
    Public Sub displaygroupgrid()
        On Error GoTo Err_Renamed
        Dim rs As Recordset
        Dim group_id As Field
        Dim groupname As Field
        Dim status As Field
        Dim placeholder(255) As StrBuffer
        Dim i(255) As Integer
        Dim icount(255) As Integer
        Dim j(255) As Integer
        Dim ds As PanelServer.clsSubscriber
        Dim strSelect As String
        Dim strCriteria As String
        'UPGRADE_WARNING: Lower bound of array placeholder was changed from 1 to 0. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0F1C9BE2-31EA-476E-BD98-8B9EAFE2C9BE"'
        On Error GoTo Err_Renamed
        ' Both strings are passed to MakeQuery and then used: strSelect for the row count and
        ' strCriteria for fetching the rows.
        MakeQuery(strCriteria, strSelect)
        'set the page cursor to default
        Dim j1 As Object
        Dim i1 As Short
        ' Page counters and the count are reset on each call; the start/end window is not, since
        ' the next-page mode builds on it.
        lngPageNoGp = 0
        lngModPageGp = 0
        Records_CountGp = 0
        ds = New PanelServer.clsSubscriber
        If ds Is Nothing Then Exit Sub
        ' The count decides the number of pages and whether any rows exist before anything is
        ' fetched.
        Records_CountGp = ds.GetCountOfMDLJobs(strSelect)
        ' Modes 1 to 4 are paging requests; any other value is a fresh load, handled further down.
        If intGoNextLastGp = 4 Or intGoNextLastGp = 3 Or intGoNextLastGp = 2 Or intGoNextLastGp = 1 Then
            'Rapid Renaming <LastGoNextGp>
            If intGoNextLastGp = 1 Or intGoNextLastGp = 2 Then
                'Rapid Renaming <LstPrevGoGp>
            ElseIf intGoNextLastGp = 3 Then
                ' The Go mode stops early on an empty result, resetting the page box to 1 and the
                ' group count.
                If Records_CountGp = 0 Then
                    MsgBox(I18N(256, "There are no records in this Criteria."), MsgBoxStyle.Information, DOWNLOAD_CAPTION)
                    mtGroup_Count = 0
                    txtPageNumberMDll.Text = "1"
                    Exit Sub
                End If
                ' Total pages are full pages plus one for a partial page: 1234 rows give 2 + 1 =
                ' 3, 1000 rows give 2 + 0 = 2.
                If Records_CountGp > 0 Then
                    lngModGp = Records_CountGp Mod 500
                    j1 = lngModGp
                    If lngModGp > 0 Then
                        lngModGp = 1
                    End If
                    lngPageNoGp = Fix(Records_CountGp / 500)
                    lngTotalPagesGp = lngPageNoGp + lngModGp
                End If
                ' A page above the total, or at or below zero, is rejected before testGp can build
                ' a window from it; the box is cleared and focused for retyping, leaving Go
                ' enabled.
                If Val(txtPageNumberMDll.Text) > lngTotalPagesGp Or Val(txtPageNumberMDll.Text) <= 0 Then
                    MsgBox(I18N(111, "Not a valid Page Number. Enter a valid page number and Proceed."), MsgBoxStyle.Information, DOWNLOAD_CAPTION)
                    cmdGoMDll.Enabled = True
                    cmdPreviousMDll.Enabled = False
                    cmdNextMDll.Enabled = False
                    cmdFirstMDll.Enabled = False
                    cmdLastMDll.Enabled = False
                    txtPageNumberMDll.Text = ""
                    txtPageNumberMDll.Focus()
                    System.Windows.Forms.Cursor.Current = Cursors.Default
                    Exit Sub
                End If
            ElseIf intGoNextLastGp = 4 Then
                ' Mode 4 repeats the Go-mode checks, except that an empty result leaves the page
                ' box and group count as they were.
                If Records_CountGp = 0 Then
                    MsgBox(I18N(257, "There are no records in this Criteria"), MsgBoxStyle.Information, DOWNLOAD_CAPTION)
                    Exit Sub
                End If
                If Records_CountGp > 0 Then
                    'calculate the mod by 500
                    lngModGp = Records_CountGp Mod 500
                    If lngModGp > 0 Then
                        lngModGp = 1
                    End If
                    'this is the integer part
                    lngPageNoGp = Fix(Records_CountGp / 500)
                    lngTotalPagesGp = lngPageNoGp + lngModGp
                End If
                If Val(txtPageNumberMDll.Text) > lngTotalPagesGp Or Val(txtPageNumberMDll.Text) <= 0 Then
                    MsgBox(I18N(111, "Not a valid Page Number. Enter a valid page number and Proceed."), MsgBoxStyle.Information, DOWNLOAD_CAPTION)
                    cmdPreviousMDll.Enabled = False
                    cmdNextMDll.Enabled = False
                    cmdFirstMDll.Enabled = False
                    cmdNextMDll.Enabled = False
                    txtPageNumberMDll.Text = ""
                    txtPageNumberMDll.Focus()
                    System.Windows.Forms.Cursor.Current = Cursors.Default
                    Exit Sub
                End If
            End If
            ' With the count known and the page validated, testGp turns the mode into the window
            ' used by the copy loop.
            Call testGp()
            'UPDATE THE CURRENT PAGE LABEL AND SAVE THE PAGE COUNT IN A VARIABLE
            lblTotalPagesMDll.Text = "Page Number " & txtPageNumberMDll.Text & " of " & CStr(lngPageNoGp + lngModGp)
            i1 = lngTotalPagesGp
        End If
        ' Rows are fetched and shown only when gODBC is 0 or 1; for other values the grid is left
        ' as it was and only the control states below are updated.
        If gODBC = 0 Or gODBC = 1 Then
            If intGoNextLastGp = 4 Or intGoNextLastGp = 3 Or intGoNextLastGp = 2 Or intGoNextLastGp = 1 Then
                'do nothing
            ElseIf Records_CountGp = 0 Then
                'this is to do clean up in case there are no records associated with this criteria
                txtPageNumberMDll.Text = 1
                lblTotalPagesMDll.Text = ""
                MsgBox(I18N(257, "There are no records in this Criteria"), MsgBoxStyle.Information, DOWNLOAD_CAPTION)
                mtGroup_Count = 0
                My.Forms.Frmcustomer.tg_group.Refresh()
                _cmdsrch_3.Enabled = True
                cmdNextMDll.Enabled = False
                cmdLastMDll.Enabled = False
                cmdFirstMDll.Enabled = False
                cmdPreviousMDll.Enabled = False
                Exit Sub
            ElseIf Records_CountGp > 0 Then
                ' For a fresh load the total pages are computed the same way, and the page box is
                ' set to 1 when the window starts at row 0.
                lngModGp = Records_CountGp Mod 500
                If lngModGp > 0 Then
                    lngModGp = 1
                End If
                lngPageNoGp = Fix(Records_CountGp / 500)
                If lngStartNumGp = 0 Then
                    txtPageNumberMDll.Text = 1
                End If
                lngTotalPagesGp = (lngPageNoGp + lngModGp)
                lblTotalPagesMDll.Text = I18N(112, "Page Number ") & txtPageNumberMDll.Text & " of " & CStr(lngTotalPagesGp)
            End If
            ' The previous page's rows are discarded before refilling.
            mtGroup_Count = 0
            mtGroup = Nothing
            ds = New PanelServer.clsSubscriber
            If ds Is Nothing Then Exit Sub
            ' The three Field objects are bound once and read whichever row the cursor is on as it
            ' advances.
            rs = ds.GetMDLJobNames(strCriteria)
            group_id = rs.Fields("group_id")
            group_id = rs("group_id")
            groupname = rs("groupname")
            status = rs("status")
            'UPGRADE_NOTE: Object mRecGroupList may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
            If Not mRecGroupList Is Nothing Then mRecGroupList = Nothing
            ' The grid is detached from its data source before the list is rebuilt.
            My.Forms.Frmcustomer.tg_group.DataSource = Nothing
            ' A clone paged at 500 rows goes into m_rsAllGroup; LoadCurrentGroupPage fills
            ' mRecGroupList for page g_nPGrpPageNo, and a False result or an empty clone skips to
            ' ExitHandler.
            m_rsAllGroup = rs.Clone(LockTypeEnum.adLockUnspecified)
            m_rsAllGroup.PageSize = 500
            If Not m_rsAllGroup.EOF Then
                m_rsAllGroup.MoveFirst()
                If LoadCurrentGroupPage(mRecGroupList, g_nPGrpPageNo) = False Then GoTo ExitHandler
            Else
                GoTo ExitHandler
            End If
            ' Counts row positions from 0 and copies only those with start <= position < end; with
            ' a window of 500 to 1000 copying begins at the 501st row.
            intCounter = 0
            Do Until rs.EOF
                If intCounter >= lngStartNumGp And intCounter < lngEndNumGp Then
                    ' The array grows in blocks of 32 whenever the count is a multiple of 32: at
                    ' count 0 the upper bound becomes 31, at 32 it becomes 63, so the slot being
                    ' written always exists.
                    If (mtGroup_Count And 31) = 0 Then
                        ReDim Preserve mtGroup(mtGroup_Count + 31)
                    End If
                    mtGroup(mtGroup_Count).group_id = group_id.Value
                    'UPGRADE_WARNING: Couldn't resolve default property of object groupname. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    mtGroup(mtGroup_Count).groupname = CType(groupname.Value, Char())
                    'UPGRADE_WARNING: Couldn't resolve default property of object status. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    mtGroup(mtGroup_Count).status = status.Value
                    mtGroup_Count = mtGroup_Count + 1
                    ' Copying stops after 500 rows, one full page.
                    If mtGroup_Count = 500 Then Exit Do
                End If
                intCounter = intCounter + 1
                rs.MoveNext()
            Loop
            ' The grid is bound to mRecGroupList rather than mtGroup, and columns are set up after
            ' binding.
            If m_rsAllGroup IsNot Nothing Then
                If Not m_rsAllGroup.EOF Then
                    m_rsAllGroup.MoveFirst()
                    My.Forms.Frmcustomer.tg_group.DataSource = mRecGroupList
                End If
                Call tg_group_setupcol()
                My.Forms.Frmcustomer.tg_group.Refresh()
            End If
            If mtGroup_Count = 0 Then
                MsgBox(I18N(114, "There are no records in this criteria."), MsgBoxStyle.Information, DOWNLOAD_CAPTION)
            End If
            'UPGRADE_NOTE: Object group_id may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
            group_id = Nothing
            'UPGRADE_NOTE: Object groupname may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
            groupname = Nothing
            'UPGRADE_NOTE: Object status may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
            status = Nothing
            ' Setting rs to Nothing after closing makes ExitHandler skip its own close.
            rs.Close()
            'UPGRADE_NOTE: Object rs may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
            rs = Nothing
            ' The grid row count follows the rows copied, and the first row is pre-selected only
            ' when there is more than one.
            My.Forms.Frmcustomer.tg_group.RowCount = mtGroup_Count
            If My.Forms.Frmcustomer.tg_group.RowCount > 1 Then
                My.Forms.Frmcustomer.tg_group.Rows(0).Selected = True
            End If
            My.Forms.Frmcustomer.tg_group.Refresh()
        End If
        ' Paging requests take their button states from testGpLast; a fresh load uses the rule
        ' below, where more than 500 rows enables only Next and Last.
        If intGoNextLastGp = 4 Or intGoNextLastGp = 3 Or intGoNextLastGp = 2 Or intGoNextLastGp = 1 Then
            Call testGpLast()
        End If
        If mtGroup_Count = 0 Then
            If txtgroup.Text <> "" Then
                lblTotalPagesMDll.Text = ""
            End If
        Else
            ' When rows were loaded, the page label is rebuilt with localized text and the total
            ' page count.
            lblTotalPagesMDll.Text = I18N(112, "Page Number ") & txtPageNumberMDll.Text & I18N(113, " of ") & CStr(lngTotalPagesGp)
        End If
        ' i1 holds the total pages for the checks below, which override the navigation states set
        ' above.
        i1 = lngTotalPagesGp
        If Not (intGoNextLastGp = 4 Or intGoNextLastGp = 3 Or intGoNextLastGp = 2 Or intGoNextLastGp = 1) Then
            If Records_CountGp <= 500 Then
                cmdNextMDll.Enabled = False
                cmdLastMDll.Enabled = False
                cmdFirstMDll.Enabled = False
                cmdPreviousMDll.Enabled = False
            ElseIf Records_CountGp > 500 Then
                cmdFirstMDll.Enabled = False
                cmdPreviousMDll.Enabled = False
                cmdNextMDll.Enabled = True
                cmdLastMDll.Enabled = True
            End If
        End If
        cmdGoMDll.Enabled = True
        ' The record position is 1-based from the grid's current row, e.g. "Record 1 of 500".
        If My.Forms.Frmcustomer.tg_group.RowCount > 0 Then
            lblRecordPosMDll.Text = I18N(115, "Record ") & My.Forms.Frmcustomer.tg_group.CurrentRow.Index + 1 & I18N(113, " of ") & My.Forms.Frmcustomer.tg_group.RowCount.ToString
        Else
            lblRecordPosMDll.Text = ""
        End If
        '===================================================================================
        If txtPageNumberMDll.Text < i1 And txtPageNumberMDll.Text = 1 Then
            cmdFirstMDll.Enabled = False
            cmdPreviousMDll.Enabled = False

            cmdNextMDll.Enabled = True
            cmdLastMDll.Enabled = True
        ElseIf txtPageNumberMDll.Text < i1 Then
            cmdFirstMDll.Enabled = True
            cmdPreviousMDll.Enabled = True
            cmdNextMDll.Enabled = True
            cmdLastMDll.Enabled = True
        Else
            If txtPageNumberMDll.Text = i1 And txtPageNumberMDll.Text = 1 And i1 = 1 Then
                cmdFirstMDll.Enabled = False
                cmdPreviousMDll.Enabled = False
                cmdNextMDll.Enabled = False
                cmdLastMDll.Enabled = False
            Else
                If txtPageNumberMDll.Text = i1 And txtPageNumberMDll.Text <> 1 And i1 <> 1 Then
                    cmdFirstMDll.Enabled = True
                    cmdPreviousMDll.Enabled = True
                    cmdNextMDll.Enabled = False
                    cmdLastMDll.Enabled = False
                End If
            End If
        End If
' Reached on normal completion, early exits and after errors; closes the row recordset if still
' open, ignoring errors from this cleanup.
ExitHandler:
        On Error Resume Next
        If Not rs Is Nothing Then
            If rs.State <> ObjectStateEnum.adStateClosed Then rs.Close()
        End If
        Exit Sub
Err_Renamed:
        ' Error 2004 on the local database path (gODBC = 0) adds advice to repair Download.mdb;
        ' other errors show only number and message, then control resumes at ExitHandler.
        Select Case Err.Number
            Case 2004
                If gODBC = 0 Then
                    MsgBox(CStr(Err.Number) & vbCr & ErrorToString() & vbCr & "Your database file Download.mdb" & vbCr & "is probably corrupt" & vbCr & "You need to run DBREPAIR.EXE", MsgBoxStyle.Information, "Displaygroupgrid")
                Else
                    MsgBox(CStr(Err.Number) & vbCr & ErrorToString(), MsgBoxStyle.Information, "Displaygroupgrid")
                End If
            Case Else
                MsgBox(CStr(Err.Number) & vbCr & ErrorToString(), MsgBoxStyle.Information, "Displaygroupgrid")
        End Select
        Resume ExitHandler
        Resume
    End Sub
End Class
