' Drives the customer search form: choosing a sort sets the search label, tooltips and input
' length and re-runs do_sql, the two refresh buttons search with the current or cleared filters,
' and activation loads user-field captions into the sort list and grid. Grid rows match
' gSubscriberPanel by index, and intRow bounds the string bookmarks the helper functions convert.
' old_index, saved on entering the sort list, lets a close-up skip a repeat search and lets Escape
' undo a choice. Closing passes through CloseForm, which can veto it and saves preferences, then
' FormClosed frees recordsets and ends the program.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Imports System.Data.SqlClient
Imports System.Security.Cryptography.X509Certificates
Imports System.Net.Security
Imports System.ComponentModel
Imports ADODB
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Data

Imports Compass.testComm
Imports System.Data.Odbc
Imports ShowAboutBox

Partial Public Class FrmCustomer
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs both on the list's own change event and when cmbsort_closeup calls it directly, so the
    ''' label, tags, tooltips and input length follow the selected entry before a search runs.
    ''' </summary>
    Private Sub cmbsort_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbsort.SelectedIndexChanged
        Dim index As Short
        Dim Sort As String
        index = cmbsort.SelectedIndex
        Select Case index
            Case 0
                Label2.Text = I18N(99, "Acct # Begins with")
                ' The tag is set to one pipe-delimited entry each time index 0 is chosen.
                txtbegin.Tag = "|" & I18N(100, "Enter the start of an Acct # to search for.") & "|"
                _cmdrefresh_0.Tag = "|" & I18N(101, "Begins search using Receiver group and Acct # criteria. ") & "|"
            Case Else
                ' While g_IsTemplateID is set, every entry other than 0 reads "Template ID Begins
                ' with"; cmdrefresh_Click also forces entry 4 in that mode.
                If (g_IsTemplateID) Then
                    Sort = "Template ID"
                Else
                    ' Mid from position 5 drops the first four characters, the "7 - " style prefix
                    ' that Frmcustomer1_Activated writes, so the item "7 - user field 1" gives the
                    ' label "user field 1 Begins with".
                    Sort = Mid(VB6.GetItemString(cmbsort, index), 5)
                End If
                Label2.Text = Sort & I18N(102, " Begins with")

        End Select

        ' THIS CODE IS NEEDED SO THAT WHEN USER TAB TO A COMBO BOX, OTHER CONTROLS' TOOL TIP STILL CHANGE
        Select Case index
            Case 0
                ' ACCT #
                ToolTip1.SetToolTip(_cmdrefresh_0, I18N("Frmcustomer1._cmdrefresh_0 Acct#.Tooltip", "Begins search using Receiver group and Acct # criteria."))
                ToolTip1.SetToolTip(txtbegin, I18N("Frmcustomer1.txtbeginAcct#.Tooltip", "Enter the start of an Acct # to search for."))
            Case 1
                ' LAST NAME
                If g_isPAC Then
                    ' In g_isPAC mode these texts are fixed English strings rather than I18N
                    ' lookups, and entries 1, 2 and 4 describe owner, tenant and 24X7 subscriber
                    ' ID searches.
                    ToolTip1.SetToolTip(_cmdrefresh_0, "Begins search using Receiver group and Owner Name criteria.")
                    ToolTip1.SetToolTip(txtbegin, "Enter the start of Owner Name to search for.")
                Else
                    ToolTip1.SetToolTip(_cmdrefresh_0, I18N("Frmcustomer1._cmdrefresh_0LastName.Tooltip", "Begins search using Receiver group and Last Name criteria."))
                    ToolTip1.SetToolTip(txtbegin, I18N("Frmcustomer1.txtbeginLastName.Tooltip", "Enter the start of a Last Name to search for."))
                End If
            Case 2
                ' FIRST NAME
                If g_isPAC Then
                    ToolTip1.SetToolTip(_cmdrefresh_0, "Begins search using Receiver group and Tenant Name criteria.")
                    ToolTip1.SetToolTip(txtbegin, "Enter the start of Tenant Name to search for.")
                Else
                    ' Entry 2 is described as a Status search whenever the batch status list is
                    ' not on its first entry, while the label set above still shows the list
                    ' item's own text.
                    If cmbBatchStatus.SelectedIndex = 0 Then
                        ToolTip1.SetToolTip(_cmdrefresh_0, I18N("Frmcustomer1._cmdrefresh_0FirstName.Tooltip", "Begins search using Receiver group and First Name criteria."))
                        ToolTip1.SetToolTip(txtbegin, I18N("Frmcustomer1.txtbeginFirstName.Tooltip", "Enter the start of a First Name to search for."))
                    Else
                        ToolTip1.SetToolTip(_cmdrefresh_0, I18N("Frmcustomer1._cmdrefresh_0Status.Tooltip", "Begins search using Receiver group and Status criteria."))
                        ToolTip1.SetToolTip(txtbegin, I18N("Frmcustomer1.txtbeginStatus.Tooltip", "Enter the start of a Status to search for."))
                    End If
                End If
            Case 3
                'ZIP CODE
                ToolTip1.SetToolTip(_cmdrefresh_0, I18N("Frmcustomer1._cmdrefresh_0ZipCode.Tooltip", "Begins search using Receiver group and Zip Code criteria."))
                ToolTip1.SetToolTip(txtbegin, I18N("Frmcustomer1.txtbeginZipCode.Tooltip", "Enter the start of a Zip Code to search for."))
            Case 4
                'BUSINESS
                If g_isPAC Then
                    ToolTip1.SetToolTip(_cmdrefresh_0, "Begins search using Receiver group and 24X7 Subscriber ID criteria.")
                    ToolTip1.SetToolTip(txtbegin, "Enter the start of a 24X7 Subscriber ID to search for.")
                Else
                    ToolTip1.SetToolTip(_cmdrefresh_0, I18N("Frmcustomer1._cmdrefresh_0Business.Tooltip", "Begins search using Receiver group and Business criteria."))
                    ToolTip1.SetToolTip(txtbegin, I18N("Frmcustomer1.txtbeginBusiness.Tooltip", "Enter the start of a Business to search for."))
                End If
            Case 5
                'PANEL PHONE
                ToolTip1.SetToolTip(_cmdrefresh_0, I18N("Frmcustomer1._cmdrefresh_0PanelPhone.Tooltip", "Begins search using Receiver group and Panel Phone criteria."))
                ToolTip1.SetToolTip(txtbegin, I18N("Frmcustomer1.txtbeginPanelPhone.Tooltip", "Enter the start of a Panel Phone to search for."))
            Case 6
                'SCHEDULE 1
                ToolTip1.SetToolTip(_cmdrefresh_0, "Begins search using Receiver group and " & muser_field1 & " criteria.")
                ToolTip1.SetToolTip(txtbegin, "Enter the start of an " & muser_field1 & " to search for.")
            Case 7
                'SCHEDULE 2
                ToolTip1.SetToolTip(_cmdrefresh_0, "Begins search using Receiver group and " & muser_field2 & " criteria.")
                ToolTip1.SetToolTip(txtbegin, "Enter the start of an " & muser_field2 & " to search for.")
            Case 8
                'RETRY COUNT
                ToolTip1.SetToolTip(_cmdrefresh_0, I18N("Frmcustomer1._cmdrefresh_0RetryCount.Tooltip", "Begins search using Receiver group and Retry Count criteria."))
                ToolTip1.SetToolTip(txtbegin, I18N("Frmcustomer1.txtbeginRetryCount.Tooltip", "Enter the start of a Retry Count to search for."))
        End Select

        ' Runs after both Selects; entry 8 matches no case in set_txtbegin_length, so choosing it
        ' keeps the previous maximum length.
        set_txtbegin_length()

    End Sub

    ''' <summary>
    ''' Re-runs the search for a newly chosen sort entry; nothing happens while loading_form is set
    ''' or when the entry equals old_index, so opening and closing the list on the same entry costs
    ''' no query. old_index is updated first, so a second call for the same choice exits early.
    ''' </summary>
    Private Sub cmbsort_closeup(ByRef Position_Acct As Short)
        On Error GoTo cmbsort_change_error
        If loading_form Or cmbsort.SelectedIndex = old_index Then Exit Sub
        old_index = cmbsort.SelectedIndex
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        ' The old search text belonged to a different column, so it is cleared and do_sql receives
        ' an empty begin text.
        txtbegin.Text = ""
        'special case
        cmbsort_SelectedIndexChanged(cmbsort, New System.EventArgs())

        ' CInt(True) is -1 in Visual Basic, so Abs gives 1 for a checked chkAllRevisions and 0
        ' otherwise; cmdrefresh_Click uses the same conversion.
        do_sql(cmbsort.SelectedIndex, txtrcvr.Text, txtbegin.Text, ctlSingleList1.panel_type_rev_id, System.Math.Abs(CInt(chkAllRevisions.Checked)), 0)
        'change the focus to the grid - even if no data is found

        Application.DoEvents()

        ' DoEvents lets queued window messages run before focus moves to the grid.
        tg_customer.Focus()
cmbsort_change_exit:
        System.Windows.Forms.Cursor.Current = Cursors.Default
        Exit Sub
cmbsort_change_error:
        ' Error 5 resumes at the statement after the failing one, so the remaining steps still
        ' run; any other error shows its number and text under the caption "optorderby_click" and
        ' jumps to the exit label, which restores the default cursor.
        Select Case Err.Number
            Case 5 'change to ascending or descending is the most common error
                Resume Next
            Case Else
                MsgBox(CStr(Err.Number) & vbCr & ErrorToString, MsgBoxStyle.Critical, "optorderby_click")
                GoTo cmbsort_change_exit
        End Select

        Resume cmbsort_change_exit
    End Sub
    ''' <summary>
    ''' Choosing a sort in the list closes it up, which re-runs the search in that order.
    ''' </summary>
    Private Sub cmbsort_SelectionChangeCommitted(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbsort.SelectionChangeCommitted
        cmbsort_closeup(-1)
    End Sub
    Private Sub cmbsort_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbsort.Enter
        ' Records the entry in place on entering the list; Escape restores this value and
        ' cmbsort_closeup compares against it.
        old_index = cmbsort.SelectedIndex
    End Sub
    Private Sub cmbsort_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles cmbsort.KeyDown
        Dim KeyCode As Integer = eventArgs.KeyCode
        Dim Shift As Integer = eventArgs.KeyData \ &H10000
        If (KeyCode = System.Windows.Forms.Keys.Escape) Then
            ' Setting SelectedIndex in code raises SelectedIndexChanged, which updates label and
            ' tooltips, but not SelectionChangeCommitted, so Escape undoes the choice without a
            ' new search.
            cmbsort.SelectedIndex = old_index 'reset value
        End If

    End Sub


    Private Sub cmbsort_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles cmbsort.KeyPress
        ' Digit keys pick an entry by number: Keys.D1 is 49, the code of "1", so pressing "3"
        ' gives 51 - 49 = 2, the third entry, and runs the search; digits reach only entries 0 to
        ' 7. Enter re-runs cmbsort_closeup, which exits if the entry is unchanged.
        Dim KeyAscii As Integer = Asc(eventArgs.KeyChar)

        Select Case KeyAscii
            Case System.Windows.Forms.Keys.D1 To System.Windows.Forms.Keys.D8
                cmbsort.SelectedIndex = KeyAscii - System.Windows.Forms.Keys.D1
                cmbsort_closeup(-1)
            Case System.Windows.Forms.Keys.Return
                cmbsort_closeup(-1)

        End Select
        ' KeyAscii is always zeroed here, so every key press is marked handled and the list never
        ' acts on typed characters itself.
        KeyAscii = 0
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If

    End Sub

    Private Sub cmbsort_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)

    End Sub

    Private Sub CmdCopy_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdCopy.Click

        ' Without a current row there is no subscriber to act on, so the dialog is not opened.
        If tg_customer.CurrentRow Is Nothing Then
            Exit Sub
        Else
            GetAccountDetails()
        End If


        ' GetAccountDetails has just set gSubscriberDetails from the current row, so these globals
        ' hold that row's batch, account and panel revision ids when the modal dialog opens.
        gUnattended_batch_id = gSubscriberDetails.Unattended_Batch_ID
        gAccount_ID = gSubscriberDetails.Account_ID
        g_Panel_Name_ID = gSubscriberDetails.panel_type_rev_id

        ' The cell is looked up by column name through the I18N text for 157, so that text must
        ' match the grid's column name.
        frmUBCommands.Text = frmUBCommands.Text & " " & tg_customer.Rows(tg_customer.CurrentRow.Index).Cells(I18N(157, "Rcvr - Acct #")).Value
        ' The panel name that the printed log's pages end with.
        strPrintPanel_Name = tg_customer.Rows(tg_customer.CurrentRow.Index).Cells("Panel Name").Value.ToString()

        frmUBCommands.ShowDialog()
    End Sub

    ''' <summary>
    ''' Sets the range from two days before now to one day after now, keeping the time of day: at
    ''' noon on the 10th the start is noon on the 8th and the end noon on the 11th. _CSDate_1
    ''' receives the start and _CSDate_0 the end; any error is dropped silently.
    ''' </summary>
    Private Sub SetDefaultDate()
        On Error GoTo cmdDateDefaults_error

        m_dateStartDateTime = Now.AddDays(-2)
        m_dateEndDateTime = Now.AddDays(+1)
        _CSDate_1.Value = m_dateStartDateTime
        _CSDate_0.Value = m_dateEndDateTime

Exit_Sub:
        Exit Sub
cmdDateDefaults_error:
        GoTo Exit_Sub

    End Sub

    Private Sub cmdDateDefaults_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDateDefaults.Click
        SetDefaultDate()
    End Sub

    Private Sub cmdExit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdExit.Click
        On Error GoTo cmdExit_Click_Error
        ' Me.Close raises FormClosing, where CloseForm may cancel the close; errors in either call
        ' are ignored.
        Me.Close()
        frmMDI.Close()
cmdExit_Click_Exit:
        Exit Sub
cmdExit_Click_Error:
        GoTo cmdExit_Click_Exit

    End Sub


    ''' <summary>
    ''' Serves both refresh buttons; the last character of the sender's name gives its number, so
    ''' _cmdrefresh_0 yields 0 and _cmdrefresh_1 yields 1.
    ''' </summary>
    Private Sub cmdrefresh_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _cmdrefresh_0.Click, _cmdrefresh_1.Click
        Dim i As Short
        Dim objButton As Button
        On Error GoTo cmdrefresh_Click_Error
        LogTraceInfo(0, "View.exe -> frmCustomer1->cmdrefresh_click", "Function Entry")

        objButton = eventSender
        i = Val(objButton.Name.Substring(objButton.Name.Length - 1))
        If vseUnattended.Visible = True Then
            LogTraceInfo(0, "View.exe -> frmCustomer1->cmdrefresh_click", "b4 Call CalculateDateTime(DISP_ERR_MSG)")

            Call CalculateDateTime(DISP_ERR_MSG)
        End If
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

        ' Button 1 clears the receiver group, begin text and panel revision filter first, so
        ' do_sql gets empty text filters and a zero revision id; button 0 searches with the
        ' filters as entered.
        If (i = 1) Then
            txtrcvr.Text = ""
            txtbegin.Text = ""
            ctlSingleList1.panel_type_rev_id = 0
        End If

        LogTraceInfo(0, "View.exe -> frmCustomer1->cmdrefresh_click", "cmbsort.ListIndex = " & cmbsort.SelectedIndex)
        LogTraceInfo(0, "View.exe -> frmCustomer1->cmdrefresh_click", "txtrcvr = " & txtrcvr.Text)
        LogTraceInfo(0, "View.exe -> frmCustomer1->cmdrefresh_click", "txtbegin = " & txtbegin.Text)
        LogTraceInfo(0, "View.exe -> frmCustomer1->cmdrefresh_click", "ctlSingleList1.panel_type_rev_id = " & ctlSingleList1.panel_type_rev_id)
        LogTraceInfo(0, "View.exe -> frmCustomer1->cmdrefresh_click", "chkAllRevisions.Value = " & System.Math.Abs(CInt(chkAllRevisions.Checked)))
        ' Paging is reset before the search: the page number box is emptied and NavClicked is set
        ' to the first-record button.
        txtPageNumber.Clear()
        NavClicked = NavButton.FirstRec.ToString


        If (g_IsTemplateID) Then
            ' In template mode the sort is forced to entry 4 whatever the user picked, which also
            ' raises SelectedIndexChanged and relabels the search box.
            cmbsort.SelectedIndex = 4
        End If
        'search by selected combo, rcvr group, and begin text
        'new to 20+, also send the revision id based on the filter

        do_sql(cmbsort.SelectedIndex, txtrcvr.Text, txtbegin.Text, ctlSingleList1.panel_type_rev_id, System.Math.Abs(CInt(chkAllRevisions.Checked)), 0)
        System.Windows.Forms.Cursor.Current = Cursors.Default

        ' DATACUST_OBSO_1565 - Adding Omit Closed Batches pref
        If _optView_2.Checked = True Then
            ' mCurrentCustomerView is 0 unless _optView_2 is checked, then 1, or 2 when the
            ' selected batch status item carries ItemData 16.
            mCurrentCustomerView = 1
            If CType(cmbBatchStatus.Items(cmbBatchStatus.SelectedIndex), VB6.ListBoxItem).ItemData.Equals(16) = True Then mCurrentCustomerView = 2
        Else
            mCurrentCustomerView = 0
        End If

        'ENd ADDED DATACUST_OBSO_1565

        If intRow > 0 Then

        End If

        tg_customer.Refresh()
        If (tg_customer.RowCount > 0) Then
            tg_customer.CurrentCell = Nothing
            ' Clearing CurrentCell first makes the grid treat cell (0, 0) as a newly selected cell
            ' even if it was already current.
            tg_customer.CurrentCell = tg_customer(0, 0)
        End If


        ' intRow is the row count that the bookmark helpers also check against; with no rows the
        ' position reads "Record 0 of 0".
        If intRow <= 0 Then 'No Record
            txtLastCommunication.Text = ""
            txtRecordPos.Text = I18N(260, "Record ") & 0 & I18N(261, " of ") & CStr(intRow)
        End If

' Both the normal path and the error handler end here; focus goes to the grid only when rows were
' found.
cmdrefresh_Click_Exit:
        LogTraceInfo(0, "View.exe -> frmCustomer1->cmdrefresh_click", "b4 tg_customer.SetFocus")

        If intRow > 0 Then
            tg_customer.Focus()
        End If

        LogTraceInfo(0, "View.exe -> frmCustomer1->cmdrefresh_click", "Function EXIT")

        Exit Sub
cmdrefresh_Click_Error:
        LogTraceError(0, "View.exe -> frmCustomer1->cmdrefresh_click", Err.Description, Err.Number)
        ' Error 5 resumes at the next statement so the refresh carries on; other errors are logged
        ' above, shown, and resume at the exit label.
        Select Case Err.Number
            Case 5 'change to ascending or descending is the most common error
                Resume Next
            Case Else
                MsgBox(CStr(Err.Number) & vbCr & ErrorToString, MsgBoxStyle.Critical, "cmdrefresh_Click")
                Resume cmdrefresh_Click_Exit
        End Select

    End Sub

    ''' <summary>
    ''' Str puts a leading space before non-negative numbers, so index 3 becomes " 3"; Val in
    ''' IndexFromBookmark skips that space when reading it back.
    ''' </summary>
    Private Function MakeBookmark(ByRef Index As Integer) As Object
        ' Make bookmark from index
        Return Str(Index)
    End Function
    ''' <summary>
    ''' With a DBNull bookmark the offset is measured from outside the rows: a negative offset
    ''' counts back from the end and a non-negative one counts forward from just before the first
    ''' row. With intRow = 10, offset -1 gives 9 and offset 1 gives 0; a bookmark " 3" with offset 2
    ''' gives 5.
    ''' </summary>
    Private Function IndexFromBookmark(ByRef Bookmark As Object, ByRef offset As Integer) As Integer
        ' Accept a bookmark, and convert it to an index in the grid.
        ' The  grid does not support relative bookmark retrieval (like
        ' .Recordset) does.  So you can't just specify an offset from
        ' the current row.  Instead, you must figure out the index
        ' of a position, and then create the appropriate bookmark.

        Dim Index As Integer
        ' This function supports relative bookmarks using the offset.

        If IsDBNull(Bookmark) Then
            ' This is treated as a special case because .Bookmark measures things
            ' with respect to the current index.

            If offset < 0 Then
                Index = intRow + offset
            Else
                Index = -1 + offset
            End If
        Else
            Index = Val(Bookmark) + offset
        End If

        ' Results outside 0 to intRow - 1 come back as -9999; for example bookmark " 9" with
        ' offset 1 and intRow = 10 gives 10, which is out of range.
        If (Index >= 0 And Index < intRow) Then
            IndexFromBookmark = Index
        Else
            IndexFromBookmark = -9999
        End If

    End Function

    Private Function GetRelativeBookmark(ByRef Bookmark As Object,
            ByRef offset As Integer) As Object

        ' Accept a bookmark, and return the bookmark that is "offset"
        ' records away from the first one.

        Dim Index As Integer
        Dim bstrBookmark As Object

        ' A -9999 from IndexFromBookmark fails the range check below, so running off either end
        ' yields DBNull rather than a bookmark.
        Index = IndexFromBookmark(Bookmark, offset)

        ' has this index gone off the start or end?
        If (Index < 0 Or Index >= intRow) Then
            bstrBookmark = System.DBNull.Value
        Else
            ' convert the bookmark back
            bstrBookmark = MakeBookmark(Index)
        End If

        GetRelativeBookmark = bstrBookmark

    End Function


    Private Sub Exit_Click()
    End Sub


    Private Sub Frmcustomer1_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Resize
        ' Every resize sets the window back to maximized, so the form cannot stay at any other
        ' size.
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized

    End Sub

    Private Sub DataSubscriber_Validate(ByRef Action As Short, ByRef Save As Short)
        ' Save is passed by reference, so the caller always gets 0 back.
        Save = 0
    End Sub



    ''' <summary>
    ''' Runs on each activation: resets gSchedule, reloads the two user-field captions when gODBC is
    ''' non-zero, names sort entries 6 and 7 and grid columns 7 and 8 after them, then enables
    ''' controls and sets mCurrentCustomerView to 1.
    ''' </summary>
    Private Sub Frmcustomer1_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Activated
        Dim sql As String
        Dim rs As DataSet

        On Error GoTo form_activate_error

        gSchedule = 0

        sql = "SELECT user_field1_caption, user_field2_caption FROM station"
        LogTraceInfo(0, "View.exe -> frmCustomer.frm-> Form_activate", "Function ENTRY")
        LogTraceInfo(0, "View.exe -> frmCustomer.frm-> Form_activate", "sql = " & sql)
        '==========================================
        '  Get the info from the server side
        '==========================================
        If gODBC <> 0 Then
            rs = New DataSet
            ' The captions change only when the query returns a row; otherwise muser_field1 and
            ' muser_field2 keep their earlier values.
            rs = GetDownloadRecords1(sql)

            If rs IsNot Nothing Then
                If rs.Tables(0).Rows.Count > 0 Then
                    muser_field1 = vbNullString & rs.Tables(0).Rows(0).Item("user_field1_caption")
                    muser_field2 = vbNullString & rs.Tables(0).Rows(0).Item("user_field2_caption")
                End If
            End If
        End If


        ' An empty caption falls back to the generic "7 - user field 1" text; the "7 - " prefix is
        ' what cmbsort_SelectedIndexChanged strips with Mid.
        If muser_field1 <> vbNullString Then
            VB6.SetItemString(cmbsort, 6, "7 - " & muser_field1)
        Else
            VB6.SetItemString(cmbsort, 6, "7 - user field 1")
        End If

        If muser_field2 <> vbNullString Then
            VB6.SetItemString(cmbsort, 7, "8 - " & muser_field2)
        Else
            VB6.SetItemString(cmbsort, 7, "8 - user field 2")
        End If

        tg_customer.Columns(7).Name = muser_field1
        tg_customer.Columns(8).Name = muser_field2
        tg_customer.Refresh()



form_activate_exit:

        ' The argument is True when no subscriber rows are loaded.
        enable_customer_controls(gSubscriberPanelCount <= 0)

        If tg_customer.Enabled = True Then
            tg_customer.Focus()
        End If

        mCurrentCustomerView = 1
form_activate_end:
        LogTraceInfo(0, "View.exe -> frmCustomer.frm-> Form_activate", "FUNCTION EXIT")

        Exit Sub
form_activate_error:
        LogTraceError(0, "View.exe -> frmCustomer.frm-> Form_activate", Err.Description, Err.Number)
        ' Error 5 continues with the next statement and error 381 jumps to form_activate_exit, so
        ' both still enable controls and set the view; other errors are shown and skip straight to
        ' the exit log.
        Select Case Err.Number
            Case 5 'change to ascending or descending is the most common error
                Resume Next
            Case 381
                Resume form_activate_exit
            Case Else
                MsgBox(CStr(Err.Number) & vbCr & ErrorToString, MsgBoxStyle.Critical, "Form_Activate")
                Resume form_activate_end
        End Select
        Resume form_activate_exit

    End Sub

    Private Sub Frmcustomer1_Deactivate(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Deactivate
        ' The same three menu changes run again in Frmcustomer1_FormClosed.
        frmMDI.mnuOption.Enabled = False
        frmMDI.mnuOption.Visible = False
        frmMDI.mnuPrintSetup.Enabled = False
        'hide print setup menu
    End Sub

    ''' <summary>
    ''' Returns 0 to veto the close and True (-1 as a Short) to allow it. With Panel_Open non-zero,
    ''' modes 0 and 1 are refused with a message while other modes go on; the scheduler check
    ''' refuses only modes 0 and 1. Frmcustomer1_FormClosing passes no mode, so the default 0
    ''' applies and both checks can refuse.
    ''' </summary>
    Private Function CloseForm(Optional ByRef nUnloadMode As Short = 0) As Short
        '-----------------------------------------------------------
        'nUnloadMode = 0 = from clicking 'X' button in title bar
        'nUnloadMode = 1 = from clicking File/Close menu selection
        'nUnloadMode = 2 = from clicking Window/Close menu selection
        'nUnloadMode = 3 = from MDI Child close button
        '-----------------------------------------------------------
        Dim exitState As Short
        On Error GoTo ExitHandle

        'cannot close the form while a panel is open
        'also cannot close the form while the schedule screen is in use

        exitState = 0

        If (Panel_Open <> 0) Then
            If IsNothing(nUnloadMode) Or
                (nUnloadMode = 0 Or nUnloadMode = 1) Then
                MsgBox(I18N(84, "Cannot close the customer form while a panel is open !"), MsgBoxStyle.Exclamation)
                Return exitState
            Else
                exitState = True
            End If
        End If
        ' exitState is still 0 whenever this line is reached with mode 0 or 1, so this return also
        ' vetoes the close.
        If IsSch32UIActive() And (nUnloadMode = 0 Or nUnloadMode = 1) Then
            MsgBox(I18N(85, "Cannot close the application while Scheduler Screen is in use!"), MsgBoxStyle.Critical, DOWNLOAD_CAPTION)
            Return exitState
        End If

        ' Preferences are saved only when the save option in the MDI menu is checked: the sort
        ' entry as id 1, the begin text as id 2 and the receiver group as id 4, then any non-empty
        ' layouts as ids 3, 6 and 7.
        If frmMDI.mnuoptionsave.Checked = True Then
            set_user_preferences(1, signon_id, CStr(cmbsort.SelectedIndex))
            set_user_preferences(2, signon_id, txtbegin.Text)
            set_user_preferences(4, signon_id, txtrcvr.Text)

            SaveLayoutName()

            ' Len returns a count and any non-zero count counts as True, so empty layouts are not
            ' stored.
            If Len(mCur_layout(1)) Then
                set_customer_layout(3, signon_id, mCur_layout(1))
            End If

            If Len(mCur_layout(2)) Then
                set_customer_layout(6, signon_id, mCur_layout(2))
            End If

            If Len(mCur_layout(3)) Then
                set_customer_layout(7, signon_id, mCur_layout(3))
            End If
        End If

        Return True

' Any error above lands here and allows the close.
ExitHandle:
        Return True

    End Function


    ''' <summary>
    ''' Cancels the close when CloseForm returns 0 and disposes the form once the close is allowed;
    ''' an error leaves Cancel as it was set so far.
    ''' </summary>
    Private Sub Frmcustomer1_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim Cancel As Boolean = eventArgs.Cancel
        Dim UnloadMode As System.Windows.Forms.CloseReason = eventArgs.CloseReason
        On Error GoTo Form_QueryUnload_Error

        'CRASH_1399    'begin
        Cancel = 0
        If CloseForm() = 0 Then Cancel = True

Form_QueryUnload_Exit:
        'CRASH_1399    'end
        eventArgs.Cancel = Cancel
        If Not Cancel Then Me.Dispose()
        Exit Sub
Form_QueryUnload_Error:
        GoTo Form_QueryUnload_Exit


    End Sub

    ''' <summary>
    ''' Frees what the form held, then hides the MDI Options menu and ends the program with End, so
    ''' closing this form ends the whole application; an error is shown and still resumes at the
    ''' exit label.
    ''' </summary>
    Private Sub Frmcustomer1_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        On Error GoTo Form_Unload_Error

        HelpViewer.HelpViewer_ShutDown()


        gSubscriberPanel = Nothing 'Init;  should init each time a panel on the customer form is clicked

        gSubscriberPanelCount = 0 'Init;  should init each time a panel on the customer form is clicked

        ' rstPanel is closed in any state but closed, while grecAllProducts below is closed only
        ' when its state is open.
        If rstPanel IsNot Nothing Then
            If rstPanel.State <> ADODB.ObjectStateEnum.adStateClosed Then
                rstPanel.Close()
            End If
            rstPanel = Nothing
        End If

        If grecAllProducts IsNot Nothing Then
            If grecAllProducts.State = ADODB.ObjectStateEnum.adStateOpen Then
                If grecAllProducts.State <> ADODB.ObjectStateEnum.adStateClosed Then
                    grecAllProducts.Close()
                End If
            End If
            grecAllProducts = Nothing
        End If
Form_Unload_Exit:
        frmMDI.mnuOption.Enabled = False
        frmMDI.mnuOption.Visible = False
        frmMDI.mnuPrintSetup.Enabled = False

        End


        Exit Sub

Form_Unload_Error:
        Select Case Err.Number

            Case Else 'ignoring errors for now
                MsgBox(CStr(Err.Number) & vbCr & ErrorToString, MsgBoxStyle.Critical, "Form_Unload")
                Resume Form_Unload_Exit
        End Select

    End Sub

    ''' <summary>
    ''' Sets the search box length to what the subscriber column chosen in cmbsort holds.
    ''' </summary>
    Private Sub set_txtbegin_length()
        ' Entries 8 and -1 match no case and leave MaxLength unchanged; g_isPAC switches the name,
        ' business and user-field limits.
        Select Case cmbsort.SelectedIndex
            Case 0
                txtbegin.MaxLength = IIf(gAllowLargeAcctNums <> 0, 10, 4)
            Case 1
                txtbegin.MaxLength = IIf(g_isPAC, 50, 20)
            Case 2
                txtbegin.MaxLength = IIf(g_isPAC, 50, 15)
            Case 3
                txtbegin.MaxLength = 7
            Case 4
                txtbegin.MaxLength = IIf(g_isPAC, 24, 30)
            Case 5
                txtbegin.MaxLength = 20
            Case 6, 7
                txtbegin.MaxLength = IIf(g_isPAC, 20, 50)
        End Select
    End Sub

    ''' <summary>
    ''' Makes the subscriber of the current grid row the one that the detail, schedule, batch and
    ''' delete jobs act on.
    ''' </summary>
    Private Sub GetAccountDetails()
        ' Grid row i maps to gSubscriberPanel(i), so the grid rows must stay in the array's order;
        ' CmdCopy_Click checks CurrentRow before calling.
        gSubscriberDetails = gSubscriberPanel(tg_customer.CurrentRow.Index)
    End Sub

    ''' <summary>
    ''' Returns -1 when the grid has a current row that holds a subscriber, else 0.
    ''' </summary>
    Private Function ValidRecord() As Short
        ' The Boolean converts to -1 or 0 as a Short. The row index must be below
        ' gSubscriberPanelCount: with 5 subscribers loaded, row 5 gives 0.
        ValidRecord = tg_customer.CurrentRow IsNot Nothing AndAlso tg_customer.CurrentRow.Index < gSubscriberPanelCount
    End Function

    ''' <summary>
    ''' Stores a grid layout as the user's preference preference_id (3, 6 or 7).
    ''' </summary>
    Private Sub set_customer_layout(ByVal preference_id As Integer, ByVal user_id As Integer, ByVal layout As String)
        set_user_preferences(preference_id, user_id, layout)
    End Sub

End Class
