' Loads the template search results and pages them in the tg_templates grid along one of two
' paths, chosen by blnPriroza. On the recordset path, RefreshTemplatesForPaging fetches an ADO
' recordset from DBPanelServerDNET. When that recordset spans more than one page, LoadCurrentPage
' copies one page into a separate recordset, and the grid binds to that copy. On the DataSet path,
' the fetched DataSet is copied and handed to filltgTemplates_dtgBrowse, which sorts it by
' account_id, asks DeterminePageBoundaries for the current page and shows that page through a
' filtered DataView. The cmdPrevPage_0 to _4 buttons and the page-number box set NavClicked before
' refilling, and the fields CurrentPage, pages, LowerBoundary, UpperBoundary, RecordID1 and
' RecordID2 carry the page position between calls.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Friend Class frmTemplates
    Inherits System.Windows.Forms.Form

    Dim s As Short

    ''' <summary>
    ''' Copies one page of mrecTemplateSubscribers into a new recordset, returned through rsOut, and
    ''' records that page in templatePageNo. The result is 0 when there is no source recordset or an
    ''' error occurs, and True otherwise, which is why callers test it against False.
    ''' </summary>
    Private Function LoadCurrentPage(ByRef rsOut As ADODB.Recordset, ByVal _
    lPage As Integer) As Short
        On Error GoTo LoadCurrentPageError
        Dim fld As ADODB.Field
        Dim lCount As Integer

        LoadCurrentPage = 0
        If mrecTemplateSubscribers Is Nothing Then
            Exit Function
        End If
        ' The requested page is clamped into 1..PageCount, so with 3 pages a request for page 5
        ' becomes 3 and a request for 0 becomes 1. The lower bound is applied last, so a PageCount
        ' of 0 still yields page 1.
        If lPage > (mrecTemplateSubscribers.PageCount) Then _
            lPage = (mrecTemplateSubscribers.PageCount)
        If lPage < 1 Then
            lPage = 1
        End If
        ' Setting AbsolutePage moves the source cursor to the first record of that page, which is
        ' where the copy loop starts.
        mrecTemplateSubscribers.AbsolutePage = lPage  'jump to the desired page
        rsOut = Nothing
        If rsOut Is Nothing Then
            ' rsOut is replaced here by a fresh, unopened recordset, so fields can be appended to
            ' it before Open.
            rsOut = New ADODB.Recordset
            If rsOut Is Nothing Then Exit Function
        End If

        With rsOut
            If .State = ADODB.ObjectStateEnum.adStateOpen Then .Close()
            ' The new recordset gets the same field names, types, sizes and attributes as the
            ' source, so values can be copied field by field, by name, in the loop below.
            For Each fld In mrecTemplateSubscribers.Fields
                .Fields.Append(fld.Name, fld.Type, fld.DefinedSize, _
               fld.Attributes)
            Next


            'UPGRADE_WARNING: Couldn't resolve default property of object rsOut.Open(Optional Active). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            .Open()
            ' Copies at most PAGE_SIZE rows and stops early at the end of the source, so the last
            ' page may be shorter. Each row is added, filled from the source fields of the same
            ' name and committed with Update before the source moves on.
            For lCount = 1 To PAGE_SIZE
                If mrecTemplateSubscribers.EOF Then Exit For
                .AddNew()  'performance tip recommended by MSDN

                For Each fld In mrecTemplateSubscribers.Fields
                    rsOut.Fields(fld.Name).Value = fld.Value
                Next


                .Update()
                mrecTemplateSubscribers.MoveNext()
            Next

            ' The source is put back at the start of the page so that its position matches
            ' templatePageNo after the copy. The output is rewound so that a bound grid starts at
            ' its first row.
            mrecTemplateSubscribers.AbsolutePage = lPage
            templatePageNo = lPage
            .MoveFirst()
        End With
        LoadCurrentPage = True
        Exit Function
' Any error is reported under the method name, and the function ends with its initial result of 0.
LoadCurrentPageError: 'the alternative if a crash isn't desired
        DisplayErrorMsg(Err.Number, Err.Description, "LoadCurrentPage")

    End Function

    ''' <summary>
    ''' Runs a template search and rebinds tg_templates. New_criteria supplies the panel type
    ''' revision id and the all-revisions flag; when it is Nothing, no panel type restriction is
    ''' built. The name prefix sent to the server is read from txtTemplateNameBegin. The panel id
    ''' list, record count, page controls and record label are all rebuilt, and New_criteria ends up
    ''' in mLastCriteria.
    ''' </summary>
    Private Sub RefreshTemplatesForPaging(ByRef New_criteria As clsSort)
        Dim intCount As Integer
        On Error GoTo UserErrHandler

        Dim begintext As String
        Dim intListCount, x As Short
        Dim strItem As String
        Dim intAllRevs As Short
        Dim db_ptr As DBPanelServerDNET.DBStation
        Dim p_ptr As PTServerDNET.clsProducts
        Dim llpanel_type_rev_id As Integer
        Dim rs As ADODB.Recordset
        Dim rs_panels As ADODB.Recordset
        Dim avarPanels(,) As Object
        Dim list_id() As Integer
        Dim dt_templates As DataTable
        Dim New_criteria_tmp As clsSort
        Dim intPanelCount As Short
        Dim i_32 As Integer

        If New_criteria Is Nothing Then  'Assume new critereon
            intListCount = 4
            begintext = ""

            llpanel_type_rev_id = 0
            intAllRevs = -1
        Else
            New_criteria_tmp = New_criteria

            intListCount = 4
            begintext = New_criteria_tmp.begin

            llpanel_type_rev_id = New_criteria_tmp.ptrid
            intAllRevs = New_criteria_tmp.AllRevs
        End If

        If intListCount = 1 Then
            txtTemplateNameBegin.Text = ""
            ctlSingleList1.panel_type_rev_id = 0
        End If

        ' list_id is built 1-based, and slot 0 is never filled. When all revisions are requested,
        ' PanelTypeAllRevs supplies every revision id related to the chosen one; otherwise the
        ' list holds only the chosen id.
        If llpanel_type_rev_id <> 0 Then
            If intAllRevs = -1 Then
                'Determine the all revs and build array
                rs = New ADODB.Recordset
                'UPGRADE_WARNING: Couldn't resolve default property of object p_ptr. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                p_ptr = New PTServerDNET.clsProducts
                'UPGRADE_WARNING: Couldn't resolve default property of object p_ptr.get_PanelTypeAllRevs. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                rs = p_ptr.PanelTypeAllRevs(llpanel_type_rev_id)
                If Not rs Is Nothing Then
                    'UPGRADE_WARNING: Couldn't resolve default property of object rs.GetRows. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    avarPanels = rs.GetRows(, ADODB.BookmarkEnum.adBookmarkFirst, "panel_type_rev_id")
                    intPanelCount = UBound(avarPanels, 2)
                    ReDim list_id(intPanelCount + 1)
                    For x = 0 To intPanelCount Step 1
                        list_id(x + 1) = avarPanels(0, x)
                    Next x
                    'UPGRADE_NOTE: Object rs may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
                    rs = Nothing
                End If
            Else
                ReDim list_id(1)
                list_id(1) = llpanel_type_rev_id
            End If
        End If

        ' When no panel type is chosen, no hybrid option is set and only 32-bit panels are
        ' allowed, the list is filled with every product whose 32BitSupports flag is 1. The filter
        ' is put on a clone, so the cursor and filter of grecAllProducts are left as they were.
        ' When neither this block nor the one above runs, list_id is still unallocated when it is
        ' passed to the server.
        If llpanel_type_rev_id = 0 And g_lHybridOption = 0 And g_blnOnly32BitPanels = True Then
            rs_panels = grecAllProducts.Clone(ADODB.LockTypeEnum.adLockUnspecified)
            rs_panels.Filter = "[32BitSupports] = 1"
            intCount = rs_panels.RecordCount
            If intCount > 0 Then
                ReDim list_id(intCount)
                For i_32 = 0 To intCount - 1
                    'UPGRADE_WARNING: Couldn't resolve default property of object rs_panels.Fields. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    list_id(i_32 + 1) = rs_panels.Fields("panel_type_rev_id").Value
                    rs_panels.MoveNext()
                Next i_32
            End If
        End If

        ' The grid is unbound before the recordset it may be bound to is replaced. mTemplateCount
        ' is reset so that it stays 0 unless a non-empty result is bound below.
        tg_templates.DataSource = Nothing

        If Not mrecTemplateSubscribers Is Nothing Then
            mrecTemplateSubscribers = Nothing
        End If
        mTemplateCount = 0


        mrecTemplateSubscribers = New ADODB.Recordset
        mrecTemplateSubscribers_pri = New DataSet

        db_ptr = New DBPanelServerDNET.DBStation
        If db_ptr Is Nothing Then Exit Sub

        ' blnPriroza selects the DataSet path (the _pri methods) instead of the ADO recordset
        ' path.
        If blnPriroza = False Then
            'UPGRADE_WARNING: Couldn't resolve default property of object db_ptr.get_AllTemplatesForPaging(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            mrecTemplateSubscribers = db_ptr.AllTemplatesForPaging(intListCount, txtTemplateNameBegin.Text, list_id, templateMaxPageNo)
        Else
            'UPGRADE_WARNING: Couldn't resolve default property of object db_ptr.get_AllTemplatesForPaging(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            mrecTemplateSubscribers_pri = db_ptr.AllTemplatesForPaging_pri(intListCount, txtTemplateNameBegin.Text, list_id, templateMaxPageNo)
        End If


        new_truegrid_setup_columns()

        If blnPriroza = False Then
            'UPGRADE_WARNING: Couldn't resolve default property of object db_ptr.get_AllTemplatesForPaging(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            mrecTemplateSubscribers = db_ptr.AllTemplatesForPaging(intListCount, txtTemplateNameBegin.Text, list_id, templateMaxPageNo)

            If Not mrecTemplateSubscribers Is Nothing Then
                ' PageSize is fixed at 1024 rows. With more than one page, LoadCurrentPage copies
                ' the page in templatePageNo, clamped to the available pages, into
                ' mrecTemplateSubscribersCurrent; otherwise the full recordset itself becomes the
                ' current one. For example, 2500 rows give 3 pages of 1024, 1024 and 452 rows, and
                ' LoadCurrentPage copies at most PAGE_SIZE of the chosen page.
                If mrecTemplateSubscribers.RecordCount > 0 Then

                    mrecTemplateSubscribers.PageSize = 1024
                    If mrecTemplateSubscribers.PageCount > 1 Then
                        If LoadCurrentPage(mrecTemplateSubscribersCurrent, templatePageNo) = False Then Exit Sub
                    Else
                        templatePageNo = 1
                        mrecTemplateSubscribersCurrent = mrecTemplateSubscribers
                    End If
                Else
                    ' A RecordCount of zero, or below zero when the provider cannot count, resets
                    ' both page numbers to 1 before the same single-page check.
                    mrecTemplateSubscribers.PageSize = 1024
                    templateMaxPageNo = 1
                    templatePageNo = 1

                    If mrecTemplateSubscribers.PageCount > 1 Then
                        If LoadCurrentPage(mrecTemplateSubscribersCurrent, templatePageNo) = False Then Exit Sub
                    Else
                        templatePageNo = 1
                        mrecTemplateSubscribersCurrent = mrecTemplateSubscribers
                    End If
                End If

            Else
                ' A Nothing result also resets the page numbers, and the current recordset becomes
                ' Nothing too.
                templateMaxPageNo = 1
                templatePageNo = 1

                If Not mrecTemplateSubscribers Is Nothing AndAlso mrecTemplateSubscribers.PageCount > 1 Then
                    If LoadCurrentPage(mrecTemplateSubscribersCurrent, templatePageNo) = False Then Exit Sub
                Else
                    templatePageNo = 1
                    mrecTemplateSubscribersCurrent = mrecTemplateSubscribers
                End If
            End If

            ' Only a non-empty result is bound. After SortTemplates, the grid shows
            ' mrecTemplateSubscribersCurrent and mTemplateCount becomes its row count, so an empty
            ' result keeps the count at 0.
            If Not mrecTemplateSubscribers Is Nothing Then
                If mrecTemplateSubscribers.EOF = False Then
                    mrecTemplateSubscribers.MoveFirst()
                    SortTemplates()
                    tg_templates.DataSource = mrecTemplateSubscribersCurrent
                    mTemplateCount = mrecTemplateSubscribersCurrent.RecordCount
                    bind_template_grid()
                End If
            End If
            ' Buttons 0 and 1 go to the first and previous page, and buttons 2 and 3 to the next
            ' and last, matching their NavClicked values in DeterminePageBoundaries. On page 1 of
            ' 3, first and previous are disabled while next and last are enabled. On page 3 of 3,
            ' next and last are disabled while first and previous are enabled. With a single page,
            ' the whole paging strip is hidden.
            If templateMaxPageNo > 1 Then
                cmdPrevPage_0.Visible = True
                cmdPrevPage_1.Visible = True
                cmdPrevPage_2.Visible = True
                cmdPrevPage_3.Visible = True
                cmdPrevPage_4.Visible = True
                txtPageNumber.Visible = True
                vsePageno.Visible = True
                If templatePageNo <= 1 Then
                    cmdPrevPage_0.Enabled = False
                End If
                cmdPrevPage_1.Enabled = False
                If templatePageNo < templateMaxPageNo And templatePageNo > 1 Then
                    cmdPrevPage_0.Enabled = True
                    cmdPrevPage_1.Enabled = True
                    cmdPrevPage_2.Enabled = True
                    cmdPrevPage_3.Enabled = True
                ElseIf templatePageNo >= templateMaxPageNo Then
                    cmdPrevPage_2.Enabled = False
                    cmdPrevPage_3.Enabled = False
                    If templatePageNo > 1 Then
                        cmdPrevPage_0.Enabled = True
                        cmdPrevPage_1.Enabled = True
                    End If
                ElseIf templatePageNo <= 1 Then
                    cmdPrevPage_0.Enabled = False
                    cmdPrevPage_1.Enabled = False
                    If templatePageNo < templateMaxPageNo Then
                        cmdPrevPage_2.Enabled = True
                        cmdPrevPage_3.Enabled = True
                    End If
                End If
                vsePageno.Text = "Page " & CStr(templatePageNo) & " Of " & CStr(templateMaxPageNo)
            Else
                cmdPrevPage_0.Visible = False
                cmdPrevPage_1.Visible = False
                cmdPrevPage_2.Visible = False
                cmdPrevPage_3.Visible = False
                cmdPrevPage_4.Visible = False
                txtPageNumber.Visible = False
                vsePageno.Visible = False
            End If

        Else
            ' On the DataSet path the result is copied, so removing panel_id does not alter
            ' mrecTemplateSubscribers_pri; the navigation buttons later page this copy. NavClicked
            ' is reset to 0 so that a new search opens on the first page.
            mrecTemplateSubscribersCurrent_pri = mrecTemplateSubscribers_pri.Copy
            SortTemplates()
            mrecTemplateSubscribersCurrent_pri.Tables(0).Columns.Remove("panel_id")
            dt_templates = mrecTemplateSubscribersCurrent_pri.Tables(0)

            NavClicked = 0
            filltgTemplates_dtgBrowse(mrecTemplateSubscribersCurrent_pri)

            ' mTemplateCount counts every row of the result, not only the rows on the page shown.
            mTemplateCount = mrecTemplateSubscribersCurrent_pri.Tables(0).Rows.Count

        End If


        If mLastCriteria Is Nothing Then
            mLastCriteria = New clsSort
        End If
        ' mLastCriteria ends up holding New_criteria itself, which may be Nothing.
        mLastCriteria = New_criteria

        'inform user that no data was returned by their search
        'only if msgbox hasn't already been shown for this call to RefreshList

        'don't inform the user if the refresh was caused by a delete
        'rectemplatesubscribers will be empty after the delete if paging feature was used.
        If mTemplateCount = 0 Then
            If m_bHideMsg = False And blnDelSubClick = False Then
                ' When a name prefix was entered, it is appended to the message after the " begins
                ' with " text.
                If txtTemplateNameBegin.Text.Length > 0 Then
                    strResInfo = I18N(151, "No data was returned by this search") & Chr(13) & I18N(152, " begins with ") & txtTemplateNameBegin.Text
                Else
                    strResInfo = I18N(151, "No data was returned by this search")
                End If
                MsgBox(strResInfo & Chr(13) & I18N(153, "Please try again!"), MsgBoxStyle.Information + MsgBoxStyle.OKOnly, DOWNLOAD_CAPTION)

            End If
        End If

        If mTemplateCount <> 0 Then
            tg_templates.Refresh()

        End If
        ' With no rows, the record label is built by passing the "Record %s of %s" text and two
        ' zero arguments to Sprintf, which writes into strItem.
        If mTemplateCount = 0 Then 'Add 2-7-02
            Dim Added_account_Renamed As String
            Dim arAttList() As Object
            ReDim arAttList(1)
            arAttList(0) = CStr(0) : arAttList(1) = CStr(0)
            Added_account_Renamed = I18N(102, "Record %s of %s")
            'UPGRADE_WARNING: Couldn't resolve default property of object arAttList(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            Sprintf(strItem, Added_account_Renamed, arAttList)
            lblrecodpos.Text = strItem 'Add 2-7-02
        End If
        Exit Sub

' Any error in the search is reported under this method's name, and the sub ends with whatever
' state was set before the failing statement.
UserErrHandler:
        DisplayErrorMsg(Err.Number, Err.Description, "RefreshTemplatesForPaging")
    End Sub

    Private Sub tg_templates_RowEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles tg_templates.RowEnter

    End Sub

    Private Sub tg_templates_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles tg_templates.KeyUp
        ' Keeps Currentrow_tmp on the row where keyboard navigation left the grid.
        If Not tg_templates.CurrentRow Is Nothing Then
            Currentrow_tmp = tg_templates.CurrentRow.Index
        End If
    End Sub

    Private Sub tg_templates_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles tg_templates.MouseUp
    End Sub

    Private Sub tg_templates_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tg_templates.CurrentCellChanged
        ' Mouse or key selection moves the current template row and its "Record n of m" label.
        If tg_templates.CurrentRow Is Nothing Then Exit Sub
        Currentrow_tmp = tg_templates.CurrentRow.Index
        ' The row index within the page is offset by LowerBoundary, the 1-based number of the
        ' page's first row. If PAGE_SIZE were 50, page 2 of a longer list would have a
        ' LowerBoundary of 51, so its top row reads "Record 51 of 100".
        lblrecodpos.Text = I18N(115, "Record ") & tg_templates.CurrentRow.Index + LowerBoundary & I18N(113, " of ") & UpperBoundary
    End Sub

    Private Sub txtPageNumber_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPageNumber.Enter
        ' Enter in the box goes to the page, as its KeyPress does, instead of the form's default button.
        VB6.Support.SetDefault(cmdPrevPage_4, True)
    End Sub

    Private Sub txtPageNumber_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtPageNumber.KeyDown
        ' Ctrl+V and Shift+Insert paste only when the clipboard holds nothing but digits.
        If (e.KeyCode = Keys.V And e.Modifiers = Keys.Control) Or (e.KeyCode = Keys.Insert And e.Modifiers = Keys.Shift) Then
            e.SuppressKeyPress = (My.Computer.Clipboard.GetText Like "*[!0-9]*")
        End If
    End Sub

    Private Sub txtPageNumber_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtPageNumber.MouseDown
        ' As on the customer screen, the default context menu is replaced with an empty one, so it
        ' offers no paste.
        If txtPageNumber.ContextMenu Is Nothing Then txtPageNumber.ContextMenu = New ContextMenu()
    End Sub
    ''' <summary>
    ''' Shows one page of the given DataSet in tg_templates. Rows are copied into dt_templates in
    ''' descending account_id order, DeterminePageBoundaries picks the page from NavClicked and the
    ''' paging buttons are set from CurrentPage and pages. A DataView filtered to the page's
    ''' account_id range then becomes the grid source. Errors are shown in a message box, and the
    ''' Finally block restores the cursor.
    ''' </summary>
    Private Sub filltgTemplates_dtgBrowse(ByVal dtsTableData As System.Data.DataSet)
        Try
            Me.Cursor = Cursors.WaitCursor
            Dim dtSource As DataTable
            Dim dvCurrentPageView As DataView
            Dim strFilter As String
            dtSource = dtsTableData.Tables(0)
            Dim sel_str As String 'SELECT STATEMENT
            Dim dr As DataRow
            ' Clone copies only the schema. ImportRow then brings the rows over in descending
            ' account_id order, which is the order the page boundaries count in.
            dt_templates = dtSource.Clone
            sel_str = "account_id desc"

            For Each dr In dtSource.Select("", sel_str)
                dt_templates.ImportRow(dr)
            Next

            DeterminePageBoundaries(dt_templates)  'get current boundaries for paging function
            If pages > 1 Then

                cmdPrevPage_0.Visible = True
                cmdPrevPage_1.Visible = True
                cmdPrevPage_2.Visible = True
                cmdPrevPage_3.Visible = True
                cmdPrevPage_4.Visible = True
                txtPageNumber.Visible = True
                vsePageno.Visible = True
                ' Uses the same enable rules as the recordset path, driven by CurrentPage and
                ' pages instead of the template page fields.
                If CurrentPage < pages And CurrentPage <> 1 Then
                    cmdPrevPage_0.Enabled = True
                    cmdPrevPage_1.Enabled = True
                    cmdPrevPage_2.Enabled = True
                    cmdPrevPage_3.Enabled = True
                ElseIf CurrentPage >= pages Then
                    cmdPrevPage_2.Enabled = False
                    cmdPrevPage_3.Enabled = False
                    If CurrentPage > 1 Then
                        cmdPrevPage_0.Enabled = True
                        cmdPrevPage_1.Enabled = True
                    End If
                ElseIf CurrentPage <= 1 Then
                    cmdPrevPage_0.Enabled = False
                    cmdPrevPage_1.Enabled = False
                    If CurrentPage < pages Then
                        cmdPrevPage_2.Enabled = True
                        cmdPrevPage_3.Enabled = True
                    End If
                End If
                vsePageno.Text = "Page " & CurrentPage & " Of " & pages
            Else 'only one page so hide the paging buttons
                cmdPrevPage_0.Visible = False
                cmdPrevPage_1.Visible = False
                cmdPrevPage_2.Visible = False
                cmdPrevPage_3.Visible = False
                cmdPrevPage_4.Visible = False
                txtPageNumber.Visible = False
                vsePageno.Visible = False
            End If

            dvCurrentPageView = New DataView(dt_templates)

            ' Because rows run in descending account_id order, the page's first row holds the
            ' largest id, RecordID1, and its last row the smallest, RecordID2. With ids 100 down
            ' to 1 and a PAGE_SIZE of 10, page 2 holds rows 11 to 20, ids 90 to 81, so the filter
            ' is account_id >= 81 and <= 90. With neither id set, the view shows every row.
            If RecordID2 <> "" Or RecordID1 <> "" Then
                strFilter = "account_id >= " & RecordID2 & " and account_id <= " & RecordID1
                dvCurrentPageView.RowFilter = strFilter
            End If
            tg_templates.DataSource = dvCurrentPageView
            If tg_templates.Rows.Count > 0 Then
                lblrecodpos.Visible = True

                ' The label is blank when no row is selected and shows record 1 when there is no
                ' current row.
                If tg_templates.SelectedRows.Count <= 0 Then
                    lblrecodpos.Text = ""
                ElseIf tg_templates.CurrentRow Is Nothing Then
                    lblrecodpos.Text = I18N(115, "Record ") & " 1 " & I18N(113, " of ") & UpperBoundary
                Else
                    lblrecodpos.Text = I18N(115, "Record ") & tg_templates.CurrentRow.Index + LowerBoundary & I18N(113, " of ") & UpperBoundary
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Sets pages, CurrentPage, LowerBoundary, UpperBoundary, RecordID1 and RecordID2 for the page
    ''' chosen by NavClicked. Boundaries are 1-based row numbers in dsPages, so rows are read at the
    ''' boundary minus 1.
    ''' </summary>
    Private Sub DeterminePageBoundaries(ByVal dsPages As DataTable)
        Dim TotalRecords As Integer 'determine total record count
        TotalRecords = dsPages.Rows.Count
        ' pages is the row count divided by PAGE_SIZE, rounded up. With a PAGE_SIZE of 10, 95 rows
        ' give 9 remainder 5, so 10 pages, while 90 rows give 9. Up to PAGE_SIZE rows make one
        ' page. An empty table returns at once and leaves every paging field as it was.
        If PAGE_SIZE < TotalRecords Then
            If TotalRecords Mod PAGE_SIZE > 0 Then
                pages = TotalRecords \ PAGE_SIZE + 1
            Else
                pages = TotalRecords \ PAGE_SIZE
            End If
        ElseIf TotalRecords < 1 Then 'no records...
            Exit Sub
        Else
            pages = 1
        End If

        Select Case NavClicked
            Case =0 'Top - Navigation
                CurrentPage = 1
                ' A page's first row number is PAGE_SIZE times the page, minus PAGE_SIZE, plus 1;
                ' with a PAGE_SIZE of 10, page 3 starts at row 21.
                LowerBoundary = PAGE_SIZE * CurrentPage - PAGE_SIZE + 1
                If PAGE_SIZE < TotalRecords Then
                    UpperBoundary = PAGE_SIZE * CurrentPage
                Else
                    UpperBoundary = TotalRecords
                End If
                RecordID1 = dsPages.Rows(LowerBoundary - 1).Item("account_id").ToString
                RecordID2 = dsPages.Rows(UpperBoundary - 1).Item("account_id").ToString
            Case =1 'Previous - Navigation
                txtPageNumber.Text = ""
                ' Previous clears the typed page number and never goes below page 1.
                If CurrentPage <> 1 Then CurrentPage = CurrentPage - 1
                LowerBoundary = PAGE_SIZE * CurrentPage - PAGE_SIZE + 1
                If PAGE_SIZE < TotalRecords Then
                    UpperBoundary = PAGE_SIZE * CurrentPage
                Else
                    UpperBoundary = TotalRecords
                End If
                RecordID1 = dsPages.Rows(LowerBoundary - 1).Item("account_id").ToString
                RecordID2 = dsPages.Rows(UpperBoundary - 1).Item("account_id").ToString
            Case =2 'Next - Navigation
                txtPageNumber.Text = ""
                ' Next stops at the last page, whose upper boundary is the total row count so that
                ' a short final page is read correctly; 95 rows in pages of 10 put rows 91 to 95
                ' on page 10.
                If CurrentPage <> pages Then CurrentPage = CurrentPage + 1
                LowerBoundary = PAGE_SIZE * CurrentPage - PAGE_SIZE + 1
                If CurrentPage = pages Then : UpperBoundary = TotalRecords
                Else : UpperBoundary = PAGE_SIZE * CurrentPage
                End If
                RecordID1 = dsPages.Rows(LowerBoundary - 1).Item("account_id").ToString
                RecordID2 = dsPages.Rows(UpperBoundary - 1).Item("account_id").ToString
            Case =3 'Bottom - Navigation
                txtPageNumber.Text = ""
                ' Last jumps straight to the final page, which always ends at the total row count.
                CurrentPage = pages
                LowerBoundary = PAGE_SIZE * CurrentPage - PAGE_SIZE + 1
                UpperBoundary = TotalRecords
                RecordID1 = dsPages.Rows(LowerBoundary - 1).Item("account_id").ToString
                RecordID2 = dsPages.Rows(UpperBoundary - 1).Item("account_id").ToString
            Case =4 'Specific Page
                ' A typed page is taken only when it is numeric and below 32768. A larger number
                ' brings a message and resets to page 1, and non-numeric text brings a message and
                ' leaves CurrentPage unchanged. The page is then clamped into 1..pages with a
                ' message, so typing 12 on a 10-page list shows page 10.
                If IsNumeric(txtPageNumber.Text) Then
                    If CDbl(txtPageNumber.Text) < 32768 Then CurrentPage = CInt(txtPageNumber.Text)
                    If CDbl(txtPageNumber.Text) >= 32768 Then
                        MsgBox(I18N(206, INVALID_PAGE_DISPLAY_FIRST), MsgBoxStyle.Information, DOWNLOAD_CAPTION)
                        txtPageNumber.Text = ""
                        txtPageNumber.Focus()
                        CurrentPage = 1
                    End If
                Else
                    MsgBox(I18N(206, INVALID_PAGE_DISPLAY_FIRST), MsgBoxStyle.Information, DOWNLOAD_CAPTION)
                    txtPageNumber.Focus()
                End If
                If CurrentPage > pages Then
                    CurrentPage = pages
                    MsgBox(I18N(207, INVALID_PAGE_DISPLAY_LAST), MsgBoxStyle.Information, DOWNLOAD_CAPTION)
                    txtPageNumber.Text = ""
                    txtPageNumber.Focus()
                ElseIf CurrentPage < 1 Then
                    CurrentPage = 1
                    MsgBox(I18N(206, INVALID_PAGE_DISPLAY_FIRST), MsgBoxStyle.Information, DOWNLOAD_CAPTION)
                    txtPageNumber.Text = ""
                    txtPageNumber.Focus()
                End If
                LowerBoundary = PAGE_SIZE * CurrentPage - PAGE_SIZE + 1
                If PAGE_SIZE < TotalRecords And CurrentPage <> pages Then
                    UpperBoundary = PAGE_SIZE * CurrentPage
                Else
                    UpperBoundary = TotalRecords
                End If
                RecordID1 = dsPages.Rows(LowerBoundary - 1).Item("account_id").ToString
                RecordID2 = dsPages.Rows(UpperBoundary - 1).Item("account_id").ToString
            ' Any other NavClicked value recomputes the boundaries for the page already in
            ' CurrentPage.
            Case Else 'Unknown - keep the current page
                LowerBoundary = PAGE_SIZE * CurrentPage - PAGE_SIZE + 1
                If PAGE_SIZE < TotalRecords Then
                    UpperBoundary = PAGE_SIZE * CurrentPage
                Else
                    UpperBoundary = TotalRecords
                End If
                RecordID1 = dsPages.Rows(LowerBoundary - 1).Item("account_id").ToString
                RecordID2 = dsPages.Rows(UpperBoundary - 1).Item("account_id").ToString
        End Select
    End Sub
    ''' <summary>
    ''' Goes to the page typed in txtPageNumber; an empty box only brings a prompt.
    ''' </summary>
    Private Sub cmdPrevPage_4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrevPage_4.Click
        Try
            NavClicked = 4
            If txtPageNumber.Text = "" Then
                MessageBox.Show("Please enter a valid number.", "Information")
            Else
                filltgTemplates_dtgBrowse(mrecTemplateSubscribersCurrent_pri)
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Each navigation button sets its NavClicked code, 0 for first, 1 for previous, 2 for next and
    ''' 3 for last, and then redraws from mrecTemplateSubscribersCurrent_pri, the copy made by
    ''' RefreshTemplatesForPaging.
    ''' </summary>
    Private Sub cmdPrevPage_0_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdPrevPage_0.Click
        Try
            NavClicked = 0
            filltgTemplates_dtgBrowse(mrecTemplateSubscribersCurrent_pri)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub cmdPrevPage_1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdPrevPage_1.Click
        Try
            NavClicked = 1
            filltgTemplates_dtgBrowse(mrecTemplateSubscribersCurrent_pri)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub
    Private Sub cmdPrevPage_2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdPrevPage_2.Click
        Try
            NavClicked = 2
            filltgTemplates_dtgBrowse(mrecTemplateSubscribersCurrent_pri)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub
    Private Sub cmdPrevPage_3_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdPrevPage_3.Click
        Try
            NavClicked = 3
            filltgTemplates_dtgBrowse(mrecTemplateSubscribersCurrent_pri)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub txtPageNumber_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtPageNumber.KeyPress
        Dim txtBox As TextBox = sender
        Dim KeyAscii As Char = e.KeyChar
        ' Enter, code 13, runs the go-to-page button and is swallowed so it does not reach the
        ' box.
        If Convert.ToInt32(e.KeyChar) = 13 Then
            cmdPrevPage_4_Click(sender, e)
            e.Handled = True
        End If
        ' Any key other than Backspace (code 8) that lies outside the digit codes 48 to 57 is
        ' marked handled first. The later checks can clear that mark only for a digit, and only
        ' while appending it still gives numeric text, so in effect the box accepts digits and
        ' Backspace.
        If Asc(e.KeyChar) <> 8 Then
            If Asc(e.KeyChar) < 48 Or Asc(e.KeyChar) > 57 Then
                e.Handled = True
            End If
        End If

        If IsNumeric(e.KeyChar) And e.KeyChar <> "-" Then 'is numeric
            e.Handled = Not IsNumeric(txtBox.Text & e.KeyChar)
        ElseIf e.KeyChar = "." Then 'check for period 
            If txtBox.SelectedText = "." Or IsNumeric(txtBox.Text & e.KeyChar) Then 'check for existing
            Else
                e.Handled = True ''make sure only one '.' user types in
            End If
        ElseIf e.KeyChar = "-" Then 'gotta be the negative sign #starting with a number is tricky#
            If txtBox.SelectionStart <> 0 Or VB.Left(txtBox.Text, 1) = "-" Then 'see if the cursor location is not 0 or a sign exists
                e.Handled = True 'make sure only one '-' user types in and only valid 1st char in textbox
            End If
        Else 'check for any other thing control characters!
            If Not Char.IsControl(e.KeyChar) Then
                e.Handled = True
            End If
        End If
    End Sub

End Class
