' Builds tab-separated text reports that are saved under an .xls name chosen in the save dialog: a
' panel usage report listing each panel type revision with its account count and a support flag,
' and per-account reports of values read from each panel's stored data (user codes, zones, phone
' numbers, CSID, RF jamming). CmdGenerate_Click maps the report type and sub-type combo selections
' to these writers and disables the buttons and the panel for the duration of the call. The
' writers share the form's cmnSaveSave dialog. SaveUserReportDetails also shares module-level
' variables (Panel_type_rev_id, compressedE2, E2_Length1, GLF_ID) that are assigned before
' CheckE2Data and Get_Gfid_Value are called, and it reads varByteArray after each such call.
' GetFixedRecords runs queries against the fixed database, which the panel report uses to look up
' panel names.
Option Strict Off
Option Explicit On
Imports System.IO
Imports VB = Microsoft.VisualBasic
Imports System.Text
Partial Public Class FrmReports
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Writes a header, runs a grouped count query, then writes one row per panel type revision
    ''' (serial number, panel name, revision id, account count, support flag), adding each count to
    ''' PanelTotCnt. It finishes with a totals footer and closes the form.
    ''' </summary>
    Private Sub SavePanelDetails()
        On Error GoTo ErrHand
        Dim objIni As New SystemUtilityDNET.clsIniFile
        Dim CompassInstalledPath As String
        Dim PanelNameTitle, PanelTypeTitle, NoOfAccountsTitle, PenalSupportedTitle, strTempSQL, PanelTypeRev As String
        Dim i, PanelType, PanelTotCnt As Integer
        Dim rsPanelTypeName, rsPanelDetails As ADODB.Recordset
        Dim FlgPanelType As String
        Dim fld As ADODB.Field
        Dim rowCnt As Integer

        Dim result As DialogResult
        Dim objStream As StreamWriter
        Dim SepStr As String
        If objIni Is Nothing Then

            GoTo ExitHand
        End If

        ' The installed path, or the given default when the ini has no entry, places the suggested
        ' file name in the Log folder.
        CompassInstalledPath = objIni.ini_get("InstallationInfo", "InstalledPath", "c:\compass")
        objIni = Nothing
        PanelNameTitle = I18N(511, "Panel Name")
        PanelTypeTitle = I18N(525, "Panel Type Revision")
        NoOfAccountsTitle = I18N(526, "No of Accounts")
        PenalSupportedTitle = I18N(527, "Panel Supported in 2.0")
        cmnSaveSave.Filter = I18N(63, "Excel Documents(*.Xls)|*.Xls")
        ' No extension is given here; the dialog's filter supplies the .Xls type.
        cmnSaveSave.FileName = CompassInstalledPath & "\Log\PanelUsage"
        result = cmnSaveSave.ShowDialog()

        If result = DialogResult.Cancel Then GoTo ExitHand

        objStream = New StreamWriter(cmnSaveSave.FileName, False, System.Text.Encoding.Unicode)
        ' Dash separator lines are written only when the chosen name does not end in XLS. For
        ' example, "PanelUsage.xls" gives "XLS" and an empty separator, so each separator becomes
        ' a blank spreadsheet row, while "report.txt" gives "TXT" and the dashes.
        If UCase(VB.Right(cmnSaveSave.FileName, 3)) <> "XLS" Then
            SepStr = "--------------------------------------------------------------------------------"
        Else
            SepStr = ""
        End If

        objStream.WriteLine(SepStr)
        objStream.WriteLine(vbTab & vbTab & I18N(528, "           Panels / Accounts Report"))
        objStream.WriteLine(SepStr)
        ' Write rather than WriteLine keeps the user column on the date line. With no current
        ' operator the line stays open, and the next WriteLine ends it.
        objStream.Write(I18N(529, "Date: ") & vbTab & DateTime.Now.ToString("F"))
        If Not gObjCurrentOperator Is Nothing Then
            objStream.WriteLine(vbTab & I18N(530, "User: ") & vbTab & UCase(gObjCurrentOperator.Name))
        End If

        objStream.WriteLine(SepStr)
        ' These five tab-separated headings line up with the five values written for each row
        ' below.
        objStream.WriteLine(I18N(531, "Sl. No.") & vbTab & PanelNameTitle & vbTab & PanelTypeTitle & vbTab & NoOfAccountsTitle & vbTab & PenalSupportedTitle)
        objStream.WriteLine(SepStr)

        strTempSQL = ""
        ' The ODBC query returns only the revision id and the count, and the name is looked up
        ' later in the fixed database. The other query joins panel_type_revision so that the name
        ' comes back with each row.
        If gODBC Then
            strTempSQL = ""
            strTempSQL = strTempSQL & "SELECT"
            strTempSQL = strTempSQL & " CompiranhaView.panel_type_rev_id AS [Panel_ID],"
            strTempSQL = strTempSQL & " COUNT(CompiranhaView.Panel_type_rev_id) AS [No_of_Accounts] "
            strTempSQL = strTempSQL & "FROM CompiranhaView "
            strTempSQL = strTempSQL & "WHERE"
            ' Rows with status 1 count for every revision except 905, and rows with status 0 count
            ' only for revision 905.
            strTempSQL = strTempSQL & " ((CompiranhaView.subscriber_status = 1 AND NOT CompiranhaView.panel_type_rev_id = " & 905 & ")"
            strTempSQL = strTempSQL & " OR (CompiranhaView.subscriber_status = 0 AND CompiranhaView.panel_type_rev_id = " & 905 & "))"
            strTempSQL = strTempSQL & " GROUP BY panel_type_rev_id"
            strTempSQL = strTempSQL & " ORDER BY CompiranhaView.panel_type_rev_id"
        Else
            strTempSQL = strTempSQL & "SELECT"
            strTempSQL = strTempSQL & " test.panel_rev_text AS [Panel_Name],"
            strTempSQL = strTempSQL & " CompiranhaView.panel_type_rev_id AS [Panel_Type_Revision],"
            strTempSQL = strTempSQL & " COUNT(CompiranhaView.panel_type_rev_id) AS [No_of_Accounts] "
            strTempSQL = strTempSQL & "FROM"
            strTempSQL = strTempSQL & " panel_type_revision as test,CompiranhaView "
            strTempSQL = strTempSQL & "WHERE test.panel_type_rev_id=CompiranhaView.panel_type_rev_id "
            strTempSQL = strTempSQL & "AND ((CompiranhaView.subscriber_status = 1 AND NOT CompiranhaView.panel_type_rev_id = " & 905 & ")"
            strTempSQL = strTempSQL & " OR (CompiranhaView.subscriber_status = 0 AND CompiranhaView.panel_type_rev_id = " & 905 & "))"
            strTempSQL = strTempSQL & " GROUP BY test.panel_type_rev_id,test.panel_rev_text ,CompiranhaView.panel_type_rev_id "
            strTempSQL = strTempSQL & " ORDER BY test.panel_rev_text "
        End If


        Dim blnFlag As Boolean = False
        rsPanelDetails = GetDownloadRecords(strTempSQL, blnFlag)

        'Record Which are supported by fixed 2.0
        Call getAllProducts()
        Call getPA32()

        If gODBC Then


            If rsPanelDetails.RecordCount > 0 Then
                rowCnt = 0
                PanelTotCnt = 0
                ' The names of all revisions with panel_rev above zero are loaded once and
                ' narrowed per detail row by the Filter below.
                strTempSQL = "Select panel_rev_text,panel_type_rev_id from panel_type_revision where panel_rev> 0"
                rsPanelTypeName = GetFixedRecords(strTempSQL)
                If Not rsPanelTypeName Is Nothing AndAlso rsPanelTypeName.RecordCount > 0 Then
                    ' The loop runs RecordCount times and moves once per pass, so each detail row
                    ' is visited once. Rows with a non-numeric id or no matching name are skipped,
                    ' but rowCnt counts only written rows, so serials stay consecutive. For
                    ' example, with three rows where the middle one has no name, the serials are 1
                    ' and 2.
                    For i = 1 To rsPanelDetails.RecordCount
                        fld = rsPanelDetails.Fields(0)
                        Dim PanelTpRev As Object
                        PanelTpRev = Nothing
                        PanelTpRev = fld.Value

                        PanelTypeRev = Nothing
                        If IsNumeric(PanelTpRev) Then
                            ' Assigning a new Filter replaces the previous one, and RecordCount
                            ' then counts only the matching names.
                            rsPanelTypeName.Filter = "panel_type_rev_id=" & PanelTpRev
                            If rsPanelTypeName.RecordCount > 0 Then
                                rsPanelTypeName.MoveFirst()
                                PanelType = rsPanelDetails.Fields("Panel_ID").Value
                                FlgPanelType = I18N(533, "No")
                                ' The flag stays "No" unless IsPA32 returns exactly 1.
                                If IsPA32(PanelType) = 1 Then FlgPanelType = I18N(532, "YES")
                                objStream.WriteLine(rowCnt + 1 & vbTab & rsPanelTypeName.Fields("panel_rev_text").Value & Chr(9) & rsPanelDetails.Fields("Panel_ID").Value & Chr(9) & rsPanelDetails.Fields("No_of_Accounts").Value & Chr(9) & FlgPanelType)
                                ' This running total feeds both the message box and the footer.
                                PanelTotCnt = PanelTotCnt + rsPanelDetails.Fields("No_of_Accounts").Value
                                rowCnt = rowCnt + 1
                            End If
                        End If
                        rsPanelDetails.MoveNext()

                    Next
                End If
            End If

        Else
            If rsPanelDetails.RecordCount > 0 Then
                rowCnt = 0
                PanelTotCnt = 0
                ' This branch walks the joined query until EOF and reads the name and revision
                ' from its aliased columns.
                While Not rsPanelDetails.EOF

                    PanelType = rsPanelDetails.Fields("panel_type_revision").Value
                    FlgPanelType = I18N(533, "No")
                    If IsPA32(PanelType) = 1 Then FlgPanelType = I18N(532, "YES")
                    objStream.WriteLine(rowCnt + 1 & vbTab & rsPanelDetails.Fields("panel_name").Value & Chr(9) & rsPanelDetails.Fields("panel_type_revision").Value & Chr(9) & rsPanelDetails.Fields("No_of_Accounts").Value & Chr(9) & FlgPanelType)
                    PanelTotCnt = PanelTotCnt + rsPanelDetails.Fields("No_of_Accounts").Value
                    rowCnt = rowCnt + 1

                    rsPanelDetails.MoveNext()
                End While
            End If

        End If

        ' The message reports the written row count and the account total. When no rows were
        ' written, the footer below is still written with zero totals.
        If rowCnt >= 1 Then
            MsgBox(I18N(33, "Panel details has been Successfully Exported...             ") & vbCr & CStr(rowCnt) & I18N(34, " Panel Record(s) Exported...") & vbCr & vbCr & I18N(35, "--------------------------------------------------------------------") & vbCr & I18N(36, "                              #Details#: ") & vbCr & I18N(35, "--------------------------------------------------------------------") & vbCr & I18N(37, "Number of Panels: ") & CStr(rowCnt) & vbCr & I18N(38, "Number of Accounts: ") & CStr(PanelTotCnt) & vbCr & I18N(39, "File Name: ") & cmnSaveSave.FileName, MsgBoxStyle.Information, I18N(40, "Panel Details - Report:"))
        Else
            MsgBox(I18N(41, "There are no active Customer data available in Compass..."), MsgBoxStyle.Information, DOWNLOAD_CAPTION)
        End If


        ' The footer is written after the message in both cases, then the stream is closed before
        ' the form closes.
        objStream.WriteLine(SepStr)
        objStream.WriteLine(vbTab & I18N(534, "Number of Accounts: ") & vbTab & vbTab & CStr(PanelTotCnt))
        objStream.WriteLine(vbTab & I18N(535, "Total number of Panel Types in the ") & g_DbName & I18N(536, " Database") & vbTab & vbTab & rowCnt)
        objStream.WriteLine(SepStr)
        objStream.Close()
        Me.Close()
' This is reached after success and on cancel. It undoes the Enable_Disable_Control(2) that
' CmdGenerate_Click calls before this method.
ExitHand:
        Call LogTraceInfo(0, "Download32.exe -> frmMDI.frm->SavePanelDetails", "Function EXIT")

        Call Enable_Disable_Control(1)

        If Not rsPanelTypeName Is Nothing Then
            rsPanelTypeName = Nothing
        End If
        If Not rsPanelDetails Is Nothing Then
            rsPanelDetails = Nothing
        End If
        Exit Sub
' Logs the error and closes the stream if it was opened. Error 70 (permission denied, as when the
' file is open elsewhere) gets a close-the-file message, other numbers such as 32755 get none, and
' the method returns directly.
ErrHand:
        Call LogTraceError(0, "****ERROR***Download32.exe -> frmMDI.frm->SavePanelDetails", Err.Description, Err.Number)
        If Not objStream Is Nothing Then objStream.Close()
        Select Case Err.Number
            Case 32755
                'Do Nothing

            Case 70
                MsgBox(I18N(42, "Please Close the ") & vbCr & cmnSaveSave.FileName & vbCr & I18N(43, "Then, try it once again..."), MsgBoxStyle.Critical, DOWNLOAD_CAPTION)
        End Select
        Exit Sub

    End Sub


    ''' <summary>
    ''' Writes one row per active account and panel feature value. nReport: 0 Users (user codes and
    ''' names), 1 Installer Code (user code 1), 2 Zones (zone type, alpha words, description),
    ''' 4 Focus zones, 5 Focus communication (phone numbers), 6 Lack of usage option, 7 CSID,
    ''' 8-10 RF jamming of Lynx / Vista residential / Vista commercial panels.
    ''' </summary>
    Private Sub SaveUserReportDetails(ByVal nReport As Integer)
        On Error GoTo ErrHand
        Dim objIni As New SystemUtilityDNET.clsIniFile
        Dim rs As ADODB.Recordset
        Dim objStream As StreamWriter
        Dim strTitle, sVal, sName As String
        Dim i, nRep, rowCnt As Integer
        ' The array is indexed by nReport. Index 3 is empty, and CmdGenerate_Click passes no 3. A
        ' number outside 0 to 10 raises an error that goes to ErrHand.
        Dim titles() As String = {"Users", "Installer Code", "Zones", "", "Focus Zones", "Focus Communication", "Lack of Usage Option", "CSID", "RF Jamming - Lynx Panels", "RF Jamming - Vista Residential Panels", "RF Jamming - Vista Commercial Panels"}

        strTitle = titles(nReport)
        cmnSaveSave.Filter = I18N(63, "Excel Documents(*.Xls)|*.Xls")
        ' The suggested name is the title with its spaces removed, e.g. "Installer Code" gives
        ' "...\Log\InstallerCode".
        cmnSaveSave.FileName = objIni.ini_get("InstallationInfo", "InstalledPath", "c:\compass") & "\Log\" & Replace(strTitle, " ", "")
        If cmnSaveSave.ShowDialog() = DialogResult.Cancel Then Exit Sub
        ' Controls are disabled only after the dialog, so a cancel returns with them untouched.
        ' ExitHand re-enables them.
        Call Enable_Disable_Control(2)
        objStream = New StreamWriter(cmnSaveSave.FileName, False, System.Text.Encoding.Unicode)
        objStream.WriteLine(vbTab & vbTab & "           ===========" & strTitle & " Report===========")
        objStream.WriteLine("Report Date: " & vbTab & DateTime.Now.ToString("F") & vbTab & "User: " & vbTab & UCase(gObjCurrentOperator.Name) & vbTab & "Database Name: " & vbTab & g_DbName)
        ' Each data row has the serial number, "group-account", the panel name, the item index i,
        ' then sVal, which may itself hold several tab-separated values.
        objStream.WriteLine("Sl. No." & vbTab & "Rcvr-Acct #" & vbTab & "Panel Name" & vbTab & "No." & vbTab & strTitle & vbTab & "Name / Description")

        ' Active subscribers are read in receiver group and account order, which is the order of
        ' the output rows.
        rs = GetDownloadRecords("SELECT receiver_group, account_number, panel_type_rev_id, panel_ID FROM CompiranhaView WHERE subscriber_status = 1 ORDER BY receiver_group, account_number", True)
        If grecAllProducts Is Nothing Then getAllProducts()
        rev_List.Clear() : rev_List_with_Parent.Clear()
        ' The first pass collects each distinct revision id once. Fill_E2_Length is called only
        ' when at least one revision was found.
        Do While Not rs.EOF
            If Not rev_List.Contains(CStr(rs.Fields("panel_type_rev_id").Value)) Then rev_List.Add(CStr(rs.Fields("panel_type_rev_id").Value))
            rs.MoveNext()
        Loop
        rev_List_with_Parent.AddRange(rev_List)
        If rev_List.Count > 0 Then Fill_E2_Length()
        objDecode = New DECODEUTILLib.Decode
        ' objDecode2 refers to the same Decode object as objDecode.
        objDecode2 = objDecode
        objDecode1 = New DECODEUTILLib.E2FileManipulate
        ' Alpha words are needed only by the zones report.
        If nReport = 2 Then Fill_Alpha_Words(47)
        ' Rewinds for the second pass, which writes the rows.
        If rs.RecordCount > 0 Then rs.MoveFirst()
        Do While Not rs.EOF
            Panel_type_rev_id = CStr(rs.Fields("panel_type_rev_id").Value)
            compressedE2 = e2_read_data_Focus(CLng(rs.Fields("panel_ID").Value))
            ' RF jamming sub-types list only their own panel family (the name-id lists of the RF jamming screen).
            If nReport >= 8 AndAlso Array.IndexOf(Split(Choose(nReport - 7, frmRFJamming.strLynxNameList, frmRFJamming.strVistaNameList, frmRFJamming.strVistaCommercialNameList), ","), GetPanelName(CInt(Panel_type_rev_id))) < 0 Then compressedE2 = Nothing
            ' Accounts with no stored data, or whose revision has no entry in
            ' aDictionaryCollection, write nothing.
            If Not compressedE2 Is Nothing And aDictionaryCollection.ContainsKey(Panel_type_rev_id) Then
                E2_Length1 = CInt(aDictionaryCollection(Panel_type_rev_id))
                If CheckE2Data() Then
                    sName = rs.Fields("receiver_group").Value & "-" & rs.Fields("account_number").Value & vbTab & PanelNameCollection(Panel_type_rev_id)
                    Select Case nReport
                        Case 0, 1, 2, 4 : GLF_ID = IIf(nReport < 2, GLF_ID_USERCODE, 131)
                        Case 5 : GLF_ID = GFID_DOWNLOAD_PHONE
                        Case 7 : GLF_ID = 401
                        Case 8, 9 : GLF_ID = 2064
                        Case 10 : GLF_ID = 131
                        Case Else : GLF_ID = 0
                    End Select
                    ' The installer code and RF jamming reports read only the first item. Other
                    ' reports repeat up to the count that GetRepeatcount returns for this revision
                    ' and feature id.
                    nRep = IIf(nReport = 1 Or nReport >= 8 Or GLF_ID = 0, 1, GetRepeatcount(CInt(Panel_type_rev_id), GLF_ID))
                    If nReport = 2 Then Fill_Response_Type(CInt(Panel_type_rev_id))
                    For i = 1 To nRep
                        sVal = ""
                        ' AndAlso skips the read entirely when GLF_ID is 0.
                        If GLF_ID <> 0 AndAlso Get_Gfid_Value(i, 1) AndAlso Not varByteArray Is Nothing Then
                            ' By default the bytes are decoded as text in the system code page,
                            ' with NUL characters removed and the result trimmed.
                            sVal = Trim(System.Text.Encoding.Default.GetString(varByteArray).Replace(Chr(0), ""))
                            If nReport = 2 And varByteArray.Length > 0 Then
                                ' For zones, the first byte becomes a number string, e.g. 3 gives
                                ' "3", and is replaced by its response type text when that key
                                ' exists. Up to three alpha words and the zone description are
                                ' then appended as extra columns.
                                sVal = varByteArray(0) : If Response_Type.ContainsKey(sVal) Then sVal = Response_Type(sVal)
                                If Get_Gfid_Value_Zones(i, 1) Then
                                    For Each b As Byte() In New Byte()() {varByteArray1, varByteArray2, varByteArray3}
                                        If Not b Is Nothing AndAlso b.Length > 0 AndAlso Alpha_Words.ContainsKey(CStr(b(0))) Then sVal = sVal & vbTab & Alpha_Words(CStr(b(0)))
                                    Next
                                End If
                                sVal = sVal & vbTab & Get_Zone_Desc(CLng(rs.Fields("panel_ID").Value), i)
                            ElseIf nReport >= 8 And varByteArray.Length > 0 Then
                                ' A first byte of 0 is RF jamming disabled; the check box keeps only those.
                                sVal = IIf(varByteArray(0) = 0, "Disabled", IIf(chkRFJam.Checked, "", "Enabled"))
                            ElseIf nReport = 4 Then
                                ' Focus zones are written as dash-separated hex bytes, e.g. {1,
                                ' 171} becomes "01-AB".
                                sVal = BitConverter.ToString(varByteArray)
                            End If
                        End If
                        ' For a user with a code, GLF_ID switches to the user name id to read the
                        ' name at the same index. It is then set back, because the next pass reads
                        ' user codes again through GLF_ID.
                        If nReport = 0 And sVal <> "" Then
                            GLF_ID = GLF_ID_USERNAME1
                            If Get_Gfid_Value(i, 1) AndAlso Not varByteArray Is Nothing Then sVal = sVal & vbTab & Trim(System.Text.Encoding.Default.GetString(varByteArray))
                            GLF_ID = GLF_ID_USERCODE
                        End If
                        ' A row is written only for a non-empty value, or once per account when no
                        ' feature id applies.
                        If sVal <> "" Or GLF_ID = 0 Then
                            rowCnt = rowCnt + 1
                            objStream.WriteLine(rowCnt & vbTab & sName & vbTab & i & vbTab & sVal)
                        End If
                    Next
                End If
            End If
            rs.MoveNext()
        Loop
        ' The file is closed before the message, so the user can open it at once.
        objStream.Close()
        If rowCnt >= 1 Then
            MsgBox(strTitle & " Details has been Successfully Exported...             " & vbCr & "File Name: " & cmnSaveSave.FileName, MsgBoxStyle.Information, strTitle & " - Report")
        Else
            MsgBox(I18N(41, "There are no active Customer data available in Compass..."), MsgBoxStyle.Information, DOWNLOAD_CAPTION)
        End If
ExitHand:
        Call Enable_Disable_Control(1)
        Exit Sub
' Logs the error, closes the stream and warns about error 70. Resume ExitHand then clears the
' error and re-enables the controls.
ErrHand:
        Call LogTraceError(0, "****ERROR***Download32.exe -> FrmReports->SaveUserReportDetails", Err.Description, Err.Number)
        If Not objStream Is Nothing Then objStream.Close()
        If Err.Number = 70 Then MsgBox(I18N(42, "Please Close the ") & vbCr & cmnSaveSave.FileName & vbCr & I18N(43, "Then, try it once again..."), MsgBoxStyle.Critical, DOWNLOAD_CAPTION)
        Resume ExitHand
    End Sub

    ''' <summary>
    ''' Returns Nothing when either gStrFixedRead or the query is empty, and when any runtime error
    ''' sends control to ErrHand before the result is assigned.
    ''' </summary>
    Public Function GetFixedRecords(ByRef strSQL As String) As ADODB.Recordset
        On Error GoTo ErrHand
        Dim lclDB As PTDBServerDNET.clsDBProduct
        Dim rsIt As ADODB.Recordset

        If gStrFixedRead = vbNullString Or strSQL = vbNullString Then Exit Function
        rsIt = New ADODB.Recordset
        If rsIt Is Nothing Then
            GoTo ExitHand
        End If

        lclDB = New PTDBServerDNET.clsDBProduct
        rsIt = lclDB.Execute(strSQL)
        If rsIt Is Nothing Then
            MsgBox(I18N(30, "Unable to fetch data from Fixed database !"), MsgBoxStyle.Critical, DOWNLOAD_CAPTION)
        End If

        ' Leaves a non-empty result positioned on its first record for the caller.
        If rsIt.RecordCount > 0 Then rsIt.MoveFirst()
        GetFixedRecords = rsIt
        GoTo ExitHand

ExitHand:
        ' Clearing these locals does not affect the returned recordset, because the function
        ' result holds its own reference.
        If Not rsIt Is Nothing Then rsIt = Nothing
        If Not lclDB Is Nothing Then lclDB = Nothing
        Exit Function
ErrHand:
        GoTo ExitHand

    End Function


    Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click
        Me.Close()
    End Sub


    ''' <summary>
    ''' Checks that a report type is chosen, disables the buttons and the panel, dispatches on the
    ''' selected item's text, then re-enables them. Only "Panel Details" is matched through I18N,
    ''' and the other types are matched against literal strings.
    ''' </summary>
    Private Sub CmdGenerate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdGenerate.Click


        Dim strReportType As String

        If cboReportType.SelectedIndex = -1 Then
            MsgBox(I18N(518, " Please select report type to proceed."), MsgBoxStyle.Information, DOWNLOAD_CAPTION)

            Exit Sub
        Else
            strReportType = cboReportType.SelectedItem
        End If



        CmdGenerate.Enabled = False
        cmdExit.Enabled = False
        Panel1.Enabled = False

        Select Case strReportType
            Case Is = "Users"
                ' Sub-type 0 gives the general user report. Any other index takes the Focus path,
                ' where SetFocusList, Fill_E2_Length_focus and saveUserReportFocus run in this
                ' order.
                If CboSubRptType.SelectedIndex = 0 Then
                    SaveUserReportDetails(0)
                Else
                    SetFocusList()
                    aE2LengthColln = Fill_E2_Length_focus(g_strFocusPtrid)
                    saveUserReportFocus()
                End If

            Case Is = "Installer Code"
                SaveUserReportDetails(1)

            Case Is = I18N(510, "Panel Details")
                ' Panel details and the CS phone report get Enable_Disable_Control(2) here, while
                ' SaveUserReportDetails calls it itself after its save dialog.
                Call Enable_Disable_Control(2)
                Call SavePanelDetails()

            Case Is = "Activity Log Details"
                If CmbPortdetails.Items.Count = 0 Then
                    MessageBox.Show("Report cannot be generated as no port entries are available.", DOWNLOAD_CAPTION, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Else
                    FrmActivity.ShowDialog()
                End If


            Case Is = "Duress Status"
                FrmDuressStatus.ShowDialog()
            Case "Unattended Job Reports"
                SaveUnattendedReportDetails()
            Case Is = "Zones"
                ' Sub-type 0 maps to report 2 (zones) and 1 maps to report 4 (focus zones). With
                ' no sub-type chosen, only a prompt is shown.
                Select Case CboSubRptType.SelectedIndex
                    Case 0
                        SaveUserReportDetails(2)
                    Case 1
                        SaveUserReportDetails(4)
                    Case Else
                        MsgBox(" Please select report sub type to proceed.", MsgBoxStyle.Information, DOWNLOAD_CAPTION)
                End Select

            Case Is = "Focus Communication Report"
                SaveUserReportDetails(5)

            Case Is = "Lack of Usage Option Report"
                SaveUserReportDetails(6)

            Case Is = "CSID Report"
                SaveUserReportDetails(7)

            Case Is = "Accounts Information report"
                FillCSIDReport()

            Case Is = "CS Phone Number Report"
                Call Enable_Disable_Control(2)
                CSPhoneNoReport()
                Call Enable_Disable_Control(1)
            Case Is = "RF Jamming Report"
                ' Sub-types 0, 1 and 2 map to reports 8, 9 and 10, the same order as the Choose
                ' lists in SaveUserReportDetails.
                Select Case CboSubRptType.SelectedIndex
                    Case 0
                        SaveUserReportDetails(8)
                    Case 1
                        SaveUserReportDetails(9)
                    Case 2
                        SaveUserReportDetails(10)
                    Case Else
                        MsgBox(" Please select report sub type to proceed.", MsgBoxStyle.Information, DOWNLOAD_CAPTION)
                End Select
        End Select

        ' The buttons and the panel are re-enabled after every branch, including a report type
        ' that matches no case.
        CmdGenerate.Enabled = True
        cmdExit.Enabled = True
        Panel1.Enabled = True

    End Sub


End Class
