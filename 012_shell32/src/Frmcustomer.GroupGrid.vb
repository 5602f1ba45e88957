' Pages the active groups list into the tg_group grid, PAGE_FIVE_HUNDRED rows at a time, and keeps
' the navigation buttons, page box and page and record labels in step with the page shown.
' displaygroupgrid drives the work: it builds SQL through MakeQuery and asks
' PanelServer.clsSubscriber for the row count and the rows. For a navigation request it uses
' testGp to move the start/end window and testGpLast to set the buttons afterwards. Form-level
' fields carry the state between calls: intGoNextLastGp picks the request kind, g_nPGrpPageNo the
' page to show, and lngStartNumGp, lngEndNumGp, Records_CountGp and lngTotalPagesGp hold the
' window and totals. The same part of the form also restores the customer grid to its default
' columns.
Option Strict Off
Option Explicit On

Imports System.IO
Imports Microsoft.VisualBasic.Compatibility
Imports ADODB
Imports System.Data.OleDb
Imports Microsoft.VisualBasic
Imports Microsoft.VisualBasic.ControlChars
Imports System.Linq
Imports System.Windows.Forms

Partial Friend Class Frmcustomer
    Inherits System.Windows.Forms.Form

    Private a As String

    ''' <summary>
    ''' Shows "Page n of N" for the group grid; it is emptied when there is nothing to page through
    ''' or a filtered search finds no rows.
    ''' </summary>
    Public WithEvents lblTotalPagesMDll As System.Windows.Forms.Label
    ''' <summary>
    ''' Shows "Record n of N", the grid's current row position against its row count.
    ''' </summary>
    Public WithEvents lblRecordPosMDll As System.Windows.Forms.Label

    ''' <summary>
    ''' Turns off every group-page navigation control and clears the page total; displaygroupgrid
    ''' uses it when a go-to-page request finds no rows. Entry and exit are traced, and any error is
    ''' logged and skipped so the caller carries on.
    ''' </summary>
    Public Sub DisableMDLNavigControls()
        On Error GoTo ErrHandler
        Const cstrCurProcNav As String = "Download32.exe->frmCustomer.frm->DisableMDLNavigControls"
        LogTraceInfo(0, cstrCurProcNav, "FUNCTION ENTRY")

        cmdPreviousMDll.Enabled = False
        cmdNextMDll.Enabled = False
        cmdFirstMDll.Enabled = False
        cmdLastMDll.Enabled = False
        cmdGoMDll.Enabled = False
        txtPageNumberMDll.Enabled = False
        lblTotalPagesMDll.Text = ""

ExitProc:
        LogTraceInfo(0, cstrCurProcNav, "FUNCTION EXIT")
        Exit Sub
ErrHandler:
        Call LogTraceError(0, cstrCurProcNav, Err.Description, Err.Number)
        Resume ExitProc
    End Sub
    ''' <summary>
    ''' Fills both ByRef strings: sqlgroup lists active groups (status = 1) by name, and sqlcount
    ''' counts the same rows, so the count and the page data share one filter.
    ''' </summary>
    Sub MakeQuery(ByRef sqlgroup As String, ByRef sqlcount As String)
        sqlgroup = "select Groupname.group_id,Groupname.Groupname,Groupname.status FROM Groupname where status = 1"
        ' The name filter applies only when mflag is 0 or 1 and the search box has text. It
        ' matches names that start with the trimmed text, and single quotes are doubled so a name
        ' like O'Neil stays inside the SQL literal. mflag is then reset to 0, which still lets
        ' later calls apply the filter.
        If (mflag = 1 Or mflag = 0) And txtgroup.Text <> "" Then
            sqlgroup = sqlgroup & " AND Groupname.Groupname like '" & Replace(Trim(txtgroup.Text), "'", "''") & "%'"
            mflag = 0
        End If
        sqlgroup = sqlgroup & " ORDER BY Groupname.groupname  "
        ' The count query reuses the text from " FROM " up to the space before "ORDER BY",
        ' dropping the sort. With no filter this gives "select Count(*) as abc  FROM Groupname
        ' where status = 1 ".
        sqlcount = "select Count(*) as abc " & Mid(sqlgroup, InStr(sqlgroup, " FROM "), InStr(sqlgroup, " ORDER BY ") - InStr(sqlgroup, " FROM ") + 1)
    End Sub

    Public Sub tg_group_setupcol()
    End Sub

    ''' <summary>
    ''' Reloads the group grid for the request in intGoNextLastGp (1 to 4 for navigation, anything
    ''' else for a fresh load) and the page in g_nPGrpPageNo, then sets the page box, labels and
    ''' buttons to match. Any runtime error jumps to notexist1, shows a message and leaves through
    ''' ExitProc, which closes the recordset if it is still open.
    ''' </summary>
    Public Sub displaygroupgrid()

        Dim rs As ADODB.Recordset
        Dim rs_field0 As ADODB.Field
        Dim rs_field1 As ADODB.Field
        Dim rs_field2 As ADODB.Field

        Dim bArray(255) As StrBuffer
        Dim mLenGrp(255) As Integer
        Dim intGroup As Short
        Dim varMod As Object
        Dim group_id(255) As Integer
        Dim group_status(255) As Integer
        Dim subscriber As PanelServer.clsSubscriber
        Dim strCriteria, sqlCriteria As String

        On Error GoTo notexist1
        strCriteria = ""
        sqlCriteria = ""

        ' strCriteria receives the page query and sqlCriteria the count query.
        Call MakeQuery(strCriteria, sqlCriteria)

        ' Totals are cleared before the new count, so the page math below starts from this count
        ' only.
        lngPageNoGp = 0
        lngModPageGp = 0
        Records_CountGp = 0

        subscriber = New PanelServer.clsSubscriber()
        If subscriber Is Nothing Then
            Exit Sub
        End If

        ' The record count drives every page total and button state below, whatever the request.
        Records_CountGp = subscriber.GetCountOfMDLJobs(sqlCriteria)

        ' Navigation requests 1 to 4 enter this block; requests 1 and 2 skip the checks and go
        ' straight to testGp.
        If (intGoNextLastGp = 4 Or intGoNextLastGp = 3 Or intGoNextLastGp = 2 Or intGoNextLastGp = 1) Then
            If ((intGoNextLastGp = 1) Or (intGoNextLastGp = 2)) Then
            ElseIf intGoNextLastGp = 3 Then
                ' Request 3 is the go-to-page request, which reads the typed page number; when no
                ' rows match, navigation is shut off and the box is reset to 1.
                If Records_CountGp = 0 Then
                    DisableMDLNavigControls()
                    mtGroup_Count = 0
                    txtPageNumberMDll.Text = "1"
                    Exit Sub

                ElseIf Records_CountGp > 0 Then
                    ' Total pages is the count of whole pages plus one for any partial page: with
                    ' a page size of 500, 1234 records give 2 + 1 = 3 pages and 1000 records give
                    ' exactly 2.
                    lngModGp = Records_CountGp Mod PAGE_FIVE_HUNDRED
                    varMod = lngModGp
                    If lngModGp > 0 Then
                        lngModGp = 1
                    End If
                    lngPageNoGp = Fix(Records_CountGp / PAGE_FIVE_HUNDRED)
                    lngTotalPagesGp = lngPageNoGp + lngModGp
                    If lngTotalPagesGp > 1 Then
                        ' 9011807 start
                        cmdGoMDll.Enabled = True
                        txtPageNumberMDll.Enabled = True
                        ' 9011807 end
                    End If
                End If
                ' A typed page is checked against the total only when no name filter is set; with
                ' a filter the request always restarts at page 1.
                If txtgroup.Text = "" Then
                    ' An out-of-range or non-positive page leaves only Go usable, clears the box
                    ' and returns before the grid is rebound, so the previous page stays on
                    ' screen.
                    If (Val(txtPageNumberMDll.Text) > (lngTotalPagesGp)) Or (Val(txtPageNumberMDll.Text) <= 0) Then
                        ' 9011807 start not a valid page number entered
                        MsgBox(I18N(111, "Not a valid Page Number. Enter a valid page number and Proceed."), vbInformation, DOWNLOAD_CAPTION)
                        cmdGoMDll.Enabled = True
                        cmdPreviousMDll.Enabled = False
                        cmdNextMDll.Enabled = False
                        cmdFirstMDll.Enabled = False
                        cmdLastMDll.Enabled = False
                        txtPageNumberMDll.Text = ""
                        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
                        Exit Sub
                        ' 9011807 End
                    End If
                Else
                    txtPageNumberMDll.Text = CStr(1)
                End If
            End If
            ' testGp moves lngStartNumGp and lngEndNumGp for the request; the label total is
            ' computed here straight from Records_CountGp.
            Call testGp()
            lblTotalPagesMDll.Text = I18N(112, "Page ") & txtPageNumberMDll.Text & I18N(113, "  of  ") & CStr(Fix(Records_CountGp / PAGE_FIVE_HUNDRED) + IIf(Records_CountGp Mod PAGE_FIVE_HUNDRED > 0, 1, 0))
            intGroup = lngTotalPagesGp
        End If

        ' Rows are loaded only when gODBC is 0 or 1; for any other value the grid is not reloaded
        ' and only the labels and buttons below change.
        If gODBC = 0 Or gODBC = 1 Then
            If intGoNextLastGp <> 4 And _
               intGoNextLastGp <> 3 And _
               intGoNextLastGp <> 2 And _
               intGoNextLastGp <> 1 Then
                ' A fresh load with no rows clears and disables everything except refresh, and
                ' returns before the rows are queried.
                If Records_CountGp = 0 Then
                    txtPageNumberMDll.Text = CStr(1)
                    lblTotalPagesMDll.Text = ""
                    mtGroup_Count = 0
                    tg_group.Refresh()
                    cmdrefresh_1.Enabled = True
                    cmdNextMDll.Enabled = False
                    cmdLastMDll.Enabled = False
                    cmdFirstMDll.Enabled = False
                    cmdPreviousMDll.Enabled = False
                    txtPageNumberMDll.Enabled = False
                    cmdGoMDll.Enabled = False
                    lblTotalPagesMDll.Text = ""
                    lblRecordPosMDll.Text = ""
                    Exit Sub
                ElseIf Records_CountGp > 0 Then
                    lngModGp = Records_CountGp Mod PAGE_FIVE_HUNDRED
                    If lngModGp > 0 Then
                        lngModGp = 1
                    End If
                    lngPageNoGp = Fix(Records_CountGp / PAGE_FIVE_HUNDRED)
                    ' A zero start means the first page is shown, so the box is set to 1.
                    If lngStartNumGp = 0 Then
                        txtPageNumberMDll.Text = CStr(1)
                    End If
                    lngTotalPagesGp = lngPageNoGp + lngModGp
                    lblTotalPagesMDll.Text = I18N(112, "Page  ") & txtPageNumberMDll.Text & I18N(113, " of ") & CStr(lngTotalPagesGp)
                    ' With a page size of 500, page 3 gives end 1500 and start 1000; page 1 keeps
                    ' the window already held.
                    If (g_nPGrpPageNo > 1) Then
                        lngEndNumGp = g_nPGrpPageNo * PAGE_FIVE_HUNDRED
                        lngStartNumGp = lngEndNumGp - PAGE_FIVE_HUNDRED
                    End If
                    ' 9011807 start
                    btndelete1.Enabled = True
                    cmdEdit.Enabled = True
                    cmdmodify.Enabled = True
                    cmdmod.Enabled = True
                    ' 9011807 end
                End If
            End If

            ' mtGroup is rebuilt from scratch for this page.
            mtGroup_Count = 0
            mtGroup = Nothing
            subscriber = New PanelServer.clsSubscriber()
            If subscriber Is Nothing Then
                Exit Sub
            End If

            rs = subscriber.GetMDLJobNames(strCriteria)

            ' An empty result leaves through ExitProc with the labels and buttons untouched.
            If (rs.RecordCount) <= 0 Then
                GoTo ExitProc
            End If
            ' The field objects are fetched once and then read after each MoveNext, so there is no
            ' name lookup per row.
            rs_field0 = rs.Fields("group_id")
            rs_field1 = rs.Fields("groupname")
            rs_field2 = rs.Fields("status")
            If Not mRecGroupList Is Nothing Then
                mRecGroupList = Nothing
            End If

            tg_group.DataSource = Nothing

            ' The clone holds the full result of the row query and is split into pages of
            ' PAGE_FIVE_HUNDRED rows through PageSize.
            m_rsAllGroup = rs.Clone(LockTypeEnum.adLockUnspecified)
            '---paging
            m_rsAllGroup.PageSize = PAGE_FIVE_HUNDRED
            m_rsAllGroup.MoveFirst() 'Move to the first record/page

            ' LoadCurrentGroupPage is given mRecGroupList and g_nPGrpPageNo; a return of 0 ends
            ' the load before the grid is filled.
            If LoadCurrentGroupPage(mRecGroupList, g_nPGrpPageNo) = 0 Then
                GoTo ExitProc
            End If

            txtPageNumberMDll.Text = CStr(g_nPGrpPageNo)

            ' The window is recomputed here from g_nPGrpPageNo and replaces whatever testGp set.
            ' Start is inclusive and end exclusive: with a page size of 500, page 2 gives rows 500
            ' to 999 and page 1 or lower gives rows 0 to 499.
            If (g_nPGrpPageNo > 1) Then
                lngEndNumGp = g_nPGrpPageNo * PAGE_FIVE_HUNDRED
                lngStartNumGp = lngEndNumGp - PAGE_FIVE_HUNDRED
            ElseIf g_nPGrpPageNo <= 1 Then
                lngStartNumGp = 0
                lngEndNumGp = PAGE_FIVE_HUNDRED
            End If

            ' Walks the row query from its first row, counting every row in intCounter but copying
            ' only the rows inside the window into mtGroup.
            intCounter = 0
            Do While Not rs.EOF

                If (intCounter >= lngStartNumGp) And (intCounter < lngEndNumGp) Then

                    ' The array grows by 32 slots each time the count reaches a multiple of 32: at
                    ' count 0 it becomes mtGroup(0..31), at 32 it becomes mtGroup(0..63).
                    If (mtGroup_Count And &H1F) = 0 Then
                        ReDim Preserve mtGroup(mtGroup_Count + 31)
                    End If

                    mtGroup(mtGroup_Count).group_id = rs_field0.Value
                    mtGroup(mtGroup_Count).groupname = CType(rs_field1.Value, Char())
                    mtGroup(mtGroup_Count).status = rs_field2.Value
                    mtGroup_Count = mtGroup_Count + 1

                    ' A full page ends the walk early instead of reading the remaining rows.
                    If (mtGroup_Count = PAGE_FIVE_HUNDRED) Then
                        Exit Do
                    End If

                End If
                intCounter = intCounter + 1
                rs.MoveNext()

            Loop

            ' The grid is bound to a DataTable built from the whole clone, not to mtGroup, and is
            ' rebound only when the clone is not at EOF.
            If Not m_rsAllGroup Is Nothing Then
                If m_rsAllGroup.EOF = False Then
                    m_rsAllGroup.MoveFirst() 'move to the 1st record/1st page

                    'translate the ADO Recordset to DataTable
                    mRecGroupList_new = ConvertRecordsetToDataset(m_rsAllGroup)

                    tg_group.DataSource = Nothing

                    tg_group.DataSource = mRecGroupList_new.Tables(0)
                End If

                tg_group.Refresh()
            End If

            ' A count of 0 means no row fell inside the page window.
            If mtGroup_Count = 0 Then
                MsgBox(I18N(114, "There are no records in this criteria."), vbInformation, DOWNLOAD_CAPTION)
            End If


            rs_field0 = Nothing
            rs_field1 = Nothing
            rs_field2 = Nothing

            ' The recordset is closed and cleared here, so the ExitProc check finds nothing left
            ' to close on this path.
            rs.Close()
            rs = Nothing
            tg_group.Refresh()

        End If
        ' After any navigation request, testGpLast sets the buttons from the new position.
        If (intGoNextLastGp = 4) Or (intGoNextLastGp = 3) Or (intGoNextLastGp = 2) Or (intGoNextLastGp = 1) Then
            Call testGpLast()
        End If
        ' With no rows and a name filter the page label is cleared; otherwise it shows the current
        ' page against lngTotalPagesGp.
        If mtGroup_Count = 0 Then
            ' 9011807 Start 
            If txtgroup.Text <> "" Then
                lblTotalPagesMDll.Text = ""
            End If
            ' 9011807 End 
        Else
            lblTotalPagesMDll.Text = I18N(112, "Page  ") & txtPageNumberMDll.Text & I18N(113, " of ") & CStr(lngTotalPagesGp)
        End If

        intGroup = lngTotalPagesGp

        ' On a fresh load the buttons depend only on the count: one page or less disables all
        ' navigation, and more than one page enables next, last and Go from page 1.
        If intGoNextLastGp <> 4 And _
           intGoNextLastGp <> 3 And _
           intGoNextLastGp <> 2 And _
           intGoNextLastGp <> 1 Then
            ' 9011807 Begin 
            If Records_CountGp <= PAGE_FIVE_HUNDRED Then '--if 1 page
                cmdNextMDll.Enabled = False
                cmdLastMDll.Enabled = False
                cmdFirstMDll.Enabled = False
                cmdPreviousMDll.Enabled = False
                txtPageNumberMDll.Enabled = False
                cmdGoMDll.Enabled = False
            ElseIf Records_CountGp > PAGE_FIVE_HUNDRED Then
                cmdFirstMDll.Enabled = False
                cmdPreviousMDll.Enabled = False
                cmdNextMDll.Enabled = True
                cmdLastMDll.Enabled = True
                txtPageNumberMDll.Enabled = True
                cmdGoMDll.Enabled = True
            End If
            '9011807 End 
        End If

        ' The record label shows the grid's current row, counted from 1, against the grid's row
        ' count.
        lblRecordPosMDll.Text = I18N(115, "Record ") & CStr(tg_group.CurrentRow.Index + 1) & I18N(113, " of ") & _
                                                    tg_group.Rows.Count

        ' The buttons are set once more from the page number against intGroup, the total pages.
        ' Page 1 of several allows only next and last, and a middle page allows all. A single page
        ' allows none, and the last of several allows only first and previous.
        If CDbl(txtPageNumberMDll.Text) < intGroup And CDbl(txtPageNumberMDll.Text) = 1 Then
            cmdFirstMDll.Enabled = False
            cmdPreviousMDll.Enabled = False
            cmdNextMDll.Enabled = True
            cmdLastMDll.Enabled = True
        ElseIf CDbl(txtPageNumberMDll.Text) < intGroup Then
            cmdFirstMDll.Enabled = True
            cmdPreviousMDll.Enabled = True
            cmdNextMDll.Enabled = True
            cmdLastMDll.Enabled = True
            txtPageNumberMDll.Enabled = True
            cmdGoMDll.Enabled = True
        ElseIf CDbl(txtPageNumberMDll.Text) = intGroup And _
               CDbl(txtPageNumberMDll.Text) = 1 And intGroup = 1 Then
            cmdFirstMDll.Enabled = False
            cmdPreviousMDll.Enabled = False
            cmdNextMDll.Enabled = False
            cmdLastMDll.Enabled = False
            txtPageNumberMDll.Enabled = False
            cmdGoMDll.Enabled = False
        ElseIf CDbl(txtPageNumberMDll.Text) = intGroup And _
               CDbl(txtPageNumberMDll.Text) <> 1 And intGroup <> 1 Then
            cmdFirstMDll.Enabled = True
            cmdPreviousMDll.Enabled = True
            cmdNextMDll.Enabled = False
            cmdLastMDll.Enabled = False
        End If

ExitProc:
        If Not rs Is Nothing Then
            If rs.State = ObjectStateEnum.adStateOpen Then rs.Close()
            rs = Nothing
        End If
        Exit Sub

' Error 2004 on the local database (gODBC 0) points the user to the repair tool; every other error
' shows only its number and text. All paths resume at ExitProc.
notexist1:
        Select Case Err.Number
            Case 2004

                If gODBC = 0 Then
                    MsgBox(Err.Number & vbCr & ErrorToString() & vbCr & "Your database file Download.mdb" & vbCr & _
                    "is probably corrupt" & vbCr & "You need to run DBREPAIR.EXE", MsgBoxStyle.Information, "Displaygroupgrid")
                Else
                    MsgBox(Err.Number & vbCr & ErrorToString(), MsgBoxStyle.Information, "Displaygroupgrid")
                End If
            Case Else
                MsgBox(Err.Number & vbCr & ErrorToString(), MsgBoxStyle.Information, "Displaygroupgrid")
        End Select
        Resume ExitProc
        Resume

    End Sub

    ''' <summary>
    ''' Moves the row window from lngStartNumGp to lngEndNumGp for the request in intGoNextLastGp;
    ''' request 4, and any value outside 0 to 3, leaves the window unchanged.
    ''' </summary>
    Public Sub testGp()
        ' Request 0 widens the window by one page only while records remain past the start.
        If intGoNextLastGp = 0 Then
            If Records_CountGp > lngStartNumGp Then
                lngEndNumGp = lngEndNumGp + PAGE_FIVE_HUNDRED
            End If
        ElseIf (intGoNextLastGp = 1) Then
            ' Request 1 moves to the next page: the start always advances one page, and the end
            ' advances only when it is already above 0. Either way the page box then shows
            ' g_nPGrpPageNo.
            lngStartNumGp = lngStartNumGp + PAGE_FIVE_HUNDRED
            If lngEndNumGp > 0 Then
                lngEndNumGp = lngEndNumGp + PAGE_FIVE_HUNDRED
                If (IsNumeric(txtPageNumberMDll.Text) = True) Then
                    If (Val(txtPageNumberMDll.Text) <= m_rsAllGroup.PageCount) Then
                        txtPageNumberMDll.Text = CStr(g_nPGrpPageNo)
                    Else
                        txtPageNumberMDll.Text = CStr(g_nPGrpPageNo)
                    End If
                End If
            End If
        ElseIf (intGoNextLastGp = 2) Then
            ' Request 2 jumps to the last page; with no records nothing changes.
            If Records_CountGp > 0 Then
                lngModGp = Records_CountGp Mod PAGE_FIVE_HUNDRED

                ' 1234 records give start 1000, end 1234 and page 3. When the count is an exact
                ' multiple of 500 the last page is a full one: 1000 records give start 500, end 1000.
                If lngModGp > 0 Then
                    lngStartNumGp = Records_CountGp - lngModGp
                    lngEndNumGp = Records_CountGp
                Else
                    lngStartNumGp = Records_CountGp - PAGE_FIVE_HUNDRED
                    lngEndNumGp = Records_CountGp
                End If

                If lngModGp > 0 Then
                    lngModGp = 1
                End If
                lngPageNoGp = Fix(Records_CountGp / PAGE_FIVE_HUNDRED)
                ' The box shows the last page number: 1234 records give 2 + 1 = 3.
                txtPageNumberMDll.Text = CStr(lngPageNoGp + lngModGp)
            End If
        ElseIf (intGoNextLastGp = 3) Then
            ' Request 3 goes to the typed page: with a page size of 500, page 4 gives start 1500
            ' and end 2000. A non-numeric or non-positive entry leaves the window as it was.
            If ((IsNumeric(txtPageNumberMDll.Text) = True)) Then
                If Val(txtPageNumberMDll.Text) > 0 Then
                    lngStartNumGp = txtPageNumberMDll.Text * PAGE_FIVE_HUNDRED - PAGE_FIVE_HUNDRED
                    lngEndNumGp = lngStartNumGp + PAGE_FIVE_HUNDRED  'from gostartnum
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Sets the navigation buttons after a request from the new window or page number; each request
    ''' touches only the buttons its direction can change.
    ''' </summary>
    Public Sub testGpLast()
        If (intGoNextLastGp = 1) Then
            ' Next and last stay off once the window end reaches the record count, as with end
            ' 1500 and 1234 records.
            If Records_CountGp <= lngEndNumGp Then
                cmdNextMDll.Enabled = False
                cmdLastMDll.Enabled = False
            Else

                cmdLastMDll.Enabled = True
                cmdNextMDll.Enabled = True
            End If
        ElseIf (intGoNextLastGp = 2) Then
            ' On the last page, first and previous are enabled only when there is more than one
            ' page.
            If Records_CountGp <= PAGE_FIVE_HUNDRED Then
                cmdFirstMDll.Enabled = False
                cmdPreviousMDll.Enabled = False
            Else
                cmdFirstMDll.Enabled = True
                cmdPreviousMDll.Enabled = True
            End If
        ElseIf (intGoNextLastGp = 3) Then
            ' With a page size of 500 and 1234 records, page 3 gives 1500 >= 1234 and counts as
            ' the last page. Page 1 gives 500 and counts as the first page, and page 2 is a middle
            ' page with everything enabled.
            If CDbl(txtPageNumberMDll.Text) * PAGE_FIVE_HUNDRED >= Records_CountGp Then
                cmdNextMDll.Enabled = False
                cmdFirstMDll.Enabled = True
                cmdPreviousMDll.Enabled = True
                cmdLastMDll.Enabled = False
            ElseIf CDbl(txtPageNumberMDll.Text) * PAGE_FIVE_HUNDRED <= PAGE_FIVE_HUNDRED Then
                cmdNextMDll.Enabled = True
                cmdFirstMDll.Enabled = False
                cmdPreviousMDll.Enabled = False
                cmdLastMDll.Enabled = True
            ElseIf CDbl(txtPageNumberMDll.Text) * PAGE_FIVE_HUNDRED > PAGE_FIVE_HUNDRED Then
                cmdNextMDll.Enabled = True
                cmdFirstMDll.Enabled = True
                cmdPreviousMDll.Enabled = True
                cmdLastMDll.Enabled = True
                txtPageNumberMDll.Enabled = True
                cmdGoMDll.Enabled = True
            End If

            ' A single page of records overrides the choice above and disables all navigation.
            If Records_CountGp <= PAGE_FIVE_HUNDRED Then
                cmdNextMDll.Enabled = False
                cmdFirstMDll.Enabled = False
                cmdPreviousMDll.Enabled = False
                cmdLastMDll.Enabled = False
                txtPageNumberMDll.Enabled = False
                cmdGoMDll.Enabled = False
            End If

        End If

    End Sub
    ''' <summary>
    ''' Restores the customer grid to its default columns. mValidLayout is cleared and
    ''' blnGridLayoutFromRecset is set when the save-options menu item is checked; then
    ''' new_truegrid_setup_columns(True) rebuilds the columns.
    ''' </summary>
    Private Sub btndefaultTG_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btndefaultTG.Click
        Dim bolRet As Boolean
        On Error GoTo ErrHandler
        Const cstrCurProcNP As String = "Download32.exe->frmCust.frm->btndefaultTG_Click"
        LogTraceInfo(0, cstrCurProcNP, "Fn entry")

        mValidLayout = 0

        If frmMDI.mnuOptionSave.Checked = True Then
            blnGridLayoutFromRecset = True
        End If

        LogTraceInfo(0, cstrCurProcNP, "mValidLayout = " & CStr(mValidLayout))

        tg_customer.Refresh()

        Call new_truegrid_setup_columns(True)

        LogTraceInfo(0, cstrCurProcNP, "After calling new_truegrid_setup_columns")

        LogTraceInfo(0, cstrCurProcNP, "bolRet = " & bolRet & "   frmMDI.mnuOptionSave.Checked " & frmMDI.mnuOptionSave.Checked)

        If bolRet = True And frmMDI.mnuOptionSave.Checked = True Then
            LogTraceInfo(0, cstrCurProcNP, "after Loading layout")
        End If

        ' Focus returns to the grid only when the grid is enabled.
        If tg_customer.Enabled = True Then
            tg_customer.Focus()
        End If

ExitProc:

        LogTraceInfo(0, cstrCurProcNP, "Fn Exit")
        Exit Sub
' Errors are logged and shown to the user, then control resumes at ExitProc so the exit trace is
' still written.
ErrHandler:
        Call LogTraceError(0, cstrCurProcNP, Err.Description, Err.Number)
        Select Case Err.Number
            Case Else
                DisplayErrorMsg(Err.Number, Err.Description, "New_panel_checked")
        End Select
        Resume ExitProc
        Resume

    End Sub
    Private Sub cmdUnattended_Click()
    End Sub


End Class
