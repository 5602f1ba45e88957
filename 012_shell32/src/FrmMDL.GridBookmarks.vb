' Supplies cell text and row bookmarks for several grids on the form, and also holds a few
' database and grid-setup routines. Each data set follows the same path: a bookmark is a string
' holding a row index, an IndexFromBookmark function turns it back into an index checked against
' that data set's count, a GetRelativeBookmark function moves it by an offset, and a GetUserData
' function reads the matching array element and formats one column. The pairs are mtpanel with
' mtpanel_count, mtpanel1 with mtpanel_count1, mPTR_CountFinal with mintPTR_CountRead, and
' gSubscriberPanelcount1 for the MI functions. These arrays and counts are shared form state and
' must be filled before the grids ask for data. The other routines reset unattended batch state,
' read a partition setting with a fallback to a parent panel type, and rebuild the schedule grid's
' columns.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Imports ADODB
Imports DBPanelServerDNET
Partial Friend Class FrmMDL
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Resolves a bookmark plus offset against gSubscriberPanelcount1, giving -9999 when the result
    ''' falls outside 0 to count-1. A null bookmark with a negative offset counts back from the end,
    ''' and with offset 0 or more counts forward from before the first row. With a count of 10: null
    ''' and -1 gives 9, null and 1 gives 0, "3" and 2 gives 5, and "9" and 1 gives 10, so -9999.
    ''' </summary>
    Private Function IndexFromBookmarkMI(ByRef Bookmark As Object, ByRef offset As Integer) As Integer

        Dim tempIndex As Integer
        If IsDbNull(Bookmark) Then
            If offset < 0 Then
                tempIndex = gSubscriberPanelcount1 + offset
            Else
                tempIndex = -1 + offset
            End If
        Else
            tempIndex = Val(Bookmark) + offset
        End If
        If (tempIndex >= 0) And (tempIndex < gSubscriberPanelcount1) Then
            IndexFromBookmarkMI = tempIndex
        Else
            IndexFromBookmarkMI = -9999
        End If

    End Function
    ''' <summary>
    ''' Returns DBNull when the shifted position leaves the range, so callers can tell they have
    ''' moved past either end; otherwise it returns a fresh bookmark string for the new index.
    ''' </summary>
    Private Function GetRelativeBookmarkMI(ByRef Bookmark As Object, ByRef offset As Integer) As Object

        Dim tempIndex As Integer
        tempIndex = IndexFromBookmarkMI(Bookmark, offset)
        If tempIndex < 0 Or tempIndex >= gSubscriberPanelcount1 Then
            GetRelativeBookmarkMI = System.DBNull.Value
        Else
            GetRelativeBookmarkMI = MakeBookmarkMI(tempIndex)
        End If

    End Function
    ''' <summary>
    ''' Str puts a leading space before non-negative numbers, so index 5 becomes " 5"; Val in the
    ''' IndexFromBookmark functions reads that back as 5.
    ''' </summary>
    Private Function MakeBookmarkMI(ByRef Index As Integer) As Object

        MakeBookmarkMI = Str(Index)

    End Function
    Private Function MakeBookmarkstatus(ByRef Index As Integer) As Object

        MakeBookmarkstatus = Str(Index)

    End Function
    ''' <summary>
    ''' Builds the display text for one cell of grid 1 from the mtpanel1 array. Nothing is returned
    ''' unless Index is 1. Columns outside 0 to 12 leave the result as Nothing.
    ''' </summary>
    Private Function GetUserDataGrid1(ByRef Index As Short, ByRef Bookmark As Object, ByRef Col As Object) As Object

        On Error GoTo ErrorRoutine
        Dim GetUserDataRet As Object
        Dim intIdx As Short
        Dim Row As Object
        If Index = 1 Then

            Dim tempLoop As Integer

            ' The bookmark is resolved with offset 0 against mtpanel_count1, so an out-of-range
            ' bookmark yields -9999 and the array access below raises an error that goes to
            ' ErrorRoutine.
            tempLoop = IndexFromBookmarkGrid1(Index, Bookmark, 0)

            On Error GoTo ErrorRoutine
            intIdx = tempLoop

            Select Case Col

                Case 0 'account number + "-" + group id + " - " + receiver id

                    ' The fixed-length character fields are turned into strings, so column 0 shows
                    ' the receiver group, a dash and the account number.
                    Row = New String(mtpanel1(intIdx).receiver_group) & " - " & New String(mtpanel1(intIdx).account_number)
                Case 1 'last name
                    Row = New String(mtpanel1(intIdx).last_name)
                Case 2 'first name
                    Row = New String(mtpanel1(intIdx).first_name)
                Case 3 'zip
                    Row = New String(mtpanel1(intIdx).zip)
                Case 4 'business
                    Row = New String(mtpanel1(intIdx).Business)
                Case 5 'model
                    ' A positive panel_type_rev_id is looked up in panelNameUsed, and an empty
                    ' name falls back to "PTR_ID " plus the id, for example "PTR_ID 42". Zero or
                    ' negative means no panel is assigned.
                    If mtpanel1(intIdx).panel_type_rev_id > 0 Then
180:
                        Row = panelNameUsed((mtpanel1(intIdx).panel_type_rev_id))
181:
                        If Row = "" Then
                            Row = "PTR_ID " & mtpanel1(intIdx).panel_type_rev_id
                        End If
                    Else
                        Row = "No Panel"
                    End If
                Case 6 'telephone
                    Row = New String(mtpanel1(intIdx).panel_phone)
                Case 7 'external1
                    Row = New String(mtpanel1(intIdx).user_field1)
                Case 8 'external2
                    Row = New String(mtpanel1(intIdx).user_field2)
                Case 9 'date created
                    ' Dates are kept as negative numbers and are negated before being formatted
                    ' with "ddddd", the short-date pattern. A stored 0 means no date and shows as
                    ' empty.
                    If mtpanel1(intIdx).Create_Date <> 0 Then
                        Row = VB6.Format(mtpanel1(intIdx).Create_Date * -1, "ddddd")
                    Else
                        Row = ""
                    End If
                Case 10 'date modified
                    If mtpanel1(intIdx).Modify_Date <> 0 Then
                        Row = VB6.Format(mtpanel1(intIdx).Modify_Date * -1, "ddddd")
                    Else
                        Row = ""
                    End If
                Case 11 'last upload/download
                    ' When both transfer dates are set, the one with the larger absolute value
                    ' wins. For example, a download of -40000 and an upload of -39000 show the
                    ' download date. If only one is set, that one is shown; if neither is set, the
                    ' cell is empty.
                    If mtpanel1(intIdx).Last_Download <> 0 And mtpanel1(intIdx).Last_Upload <> 0 Then
                        If Math.Abs(mtpanel1(intIdx).Last_Download) > Math.Abs(mtpanel1(intIdx).Last_Upload) Then
                            Row = VB6.Format(mtpanel1(intIdx).Last_Download * -1, "ddddd")
                        Else
                            Row = VB6.Format(mtpanel1(intIdx).Last_Upload * -1, "ddddd")
                        End If
                    Else
                        If mtpanel1(intIdx).Last_Download <> 0 Then
                            Row = VB6.Format(mtpanel1(intIdx).Last_Download * -1, "ddddd")
                        Else
                            If mtpanel1(intIdx).Last_Upload <> 0 Then
                                Row = VB6.Format(mtpanel1(intIdx).Last_Upload * -1, "ddddd")
                            Else
                                Row = ""
                            End If
                        End If
                    End If
                Case 12 'group name
                    ' The group name is filled only when Status is 1; for any other status the
                    ' cell stays empty.
                    If mtpanel1(intIdx).Status = 1 Then
                        Row = mtpanel1(intIdx).groupname
                    End If
            End Select
            GetUserDataGrid1 = Row
        End If
TryExit:
        Exit Function
ErrorRoutine:
        Select Case Err.Number
            Case 9
                ' Subscript errors (error 9) raised at the labels 170, 171, 180 or 181 around the
                ' panelNameUsed lookup resume at the next statement. The model cell then falls
                ' through to the empty-name check instead of showing a message. Any other error
                ' shows a message box and leaves the function.
                If Erl() = 170 Or Erl() = 180 Or Erl() = 171 Or Erl() = 181 Then
                    Resume Next
                End If
                MsgBox(CStr(Err.Number) & vbCr & ErrorToString & vbCr & "Row = " & CStr(GetUserDataRet) & ",  Col = " & CStr(Col), MsgBoxStyle.Information, "GetUserDataGrid1")

            Case Else
                MsgBox(CStr(Err.Number) & vbCr & ErrorToString & vbCr & "Row = " & CStr(GetUserDataRet) & ",  Col = " & CStr(Col), MsgBoxStyle.Information, "GetUserDataGrid1")
        End Select
        Resume TryExit

    End Function
    ''' <summary>
    ''' Builds the display text for one cell of grid 0 from the mtpanel array, using the same column
    ''' layout as grid 1 but without the group-name column. It returns a value only when Index is 0
    ''' and tg_panel_0 has at least one row.
    ''' </summary>
    Private Function GetUserDataGrid(ByRef Index As Short, ByRef Bookmark As Object, ByRef Col As Object) As Object

        On Error GoTo ErrorRoutine
        Dim intIdx As Short
        Dim Row As Object
        Dim tempLoop As Integer
        If Index = 0 Then

            ' Resolves the bookmark against mtpanel_count. An out-of-range value gives -9999,
            ' which makes the array access fail and go to ErrorRoutine.
            tempLoop = IndexFromBookmarkGrid(Index, Bookmark, 0)

            On Error GoTo ErrorRoutine
            intIdx = tempLoop

            If tg_panel_0.Rows.Count > 0 Then 'make sure there is at least one event
                Select Case Col

                    Case 0 'account number + "-" + group id + " - " + receiver id

                        Row = New String(mtpanel(intIdx).receiver_group) & " - " & New String(mtpanel(intIdx).account_number)
                    Case 1 'last name
                        Row = New String(mtpanel(intIdx).last_name)
                    Case 2 'first name
                        Row = New String(mtpanel(intIdx).first_name)
                    Case 3 'zip
                        Row = New String(mtpanel(intIdx).zip)
                    Case 4 'business
                        Row = New String(mtpanel(intIdx).Business)
                    Case 5 'model
                        If mtpanel(intIdx).panel_type_rev_id > 0 Then
170:
                            Row = panelNameUsed(mtpanel(intIdx).panel_type_rev_id)
171:
                            If Row = "" Then
                                Row = "PTR_ID " & mtpanel(intIdx).panel_type_rev_id
                            End If
                        Else
                            Row = "No Panel"
                        End If
                    Case 6 'telephone
                        Row = New String(mtpanel(intIdx).panel_phone)
                    Case 7 'external1
                        Row = New String(mtpanel(intIdx).user_field1)
                    Case 8 'external2
                        Row = New String(mtpanel(intIdx).user_field2)
                    Case 9 'date created
                        If mtpanel(intIdx).Create_Date <> 0 Then
                            Row = VB6.Format(mtpanel(intIdx).Create_Date * -1, "ddddd")
                        Else
                            Row = ""
                        End If
                    Case 10 'date modified
                        If mtpanel(intIdx).Modify_Date <> 0 Then
                            Row = VB6.Format(mtpanel(intIdx).Modify_Date * -1, "ddddd")
                        Else
                            Row = ""
                        End If
                    Case 11 'last upload/download
                        If mtpanel(intIdx).Last_Download <> 0 And mtpanel(intIdx).Last_Upload <> 0 Then
                            If Math.Abs(mtpanel(intIdx).Last_Download) > Math.Abs(mtpanel(intIdx).Last_Upload) Then
                                Row = VB6.Format(mtpanel(intIdx).Last_Download * -1, "ddddd")
                            Else
                                Row = VB6.Format(mtpanel(intIdx).Last_Upload * -1, "ddddd")
                            End If
                        Else
                            If mtpanel(intIdx).Last_Download <> 0 Then
                                Row = VB6.Format(mtpanel(intIdx).Last_Download * -1, "ddddd")
                            Else
                                If mtpanel(intIdx).Last_Upload <> 0 Then
                                    Row = VB6.Format(mtpanel(intIdx).Last_Upload * -1, "ddddd")
                                Else
                                    Row = ""
                                End If
                            End If
                        End If
                End Select
                GetUserDataGrid = Row
            End If
        End If

TryExit:
        Exit Function
ErrorRoutine:
        Select Case Err.Number
            Case 9
                ' Same recovery rule as grid 1: subscript errors at the labelled panelNameUsed
                ' statements continue, and everything else is reported with the resolved row index
                ' and column.
                If Erl() = 170 Or Erl() = 180 Or Erl() = 171 Or Erl() = 181 Then
                    Resume Next
                End If
                MsgBox(CStr(Err.Number) & vbCr & ErrorToString & vbCr & "Row = " & CStr(tempLoop) & ",  Col = " & CStr(Col), MsgBoxStyle.Information, "GetUserDataGrid")

            Case Else
                MsgBox(CStr(Err.Number) & vbCr & ErrorToString & vbCr & "Row = " & CStr(tempLoop) & ",  Col = " & CStr(Col), MsgBoxStyle.Information, "GetUserDataGrid")
        End Select
        Resume TryExit

    End Function
    ''' <summary>
    ''' Builds the cell text for the panel-type count grid from mPTR_CountFinal. The columns are
    ''' model name, assigned count, to-be-assigned count and their total. If mintPTR_CountRead is 0,
    ''' nothing is returned.
    ''' </summary>
    Private Function GetUserData(ByRef Bookmark As Object, ByRef Col As Short) As Object

        Dim Index As Integer
        Dim Row As Object

        Index = IndexFromBookmark(Bookmark, 0)
        If mintPTR_CountRead > 0 Then

            Select Case Col

                Case 0 'Model

                    If mPTR_CountFinal(Index).panel_type_rev_id > 0 Then
                        Row = panelNameUsed(mPTR_CountFinal(Index).panel_type_rev_id)
                        If Row = "" Then
                            Row = "PTR_ID " & mPTR_CountFinal(Index).panel_type_rev_id
                        End If
                    Else
                        Row = "No Panel"
                    End If
                Case 1 'Assigned
                    Row = CStr(mPTR_CountFinal(Index).PTR_ID_Assigned_Count)
                Case 2 'To Be Assigned
                    Row = CStr(mPTR_CountFinal(Index).PTR_ID_ToBeAssigned_Count)
                Case 3 'Total
                    ' The total is computed here rather than stored, so 3 assigned and 2 to be
                    ' assigned show "5".
                    Row = CStr(mPTR_CountFinal(Index).PTR_ID_Assigned_Count + mPTR_CountFinal(Index).PTR_ID_ToBeAssigned_Count)
            End Select
            GetUserData = Row
        End If

    End Function
    ''' <summary>
    ''' Same bookmark arithmetic as the MI version, but bounded by mintPTR_CountRead, the number of
    ''' rows in mPTR_CountFinal.
    ''' </summary>
    Private Function IndexFromBookmark(ByRef Bookmark As Object, ByRef offset As Integer) As Integer

        Dim tempIndex As Integer
        If IsDbNull(Bookmark) Then
            If offset < 0 Then
                tempIndex = mintPTR_CountRead + offset
            Else
                tempIndex = -1 + offset
            End If
        Else
            tempIndex = Val(Bookmark) + offset
        End If
        If (tempIndex >= 0) And (tempIndex < mintPTR_CountRead) Then
            IndexFromBookmark = tempIndex
        Else
            IndexFromBookmark = -9999
        End If

    End Function
    ''' <summary>
    ''' Bounded by mtpanel_count1. The Idx argument is accepted for a matching signature but does
    ''' not affect the result.
    ''' </summary>
    Private Function IndexFromBookmarkGrid1(ByRef Idx As Short, ByRef Bookmark As Object, ByRef offset As Integer) As Integer

        Dim tempIndex As Integer
        If IsDbNull(Bookmark) Then
            If offset < 0 Then
                tempIndex = mtpanel_count1 + offset
            Else
                tempIndex = -1 + offset
            End If
        Else
            tempIndex = Val(Bookmark) + offset
        End If
        If (tempIndex >= 0) And (tempIndex < mtpanel_count1) Then
            IndexFromBookmarkGrid1 = tempIndex
        Else
            IndexFromBookmarkGrid1 = -9999
        End If

    End Function
    ''' <summary>
    ''' Bounded by mtpanel_count, and only computed when Idx is 0. For any other Idx nothing is
    ''' assigned, so the function returns the Integer default of 0.
    ''' </summary>
    Private Function IndexFromBookmarkGrid(ByRef Idx As Short, ByRef Bookmark As Object, ByRef offset As Integer) As Integer

        Dim tempIndex As Integer
        If Idx = 0 Then
            If IsDbNull(Bookmark) Then
                If offset < 0 Then
                    tempIndex = mtpanel_count + offset
                Else
                    tempIndex = -1 + offset
                End If
            Else
                tempIndex = Val(Bookmark) + offset
            End If

            If (tempIndex >= 0) And (tempIndex < mtpanel_count) Then
                IndexFromBookmarkGrid = tempIndex
            Else
                IndexFromBookmarkGrid = -9999
            End If
        End If

    End Function
    ''' <summary>
    ''' Moves a grid-1 bookmark by offset, returning DBNull past either end, or a new bookmark built
    ''' by MakeBookmark.
    ''' </summary>
    Private Function GetRelativeBookmarkGrid1(ByRef Idx As Short, ByRef Bookmark As Object, ByRef offset As Integer) As Object

        Dim tempIndex As Integer
        tempIndex = IndexFromBookmarkGrid1(Idx, Bookmark, offset)
        If tempIndex < 0 Or tempIndex >= mtpanel_count1 Then
            GetRelativeBookmarkGrid1 = System.DBNull.Value
        Else
            GetRelativeBookmarkGrid1 = MakeBookmark(tempIndex)
        End If

    End Function
    ''' <summary>
    ''' Only handles grid 0. For any other Idx the result is left as Nothing rather than DBNull.
    ''' </summary>
    Private Function GetRelativeBookmarkGrid(ByRef Idx As Short, ByRef Bookmark As Object, ByRef offset As Integer) As Object

        Dim tempIndex As Integer
        If Idx = 0 Then
            tempIndex = IndexFromBookmarkGrid(Idx, Bookmark, offset)
            If tempIndex < 0 Or tempIndex >= mtpanel_count Then
                GetRelativeBookmarkGrid = System.DBNull.Value
            Else
                GetRelativeBookmarkGrid = MakeBookmark(tempIndex)
            End If
        End If

    End Function
    ''' <summary>
    ''' Moves a bookmark in the panel-type count grid by offset, with DBNull marking a position
    ''' outside mPTR_CountRead rows.
    ''' </summary>
    Private Function GetRelativeBookmark(ByRef Bookmark As Object, ByRef offset As Integer) As Object

        Dim tempIndex As Integer
        tempIndex = IndexFromBookmark(Bookmark, offset)
        If tempIndex < 0 Or tempIndex >= mintPTR_CountRead Then
            GetRelativeBookmark = System.DBNull.Value
        Else
            GetRelativeBookmark = MakeBookmark(tempIndex)
        End If

    End Function

    ''' <summary>
    ''' Detaches the current group's pending work and then removes the group. Both statements run
    ''' only when gODBC is 0 or 1; otherwise the routine does nothing.
    ''' </summary>
    Public Sub updatestate()

        On Error GoTo ErrorHandler
        Dim lret As Integer
        Dim cls As New DBPanelServerDNET.DBSubscriber
        Dim strSql As String

        ' Batches of group intgroupid that are in state 1 move to state 11 and lose their
        ' unattended group link. This runs before the group row is deleted so that no batch is
        ' left pointing at it.
        strSql = "update unattended_batches set state=11 , unattended_Group_ID = Null where group_id= " & intgroupid & " and state =1"
        If gODBC = 0 Or gODBC = 1 Then
            lret = cls.GeneralUpdateQry(strSql)
        End If

        strSql = " delete from  unattended_groups  where group_id= " & intgroupid & " and state =1 "
        If gODBC = 0 Or gODBC = 1 Then
            lret = cls.GeneralUpdateQry(strSql)
        End If

TryExit:
        If Not cls Is Nothing Then
            cls = Nothing
        End If
        Exit Sub
ErrorHandler:
        MsgBox(CStr(Err.Number) & vbCr & ErrorToString, MsgBoxStyle.Information, " updatestate")
        Resume TryExit

    End Sub

    ''' <summary>
    ''' Returns the Comm_Feature_Id 3 value for a panel type revision from Comm_Product_Specs. If
    ''' the revision has no such row, the parent revision's value is used. The result is 0 when
    ''' neither has a row, or when an error occurs.
    ''' </summary>
    Function GetPartitionConfig(ByVal lPanelTypeRevID As Integer, ByVal lParentPanelTypeRevId As Integer) As Short
        On Error GoTo ErrorHandler

        Dim rst As ADODB.Recordset
        Dim cls As DBOperator
        Dim strSql As String, strSqlP As String
        Dim lValueParent As Short

        cls = New DBOperator
        strSql = "SELECT Value FROM Comm_Product_Specs "
        strSql = strSql & "WHERE Panel_Type_Rev_Id = " & lPanelTypeRevID & " AND "
        strSql = strSql & "Comm_Feature_Id = 3"
        strSqlP = "SELECT Value FROM Comm_Product_Specs "
        strSqlP = strSqlP & "WHERE Panel_Type_Rev_Id = " & lParentPanelTypeRevId & " AND "
        strSqlP = strSqlP & "Comm_Feature_Id = 3"
        lValueParent = 0
        ' Only the first record's Value is read. The first recordset is closed and released before
        ' the parent query runs, so only one recordset is open at a time.
        rst = cls.GenQryExecute(strSql) : If Not rst Is Nothing Then
            If rst.RecordCount = 0 Then
                rst.Close()
                rst = Nothing
                rst = cls.GenQryExecute(strSqlP) : If Not rst Is Nothing Then
                    If rst.RecordCount <> 0 Then
                        lValueParent = rst.Fields("Value").Value
                    End If
                End If
            Else
                lValueParent = rst.Fields("Value").Value
            End If
        End If
        ' Closing here leaves rst as Nothing, so the cleanup under TryExit only acts when an error
        ' skipped this step.
        If Not rst Is Nothing Then
            rst.Close()
            rst = Nothing
        End If
        GetPartitionConfig = lValueParent

TryExit:
        If Not rst Is Nothing Then
            If rst.State = ADODB.ObjectStateEnum.adStateOpen Then
                rst.Close()
            End If
            rst = Nothing
        End If
        If Not cls Is Nothing Then
            cls = Nothing
        End If
        Exit Function

ErrorHandler:
        MsgBox(CStr(Err.Number) & vbCr & ErrorToString, MsgBoxStyle.Information, "GetPartitionConfig")
        Resume TryExit

        Resume
    End Function

    ''' <summary>
    ''' Rebuilds the columns of tg_schedule for the current mode. Panel Name is always shown, and a
    ''' hidden panel_type_rev_id column is always added. In between, a Status column is added when
    ''' m_bSchORConfig is 1, or a Last Configured Date column when it is 2.
    ''' </summary>
    Public Sub tg_schedule_setupcol()
        On Error GoTo ErrorHandler
        Dim CurColumn As DataGridViewTextBoxColumn

        ' The loop repeats Clear until no columns remain, so the grid always starts empty before
        ' the new columns are added.
        While tg_schedule.Columns.Count

            tg_schedule.Columns.Clear()

        End While


        CurColumn = New DataGridViewTextBoxColumn

        ' Turning off automatic generation means only the columns added here appear, even if the
        ' bound data has more fields.
        tg_schedule.AutoGenerateColumns = False
        With CurColumn
            .Visible = True
            .DataPropertyName = "Panel_name_sc"
            .Name = "Panel Name"
            ' Two visible columns share the width minus a 30-pixel margin, so a grid 430 wide
            ' gives each column 200.
            .Width = (tg_schedule.Width - 30) / 2
        End With
        tg_schedule.Columns.Add(CurColumn)

        CurColumn = New DataGridViewTextBoxColumn
        If m_bSchORConfig = 1 Then
            With CurColumn
                .Visible = True
                .DataPropertyName = "Schedule_Status"
                .Name = "Status"
                .Width = (tg_schedule.Width - 30) / 2
            End With
            tg_schedule.Columns.Add(CurColumn)
        End If

        CurColumn = New DataGridViewTextBoxColumn
        If m_bSchORConfig = 2 Then
            With CurColumn
                .Visible = True
                .Name = "Last Configured Date"
                .DataPropertyName = "Last_Configured_Date"
                ' In configuration mode the date column takes half the full width with no margin.
                ' Its "d" format shows only the short date.
                .Width = tg_schedule.Width / 2
                .DefaultCellStyle.Format = "d"
            End With
            tg_schedule.Columns.Add(CurColumn)
        End If

        CurColumn = New DataGridViewTextBoxColumn
        With CurColumn
            ' The hidden column keeps each row's panel_type_rev_id available from the grid without
            ' showing it.
            .Visible = False
            .DataPropertyName = "panel_type_rev_id"
            .Name = "panel_type_rev_id"
        End With
        tg_schedule.Columns.Add(CurColumn)
TryExit:
        Exit Sub

ErrorHandler:
        MsgBox(CStr(Err.Number) & vbCr & ErrorToString, MsgBoxStyle.Information, "tg_schedule_setupcol")
        Resume TryExit
    End Sub

End Class
