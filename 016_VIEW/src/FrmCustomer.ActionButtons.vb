' Implements the customer form's action buttons and batch-status combo handlers. The buttons reset
' the grid layout, delete unattended or unsolicited log entries, open account details, and start
' scheduling through an external program. The delete, detail and schedule handlers first check
' ValidRecord and call GetAccountDetails to fill gSubscriberDetails from the selected grid row.
' Detail and schedule then call Check_databases to confirm that the subscriber row exists and is
' active before acting. Shared form state carries results between steps: msl_index, strLayoutName,
' nDeleteOption, blnFlagDel and the global panel variables. The batch-status handlers keep the
' sort combo's captions in step with the chosen status through UpdateColumns.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Partial Public Class FrmCustomer
    Inherits System.Windows.Forms.Form
    Private n As String

    ''' <summary>
    ''' Derives a layout index from the view radio buttons. View 0 gives 1, and view 2 gives 2 when
    ''' the selected status item data is 16, otherwise 3. Any other view leaves the index at 0,
    ''' which the Select below treats like case 1.
    ''' </summary>
    Private Sub btndefaultTG_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btndefaultTG.Click
        Dim defaultTG_LayoutViewIndex As Short
        Dim nBatchStatus As Short

        On Error GoTo ERROR_TRAP

        If _optView_0.Checked Then
            defaultTG_LayoutViewIndex = 1
        ElseIf _optView_2.Checked Then
            nBatchStatus = VB6.GetItemData(cmbBatchStatus, cmbBatchStatus.SelectedIndex)
            If nBatchStatus = 16 Then
                defaultTG_LayoutViewIndex = 2
            Else
                defaultTG_LayoutViewIndex = 3
            End If
        End If


        ' Worked example: view 2 with status 16 gives index 2, so msl_index becomes 6. Index 0
        ' falls to Case Else and gets 3.
        Select Case defaultTG_LayoutViewIndex
            Case 1
                msl_index = 3
            Case 2
                msl_index = 6
            Case 3
                msl_index = 7
            Case Else
                msl_index = 3
        End Select
        ' The name joins the index and the signon id, so index 2 with signon_id 5 gives
        ' "UserPrefered25".
        strLayoutName = "UserPrefered" & CStr(defaultTG_LayoutViewIndex) & CStr(signon_id)
        ' The grid is unbound before truegrid_setup_columns rebuilds its columns for the chosen
        ' layout.
        tg_customer.DataSource = Nothing
        truegrid_setup_columns(tg_customer, defaultTG_LayoutViewIndex, -1)
        If tg_customer.Enabled Then
            tg_customer.Focus()
        End If


LEAVE_NOW:
        Exit Sub
ERROR_TRAP:

        ' Every error is reported with its number and text, and the handler then leaves through
        ' LEAVE_NOW.
        Select Case Err.Number
            Case Else
                MsgBox(Err.Number & Chr(13) & ErrorToString(), MsgBoxStyle.Critical, "btndefaultTG_Click")
                Resume LEAVE_NOW
        End Select
        Resume
    End Sub

    ''' <summary>
    ''' Sets the captions of the shared frmdelog dialog and nDeleteOption, which is 3 for view 2 and
    ''' 1 otherwise. Jobs that are rescheduling or processing are refused. After the dialog, the
    ''' grid is reloaded, and buttons that need a row are disabled when the grid is empty. Every
    ''' path through LEAVE_NOW ends by calling cmdrefresh_Click.
    ''' </summary>
    Private Sub BtnDelete_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btndelete.Click
        Dim tries As Short
        Dim answer As Short
        Dim RM_ID As Short
        Dim  waitsecs As Double
        Dim mTmpString As String
        Dim fmt As String
        Dim nCurrentRow As Integer
        Dim nCurUnattended_state As Short
        Dim s As String

        On Error GoTo ERROR_TRAP

        If btndelete.Enabled = False Then
            Exit Sub
        End If
        If Not ValidRecord Then Exit Sub

        RM_ID = CShort(bmk)
        If tg_customer.CurrentRow Is Nothing Then Exit Sub
        GetAccountDetails()

        ' The flag is set before the dialog opens and is cleared at the end of the normal flow.
        blnFlagDel = True

        If mCurrentCustomerView = 2 Then
            nDeleteOption = 3
            frmdelog.Text = I18N(79, "Delete Unsolicited Log")
            frmdelog._optDel_0.Text = I18N(80, "Delete Selected Unsolicited Log")
            frmdelog._optDel_1.Text = I18N(81, "Delete All Displayed Unsolicited Logs")
        Else
            nCurrentRow = tg_customer.CurrentRow.Index
            If nCurrentRow > -1 Then
                mTmpString = ""
                frmdelog.Text = I18N(264, "Delete Unattended Log")
                frmdelog._optDel_0.Text = I18N(265, "Delete Current Unattended Job")
                frmdelog._optDel_1.Text = I18N(266, "Delete All Jobs with Currently Selected Criteria")
                tg_customer.Focus()
                ' A zero return from GetJobState abandons the delete. Otherwise state 1
                ' (rescheduling) or 2 (processing) blocks it below.
                If GetJobState(gSubscriberPanel(nCurrentRow).Unattended_Batch_ID, nCurUnattended_state) = 0 Then
                    GoTo LEAVE_NOW
                End If
                Select Case nCurUnattended_state
                    Case 1
                        mTmpString = I18N(82, "Rescheduling")
                    Case 2
                        mTmpString = I18N(83, "Processing")
                End Select
                If mTmpString <> "" Then
                    fmt = I18N(84, "The Job is in %s State.")
                    ' Sprintf writes fmt into s with %s replaced by the state text, for example
                    ' "The Job is in Processing State.".
                    Sprintf(s, fmt, mTmpString)
                    MsgBox(s & vbCr & I18N(85, "You cannot delete this job !!!"), MsgBoxStyle.Information)
                    GoTo LEAVE_NOW
                End If
            End If
            nDeleteOption = 1
        End If

550:
        ' This statement sits under line label 550. The error trap uses Erl() to recognise error
        ' 6148 raised here and continues past it.
        frmdelog.ShowDialog()

        If frmdelog.JobIsThere Then
            ' Reloads the grid with the current filters. Math.Abs(CShort(Checked)) turns True (-1)
            ' into 1 and False into 0.
            Call do_sql(CShort(cmbsort.SelectedIndex), (txtrcvr.Text), (txtbegin.Text), ctlSingleList1.panel_type_rev_id, Math.Abs(CShort(chkAllRevisions.Checked)), 0)
        End If

        ' With no rows left, every button that acts on a selected row is disabled.
        If tg_customer.Rows.Count = 0 Then
            CmdCopy.Enabled = False
            btnSchedule.Enabled = False
            btndetail.Enabled = False
            btndelete.Enabled = False
            BtnGenRpt.Enabled = False
        End If

        If tg_customer.Enabled Then
            tg_customer.Focus()
        End If


        blnFlagDel = False
LEAVE_NOW:

        Cursor.Current = Cursors.Default

        tg_customer.Refresh()
        tg_customer.Focus()

        cmdrefresh_Click(Me._cmdrefresh_0, New System.EventArgs())
        Exit Sub
ERROR_TRAP:
        ' Erl() reports the most recent numbered line label reached, so this check only matches
        ' errors after label 550.
        If Err.Number = 6148 And Erl() = 550 Then
            Resume Next
        End If
        Select Case Err.Number
            ' Error 5 skips the failing statement, while 3197 retries it at once with no limit.
            Case 5
                Resume Next
            Case 3197
                Resume
            Case 3186, 3260
                ' Errors 3186 and 3260 retry after a random pause. After 5 failures the user is
                ' asked, and choosing Retry restarts the count at 1.
                tries = tries + 1
                If tries > 5 Then
                    answer = MsgBox(I18N(12, "Database busy, could not save, try again?"), MsgBoxStyle.RetryCancel + MsgBoxStyle.Exclamation + MsgBoxStyle.DefaultButton1, DOWNLOAD_CAPTION)
                    If answer = MsgBoxResult.Retry Then
                        tries = 1
                    Else
                        Resume LEAVE_NOW
                    End If
                End If
                System.Windows.Forms.Application.DoEvents()
                ' Rnd returns a value from 0 up to 1, so the pause is 1 to 4 seconds. Dividing by
                ' 86400 converts seconds to a fraction of a day, as OLE dates use. For example,
                ' Rnd 0.5 gives 2.5 s, which is about 0.0000289 days.
                waitsecs = Now.ToOADate + (3 * Rnd() + 1) / 86400.0
                ' The wait pumps messages so the form stays responsive during the pause.
                While Now <= Date.FromOADate(waitsecs)
                    System.Windows.Forms.Application.DoEvents()
                End While
                Resume
            Case Else
                MsgBox(Err.Number & Chr(13) & ErrorToString(), MsgBoxStyle.Critical, "BtnDelete_Click")
                Resume LEAVE_NOW
        End Select
        Resume
    End Sub

    ''' <summary>
    ''' Any runtime error jumps straight to LEAVE_NOW with no message.
    ''' </summary>
    Private Sub btndetail_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btndetail.Click
        Dim nStatus As Short

        On Error GoTo LEAVE_NOW

        gCustomer_status = 0

        If Not ValidRecord Then Exit Sub

        If Not tg_customer.CurrentRow Is Nothing Then
            GetAccountDetails()
            nStatus = Check_databases(gSubscriberDetails.Account_ID)
        End If

        ' nStatus starts at 0, so the "deleted" message also appears when no row is current and
        ' Check_databases is never called.
        If nStatus = 0 Then
            MsgBox(I18N(19, "This account has been deleted!") & Chr(13) & I18N(20, "Refresh the screen with the Search button"), MsgBoxStyle.Critical, DOWNLOAD_CAPTION)
            Cursor.Current = Cursors.Default
            Exit Sub
        End If

        frmcustomeradd.ShowDialog()
        If tg_customer.Enabled Then
            tg_customer.Focus()
        End If

        Cursor.Current = Cursors.Default

LEAVE_NOW:

    End Sub


    ''' <summary>
    ''' Finds the executable folder, checks the account, and fills lpPanelInfo. It then picks a
    ''' route by company id: 1, 2, 105 or lStartAccCopy go to SCHEDULE.exe through ShowSch32UI, 10
    ''' is refused, and other positive ids launch CLIENT.exe with Shell.
    ''' </summary>
    Private Sub btnSchedule_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnSchedule.Click
        Dim nCurUnattended_state As Short
        On Error GoTo ERROR_TRAP

        Dim lStartAccCopy As Boolean = False
        Dim CompanyID As Integer
        Dim theexename As String
        Dim par As String
        Dim lHybridMode As Integer
        Dim lPanelName As Long
        Dim nIs32BitApp As Short
        Dim ODBCString As String
        Dim ExeDir As String
        exepath = get_command_line_option("programs", "exepath", My.Application.Info.DirectoryPath & "\", "\")
        ' When the configured exepath matches the current directory plus a trailing backslash,
        ' ExeDir stays empty, so the executable name is used without a folder.
        If UCase(exepath) <> CurDir() & IIf(VB.Right(CurDir(), 1) <> "\", "\", "") Then
            ExeDir = exepath
        Else
            ExeDir = ""
        End If

        If Not ValidRecord Then
            Exit Sub
        End If

        nCurUnattended_state = CShort(bmk)
        If Not tg_customer.CurrentRow Is Nothing Then
            GetAccountDetails()
        End If

        lPanel_Id = gSubscriberDetails.panel_id
        lAccountID = gSubscriberDetails.Account_ID

        Dim nStatus As Short

        nStatus = Check_databases(lAccountID)

        If nStatus = 0 Then
            MsgBox(I18N(19, "This account has been deleted!") & Chr(13) & I18N(20, "Refresh the screen with the Search button"), MsgBoxStyle.Critical, DOWNLOAD_CAPTION)
            Exit Sub
        End If

        gCSID_To_Try_First = 1
        gNumberOfRings = 15


        With lpPanelInfo
            .nPanelTypeRevID = gSubscriberDetails.panel_type_rev_id
            ' A panel type rev id beyond the upper bound of Panel_type_Rev_Text cannot be looked
            ' up, so scheduling stops here.
            If gSubscriberDetails.panel_type_rev_id > UBound(Panel_type_Rev_Text, 1) Then
                MsgBox("Panel selected is not supported by the active companies", MsgBoxStyle.Critical, DOWNLOAD_CAPTION)
                Exit Sub
            End If

            If Not blnSupport16BitApps And IsPA32(gSubscriberDetails.panel_type_rev_id) = 0 Then
                MsgBox("The current OS does not support 16-bit Applications", MsgBoxStyle.Information, DOWNLOAD_CAPTION)
                Exit Sub
            End If

            .nParentPanelTypeRevID = Panel_type_Rev_Text(gSubscriberDetails.panel_type_rev_id).parent_panel_type_rev_id
            CompanyID = Panel_type_Rev_Text(gSubscriberDetails.panel_type_rev_id).parent_company_id
            'be sure to set the TeleSmart flag or else a scheduling flag may get lost!
            If .nParentPanelTypeRevID = 204 Or .nPanelTypeRevID = 204 Then
                gTeleSmart = True
            Else
                gTeleSmart = 0
            End If
            ' A parent company id of 0 falls back to the panel's own Company_ID.
            If CompanyID = 0 Then
                CompanyID = Panel_type_Rev_Text(gSubscriberDetails.panel_type_rev_id).Company_ID
            End If

            nIs32BitApp = IsSupported32Bit(.nPanelTypeRevID)

            lPanelName = Panel_type_Rev_Text(gSubscriberDetails.panel_type_rev_id).panel_name_id

            ' Listed panel names that are not 32-bit, on a system without 16-bit support, are
            ' forced onto the SCHEDULE.exe route with 32-bit hybrid mode.
            If nIs32BitApp = 0 And Not blnSupport16BitApps Then
                Select Case lPanelName
                    Case 345, 344, 304, 314, 303, 302, 312, 143, 145, 313, 146, 137, 172, 147, 144
                        lStartAccCopy = True
                End Select
            End If
        End With
        If CompanyID <= 0 Then
            MsgBox("Panel selected is not supported by the active companies", MsgBoxStyle.Critical, DOWNLOAD_CAPTION)
        ElseIf CompanyID = 1 Or CompanyID = 2 Or CompanyID = 105 Or lStartAccCopy Then
            gCommunications_exe = 1
            gSchedule = True
            nPartition = GetPartitionConfig(lpPanelInfo.nPanelTypeRevID, lpPanelInfo.nParentPanelTypeRevID)
            theexename = (ExeDir & "SCHEDULE.exe")
            If gODBC = True Then
                ODBCString = "1"
            Else
                ODBCString = "0"
            End If
            ' Str adds a leading space for positive numbers, which Trim removes. For example,
            ' account 42 with ODBC on and signon 7 gives "SCHEDULE.exe /accountid=42 /odbc=1 /u=7"
            ' after the folder prefix.
            par = theexename + " /accountid=" & CStr(lAccountID) & " /odbc=" & ODBCString & " /u=" & Trim(Str(signon_id))

            ''' The following code added for scheduling the sched32 if the
            ''' company id is CPI 32 bit and supports the Hybrid option

            If g_lHybridOption = False And g_blnOnly32BitPanels = True Then
                If nIs32BitApp = 0 Then
                    MsgBox(I18N(15, "Panel is not supported in Compass 2.0!") & vbCrLf & I18N(16, "Enable the Hybrid option in the Login screen!"), MsgBoxStyle.Information)
                    GoTo LEAVE_NOW
                End If
            End If
            ' IsSupported32Bit results 1 and -1 both count as 32-bit. Any other result gives 16
            ' unless lStartAccCopy is set.
            If nIs32BitApp = 1 Or nIs32BitApp = -1 Or lStartAccCopy Then
                lHybridMode = 32
            Else
                lHybridMode = 16
            End If
            par = par & " /HybridMode=" & lHybridMode

            ''' This code added for scheduling the sched32 if the company id is CPI 32
            ShowSch32UI(par)
        ElseIf CompanyID = 10 Then
            MsgBox(I18N(17, "Company ID is set to Future,") & vbCr & I18N(18, "assign a non-Future Company ID to enable scheduling!") & vbCr & ErrorToString(), MsgBoxStyle.Critical, "Company ID is Future")
            Exit Sub
        Else
            gCommunications_exe = 2
            theexename = (ExeDir & "CLIENT.exe")
            If gODBC = True Then
                ODBCString = "1"
            Else
                ODBCString = "0"
            End If
            ' CLIENT.exe takes /account_id, whereas SCHEDULE.exe above takes /accountid, and also
            ' receives the /Mode=i, /schedule and /NOVER switches.
            par = theexename + " /account_id=" & CStr(lAccountID) & " /Mode=i /odbc=" & ODBCString & " /schedule /u=" & Trim(Str(signon_id)) & " /NOVER"

            Dim lError As Short
            lError = Shell(par, AppWinStyle.NormalFocus)


        End If

LEAVE_NOW:

        Exit Sub
ERROR_TRAP:
        Select Case Err.Number
            ' Error 6 (overflow) leaves without a message, and every other error is shown before
            ' leaving.
            Case 6
            Case Else
                MsgBox(Err.Number & Chr(13) & ErrorToString(), MsgBoxStyle.Critical, "btnSchedule_Click")
        End Select
        Resume LEAVE_NOW
        Resume
    End Sub
    ''' <summary>
    ''' Returns 0 when no subscriber row matches or its subscriber_status is non-numeric or 0. It
    ''' returns -1 when the status is non-zero or the query returns Nothing. Callers treat 0 as a
    ''' deleted account.
    ''' </summary>
    Private Function Check_databases(ByVal Account_ID As Integer) As Integer
        Dim rc As Short
        Dim mStmt As Integer
        Dim pRs As ADODB.Recordset
        Dim SqlString As String

        Check_databases = -1
        SqlString = "SELECT * from subscriber WHERE account_id=" & CStr(Account_ID)
        pRs = GetDownloadRecords(SqlString)

        If pRs Is Nothing Then Exit Function

        ' A missing account also produces a message before the cleanup below.
        If pRs.RecordCount <= 0 Then
            Check_databases = 0
            pseudoMsgBox((I18N(20, "Invalid account id -")) & CStr(Account_ID), vbOKOnly + vbInformation, "", 1)
            GoTo FINAL_EXIT
        Else
            pRs.MoveFirst()


            If Not IsNumeric(pRs.Fields.Item("subscriber_status").Value) Then
                Check_databases = 0
            ElseIf pRs.Fields.Item("subscriber_status").Value = 0 Then
                Check_databases = 0
            Else
                Check_databases = -1
            End If
        End If
FINAL_EXIT:
        ' Cleanup runs for both the missing and found cases and closes the recordset only if it is
        ' still open.
        If pRs IsNot Nothing Then
            If pRs.State = ADODB.ObjectStateEnum.adStateOpen Then
                pRs.Close()
            End If
            pRs = Nothing
        End If


        If mStmt Then
            rc = mysqlFreeStmt(mStmt, 1)
        End If
    End Function
    ''' <summary>
    ''' Relabels sort item 2 and adds or removes the "9 - Retry Count" entry by its text. State 16
    ''' shows name sorting without retry count, and any other state shows status sorting with it.
    ''' Returns True on success and False if an error is trapped.
    ''' </summary>
    Private Function UpdateColumns(ByRef nCurUnattended_state As Short) As Short
        On Error GoTo ERROR_TRAP
        UpdateColumns = False
        If nCurUnattended_state = 16 Then
            If g_isPAC Then
                VB6.SetItemString(cmbsort, 2, "3 - Tenant Name")
            Else
                VB6.SetItemString(cmbsort, 2, I18N(97, "3 - First Name"))
            End If
            If cmbsort.Items.Contains("9 - Retry Count") Then cmbsort.Items.Remove("9 - Retry Count")
        Else
            VB6.SetItemString(cmbsort, 2, I18N(98, "3 - Status"))
            If cmbsort.Items.Contains("9 - Retry Count") = False Then cmbsort.Items.Add("9 - Retry Count")
        End If
        UpdateColumns = True
        Exit Function
ERROR_TRAP:
    End Function
    ''' <summary>
    ''' Errors, such as reading item data with no selection, are swallowed silently.
    ''' </summary>
    Private Sub cmbBatchStatus_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbBatchStatus.TextChanged
        On Error GoTo ERROR_TRAP
        UpdateColumns(CShort(VB6.GetItemData(cmbBatchStatus, cmbBatchStatus.SelectedIndex)))
        vseUnattended.Refresh()

        Exit Sub
ERROR_TRAP:

    End Sub
    Private Sub cmbBatchStatus_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbBatchStatus.SelectedIndexChanged
        Dim bEnable As Short
        ' CBool stored in a Short gives -1 or 0, and assigning it to Enabled turns non-zero into
        ' True. The date fields are enabled when the item data is 0 or more.
        bEnable = CBool(VB6.GetItemData(cmbBatchStatus, cmbBatchStatus.SelectedIndex) >= 0)
        _CSDate_0.Enabled = bEnable
        _CSDate_1.Enabled = bEnable
        UpdateColumns(CShort(VB6.GetItemData(cmbBatchStatus, cmbBatchStatus.SelectedIndex)))
        ' Makes sure the sort combo always has a selection after the status changes.
        If cmbsort.SelectedIndex = -1 Then cmbsort.SelectedIndex = 0
    End Sub
    Private Sub ctlSingleList1_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ctlSingleList1.Enter
        On Error GoTo ERROR_TRAP

        ' Makes the refresh button the form's default, so pressing Enter while this list has focus
        ' runs a refresh.
        VB6.SetDefault(Me._cmdrefresh_0, True)
        Exit Sub
ERROR_TRAP:

    End Sub
End Class
