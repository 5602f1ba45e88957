' Pages the customer list and handles the events of the customer grid tg_customer.
' DeterminePageBoundaries reads the sort and filter controls and NavClicked, then sets
' CurrentPage, LowerBoundary, UpperBoundary, the first and last Account_id of the page, and
' g_nMaxPageNo. FillPanelDetails adds panel names and local times to the loaded table
' mRecSubscriberList_pri, and CellFormatting colours disabled panels red. Selecting a row records
' the selected revision and account and shows a position built from LowerBoundary and
' TotalRowCount. MouseMove stores x1 and y1, which DoubleClick hit-tests and MouseUp uses to place
' the context menu; KeyDown clears blnHeader, which DoubleClick checks.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Windows.Forms
Imports System.ComponentModel
Imports ADODB.DataTypeEnum
Imports DBPanelServerDNET
Imports System.Drawing

Partial Friend Class Frmcustomer
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rows per page, used for the page count and for each page's first and last 1-based row
    ''' numbers.
    ''' </summary>
    Private Const PAGE_SIZE As Integer = 1024

    ''' <summary>
    ''' Computes the 1-based row range of the page that NavClicked asks for and stores it in the
    ''' form's paging fields; dsPages only supplies the first and last Account_id of the page
    ''' already fetched.
    ''' </summary>
    Private Sub DeterminePageBoundaries(ByVal dsPages As DataTable)
        Try
            Dim objDB As New DBPanelServerDNET.DBStation
            Dim objSort As New clsSort
            Dim varStartDate As Object
            Dim varEndDate As Object

            ' Sort choices 8, 9 and 10 filter on the two date pickers, so the date range is
            ' checked and converted first.
            If cmbsort.SelectedIndex = 8 Or cmbsort.SelectedIndex = 9 Or cmbsort.SelectedIndex = 10 Then
                With objSort
                    varStartDate = CSDate_0.Value
                    varEndDate = CSDate_1.Value

                    ' On a reversed range, the pickers are reset to two days ago through tomorrow
                    ' and the method returns before paging, so every paging field keeps its
                    ' previous value.
                    If (Not IsDBNull(varStartDate) Or Not IsDBNull(varEndDate)) And (varStartDate > varEndDate) Then
                        Call MsgBox(I18N(211, "Invalid date range!  Setting Date Range to defaults."), MsgBoxStyle.Information)
                        CSDate_0.Value = Now.AddDays(-2)
                        CSDate_1.Value = Now.AddDays(1)
                        varEndDate = CSDate_0.Value
                        varStartDate = CSDate_1.Value
                        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
                        Exit Sub
                    Else
                        ' When index is 1, the begin and receiver text filters are used instead of
                        ' dates; otherwise gODBC picks the date literal format for the ODBC or JET
                        ' backend.
                        If index = 1 Then
                            .begin = txtbegin.Text
                            .rcvr = txtrcvr.Text
                        ElseIf gODBC = 1 Then
                            .dtStart = ODBC_DateToSQL(varStartDate)
                            .dtEnd = ODBC_DateToSQL(varEndDate)
                        Else
                            .dtStart = JET_DateToSQL(CDbl(varStartDate))
                            .dtEnd = JET_DateToSQL(CDbl(varEndDate))
                        End If
                        .Index = cmbsort.SelectedIndex
                        .ptrid = ctlSingleList1_old.panel_type_rev_id
                        If chkAllRevisions.Checked = False Then
                            .AllRevs = 0
                        Else
                            ' In VB, True converts to -1, which is the value the all-revisions
                            ' check below compares against.
                            .AllRevs = True
                        End If
                    End If
                End With
            Else
                With objSort
                    .begin = txtbegin.Text
                    .rcvr = txtrcvr.Text
                    ' When index is 0, the chosen sort is used; when it is 1, sort 0 is forced.
                    ' Any other value leaves Index unset.
                    If index = 0 Then
                        .Index = cmbsort.SelectedIndex
                    ElseIf index = 1 Then
                        .Index = 0
                    End If
                    .ptrid = ctlSingleList1_old.panel_type_rev_id
                    If chkAllRevisions.Checked = False Then
                        .AllRevs = 0
                    Else
                        .AllRevs = True
                    End If
                End With
            End If

            Dim i As Short
            Dim arrPanelTypes() As Integer
            Dim rsPanelTypeRevs As New ADODB.Recordset
            Dim objPanelType As New PTServerDNET.clsProducts
            Dim varPnlTypeRevIDs As Object(,)
            'Only do this if we were actually passed a @PTRID.
            If objSort.ptrid Then
                'Check to see if associated ID is the "all revs" ID.
                If objSort.AllRevs = -1 Then
                    'Call a stored procedure that returns all revisions of the specified panel type.
                    'The method will either return the RecordsetClass obj or nothing
                    rsPanelTypeRevs = objPanelType.PanelTypeAllRevs(objSort.ptrid)
                    ' GetRows returns fields in the first dimension and rows in the second, so
                    ' UBound on dimension 2 is the row count minus one.
                    If Not rsPanelTypeRevs Is Nothing Then
                        'Puts the retrieved records into an array of object
                        varPnlTypeRevIDs = rsPanelTypeRevs.GetRows(-1, ADODB.BookmarkEnum.adBookmarkFirst, "panel_type_rev_id")
                        'Store the number of revisions passed into the array in a variable for
                        'use as the upper bound value.
                        i = UBound(CType(varPnlTypeRevIDs, System.Array), 2)

                        ' IDs are stored from slot 1 upward. For example, three revisions give i =
                        ' 2, an upper bound of 3, and IDs in slots 1 to 3, with slot 0 left at its
                        ' default.
                        ReDim arrPanelTypes(i + 1)
                        For UpperBound As Short = 0 To i
                            arrPanelTypes(UpperBound + 1) = varPnlTypeRevIDs(0, UpperBound) 'Move ID being passed into array
                        Next
                        rsPanelTypeRevs = Nothing
                    End If
                Else
                    ReDim arrPanelTypes(1)
                    arrPanelTypes(0) = objSort.ptrid
                End If
            End If

            TotalRowCount = totalCustomersCount
            Dim varTotalRowPages As Integer

            'Calculate the Total Pages Available for pagination
            If PAGE_SIZE < TotalRowCount Then
                If TotalRowCount Mod PAGE_SIZE > 0 Then
                    varTotalRowPages = CInt(TotalRowCount \ PAGE_SIZE) + 1
                Else
                    varTotalRowPages = CInt(TotalRowCount / PAGE_SIZE)
                End If
            ElseIf TotalRowCount < 1 Then
                Exit Sub
            Else
                varTotalRowPages = 1
            End If

            If NavClicked = "FirstRec" Then

                CurrentPage = 1
                ' The lower boundary is PAGE_SIZE * page - 1023, giving 1 for page 1 and 2049 for
                ' page 3.
                LowerBoundary = (PAGE_SIZE * CurrentPage) - (PAGE_SIZE - 1)
                If PAGE_SIZE < TotalRowCount Then
                    UpperBoundary = (PAGE_SIZE * CurrentPage)
                Else
                    UpperBoundary = TotalRowCount
                End If
            ElseIf NavClicked = "LastRec" Then

                ' The last page always ends at TotalRowCount. For example, with 2500 rows page 3
                ' covers 2049 to 2500.
                CurrentPage = varTotalRowPages
                LowerBoundary = (PAGE_SIZE * CurrentPage) - (PAGE_SIZE - 1)
                UpperBoundary = TotalRowCount
            ElseIf NavClicked = "NextRec" Then
                ' The page advances only if it is not already the last one, and the last page ends
                ' at TotalRowCount instead of a full multiple of PAGE_SIZE.
                If CurrentPage <> varTotalRowPages Then CurrentPage = CurrentPage + 1
                LowerBoundary = (PAGE_SIZE * CurrentPage) - (PAGE_SIZE - 1)
                If CurrentPage = varTotalRowPages Then
                    UpperBoundary = TotalRowCount
                Else
                    UpperBoundary = (PAGE_SIZE * CurrentPage)
                End If
            ElseIf NavClicked = "PreviousRec" Then
                ' The page goes back only above page 1, so pressing Previous on the first page
                ' shows page 1 again.
                If CurrentPage <> 1 Then CurrentPage = CurrentPage - 1
                LowerBoundary = (PAGE_SIZE * CurrentPage) - (PAGE_SIZE - 1)
                If PAGE_SIZE < TotalRowCount Then
                    UpperBoundary = (PAGE_SIZE * CurrentPage)
                Else
                    UpperBoundary = TotalRowCount
                End If
            ElseIf NavClicked = "Go" Then
                If IsNumeric(txtPageNumber.Text) Then
                    ' Values of 32768 or more fall back to page 1 before CShort is reached,
                    ' because CShort cannot hold anything above 32767. Non-numeric text also falls
                    ' back to page 1.
                    If CDbl(txtPageNumber.Text) >= 32768 Then
                        MsgBox(I18N(206, INVALID_PAGE_DISPLAY_FIRST), MsgBoxStyle.Information, DOWNLOAD_CAPTION)
                        txtPageNumber.Text = ""
                        txtPageNumber.Focus()
                        CurrentPage = 1
                    Else
                        CurrentPage = CShort(txtPageNumber.Text)
                    End If
                Else
                    MsgBox(I18N(206, INVALID_PAGE_DISPLAY_FIRST), MsgBoxStyle.Information, DOWNLOAD_CAPTION)
                    txtPageNumber.Text = ""
                    txtPageNumber.Focus()
                    CurrentPage = 1
                End If

                ' The typed page is clamped into the range 1 to the page count. The message shown
                ' depends on which end was passed, and the text box is cleared for new input.
                If CurrentPage > varTotalRowPages Then
                    CurrentPage = varTotalRowPages
                    MsgBox(I18N(207, INVALID_PAGE_DISPLAY_LAST), MsgBoxStyle.Information, DOWNLOAD_CAPTION)
                    txtPageNumber.Text = ""
                    txtPageNumber.Focus()
                ElseIf CurrentPage < 1 Then
                    CurrentPage = 1
                    MsgBox(I18N(206, INVALID_PAGE_DISPLAY_FIRST), MsgBoxStyle.Information, DOWNLOAD_CAPTION)
                    txtPageNumber.Text = ""
                    txtPageNumber.Focus()
                End If

                LowerBoundary = (PAGE_SIZE * CurrentPage) - (PAGE_SIZE - 1)
                ' The upper boundary is PAGE_SIZE * page except on the last page, or when
                ' everything fits on one page; in those cases it is the total row count.
                If (PAGE_SIZE < TotalRowCount) And (CurrentPage <> varTotalRowPages) Then
                    UpperBoundary = (PAGE_SIZE * CurrentPage)
                Else
                    UpperBoundary = TotalRowCount
                End If
            Else
                ' With no recognised navigation request, the current page's range is recomputed,
                ' for example after the row total has changed.
                LowerBoundary = (PAGE_SIZE * CurrentPage) - (PAGE_SIZE - 1)
                If (PAGE_SIZE < TotalRowCount) And (CurrentPage <> varTotalRowPages) Then
                    UpperBoundary = (PAGE_SIZE * CurrentPage)
                Else
                    UpperBoundary = TotalRowCount
                End If
            End If

            'Save the first & last record identifiers in the paged dataset
            If Not dsPages Is Nothing AndAlso dsPages.Rows.Count > 0 Then
                ' These IDs come from the first and last rows of dsPages, and they are only
                ' updated when that table has rows.
                RecordID1 = dsPages.Rows(0).Item("Account_id").ToString
                RecordID2 = dsPages.Rows(dsPages.Rows.Count - 1).Item("Account_id").ToString
            End If

            'Set the global maxpage variable
            g_nMaxPageNo = CShort(varTotalRowPages)

            ' The inner exception's message is shown when one exists, because it usually holds the
            ' underlying cause.
            Exit Sub
        Catch e As Exception
            If e.InnerException IsNot Nothing Then
                MessageBox.Show(e.InnerException.Message)
            Else
                MessageBox.Show(e.Message)
            End If
        End Try
    End Sub


    ''' <summary>
    ''' Adds a Panel_names column to the first table of mRecSubscriberList_pri, fills it for each
    ''' row through panelNameUsed, and converts three date columns to local time. Adding the column
    ''' throws if it already exists, so this must run once per freshly loaded table.
    ''' </summary>
    Private Sub FillPanelDetails()

        Dim UserColumnText As DataColumn

        Dim type_System_string As Type = Type.GetType("System.String")
        UserColumnText = New DataColumn("Panel_names", type_System_string)
        ' Rows receive this default text until the loop overwrites it; CellFormatting colours
        ' cells containing the localized DISABLED text red.
        UserColumnText.DefaultValue = "DISABLED"
        UserColumnText.ColumnName = "Panel_names"
        mRecSubscriberList_pri.Tables(0).Columns.Add(UserColumnText)

        Dim panel_type_rev_id As String

        Dim i As Integer
        For i = 0 To mRecSubscriberList_pri.Tables(0).Rows.Count - 1
            panel_type_rev_id = CStr(mRecSubscriberList_pri.Tables(0).Rows(i).Item("panel_type_rev_id"))
            mRecSubscriberList_pri.Tables(0).Rows(i).Item("Panel_names") = panelNameUsed(CInt(panel_type_rev_id))

            If Not IsDBNull(mRecSubscriberList_pri.Tables(0).Rows(i).Item("Date_Order")) Then
                Dim x1 As Date
                x1 = CDate(mRecSubscriberList_pri.Tables(0).Rows(i).Item("Date_Order"))
                ' ToLocalTime treats a date whose Kind is Unspecified as UTC, so stored values are
                ' assumed to be UTC. Null dates are left as they are.
                mRecSubscriberList_pri.Tables(0).Rows(i).Item("Date_Order") = x1.ToLocalTime
            End If
            If Not IsDBNull(mRecSubscriberList_pri.Tables(0).Rows(i).Item("Create_Date")) Then
                Dim x2 As Date
                x2 = CDate(mRecSubscriberList_pri.Tables(0).Rows(i).Item("Create_Date"))
                mRecSubscriberList_pri.Tables(0).Rows(i).Item("Create_Date") = x2.ToLocalTime
            End If
            If Not IsDBNull(mRecSubscriberList_pri.Tables(0).Rows(i).Item("date_modify")) Then
                Dim x3 As Date
                x3 = CDate(mRecSubscriberList_pri.Tables(0).Rows(i).Item("date_modify"))
                mRecSubscriberList_pri.Tables(0).Rows(i).Item("date_modify") = x3.ToLocalTime
            End If
        Next

    End Sub

    Private Sub tg_customer_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles tg_customer.CellFormatting
        'called during display/formating section of the
        'grid functions
        Dim strValue As String = ""
        ' The column is matched by its localized header name, so the test follows the active
        ' language.
        If tg_customer.Columns(e.ColumnIndex).Name = I18N(77, "Panel Name") Then

            If Not IsDBNull(e.Value) And e.Value IsNot Nothing Then
                strValue = e.Value

                If tg_customer.Rows.Count() > 0 Then
                    Dim sDisabled As String = I18N(462, "DISABLED")
                    ' The red colour applies both to exact matches and to names that only contain
                    ' the disabled marker.
                    If e.Value = sDisabled Or strValue.Contains(sDisabled) Then
                        e.CellStyle.ForeColor = Color.Red
                    End If
                End If
            End If

        End If

    End Sub

    Private Sub tg_customer_RowStateChanged(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewRowStateChangedEventArgs) Handles tg_customer.RowStateChanged
        Try
            ' Only selection changes matter here; deselection and other state changes fall through
            ' without doing anything.
            If e.Row.Selected = True Then
                LogTraceInfo(0, "Download32.exe -> frmcustomer.frm-> tg_customer_RowStateChanged", "Selected Row " & CStr(e.Row.Index))
                ' Mono selects the row again when the current cell moves, which raises this event
                ' again; the cell is moved only when it is on another row.
                If tg_customer.CurrentCell Is Nothing OrElse tg_customer.CurrentCell.RowIndex <> e.Row.Index Then tg_customer.CurrentCell = tg_customer.Rows(e.Row.Index).Cells(0)
                ' If either ID column is missing, the method returns before the view-log controls
                ' and the record position text are updated.
                If tg_customer.Columns.Contains("panel_type_rev_id") = True Then
                    mSelectedRevID = CInt(tg_customer.Rows(e.Row.Index).Cells("panel_type_rev_id").Value)
                Else
                    Exit Sub
                End If
                ' The column is named Account_ID (Frmcustomer.GridColumns.vb); Mono's Columns.Contains matches names case-sensitively.
                If tg_customer.Columns.Contains("Account_ID") = True Then
                    mSelectedAccountId = CInt(tg_customer.Rows(e.Row.Index).Cells("Account_id").Value)
                Else
                    Exit Sub
                End If
                ' The selected revision and account drive which schedule and view-log actions are
                ' enabled.
                EnableScheduleViewlog(mSelectedRevID, mSelectedAccountId)
                UpdateControlsForPiranha()
                If tg_customer.CurrentRow Is Nothing Then
                    If (g_IsIntl) Then
                        ' The international form appends a trailing localized piece so that
                        ' languages can wrap the numbers in their own word order.
                        txtRecordPos.Text = I18N(552, "Record ") & "1" & I18N(553, " of ") & CStr(tg_customer.RowCount()) & I18N(554, "")
                    Else
                        txtRecordPos.Text = I18N(115, "Record ") & "1" & I18N(113, " of ") & CStr(tg_customer.RowCount())
                    End If
                Else
                    If (g_IsIntl) Then
                        ' Grid rows are 0-based within the page, so adding LowerBoundary gives the
                        ' absolute row number. For example, row index 5 on page 2 shows 5 + 1025 =
                        ' 1030 of TotalRowCount.
                        txtRecordPos.Text = I18N(552, "Record ") & CStr(tg_customer.CurrentRow.Index + LowerBoundary) & I18N(553, " of ") & CStr(TotalRowCount) & I18N(554, "")
                    Else
                        txtRecordPos.Text = I18N(115, "Record ") & CStr(tg_customer.CurrentRow.Index + LowerBoundary) & I18N(113, " of ") & CStr(TotalRowCount)
                    End If
                    txtLastCommunication.Text = LastCommunication_Date()
                End If
            End If
        Catch e1 As Exception
            MessageBox.Show(e1.Message)
        End Try
    End Sub

    Private Sub tg_customer_DoubleClick(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles tg_customer.DoubleClick
        On Error GoTo L1
        Dim hti As DataGridView.HitTestInfo

        ' DoubleClick provides no coordinates, so the hit test uses the last pointer position
        ' stored by MouseMove. Double-clicks on column headers are ignored.
        hti = tg_customer.HitTest(x1, y1)
        If hti.Type = DataGridViewHitTestType.ColumnHeader Then Exit Sub

        'The following checks to see if the lower modify button is enabled or not.
        'If it is enabled, that means the user does not have reverse engineering rights and
        'the modify button is disabled (ActiveX/.dll is the only way to get to modify prodcts screen
        'without reverse engineering rights).  If this is the case, then we want to display
        'a message box and exit out of the sub-routine.
        If cmdPanelModify.Enabled = True Then
            ' An enabled modify button is clicked directly. Otherwise, unless blnHeader is set, a
            ' message is chosen in priority order: resource 651 for no access, 729 when a template
            ' executable is open, and 1008 in every other case.
            cmdPanelModify.PerformClick()
        ElseIf blnHeader <> True Then
            If gno_access = True Then
                strResInfo = mobjCompassErrRes.Description(651)
                Call MsgBox(strResInfo, MsgBoxStyle.Critical, DOWNLOAD_CAPTION)
            ElseIf gTemplateExeOpen = True Then
                strResInfo = mobjCompassErrRes.Description(729)
                Call MsgBox(strResInfo, MsgBoxStyle.Critical, DOWNLOAD_CAPTION)
            Else
                strResInfo = mobjCompassErrRes.Description(1008)
                Call MsgBox(strResInfo, MsgBoxStyle.Critical, DOWNLOAD_CAPTION)
            End If
        End If
L0:
        Exit Sub
L1:
        ' Every error number is reported with the handler name, then execution resumes at L0 to
        ' leave quietly.
        Select Case Err.Number
            Case Else
                DisplayErrorMsg(Err.Number, Err.Description, "tg_customer_DblClick")
        End Select
        Resume L0

    End Sub

    Private Sub tg_customer_GotFocus(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles tg_customer.GotFocus

        ' Columns 7 and 8 are addressed by position and get the user-defined field captions each
        ' time the grid gains focus.
        Call UserDefinedCaptions(muser_field1, muser_field2)

        tg_customer.Columns(7).HeaderText = muser_field1
        tg_customer.Columns(8).HeaderText = muser_field2
    End Sub

    Private Sub tg_customer_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles tg_customer.KeyDown
        ' Clearing blnHeader makes a later double-click show its messages.
        blnHeader = False
        If mRecSubscriberList_pri Is Nothing Then Exit Sub
        Select Case e.KeyCode
            Case System.Windows.Forms.Keys.Delete
                ' Delete is routed through the delete button's handler, so it behaves exactly like
                ' a click on that button.
                BtnDelete_Click(btndelete, New System.EventArgs())
            Case System.Windows.Forms.Keys.Enter, System.Windows.Forms.Keys.Return
                If cmdPanelModify.Enabled Then
                    blnHeader = False
                    cmdPanelModify_Click(cmdPanelModify, New System.EventArgs())
                    ' Suppressing the key press stops Enter from also moving the grid to the next
                    ' row after the modify screen is opened.
                    e.SuppressKeyPress = True
                End If
        End Select

        ' e.Shift is Boolean, so Shift held gives -1 And 3 = 3 and the test passes; without Shift
        ' it gives 0. Panel_ID stays 0 when the subscriber detail recordset is missing or empty,
        ' and the revision ID stays 0 when its cell is null.
        If e.Control And (e.Shift And 3) = 3 And e.KeyCode = System.Windows.Forms.Keys.OemQuestion Then ' Ctrl-Shift-? -> for Internal use 
            mSelectedAccountId = tg_customer.Rows(tg_customer.CurrentRow.Index).Cells.Item("Account_id").Value
            Dim mSubID As Integer = mSelectedAccountId
            Dim objSub As PanelServer.clsSubscriber
            objSub = New PanelServer.clsSubscriber
            Dim rs As ADODB.Recordset
            rs = New ADODB.Recordset
            Dim msPanelID As Integer
            Dim ptrId As Integer
            Call objSub.Load(gobjSession, mSubID, "", "")
            rs = objSub.Detail()
            If Not rs Is Nothing Then
                If Not rs.EOF Then
                    msPanelID = rs.Fields("Panel_ID").Value
                End If
            End If
            If Not IsDBNull(tg_customer.Rows(tg_customer.CurrentRow.Index).Cells.Item("panel_type_rev_id").Value) Then
                ptrId = tg_customer.Rows(tg_customer.CurrentRow.Index).Cells.Item("panel_type_rev_id").Value
            End If
            MsgBox("Account_Id = " & CStr(mSubID) + vbCr + "Panel_ID = " + CStr(msPanelID) + vbCr + "Panel_type_rev_id = " + CStr(ptrId), MsgBoxStyle.Information, DOWNLOAD_CAPTION)
        ElseIf e.Control And (e.Shift And 3) = 3 And e.KeyCode = System.Windows.Forms.Keys.E Then ' Ctrl-Shift-E -> for Internal use 
            mSelectedAccountId = tg_customer.Rows(tg_customer.CurrentRow.Index).Cells.Item("Account_id").Value
            Dim mSubID As Integer = mSelectedAccountId
            Dim objE2 As New DECODEUTILLib.E2FileManipulate
            Dim Obj1 As New SystemUtilityDNET.clsIniFile
            Dim Path As String
            ' The install path is read from the InstallationInfo section of the ini file and falls
            ' back to the default given here. The file is written to the Storage subfolder and
            ' named after the account ID.
            Path = Obj1.ini_get("InstallationInfo", "InstalledPath", "C:\Program Files\Honeywell\Compass20")
            objE2.CreateE2file(mSubID, Path + "\Storage\Shell_" + CStr(mSubID) + ".e2", DECODEUTILLib._enE2IMAGE.E2_CONTCCFL)
            If Not objE2 Is Nothing Then objE2 = Nothing
            If Not Obj1 Is Nothing Then Obj1 = Nothing
        End If

    End Sub

    ''' <summary>
    ''' Keeps the last pointer position in the grid for the DoubleClick hit test and for placing the
    ''' context menu.
    ''' </summary>
    Private Sub tg_customer_MouseMove(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles tg_customer.MouseMove
        x1 = eventArgs.X
        y1 = eventArgs.Y
    End Sub

    Private Sub tg_customer_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles tg_customer.MouseUp
        On Error GoTo L1
        Dim varRow As Int32
        Dim mIsSchdl As Boolean

        Dim hti As DataGridView.HitTestInfo
        ' A click on any cell, with either button, moves the current cell to the first cell of
        ' that row, which selects the row before any menu opens.
        hti = sender.HitTest(e.X, e.Y) 'hti.Type used instead of col and row coordinates 
        If hti.Type = DataGridViewHitTestType.Cell Then
            varRow = hti.RowIndex
            tg_customer.CurrentCell = tg_customer.Rows(varRow).Cells(0)
        End If
        If e.Button = System.Windows.Forms.MouseButtons.Right Then
            LogTraceInfo(0, "Download32.exe -> frmcustomer.frm-> tg_customer_MouseUp", "Right Click Entry")
            ' mIsSchdl is never assigned here and keeps its default False, so these four view-log
            ' items are hidden whenever the menu opens from the grid.
            frmMDI.mnuViewlog_4.Visible = mIsSchdl
            frmMDI.mnuViewlog_5.Visible = mIsSchdl
            frmMDI.mnuViewlog_6.Visible = mIsSchdl
            frmMDI.mnuViewlog_7.Visible = mIsSchdl
            ' The menu opens at the position stored by MouseMove, not at the MouseUp event's own
            ' coordinates.
            frmMDI.mnuRightClick.Show(tg_customer, New Point(x1, y1))
        End If
L0:
        LogTraceInfo(0, "Download32.exe -> frmcustomer.frm-> tg_customer_MouseUp", "Function Exit")
        Exit Sub
L1:
        ' Error 6148 is ignored silently and any other error shows its description. Both paths
        ' jump to L0 so the exit trace is always logged.
        Select Case CInt(Err.Number)
            'Ignore these errors
            Case 6148
            Case Else
                MsgBox(Err.Description)
        End Select
        GoTo L0
    End Sub

End Class
