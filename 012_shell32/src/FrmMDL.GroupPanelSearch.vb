Option Strict Off
Option Explicit On

Partial Friend Class FrmMDL
	Inherits System.Windows.Forms.Form
#Region "search1"
	''''''
	'''''' PROCEDURE:       search (public)
	'''''' DESCRIPTION:     Listview search function.
	''''''
	Public Sub search1(ByRef gsql1 As String)

		' Appends filters and an ORDER BY to the caller's gsql1, which is passed ByRef. Sort
		' option 10 replaces it with a whole new query and also sets the shared count and removal
		' queries.
		On Error GoTo HandleError
		'
		Dim iSortStatus As Short
		Dim anothersql1 As Object
		Dim sPanel As String
		Dim sName As String
		Dim sAcc As String
		Dim iPanelTypeRevId As Integer
		Dim sKin() As Integer
		Dim iSelection As Short
		Dim iLoop As Short
		Dim iDashPos As Short
		Dim ePanels As PTServerDNET.clsProducts
		Dim sPanelRev As String
		Dim start1 As Object
		Dim end1 As Object
		Dim prset As ADODB.Recordset
		Dim avarRows(,) As Object
		Dim iNoCheck As Short
		Dim scharcode As New Microsoft.VisualBasic.Compatibility.VB6.FixedLengthString(1)
		Dim strtargetstart As String

		iSortStatus = checkallrev1.CheckState

		' Doubling single quotes keeps the typed text inside the SQL string literal.
		sName = Replace(Me.txtbegin2.Text, "'", "''") 'txtFind

		'get what has been entered in the frame
		sAcc = Replace(Me.txtrcvr2.Text, "'", "''") 'txtSearch
		If Microsoft.VisualBasic.Len(sAcc) > 0 Then
			' sAcc is used as a LIKE pattern with no wildcard added, so it matches exactly unless
			' the user types one.
			gsql1 = gsql1 & " AND (Subscriber.receiver_group like '" & sAcc & "') "
		End If
		'find out what we are searching on (an empty search bar will give us all)
		If Microsoft.VisualBasic.Len(sName) > 0 Then
			' iNoCheck = -1 is True. Field filters below are only added when search text was
			' typed, so empty text lists everything.
			iNoCheck = -1
		End If

		''''''''''''''start filter'''
		iPanelTypeRevId = Me.combopanel.panel_type_rev_id
		If iPanelTypeRevId > 0 Then

			' CheckState becomes 0 when unchecked, 1 when checked and 2 when indeterminate. Any
			' nonzero value expands the filter to every revision of the panel type.
			If iSortStatus Then
				' Get all panel versions for this filter
				iDashPos = InStr(Me.combopanel.Panel_rev_text, "-")
				' Revisions are only expanded when the revision text contains a dash. Without one,
				' sPanelRev stays empty and the single id is used.
				If iDashPos <> 0 Then
					sPanel = Microsoft.VisualBasic.Left(Me.combopanel.Panel_rev_text, iDashPos)
					prset = New ADODB.Recordset
					ePanels = New PTServerDNET.clsProducts
					prset = ePanels.PanelTypeAllRevs(iPanelTypeRevId)
					If Not prset Is Nothing Then
						' GetRows returns a 2-D array with fields in the first dimension and rows
						' in the second. Rows 12, 15 and 17 build "12,15,17,".
						avarRows = prset.GetRows(-1, ADODB.BookmarkEnum.adBookmarkFirst, "panel_type_rev_id")
						iSelection = UBound(avarRows, 2)
						ReDim sKin(iSelection + 1)
						For iLoop = 0 To iSelection
							sPanelRev = sPanelRev & CStr(avarRows(0, iLoop)) & ","
						Next iLoop
						prset = Nothing
					End If
					' Drops the trailing comma, so "12,15,17," becomes "12,15,17" for the IN list.
					If Microsoft.VisualBasic.Right(sPanelRev, 1) = "," Then sPanelRev = Microsoft.VisualBasic.Left(sPanelRev, Microsoft.VisualBasic.Len(sPanelRev) - 1)
				End If
			End If


			' A comma means the expansion found more than one revision, so IN is used. Otherwise
			' only the selected id is matched, and this also covers an expansion that returned a
			' single row.
			If InStr(sPanelRev, ",") Then
				gsql1 = gsql1 & " AND (Panel.Panel_type_Rev_id IN (" & sPanelRev & "))"
			Else
				gsql1 = gsql1 & " AND (Panel.Panel_type_Rev_id = " & iPanelTypeRevId & ")"
			End If
		End If
		If gODBC Then
			scharcode.Value = "%"
		Else
			scharcode.Value = "*"
		End If

		' From here on the wildcard is always %, whatever gODBC holds.
		scharcode.Value = "%"  ' Setting it static replacing '*'


		' An index outside 0 to 10 adds neither a filter nor an ORDER BY.
		Select Case cmbsort1.SelectedIndex
			Case 0
				If iNoCheck Then
					' Typed text is a prefix: "123" becomes LIKE '123%'. Leading spaces in the
					' stored account number are ignored.
					gsql1 = gsql1 & " AND (Ltrim(Subscriber.account_number) LIKE '" & sName & scharcode.Value & "')"
				End If
				' Every sort orders by Subscriber_status first.
				gsql1 = gsql1 & " ORDER BY Subscriber_status, Subscriber.receiver_group, Subscriber.account_number"
			Case 1
				If iNoCheck Then
					gsql1 = gsql1 & " AND (Subscriber.last_name LIKE '" & sName & scharcode.Value & "')"
				End If
				gsql1 = gsql1 & " ORDER BY Subscriber_status, Subscriber.last_name"
			Case 2
				If iNoCheck Then
					gsql1 = gsql1 & " AND (Subscriber.first_name LIKE '" & sName & scharcode.Value & "')"
				End If
				gsql1 = gsql1 & " ORDER BY Subscriber_status, Subscriber.first_name"
			Case 3
				If iNoCheck Then
					gsql1 = gsql1 & " AND (Subscriber.zip LIKE '" & sName & scharcode.Value & "')"
				End If
				gsql1 = gsql1 & " ORDER BY Subscriber_status, Subscriber.zip"
			Case 4
				If iNoCheck Then
					gsql1 = gsql1 & " AND (Subscriber.business LIKE '" & sName & scharcode.Value & "')"
				End If
				gsql1 = gsql1 & " ORDER BY Subscriber_status, Subscriber.business"
			Case 5
				If iNoCheck Then
					gsql1 = gsql1 & " AND (panel_phone LIKE '" & sName & scharcode.Value & "')"
				End If
				gsql1 = gsql1 & " ORDER BY Subscriber_status, panel_phone"
			Case 6
				If iNoCheck Then
					gsql1 = gsql1 & " AND (Subscriber.user_field1 LIKE '" & sName & scharcode.Value & "')"
				End If
				gsql1 = gsql1 & " ORDER BY Subscriber_status, subscriber.user_field1"
			Case 7
				If iNoCheck Then
					gsql1 = gsql1 & " AND (Subscriber.user_field2 LIKE '" & sName & scharcode.Value & "')"
				End If
				gsql1 = gsql1 & " ORDER BY Subscriber_status, Subscriber.user_field2"
			Case 8
				'UPGRADE_WARNING: Use of Null/IsNull() detected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
				If Not IsDate(_CSDate1_0.Value) Or Not IsDate(_CSDate1_1.Value) Then
					' no valid dates, only the sort order applies
				ElseIf Not (IsDBNull(_CSDate1_0.Value) And IsDBNull(_CSDate1_1.Value)) Then
					'Start date check
					'If there are no time values on the start date then make start date 0:00:00
					'instead of what ever it was.
					gsql1 = gsql1 & " AND (Subscriber.date_entered BETWEEN "

					txtstart1 = CStr(_CSDate1_0.Value)
					txtend1 = CStr(_CSDate1_1.Value)


					If Microsoft.VisualBasic.Trim(txtstart1) <> "" Then
						If IsDate(txtstart1) Then
							start1 = CDate(txtstart1)

							If CDate(start1).Hour = 0 And CDate(start1).Minute = 0 And CDate(start1).Second = 0 Then
								'goes to enddate check
							Else
								start1 = CDate(start1).Date
								start1 = DateAdd(DateInterval.Minute, CDbl(0), CDate(start1))
								start1 = DateAdd(DateInterval.Second, CDbl(0), CDate(start1))
							End If
						End If
					End If

					'End Date Check.
					'If there are no time values on the end date then make end date 23:59:59 (thay way you can get all the trans for the day you selected
					'instead of what ever it was.
					If Microsoft.VisualBasic.Trim(txtend1) <> "" Then
						If IsDate(txtend1) Then
							end1 = CDate(txtend1)
							' An end date at midnight is moved to the last second of that day. For
							' example, 5 March 00:00:00 becomes 5 March 23:59:59, so BETWEEN
							' includes the whole day.
							If CDate(end1).Hour = 0 And CDate(end1).Minute = 0 And CDate(end1).Second = 0 Then
								end1 = DateAdd(DateInterval.Hour, 23, CDate(end1))
								end1 = DateAdd(DateInterval.Minute, 59, CDate(end1))
								end1 = DateAdd(DateInterval.Second, 59, CDate(end1))
							End If
						End If
					End If

					'UPGRADE_WARNING: Use of Null/IsNull() detected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
					If ((Not IsDBNull(start1) Or Not IsDBNull(end1)) And start1 > end1) Then
						' When start is after end, the pickers are reset to now minus 2 days and
						' now plus 1 day, and the query uses those values.
						MsgBox(Internationalization.I18N(211, "Invalid date range!  Setting Date Range to defaults."), MsgBoxStyle.Exclamation, DOWNLOAD_CAPTION)
						_CSDate1_0.Value = System.DateTime.Now.AddDays(-2)
						_CSDate1_1.Value = System.DateTime.Now.AddDays(1)
						start1 = _CSDate1_0.Value
						end1 = _CSDate1_1.Value
					End If

					' ODBC gets a date literal. Jet gets the date as a Double, which is days since
					' 30 December 1899 with the time as a fraction.
					If gODBC Then
						gsql1 = gsql1 & ODBC_DateToSQL(start1)
						gsql1 = gsql1 & " AND " & ODBC_DateToSQL(end1) & " ) "
					Else
						gsql1 = gsql1 & JET_DateToSQL(CDbl(start1))
						gsql1 = gsql1 & " AND " & JET_DateToSQL(CDbl(end1)) & " ) "
					End If
				End If
				gsql1 = gsql1 & " ORDER BY Subscriber_status, subscriber.date_entered"

			Case 9
				'UPGRADE_WARNING: Use of Null/IsNull() detected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
				If Not IsDate(_CSDate1_0.Value) Or Not IsDate(_CSDate1_1.Value) Then
					' no valid dates, only the sort order applies
				ElseIf Not (IsDBNull(_CSDate1_0.Value) And IsDBNull(_CSDate1_1.Value)) Then

					gsql1 = gsql1 & " AND (Subscriber.date_modify BETWEEN "


					txtstart1 = CStr(_CSDate1_0.Value)
					txtend1 = CStr(_CSDate1_1.Value)


					If Microsoft.VisualBasic.Trim(txtstart1) <> "" Then
						If IsDate(txtstart1) Then
							start1 = CDate(txtstart1)

							If CDate(start1).Hour = 0 And CDate(start1).Minute = 0 And CDate(start1).Second = 0 Then
								'goes to enddate check
							Else
								start1 = CDate(start1).Date
								start1 = DateAdd(DateInterval.Minute, CDbl(0), CDate(start1))
								start1 = DateAdd(DateInterval.Second, CDbl(0), CDate(start1))
							End If
						End If
					End If

					'End Date Check.
					'If there are no time values on the end date then make end date 23:59:59 (thay way you can get all the trans for the day you selected
					'instead of what ever it was.
					If Microsoft.VisualBasic.Trim(txtend1) <> "" Then
						If IsDate(txtend1) Then
							end1 = CDate(txtend1)
							If CDate(end1).Hour = 0 And CDate(end1).Minute = 0 And CDate(end1).Second = 0 Then
								end1 = DateAdd(DateInterval.Hour, 23, CDate(end1))
								end1 = DateAdd(DateInterval.Minute, 59, CDate(end1))
								end1 = DateAdd(DateInterval.Second, 59, CDate(end1))
							End If
						End If
					End If

					'UPGRADE_WARNING: Use of Null/IsNull() detected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
					If ((Not IsDBNull(start1) Or Not IsDBNull(end1)) And start1 > end1) Then
						MsgBox(Internationalization.I18N(211, "Invalid date range!  Setting Date Range to defaults."), MsgBoxStyle.Exclamation, DOWNLOAD_CAPTION)
						_CSDate1_0.Value = System.DateTime.Now.AddDays(-2)
						_CSDate1_1.Value = System.DateTime.Now.AddDays(1)
						start1 = _CSDate1_0.Value
						end1 = _CSDate1_1.Value
						' For date_modify, a reversed range resets the pickers and returns at
						' once. No date filter or ORDER BY is added.
						gsql1 = Microsoft.VisualBasic.Left(gsql1, Microsoft.VisualBasic.Len(gsql1) - Microsoft.VisualBasic.Len(" AND (Subscriber.date_modify BETWEEN "))
						Exit Sub
					End If
					If gODBC Then
						gsql1 = gsql1 & ODBC_DateToSQL(start1)
						gsql1 = gsql1 & " AND " & ODBC_DateToSQL(end1) & " ) "
					Else
						gsql1 = gsql1 & JET_DateToSQL(CDbl(start1))
						gsql1 = gsql1 & " AND " & JET_DateToSQL(CDbl(end1)) & " ) "
					End If
				End If
				gsql1 = gsql1 & " ORDER BY Subscriber_status, subscriber.date_modify"
			Case 10

				'UPGRADE_WARNING: Use of Null/IsNull() detected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
				If Not IsDate(_CSDate1_0.Value) Or Not IsDate(_CSDate1_1.Value) Then
					' no valid dates, only the sort order applies
				ElseIf Not (IsDBNull(_CSDate1_0.Value) And IsDBNull(_CSDate1_1.Value)) Then

					'Start date check
					'If there are no time values on the start date then make start date 0:00:00
					'instead of what ever it was.

					txtstart1 = CStr(_CSDate1_0.Value)
					txtend1 = CStr(_CSDate1_1.Value)


					If Microsoft.VisualBasic.Trim(txtstart1) <> "" Then
						If IsDate(txtstart1) Then
							start1 = CDate(txtstart1)

							If CDate(start1).Hour = 0 And CDate(start1).Minute = 0 And CDate(start1).Second = 0 Then
								'goes to enddate check
							Else
								start1 = CDate(start1).Date
								start1 = DateAdd(DateInterval.Minute, CDbl(0), CDate(start1))
								start1 = DateAdd(DateInterval.Second, CDbl(0), CDate(start1))
							End If
						End If
					End If

					'End Date Check.
					'If there are no time values on the end date then make end date 23:59:59 (thay way you can get all the trans for the day you selected
					'instead of what ever it was.
					If Microsoft.VisualBasic.Trim(txtend1) <> "" Then
						If IsDate(txtend1) Then
							end1 = CDate(txtend1)
							If CDate(end1).Hour = 0 And CDate(end1).Minute = 0 And CDate(end1).Second = 0 Then
								end1 = DateAdd(DateInterval.Hour, 23, CDate(end1))
								end1 = DateAdd(DateInterval.Minute, 59, CDate(end1))
								end1 = DateAdd(DateInterval.Second, 59, CDate(end1))
							End If
						End If
					End If

					'UPGRADE_WARNING: Use of Null/IsNull() detected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
					If ((Not IsDBNull(start1) Or Not IsDBNull(end1)) And start1 > end1) Then
						MsgBox(Internationalization.I18N(211, "Invalid date range!  Setting Date Range to defaults."), MsgBoxStyle.Exclamation, DOWNLOAD_CAPTION)
						_CSDate1_0.Value = System.DateTime.Now.AddDays(-2)
						_CSDate1_1.Value = System.DateTime.Now.AddDays(1)
						start1 = _CSDate1_0.Value
						end1 = _CSDate1_1.Value
					End If
					If gODBC Then
						strtargetstart = ODBC_DateToSQL(start1) & " AND " & ODBC_DateToSQL(end1)
					Else
						' Only the Jet form carries the closing ") ". The ODBC form follows
						' "ve.date_order BETWEEN", where no parenthesis is open.
						strtargetstart = JET_DateToSQL(CDbl(start1)) & " AND " & JET_DateToSQL(CDbl(end1)) & " ) "
					End If

					If gODBC Then
						' This replaces gsql1 entirely, so the receiver group filter appended
						' above is dropped. Status 1, group id and panel revision are rebuilt here
						' inside the derived table "ve".
						gsql1 = " select * from (select Subscriber.account_number, Subscriber.last_name, Subscriber.first_name, Subscriber.zip, Subscriber.Business,"
						gsql1 = gsql1 & " Subscriber.user_field1, Subscriber.user_field2, Subscriber.Account_id, Subscriber.panel_ID , Panel.panel_type_rev_id ,"
						gsql1 = gsql1 & " Subscriber.receiver_group, Panel.Last_Upload, Panel.Last_Download,"
						gsql1 = gsql1 & " panel.panel_phone, Panel.Last_Upload as Date_Time,"
						gsql1 = gsql1 & " subscriber.date_entered, subscriber.date_modify, date_order ="
						' date_order is the later of Last_Upload and Last_Download, with nulls
						' counted as 0. When both are equal it is Last_Upload. When both are null
						' it is NULL, so BETWEEN leaves that row out.
						gsql1 = gsql1 & " case WHEN ISNULL(Last_Upload, 0) > ISNULL(Last_Download, 0) THEN Last_Upload WHEN ISNULL(Last_Upload, 0) < ISNULL(Last_Download, 0) THEN Last_Download ELSE Last_Upload"
						gsql1 = gsql1 & " END from (panel INNER JOIN Subscriber ON panel.Panel_ID = Subscriber.panel_ID)  "
						' CShort raises an overflow for group ids above 32767, which sends control
						' to HandleError.
						gsql1 = gsql1 & " WHERE (Subscriber.Subscriber_status=1) AND (Subscriber.group_id= " & CShort(intgroupid) & ")"
						If iPanelTypeRevId > 0 Then
							If InStr(sPanelRev, ",") Then
								gsql1 = gsql1 & " AND (Panel.Panel_type_Rev_id IN (" & sPanelRev & "))"
							Else
								gsql1 = gsql1 & " AND (Panel.Panel_type_Rev_id = " & iPanelTypeRevId & ")"
							End If
						End If
						gsql1 = gsql1 & " ) as ve where ve.date_order BETWEEN " & strtargetstart




						' The count query repeats the inner select and filters of gsql1, so the
						' count matches the list. Change both together.
						sqlcountGlobal = " select count(*) as abc from (select Subscriber.account_number, Subscriber.last_name, Subscriber.first_name, Subscriber.zip, Subscriber.Business,"
						sqlcountGlobal = sqlcountGlobal & " Subscriber.user_field1, Subscriber.user_field2, Subscriber.Account_id, Subscriber.panel_ID , Panel.panel_type_rev_id ,"
						sqlcountGlobal = sqlcountGlobal & " Subscriber.receiver_group, Panel.Last_Upload, Panel.Last_Download,"
						sqlcountGlobal = sqlcountGlobal & " panel.panel_phone, Panel.Last_Upload as Date_Time,"
						sqlcountGlobal = sqlcountGlobal & " subscriber.date_entered, subscriber.date_modify, date_order ="
						sqlcountGlobal = sqlcountGlobal & " case WHEN ISNULL(Last_Upload, 0) > ISNULL(Last_Download, 0) THEN Last_Upload WHEN ISNULL(Last_Upload, 0) < ISNULL(Last_Download, 0) THEN Last_Download ELSE Last_Upload"
						sqlcountGlobal = sqlcountGlobal & " END from (panel INNER JOIN Subscriber ON panel.Panel_ID = Subscriber.panel_ID)  "
						sqlcountGlobal = sqlcountGlobal & " WHERE (Subscriber.Subscriber_status=1) AND (Subscriber.group_id= " & CShort(intgroupid) & ")"
						If iPanelTypeRevId > 0 Then
							If InStr(sPanelRev, ",") Then
								sqlcountGlobal = sqlcountGlobal & " AND (Panel.Panel_type_Rev_id IN (" & sPanelRev & "))"
							Else
								sqlcountGlobal = sqlcountGlobal & " AND (Panel.Panel_type_Rev_id = " & iPanelTypeRevId & ")"
							End If
						End If

						sqlcountGlobal = sqlcountGlobal & " ) as ve  where ve.date_order BETWEEN " & strtargetstart

						sqlremoveGlobal = "select Subscriber.panel_ID, Panel.panel_type_rev_id"


						sqlremoveGlobal = sqlremoveGlobal & " FROM (panel INNER JOIN Subscriber ON panel.Panel_ID = Subscriber.panel_ID)  WHERE ((Subscriber.Subscriber_status=1) AND (Subscriber.group_id=" & CShort(intgroupid) & "))"
						If iPanelTypeRevId > 0 Then
							If InStr(sPanelRev, ",") Then
								sqlremoveGlobal = sqlremoveGlobal & " AND (Panel.Panel_type_Rev_id IN (" & sPanelRev & "))"
							Else
								sqlremoveGlobal = sqlremoveGlobal & " AND (Panel.Panel_type_Rev_id = " & iPanelTypeRevId & ")"
							End If
						End If

						sqlremoveGlobal = sqlremoveGlobal & " and ((Panel.Last_Download BETWEEN  " & strtargetstart & ") OR (Panel.Last_Upload BETWEEN " & strtargetstart & "))"
						sqlremoveupdateGlobal = " WHERE ((Subscriber.Subscriber_status=1) AND (Subscriber.group_id=" & CShort(intgroupid) & ")) "
						If iPanelTypeRevId > 0 Then
							If InStr(sPanelRev, ",") Then
								sqlremoveupdateGlobal = sqlremoveupdateGlobal & " AND (Panel.Panel_type_Rev_id IN (" & sPanelRev & "))"
							Else
								sqlremoveupdateGlobal = sqlremoveupdateGlobal & " AND (Panel.Panel_type_Rev_id = " & iPanelTypeRevId & ")"
							End If
						End If

						sqlremoveupdateGlobal = sqlremoveupdateGlobal & " and ((Panel.Last_Download BETWEEN  " & strtargetstart & ") OR (Panel.Last_Upload BETWEEN " & strtargetstart & "))"


						strtempsql = strtargetstart
						intcheckLCDuppergrid = -1
					Else
						gsql1 = gsql1 & " AND ((Panel.Last_Download BETWEEN " & strtargetstart & " or (Panel.Last_Upload BETWEEN " & strtargetstart & ")"
					End If
				End If

				If gODBC Then
					gsql1 = gsql1 & " ORDER BY ve.Date_Order"
				Else
					' Jet has no CASE, so nested IIf picks the later of the two dates and falls
					' back to the non-null one when the other is null.
					gsql1 = gsql1 & " ORDER BY IIf(IsNull([panel].[last_upload]),[panel].[last_download],IIf(IsNull([panel].[last_download]),[panel].[last_upload],IIf([panel].[last_download]>[panel].[last_upload],[panel].[last_download],IIf([panel].[last_upload]>[panel].[last_download],[panel].[last_upload],[panel].[last_download]))))"
				End If

		End Select

ExitSearch:
		Exit Sub
' Any error shows its number and text and then leaves through ExitSearch. gsql1 keeps whatever had
' been appended before the error.
HandleError:
		Select Case Err.Number
			Case Else
				MsgBox(CStr(Err.Number) & Chr(13) & ErrorToString, MsgBoxStyle.Information, "search1")
		End Select
		Resume ExitSearch
	End Sub
#End Region
End Class
