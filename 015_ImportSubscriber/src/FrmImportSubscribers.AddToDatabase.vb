' Imports the rows of rsImport into the subscriber or site-detail tables one row at a time, driven
' by the form's options, text boxes and menu state. For each row it works out a receiver group and
' account number, either from mapped import columns or from generated values. It then validates
' the MAC address, phone and notes, and resolves the panel text to a panel revision id through the
' on-form list and then a chain of database queries. The row's import action (skip, add, update,
' add/update or delete) comes from an action column or from m_nDefaultImportAction. That action
' selects calls on DBSubscriber or DBSiteDetails and the shared MobjSubscriber or MobjSiteDetail,
' followed by UpdateTheDatabase or UpdateTheSiteDatabase, while the count labels, the progress
' bar, blnIsProcessing and blnCancelProcessing track the run. Option Strict Off is what allows the
' late-bound Fields(...).Value reads and implicit conversions used throughout.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports DBPanelServerDNET
Imports Compass.Utility.VB
Partial Friend Class FrmImportSubscribers
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Start adding Subscriber entries to database
    ''' </summary>
    ''' <param name="bLogMessage">Whether to log validation message</param>
    ''' <param name="bStopProcessing">Whether to stop processing</param>
    ''' <param name="strReturn">strReturn</param>
    Private Sub StartAddingToDatabase(Optional ByRef bLogMessage As Boolean = False, Optional ByRef bStopProcessing As Boolean = False, Optional ByRef strReturn As String = "")
        ' From here on, every runtime error jumps to Err_Renamed and ends the whole import,
        ' because there is no Resume. That includes CShort on a numeric action cell outside the
        ' Short range and CStr on a DBNull cell, so no later record is processed.
        On Error GoTo Err_Renamed
        Dim strAcct As String
        'Variables
        Dim bEnterAcct As Boolean
        ' bEnterReceiver and bEnterAcct become True when neither an import column nor the form
        ' supplies a receiver group or account number; either one stops the run before the loop.
        Dim bEnterReceiver As Boolean
        ' Stays True until the first row reaches the account step. Row 1 therefore uses the
        ' starting account number as is, and only later rows increment it.
        Dim bFirstRecord As Boolean
        Dim bRecordsProcessed As Boolean
        Dim bSkipFileAction As Boolean
        Dim bAddedAlready As Boolean
        Dim bIsSiteDetailRecord As Boolean
        ' One-based pass counter that drives LblRecord and the progress bar value; after row n has
        ' been handled it holds n + 1.
        Dim BeginPos As Short
        ' Action code for the current row: 0 skip, 1 add if not existing, 2 update if existing, 3
        ' add or update, 4 delete. Any other value matches no Case, and the row is passed over
        ' without a count.
        Dim intField As Short
        ' The position variables below are 1-based column positions, with 0 meaning the column is
        ' not mapped. Each read subtracts 1 to get the 0-based Fields index, and presence is
        ' tested with = 0 or > 0.
        Dim intImportPos As Short
        Dim intAccountPos As Short
        Dim intReceiverPos As Short
        Dim intPanelRevPos As Short
        Dim intPhonePos As Short
        Dim intMACAddrPos As Short
        Dim intNotesPos As Short
        ' Running account number, used only when no account column is mapped. It starts from
        ' txtAcct or from the first advanced range and grows by one per row.
        Dim lCtAcct As Integer
        ' Index into m_ArrRecvrAcctRange of the range that currently supplies the receiver group
        ' and the account limits.
        Dim intRangeIdx As Integer
        Dim intRecCount As Long
        ' Share of the whole run that one row represents, in percent; for example 4 rows give 25
        ' and 3 rows give about 33.33.
        Dim intAverage As Decimal
        Dim intCounter As Short
        ' Accumulated percent, capped at 100. Any non-zero value at exit shows that at least one
        ' row passed through Next_RecordSM.
        Dim intFloodPercentage As Decimal
        Dim nCounter As Long
        Dim nTotal As Long
        Dim lAcctId As Integer
        Dim lStatus As Short
        ' Status returned by SiteStatus in the add case. A value of 1 there sends a site-detail
        ' row to the restore branch.
        Dim lSiteStatus As Integer
        ' Second lookup in the add case. A new record is created only when both this value and
        ' lAcctId are 0.
        Dim lStatusPiranha As Integer
        Dim intDupStatus As Short
        Dim rc1 As Integer
        Dim rc As Short
        Dim strSalesCode As String
        Dim strPanelRevText As String
        Dim strPanelRev As String
        Dim strTCPAddr As String
        Dim strNotes As String
        Dim strPhoneNum As String
        ' Shared by all panel queries; it is closed after an empty result before GetFixedRecords
        ' fills it again.
        Dim rs As ADODB.Recordset
        Dim SQL_Stmt As String
        Dim strMessage As String
        Dim rsDisconnected As clsDisconnectedRecordset
        Dim objDbSite As DBSiteDetails
        Dim objDbSub As DBSubscriber
        Dim strLogEntry As String
        Dim strContinueMsg As String
        Dim strInvalidMsg As String
        Dim strAcctValidMsg As String
        Dim strAcctValidMsg2 As String
        Dim startPoint As System.Drawing.PointF

        LogTraceInfo(0, "frmimpor.frm -> StartAddingToDatabase", "Function ENTRY")
        ' Marks the run as active until Exit_Processing or the error handler clears the flag, and
        ' relabels the close button Cancel for the duration. Clearing blnCancelProcessing keeps a
        ' cancel from an earlier run from stopping this one.
        blnIsProcessing = True
        BtnClose.Text = I18N(30, "Cancel")
        blnCancelProcessing = False
        ' Both ByRef flags are forced to False at entry, whatever the caller passed, and the
        ' caller reads the final values back. With bLogMessage False, panel problems are reported
        ' through message boxes.
        bLogMessage = False
        bStopProcessing = False

        ' Shared template for the account-related "record ignored" messages; Sprintf puts the
        ' record number in place of %s.
        Const strAcctFmtMsgResText As String = "Record %s is ignored."
        rsDisconnected = New clsDisconnectedRecordset
        objDbSub = New DBSubscriber
        objDbSite = New DBSiteDetails

        cmdClear.Enabled = True

        'UPGRADE_WARNING: Couldn't resolve default property of object intNoFields. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        If Not intNoFields = mFields Then
            ' When intNoFields differs from mFields, the run ends at once without any message.
            ' bRecordsProcessed is still False, so no Done box appears either.
            GoTo Exit_Processing
        End If
        ' The form's counters restart from zero on every run. The add, update and delete counts
        ' are later raised by reading the label text back with Val, so the labels themselves hold
        ' the counts.
        BeginPos = 1
        LblAdded.Text = "0"
        LblUpdated.Text = "0"
        lblDeleted.Text = "0"
        LblRecord.Text = "0"

        'Get the need column positions
        intImportPos = FindImportActionPos(rsImport)
        LogTraceInfo(0, "frmimpor.frm -> StartAddingToDatabase", "intImportPos = " & intImportPos)
        ' GetColumnIndices fills the six position variables by reference from the column mapping
        ' of rsImport. The action column position from FindImportActionPos above uses the same
        ' 0-means-absent convention.
        GetColumnIndices(rsImport, intReceiverPos, intAccountPos, intPanelRevPos, intPhonePos, intMACAddrPos, intNotesPos)

        'User has not specified receiver group, and the Receiver Group field has not been specified in the Advanced options,
        'Then don't proceed
        bEnterReceiver = intReceiverPos = 0 And TxtReceiverGroup.Text = ""
        LogTraceInfo(0, "ImportSubscriber.dll->frmimpor.frm -> StartAddingToDatabase", "bEnterReceiver = " & bEnterReceiver)

        'User has not specified account number, and the Receiver Group field has not been specified in the Advanced options,
        'Then don't proceed
        bEnterAcct = (intAccountPos = 0 And txtAcct.Text = vbNullString) And RangeEmpty(m_ArrRecvrAcctRange)
        LogTraceInfo(0, "ImportSubscriber.dll->frmimpor.frm -> StartAddingToDatabase", "bEnterAcct = " & bEnterAcct)

        ' At most one of the three messages is shown, and after any of them the If chain ends at
        ' Exit_Processing with nothing imported. An account is only counted as missing when there
        ' is no account column, txtAcct is empty and no advanced range exists, so any one of these
        ' sources is enough to proceed.
        If bEnterReceiver And bEnterAcct Then
            LogTraceInfo(0, "ImportSubscriber.dll->frmimpor.frm -> StartAddingToDatabase", "bEnterReceiver And bEnterAcct ")
            MsgBox(I18N(31, "Input data does not contain Receiver Group and Account Number!") & vbCr & vbLf & I18N(32, "Please Enter the Receiver Group, and the Account Number to start with !") & vbCr & vbLf & I18N(33, "(Note: Account Number will be incremented for each record)"), MsgBoxStyle.Information, DOWNLOAD_CAPTION)
        ElseIf bEnterReceiver Then 'If Receiver group field not specified
            LogTraceInfo(0, "ImportSubscriber.dll->frmimpor.frm -> StartAddingToDatabase", "If bEnterReceiver Then")
            MsgBox(I18N(34, "Input data does not contain Receiver Group !") & vbCr & vbLf & I18N(35, "Please Enter the Receiver Group !"), MsgBoxStyle.Information, DOWNLOAD_CAPTION)
        ElseIf bEnterAcct Then 'If account number not specified
            LogTraceInfo(0, "ImportSubscriber.dll->frmimpor.frm -> StartAddingToDatabase", "If bEnterAcct Then")
            MsgBox(I18N(36, "Input data does not contain Account Number!") & vbCr & vbLf & I18N(37, "Please Enter the Account Number to start with !") & vbCr & vbLf & I18N(33, "(Note: Account Number will be incremented for each record)"), MsgBoxStyle.Information, DOWNLOAD_CAPTION)
        Else
            ' With no account column, account numbers are generated. They come from the first
            ' advanced range when m_bAdvOptions is set, and otherwise from txtAcct. CInt raises
            ' for non-numeric or empty text, and that error goes to the handler.
            If intAccountPos = 0 Then
                'In this case, we have to use the account numbers as defined in the advance account settings
                If m_bAdvOptions Then
                    lCtAcct = m_ArrRecvrAcctRange(0).lStartAcct
                    intRangeIdx = 0
                Else
                    lCtAcct = CInt(txtAcct.Text)
                End If
            End If
            LogTraceInfo(0, "ImportSubscriber.dll->frmimpor.frm -> StartAddingToDatabase", "lCtAccount = " & lCtAcct)
            intRecCount = rsImport.RecordCount
            LogTraceInfo(0, "ImportSubscriber.dll->frmimpor.frm -> StartAddingToDatabase", "intRecCount = " & intRecCount)

            'incase no of records is greater than 0, average will be 100 by no of records else 0
            If intRecCount > 0 Then
                ' Example: with 4 rows each pass adds 25 to intFloodPercentage, and after the
                ' fourth row the total is exactly 100.
                intAverage = CDec(100 / intRecCount)
            Else
                ' A count of 0 or less also covers the -1 that ADO reports when a recordset cannot
                ' supply its count. Either way the run ends here with a message.
                intAverage = 0
                MsgBox(I18N(38, "There are no records to Import !"), MsgBoxStyle.Information, DOWNLOAD_CAPTION)
                GoTo Exit_Processing
            End If
            intFloodPercentage = 0
            LogTraceInfo(0, "ImportSubscriber.dll->frmimpor.frm -> StartAddingToDatabase", "intAverage = " & intAverage)
            LogTraceInfo(0, "ImportSubscriber.dll->frmimpor.frm -> StartAddingToDatabase", "intFloodPercentage = " & intFloodPercentage)

            'Maximum no. of records set for the progresbar
            ImportProgressBar.Maximum = intRecCount
            'Initial value set to 0 always
            ImportProgressBar.Value = 0
            ' Refresh repaints the bar before the text is drawn. Text drawn through CreateGraphics
            ' sits on the control surface and is wiped by the next repaint, so each row below also
            ' refreshes first and then draws.
            ImportProgressBar.Refresh()
            Dim gr As System.Drawing.Graphics = ImportProgressBar.CreateGraphics()
            Dim drawString As String = "0%"
            Dim fontDraw As New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular)
            Dim myBrush As System.Drawing.Brush = System.Drawing.Brushes.Black
            ' The text is placed roughly at the centre of the bar, shifted 10 pixels left and 7
            ' pixels up so that short text such as 0% appears centred.
            startPoint = New System.Drawing.PointF((ImportProgressBar.Width / 2 - 10), (ImportProgressBar.Height / 2) - 7)
            gr.DrawString(drawString, fontDraw, myBrush, startPoint)
            If rsImport Is Nothing Then
                GoTo Exit_Processing
            End If

            If rsImport.RecordCount < 1 Then
                GoTo Exit_Processing
            End If

            ' Moving to the last row before reading RecordCount lets cursors that only count
            ' fetched rows report the full total.
            rsImport.MoveLast()
            nTotal = rsImport.RecordCount
            LogTraceInfo(0, "ImportSubscriber.dll->frmimpor.frm -> StartAddingToDatabase", "nTotal = " & nTotal)
            bFirstRecord = True
            ' Returns the cursor to row 1, because the loop reads the current row on each pass and
            ' advances only at Next_RecordSM.
            rsImport.MoveFirst()
            ' No row is skipped in this method for the header option. Both branches only stop the
            ' run when rsImport has no rows, with the same message for fixed-length files
            ' (mFileType = 1) and for other files.
            If chkIgnoreFirst.CheckState = System.Windows.Forms.CheckState.Checked Then
                LogTraceInfo(0, "ImportSubscriber.dll->frmimpor.frm -> StartAddingToDatabase", "chkIgnoreFirst.Value = 1")
                If mFileType = 1 Then
                    If rsImport.RecordCount < 1 Then
                        MsgBox(I18N(39, "No records to import !") & vbCr & vbLf & I18N(40, "Please check whether 'Ignore header row' option is mistakenly enabled !"), MsgBoxStyle.Information, DOWNLOAD_CAPTION)
                        GoTo Exit_Processing
                    End If
                Else
                    LogTraceInfo(0, "ImportSubscriber.dll->frmimpor.frm -> StartAddingToDatabase", "mFileType <> FixedLength")
                    If rsImport.RecordCount < 1 Then
                        MsgBox(I18N(39, "No records to import !") & vbCr & vbLf & I18N(40, "Please check whether 'Ignore header row' option is mistakenly enabled !"), MsgBoxStyle.Information, DOWNLOAD_CAPTION)
                        GoTo Exit_Processing
                    End If
                End If
            End If

            ' With the skip-file menu item checked, every row takes m_nDefaultImportAction and the
            ' action column is never read; bSkipFileAction below keeps that choice for the whole
            ' loop.
            If mnuActionSkipFile.Checked Then
                intField = m_nDefaultImportAction
            End If
            If mnuActionSkipFile.Checked Then
                intField = m_nDefaultImportAction
            End If

            LogTraceInfo(0, "ImportSubscriber.dll->frmimpor.frm -> StartAddingToDatabase", "intField = " & intField)
            bSkipFileAction = mnuActionSkipFile.Checked
            ' The loop runs nTotal times and advances rsImport only at Next_RecordSM, so every
            ' skip path must jump to that label to keep the cursor, BeginPos and progress in step.
            ' DoEvents at the top of each pass processes pending window messages, which is where a
            ' cancel request can get through. blnCancelProcessing is tested at the end of the
            ' pass.
            For nCounter = 1 To nTotal
                'Let the other processes get access to CPU time.This will avoid taking 100% percent
                System.Windows.Forms.Application.DoEvents()

                ' Without the fixed action, each row's own action cell is read. intImportPos <>
                ' Nothing compares a Short with Nothing, which is 0, so it means the action column
                ' is mapped. A non-numeric cell, such as an unskipped header row, ends the whole
                ' import rather than skipping the row.
                If bSkipFileAction = False Then
                    If intImportPos <> Nothing Then
                        If IsNumeric(rsImport.Fields(intImportPos - 1).Value) Then
                            intField = CShort(rsImport.Fields(intImportPos - 1).Value)
                        Else
                            MsgBox(I18N(41, "Invalid import action has been specified.") & vbCr & vbLf & I18N(42, "Please check whether the import source contains a Header row.") & vbCr & vbLf & I18N(43, "If so, enable 'Ignore Header row' option."), MsgBoxStyle.Information, DOWNLOAD_CAPTION)
                            GoTo Exit_Processing
                        End If
                    Else
                        intField = m_nDefaultImportAction
                    End If
                End If
                'Obtain the receiver group from the field in the address book
                If intReceiverPos = 0 Then
                    'If m_bAdvOptions is True, the user has entered the account details
                    'from the advanced user dialog. Then we have to use either account
                    'numbers(which is incremented automatically) or the site codes
                    'which may or may not be along with the account numbers.
                    'If lCtAcct is te starting account, then we have to increment that account
                    'and find out if it lies outside the range specified in the advanced options
                    'dialog.When it falls outside the ranges specified for a site code, then
                    'we have to start with the account number specified in the next range.
                    'This functionality would be achieved as follows-
                    'Consider lCtAcct as a global variable, which keeps on incrementing.
                    'When lCtAcct crosses the Actual_Upto_Acct it then assigns lCtAcct = Actual_From_Acct
                    'where Actual_From_Acct is the starting acctnumber for the new site code.
                    If m_bAdvOptions Then
                        'UPGRADE_WARNING: Couldn't resolve default property of object m_ArrRecvrAcctRange(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        strSalesCode = m_ArrRecvrAcctRange(intRangeIdx).strRecvr
                    Else
                        ' Without advanced options, every generated row uses the single receiver
                        ' group typed on the form.
                        strSalesCode = TxtReceiverGroup.Text
                    End If
                Else
                    ' A mapped receiver column overrides both the text box and the advanced ranges
                    ' for every row.
                    strSalesCode = CStr(rsImport.Fields(intReceiverPos - 1).Value)
                End If
                'Obtain the account number from the field in the address book
                If intAccountPos = 0 Then
                    ' Row 1 keeps the start value and each later row adds one. Example with a
                    ' first range 100–101 and a second range 500–599: rows get 100 and 101, then
                    ' 102 exceeds 101, so the index moves on and the third row gets 500. Without
                    ' advanced options there is no upper limit.
                    If Not bFirstRecord Then
                        lCtAcct = lCtAcct + 1
                        If m_bAdvOptions Then
                            If lCtAcct > m_ArrRecvrAcctRange(intRangeIdx).lEndAcct Then
                                'UPGRADE_WARNING: Couldn't resolve default property of object m_ArrRecvrAcctRange(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                                If intRangeIdx < UBound(m_ArrRecvrAcctRange) Then
                                    intRangeIdx = intRangeIdx + 1
                                    'UPGRADE_WARNING: Couldn't resolve default property of object m_ArrRecvrAcctRange(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                                    lCtAcct = m_ArrRecvrAcctRange(intRangeIdx).lStartAcct
                                Else
                                    ' Passing the end of the last range stops the whole import
                                    ' rather than skipping rows, so the rows that remain are not
                                    ' imported and are not counted.
                                    GoTo Exit_Processing
                                End If
                            End If
                        End If
                    Else
                        bFirstRecord = False
                    End If
                    ' D4 pads to at least four digits: 7 becomes 0007, while 12345 stays 12345.
                    strAcct = lCtAcct.ToString("D4")
                Else
                    ' A mapped account column is used as is, with no padding and no range checks.
                    strAcct = CStr(rsImport.Fields(intAccountPos - 1).Value)
                End If

                'If account number or receiver group is null then skip the current record
                'and proceed to the next record
                If strAcct = vbNullString Or strSalesCode = vbNullString Then
                    MsgBox(I18N(44, "Record cannot have a null Receiver group and/or account number." & "Record ") & nCounter & I18N(45, " is ignored."), MsgBoxStyle.Information, DOWNLOAD_CAPTION)
                    GoTo Next_RecordSM
                End If
                'If the record has to be imported to Compass,MSGCU or PAC Vault ,check whether the receiver
                'fields confirm to 'AA-BBB-CCCC' format if not skip the record
                If bIsPAC AndAlso Not PAC_Reciever_Validation(strSalesCode) Then
                    MsgBox(I18N(187, "Receiver Field should be in AA-BBB-CCCC Format" & vbCr & "AA = Primary Subsystem " & vbCr & "BBB = Primary Group" & vbCr & "CCCC = Primary Subscriber ID " & vbCr & "Record") & nCounter & I18N(188, " is ignored."), MsgBoxStyle.Information, DOWNLOAD_CAPTION)
                    GoTo Next_RecordSM
                Else
                    ' Shows the row being processed on the form before the remaining field checks
                    ' run.
                    LblReceiverGroup.Text = strSalesCode
                    LblAccountNumber.Text = strAcct
                    ' Reset on every row so that, without a panel column, the text is empty
                    ' instead of carrying over from the previous row.
                    strPanelRevText = ""
                    If intPanelRevPos > 0 Then
                        'UPGRADE_WARNING: Couldn't resolve default property of object rsImport.Fields(intPanelRevPos - 1).Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        strPanelRevText = CStr(rsImport.Fields(intPanelRevPos - 1).Value)
                    End If
                    If intMACAddrPos > 0 Then
                        'UPGRADE_WARNING: Couldn't resolve default property of object rsImport.Fields(intMACAddrPos - 1).Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        strTCPAddr = CStr(rsImport.Fields(intMACAddrPos - 1).Value)
                        ' A MAC value must be empty or exactly 12 characters, and the Like pattern
                        ' rejects any character outside digits, A–F, space, comma and '!'. For
                        ' example, 00A0C91E2B3F passes, while 00:A0:C9:1E:2B:3F fails on length
                        ' and on the colons. The test uses UCase, so lowercase hex is accepted.
                        If (Len(strTCPAddr) > 0 And Len(strTCPAddr) <> 12) Or (UCase(strTCPAddr) Like "*[!0-9 ,!A-F]*") Then
                            MsgBox(I18N(46, "Invalid MAC Address. Record ") & nCounter & I18N(45, " is ignored."), MsgBoxStyle.Information, DOWNLOAD_CAPTION)
                            GoTo Next_RecordSM
                        End If
                    End If
                    Dim oSetDef As FrmImportDefinitions
                    oSetDef = New FrmImportDefinitions
                    If intPhonePos > 0 Then
                        'UPGRADE_WARNING: Couldn't resolve default property of object rsImport.Fields(intPhonePos - 1).Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        strPhoneNum = CStr(rsImport.Fields(intPhonePos - 1).Value)
                        ' A phone value longer than 20 characters is rejected. The Like pattern
                        ' rejects any character outside digits, space, comma, '#', '*' and '!',
                        ' and the InStr test then rejects '!'. For example, 555 1234 passes, while
                        ' 555-1234 fails on the dash.
                        If (Len(strPhoneNum) > 0 And Len(strPhoneNum) > 20) Or (UCase(strPhoneNum) Like "*[!0-9 ,!#,!*,!,]*") Or InStr(1, strPhoneNum, "!") Then
                            MsgBox(I18N(47, "Invalid Phone Number. Record ") & nCounter & I18N(45, " is ignored."), MsgBoxStyle.Information, DOWNLOAD_CAPTION)
                            GoTo Next_RecordSM
                        End If
                    End If
                    If intNotesPos > 0 Then
                        'UPGRADE_WARNING: Couldn't resolve default property of object rsImport.Fields(intNotesPos - 1).Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        strNotes = CStr(rsImport.Fields(intNotesPos - 1).Value)
                        ' Notes over 1200 characters skip the row; the earlier Len > 0 test adds
                        ' nothing beyond the length limit.
                        If (Len(strNotes) > 0 And Len(strNotes) > 1200) Then
                            MsgBox(I18N(48, "Notes Field is more than 1200 characters in length. Record ") & nCounter & I18N(45, " is ignored."), MsgBoxStyle.Information, DOWNLOAD_CAPTION)
                            GoTo Next_RecordSM
                        End If
                    End If
                    ' An empty panel cell, or no panel column at all, sets lPanelRevId to 0 and
                    ' skips the row, so a file without a panel column imports nothing.
                    If strPanelRevText = "" Then
                        lPanelRevId = 0
                        MsgBox(I18N(49, "Panel Name: Not Found. Record ") & nCounter & I18N(45, " is ignored."), MsgBoxStyle.Information, DOWNLOAD_CAPTION)
                        GoTo Next_RecordSM
                    Else
                        ' The panel text is resolved in stages, each stopping at the first hit: an
                        ' exact case-insensitive match in CtlSingleList1, then a list entry that
                        ' contains the text, then three database queries. Example: ' xr 1.0 ' is
                        ' trimmed to 'xr 1.0', matches a list entry 'XR 1.0' exactly, or failing
                        ' that an entry such as 'XR 1.0 Rev2' by containment.
                        strPanelRevText = Trim(strPanelRevText)
                        ' First pass: exact match, where the earliest list position wins.
                        For intCounter = 0 To (CtlSingleList1.ListCount - 1)
                            If UCase(strPanelRevText) = UCase(CtlSingleList1.Panel_rev_textAt((intCounter))) Then
                                lPanelRevId = CtlSingleList1.panel_type_rev_idAt((intCounter))
                                GoTo SLPanelRevTextFnd
                            End If
                        Next intCounter
                        ' Second pass: InStr returns a position greater than 0 when the list text
                        ' contains the input, and again the earliest list position wins.
                        For intCounter = 0 To (CtlSingleList1.ListCount - 1)
                            If InStr(UCase(CtlSingleList1.Panel_rev_textAt((intCounter))), UCase(strPanelRevText)) Then
                                lPanelRevId = CtlSingleList1.panel_type_rev_idAt((intCounter))
                                GoTo SLPanelRevTextFnd
                            End If
                        Next intCounter

                        ' Third stage: any revision whose text contains the input, with single
                        ' quotes doubled for the SQL literal, ordered by text ascending, and the
                        ' first row is taken. A 0 from GetFixedRecords ends the whole import here,
                        ' while the same result in the two later queries only leads to the
                        ' not-found prompt.
                        SQL_Stmt = "SELECT panel_type_rev_id, panel_rev_text FROM Panel_Type_Revision Where Panel_Type_Revision.panel_rev>0 and panel_rev_text like '%" & Replace(strPanelRevText, "'", "''") & "%' ORDER BY Panel_Type_Revision.panel_rev_text ASC"
                        If (GetFixedRecords(SQL_Stmt, rs) = 0) Then
                            GoTo Exit_Processing
                        End If
                        ' On a hit, control falls through the End If chain to SLPanelRevTextFnd,
                        ' with strPanelRevText replaced by the stored revision text.
                        If (rs.RecordCount > 0) Then
                            lPanelRevId = rs.Fields("panel_type_rev_id").Value
                            strPanelRevText = rs.Fields("panel_rev_text").Value
                        Else
                            If rs.State = ADODB.ObjectStateEnum.adStateOpen Then
                                rs.Close()
                            End If

                            ' Fourth stage: treat the input as an exact panel name and take that
                            ' name's revision with the highest panel_rev, counting only revisions
                            ' with panel_rev above 0.
                            SQL_Stmt = "SELECT Panel_Type_Revision.panel_type_rev_id, Panel_Type_Revision.panel_rev_text FROM Panel_Type_Revision WHERE Panel_Type_Revision.panel_rev>0 and Panel_name_id IN ("
                            SQL_Stmt = SQL_Stmt & "SELECT Panel_Names.Panel_name_id FROM Panel_Names WHERE Panel_Names.panel_name = '" & Replace(strPanelRevText, "'", "''") & "')"
                            SQL_Stmt = SQL_Stmt & " ORDER BY Panel_Type_Revision.panel_rev DESC"

                            If (GetFixedRecords(SQL_Stmt, rs) = 0) Then
                                GoTo Next_Panel
                            End If
                            If (rs.RecordCount > 0) Then
                                rs.MoveFirst()
                                lPanelRevId = rs.Fields("panel_type_rev_id").Value
                                strPanelRevText = rs.Fields("panel_rev_text").Value
                                GoTo SLPanelRevTextFnd
                            End If
                            '2.   Check for when decimal point replaced by dash
                            'x.y -> x-y

                            '0.0 Vxx -> 0.0-xx
                            '1.0 VXX -> 1.0-xx
                            '1.1 VXX -> 1.1-xx

                            '1.   Look for specified
                            '2.   Look for nearest
                            '3.   Log an error and skip

                            If rs.State = ADODB.ObjectStateEnum.adStateOpen Then
                                rs.Close()
                            End If

                            ' Fifth stage: keep the text before the first dash, replace each
                            ' lowercase v with a dash, and search by containment with the highest
                            ' panel_type_rev_id first. Example: X100v2-05 becomes X100v2 and then
                            ' X100-2. Replace compares case-sensitively by default, so an
                            ' uppercase V is kept, and text without a dash is searched unchanged.
                            Dim strPanel_or_Panel_Rev As String = strPanelRevText
                            If InStr(strPanel_or_Panel_Rev, "-") > 0 Then
                                Dim iRev As Integer = InStr(strPanel_or_Panel_Rev, "-")
                                strPanel_or_Panel_Rev = Mid(strPanel_or_Panel_Rev, 1, iRev - 1)
                                strPanel_or_Panel_Rev = Replace(strPanel_or_Panel_Rev, "v", "-")
                            End If

                            SQL_Stmt = "SELECT panel_type_rev_id, panel_rev_text FROM Panel_Type_Revision Where Panel_Type_Revision.panel_rev>0 and panel_rev_text like '%" & Replace(strPanel_or_Panel_Rev, "'", "''") & "%' ORDER BY Panel_Type_Revision.panel_type_rev_id DESC"
                            If (GetFixedRecords(SQL_Stmt, rs) = 0) Then
                                GoTo Next_Panel
                            End If
                            If (rs.RecordCount > 0) Then
                                rs.MoveFirst()
                                lPanelRevId = rs.Fields("panel_type_rev_id").Value
                                strPanelRevText = rs.Fields("panel_rev_text").Value

                                GoTo SLPanelRevTextFnd
                            End If
' Reached when every stage fails or when a later query gets 0 from GetFixedRecords; from here the
' row is never imported.
Next_Panel:
                            Const strPanelRevResText As String = "Panel Name :%s is Not found in the Database."
                            Sprintf(strInvalidMsg, I18N(50, strPanelRevResText), strPanelRevText)

                            strInvalidMsg = strInvalidMsg & vbCrLf
                            ' With bLogMessage False the user is asked whether to continue. No
                            ' ends the import, and Yes skips only this row. On the last row
                            ' nothing remains to continue to, so only a warning is shown and the
                            ' row is skipped.
                            If bLogMessage = False Then 'skip Record
                                Const strPanelRevResCont As String = "Record %s is ignored."
                                Sprintf(strMessage, I18N(51, strPanelRevResCont), CStr(nCounter))
                                strInvalidMsg = strInvalidMsg & strMessage
                                If nCounter <> nTotal Then
                                    strInvalidMsg = strInvalidMsg & I18N(52, "  Continue Processing ? ")
                                    If MsgBox(strInvalidMsg, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, DOWNLOAD_CAPTION) = MsgBoxResult.No Then
                                        GoTo Exit_Processing
                                    Else
                                        ' 0 is the skip action code.
                                        intField = 0
                                        GoTo Next_RecordSM
                                    End If
                                Else
                                    MsgBox(strInvalidMsg, MsgBoxStyle.Exclamation, DOWNLOAD_CAPTION)
                                    intField = 0
                                    GoTo Next_RecordSM
                                End If
                            Else 'Abort Imports
                                ' When prompting is off, bStopProcessing alone decides between
                                ' ending the run and skipping the row.
                                If bStopProcessing = True Then
                                    GoTo Exit_Processing
                                Else
                                    intField = 0
                                    GoTo Next_RecordSM
                                End If
                            End If
                        End If
                    End If
SLPanelRevTextFnd:
                    ' When a panel is resolved and GetTCPValue returns an empty string for it, the
                    ' MAC cell of the current row is cleared in rsImport itself. strTCPAddr keeps
                    ' the value it read just before.
                    If intMACAddrPos > 0 Then
                        strTCPAddr = CStr(rsImport.Fields(intMACAddrPos - 1).Value)
                        If GetTCPValue(lPanelRevId) = "" Then
                            rsImport.Fields(intMACAddrPos - 1).Value = ""
                        End If
                    End If
                    ' A panel revision id of 905 routes this row to the site-detail objects
                    ' (objDbSite, MobjSiteDetail, the site Add, Update and Delete calls); every
                    ' other id uses the subscriber objects.
                    bIsSiteDetailRecord = CBool(lPanelRevId = 905)
                    If strSalesCode = vbNullString Then
                        Const strRecvrFmtMsgResText As String = "Receiver group is null. Record %s is ignored."
                        Sprintf(strLogEntry, I18N(53, strRecvrFmtMsgResText), CStr(nCounter))
                        If nCounter <> nTotal Then
                            strContinueMsg = strLogEntry & vbCrLf & I18N(54, "Continue Processing ?")
                            If MsgBox(strContinueMsg, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, DOWNLOAD_CAPTION) = MsgBoxResult.Yes Then
                                'continue with next record
                                GoTo Next_RecordSM
                            Else
                                GoTo Exit_Processing
                            End If
                        Else
                            MsgBox(strLogEntry, MsgBoxStyle.Exclamation, DOWNLOAD_CAPTION)
                            GoTo Exit_Processing
                        End If
                    Else
                        ' IsValidAccountNum checks strAcct against the resolved panel revision and
                        ' fills the message variable with the reason. Yes skips the row and No
                        ' ends the import. On the last row the warning is shown and the row is
                        ' still not imported, because all remaining steps are inside the Else
                        ' part.
                        If Not IsValidAccountNum(strAcct, lPanelRevId, strAcctValidMsg) Then
                            Sprintf(strMessage, I18N(51, strAcctFmtMsgResText), CStr(nCounter))
                            strAcctValidMsg = strAcctValidMsg & vbCrLf & strMessage
                            If nCounter <> nTotal Then
                                strAcctValidMsg = strAcctValidMsg & vbCrLf & I18N(54, "Continue Processing ?")
                                If MsgBox(strAcctValidMsg, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, DOWNLOAD_CAPTION) = MsgBoxResult.Yes Then
                                    'skip record
                                    GoTo Next_RecordSM
                                Else
                                    GoTo Exit_Processing
                                End If
                            Else
                                MsgBox(strAcctValidMsg, MsgBoxStyle.Exclamation, DOWNLOAD_CAPTION)
                            End If
                        Else
                            If Not IsValidAccountNum(strAcct, lPanelRevId, strAcctValidMsg2) Then
                                Sprintf(strMessage, I18N(51, strAcctFmtMsgResText), CStr(nCounter))
                                strAcctValidMsg2 = strAcctValidMsg2 & vbCrLf & strMessage
                                If nCounter <> nTotal Then
                                    strAcctValidMsg2 = strAcctValidMsg2 & vbCrLf & I18N(54, "Continue Processing ?")
                                    If MsgBox(strAcctValidMsg2, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, DOWNLOAD_CAPTION) = MsgBoxResult.Yes Then
                                        'skip record
                                        GoTo Next_RecordSM
                                    Else
                                        GoTo Exit_Processing
                                    End If
                                Else
                                    MsgBox(strAcctValidMsg2, MsgBoxStyle.Exclamation, DOWNLOAD_CAPTION)
                                End If
                            Else
                                ' CheckForDupAcctRcrPanelName returns the panel text stored for
                                ' this account through strPanelRev. A result of -1 is handled
                                ' below as a mismatch with the imported panel, and any other value
                                ' lets the row's action run.
                                If bIsSiteDetailRecord Then
                                    intDupStatus = objDbSite.CheckForDupAcctRcrPanelName(strAcct, strSalesCode, lPanelRevId, strPanelRev)
                                Else
                                    intDupStatus = objDbSub.CheckForDupAcctRcrPanelName(strAcct, strSalesCode, lPanelRevId, strPanelRev)
                                End If

                                ' A mismatch never imports the row. Yes and the last-row warning
                                ' both fall through to Next_RecordSM, while No adds this row to
                                ' LblRecord and then ends the import.
                                If intDupStatus = -1 AndAlso Trim(strPanelRevText) <> vbNullString Then
                                    Sprintf(strInvalidMsg, I18N(55, "Panel Name specified in the Document to be Imported (%s) is different from"), strPanelRevText)
                                    strInvalidMsg = strInvalidMsg & vbCrLf
                                    'this line does not matter for Vault..
                                    strInvalidMsg = strInvalidMsg & I18N(56, "Panel name specified in Compass")
                                    ' The stored panel text is shown in parentheses when the
                                    ' lookup returned one; otherwise the sentence just ends with a
                                    ' period.
                                    If strPanelRev <> vbNullString Then
                                        strInvalidMsg = strInvalidMsg & " (" & strPanelRev & ")"
                                    Else
                                        strInvalidMsg = strInvalidMsg & "."
                                    End If
                                    strInvalidMsg = strInvalidMsg & vbCrLf
                                    If Not bLogMessage Then
                                        If nCounter <> nTotal Then
                                            Sprintf(strMessage, I18N(51, strAcctFmtMsgResText), CStr(nCounter))
                                            strInvalidMsg = strInvalidMsg & strMessage & vbCrLf
                                            strInvalidMsg = strInvalidMsg & I18N(57, "Continue processing further records?")
                                            If MsgBox(strInvalidMsg, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, DOWNLOAD_CAPTION) = MsgBoxResult.No Then
                                                LblRecord.Text = CStr(Val(LblRecord.Text) + 1)
                                                GoTo Exit_Processing
                                            End If
                                        Else
                                            MsgBox(strInvalidMsg, MsgBoxStyle.Exclamation, DOWNLOAD_CAPTION)
                                        End If
                                    Else 'Abort Imports
                                        If bStopProcessing = True Then
                                            GoTo Exit_Processing
                                        Else
                                            intField = 0
                                            GoTo Next_RecordSM
                                        End If
                                    End If
                                Else
                                    LogTraceInfo(0, "DBPanelServer   frmimpor    StartAddingTodatabase", "Select Case intField = " & intField)
                                    ' Only codes 0 to 4 have a Case. Any other value leaves the
                                    ' Select with nothing written, and the row still reaches
                                    ' Next_RecordSM.
                                    Select Case intField
                                        Case 0 'Skip if exists

                                            ' Skip writes nothing, but it marks the run as
                                            ' processed so that the Done message still appears.
                                            bRecordsProcessed = True
                                            GoTo Next_RecordSM
                                        Case 1 'ADD if not exists
                                            ' For the add action, site-detail rows look up the
                                            ' account through FindAccountID and
                                            ' FindAccountIDInSubscriber and read SiteStatus.
                                            ' Subscriber rows use FindAccountID and
                                            ' FindAccountIDInPiranha and read SubscriberStatus.
                                            If bIsSiteDetailRecord Then
                                                LogTraceInfo(0, "DBPanelServer   frmimpor    StartAddingTodatabase", "Select Case ADD")
                                                'Check if the account exists
                                                lAcctId = objDbSite.FindAccountID(strSalesCode, strAcct)
                                                lStatusPiranha = objDbSite.FindAccountIDInSubscriber(strSalesCode, strAcct)
                                                LogTraceInfo(0, "DBPanelServer   frmimpor    StartAddingTodatabase", "lAcctId = " & lAcctId)

                                                'Check if the status of the account is deleted
                                                lSiteStatus = objDbSite.SiteStatus(lAcctId, strSalesCode, strAcct)
                                                LogTraceInfo(0, "DBPanelServer   frmimpor    StartAddingTodatabase", "lStatus = " & lStatus)
                                            Else
                                                LogTraceInfo(0, "DBPanelServer   frmimpor    StartAddingTodatabase", "Select Case ADD")
                                                'Check if the account exists
                                                lAcctId = objDbSub.FindAccountID(strSalesCode, strAcct)
                                                lStatusPiranha = objDbSub.FindAccountIDInPiranha(strSalesCode, strAcct) 'NOTE: it should be noted that while account can be deleted, piranha account entries are never really deleted 
                                                LogTraceInfo(0, "DBPanelServer   frmimpor    StartAddingTodatabase", "lAcctId = " & lAcctId)

                                                'Check if the status of the account is deleted
                                                lStatus = objDbSub.SubscriberStatus(lAcctId, strSalesCode, strAcct)
                                                LogTraceInfo(0, "DBPanelServer   frmimpor    StartAddingTodatabase", "lStatus = " & lStatus)
                                            End If

                                            ' A new record is created only when both lookups
                                            ' return 0. The return code of the Add_New_ call is
                                            ' passed to the matching Update call, and the row
                                            ' counts as added.
                                            If lAcctId = 0 And lStatusPiranha = 0 Then 'add first
                                                If bIsSiteDetailRecord Then
                                                    LogTraceInfo(0, "DBPanelServer   frmimpor    StartAddingTodatabase", "If lAcctId = 0 Then b4 calling Add_New_SiteDetail")
                                                    rc = Add_New_SiteDetail(mCurrentSession, MobjSiteDetail, lPanelRevId, strSalesCode, strAcct)
                                                    LogTraceInfo(0, "DBPanelServer   frmimpor    StartAddingTodatabase", "rc = " & rc)

                                                    LogTraceInfo(0, "DBPanelServer   frmimpor    StartAddingTodatabase", "b4 calling Call UpdateTheSiteDatabase (rc)")
                                                    Call UpdateTheSiteDatabase(rc)
                                                Else
                                                    LogTraceInfo(0, "DBPanelServer   frmimpor    StartAddingTodatabase", "If lAcctId = 0 Then b4 calling Add_New_Subscriber")
                                                    rc = Add_New_Subscriber(mCurrentSession, MobjSubscriber, lPanelRevId, strSalesCode, strAcct)
                                                    LogTraceInfo(0, "DBPanelServer   frmimpor    StartAddingTodatabase", "rc = " & rc)

                                                    LogTraceInfo(0, "DBPanelServer   frmimpor    StartAddingTodatabase", "b4 calling Call UpdateTheDatabase(rc)")
                                                    Call UpdateTheDatabase(rc)
                                                End If

                                                LblAdded.Text = CStr(Val(LblAdded.Text) + 1)
                                                LogTraceInfo(0, "DBPanelServer   frmimpor    StartAddingTodatabase", "LblAdded = " & LblAdded.Text)
                                            ElseIf lStatus = 0 And bIsSiteDetailRecord = False Then
                                                LogTraceInfo(0, "DBPanelServer   frmimpor    StartAddingTodatabase", "lStatus = 0 ")
                                                LogTraceInfo(0, "DBPanelServer   frmimpor    StartAddingTodatabase", "b4 calling rc1 = objDbSub.RestoreDeletedAccount(lAcctId)")
                                                rc1 = objDbSub.RestoreDeletedAccount(lAcctId)
                                                LogTraceInfo(0, "DBPanelServer   frmimpor    StartAddingTodatabase", "b4 calling lStatus = MobjSubscriber.Load(mCurrentSession, lAcctId) ")
                                                lStatus = MobjSubscriber.Load(mCurrentSession, lAcctId)
                                                LogTraceInfo(0, "DBPanelServer   frmimpor    StartAddingTodatabase", "lStatus = " & lStatus)
                                                LogTraceInfo(0, "DBPanelServer   frmimpor    StartAddingTodatabase", "Call UpdateTheDatabase(rc)")
                                                Call UpdateTheDatabase(rc)
                                                LblAdded.Text = CStr(Val(LblAdded.Text) + 1)
                                            ElseIf lSiteStatus = 1 And bIsSiteDetailRecord Then
                                                LogTraceInfo(0, "DBPanelServer   frmimpor    StartAddingTodatabase", "b4 calling rc1 = objDBSite.RestoreDeletedAccount(lAcctId)")
                                                rc1 = objDbSite.RestoreDeletedAccount(lAcctId)
                                                LogTraceInfo(0, "DBPanelServer   frmimpor    StartAddingTodatabase", "b4 calling lStatus = MobjSiteDetail.Load(mCurrentSession, lAcctId) ")
                                                lStatus = MobjSiteDetail.Load(mCurrentSession, lAcctId)
                                                LogTraceInfo(0, "DBPanelServer   frmimpor    StartAddingTodatabase", "lStatus = " & lStatus)
                                                LogTraceInfo(0, "DBPanelServer   frmimpor    StartAddingTodatabase", "Call UpdateTheSiteDatabase(rc)")
                                                Call UpdateTheSiteDatabase(rc)
                                                LblAdded.Text = CStr(Val(LblAdded.Text) + 1)
                                                LogTraceInfo(0, "DBPanelServer   frmimpor    StartAddingTodatabase", "LblAdded = " & LblAdded.Text)
                                            Else
                                                ' Any other combination leaves the existing account
                                                ' untouched, and this flag enables the "already
                                                ' existing" notice at the end of the run.
                                                bAddedAlready = True
                                            End If
                                            bRecordsProcessed = True
                                            GoTo Next_RecordSM
                                        Case 2 'UPDATE if exists
                                            LogTraceInfo(0, "DBPanelServer   frmimpor    StartAddingTodatabase", "UPDATE  ")
                                            If bIsSiteDetailRecord Then
                                                lAcctId = objDbSite.FindAccountID(strSalesCode, strAcct)
                                                LogTraceInfo(0, "DBPanelServer   frmimpor    StartAddingTodatabase", "lAcctId = objDBSite.FindAccountID   RETURN value lAcctId = " & lAcctId)
                                                lStatus = objDbSite.SiteStatus(lAcctId, strSalesCode, strAcct)
                                                LogTraceInfo(0, "DBPanelServer   frmimpor    StartAddingTodatabase", "lStatus = objDbSite.SiteStatus   RETURN value lStatus = " & lStatus)
                                                ' A site-detail row is updated only when the account
                                                ' exists and its status is not 1; otherwise the row
                                                ' is passed over with no count.
                                                If lAcctId <> 0 And lStatus <> 1 Then
                                                    ' The shared object is created on first use only,
                                                    ' and an existing instance is reloaded with the
                                                    ' found account before the update.
                                                    If MobjSiteDetail Is Nothing Then MobjSiteDetail = New PanelServer.clsSiteDetails
                                                    LogTraceInfo(0, "DBPanelServer   frmimpor    StartAddingTodatabase", "b4 Call MobjSiteDetail.Load")
                                                    MobjSiteDetail.Load(mCurrentSession, lAcctId)
                                                    LogTraceInfo(0, "DBPanelServer   frmimpor    StartAddingTodatabase", "b4 Call UpdateTheSiteDatabase(0)")
                                                    Call UpdateTheSiteDatabase(0)
                                                    LblUpdated.Text = CStr(Val(LblUpdated.Text) + 1)
                                                End If
                                            Else
                                                lAcctId = objDbSub.FindAccountID(strSalesCode, strAcct)
                                                LogTraceInfo(0, "DBPanelServer   frmimpor    StartAddingTodatabase", "lAcctId = objDbSub.FindAccountID   RETURN value lAcctId = " & lAcctId)
                                                lStatus = objDbSub.SubscriberStatus(lAcctId, strSalesCode, strAcct)
                                                LogTraceInfo(0, "DBPanelServer   frmimpor    StartAddingTodatabase", "lStatus = objDbSub.SubscriberStatus   RETURN value lStatus = " & lStatus)

                                                ' A subscriber row is updated only when the account
                                                ' exists and its status is not 0, the status that
                                                ' the add branches restore from.
                                                If lAcctId <> 0 And lStatus <> 0 Then
                                                    If MobjSubscriber Is Nothing Then MobjSubscriber = New PanelServer.clsSubscriber
                                                    LogTraceInfo(0, "DBPanelServer   frmimpor    StartAddingTodatabase", "b4 Call MobjSubscriber.Load")
                                                    MobjSubscriber.Load(mCurrentSession, lAcctId)
                                                    LogTraceInfo(0, "DBPanelServer   frmimpor    StartAddingTodatabase", "b4 Call UpdateTheDatabase(0)")
                                                    Call UpdateTheDatabase(0)
                                                    LblUpdated.Text = CStr(Val(LblUpdated.Text) + 1)
                                                End If
                                                LogTraceInfo(0, "DBPanelServer   frmimpor    StartAddingTodatabase", "LblUpdated =" & LblUpdated.Text)
                                            End If
                                            LogTraceInfo(0, "DBPanelServer   frmimpor    StartAddingTodatabase", "LblUpdated =" & LblUpdated.Text)
                                            bRecordsProcessed = True
                                            GoTo Next_RecordSM
                                        Case 3 'ADD/Update

                                            LogTraceInfo(0, "DBPanelServer   frmimpor    StartAddingTodatabase", "ADD/UPDATE")
                                            ' The tests run in this order: status 1 restores and
                                            ' counts as added, then a missing account is created
                                            ' and counts as added, and anything else is loaded and
                                            ' updated and counts as updated.
                                            If bIsSiteDetailRecord Then
                                                lAcctId = objDbSite.FindAccountID(strSalesCode, strAcct)
                                                LogTraceInfo(0, "DBPanelServer   frmimpor    StartAddingTodatabase", "lAcctId = objDbSite.FindAccountID RETURN VALUE = " & lAcctId)
                                                lStatus = objDbSite.SiteStatus(lAcctId, strSalesCode, strAcct)
                                                LogTraceInfo(0, "DBPanelServer   frmimpor    StartAddingTodatabase", "lStatus = objDbite.SiteStatus( RETURN VALUE = " & lStatus)
                                                If lStatus = 1 Then
                                                    LogTraceInfo(0, "DBPanelServer   frmimpor    StartAddingTodatabase", "If lStatus = 0 Then b4 calling rc1 = objDbSite.RestoreDeletedAccount")
                                                    rc1 = objDbSite.RestoreDeletedAccount(lAcctId)
                                                    LogTraceInfo(0, "DBPanelServer   frmimpor    StartAddingTodatabase", "b4 lStatus = MobjSiteDetail.Load(")
                                                    If MobjSiteDetail Is Nothing Then MobjSiteDetail = New PanelServer.clsSiteDetails
                                                    lStatus = MobjSiteDetail.Load(mCurrentSession, lAcctId)
                                                    LogTraceInfo(0, "DBPanelServer   frmimpor    StartAddingTodatabase", "b4 Call UpdateTheSiteDatabase(rc)")
                                                    Call UpdateTheSiteDatabase(rc)
                                                    LblAdded.Text = CStr(Val(LblAdded.Text) + 1)
                                                    LogTraceInfo(0, "DBPanelServer   frmimpor    StartAddingTodatabase", "LblAdded = " & LblAdded.Text)
                                                ElseIf lAcctId = 0 Then
                                                    LogTraceInfo(0, "DBPanelServer   frmimpor    StartAddingTodatabase", "If lAcctId = 0 Then")
                                                    LogTraceInfo(0, "DBPanelServer   frmimpor    StartAddingTodatabase", "b4 calling rc = Add_New_SiteDetail(")
                                                    rc = Add_New_SiteDetail(mCurrentSession, MobjSiteDetail, lPanelRevId, strSalesCode, strAcct)
                                                    LogTraceInfo(0, "DBPanelServer   frmimpor    StartAddingTodatabase", "b4 Call UpdateTheSiteDatabase(rc)")
                                                    Call UpdateTheSiteDatabase(rc)
                                                    LblAdded.Text = CStr(Val(LblAdded.Text) + 1)
                                                    LogTraceInfo(0, "DBPanelServer   frmimpor    StartAddingTodatabase", "LblAdded = " & LblAdded.Text)
                                                Else
                                                    If MobjSiteDetail Is Nothing Then MobjSiteDetail = New PanelServer.clsSiteDetails
                                                    MobjSiteDetail.Load(mCurrentSession, lAcctId)
                                                    Call UpdateTheSiteDatabase(0)
                                                    LblUpdated.Text = CStr(Val(LblUpdated.Text) + 1)
                                                End If

                                            Else

                                                lAcctId = objDbSub.FindAccountID(strSalesCode, strAcct)
                                                LogTraceInfo(0, "DBPanelServer   frmimpor    StartAddingTodatabase", "lAcctId = objDbSub.FindAccountID RETURN VALUE = " & lAcctId)
                                                lStatus = objDbSub.SubscriberStatus(lAcctId, strSalesCode, strAcct)
                                                LogTraceInfo(0, "DBPanelServer   frmimpor    StartAddingTodatabase", "lStatus = objDbSub.SubscriberStatus( RETURN VALUE = " & lStatus)
                                                ' Same order for subscribers, except that the
                                                ' restore branch is chosen by status 0, and it
                                                ' reuses MobjSubscriber without creating it first.
                                                If lStatus = 0 Then
                                                    LogTraceInfo(0, "DBPanelServer   frmimpor    StartAddingTodatabase", "If lStatus = 0 Then b4 calling rc1 = objDbSub.RestoreDeletedAccount")
                                                    rc1 = objDbSub.RestoreDeletedAccount(lAcctId)
                                                    LogTraceInfo(0, "DBPanelServer   frmimpor    StartAddingTodatabase", "b4 lStatus = MobjSubscriber.Load(")
                                                    lStatus = MobjSubscriber.Load(mCurrentSession, lAcctId)
                                                    LogTraceInfo(0, "DBPanelServer   frmimpor    StartAddingTodatabase", "b4 Call UpdateTheDatabase(rc)")
                                                    Call UpdateTheDatabase(rc)
                                                    LblAdded.Text = CStr(Val(LblAdded.Text) + 1)
                                                    LogTraceInfo(0, "DBPanelServer   frmimpor    StartAddingTodatabase", "LblAdded = " & LblAdded.Text)
                                                ElseIf lAcctId = 0 Then
                                                    LogTraceInfo(0, "DBPanelServer   frmimpor    StartAddingTodatabase", "If lAcctId = 0 Then")
                                                    LogTraceInfo(0, "DBPanelServer   frmimpor    StartAddingTodatabase", "b4 calling rc = Add_New_Subscriber(")
                                                    rc = Add_New_Subscriber(mCurrentSession, MobjSubscriber, lPanelRevId, strSalesCode, strAcct)
                                                    LogTraceInfo(0, "DBPanelServer   frmimpor    StartAddingTodatabase", "b4 Call UpdateTheDatabase(rc)")
                                                    Call UpdateTheDatabase(rc)
                                                    LblAdded.Text = CStr(Val(LblAdded.Text) + 1)
                                                    LogTraceInfo(0, "DBPanelServer   frmimpor    StartAddingTodatabase", "LblAdded = " & LblAdded.Text)
                                                Else
                                                    If MobjSubscriber Is Nothing Then MobjSubscriber = New PanelServer.clsSubscriber
                                                    MobjSubscriber.Load(mCurrentSession, lAcctId)
                                                    Call UpdateTheDatabase(0)
                                                    LblUpdated.Text = CStr(Val(LblUpdated.Text) + 1)
                                                End If
                                            End If
                                            bRecordsProcessed = True
                                            GoTo Next_RecordSM
                                        Case 4 'When an account is required to be deleted and they exist in the file to be imported
                                            ' The deleted count rises for every delete row,
                                            ' because no lookup is made here; the receiver group
                                            ' and account number go to the matching delete
                                            ' routine.
                                            If bIsSiteDetailRecord Then
                                                DeleteSiteAccount(strSalesCode, strAcct)
                                            Else
                                                DeleteAccount(strSalesCode, strAcct)
                                            End If
                                            lblDeleted.Text = CStr(Val(lblDeleted.Text) + 1)
                                            bRecordsProcessed = True
                                            GoTo Next_RecordSM
                                    End Select
                                End If
                            End If
                        End If
                    End If
                End If
Next_RecordSM:
                ' Every row, whether imported or skipped, ends here. The cursor moves on, and
                ' LblRecord shows the 1-based number of the row just finished.
                rsImport.MoveNext()
                LblRecord.Text = CStr(BeginPos)
                BeginPos = BeginPos + 1
                ' The cap keeps the accumulated percentage at no more than 100 even when the
                ' per-row share does not divide 100 evenly.
                intFloodPercentage = intFloodPercentage + intAverage
                If intFloodPercentage > 100.0# Then
                    intFloodPercentage = CDec(100)
                End If
                ' Example with 4 rows: after row 1 BeginPos is 2, so the bar shows 2 and 50%.
                ' After row 3 it shows 4 and 100%. After row 4 BeginPos is 5, above Maximum, so
                ' the bar is left as it was.
                If BeginPos <= ImportProgressBar.Maximum Then
                    ImportProgressBar.Value = BeginPos
                    ImportProgressBar.Refresh()
                    ' Percent of Maximum rounded by CInt; for example, 2 of 3 gives 67.
                    Dim PercentComplete As Integer = CInt(ImportProgressBar.Value / ImportProgressBar.Maximum * 100)
                    Dim grProgress As System.Drawing.Graphics = ImportProgressBar.CreateGraphics()
                    Dim strProgress As String = PercentComplete.ToString + "%"
                    Dim fontProgress As New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular)
                    Dim brushProgress As System.Drawing.Brush = System.Drawing.Brushes.Black
                    startPoint = New System.Drawing.PointF((ImportProgressBar.Width / 2 - 10), (ImportProgressBar.Height / 2) - 7)
                    grProgress.DrawString(strProgress, fontProgress, brushProgress, startPoint)
                    fontProgress.Dispose()
                    grProgress.Dispose()
                End If
                ' The cancel request is honoured only here, after the current row is finished.
                ' Relabelling the button Close and leaving through Exit_Processing suppresses the
                ' Done message.
                If blnCancelProcessing Then
                    BtnClose.Text = I18N(14, "Close")
                    GoTo Exit_Processing
                End If
            Next nCounter
            blnIsProcessing = False
        End If

Exit_Processing:
        LogTraceInfo(0, "ImportSubscriber.dll->frmimpor.frm -> StartAddingToDatabase", "Function Exit")
        blnIsProcessing = False
        ' Done appears when the run was not cancelled and either an action case ran or at least
        ' one row reached Next_RecordSM. A run that stops before the loop shows nothing.
        If (bRecordsProcessed = True And blnCancelProcessing = False) Or (intFloodPercentage > 0.0# And blnCancelProcessing = False) Then
            intFloodPercentage = CDec(100)
            Dim grDone As System.Drawing.Graphics = ImportProgressBar.CreateGraphics()
            Dim strDone As String = "100% Complete"
            Dim fontDone As New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular)
            Dim brushDone As System.Drawing.Brush = System.Drawing.Brushes.Black
            startPoint = New System.Drawing.PointF((ImportProgressBar.Width / 2 - 10), (ImportProgressBar.Height / 2) - 7)
            grDone.DrawString(strDone, fontDone, brushDone, startPoint)
            MsgBox(I18N(58, "Done !"), , DOWNLOAD_CAPTION)
            Call BtnClose.Focus()
        End If

        'Notify user that Already existing Accounts have been ignored.
        If bAddedAlready And m_nDefaultImportAction = 1 Then
            MsgBox(I18N(59, "Already existing Accounts have been ignored!"), MsgBoxStyle.Information, DOWNLOAD_CAPTION)
        End If

        ' The two lookup objects created at the start are released on every normal exit path.
        If Not objDbSub Is Nothing Then
            objDbSub = Nothing
        End If
        If Not objDbSite Is Nothing Then
            objDbSite = Nothing
        End If
        ' Keeps a normal exit from running into the error handler below.
        Exit Sub
' Errors skip the Done message and the release of the lookup objects. The error is shown, the
' processing flag is reset, and the button text returns to Close.
Err_Renamed:
        ' Err still holds the failing statement's description and number here; they are logged
        ' first and then shown to the user.
        LogTraceError(0, "StartAddingToDatabase", Err.Description, Err.Number)
        blnIsProcessing = False
        BtnClose.Text = I18N(14, "Close")
        MsgBox(Err.Description, MsgBoxStyle.Exclamation, DOWNLOAD_CAPTION)
    End Sub
End Class
