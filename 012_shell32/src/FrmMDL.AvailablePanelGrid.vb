' Fills the lower panel grid with one 500-row page of active subscriber accounts. With the
' all-accounts box checked, the accounts shown are those outside the current group or in no group;
' otherwise only ungrouped accounts are shown. DisplayPanelGrid1 builds the query in the shared
' gsql1, in an IIf/DISTINCTROW dialect when gODBC is 0 and a CASE-based dialect otherwise, and
' derives count and assignment queries from it. It then asks PanelServer.clsSubscriber for the row
' count and the rows of the chosen page. Paging state lives in form-level fields, and
' intGoNextLastAM2 picks between a fresh search (any value other than 1 to 4) and a
' page-navigation request. Fetched rows are copied into mtpanel1 and bound to tg_panel_1, and the
' navigation buttons are then set to match the page position.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Drawing.Printing
Imports ADODB

Partial Friend Class FrmMDL
    Inherits System.Windows.Forms.Form

	''' <summary>
	''' Runs the search, works out the page window, loads that page into mtpanel1 and the grid, and
	''' sets the paging controls. Any runtime error jumps to L2, which reports it and then resumes
	''' at EventExitSub so the recordset is still closed.
	''' </summary>
	Public Sub DisplayPanelGrid1()
		On Error GoTo L2
		Dim tempcount1, results1, results2, results3, results4, results5, results6 As Integer
		Dim tempcount2, results7, results8, results9, results10, results11, results12 As Integer
		Dim templname, tempfname, tempaccno, tempzip, tempbusi As ADODB.Field
		Dim tempuserfld1, tempuserfld2, tempdateentered, tempdatemodify As ADODB.Field
		Dim tempdl1, templd1, temppanellname, temppaneltype, temppanelphone, tempsubstatus As ADODB.Field
		Dim temppanelid, Tempaccid, tempinc, temppanelname, tempreceivergrp As ADODB.Field
		Dim temppt As ADODB.Field
		Dim rowno1, x As Integer
		Dim arrUploadFlag() As INTEGER
		Dim arrCheckSum() As INTEGER
		Dim arrPanelInc() As INTEGER
		Dim arrAcctNum() As GLOBAL_Renamed.StrBuffer
		Dim arrlNAME() As GLOBAL_Renamed.StrBuffer
		Dim arrReceiver(255) As GLOBAL_Renamed.StrBuffer
		Dim arrFirmWareVer() As GLOBAL_Renamed.StrBuffer
        Dim arrAppName() As GLOBAL_Renamed.StrBuffer
		Dim arrTSLast_upload() As GLOBAL_Renamed.TIMESTAMP_STRUCT
		Dim arrTSLast_download() As GLOBAL_Renamed.TIMESTAMP_STRUCT
		Dim arrAcctStatus() As INTEGER
		Dim arrPanelIds() As INTEGER
		Dim arrFirstName() As GLOBAL_Renamed.StrBuffer
		Dim arrZip() As GLOBAL_Renamed.StrBuffer
		Dim arrBusiness() As GLOBAL_Renamed.StrBuffer
        Dim arrTSLast_Upload_ED() As GLOBAL_Renamed.TIMESTAMP_STRUCT
        Dim arrTSLast_Download_ED() As GLOBAL_Renamed.TIMESTAMP_STRUCT
		Dim arrUserText1() As GLOBAL_Renamed.StrBuffer
		Dim arrUserText2() As GLOBAL_Renamed.StrBuffer
		Dim arrPanelStatus() As INTEGER
		Dim arrSerialNum() As GLOBAL_Renamed.StrBuffer
		Dim arrSiteName() As GLOBAL_Renamed.StrBuffer
		Dim arrOmit() As INTEGER
		Dim arrIDC6() As GLOBAL_Renamed.StrBuffer
		Dim arrIDC9() As GLOBAL_Renamed.StrBuffer
		Dim arrPollInt() As Integer
		Dim arrEntryCode() As GLOBAL_Renamed.StrBuffer
		Dim arrEditVersion() As GLOBAL_Renamed.StrBuffer
		Dim arrLastPollTime() As GLOBAL_Renamed.TIMESTAMP_STRUCT
        Dim arrPanelTypeRevId() As GLOBAL_Renamed.StrBuffer
		Dim arrLanguage() As GLOBAL_Renamed.StrBuffer
		Dim arrOperatingPanel() As Integer
		Dim arrbaseLineTime() As GLOBAL_Renamed.TIMESTAMP_STRUCT
		Dim arrStatusPoll() As Integer
        Dim arrAppNameID() As Integer
		Dim arrAppRevID() As Integer
		Dim arrModel() As GLOBAL_Renamed.StrBuffer
		' Each ReDim(255) gives indices 0 through 255, so every array holds 256 elements.
		ReDim arrPanelInc(255)
		ReDim arrAcctNum(255)
		ReDim arrlNAME(255)
		ReDim arrReceiver(255)
		ReDim arrFirmWareVer(255)
        ReDim arrAppName(255)
		ReDim arrTSLast_upload(255)
		ReDim arrTSLast_download(255)
		ReDim arrAcctStatus(255)
		ReDim arrPanelIds(255)
		ReDim arrFirstName(255)
		ReDim arrZip(255)
		ReDim arrBusiness(255)
        ReDim arrTSLast_Upload_ED(255)
        ReDim arrTSLast_Download_ED(255)
		ReDim arrUserText1(255)
		ReDim arrUserText2(255)
		ReDim arrPanelStatus(255)
		ReDim arrSerialNum(255)
		ReDim arrSiteName(255)
		ReDim arrOmit(255)
		ReDim arrIDC6(255)
		ReDim arrIDC9(255)
		ReDim arrPollInt(255)
		ReDim arrEntryCode(255)
		ReDim arrEditVersion(255)
		ReDim arrLastPollTime(255)
		ReDim arrPanelTypeRevId(255)
		ReDim arrLanguage(255)
		ReDim arrOperatingPanel(255)
		ReDim arrbaseLineTime(255)
		ReDim arrStatusPoll(255)
		ReDim arrAppNameID(255)
		ReDim arrAppRevID(255)
		ReDim arrModel(255)

        Dim Licensecounter As Integer
        Dim tempcount As Integer

		Dim temprs As GLOBAL_Renamed.Sub_office_group_structure
		Dim subShortName As String
		Dim temprs1 As GLOBAL_Renamed.Sub_office_group_structure
		Dim WhereClause As String
		Dim tempOrderClause As String
        Dim objSubscriberObj As PanelServer.clsSubscriber
		Dim intcount As Short
		Dim intcount1 As Short
		Dim temppaneldata As String
		Dim tempstring, tempstring1, tempvariable, tempstringvar As String
		Dim intsortColumn As Short
		Dim intsortOrder As Short
		Dim sqlordered As String
		Dim intstate As Short
		Dim intgrid As Short
		Dim Start, Middle, EndVal As Int16
		Dim Emptyrecords As Integer
		Dim tempfinal As String
		Dim tempclause As String
		Dim streq As String
		Dim tmpstr As String
		Dim rst_Renamed As ADODB.Recordset
		Dim rs As ADODB.Recordset = Nothing
		Dim counter As Integer
		Dim countno As String
		Dim tempf, tempc As String
		Dim intStartPos, intEndPos As Integer
		Dim intArrayUploadflag() As Integer
		Dim tempvariable1 As String
		Dim arrbPanelIdInSeq() As Integer
		Dim arrbAcctNumInSeq() As GLOBAL_Renamed.StrBuffer
		Dim arrbLastNameInSeq() As GLOBAL_Renamed.StrBuffer
		Dim arrbReceiverInSeq() As GLOBAL_Renamed.StrBuffer
		Dim arrbAppVerInSeq() As GLOBAL_Renamed.StrBuffer
		Dim arrbFirstnameInSeq() As GLOBAL_Renamed.StrBuffer
		Dim arrbZipInSeq() As GLOBAL_Renamed.StrBuffer
		Dim arrbBusinessInSeq() As GLOBAL_Renamed.StrBuffer
		Dim arrbLastUpInSeq() As GLOBAL_Renamed.TIMESTAMP_STRUCT
		Dim arrbLastDlInSeq() As GLOBAL_Renamed.TIMESTAMP_STRUCT
		Dim arrbStatusInSeq() As Integer
		Dim arrbGrpIdInSeq() As Integer
		Dim arrbUserFld1InSeq() As GLOBAL_Renamed.StrBuffer
		Dim arrbUserFld2InSeq() As GLOBAL_Renamed.StrBuffer
		Dim arrbPanelStatusInSeq() As Integer
		Dim arrbSerialNumInSeq() As GLOBAL_Renamed.StrBuffer
		Dim arrbSiteNameInSeq() As GLOBAL_Renamed.StrBuffer
		Dim arrbOmitInSeq() As Integer

		Dim arrbIDC6InSeq() As GLOBAL_Renamed.StrBuffer
		Dim arrbIDC9InSeq() As GLOBAL_Renamed.StrBuffer
		Dim arrbPollIntInSeq() As Integer
		Dim arrbEntryCodeInSeq() As GLOBAL_Renamed.StrBuffer
		Dim arrbEditVersionInSeq() As GLOBAL_Renamed.StrBuffer
		Dim arrbLastPollInSeq() As GLOBAL_Renamed.TIMESTAMP_STRUCT
        Dim arrbPanelTypeRevIdInSeq() As GLOBAL_Renamed.StrBuffer
		Dim arrbLanguageInSeq() As GLOBAL_Renamed.StrBuffer
		Dim arrbModelInSeq() As GLOBAL_Renamed.StrBuffer
		Dim arrbOperatingPanelInSeq() As Integer
		Dim arrBaselineTimeInSeq() As GLOBAL_Renamed.TIMESTAMP_STRUCT
		Dim arrStatusPollingInSeq() As Integer
        Dim arrbAppNameIDInSeq() As Integer
		Dim arrbAppRevIDInSeq() As Integer

		ReDim intArrayUploadflag(255)
		ReDim arrbPanelIdInSeq(255)
		ReDim arrbAcctNumInSeq(255)
		ReDim arrbLastNameInSeq(255)
		ReDim arrbReceiverInSeq(255)
		ReDim arrbAppVerInSeq(255)
        ReDim arrbFirstnameInSeq(255)
		ReDim arrbZipInSeq(255)
		ReDim arrbBusinessInSeq(255)
		ReDim arrbLastUpInSeq(255)
		ReDim arrbLastDlInSeq(255)
		ReDim arrbStatusInSeq(255)
		ReDim arrbUserFld1InSeq(255)
		ReDim arrbUserFld2InSeq(255)
		ReDim arrbPanelStatusInSeq(255)
		ReDim arrbSerialNumInSeq(255)
		ReDim arrbSiteNameInSeq(255)
		ReDim arrbOmitInSeq(255)

		ReDim arrbIDC6InSeq(255)
		ReDim arrbIDC9InSeq(255)
		ReDim arrbPollIntInSeq(255)
		ReDim arrbEntryCodeInSeq(255)
		ReDim arrbEditVersionInSeq(255)
		ReDim arrbLastPollInSeq(255)
        ReDim arrbPanelTypeRevIdInSeq(255)
		ReDim arrbLanguageInSeq(255)
		ReDim arrbModelInSeq(255)
		ReDim arrbOperatingPanelInSeq(255)
		ReDim arrBaselineTimeInSeq(255)
		ReDim arrStatusPollingInSeq(255)
        ReDim arrbAppNameIDInSeq(255)
		ReDim arrbAppRevIDInSeq(255)
        ' The same subscriber object supplies both the record count and the page of rows; it is
        ' released at the end of the normal path and again in EventExitSub.
        objSubscriberObj = New PanelServer.clsSubscriber
		If objSubscriberObj Is Nothing Then
			Exit Sub
		End If

        On Error GoTo L2
		If gODBC = 0 Then
            ' When gODBC is 0, the query uses DISTINCTROW and IIf; the later branch builds the
            ' same selection with a CASE expression instead.
            gsql1 = "SELECT DISTINCTROW Subscriber.Receiver_Group, panel.last_upload"
            gsql1 = gsql1 & ", Subscriber.account_number, Subscriber.last_name, Subscriber.first_name, Subscriber.zip, Subscriber.Business, Panel_Names.panel_name, panel.panel_phone, Subscriber.User_field1"
            gsql1 = gsql1 & ", Subscriber.User_field2, Subscriber.date_entered, Subscriber.date_modify, panel.Last_Download, Subscriber.Subscriber_status,Panel_Type_Revision.panel_type_rev_id"
            gsql1 = gsql1 & " , Panel_Type_Revision.panel_rev_text ,Subscriber.Account_id, Subscriber.panel_ID"
            ' Date_Order holds the more recent of the upload and download times, using whichever
            ' one exists when the other is null. For example, upload 10:00 and download 09:00
            ' gives 10:00, and a null upload gives the download time. On a tie the download time
            ' is used, which matches the CASE branch below.
            gsql1 = gsql1 & ",IIf(IsNull([panel].[last_upload]),[panel].[last_download],IIf(IsNull([panel].[last_download]),[panel].[last_upload],IIf([panel].[last_download]>[panel].[last_upload],[panel].[last_download],IIf([panel].[last_upload]>[panel].[last_download],[panel].[last_upload],[panel].[last_download])))) AS Date_Order "

            ' The group status and name columns are selected only when all accounts are requested.
            ' The row loop later reads them under the same check.
            If chkAllAcc.CheckState Then gsql1 = gsql1 & ", groupname.status,groupname.groupname "
            gsql1 = gsql1 & " FROM ((Panel_Names INNER JOIN (panel INNER JOIN Panel_Type_Revision ON panel.Panel_Type_Rev_ID = Panel_Type_Revision.panel_type_rev_id) ON Panel_Names.panel_name_id = Panel_Type_Revision.panel_name_id) INNER JOIN Subscriber ON panel.Panel_ID = Subscriber.panel_ID)"
            If chkAllAcc.CheckState Then gsql1 = gsql1 & " left JOIN GroupName ON Subscriber.group_id = GroupName.group_id"
            If chkAllAcc.CheckState Then
                ' Keeps active subscribers (status 1) that are in a group other than intgroupid or
                ' in no group at all, where no group means a null or zero group_id.
                gsql1 = gsql1 & " WHERE Subscriber.Subscriber_status=1 AND (Subscriber.group_id <> " & CInt(intgroupid) & " OR Subscriber.group_id is NULL OR Subscriber.group_id = 0) "
            Else
                ' Without the all-accounts option, only active subscribers with a zero or null
                ' group_id are listed.
                gsql1 = gsql1 & " WHERE Subscriber.Subscriber_status=1 AND (Subscriber.group_id = 0 OR (Subscriber.group_id Is Null)) "
            End If
		Else
			gsql1 = "SELECT Subscriber.account_number ,Subscriber.last_name ,Subscriber.first_name ,Subscriber.zip ,Subscriber.Business ,Subscriber.user_field1 ,Subscriber.user_field2 ,Subscriber.Account_id,Subscriber.panel_ID ,Panel.panel_type_rev_id ,Subscriber.receiver_group,"
            If chkAllAcc.CheckState Then gsql1 = gsql1 & " groupname.status,groupname.groupname ,"
            gsql1 = gsql1 & " Panel.Last_Upload,Panel.Last_Download,panel.panel_phone,Panel.Last_Upload as Date_Time,subscriber.date_entered,subscriber.date_modify "
			gsql1 = gsql1 & ",date_order = "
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
            If chkAllAcc.CheckState Then gsql1 = gsql1 & " left JOIN GroupName ON Subscriber.group_id = GroupName.group_id"
            If chkAllAcc.CheckState Then
                gsql1 = gsql1 & " WHERE ((Subscriber.Subscriber_status=1) AND (not Subscriber.group_id = " & CInt(intgroupid) & " OR Subscriber.group_id is NULL OR Subscriber.group_id = 0) )"
            Else
                gsql1 = gsql1 & " WHERE ((Subscriber.Subscriber_status=1) AND (Subscriber.group_id = 0 OR Subscriber.group_id is NULL))"
            End If
		End If

		' The flag is cleared before search2 runs, so the global prebuilt queries below are used
		' only when search2 sets it to -1 during this call.
		intcheckLCDLowergrid = 0
		search2(gsql1)

        Dim templocal As String
		If intcheckLCDLowergrid = -1 Then
			templocal = sqlcountGlobal
			sqlAssign = sqlAssignGlobal
			sqlAssignupdate = sqlAssignupdateGlobal
		Else
			' Finds the first " FROM " in the query so its tail can be reused. If it is absent,
			' the loop ends one past the string and Mid returns an empty tail.
			For intcount = 1 To Len(gsql1)
				If Mid(gsql1, intcount, 6) = " FROM " Then
					Exit For
				End If
			Next intcount

			' The count query swaps the select list for Count(*) over the same FROM and WHERE. The
			' assignment query keeps only panel_ID and panel_type_rev_id for the same rows.
			templocal = "select Count(*) as abc " & Mid(gsql1, intcount)
			sqlAssign = "select Subscriber.panel_ID,Panel.panel_type_rev_id" & Mid(gsql1, intcount)

			For intcount1 = 1 To Len(gsql1)
				If Mid(gsql1, intcount1, 7) = " WHERE " Then
					Exit For
				End If
			Next intcount1

			' sqlAssignupdate starts at " WHERE ". The next loop cuts it just before any " ORDER
			' BY "; if there is no ORDER BY, the loop runs past the end and Mid keeps the whole
			' clause.
			sqlAssignupdate = Mid(gsql1, intcount1)

			For intcount1 = 1 To Len(sqlAssignupdate)
				If Mid(sqlAssignupdate, intcount1, 10) = " ORDER BY " Then
					Exit For
				End If
			Next intcount1

			sqlAssignupdate = Mid(sqlAssignupdate, 1, intcount1)

			For intcount1 = 1 To Len(gsql1)
				If Mid(templocal, intcount1, 10) = " ORDER BY " Then
					Exit For
				End If
			Next intcount1
			' Cuts the count query before any ORDER BY, since ordering adds nothing to a row
			' count.
			templocal = Mid(templocal, 1, intcount1)
		End If

		' Page counters are reset before the count is taken, so values from the previous search do
		' not carry into the page arithmetic.
		lngPageNoAM2 = 0
		lngModPageAM2 = 0
		Records_CountAM2 = 0

		If intcheckLCDLowergrid = -1 Then
			sqlCountAssign = templocal
			sqlCountAssignMTR = sqlCountAssignGlobal
		Else
			sqlCountAssign = templocal
		End If
        ' Values 1 to 4 of intGoNextLastAM2 mark a navigation request. These requests recount and
        ' check the requested page before loading it, and only when gODBC is 0 or 1.
        If intGoNextLastAM2 = 4 Or intGoNextLastAM2 = 3 Or intGoNextLastAM2 = 2 Or intGoNextLastAM2 = 1 Then
            If gODBC = 0 Or gODBC = 1 Then
                Records_CountAM2 = objSubscriberObj.GetCountOfMDLJobs(templocal)
                ' Modes 1 and 2 do no extra checks here and go straight to testAM2 and the page
                ' window.
                If intGoNextLastAM2 = 1 Or intGoNextLastAM2 = 2 Then
                ElseIf intGoNextLastAM2 = 3 Then
                    ' In mode 3, an empty result clears the array count and unbinds the grid
                    ' before leaving, so no stale rows stay visible.
                    If Records_CountAM2 = 0 Then
                        MsgBox(I18N(256, "There are no records in this Criteria."), MsgBoxStyle.Information, DOWNLOAD_CAPTION)
                        mtpanel_count1 = 0
                        Me.tg_panel_1.Refresh()
                        Me.tg_panel_1.DataSource = Nothing
                        Exit Sub
                    Else
                        If Records_CountAM2 > 0 Then
                            ' Total pages is the number of full 500-row pages plus one if there is
                            ' a remainder. For example, 1234 records gives Fix(2.468) = 2 plus 1
                            ' for the 234 leftover rows, so 3 pages.
                            lngModAM2 = Records_CountAM2 Mod 500
                            If lngModAM2 > 0 Then
                                lngModAM2 = 1
                            End If
                            lngPageNoAM2 = Fix(Records_CountAM2 / 500)
                            lngTotalPagesAM2 = lngPageNoAM2 + lngModAM2
                            ' If the previous search had more pages than the new count allows, the
                            ' page box is pulled back to the new last page before it is checked.
                            If totalPagesPanel1 > lngTotalPagesAM2 Then
                                Me._txtPageNumberAM_1.Text = CStr(lngTotalPagesAM2)
                            End If
                        End If
                        ' The requested page must lie between 1 and the total. Otherwise the page
                        ' box is reset to 1, the Go button is left on and the other navigation
                        ' buttons are turned off so the user can enter a new page.
                        If Val(Me._txtPageNumberAM_1.Text) > lngTotalPagesAM2 Or Val(Me._txtPageNumberAM_1.Text) <= 0 Then
                            MsgBox(I18N(111, "Not a valid Page Number. Enter a valid page number and Proceed."), MsgBoxStyle.Information, DOWNLOAD_CAPTION)
                            Me._cmdGoAM_1.Enabled = True
                            Me._cmdPreviousAM_1.Enabled = False
                            Me._cmdNextAM_1.Enabled = False
                            Me._cmdFirstAM_1.Enabled = False
                            Me._cmdLastAM_1.Enabled = False
                            Me._txtPageNumberAM_1.Text = "1"
                            Me._txtPageNumberAM_1.Focus()
                            Cursor.Current = System.Windows.Forms.Cursors.Default
                            Exit Sub
                        End If
                    End If
                ElseIf intGoNextLastAM2 = 4 Then
                    ' Mode 4 reports an empty result but, unlike mode 3, leaves the grid and
                    ' mtpanel1 as they were.
                    If Records_CountAM2 = 0 Then
                        MsgBox(I18N(257, "There are no records in this Criteria"), MsgBoxStyle.Information + MsgBoxStyle.OKOnly, DOWNLOAD_CAPTION)
                        Exit Sub
                    Else
                        If Records_CountAM2 > 0 Then
                            lngModAM2 = Records_CountAM2 Mod 500
                            If lngModAM2 > 0 Then
                                lngModAM2 = 1
                            End If
                            lngPageNoAM2 = Fix(Records_CountAM2 / 500)
                            lngTotalPagesAM2 = lngPageNoAM2 + lngModAM2
                        End If
                        If Val(Me._txtPageNumberAM_1.Text) > lngTotalPagesAM2 Or Val(Me._txtPageNumberAM_1.Text) <= 0 Then
                            MsgBox(I18N(111, "Not a valid Page Number. Enter a valid page number and Proceed."), MsgBoxStyle.Information, DOWNLOAD_CAPTION)
                            Me._cmdPreviousAM_1.Enabled = False
                            Me._cmdNextAM_1.Enabled = False
                            Me._cmdFirstAM_1.Enabled = False
                            Me._cmdNextAM_1.Enabled = False
                            Me._txtPageNumberAM_1.Text = "1"
                            Me._txtPageNumberAM_1.Focus()
                            Cursor.Current = System.Windows.Forms.Cursors.Default
                            Exit Sub
                        End If
                    End If
                End If
                ' testAM2 runs after validation and before the page box is read to compute the row
                ' window.
                testAM2()
                ' An empty page box is treated as a request for the last page.
                If _txtPageNumberAM_1.Text = "" Then
                    _txtPageNumberAM_1.Text = CStr(lngTotalPagesAM2)
                End If

                If Val((_txtPageNumberAM_1.Text)) > lngTotalPagesAM2 Then
                    Me._txtPageNumberAM_1.Text = CStr(lngTotalPagesAM2)
                    Me._lblTotalPagesAM_1.Text = I18N(278, "Page No ") & _txtPageNumberAM_1.Text & " of " & lngTotalPagesAM2
                    ' Page N covers rows (N*500 - 500) up to but not including N*500. For example,
                    ' page 3 gives lngStartNumAM2 = 1000 and lngEndNumAM2 = 1500.
                    lngStartNumAM2 = (CDbl(_txtPageNumberAM_1.Text) * 500.0#) - 500
                    lngEndNumAM2 = lngStartNumAM2 + 500
                Else
                    Me._lblTotalPagesAM_1.Text = I18N(278, "Page No ") & _txtPageNumberAM_1.Text & " of " & lngTotalPagesAM2
                    lngStartNumAM2 = (CDbl(_txtPageNumberAM_1.Text) * 500.0#) - 500
                    lngEndNumAM2 = lngStartNumAM2 + 500
                End If
            End If
        End If

        If gODBC = 0 Or gODBC = 1 Then
            ' On a fresh search (a mode outside 1 to 4), the count is taken here rather than in
            ' the navigation block above.
            If Not (intGoNextLastAM2 = 4 Or intGoNextLastAM2 = 3 Or intGoNextLastAM2 = 2 Or intGoNextLastAM2 = 1) Then
                If objSubscriberObj Is Nothing Then
                    Exit Sub
                End If
                Records_CountAM2 = objSubscriberObj.GetCountOfMDLJobs(templocal)
                If Records_CountAM2 = 0 Then
                    _lblTotalPagesAM_1.Text = ""
                    _cmdNextAM_1.Enabled = False
                    _cmdLastAM_1.Enabled = False
                    _cmdGoAM_1.Enabled = False
                    _txtPageNumberAM_1.Enabled = False
                    _cmdFirstAM_1.Enabled = False
                    _cmdPreviousAM_1.Enabled = False
                    ' intCheckRemove set to a nonzero value suppresses the no-accounts message
                    ' once; it is always cleared afterwards.
                    If intCheckRemove = 0 Then
                        MsgBox(I18N(280, "There are no Accounts available in this Criteria"), MsgBoxStyle.Information, DOWNLOAD_CAPTION)
                    End If
                    intCheckRemove = 0
                    mtpanel_count1 = 0
                    Me.tg_panel_1.Refresh()
                    Me.tg_panel_1.DataSource = Nothing
                    _cmdsearch_1.Enabled = True
                    Exit Sub
                ElseIf Records_CountAM2 > 0 Then

                    lngModAM2 = Records_CountAM2 Mod 500
                    If lngModAM2 > 0 Then
                        lngModAM2 = 1
                    End If
                    lngPageNoAM2 = Fix(Records_CountAM2 / 500)
                    ' A start offset of 0 from the earlier window means the first page, so the
                    ' page box is forced to 1.
                    If lngStartNumAM2 = 0 Then
                        Me._txtPageNumberAM_1.Text = CStr(1)
                    End If
                    lngTotalPagesAM2 = lngPageNoAM2 + lngModAM2
                    ' totalPagesPanel1 keeps this total so the next mode-3 request can tell
                    ' whether the page count has shrunk.
                    totalPagesPanel1 = lngTotalPagesAM2
                    If _txtPageNumberAM_1.Text = "" Then
                        _txtPageNumberAM_1.Text = CStr(lngTotalPagesAM2)
                    End If
                    If Val(_txtPageNumberAM_1.Text) > lngTotalPagesAM2 Then
                        Me._txtPageNumberAM_1.Text = CStr(lngTotalPagesAM2)
                        Me._lblTotalPagesAM_1.Text = I18N(278, "Page No ") & _txtPageNumberAM_1.Text & " of " & lngTotalPagesAM2
                        lngStartNumAM2 = (CDbl(_txtPageNumberAM_1.Text) * 500.0#) - 500
                        lngEndNumAM2 = lngStartNumAM2 + 500
                    Else
                        Me._lblTotalPagesAM_1.Text = I18N(278, "Page No ") & _txtPageNumberAM_1.Text & " of " & lngTotalPagesAM2
                        lngStartNumAM2 = (CDbl(_txtPageNumberAM_1.Text) * 500.0#) - 500
                        lngEndNumAM2 = lngStartNumAM2 + 500
                    End If
                End If
            End If

            ' The page box and Go button are useful only when there is more than one page.
            totalPagesPanel1 = lngTotalPagesAM2
            If totalPagesPanel1 > 1 Then
                Me._txtPageNumberAM_1.Enabled = True
                Me._cmdGoAM_1.Enabled = True
            Else
                Me._txtPageNumberAM_1.Enabled = False
                Me._cmdGoAM_1.Enabled = False
            End If

            If objSubscriberObj Is Nothing Then
                Exit Sub
            End If
            ' Passes the 0-based row window, for example 1000 to 1499 for page 3, together with
            ' the query before the rows are fetched.
            ReturnRowNumQuery(gsql1, lngStartNumAM2, lngEndNumAM2 - 1)
            rs = objSubscriberObj.GetMDLJobNames(gsql1)

            If rs.RecordCount > 0 Then
                ' The clone is what the grid is bound to below. rs itself is walked to fill
                ' mtpanel1, so the two are read independently.
                m_rsAllGroup1 = rs.Clone(LockTypeEnum.adLockUnspecified)
                m_rsAllGroup1.PageSize = 500
                ' The second PageSize assignment overrides the first, so the clone treats all
                ' fetched rows as one page.
                m_rsAllGroup1.PageSize = rs.RecordCount
                If Not m_rsAllGroup1.EOF Then
                    m_rsAllGroup1.MoveFirst()
                    ' If the group page loader reports 0, the method leaves through EventExitSub
                    ' without filling mtpanel1 or the grid.
                    If LoadCurrentGroupPage1(mRecGroupList1, g_nPGrpPageNo1) = 0 Then
                        GoTo EventExitSub
                    End If
                Else
                    GoTo EventExitSub
                End If
            End If

			' Each ADO Field object is taken once and follows the recordset's current row. Reading
			' .Value after MoveNext therefore gives the new row's data without looking the field
			' up again.
			tempreceivergrp = rs.Fields("receiver_group")
			tempaccno = rs.Fields("account_number")
			templname = rs.Fields("last_name")
			tempfname = rs.Fields("first_name")
			tempzip = rs.Fields("zip")
			tempbusi = rs.Fields("Business")
			temppt = rs.Fields("panel_type_rev_id")
			temppanelphone = rs.Fields("panel_phone")
			tempuserfld1 = rs.Fields("user_field1")
			tempuserfld2 = rs.Fields("user_field2")
			tempdateentered = rs.Fields("date_entered")
			tempdatemodify = rs.Fields("date_modify")
			tempdl1 = rs.Fields("Last_Download")
			templd1 = rs.Fields("Last_Upload")
			tempinc = rs.Fields("Account_ID")
			temppanelid = rs.Fields("Panel_ID")
			' status and groupname exist in the result only when the all-accounts columns were
			' selected. Reading them otherwise would fail, so the loop repeats this check.
			If chkAllAcc.CheckState Then
				tempsubstatus = rs.Fields("status")
				temppaneltype = rs.Fields("groupname")
			End If

			' Makes sure mtpanel1 has slots 0 through 500 while keeping existing contents, since
			' the loop below writes up to 500 entries.
			If mtpanel_count1 = 0 Then
				ReDim Preserve mtpanel1(500)
			ElseIf UBound(mtpanel1) < 500 Then
				ReDim Preserve mtpanel1(500)
			End If

			mtpanel_count1 = 0
			Dim tempcnt As Integer
			tempcnt = 0
			' tempcnt starts at the window start, so a row is copied only while it is among the
			' first 500 rows read from the start of rs.
			tempcnt = lngStartNumAM2
			Do While Not rs.EOF
				If tempcnt >= lngStartNumAM2 And tempcnt < lngEndNumAM2 Then
					If ((mtpanel_count1 And 31) = 0) Then
					End If
					' Rows are copied only when Products.panelNameUsed returns a non-empty name
					' for their panel type revision. The slot counter advances for every row
					' either way, so slot numbers follow row positions in the page.
					If Products.panelNameUsed(CType(rs.Fields("panel_type_rev_id").Value, Integer)) <> "" Then
						' Appending "" turns a DBNull value into an empty string before the
						' conversion to a character array.
						mtpanel1(mtpanel_count1).receiver_group = CType(tempreceivergrp.Value & "", Char())
						mtpanel1(mtpanel_count1).account_number = CType(tempaccno.Value & "", Char())
						mtpanel1(mtpanel_count1).last_name = CType(templname.Value & "", Char())
						mtpanel1(mtpanel_count1).first_name = CType(tempfname.Value & "", Char())
						mtpanel1(mtpanel_count1).zip = CType(tempzip.Value & "", Char())
						mtpanel1(mtpanel_count1).Business = CType(tempbusi.Value & "", Char())
						mtpanel1(mtpanel_count1).panel_type_rev_id = CInt(rs.Fields("panel_type_rev_id").Value & "")
						mtpanel1(mtpanel_count1).panel_phone = CType(temppanelphone.Value & "", Char())
						mtpanel1(mtpanel_count1).user_field1 = CType(tempuserfld1.Value & "", Char())
						mtpanel1(mtpanel_count1).user_field2 = CType(tempuserfld2.Value & "", Char())
						mtpanel1(mtpanel_count1).Account_ID = CInt(tempinc.Value & "")
						mtpanel1(mtpanel_count1).Panel_ID = CInt(temppanelid.Value & "")
						' Null dates are stored as Nothing rather than converted, because CDate
						' would raise an error on DBNull.
						If Not IsDBNull(tempdateentered.Value) Then
							mtpanel1(mtpanel_count1).Create_Date1 = CDate(tempdateentered.Value)
						Else
							mtpanel1(mtpanel_count1).Create_Date1 = Nothing
						End If
						If Not IsDBNull(tempdatemodify.Value) Then
							mtpanel1(mtpanel_count1).Modify_Date1 = CDate(tempdatemodify.Value)
						Else
							mtpanel1(mtpanel_count1).Modify_Date1 = Nothing
						End If
						If Not IsDBNull(tempdl1.Value) Then
							mtpanel1(mtpanel_count1).Last_Download1 = CDate(tempdl1.Value)
						Else
							mtpanel1(mtpanel_count1).Last_Download1 = Nothing
						End If
						If Not IsDBNull(templd1.Value) Then
							mtpanel1(mtpanel_count1).Last_Upload1 = CDate(templd1.Value)
						Else
							mtpanel1(mtpanel_count1).Last_Upload1 = Nothing
						End If

						If chkAllAcc.CheckState Then
							If IsDBNull(tempsubstatus.Value) Then
								mtpanel1(mtpanel_count1).status = Nothing
							Else
                                mtpanel1(mtpanel_count1).status = CShort(tempsubstatus.Value & "")
                            End If
                            If Not IsDBNull(temppaneltype.Value) Then
                                mtpanel1(mtpanel_count1).groupname = CType(temppaneltype.Value & "", Char())
                            Else
                                mtpanel1(mtpanel_count1).groupname = CType("", Char())
                            End If
                        End If
					End If
					mtpanel_count1 = mtpanel_count1 + 1
					' The copy stops after 500 rows, matching both the page size and the array
					' size set above.
					If mtpanel_count1 = 500 Then
						Exit Do
					End If
				End If
				tempcnt += 1
				rs.MoveNext()
			Loop


			' The grid is bound to a dataset made from the cloned recordset after rewinding it. An
			' empty clone leaves through EventExitSub instead.
			If Not m_rsAllGroup1 Is Nothing Then
				If Not m_rsAllGroup1.EOF Then
					m_rsAllGroup1.MoveFirst()
                    mdataSet_new = ConvertRecordsetToDataset(m_rsAllGroup1)
                    SetUpGridFortg_Panel(mdataSet_new, "tg_panel_1")
                Else
                    GoTo EventExitSub
                End If
				Me.tg_panel_1.Refresh()
			End If
			' The Field references are released before rs is closed and set to Nothing.
			templname = Nothing
			tempfname = Nothing
			tempzip = Nothing
			tempbusi = Nothing
			temppanelphone = Nothing
			tempuserfld1 = Nothing
			tempuserfld2 = Nothing
			tempdateentered = Nothing
			tempdatemodify = Nothing
			tempdl1 = Nothing
			templd1 = Nothing
			tempreceivergrp = Nothing
			tempaccno = Nothing
			temppaneltype = Nothing
			temppt = Nothing
			tempinc = Nothing
			temppanelid = Nothing
			tempsubstatus = Nothing
			temppaneltype = Nothing

			rs.Close()
			rs = Nothing
			Me.tg_panel_1.Refresh()
		End If
		Dim intfound As Short
		Dim structupload As Object

        ' Navigation requests get a second pass through testAM2Last once the page has been loaded.
        If intGoNextLastAM2 = 4 Or intGoNextLastAM2 = 3 Or intGoNextLastAM2 = 2 Or intGoNextLastAM2 = 1 Then
			testAM2Last()
		End If


		' When gODBC is neither 0 nor 1, the data block above was skipped entirely, and only the
		' page label is written here.
		If gODBC = 0 Or gODBC = 1 Then
		Else
			Me._lblTotalPagesAM_1.Text = I18N(278, "Page No ") & _txtPageNumberAM_1.Text & I18N(113, " of ") & lngTotalPagesAM2
		End If
		If Not (intGoNextLastAM2 = 4 Or intGoNextLastAM2 = 3 Or intGoNextLastAM2 = 2 Or intGoNextLastAM2 = 1) Then
			' On a fresh search with 500 records or fewer, everything fits on one page, so all
			' four navigation buttons are off.
			If Records_CountAM2 <= 500 Then
				Me._cmdNextAM_1.Enabled = False
				Me._cmdLastAM_1.Enabled = False
				Me._cmdFirstAM_1.Enabled = False
				Me._cmdPreviousAM_1.Enabled = False
			ElseIf Records_CountAM2 > 500 And CShort(Me._txtPageNumberAM_1.Text) <> lngTotalPagesAM2 Then
				Me._cmdFirstAM_1.Enabled = False
				Me._cmdPreviousAM_1.Enabled = False
				Me._cmdNextAM_1.Enabled = True
				Me._cmdLastAM_1.Enabled = True
			End If
		End If
        ' Sort refresh is offered only when the last count found records.
        If Records_CountAM2 > 0 Then
            Me.cmdSortRefresh2.Enabled = True
        Else
            Me.cmdSortRefresh2.Enabled = False
        End If

        Me._cmdsearch_0.Enabled = True
        Me._cmdsearch_1.Enabled = True
        If totalPagesPanel1 > 1 Then
            Me._cmdGoAM_1.Enabled = True
        Else
            Me._cmdGoAM_1.Enabled = False
        End If

        ' Assign is enabled when either the grid shows rows or mtpanel1 holds at least one entry.
        If (Me.tg_panel_1.Rows.Count > 0) Or mtpanel_count1 > 0 Then
            Me._Cmdassign_0.Enabled = True
        Else
            Me._Cmdassign_0.Enabled = False
        End If

        ' The buttons follow the page position. On page 1 of several, only Next and Last are on;
        ' on a middle page, all four are on; on page 1 of 1, none are on; on the last of several
        ' pages, only First and Previous are on. This runs after the earlier button settings and
        ' overrides them.
        If (CDbl(Me._txtPageNumberAM_1.Text) < cdbl(lngTotalPagesAM2)) And CDbl(Me._txtPageNumberAM_1.Text) = 1 Then
            Me._cmdFirstAM_1.Enabled = False
            Me._cmdPreviousAM_1.Enabled = False
            Me._cmdNextAM_1.Enabled = True
            Me._cmdLastAM_1.Enabled = True
        ElseIf (CDbl(Me._txtPageNumberAM_1.Text) < cdbl(lngTotalPagesAM2)) Then
            Me._cmdFirstAM_1.Enabled = True
            Me._cmdPreviousAM_1.Enabled = True
            Me._cmdNextAM_1.Enabled = True
            Me._cmdLastAM_1.Enabled = True
        ElseIf (CDbl(Me._txtPageNumberAM_1.Text) = (cdbl(lngTotalPagesAM2))) And CDbl(Me._txtPageNumberAM_1.Text) = 1 And cdbl(lngTotalPagesAM2) = 1 Then
            Me._cmdFirstAM_1.Enabled = False
            Me._cmdPreviousAM_1.Enabled = False
            Me._cmdNextAM_1.Enabled = False
            Me._cmdLastAM_1.Enabled = False
        ElseIf (CDbl(Me._txtPageNumberAM_1.Text) = (cdbl(lngTotalPagesAM2))) And CDbl(Me._txtPageNumberAM_1.Text) <> 1 And (cdbl(lngTotalPagesAM2) <> 1) Then
            Me._cmdFirstAM_1.Enabled = True
            Me._cmdPreviousAM_1.Enabled = True
            Me._cmdNextAM_1.Enabled = False
            Me._cmdLastAM_1.Enabled = False
        End If

        If Not (objSubscriberObj Is Nothing) Then
            objSubscriberObj = Nothing
        End If

' The normal path and the error path both end here, so an open recordset is closed exactly once
' before the subscriber object is released.
EventExitSub:
		If Not rs Is Nothing Then
			' Close is called only when the State bits include adStateOpen; calling Close on a
			' recordset that is not open would raise an error.
			If (rs.State And ObjectStateEnum.adStateOpen) <> 0 Then rs.Close()
			rs = Nothing
		End If
		If tempcount1 <> 0 Then
		End If
        If Not (objSubscriberObj Is Nothing) Then
            objSubscriberObj = Nothing
        End If

        Exit Sub
' Error 2004 with gODBC 0 adds a note about the database file to the message; other errors show
' only the number and text.
L2:
		Select Case Err.Number
			Case 2004
				If gODBC = 0 Then
					MsgBox((CStr(Err.Number) & Chr(13) & ErrorToString() & Chr(13) & "Your database file " & If(structupload Is Nothing, "", structupload.Name) & Chr(13) & "is probably corrupt" & Chr(13) & "You need to run DBREPAIR.EXE"), MsgBoxStyle.Information, "Displaypanelgrid1")
				Else
					MsgBox(CStr(Err.Number) & Chr(13) & ErrorToString(), MsgBoxStyle.Information, "Displaypanelgrid1")
				End If
			Case Else
				MsgBox(CStr(Err.Number) & Chr(13) & ErrorToString(), MsgBoxStyle.Information, "Displaypanelgrid1")
		End Select

		' Resuming at EventExitSub lets the cleanup run after an error instead of ending the
		' method with the error still pending.
		Resume EventExitSub
	End Sub
End Class
