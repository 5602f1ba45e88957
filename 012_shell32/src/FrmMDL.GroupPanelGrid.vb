' Loads one 500-row page of active subscribers for the selected group into the form's panel grid,
' then sets the paging label and navigation buttons around it. DisplayPanelGrid builds a group
' query in one of two SQL dialects chosen by gODBC and derives a count query and related queries
' from it. It asks a PanelServer.clsSubscriber object for the record count and the rows, copies
' the current page into the global mtpanel buffer, and binds the grid from a clone of the result.
' Paging state is shared through form and global fields: the page box, start and end row, total
' pages, mtpanel and its count. intGoNextLastAM1 selects which validation branch runs and whether
' testAM1 and testAm1Last are called.
Option Strict Off
Option Explicit On

Imports ADODB

Partial Friend Class FrmMDL
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns nothing. Its results are the grid contents, the mtpanel buffer and mtpanel_count,
    ''' the page label and the Enabled state of the paging, search, sort and assign buttons.
    ''' </summary>
    Public Sub DisplayPanelGrid()
        Dim InitVal_1_2 As Object
        Dim var_rsTemp As Object

        Dim mlngArrayAcct1_1(255) As Integer
        Dim mstrArrayPanel1(255) As GLOBAL_Renamed.StrBuffer
        Dim str_last_name(255) As GLOBAL_Renamed.StrBuffer
        Dim str_first_name(255) As GLOBAL_Renamed.StrBuffer
        Dim master_str_first_name(255) As GLOBAL_Renamed.StrBuffer
        Dim master_str_last_name(255) As GLOBAL_Renamed.StrBuffer
        Dim mlngArrayCreate1(255) As Integer
        Dim mlngArrayModify1(255) As Integer
        Dim strArrayDownload1(255) As GLOBAL_Renamed.TIMESTAMP_STRUCT
        Dim str_Zip(255) As GLOBAL_Renamed.StrBuffer
        Dim master_str_Zip(255) As GLOBAL_Renamed.StrBuffer
        Dim strArrayUpload1(255) As GLOBAL_Renamed.TIMESTAMP_STRUCT
        Dim strArrayModify_Date(255) As GLOBAL_Renamed.TIMESTAMP_STRUCT
        Dim strArrayCreate_Date(255) As GLOBAL_Renamed.TIMESTAMP_STRUCT
        Dim strArrayDownload_Date(255) As GLOBAL_Renamed.TIMESTAMP_STRUCT
        Dim MPanel As PanelServer.clsSubscriber
        Dim recsToBeAssigned1(255) As Integer
        Dim rs_1 As ADODB.Recordset
        Dim str_user_field1(255) As GLOBAL_Renamed.StrBuffer
        Dim str_user_field2(255) As GLOBAL_Renamed.StrBuffer

        On Error GoTo ErrorHandler

        ' The one data-access object serves both the count query and the row query; it is released
        ' before ExitProc and again at ExitProc.
        MPanel = New PanelServer.clsSubscriber

        If MPanel Is Nothing Then
            Exit Sub
        End If

        ' gODBC = 0 selects the Jet-style text (DISTINCTROW, IIf, IsNull, bracketed names); any
        ' other value selects the CASE form. Both keep only subscribers with Subscriber_status 1
        ' in group intgroupid, which is concatenated into the WHERE text.
        If gODBC = 0 Then
            gsql1 = "SELECT DISTINCTROW Subscriber.account_number, Subscriber.Receiver_Group ,Subscriber.last_name, "
            gsql1 = gsql1 & "Subscriber.first_name, Subscriber.zip, Subscriber.Business,  "
            gsql1 = gsql1 & " Subscriber.User_field1, Subscriber.User_field2,Subscriber.Account_id,  "
            gsql1 = gsql1 & "Subscriber.panel_ID, Panel_Type_Revision.panel_type_rev_id, "
            gsql1 = gsql1 & "panel.last_upload, panel.Last_Download, panel.panel_phone, Panel_Names.panel_name,Panel_Type_Revision.panel_rev_text,subscriber.date_entered,Subscriber.date_modify"
            ' Date_Order is the later of last_upload and last_download, or whichever one is not
            ' null. For example, an upload at 10:00 and a download at 09:00 give 10:00; equal
            ' values fall through to the final branch and return last_download.
            gsql1 = gsql1 & ",IIf(IsNull([panel].[last_upload]),[panel].[last_download],IIf(IsNull([panel].[last_download]),[panel].[last_upload],IIf([panel].[last_download]>[panel].[last_upload],[panel].[last_download],IIf([panel].[last_upload]>[panel].[last_download],[panel].[last_upload],[panel].[last_download])))) AS Date_Order "
            ' All joins are inner, so a subscriber appears only when its panel, type revision,
            ' panel name and group rows all exist.
            gsql1 = gsql1 & " FROM ((Panel_Names INNER JOIN (panel INNER JOIN Panel_Type_Revision ON panel.Panel_Type_Rev_ID = Panel_Type_Revision.panel_type_rev_id) ON Panel_Names.panel_name_id = Panel_Type_Revision.panel_name_id) INNER JOIN Subscriber ON panel.Panel_ID = Subscriber.panel_ID) INNER JOIN Groupname ON Subscriber.group_id = Groupname.group_id"
            gsql1 = gsql1 & " WHERE ((Subscriber.Subscriber_status=1) AND (Subscriber.group_id=" & intgroupid & ") )"
        Else
            ' This dialect joins only panel and Subscriber, so it returns no panel_name or
            ' panel_rev_text; the field reads further down use only columns that both queries
            ' return.
            gsql1 = "SELECT Subscriber.account_number ,Subscriber.last_name ,Subscriber.first_name ,Subscriber.zip,"
            gsql1 = gsql1 & " Subscriber.Business , Subscriber.user_field1, Subscriber.user_field2, Subscriber.Account_id, "
            gsql1 = gsql1 & " Subscriber.panel_ID , Panel.panel_type_rev_id, Subscriber.receiver_group,"
            gsql1 = gsql1 & " Panel.Last_Upload,Panel.Last_Download,panel.panel_phone,Panel.Last_Upload as Date_Time,"
            gsql1 = gsql1 & " subscriber.date_entered,subscriber.date_modify, date_order = "
            ' The two ordered both-not-null cases are tested first, then Last_Download alone, then
            ' Last_Upload alone. Equal timestamps therefore give Last_Download, and two nulls give
            ' NULL.
            gsql1 = gsql1 & "Case when Not Last_Upload is Null and not Last_Download Is Null and Last_Upload > Last_Download Then"
            gsql1 = gsql1 & " Last_Upload"
            gsql1 = gsql1 & " when Not  Last_Upload is Null and not Last_Download Is Null and Last_Download > Last_Upload   Then"
            gsql1 = gsql1 & " Last_Download"
            gsql1 = gsql1 & " when not Last_Download Is Null Then"
            gsql1 = gsql1 & " Last_Download"
            gsql1 = gsql1 & " when Not  Last_Upload is Null Then"
            gsql1 = gsql1 & " Last_Upload"
            gsql1 = gsql1 & " End"
            gsql1 = gsql1 & " FROM (panel INNER JOIN Subscriber ON panel.Panel_ID = Subscriber.panel_ID) "
            gsql1 = gsql1 & " WHERE ((Subscriber.Subscriber_status=1) AND (Subscriber.group_id=" & intgroupid & "))"
        End If

        ' Holds the previous load's page total, so mode 3 can tell whether the new result has
        ' fewer pages than the page box shows.
        totalPagesPanel0 = lngTotalPagesAM1

        ' The flag is cleared before search1 so that only a -1 set during this call redirects the
        ' query setup.
        intcheckLCDuppergrid = 0
        search1(gsql1)
        ' With the flag at -1, the count and remove queries come from the global copies instead of
        ' being cut out of gsql1, and the flag is reset for the next call.
        If (intcheckLCDuppergrid = -1) Then
            sqlcount = sqlcountGlobal
            sqlremove = sqlremoveGlobal
            sqlremoveupdate = InitVal_1_2
            intcheckLCDuppergrid = 0
        Else
            Dim i As Short
            ' Finds the first " FROM " so the select list can be replaced while the joins and
            ' WHERE clause stay the same. If nothing matches, i ends one past the length and Mid
            ' returns an empty string.
            For i = 1 To Len(gsql1)
                If Mid(gsql1, i, 6) = " FROM " Then Exit For
            Next i
            ' For "SELECT a FROM t WHERE x=1" the match is at 9, so sqlcount becomes "select
            ' Count(*) as abc " followed by " FROM t WHERE x=1".
            sqlcount = "select Count(*) as abc " & Mid(gsql1, i)
            sqlremove = "select Subscriber.panel_ID,Panel.panel_type_rev_id " & Mid(gsql1, i)
            Dim j As Short
            ' A second scan from the start finds " WHERE ", so sqlremoveupdate holds only the
            ' filter part of gsql1.
            For i = 1 To Len(gsql1)
                If Mid(gsql1, i, 7) = " WHERE " Then Exit For
            Next i
            sqlremoveupdate = Mid(gsql1, i)
            ' If " ORDER BY " is found at j, Mid(…, 1, j) keeps the text up to and including its
            ' leading space. With no match, j is one past the length and the whole string is kept.
            For j = 1 To Len(sqlremoveupdate)
                If Mid(sqlremoveupdate, j, 10) = " ORDER BY " Then Exit For
            Next j
            sqlremoveupdate = Mid(sqlremoveupdate, 1, j)
            Dim l As Short
            ' The count query is cut at " ORDER BY " the same way, leaving just the row count over
            ' the joined, filtered set.
            For l = 1 To Len(gsql1)
                If Mid(sqlcount, l, 10) = " ORDER BY " Then Exit For
            Next l
            sqlcount = Mid(sqlcount, 1, l)
        End If


        ' Page counters start at zero so the branches below compute them afresh from the new
        ' count.
        lngPageNoAM1 = 0
        lngModPageAM1 = 0
        Records_CountAM1 = 0
        sqlCountRemove = sqlcount

        ' Modes 1 to 4 fetch the count here and finish paging through testAM1 and testAm1Last; any
        ' other value takes the count path inside the gODBC block below.
        If intGoNextLastAM1 = 4 Or intGoNextLastAM1 = 3 Or intGoNextLastAM1 = 2 Or intGoNextLastAM1 = 1 Then
            If MPanel Is Nothing Then
                Exit Sub
            End If

            Records_CountAM1 = MPanel.GetCountOfMDLJobs(sqlcount)
            ' Modes 1 and 2 skip the empty-result and page-number checks.
            If intGoNextLastAM1 = 1 Or intGoNextLastAM1 = 2 Then ''''''User clicks on the Subscribers tab button and sees everything expect Assigned jobs
            ElseIf intGoNextLastAM1 = 3 Then 'User enters a Last Modify Number in the AM page and hits the Next.
                ' In mode 3 an empty result clears the buffer count and unbinds the grid before
                ' leaving.
                If Records_CountAM1 = 0 Then
                    MsgBox((Internationalization.I18N(256, "There are no records in this Criteria.")), MsgBoxStyle.Information, GLOBAL_Renamed.DOWNLOAD_CAPTION)
                    GLOBAL_Renamed.mtpanel_count = 0
                    tg_panel_0.Refresh()
                    tg_panel_0.DataSource = Nothing
                    Exit Sub
                End If
                If Records_CountAM1 > 0 Then
                    ' Total pages is the whole-page count plus one for any remainder. For example,
                    ' 1234 records give Mod 234, so 1, plus Fix(2.468) = 2, for 3 pages.
                    lngModAM1 = Records_CountAM1 Mod 500
                    If lngModAM1 > 0 Then
                        lngModAM1 = 1
                    End If
                    lngPageNoAM1 = Fix(Records_CountAM1 / 500)
                    lngTotalPagesAM1 = lngPageNoAM1 + lngModAM1
                    ' When the previous load had more pages than the new result, the page box is
                    ' moved to the new last page.
                    If (totalPagesPanel0 > lngTotalPagesAM1) Then
                        _txtPageNumberAM_0.Text = CStr(lngTotalPagesAM1)
                    End If
                End If

                ' Val returns 0 for blank or non-numeric text, so such input fails the <= 0 test.
                ' The user then gets a message, the page box resets to 1 and only Go stays usable.
                If Val(_txtPageNumberAM_0.Text) > lngTotalPagesAM1 Or Val(_txtPageNumberAM_0.Text) <= 0 Then
                    MsgBox((Internationalization.I18N(111, "Not a valid Page Number. Enter a valid page number and Proceed.")), MsgBoxStyle.Information, GLOBAL_Renamed.DOWNLOAD_CAPTION)
                    _cmdGoAM_0.Enabled = True
                    _cmdPreviousAM_0.Enabled = False
                    _cmdNextAM_0.Enabled = False
                    _cmdFirstAM_0.Enabled = False
                    _cmdLastAM_0.Enabled = False
                    _txtPageNumberAM_0.Text = "1"
                    _txtPageNumberAM_0.Focus()
                    System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
                    Exit Sub
                End If


            ElseIf intGoNextLastAM1 = 4 Then
                ' Mode 4 runs the same empty and page-range checks as mode 3, but it does not
                ' clamp the page box to the new total or unbind the grid.
                If Records_CountAM1 = 0 Then
                    MsgBox((Internationalization.I18N(257, "There are no records in this Criteria")), MsgBoxStyle.Information, GLOBAL_Renamed.DOWNLOAD_CAPTION)
                    Exit Sub
                End If
                If Records_CountAM1 > 0 Then
                    lngModAM1 = Records_CountAM1 Mod 500
                    If lngModAM1 > 0 Then
                        lngModAM1 = 1
                    End If
                    lngPageNoAM1 = Fix(Records_CountAM1 / 500)
                    lngTotalPagesAM1 = lngPageNoAM1 + lngModAM1
                End If
                If Val(_txtPageNumberAM_0.Text) > lngTotalPagesAM1 Or Val(_txtPageNumberAM_0.Text) <= 0 Then
                    MsgBox((Internationalization.I18N(111, "Not a valid Page Number. Enter a valid page number and Proceed.")), MsgBoxStyle.Information, GLOBAL_Renamed.DOWNLOAD_CAPTION)
                    _cmdPreviousAM_0.Enabled = False
                    _cmdNextAM_0.Enabled = False
                    _cmdFirstAM_0.Enabled = False
                    _cmdNextAM_0.Enabled = False
                    _txtPageNumberAM_0.Text = "1"
                    _txtPageNumberAM_0.Focus()
                    System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
                    Exit Sub
                End If
            End If

            ' testAM1 runs after validation and before the start and end rows are computed from
            ' the page box.
            testAM1()
            ' An empty page box means the last page.
            If _txtPageNumberAM_0.Text = "" Then
                _txtPageNumberAM_0.Text = CStr(lngTotalPagesAM1)
            End If
            If Val(_txtPageNumberAM_0.Text) > lngTotalPagesAM1 Then
                _txtPageNumberAM_0.Text = CStr(lngTotalPagesAM1)
                _lblTotalPagesAM_0.Text = Internationalization.I18N(278, "Page No ") & _txtPageNumberAM_0.Text & " of " & CStr(lngTotalPagesAM1)
                ' With Option Strict Off the page text is converted implicitly. Page 3 gives start
                ' 1000 and end 1500, the zero-based half-open row range copied below.
                lngStartNumAM1 = (_txtPageNumberAM_0.Text * 500) - 500
                lngEndNumAM1 = lngStartNumAM1 + 500
            Else
                _lblTotalPagesAM_0.Text = Internationalization.I18N(278, "Page No ") & _txtPageNumberAM_0.Text & " of " & CStr(lngTotalPagesAM1)
                lngStartNumAM1 = (_txtPageNumberAM_0.Text * 500) - 500
                lngEndNumAM1 = lngStartNumAM1 + 500
            End If
        End If

        If gODBC = 0 Or gODBC = 1 Then

            ' Outside modes 1 to 4 the count is fetched here and the page box is set from it.
            If intGoNextLastAM1 <> 4 And intGoNextLastAM1 <> 3 And intGoNextLastAM1 <> 2 And intGoNextLastAM1 <> 1 Then

                If MPanel Is Nothing Then
                    Exit Sub
                End If

                Records_CountAM1 = MPanel.GetCountOfMDLJobs(sqlcount)

                ' With no rows, every paging control is disabled and the grid is unbound, but the
                ' search button is re-enabled.
                If Records_CountAM1 = 0 Then
                    _lblTotalPagesAM_0.Text = ""
                    _cmdNextAM_0.Enabled = False
                    _cmdLastAM_0.Enabled = False
                    _cmdFirstAM_0.Enabled = False
                    _txtPageNumberAM_0.Enabled = False
                    _cmdGoAM_0.Enabled = False
                    _cmdPreviousAM_0.Enabled = False
                    ' A nonzero intCheckAssign suppresses the "no accounts" message once; it is
                    ' always reset to 0 here.
                    If intCheckAssign = 0 Then
                        MsgBox((Internationalization.I18N(279, "There are no Accounts available in this Criteria.")), MsgBoxStyle.Information, GLOBAL_Renamed.DOWNLOAD_CAPTION)
                    End If
                    intCheckAssign = 0
                    GLOBAL_Renamed.mtpanel_count = 0
                    tg_panel_0.Refresh()
                    tg_panel_0.DataSource = Nothing
                    _cmdsearch1_1.Enabled = True
                    Exit Sub
                End If
                If Records_CountAM1 > 0 Then
                    lngModAM1 = Records_CountAM1 Mod 500
                    If lngModAM1 > 0 Then
                        lngModAM1 = 1
                    End If
                    lngPageNoAM1 = Fix(Records_CountAM1 / 500)
                    ' A start row of 0 means a first load, so the page box is forced to 1 before
                    ' the range is computed.
                    If lngStartNumAM1 = 0 Then
                        _txtPageNumberAM_0.Text = CStr(1)
                    End If
                    lngTotalPagesAM1 = lngPageNoAM1 + lngModAM1
                    If _txtPageNumberAM_0.Text = "" Then
                        _txtPageNumberAM_0.Text = CStr(lngTotalPagesAM1)
                    End If
                    If Val(_txtPageNumberAM_0.Text) > lngTotalPagesAM1 Then
                        _txtPageNumberAM_0.Text = CStr(lngTotalPagesAM1)
                        _lblTotalPagesAM_0.Text = Internationalization.I18N(258, "Page No ") & _txtPageNumberAM_0.Text & " of " & CStr(lngTotalPagesAM1)
                        lngStartNumAM1 = (_txtPageNumberAM_0.Text * 500) - 500
                        lngEndNumAM1 = lngStartNumAM1 + 500
                    Else
                        _lblTotalPagesAM_0.Text = Internationalization.I18N(278, "Page No ") & _txtPageNumberAM_0.Text & " of " & CStr(lngTotalPagesAM1)
                        lngStartNumAM1 = (_txtPageNumberAM_0.Text * 500) - 500
                        lngEndNumAM1 = lngStartNumAM1 + 500
                    End If
                End If
            End If


            ' The page box and Go button only make sense with more than one page.
            totalPagesPanel0 = lngTotalPagesAM1
            If totalPagesPanel0 > 1 Then
                _txtPageNumberAM_0.Enabled = True
                _cmdGoAM_0.Enabled = True
            Else
                _txtPageNumberAM_0.Enabled = False
                _cmdGoAM_0.Enabled = False
            End If
            If MPanel Is Nothing Then
                Exit Sub
            End If

            ' rs_1 is read row by row into mtpanel, while m_rsAllGroup, a clone of it, feeds the
            ' group page loader and the grid.
            rs_1 = MPanel.GetMDLJobNames(gsql1)
            m_rsAllGroup = rs_1.Clone(LockTypeEnum.adLockUnspecified)
            ' PageSize 500 matches the page size used in every calculation above.
            m_rsAllGroup.PageSize = 500
            If Not m_rsAllGroup Is Nothing Then
                If Not (m_rsAllGroup.EOF) Then
                    m_rsAllGroup.MoveFirst()
                    ' A result of 0 from LoadCurrentGroupPage, or an empty clone, ends the load
                    ' through ExitProc's cleanup.
                    If LoadCurrentGroupPage(mRecGroupList, g_nPGrpPageNo) = 0 Then
                        GoTo ExitProc
                    End If
                Else
                    GoTo ExitProc
                End If
            End If

            Dim fld1 As ADODB.Field
            Dim fld8 As ADODB.Field
            Dim fld2 As ADODB.Field
            Dim fld3 As ADODB.Field
            Dim fld4 As ADODB.Field
            Dim fld5 As ADODB.Field
            Dim fld6 As ADODB.Field
            Dim fld_panel_phone As ADODB.Field
            Dim fld_user_field1 As ADODB.Field
            Dim fld_user_field2 As ADODB.Field
            Dim fld_date_entered As ADODB.Field
            Dim fld_date_modify As ADODB.Field
            Dim fld_date_download As ADODB.Field
            Dim fld_date_upload As ADODB.Field
            Dim fld9 As ADODB.Field
            Dim fld10 As ADODB.Field
            Dim fld7 As ADODB.Field
            Dim IntVARCTR_0 As Integer

            ' The Field objects are taken once before the loop; ADO fields read the current row,
            ' so each MoveNext updates their Value without a name lookup.
            fld8 = rs_1.Fields("receiver_group")
            fld2 = rs_1.Fields("account_number")
            fld3 = rs_1.Fields("last_name")
            fld4 = rs_1.Fields("first_name")
            fld9 = rs_1.Fields("zip")
            fld5 = rs_1.Fields("Business")
            fld6 = rs_1.Fields("panel_type_rev_id")
            fld_panel_phone = rs_1.Fields("panel_phone")
            fld_user_field1 = rs_1.Fields("user_field1")
            fld_user_field2 = rs_1.Fields("user_field2")
            fld_date_entered = rs_1.Fields("date_entered")
            fld_date_modify = rs_1.Fields("date_modify")
            fld_date_download = rs_1.Fields("Last_Download")
            fld_date_upload = rs_1.Fields("Last_Upload")
            fld10 = rs_1.Fields("Account_ID")
            fld7 = rs_1.Fields("Panel_ID")
            ' The buffer needs indices 0 to 500 to hold a full page; ReDim Preserve grows it
            ' without dropping existing entries.
            If GLOBAL_Renamed.mtpanel_count = 0 Then
                ReDim Preserve GLOBAL_Renamed.mtpanel(500)
            ElseIf UBound(GLOBAL_Renamed.mtpanel) < 500 Then
                ReDim Preserve GLOBAL_Renamed.mtpanel(500)
            End If

            GLOBAL_Renamed.mtpanel_count = 0

            IntVARCTR_0 = 0
            ' Rows before lngStartNumAM1 are skipped. For page 2 (start 500, end 1000), rows 0 to
            ' 499 are passed over and rows 500 to 999 fill mtpanel slots 0 to 499.
            Do While Not rs_1.EOF
                ' add a record if the record falls in the startnum and EndNum range
                If IntVARCTR_0 >= lngStartNumAM1 And IntVARCTR_0 < lngEndNumAM1 Then

                    ' Appending "" stores each value as a string, including columns that come back
                    ' null.
                    GLOBAL_Renamed.mtpanel(GLOBAL_Renamed.mtpanel_count).receiver_group = fld8.Value & ""
                    ' Only the account number is trimmed; the other text fields are kept as
                    ' stored.
                    GLOBAL_Renamed.mtpanel(GLOBAL_Renamed.mtpanel_count).account_number = Trim(fld2.Value) & ""
                    GLOBAL_Renamed.mtpanel(GLOBAL_Renamed.mtpanel_count).last_name = fld3.Value & ""
                    GLOBAL_Renamed.mtpanel(GLOBAL_Renamed.mtpanel_count).first_name = fld4.Value & ""
                    GLOBAL_Renamed.mtpanel(GLOBAL_Renamed.mtpanel_count).zip = fld9.Value & ""
                    GLOBAL_Renamed.mtpanel(GLOBAL_Renamed.mtpanel_count).Business = fld5.Value & ""
                    GLOBAL_Renamed.mtpanel(GLOBAL_Renamed.mtpanel_count).panel_type_rev_id = fld6.Value & ""
                    GLOBAL_Renamed.mtpanel(GLOBAL_Renamed.mtpanel_count).panel_phone = fld_panel_phone.Value & ""
                    GLOBAL_Renamed.mtpanel(GLOBAL_Renamed.mtpanel_count).user_field1 = _
                            fld_user_field1.Value & ""
                    GLOBAL_Renamed.mtpanel(GLOBAL_Renamed.mtpanel_count).user_field2 = _
                            fld_user_field2.Value & ""
                    GLOBAL_Renamed.mtpanel(GLOBAL_Renamed.mtpanel_count).Account_ID = fld10.Value & ""
                    GLOBAL_Renamed.mtpanel(GLOBAL_Renamed.mtpanel_count).Panel_ID = fld7.Value & ""
                    ' Each of the four date slots is set to 0 whichever branch of its null test
                    ' runs.
                    If Not IsDBNull(fld_date_entered.Value) Then
                        GLOBAL_Renamed.mtpanel(GLOBAL_Renamed.mtpanel_count).Create_Date = 0
                    Else
                        GLOBAL_Renamed.mtpanel(GLOBAL_Renamed.mtpanel_count).Create_Date = 0
                    End If

                    If Not IsDBNull(fld_date_modify.Value) Then
                        GLOBAL_Renamed.mtpanel(GLOBAL_Renamed.mtpanel_count).Modify_Date = 0
                    Else
                        GLOBAL_Renamed.mtpanel(GLOBAL_Renamed.mtpanel_count).Modify_Date = 0
                    End If
                    If Not IsDBNull(fld_date_download.Value) Then
                        GLOBAL_Renamed.mtpanel(GLOBAL_Renamed.mtpanel_count).Last_Download = 0
                    Else
                        GLOBAL_Renamed.mtpanel(GLOBAL_Renamed.mtpanel_count).Last_Download = 0
                    End If
                    If Not IsDBNull(fld_date_upload.Value) Then
                        GLOBAL_Renamed.mtpanel(GLOBAL_Renamed.mtpanel_count).Last_Upload = 0
                    Else
                        GLOBAL_Renamed.mtpanel(GLOBAL_Renamed.mtpanel_count).Last_Upload = 0
                    End If

                    GLOBAL_Renamed.mtpanel_count = GLOBAL_Renamed.mtpanel_count + 1
                End If


                ' The counter advances for every row scanned, copied or not, so it always equals
                ' the row's zero-based position.
                IntVARCTR_0 = IntVARCTR_0 + 1
                ' The check comes before MoveNext, so the loop stops on the 500th copied row
                ' instead of scanning the rest of the result.
                If GLOBAL_Renamed.mtpanel_count = 500 Then
                    Exit Do
                End If
                rs_1.MoveNext()
            Loop
            ' The grid is built from the clone, rewound to its first row and converted to a
            ' dataset, not from the mtpanel buffer.
            If Not m_rsAllGroup Is Nothing Then
                If Not (m_rsAllGroup.EOF) Then
                    m_rsAllGroup.MoveFirst()
                    mdataSet_new0 = ConvertRecordsetToDataset(m_rsAllGroup)
                    SetUpGridFortg_Panel(mdataSet_new0, "tg_panel_0")
                Else
                    GoTo ExitProc
                End If
                tg_panel_0.Refresh()
            End If
            fld9 = Nothing
            fld4 = Nothing
            fld5 = Nothing
            fld8 = Nothing
            fld_panel_phone = Nothing
            fld_user_field1 = Nothing
            fld_user_field2 = Nothing
            fld_date_entered = Nothing
            fld_date_modify = Nothing
            fld_date_download = Nothing
            fld1 = Nothing
            fld2 = Nothing
            fld3 = Nothing
            fld6 = Nothing
            fld7 = Nothing
            fld10 = Nothing
            ' Closing rs_1 does not close m_rsAllGroup, which stays open for the grid and later
            ' paging.
            rs_1.Close()
            rs_1 = Nothing
            tg_panel_0.Refresh()
        End If

        ' Modes 1 to 4 finish paging through testAm1Last after the rows are loaded.
        If intGoNextLastAM1 = 4 Or intGoNextLastAM1 = 3 Or intGoNextLastAM1 = 2 Or intGoNextLastAM1 = 1 Then
            testAm1Last()
        End If
        If gODBC = 0 Or gODBC = 1 Then
            _lblTotalPagesAM_0.Text = Internationalization.I18N(278, "Page No ") & _txtPageNumberAM_0.Text & " of " & CStr(lngTotalPagesAM1)
        End If
        ' Outside modes 1 to 4, Next and Last depend only on the count. Exactly 500 records is one
        ' page, so all four buttons stay off.
        If intGoNextLastAM1 <> 4 And intGoNextLastAM1 <> 3 And intGoNextLastAM1 <> 2 And intGoNextLastAM1 <> 1 Then
            If Records_CountAM1 <= 500 Then
                _cmdNextAM_0.Enabled = False
                _cmdLastAM_0.Enabled = False
                _cmdFirstAM_0.Enabled = False
                _cmdPreviousAM_0.Enabled = False
            ElseIf Records_CountAM1 > 500 Then
                _cmdFirstAM_0.Enabled = False
                _cmdPreviousAM_0.Enabled = False
                _cmdNextAM_0.Enabled = True
                _cmdLastAM_0.Enabled = True
            End If
        End If
        If Records_CountAM1 > 0 Then
            cmdSortRefresh1.Enabled = True
        Else
            cmdSortRefresh1.Enabled = False
        End If
        _cmdsearch1_0.Enabled = True
        _cmdsearch1_1.Enabled = True
        If totalPagesPanel0 > 1 Then
            _cmdGoAM_0.Enabled = True
        Else
            _cmdGoAM_0.Enabled = False
        End If
        ' Assign is enabled when either the grid or the page buffer holds rows.
        If tg_panel_0.Rows.Count > 0 Or GLOBAL_Renamed.mtpanel_count > 0 Then
            _Cmdassign_1.Enabled = True
        Else
            _Cmdassign_1.Enabled = False
        End If

        ' The final button state follows the page position. Page 1 of several allows Next and
        ' Last, a middle page allows all four, a single page allows none, and the last of several
        ' allows First and Previous. CDbl raises an error on non-numeric text, and that error
        ' lands in ErrorHandler.
        If CDbl(_txtPageNumberAM_0.Text) < lngTotalPagesAM1 And CDbl(_txtPageNumberAM_0.Text) = 1 Then
            _cmdFirstAM_0.Enabled = False
            _cmdPreviousAM_0.Enabled = False
            _cmdNextAM_0.Enabled = True
            _cmdLastAM_0.Enabled = True
        ElseIf CDbl(_txtPageNumberAM_0.Text) < lngTotalPagesAM1 Then
            _cmdFirstAM_0.Enabled = True
            _cmdPreviousAM_0.Enabled = True
            _cmdNextAM_0.Enabled = True
            _cmdLastAM_0.Enabled = True
        ElseIf (CDbl(_txtPageNumberAM_0.Text) = lngTotalPagesAM1) And (CDbl(_txtPageNumberAM_0.Text) = 1) And (lngTotalPagesAM1 = 1) Then
            _cmdFirstAM_0.Enabled = False
            _cmdPreviousAM_0.Enabled = False
            _cmdNextAM_0.Enabled = False
            _cmdLastAM_0.Enabled = False
            'The condition for enabling the buttons, when not on first page and come on the last page
        ElseIf (CDbl(_txtPageNumberAM_0.Text) = lngTotalPagesAM1) And (CDbl(_txtPageNumberAM_0.Text) <> 1) And (lngTotalPagesAM1 <> 1) Then
            _cmdFirstAM_0.Enabled = True
            _cmdPreviousAM_0.Enabled = True
            _cmdNextAM_0.Enabled = False
            _cmdLastAM_0.Enabled = False
        End If


        If (Not MPanel Is Nothing) Then
            MPanel = Nothing
        End If

' Reached by the normal path, by the empty-result GoTo jumps and by Resume from the handler.
ExitProc:
        ' Errors during cleanup are ignored, so a failed Close cannot re-enter ErrorHandler.
        On Error Resume Next
        If Not rs_1 Is Nothing Then
            ' rs_1 may still be open when a jump skipped the normal close.
            If rs_1.State <> ObjectStateEnum.adStateClosed Then rs_1.Close()
            rs_1 = Nothing
        End If
        If (Not MPanel Is Nothing) Then
            MPanel = Nothing
        End If

        Exit Sub

ErrorHandler:
        ' Error 2004 under the Jet-style query gets a message telling the user to run a database
        ' repair tool, with the recordset name when var_rsTemp is set. Other errors show only the
        ' number and text.
        Select Case Err.Number
            Case 2004
                If gODBC = 0 Then

                    MsgBox(CStr(Err.Number) & vbCr & ErrorToString() & vbCr & "Your database file " & If(var_rsTemp Is Nothing, "", var_rsTemp.Name) & vbCr & "is probably corrupt" & vbCr & "You need to run DBREPAIR.EXE", MsgBoxStyle.Information, "Displaypanelgrid")

                Else
                    MsgBox(CStr(Err.Number) & vbCr & ErrorToString(), MsgBoxStyle.Information, "Displaypanelgrid")
                End If


            Case Else
                MsgBox(CStr(Err.Number) & vbCr & ErrorToString(), MsgBoxStyle.Information, "Displaypanelgrid")
        End Select

        ' Resume clears the error state and sends control through ExitProc, so the recordset and
        ' server object are released after any failure.
        Resume ExitProc
    End Sub

End Class
