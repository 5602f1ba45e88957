' Builds the filter and ordering tail of a subscriber and panel query from this form's controls,
' appending it to SQL text the caller passes in by reference. The search text, receiver group and
' panel type revision become AND terms. The sort combo picks both the column the text is matched
' against and the ORDER BY. For the last-contact sort on an ODBC connection it instead replaces
' the whole statement with a derived-table query, and also fills form-level count, assignment and
' update strings built from the same filters. Typed text has its single quotes doubled before it
' is spliced into the SQL.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility

Partial Friend Class FrmMDL
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Every term added here starts with AND, so the incoming gsql1 must already end in a WHERE
    ''' condition. Only the ORDER BY chosen by cmbsort2 ends it. Because gsql1 is ByRef, an error
    ''' part way through leaves the caller holding whatever was appended before the failure.
    ''' </summary>
    Public Sub search2(ByRef gsql1 As String)
        ' Any runtime error jumps to L4, which reports it and resumes at L3 to leave the method;
        ' nothing appended so far is undone.
        On Error GoTo L4
        Dim sReturn As String
        Dim iReturn As Short
        Dim i As Short
        ' tmpdate2 and tmpdate3 hold the start and end bounds of the date ranges built in cases 8
        ' to 10.
        Dim tmpdate2, tmpdate3 As Object
        Dim L_Query As String
        Dim arrpanelrevs() As Integer
        Dim idx As Short
        Dim strPanels As String
        Dim rsLclGlbl As ADODB.Recordset
        Dim lcllocVar(,) As Object
        Dim cmdcountLocal As Object
        ' Used as a Boolean: 0 means no search text was typed, and -1 (True in VB) means the LIKE
        ' term is added.
        Dim str_search As Short
        ' One-character fixed-length string that holds the wildcard appended after the search text
        ' in every LIKE term.
        Dim blank As New VB6.FixedLengthString(1)
        Dim itmp As Short
        Dim lngLoad_PanelTypeRevID As Integer
        Dim tmpstr As String
        Dim cPanelTypeRev As PTServerDNET.clsProducts
        Dim tmpDate As String


        ' Any non-zero CheckState (Checked or Indeterminate) widens the panel filter to every
        ' revision of the selected panel type.
        iReturn = checkallrev.CheckState
        ' Doubling quotes keeps typed text inside the SQL literal, so O'Brien becomes O''Brien.
        sReturn = Replace(txtbegin1.Text, "'", "''")
        L_Query = Replace(Me.txtrcvr1.Text, "'", "''")

        ' No wildcard is added to the receiver group, so it matches the whole value unless the
        ' user types % or _ themselves.
        If Len(L_Query) > 0 Then
            gsql1 = gsql1 & " AND (Subscriber.receiver_group like '" & L_Query & "') "
        End If

        ' The length is taken after quote doubling, so a lone quote still counts as search text.
        If Len(sReturn) > 0 Then
            str_search = -1
        End If

        ' A revision id of zero or less means no panel type filter is added at all.
        lngLoad_PanelTypeRevID = combopanel1.panel_type_rev_id
        If lngLoad_PanelTypeRevID > 0 Then
            If iReturn Then
                ' The sibling revisions are fetched only when the shown revision text contains a
                ' hyphen; otherwise strPanels stays empty and the single-id test below is used.
                itmp = InStr(combopanel1.Panel_rev_text, "-")
                If itmp Then
                    tmpstr = VB.Left(combopanel1.Panel_rev_text, itmp)
                    rsLclGlbl = New ADODB.Recordset
                    cPanelTypeRev = New PTServerDNET.clsProducts
                    rsLclGlbl = cPanelTypeRev.PanelTypeAllRevs(lngLoad_PanelTypeRevID)
                    ' A Nothing recordset leaves strPanels empty, which falls back to the selected
                    ' id alone.
                    If Not rsLclGlbl Is Nothing Then
                        ' GetRows with a field list returns a 2-D array indexed (field, row), so
                        ' column 0 holds each row's id and UBound on dimension 2 is the last row
                        ' index.
                        lcllocVar = rsLclGlbl.GetRows(, , "panel_type_rev_id")
                        idx = UBound(lcllocVar, 2)
                        ReDim arrpanelrevs(idx + 1)
                        For i = 0 To idx
                            ' Revisions 12, 13 and 14 give "12,13,14," here.
                            strPanels = strPanels & lcllocVar(0, i) & ","
                        Next i
                        rsLclGlbl = Nothing
                    End If
                    ' Strips the trailing comma, giving "12,13,14"; an empty string is left
                    ' unchanged.
                    If VB.Right(strPanels, 1) = "," Then
                        strPanels = VB.Left(strPanels, Len(strPanels) - 1)
                    End If
                End If
            End If
            ' A comma means at least two ids, so an IN list is used. With one fetched id, or none,
            ' the filter falls back to the selected revision id itself.
            If InStr(strPanels, ",") Then
                gsql1 = gsql1 & " AND (Panel.Panel_type_Rev_id IN (" & strPanels & "))"
            Else
                gsql1 = gsql1 & " AND (Panel.Panel_type_Rev_id = " & lngLoad_PanelTypeRevID & ")"
            End If

        End If
        If gODBC Then
            blank.Value = "%"
        Else
            blank.Value = "*"
        End If
        ' This assignment comes after the gODBC branch, so every LIKE below appends "%" on either
        ' connection. The search text then acts as a prefix: "Smi" becomes LIKE 'Smi%'.
        blank.Value = "%"
        ' Any index outside 0 to 11, such as -1 when nothing is selected, matches no case, so
        ' neither a search term nor an ORDER BY is added.
        idx = cmbsort2.SelectedIndex
        Select Case idx
            ' Cases 0 to 7 share one shape: an optional prefix LIKE on a single column, then
            ' ordering by Subscriber_status and that same column.
            Case 0
                If str_search Then
                    ' LTrim lets stored account numbers with leading spaces still match the typed
                    ' prefix.
                    gsql1 = gsql1 & " AND (Ltrim(Subscriber.account_number) LIKE '" & sReturn & blank.Value & "')"
                End If
                gsql1 = gsql1 & " ORDER BY Subscriber_status, Subscriber.receiver_group, Subscriber.account_number"
            Case 1
                If str_search Then
                    gsql1 = gsql1 & " AND (Subscriber.last_name LIKE '" & sReturn & blank.Value & "')"
                End If
                gsql1 = gsql1 & " ORDER BY Subscriber_status, Subscriber.last_name"
            Case 2
                If str_search Then
                    gsql1 = gsql1 & " AND (Subscriber.first_name LIKE '" & sReturn & blank.Value & "')"
                End If
                gsql1 = gsql1 & " ORDER BY Subscriber_status, Subscriber.first_name"
            Case 3
                If str_search Then
                    gsql1 = gsql1 & " AND (Subscriber.zip LIKE '" & sReturn & blank.Value & "')"
                End If
                gsql1 = gsql1 & " ORDER BY Subscriber_status, Subscriber.zip"
            Case 4
                If str_search Then
                    gsql1 = gsql1 & " AND (Subscriber.business LIKE '" & sReturn & blank.Value & "')"
                End If
                gsql1 = gsql1 & " ORDER BY Subscriber_status, Subscriber.business"
            Case 5
                If str_search Then
                    gsql1 = gsql1 & " AND (panel_phone LIKE '" & sReturn & blank.Value & "')"
                End If
                gsql1 = gsql1 & " ORDER BY Subscriber_status, panel_phone"
            Case 6
                If str_search Then
                    gsql1 = gsql1 & " AND (Subscriber.user_field1 LIKE '" & sReturn & blank.Value & "')"
                End If
                gsql1 = gsql1 & " ORDER BY Subscriber_status, subscriber.user_field1"
            Case 7
                If str_search Then
                    gsql1 = gsql1 & " AND (Subscriber.user_field2 LIKE '" & sReturn & blank.Value & "')"
                End If
                gsql1 = gsql1 & " ORDER BY Subscriber_status, subscriber.user_field2"
            Case 8
                ' Both pickers must hold a date for any range to be added; otherwise only the
                ' ORDER BY at the end of this case is appended.
                If Not IsDate(_CSDate2_0.Value) Or Not IsDate(_CSDate2_1.Value) Then 'this should detect "invalid date"
                Else
                    If Not (IsDBNull(_CSDate2_0.Value) And IsDBNull(_CSDate2_1.Value)) Then
                        ' The BETWEEN group is opened before the bounds are worked out; its
                        ' closing parenthesis is appended together with the end bound further
                        ' down.
                        gsql1 = gsql1 & " AND (Subscriber.date_entered BETWEEN "
                        ' txtstart2 and txtend2 are not declared in this method, so these
                        ' assignments change form-level state.
                        txtstart2 = _CSDate2_0.Value
                        txtend2 = _CSDate2_1.Value
                        ' Trim turns the picker value into text; a blank start leaves tmpdate2
                        ' unset.
                        If Trim(txtstart2) <> "" Then
                            If IsDate(txtstart2) Then
                                tmpdate2 = CDate(txtstart2)
                                If Math.Abs(Year(VB.Now) - Year(tmpdate2)) > 50 Then
                                End If
                                ' A start bound with a time of day is cut back to midnight by
                                ' .Date, so 14:30:00 becomes 00:00:00 on the same day. The two
                                ' DateAdd calls add zero and change nothing. A start already at
                                ' midnight is kept as is.
                                If Hour(tmpdate2) = 0 And Minute(tmpdate2) = 0 And Second(tmpdate2) = 0 Then
                                Else
                                    tmpdate2 = CDate(tmpdate2).Date
                                    tmpdate2 = DateAdd(Microsoft.VisualBasic.DateInterval.Minute, 0, CDate(tmpdate2))
                                    tmpdate2 = DateAdd(Microsoft.VisualBasic.DateInterval.Second, 0, CDate(tmpdate2))
                                End If
                            End If
                        End If
                        If Trim(txtend2) <> "" Then
                            If IsDate(txtend2) Then
                                tmpdate3 = CDate(txtend2)
                                If Math.Abs(Year(VB.Now) - Year(tmpdate3)) > 50 Then
                                End If
                                ' An end bound at exactly midnight is read as a whole day and
                                ' pushed to its last second. 00:00:00 becomes 23:00:00, then
                                ' 23:59:00, then 23:59:59, so BETWEEN includes the entire day. An
                                ' end with a time is kept as entered.
                                If Hour(tmpdate3) = 0 And Minute(tmpdate3) = 0 And Second(tmpdate3) = 0 Then
                                    tmpdate3 = DateAdd(Microsoft.VisualBasic.DateInterval.Hour, 23, CDate(tmpdate3))
                                    tmpdate3 = DateAdd(Microsoft.VisualBasic.DateInterval.Minute, 59, CDate(tmpdate3))
                                    tmpdate3 = DateAdd(Microsoft.VisualBasic.DateInterval.Second, 59, CDate(tmpdate3))
                                Else
                                End If
                            End If
                        End If
                        ' When the start falls after the end, the user is warned and both pickers
                        ' are reset to two days before and one day after now. Those values, with
                        ' the current time of day, become the bounds directly, without the
                        ' midnight handling above.
                        If (Not IsDBNull(tmpdate2) Or Not IsDBNull(tmpdate3)) And tmpdate2 > tmpdate3 Then
                            MsgBox(I18N(211, "Invalid date range!  Setting Date Range to defaults."), MsgBoxStyle.Exclamation, DOWNLOAD_CAPTION)
                            _CSDate2_0.Value = VB.Now.AddDays(-2)
                            _CSDate2_1.Value = VB.Now.AddDays(1)
                            tmpdate2 = _CSDate2_0.Value
                            tmpdate3 = _CSDate2_1.Value
                        End If
                        ' The bounds are formatted for the active connection; the Jet path
                        ' converts each date with CDbl first. The trailing " ) " closes the
                        ' BETWEEN group opened above.
                        If gODBC Then
                            gsql1 = gsql1 & UTILITY.ODBC_DateToSQL(tmpdate2)
                            gsql1 = gsql1 & " AND " & UTILITY.ODBC_DateToSQL(tmpdate3) & " ) "
                        Else
                            gsql1 = gsql1 & UTILITY.JET_DateToSQL(CDbl(tmpdate2))
                            gsql1 = gsql1 & " AND " & UTILITY.JET_DateToSQL(CDbl(tmpdate3)) & " ) "
                        End If
                    End If
                End If
                ' The ORDER BY is added whether or not a date range was applied.
                gsql1 = gsql1 & " ORDER BY Subscriber_status, subscriber.date_entered"
            Case 9
                ' Follows the same steps as case 8, but filters and sorts on date_modify instead
                ' of date_entered.
                If Not IsDate(_CSDate2_0.Value) Or Not IsDate(_CSDate2_1.Value) Then 'this should detect "invalid date"
                Else
                    If Not (IsDBNull(_CSDate2_0.Value) And IsDBNull(_CSDate2_1.Value)) Then
                        gsql1 = gsql1 & " AND (Subscriber.date_modify BETWEEN "
                        txtstart2 = _CSDate2_0.Value
                        txtend2 = _CSDate2_1.Value
                        If Trim(txtstart2) <> "" Then
                            If IsDate(txtstart2) Then
                                tmpdate2 = CDate(txtstart2)
                                If Math.Abs(Year(VB.Now) - Year(tmpdate2)) > 50 Then
                                End If
                                If Hour(tmpdate2) = 0 And Minute(tmpdate2) = 0 And Second(tmpdate2) = 0 Then
                                Else
                                    tmpdate2 = CDate(tmpdate2).Date
                                    tmpdate2 = DateAdd(Microsoft.VisualBasic.DateInterval.Minute, 0, CDate(tmpdate2))
                                    tmpdate2 = DateAdd(Microsoft.VisualBasic.DateInterval.Second, 0, CDate(tmpdate2))
                                End If
                            End If
                        End If
                        If Trim(txtend2) <> "" Then
                            If IsDate(txtend2) Then
                                tmpdate3 = CDate(txtend2)
                                If Math.Abs(Year(VB.Now) - Year(tmpdate3)) > 50 Then
                                End If
                                If Hour(tmpdate3) = 0 And Minute(tmpdate3) = 0 And Second(tmpdate3) = 0 Then
                                    tmpdate3 = DateAdd(Microsoft.VisualBasic.DateInterval.Hour, 23, CDate(tmpdate3))
                                    tmpdate3 = DateAdd(Microsoft.VisualBasic.DateInterval.Minute, 59, CDate(tmpdate3))
                                    tmpdate3 = DateAdd(Microsoft.VisualBasic.DateInterval.Second, 59, CDate(tmpdate3))
                                Else
                                End If
                            End If
                        End If
                        If (Not IsDBNull(tmpdate2) Or Not IsDBNull(tmpdate3)) And tmpdate2 > tmpdate3 Then
                            MsgBox(I18N(211, "Invalid date range!  Setting Date Range to defaults."), MsgBoxStyle.Exclamation, DOWNLOAD_CAPTION)
                            _CSDate2_0.Value = VB.Now.AddDays(-2)
                            _CSDate2_1.Value = VB.Now.AddDays(1)
                            tmpdate2 = _CSDate2_0.Value
                            tmpdate3 = _CSDate2_1.Value
                        End If
                        If gODBC Then
                            gsql1 = gsql1 & UTILITY.ODBC_DateToSQL(tmpdate2)
                            gsql1 = gsql1 & " AND " & UTILITY.ODBC_DateToSQL(tmpdate3) & " ) "
                        Else
                            gsql1 = gsql1 & UTILITY.JET_DateToSQL(CDbl(tmpdate2))
                            gsql1 = gsql1 & " AND " & UTILITY.JET_DateToSQL(CDbl(tmpdate3)) & " ) "
                        End If
                    End If
                End If
                gsql1 = gsql1 & " ORDER BY Subscriber_status, subscriber.date_modify"
            Case 10
                ' Filters on the later of each panel's last upload and download times. The bounds
                ' are built once into tmpDate and reused by several queries below.
                If Not IsDate(_CSDate2_0.Value) Or Not IsDate(_CSDate2_1.Value) Then 'this should detect "invalid date"
                Else
                    If Not (IsDBNull(_CSDate2_0.Value) And IsDBNull(_CSDate2_1.Value)) Then
                        txtstart2 = _CSDate2_0.Value
                        txtend2 = _CSDate2_1.Value
                        If Trim(txtstart2) <> "" Then
                            If IsDate(txtstart2) Then
                                tmpdate2 = CDate(txtstart2)
                                If Math.Abs(Year(VB.Now) - Year(tmpdate2)) > 50 Then
                                End If
                                ' The start bound gets the same midnight handling as in case 8.
                                If Hour(tmpdate2) = 0 And Minute(tmpdate2) = 0 And Second(tmpdate2) = 0 Then
                                Else
                                    tmpdate2 = CDate(tmpdate2).Date
                                    tmpdate2 = DateAdd(Microsoft.VisualBasic.DateInterval.Minute, 0, CDate(tmpdate2))
                                    tmpdate2 = DateAdd(Microsoft.VisualBasic.DateInterval.Second, 0, CDate(tmpdate2))
                                End If
                            End If
                        End If
                        If Trim(txtend2) <> "" Then
                            If IsDate(txtend2) Then
                                tmpdate3 = CDate(txtend2)
                                If Math.Abs(Year(VB.Now) - Year(tmpdate3)) > 50 Then
                                End If
                                ' The end bound gets the same end-of-day handling as in case 8.
                                If Hour(tmpdate3) = 0 And Minute(tmpdate3) = 0 And Second(tmpdate3) = 0 Then
                                    tmpdate3 = DateAdd(Microsoft.VisualBasic.DateInterval.Hour, 23, CDate(tmpdate3))
                                    tmpdate3 = DateAdd(Microsoft.VisualBasic.DateInterval.Minute, 59, CDate(tmpdate3))
                                    tmpdate3 = DateAdd(Microsoft.VisualBasic.DateInterval.Second, 59, CDate(tmpdate3))
                                Else
                                End If
                            End If
                        End If
                        If (Not IsDBNull(tmpdate2) Or Not IsDBNull(tmpdate3)) And tmpdate2 > tmpdate3 Then
                            MsgBox(I18N(211, "Invalid date range!  Setting Date Range to defaults."), MsgBoxStyle.Exclamation, DOWNLOAD_CAPTION)
                            _CSDate2_0.Value = VB.Now.AddDays(-2)
                            _CSDate2_1.Value = VB.Now.AddDays(1)
                            tmpdate2 = _CSDate2_0.Value
                            tmpdate3 = _CSDate2_1.Value
                        End If
                        ' The ODBC form is a bare "start AND end" for use after BETWEEN in the
                        ' derived-table queries. The Jet form also carries " ) ", which closes the
                        ' first parenthesised test built at the Jet append below.
                        If (gODBC) Then
                            tmpDate = UTILITY.ODBC_DateToSQL(tmpdate2) & " AND " & UTILITY.ODBC_DateToSQL(tmpdate3)
                        Else
                            tmpDate = UTILITY.JET_DateToSQL(CDbl(tmpdate2)) & " AND " & UTILITY.JET_DateToSQL(CDbl(tmpdate3)) & " ) "

                        End If



                        ' On ODBC, gsql1 is replaced rather than appended to. The incoming text is
                        ' lost along with the receiver-group term added above; only the panel
                        ' filter is re-added. The new text starts with "  * from" and has no
                        ' SELECT keyword of its own.
                        If gODBC Then

                            ' When the box is checked or indeterminate, the query includes
                            ' subscribers in any group other than intgroupid, or in none, and
                            ' left-joins GroupName for its name and status. The unchecked branch
                            ' takes only subscribers with no group.
                            If Not chkAllAcc.CheckState = System.Windows.Forms.CheckState.Unchecked Then
                                gsql1 = "  * from (select Subscriber.account_number ,Subscriber.last_name ,Subscriber.first_name ,Subscriber.zip ,Subscriber.Business ,Subscriber.user_field1 ,Subscriber.user_field2 ,"
                                gsql1 = gsql1 & "Subscriber.Account_id,Subscriber.panel_ID ,Panel.panel_type_rev_id ,Subscriber.receiver_group, "
                                gsql1 = gsql1 & "groupname.status,groupname.groupname , Panel.Last_Upload,Panel.Last_Download,panel.panel_phone,Panel.Last_Upload as Date_Time,subscriber.date_entered,subscriber.date_modify,date_order ="
                                ' date_order is the later of Last_Upload and Last_Download,
                                ' with a null counting as 0; Last_Upload when both are equal.
                                ' When both are null it is NULL and the row fails the BETWEEN
                                ' in the outer query.
                                gsql1 = gsql1 & " case WHEN ISNULL(Last_Upload, 0) > ISNULL(Last_Download, 0) THEN Last_Upload WHEN ISNULL(Last_Upload, 0) < ISNULL(Last_Download, 0) THEN Last_Download ELSE Last_Upload"
                                gsql1 = gsql1 & " END from (panel INNER JOIN Subscriber ON panel.Panel_ID = Subscriber.panel_ID)  "
                                gsql1 = gsql1 & " left JOIN GroupName ON Subscriber.group_id = GroupName.group_id WHERE"
                                ' "not group_id = x" evaluates to NULL, not true, when group_id is
                                ' NULL, so the explicit IS NULL test is what lets ungrouped
                                ' subscribers through.
                                gsql1 = gsql1 & " ((Subscriber.Subscriber_status=1) AND (not Subscriber.group_id = " & intgroupid & " OR "
                                gsql1 = gsql1 & " Subscriber.group_id is NULL OR Subscriber.group_id = 0))"
                                ' The panel filter is added again here because the text appended
                                ' earlier was discarded when gsql1 was replaced.
                                If lngLoad_PanelTypeRevID > 0 Then
                                    If InStr(strPanels, ",") Then
                                        gsql1 = gsql1 & " AND (Panel.Panel_type_Rev_id IN (" & strPanels & "))"
                                    Else
                                        gsql1 = gsql1 & " AND (Panel.Panel_type_Rev_id = " & lngLoad_PanelTypeRevID & ")"
                                    End If

                                End If

                                ' Wrapping the select as derived table ve lets the outer WHERE
                                ' test the computed date_order, which its own SELECT's WHERE
                                ' cannot reference by alias.
                                gsql1 = gsql1 & " ) as ve where ve.date_order BETWEEN " & tmpDate

                                ' The count query wraps the same inner select in count(*) as abc,
                                ' so its result equals the number of rows gsql1 returns.
                                sqlcountGlobal = "select count(*) as abc from (SELECT Subscriber.account_number ,Subscriber.last_name ,Subscriber.first_name ,Subscriber.zip ,Subscriber.Business ,Subscriber.user_field1 ,Subscriber.user_field2 ,"
                                sqlcountGlobal = sqlcountGlobal & "Subscriber.Account_id,Subscriber.panel_ID ,Panel.panel_type_rev_id ,Subscriber.receiver_group, "
                                sqlcountGlobal = sqlcountGlobal & "groupname.status,groupname.groupname , Panel.Last_Upload,Panel.Last_Download,panel.panel_phone,Panel.Last_Upload as Date_Time,subscriber.date_entered,subscriber.date_modify,date_order ="
                                sqlcountGlobal = sqlcountGlobal & " case WHEN ISNULL(Last_Upload, 0) > ISNULL(Last_Download, 0) THEN Last_Upload WHEN ISNULL(Last_Upload, 0) < ISNULL(Last_Download, 0) THEN Last_Download ELSE Last_Upload"
                                sqlcountGlobal = sqlcountGlobal & " END from (panel INNER JOIN Subscriber ON panel.Panel_ID = Subscriber.panel_ID)  "
                                sqlcountGlobal = sqlcountGlobal & " left JOIN GroupName ON Subscriber.group_id = GroupName.group_id WHERE"
                                sqlcountGlobal = sqlcountGlobal & " ((Subscriber.Subscriber_status=1) AND (not Subscriber.group_id = " & intgroupid & " OR "
                                sqlcountGlobal = sqlcountGlobal & " Subscriber.group_id is NULL OR Subscriber.group_id = 0))"
                                If lngLoad_PanelTypeRevID > 0 Then
                                    If InStr(strPanels, ",") Then
                                        sqlcountGlobal = sqlcountGlobal & " AND (Panel.Panel_type_Rev_id IN (" & strPanels & "))"
                                    Else
                                        sqlcountGlobal = sqlcountGlobal & " AND (Panel.Panel_type_Rev_id = " & lngLoad_PanelTypeRevID & ")"
                                    End If

                                End If
                                ' sqlCountAssignGlobal holds the count query without its closing
                                ' part, and sqlCountAssignGlobalLastPart holds that part; joined,
                                ' they equal sqlcountGlobal.
                                sqlCountAssignGlobal = sqlcountGlobal
                                sqlCountAssignGlobalLastPart = " ) as ve where ve.date_order BETWEEN " & tmpDate
                                sqlcountGlobal = sqlcountGlobal & " ) as ve where ve.date_order BETWEEN " & tmpDate


                                ' Selects panel and revision ids under the same subscriber and
                                ' panel filters, but tests the two dates directly. A row passes
                                ' when either Last_Download or Last_Upload is in range. For
                                ' example, an upload inside the range with a later download past
                                ' its end is excluded by ve's date_order but included here.
                                sqlAssignGlobal = " select Subscriber.panel_ID,Panel.panel_type_rev_id FROM (panel INNER JOIN Subscriber ON "
                                sqlAssignGlobal = sqlAssignGlobal & " panel.Panel_ID = Subscriber.panel_ID)  left JOIN GroupName ON Subscriber.group_id = "
                                sqlAssignGlobal = sqlAssignGlobal & " GroupName.group_id WHERE ((Subscriber.Subscriber_status=1) AND (not Subscriber.group_id = " & intgroupid & " OR "
                                sqlAssignGlobal = sqlAssignGlobal & " Subscriber.group_id is NULL OR Subscriber.group_id = 0) ) "
                                If lngLoad_PanelTypeRevID > 0 Then
                                    If InStr(strPanels, ",") Then
                                        sqlAssignGlobal = sqlAssignGlobal & " AND (Panel.Panel_type_Rev_id IN (" & strPanels & "))"
                                    Else
                                        sqlAssignGlobal = sqlAssignGlobal & " AND (Panel.Panel_type_Rev_id = " & lngLoad_PanelTypeRevID & ")"
                                    End If

                                End If
                                sqlAssignGlobal = sqlAssignGlobal & " AND ((Panel.Last_Download BETWEEN " & tmpDate & ")  OR (Panel.Last_Upload BETWEEN " & tmpDate & "))  "

                                ' This branch appends to whatever sqlAssignupdateGlobal already
                                ' holds, starting at " WHERE"; the unchecked branch assigns it
                                ' afresh.
                                sqlAssignupdateGlobal = sqlAssignupdateGlobal & " WHERE ((Subscriber.Subscriber_status=1) AND (not Subscriber.group_id = " & intgroupid & " OR "
                                sqlAssignupdateGlobal = sqlAssignupdateGlobal & " Subscriber.group_id is NULL OR Subscriber.group_id = 0) ) "
                                If lngLoad_PanelTypeRevID > 0 Then
                                    If InStr(strPanels, ",") Then
                                        sqlAssignupdateGlobal = sqlAssignupdateGlobal & " AND (Panel.Panel_type_Rev_id IN (" & strPanels & "))"
                                    Else
                                        sqlAssignupdateGlobal = sqlAssignupdateGlobal & " AND (Panel.Panel_type_Rev_id = " & lngLoad_PanelTypeRevID & ")"
                                    End If

                                End If
                                sqlAssignupdateGlobal = sqlAssignupdateGlobal & " AND ((Panel.Last_Download BETWEEN " & tmpDate & ")  OR (Panel.Last_Upload BETWEEN " & tmpDate & "))  "
                            Else
                                ' The unchecked branch has no GroupName join, so the groupname and
                                ' status columns are absent, and only subscribers with group_id 0
                                ' or NULL qualify.
                                gsql1 = "  * from (select Subscriber.account_number, Subscriber.last_name, Subscriber.first_name, Subscriber.zip, Subscriber.Business,"
                                gsql1 = gsql1 & " Subscriber.user_field1, Subscriber.user_field2, Subscriber.Account_id, Subscriber.panel_ID , Panel.panel_type_rev_id ,"
                                gsql1 = gsql1 & " Subscriber.receiver_group, Panel.Last_Upload, Panel.Last_Download,"
                                gsql1 = gsql1 & " panel.panel_phone, Panel.Last_Upload as Date_Time,"
                                gsql1 = gsql1 & " subscriber.date_entered, subscriber.date_modify, date_order ="
                                gsql1 = gsql1 & " case WHEN ISNULL(Last_Upload, 0) > ISNULL(Last_Download, 0) THEN Last_Upload WHEN ISNULL(Last_Upload, 0) < ISNULL(Last_Download, 0) THEN Last_Download ELSE Last_Upload"
                                gsql1 = gsql1 & " END from (panel INNER JOIN Subscriber ON panel.Panel_ID = Subscriber.panel_ID)  "
                                gsql1 = gsql1 & " WHERE (Subscriber.Subscriber_status=1) AND (Subscriber.group_id = 0 OR Subscriber.group_id is NULL) "
                                If lngLoad_PanelTypeRevID > 0 Then
                                    If InStr(strPanels, ",") Then
                                        gsql1 = gsql1 & " AND (Panel.Panel_type_Rev_id IN (" & strPanels & "))"
                                    Else
                                        gsql1 = gsql1 & " AND (Panel.Panel_type_Rev_id = " & lngLoad_PanelTypeRevID & ")"
                                    End If

                                End If
                                gsql1 = gsql1 & " ) as ve where ve.date_order BETWEEN " & tmpDate

                                ' Same count wrapper as the checked branch, over this branch's
                                ' inner select.
                                sqlcountGlobal = " select count(*) as abc from (select Subscriber.account_number, Subscriber.last_name, Subscriber.first_name, Subscriber.zip, Subscriber.Business,"
                                sqlcountGlobal = sqlcountGlobal & " Subscriber.user_field1, Subscriber.user_field2, Subscriber.Account_id, Subscriber.panel_ID , Panel.panel_type_rev_id ,"
                                sqlcountGlobal = sqlcountGlobal & " Subscriber.receiver_group, Panel.Last_Upload, Panel.Last_Download,"
                                sqlcountGlobal = sqlcountGlobal & " panel.panel_phone, Panel.Last_Upload as Date_Time,"
                                sqlcountGlobal = sqlcountGlobal & " subscriber.date_entered, subscriber.date_modify, date_order ="
                                sqlcountGlobal = sqlcountGlobal & " case WHEN ISNULL(Last_Upload, 0) > ISNULL(Last_Download, 0) THEN Last_Upload WHEN ISNULL(Last_Upload, 0) < ISNULL(Last_Download, 0) THEN Last_Download ELSE Last_Upload"
                                sqlcountGlobal = sqlcountGlobal & " END from (panel INNER JOIN Subscriber ON panel.Panel_ID = Subscriber.panel_ID)  "
                                sqlcountGlobal = sqlcountGlobal & " WHERE (Subscriber.Subscriber_status=1) AND (Subscriber.group_id = 0 OR Subscriber.group_id is NULL)"
                                If lngLoad_PanelTypeRevID > 0 Then
                                    If InStr(strPanels, ",") Then
                                        sqlcountGlobal = sqlcountGlobal & " AND (Panel.Panel_type_Rev_id IN (" & strPanels & "))"
                                    Else
                                        sqlcountGlobal = sqlcountGlobal & " AND (Panel.Panel_type_Rev_id = " & lngLoad_PanelTypeRevID & ")"
                                    End If

                                End If
                                sqlCountAssignGlobal = sqlcountGlobal
                                sqlCountAssignGlobalLastPart = " ) as ve where ve.date_order BETWEEN " & tmpDate

                                sqlcountGlobal = sqlcountGlobal & " ) as ve where ve.date_order BETWEEN " & tmpDate

                                ' Same direct either-date test as in the checked branch, limited
                                ' to ungrouped subscribers.
                                sqlAssignGlobal = "select Subscriber.panel_ID,Panel.panel_type_rev_id FROM (panel INNER JOIN Subscriber ON panel.Panel_ID = Subscriber.panel_ID)  WHERE ((Subscriber.Subscriber_status=1) AND (Subscriber.group_id = 0 OR Subscriber.group_id is NULL)) "


                                If lngLoad_PanelTypeRevID > 0 Then
                                    If InStr(strPanels, ",") Then
                                        sqlAssignGlobal = sqlAssignGlobal & " AND (Panel.Panel_type_Rev_id IN (" & strPanels & "))"
                                    Else
                                        sqlAssignGlobal = sqlAssignGlobal & " AND (Panel.Panel_type_Rev_id = " & lngLoad_PanelTypeRevID & ")"
                                    End If

                                End If
                                sqlAssignGlobal = sqlAssignGlobal & " AND ((Panel.Last_Download BETWEEN " & tmpDate & ")  OR (Panel.Last_Upload BETWEEN " & tmpDate & "))  "


                                ' Assigned rather than appended, so any earlier value of
                                ' sqlAssignupdateGlobal is replaced.
                                sqlAssignupdateGlobal = " WHERE ((Subscriber.Subscriber_status=1) AND (Subscriber.group_id = 0 OR Subscriber.group_id is NULL)) "


                                If lngLoad_PanelTypeRevID > 0 Then
                                    If InStr(strPanels, ",") Then
                                        sqlAssignupdateGlobal = sqlAssignupdateGlobal & " AND (Panel.Panel_type_Rev_id IN (" & strPanels & "))"
                                    Else
                                        sqlAssignupdateGlobal = sqlAssignupdateGlobal & " AND (Panel.Panel_type_Rev_id = " & lngLoad_PanelTypeRevID & ")"
                                    End If

                                End If
                                sqlAssignupdateGlobal = sqlAssignupdateGlobal & " AND ((Panel.Last_Download BETWEEN " & tmpDate & ")  OR (Panel.Last_Upload BETWEEN " & tmpDate & "))  "

                            End If


                            ' strtempsql keeps the bare BETWEEN bounds. intcheckLCDLowergrid is
                            ' set to -1 (True) only on this ODBC rebuild path.
                            strtempsql = tmpDate

                            intcheckLCDLowergrid = -1


                        Else
                            ' On Jet the incoming gsql1 is kept and extended. Because tmpDate ends
                            ' in " ) ", the result reads "AND ((LD BETWEEN a AND b ) or (LU
                            ' BETWEEN a AND b ) )", with balanced parentheses.
                            gsql1 = gsql1 & " AND ((Panel.Last_Download BETWEEN " & tmpDate & " or (Panel.Last_Upload BETWEEN " & tmpDate & ")"
                        End If
                    End If
                End If
                ' ve.Date_Order exists only when gsql1 was rebuilt, which is the ODBC path with
                ' non-empty bounds.
                If gODBC And Len(tmpDate) > 0 Then
                    gsql1 = gsql1 & " ORDER BY ve.Date_Order"
                ElseIf gODBC Then
                    ' gsql1 was not rebuilt, so there is no ve; the later-of-two value is
                    ' computed from the panel columns directly.
                    gsql1 = gsql1 & " ORDER BY case WHEN ISNULL(Panel.Last_Upload, 0) > ISNULL(Panel.Last_Download, 0) THEN Panel.Last_Upload WHEN ISNULL(Panel.Last_Upload, 0) < ISNULL(Panel.Last_Download, 0) THEN Panel.Last_Download END"
                Else
                    ' Jet SQL has no CASE, so nested IIf picks the non-null column when the other
                    ' is null, and otherwise the later of the two. An upload at 10:00 and a
                    ' download at 09:00 sort by 10:00; equal values use last_download.
                    gsql1 = gsql1 & " ORDER BY  IIf(IsNull([panel].[last_upload]),[panel].[last_download],IIf(IsNull([panel].[last_download]),[panel].[last_upload],IIf([panel].[last_download]>[panel].[last_upload],[panel].[last_download],IIf([panel].[last_upload]>[panel].[last_download],[panel].[last_upload],[panel].[last_download]))))"
                End If

            ' Prefix search on the group name. The term references groupname, so the incoming
            ' statement must include that table. Unlike the other cases, the ordering here does
            ' not start with Subscriber_status.
            Case 11
                If str_search Then
                    gsql1 = gsql1 & " AND (groupname.groupname LIKE '" & sReturn & blank.Value & "')"
                End If
                gsql1 = gsql1 & " ORDER BY groupname.groupname"


        End Select
' Normal exit, and also where the error handler resumes.
L3:         Exit Sub

' Shows the error number and its text under the title "search2"; Resume L3 clears the error and
' leaves the method.
L4:         MsgBox(Err.Number & vbCr & ErrorToString(), MsgBoxStyle.Information, "search2")
        Resume L3

    End Sub
End Class
