' Builds the column layouts of several DataGridView controls on FrmMDL, sets how many characters
' two begin text boxes accept from the sort combo selections, clears the add/modify inputs, resets
' a group's rows for rescheduling, and copies one page of a large group recordset into a smaller
' one for display. Each grid setup method empties its grid, turns off automatic columns and adds
' text columns bound through DataPropertyName, so it can be called again before a rebind. The two
' paging functions share g_nPageNo and PAGE_SIZE and fill a recordset the caller passes by
' reference. The methods that have an error handler show the error number and text in a message
' box and then leave.
Option Strict Off
Option Explicit On

Imports ADODB
Imports PTServerDNET
Imports PanelServer

Imports DBPanelServerDNET.DBSubscriber
Imports ReadUnreadedSubscriberAccounts = DBPanelServerDNET.DBSubscriber.ReadUnreadedSubscriberAccounts
Imports System.Drawing.Printing
Imports System.Data.OleDb
Imports CompassUtil.FileUtilities
Imports System.Linq
Imports CompassUtil.Enums_CompassUtil
Imports CompassUtil.Validation
Imports CompassUtil
Imports CompassUtil.ErrorLogger


Partial Friend Class FrmMDL
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Puts the group whose id is in intgroupid back to state 1 and moves its batches in state 1 or
    ''' 11 back to state 0, using two UPDATE statements run through GeneralUpdateQry. The id is
    ''' joined into the SQL text as it stands. Both updates run only when gODBC is 0 or 1; for any
    ''' other value the method does nothing but release rs.
    ''' </summary>
    Private Sub updatestate_rescheduling()

        On Error GoTo Err_Renamed

        Dim rs As New DBPanelServerDNET.DBSubscriber

        Dim sqlstr, sqlstr1 As String
        Dim rec, rec1 As Integer

        ' To send recurring group that are completed to be scheduled again.

        sqlstr = "update unattended_groups set state=1 where group_id= " & intgroupid & " and state in (0,5,7,9,1,11)"

        ' Only a group in state 0, 5, 7, 9, 1 or 11 is set to 1, so a group in any other state is
        ' left alone and the statement can affect zero rows.
        If gODBC = 0 Or gODBC = 1 Then
            rec1 = rs.GeneralUpdateQry(sqlstr)
        End If

        ' Only batches of the same group that are in state 1 or 11 return to 0; batches in other
        ' states keep theirs. If the group update raises an error, control jumps to the handler
        ' and this batch update is not attempted.
        sqlstr = "update unattended_batches set state=0 where group_id= " & intgroupid & " and state in (1,11)"

        If gODBC = 0 Or gODBC = 1 Then
            rec = rs.GeneralUpdateQry(sqlstr)
        End If

' Reached both on success and after the handler resumes; On Error Resume Next keeps the release of
' rs from raising a second error during cleanup.
Err_Exit:

        On Error Resume Next

        If Not rs Is Nothing Then
            rs = Nothing
        End If

        Exit Sub

Err_Renamed:
        Select Case Err.Number

            Case Else
                ' Resuming at Err_Exit rather than leaving directly means rs is still released
                ' after an error.
                MsgBox(Err.Number & vbCr & ErrorToString, MsgBoxStyle.Information, " updatestate_rescheduling")
                Resume Err_Exit

        End Select
        Resume

    End Sub

    ''' <summary>
    ''' Reads the selected entry of cmbsort2 and sets how many characters txtbegin1 accepts. Index 0
    ''' gives 10 when gAllowLargeAcctNums is nonzero and 4 otherwise, and indexes 6 to 10 each give
    ''' 50. With no selection (SelectedIndex -1) or an index above 11, no case matches and MaxLength
    ''' keeps its previous value.
    ''' </summary>
    Public Sub set_txtbegin_length2()

        On Error GoTo Err_Renamed

        Select Case cmbsort2.SelectedIndex
            Case 0
                If gAllowLargeAcctNums <> 0 Then
                    txtbegin1.MaxLength = 10
                Else
                    txtbegin1.MaxLength = 4
                End If
            Case 1
                txtbegin1.MaxLength = 20
            Case 2
                txtbegin1.MaxLength = 15
            Case 3
                txtbegin1.MaxLength = 9
            Case 4
                txtbegin1.MaxLength = 30
                ' At index 4 the limit is 41 when g_IsRENVENOR is set, instead of 30.
                If g_IsRENVENOR Then
                    txtbegin1.MaxLength = 41
                End If
            Case 5
                txtbegin1.MaxLength = 20
            Case 6
                txtbegin1.MaxLength = 50
            Case 7
                txtbegin1.MaxLength = 50
            Case 8
                txtbegin1.MaxLength = 50
            Case 9
                txtbegin1.MaxLength = 50
            Case 10
                txtbegin1.MaxLength = 50
            Case 11
                txtbegin1.MaxLength = 20
        End Select

Err_Exit:
        Exit Sub

Err_Renamed:
        Select Case Err.Number

            Case Else
                MsgBox(Err.Number & vbCr & ErrorToString, MsgBoxStyle.Information, "set_txtbegin2_length")
                Resume Err_Exit

        End Select
        Resume

    End Sub

    ''' <summary>
    ''' Works like set_txtbegin_length2 for the other pair: cmbsort1 sets the limit of txtbegin2,
    ''' with the same values for indexes 0 to 10, including 41 instead of 30 at index 4 when
    ''' g_IsRENVENOR is set. There is no case 11 here, so choosing index 11 keeps whatever limit
    ''' txtbegin2 already had.
    ''' </summary>
    Public Sub set_txtbegin_length1()

        On Error GoTo Err_Renamed

        Select Case cmbsort1.SelectedIndex
            Case 0
                If gAllowLargeAcctNums <> 0 Then
                    txtbegin2.MaxLength = 10
                Else
                    txtbegin2.MaxLength = 4
                End If
            Case 1
                txtbegin2.MaxLength = 20
            Case 2
                txtbegin2.MaxLength = 15
            Case 3
                txtbegin2.MaxLength = 9
            Case 4
                txtbegin2.MaxLength = 30
                If g_IsRENVENOR Then
                    txtbegin2.MaxLength = 41
                End If
            Case 5
                txtbegin2.MaxLength = 20
            Case 6
                txtbegin2.MaxLength = 50
            Case 7
                txtbegin2.MaxLength = 50
            Case 8
                txtbegin2.MaxLength = 50
            Case 9
                txtbegin2.MaxLength = 50
            Case 10
                txtbegin2.MaxLength = 50
        End Select

Err_Exit:
        Exit Sub

Err_Renamed:
        Select Case Err.Number

            Case Else
                MsgBox(Err.Number & vbCr & ErrorToString, MsgBoxStyle.Information, "set_txtbegin1_length")
                Resume Err_Exit

        End Select
        Resume

    End Sub

    ''' <summary>
    ''' Empties the receiver and begin text boxes of both input sets and unchecks checkallrev1 and
    ''' checkallrev. txtstart1, txtend1, txtstart2 and txtend2 are assigned an empty string directly
    ''' instead of through a Text property.
    ''' </summary>
    Public Sub ClearAddModifyScreen()

        On Error GoTo Err_Renamed

        txtrcvr2.Text = ""
        txtbegin2.Text = ""
        txtstart1 = ""
        txtend1 = ""
        checkallrev1.CheckState = System.Windows.Forms.CheckState.Unchecked
        txtrcvr1.Text = ""
        txtbegin1.Text = ""
        txtstart2 = ""
        txtend2 = ""
        checkallrev.CheckState = System.Windows.Forms.CheckState.Unchecked

Err_Exit:
        Exit Sub

Err_Renamed:
        Select Case Err.Number

            Case Else
                MsgBox(Err.Number & vbCr & ErrorToString, MsgBoxStyle.Information, "ClearAddModifyScreen")
                Resume Err_Exit

        End Select

    End Sub

    ''' <summary>
    ''' Rebuilds tg_panel1 as four bound text columns of equal width. Each width is a quarter of the
    ''' grid's current width rounded by CInt, which rounds halves to even: a 602-pixel grid gives
    ''' 150.5, which is stored as 150. The columns are sized only for the width the grid has at the
    ''' time of the call.
    ''' </summary>
    Public Sub tg_panel1_setupcol()

        ' Clear empties the collection, and the loop repeats until Count reads zero, so columns
        ' from an earlier call never remain beside the new ones.
        Do While tg_panel1.Columns.Count <> 0
            tg_panel1.Columns.Clear()
        Loop

        Dim col As New DataGridViewTextBoxColumn
        ' With automatic columns off, binding a data source adds no columns of its own, so only
        ' the columns added below appear, each showing the source field named by its
        ' DataPropertyName.
        tg_panel1.AutoGenerateColumns = False

        With col
            .Visible = True
            ' The column Name holds the text returned by Internationalization.I18N for id 262,
            ' which is called with that id as a string and the English text beside it.
            .Name = Internationalization.I18N(CStr(262), "Panel Type")
            .DataPropertyName = "Panel_names"
            .Width = CInt(tg_panel1.Width / 4)
        End With
        tg_panel1.Columns.Add(col)

        col = New DataGridViewTextBoxColumn
        With col
            .Visible = True
            .Name = Internationalization.I18N(CStr(263), "Already Assigned Count")
            .DataPropertyName = "Assigned_Count"
            .Width = CInt(tg_panel1.Width / 4)
        End With
        tg_panel1.Columns.Add(col)

        col = New DataGridViewTextBoxColumn
        With col
            .Visible = True
            .Name = Internationalization.I18N(CStr(264), "To Be Assigned Count")
            .DataPropertyName = "ToBeAssigned_Count"
            .Width = CInt(tg_panel1.Width / 4)
        End With
        tg_panel1.Columns.Add(col)

        col = New DataGridViewTextBoxColumn
        With col
            .Visible = True
            .Name = Internationalization.I18N(CStr(265), "Total")
            .DataPropertyName = "Total_Count"
            .Width = CInt(tg_panel1.Width / 4)
        End With
        tg_panel1.Columns.Add(col)

    End Sub

    ''' <summary>
    ''' Rebuilds tg_config with two visible columns, panel name and last modified date, and one
    ''' hidden Account_id column. The visible columns split the grid width less 30 into halves: a
    ''' 630-pixel grid gives 300 each.
    ''' </summary>
    Public Sub tg_config_setupcol()

        tg_config.AutoGenerateColumns = False

        Do While tg_config.Columns.Count <> 0
            tg_config.Columns.Clear()
        Loop

        Dim col As New DataGridViewTextBoxColumn

        With col
            .Visible = True
            .Name = Internationalization.I18N(CStr(77), "Panel Names")
            .DataPropertyName = "Panel_name_mc"
            .Width = CInt((tg_config.Width - 30) / 2)
        End With
        tg_config.Columns.Add(col)

        col = New DataGridViewTextBoxColumn
        With col
            .Visible = True
            .Name = Internationalization.I18N(CStr(266), "Last Modified Date")
            .Width = 3000
            .DataPropertyName = "Last_Modified_Date"
            ' Format "d" shows a date value as a short date. The width set on the next line
            ' replaces the 3000 above, so only the half-width value takes effect.
            .DefaultCellStyle.Format = "d"
            .Width = CInt((tg_config.Width - 30) / 2)
        End With
        tg_config.Columns.Add(col)

        col = New DataGridViewTextBoxColumn
        With col
            ' The column is hidden but still bound, so each row holds its Account_id value without
            ' showing it.
            .Visible = False
            .Name = "Account_id"
            .DataPropertyName = "Account_id"
        End With
        tg_config.Columns.Add(col)

    End Sub

    ''' <summary>
    ''' Rebuilds tg_moreinfo with 13 visible and 5 hidden bound columns, all left at the default
    ''' width. Several DataPropertyName values contain spaces and symbols, such as "Rcvr - Acct #",
    ''' so the bound source must expose columns with exactly these names or those grid columns are
    ''' not filled from it.
    ''' </summary>
    Public Sub tg_moreinfo_setcol()

        Do While tg_moreinfo.Columns.Count <> 0
            tg_moreinfo.Columns.Clear()
        Loop

        Dim col As New DataGridViewTextBoxColumn
        tg_moreinfo.AutoGenerateColumns = False

        With col
            .Visible = True
            .Name = Internationalization.I18N(CStr(195), "Rcvr - Acct #")
            .DataPropertyName = "Rcvr - Acct #"
        End With
        tg_moreinfo.Columns.Add(col)

        col = New DataGridViewTextBoxColumn
        With col
            .Visible = True
            .Name = Internationalization.I18N(CStr(267), "status")
            .DataPropertyName = "status"
        End With
        tg_moreinfo.Columns.Add(col)

        col = New DataGridViewTextBoxColumn
        With col
            .Visible = True
            .Name = Internationalization.I18N(CStr(268), "Last Attempt")
            .DataPropertyName = "Last Attempt"
            ' Format "d" shows a date value as a short date, so the time of day is not displayed.
            .DefaultCellStyle.Format = "d"
        End With
        tg_moreinfo.Columns.Add(col)

        col = New DataGridViewTextBoxColumn
        With col
            .Visible = True
            .Name = Internationalization.I18N(CStr(269), "Operator")
            .DataPropertyName = "Operator"
        End With
        tg_moreinfo.Columns.Add(col)

        col = New DataGridViewTextBoxColumn
        With col
            .Visible = True
            .Name = Internationalization.I18N(CStr(77), "Panel Name")
            .DataPropertyName = "Panel Name"
        End With
        tg_moreinfo.Columns.Add(col)

        col = New DataGridViewTextBoxColumn
        With col
            .Visible = True
            .Name = Internationalization.I18N(CStr(215), "Last Name")
            .DataPropertyName = "Last Name"
        End With
        tg_moreinfo.Columns.Add(col)

        col = New DataGridViewTextBoxColumn
        With col
            .Visible = True
            .Name = Internationalization.I18N(CStr(270), "Retry Count")
            .DataPropertyName = "Retry Count"
        End With
        tg_moreinfo.Columns.Add(col)

        col = New DataGridViewTextBoxColumn
        With col
            .Visible = True
            .Name = Internationalization.I18N(CStr(271), "Zip Code")
            .DataPropertyName = "Zip Code"
        End With
        tg_moreinfo.Columns.Add(col)

        col = New DataGridViewTextBoxColumn
        With col
            .Visible = True
            .Name = Internationalization.I18N(CStr(217), "Business")
            .DataPropertyName = "Business"
        End With
        tg_moreinfo.Columns.Add(col)

        col = New DataGridViewTextBoxColumn
        With col
            .Visible = True
            .Name = Internationalization.I18N(CStr(272), "Panel Phone")
            .DataPropertyName = "Panel Phone"
        End With
        tg_moreinfo.Columns.Add(col)

        col = New DataGridViewTextBoxColumn
        With col
            .Visible = True
            ' Both user-defined columns take their caption from I18N id 1200 and differ only in
            ' the text passed beside it, the value of muser_field1 or muser_field2. Their bound
            ' field names stay "muser_field1" and "muser_field2" whatever the captions read.
            .Name = Internationalization.I18N(CStr(1200), muser_field1)
            .DataPropertyName = "muser_field1"
        End With
        tg_moreinfo.Columns.Add(col)

        col = New DataGridViewTextBoxColumn
        With col
            .Visible = True
            .Name = Internationalization.I18N(CStr(1200), muser_field2)
            .DataPropertyName = "muser_field2"
        End With
        tg_moreinfo.Columns.Add(col)

        col = New DataGridViewTextBoxColumn
        With col
            .Visible = True
            .Name = Internationalization.I18N(CStr(273), "Mode of Communications")
            .DataPropertyName = "Mode of Communications"
        End With
        tg_moreinfo.Columns.Add(col)

        col = New DataGridViewTextBoxColumn
        With col
            ' This and the four columns after it are hidden but bound, so each row carries its
            ' batch id, receiver group, account number, panel type revision id and Account_ID
            ' values without showing them.
            .Visible = False
            .Name = "Unattended_Batch_Id"
            .DataPropertyName = "Unattended_Batch_Id"
        End With
        tg_moreinfo.Columns.Add(col)

        col = New DataGridViewTextBoxColumn
        With col
            .Visible = False
            .Name = "receiver_group"
            .DataPropertyName = "receiver_group"
        End With
        tg_moreinfo.Columns.Add(col)

        col = New DataGridViewTextBoxColumn
        With col
            .Visible = False
            .Name = "account_number"
            .DataPropertyName = "account_number"
        End With
        tg_moreinfo.Columns.Add(col)

        col = New DataGridViewTextBoxColumn
        With col
            .Visible = False
            .Name = "panel_type_rev_id"
            .DataPropertyName = "panel_type_rev_id"
        End With
        tg_moreinfo.Columns.Add(col)

        col = New DataGridViewTextBoxColumn
        With col
            .Visible = False
            .Name = "Account_ID"
            .DataPropertyName = "Account_ID"
        End With
        tg_moreinfo.Columns.Add(col)

    End Sub

    ''' <summary>
    ''' Rebuilds tg_status with five columns of equal width, each a fifth of the grid width rounded
    ''' by CInt, so a 500-pixel grid gives 100 per column. The submit, start and end columns use
    ''' format "d", so a date-time value in them shows only as a short date.
    ''' </summary>
    Public Sub tg_status_setcol()

        Do While tg_status.Columns.Count <> 0
            tg_status.Columns.Clear()
        Loop

        Dim col As New DataGridViewTextBoxColumn
        tg_status.AutoGenerateColumns = False

        With col
            .Visible = True
            .DataPropertyName = "mass_download_job_name"
            .Name = Internationalization.I18N(CStr(236), "Mass Download Job Name")
            .Width = CInt(tg_status.Width / 5)
        End With
        tg_status.Columns.Add(col)

        col = New DataGridViewTextBoxColumn
        With col
            .Visible = True
            .DataPropertyName = "Submit_DateTime"
            .Name = Internationalization.I18N(CStr(274), "Submit DateTime")
            .Width = CInt(tg_status.Width / 5)
            .DefaultCellStyle.Format = "d"
        End With
        tg_status.Columns.Add(col)

        col = New DataGridViewTextBoxColumn
        With col
            .Visible = True
            .Name = Internationalization.I18N(CStr(275), "Start Date Time")
            .DataPropertyName = "Start_DateTime"
            .Width = CInt(tg_status.Width / 5)
            .DefaultCellStyle.Format = "d"
        End With
        tg_status.Columns.Add(col)

        col = New DataGridViewTextBoxColumn
        With col
            .Visible = True
            .Name = Internationalization.I18N(CStr(276), "End Date Time")
            .DataPropertyName = "End_DateTime"
            .Width = CInt(tg_status.Width / 5)
            .DefaultCellStyle.Format = "d"
        End With
        tg_status.Columns.Add(col)

        col = New DataGridViewTextBoxColumn
        With col
            .Visible = True
            .DataPropertyName = "Status_s"
            .Name = Internationalization.I18N(CStr(277), "Status")
            .Width = CInt(tg_status.Width / 5)
        End With
        tg_status.Columns.Add(col)

    End Sub

    Public Sub tg_group_setupcol()
    End Sub

    Public Sub tg_panel_setupcol(ByRef Index As Short)
    End Sub

    ''' <summary>
    ''' Copies one page of m_rsAllGroup into rsOut and returns True, which is stored as -1 in this
    ''' Short. It returns 0 when m_rsAllGroup is Nothing or any step raises an error, and the error
    ''' itself is shown in a message box.
    ''' </summary>
    Private Function LoadCurrentGroupPage(ByRef rsOut As ADODB.Recordset, ByVal lPage As Integer) As Short

        On Error GoTo Err_Renamed

        Dim fld As ADODB.Field

        ' Without a source recordset the function returns at once, leaving rsOut untouched and the
        ' result 0.
        If m_rsAllGroup Is Nothing Then Exit Function

        ' Clamps the page into the range 1 to PageCount: with 3 pages, a request for page 7 loads
        ' page 3, and a request for 0 loads page 1.
        If lPage > m_rsAllGroup.PageCount Then lPage = m_rsAllGroup.PageCount
        If lPage < 1 Then lPage = 1

        ' Setting AbsolutePage moves the source cursor to the first record of that page, which is
        ' where the copy loop below starts.
        m_rsAllGroup.AbsolutePage = lPage

        ' rsOut is passed ByRef, so a recordset created here is handed back to the caller and can
        ' be refilled on later calls.
        If rsOut Is Nothing Then
            rsOut = New ADODB.Recordset
            If rsOut Is Nothing Then Exit Function
        End If

        Dim i As Integer
        With rsOut
            ' Closing before refilling allows rsOut to be opened again below. Once reopened, it
            ' holds only the rows added in this call, so rows from an earlier page are not kept.
            If .State = ADODB.ObjectStateEnum.adStateOpen Then
                .Close()
            End If

            ' rsOut gets the same field names, types, sizes and attributes as the source, so the
            ' value copy below can look each field up by name. A close keeps them.
            If .Fields.Count = 0 Then
                For Each fld In m_rsAllGroup.Fields
                    .Fields.Append(fld.Name, fld.Type, fld.DefinedSize, fld.Attributes)
                Next fld
            End If

            ' Opened with no connection and no source, rsOut is a standalone recordset built from
            ' the appended fields.
            .Open()

            ' Copies at most PAGE_SIZE records and stops early at the end of the source, so the
            ' last page may be shorter. For example, with 25 records and a page size of 10, page 3
            ' gets 5 rows.
            For i = 1 To PAGE_SIZE
                If m_rsAllGroup.EOF Then Exit For
                .AddNew()
                For Each fld In m_rsAllGroup.Fields
                    ' Values are matched by field name, so rsOut must have been built from this
                    ' same source. A source field missing from rsOut raises an error, which sends
                    ' control to the handler and leaves the result at 0.
                    rsOut.Fields(fld.Name).Value = fld.Value
                Next fld
                .Update()
                m_rsAllGroup.MoveNext()
            Next i

            ' Returns the source cursor to the start of the shown page, since the copy loop moved
            ' past it. g_nPageNo records the page number actually loaded, after clamping.
            m_rsAllGroup.AbsolutePage = lPage
            g_nPageNo = lPage

            ' Leaves rsOut positioned on its first copied row for the caller.
            .MoveFirst()
        End With

        LoadCurrentGroupPage = True

Err_Exit:
        Exit Function

' Any error raised in the steps above lands here. The result stays 0 because it was never set to
' True.
Err_Renamed:
        MsgBox(Err.Number & vbCr & ErrorToString, MsgBoxStyle.Information, "LoadCurrentGroupPage")
        Resume Err_Exit

    End Function

    ''' <summary>
    ''' Pages through m_rsAllGroup1 in the same way that LoadCurrentGroupPage pages through
    ''' m_rsAllGroup. Both functions write the same g_nPageNo, so after calls to both, that variable
    ''' holds the page loaded by whichever one ran last.
    ''' </summary>
    Private Function LoadCurrentGroupPage1(ByRef rsOut As ADODB.Recordset, ByVal lPage As Integer) As Short

        On Error GoTo Err_Renamed

        Dim fld As ADODB.Field

        If m_rsAllGroup1 Is Nothing Then Exit Function

        If lPage > m_rsAllGroup1.PageCount Then lPage = m_rsAllGroup1.PageCount
        If lPage < 1 Then lPage = 1

        m_rsAllGroup1.AbsolutePage = lPage

        If rsOut Is Nothing Then
            rsOut = New ADODB.Recordset
            If rsOut Is Nothing Then Exit Function
        End If

        Dim i As Integer
        With rsOut
            If .State = ADODB.ObjectStateEnum.adStateOpen Then
                .Close()
            End If

            If .Fields.Count = 0 Then
                For Each fld In m_rsAllGroup1.Fields
                    .Fields.Append(fld.Name, fld.Type, fld.DefinedSize, fld.Attributes)
                Next fld
            End If

            .Open()

            For i = 1 To PAGE_SIZE
                If m_rsAllGroup1.EOF Then Exit For
                .AddNew()
                For Each fld In m_rsAllGroup1.Fields
                    rsOut.Fields(fld.Name).Value = fld.Value
                Next fld
                .Update()
                m_rsAllGroup1.MoveNext()
            Next i

            m_rsAllGroup1.AbsolutePage = lPage
            g_nPageNo = lPage

            .MoveFirst()
        End With

        LoadCurrentGroupPage1 = True

Err_Exit:
        Exit Function

Err_Renamed:
        MsgBox(Err.Number & vbCr & ErrorToString, MsgBoxStyle.Information, "LoadCurrentGroupPage1")
        Resume Err_Exit

    End Function

End Class
