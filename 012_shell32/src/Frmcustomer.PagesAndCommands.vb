' Pages the subscriber and group lists into fixed-size, disconnected ADO recordsets, binds the
' current page to the tg_customer grid, and shows or enables the page navigation controls from
' g_nPageNo and g_nMaxPageNo. SetUpGrid relies on LoadCurrentPage to fill mRecSubscriberList
' before binding it. SetUpGrid_pri works on a DataSet instead: it adds a computed "Rcvr - Acct #"
' column and binds through a filtered BindingSource. The navigation click handlers pass
' mLastCriteria and a target page to RefreshSubscribers_paging and set NavClicked while that call
' runs. Public Call* wrappers and read-only accessors let other code run the form's button
' handlers and read its selection state.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Windows.Forms
Imports System.Data.OleDb
Imports VBRUN
Imports System.Resources
Imports GUISubscriberTools.clsModifySubscriber
Imports PTServerDNET.clsCustomer
Imports GUIStation.clsStationSetup
Imports PTServerDNET.clsCriteria
Imports CompassStationServer.clsScheduleCampaign
Imports PTServerDNET.clsDatabaseAccess
Imports Microsoft.VisualBasic.Compatibility
Imports Microsoft.VisualBasic.PowerPacks


Partial Friend Class Frmcustomer
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Copies one page of m_rsAllGroup, up to PAGE_FIVE_HUNDRED rows, into rsOut. Because the
    ''' return type is Short, success returns True as -1 and failure returns 0, so callers should
    ''' compare against False. It fails when the source is Nothing or when any ADO call raises an
    ''' error.
    ''' </summary>
    Private Function LoadCurrentGroupPage(ByRef rsOut As ADODB.Recordset, ByVal lPage As Integer) As Short
        On Error GoTo LoadCurrPageError
        Dim rs As ADODB.Recordset
        Dim fld As ADODB.Field
        Dim i As Integer
        LoadCurrentGroupPage = False
        If m_rsAllGroup Is Nothing Then
            Exit Function
        End If
        ' The requested page is clamped to 1..PageCount. With PageCount 3, a request for page 7
        ' loads page 3 and a request for page 0 loads page 1; the clamped value is the one stored
        ' in g_nPGrpPageNo.
        If (lPage > m_rsAllGroup.PageCount) Then
            lPage = m_rsAllGroup.PageCount
        End If
        If (lPage < 1) Then
            lPage = 1
        End If
        m_rsAllGroup.AbsolutePage = lPage

        ' rsOut is ByRef, so a recordset created here is handed back to the caller and reused on
        ' later calls.
        If rsOut Is Nothing Then
            rsOut = New ADODB.Recordset
            'fill in fields for recordset
            If rsOut Is Nothing Then
                Exit Function
            End If
        End If
        rs = rsOut
        If rs.State = ADODB.ObjectStateEnum.adStateOpen Then
            rs.Close() 'close it if it already exists
        End If
        ' Field definitions are copied from the source only while rsOut has none, so a reused
        ' recordset keeps the layout it got on its first load.
        If rs.Fields.Count = 0 Then
            For Each fld In m_rsAllGroup.Fields
                rs.Fields.Append(fld.Name, fld.Type, fld.DefinedSize, fld.Attributes)
            Next fld
        End If

        rs.Open()

        ' Copying stops at the page size or at the source's end, so the last page can hold fewer
        ' rows. Each value is copied by field name, one row at a time.
        For i = 1 To PAGE_FIVE_HUNDRED
            If (m_rsAllGroup.EOF = True) Then Exit For
            rs.AddNew()
            For Each fld In m_rsAllGroup.Fields
                rsOut.Fields(fld.Name).Value = fld.Value
            Next fld
            rs.Update()
            m_rsAllGroup.MoveNext()
        Next

        ' The copy loop moved the source cursor past the page, so the cursor is put back on the
        ' page's first row before the page number is recorded.
        m_rsAllGroup.AbsolutePage = lPage
        g_nPGrpPageNo = lPage
        rs.MoveFirst()

        ' Only the local alias is released here; the caller's rsOut still holds the filled
        ' recordset.
        rs = Nothing
        LoadCurrentGroupPage = True
        Exit Function
LoadCurrPageError:
        LoadCurrentGroupPage = False
    End Function

	''' <summary>
	''' Same paging routine as LoadCurrentGroupPage, but it reads m_rsAllSubscribers, copies
	''' PAGE_SIZE rows and records the page in g_nPageNo. SetUpGrid calls it with mRecSubscriberList
	''' when the source has more than one page.
	''' </summary>
	Private Function LoadCurrentPage(ByRef rsOut As ADODB.Recordset, ByVal lPage As Integer) As Short
		On Error GoTo LoadCurrPageError
		Dim rs As ADODB.Recordset
		Dim fld As ADODB.Field
		Dim i As Integer
		LoadCurrentPage = False
		If m_rsAllSubscribers Is Nothing Then
			Exit Function
		End If
		If (lPage > m_rsAllSubscribers.PageCount) Then
			lPage = m_rsAllSubscribers.PageCount
		End If
		If (lPage < 1) Then
			lPage = 1
		End If
		m_rsAllSubscribers.AbsolutePage = lPage

		If rsOut Is Nothing Then
			rsOut = New ADODB.Recordset
			'fill in fields for recordset
			If rsOut Is Nothing Then
				Exit Function
			End If
		End If
		rs = rsOut
		If rs.State = ADODB.ObjectStateEnum.adStateOpen Then
			rs.Close() 'close it if it already exists
		End If
		' The output is a disconnected recordset built from the source's field definitions. It is
		' closed first; the fields, which a close keeps, are appended on the first load only.
		If rs.Fields.Count = 0 Then
			For Each fld In m_rsAllSubscribers.Fields
				rs.Fields.Append(fld.Name, fld.Type, fld.DefinedSize, fld.Attributes)
			Next fld
		End If

		rs.Open()

		' If the final source page holds 30 rows, the loop reaches EOF after 30 rows and exits
		' early, so the output holds only those rows.
		For i = 1 To PAGE_SIZE
			If (m_rsAllSubscribers.EOF = True) Then Exit For
			rs.AddNew()
			For Each fld In m_rsAllSubscribers.Fields
				rsOut.Fields(fld.Name).Value = fld.Value
			Next fld
			rs.Update()
			m_rsAllSubscribers.MoveNext()
		Next

		' The source is moved back to the start of the clamped page, so a later reload of the same
		' page reads the same rows.
		m_rsAllSubscribers.AbsolutePage = lPage
		g_nPageNo = lPage
		rs.MoveFirst()

		rs = Nothing
		LoadCurrentPage = True
		Exit Function
LoadCurrPageError:
		LoadCurrentPage = False
	End Function
	''' <summary>
	''' Makes every paging control visible, and enables them only when more than one page exists
	''' (g_nMaxPageNo &gt; 1).
	''' </summary>
	Private Function StateOfPageButtons()

		vseButtons.Visible = True
		cmdFirstRecordSet.Visible = True
		cmdPrevRecordSet.Visible = True
		cmdNextRecordSet.Visible = True
		cmdLastRecordSet.Visible = True
		cmdPrevPage_4.Visible = True
		txtPageNumber.Visible = True
		vsePageno.Visible = True

		If g_nMaxPageNo > 1 Then
			vseButtons.Enabled = True
			cmdFirstRecordSet.Enabled = True
			cmdPrevRecordSet.Enabled = True
			cmdNextRecordSet.Enabled = True
			cmdLastRecordSet.Enabled = True
			cmdPrevPage_4.Enabled = True
			txtPageNumber.Enabled = True
			vsePageno.Enabled = True
		Else
			vseButtons.Enabled = False
			cmdFirstRecordSet.Enabled = False
			cmdPrevRecordSet.Enabled = False
			cmdNextRecordSet.Enabled = False
			cmdLastRecordSet.Enabled = False
			cmdPrevPage_4.Enabled = False
			txtPageNumber.Enabled = False
		End If
	End Function
	''' <summary>
	''' Binds the current subscriber page to tg_customer and then sets the navigation controls. A
	''' multi-page source is copied through LoadCurrentPage; a single-page source is bound directly.
	''' Returns False only when LoadCurrentPage fails or an error occurs. A source that is Nothing
	''' or at EOF still reaches the navigation block and returns True.
	''' </summary>
	Private Function SetUpGrid() As Boolean

		On Error GoTo TB
		SetUpGrid = False


		If Not m_rsAllSubscribers Is Nothing Then
			If Not m_rsAllSubscribers.EOF Then
				If m_rsAllSubscribers.PageCount > 1 Then
					If LoadCurrentPage(mRecSubscriberList, g_nPageNo) = False Then
						Exit Function
					End If
				Else
					g_nPageNo = 1
					' With one page, the grid shares the source recordset object itself, so moving
					' the grid's cursor also moves m_rsAllSubscribers.
					mRecSubscriberList = m_rsAllSubscribers
				End If
				If Not mRecSubscriberList Is Nothing Then
					If mRecSubscriberList.EOF = False Then
						' When the grid already shows more than two columns, its current layout is
						' saved before the data source is replaced.
						If (Me.tg_customer.Columns.Count > 2) Then
							SaveLayoutName()
						End If
						mRecSubscriberList.MoveFirst()
						tg_customer.DataSource = mRecSubscriberList
						blnGridLayoutFromRecset = True
						mSubscriberPanelCount = mRecSubscriberList.RecordCount
					End If
					' The first two branches both come down to blnAdd being True. Three of the
					' four branches hold mValidLayout at -1 while new_truegrid_setup_columns runs
					' and then reset it to 0. Only the case with no panels and no add runs it with
					' 0 throughout.
					If mSubscriberPanelCount = 1 And blnAdd Then
						mValidLayout = -1
						new_truegrid_setup_columns(False)
						mValidLayout = 0
					ElseIf blnAdd = True Then
						mValidLayout = -1
						new_truegrid_setup_columns(False)
						mValidLayout = 0
					ElseIf mSubscriberPanelCount > 0 Then
						mValidLayout = -1
						new_truegrid_setup_columns(False)
						mValidLayout = 0
					Else
						mValidLayout = 0
						new_truegrid_setup_columns(False)
					End If
				End If
			End If
		End If


		If g_nMaxPageNo > 1 Then
			cmdFirstRecordSet.Visible = True
			cmdPrevRecordSet.Visible = True
			cmdNextRecordSet.Visible = True
			cmdLastRecordSet.Visible = True
			cmdPrevPage_4.Visible = True
			vseButtons.Visible = True
			txtPageNumber.Visible = True
			vsePageno.Visible = True

			' The single-line If guards only cmdFirstRecordSet; cmdPrevRecordSet is disabled
			' unconditionally. The branches below re-enable buttons: page 3 of 5 enables all four,
			' page 5 of 5 disables Next and Last and enables First and Prev, and page 1 of 5 keeps
			' First and Prev off and enables Next and Last.
			If g_nPageNo <= 1 Then cmdFirstRecordSet.Enabled = False
			cmdPrevRecordSet.Enabled = False
			If g_nPageNo < g_nMaxPageNo And g_nPageNo > 1 Then
				cmdFirstRecordSet.Enabled = True
				cmdPrevRecordSet.Enabled = True
				cmdNextRecordSet.Enabled = True
				cmdLastRecordSet.Enabled = True
			ElseIf g_nPageNo >= g_nMaxPageNo Then 
				cmdNextRecordSet.Enabled = False
				cmdLastRecordSet.Enabled = False
				If g_nPageNo > 1 Then
					cmdFirstRecordSet.Enabled = True
					cmdPrevRecordSet.Enabled = True
				End If
			ElseIf g_nPageNo <= 1 Then 
				cmdFirstRecordSet.Enabled = False
				cmdPrevRecordSet.Enabled = False
				If g_nPageNo < g_nMaxPageNo Then
					cmdNextRecordSet.Enabled = True
					cmdLastRecordSet.Enabled = True
				End If
			End If
			' Builds a label such as "Page 2 Of 5" from I18N defaults. International mode uses
			' different resource ids and appends a trailing resource string.
			If g_IsIntl = True Then
				vsePageno.Text = I18N(555, "Page ") & CStr(g_nPageNo) & I18N(556, " Of ") & CStr(g_nMaxPageNo) & I18N(557, "")
			Else
				vsePageno.Text = I18N(112, "Page ") & CStr(g_nPageNo) & I18N(113, " Of ") & CStr(g_nMaxPageNo)

			End If

		Else
			' With one page or none, all paging controls are hidden rather than disabled.
			cmdFirstRecordSet.Visible = False
			cmdPrevRecordSet.Visible = False
			cmdNextRecordSet.Visible = False
			cmdLastRecordSet.Visible = False
			cmdPrevPage_4.Visible = False
			vseButtons.Visible = False
			txtPageNumber.Visible = False
			vsePageno.Visible = False
		End If
		' Column widths are adjusted only on the success path, because any error jumps to TB
		' first.
		SetUpGrid = True
		AdjustColumnWidth(tg_customer)

Exit_Function: 
		Exit Function
TB: 
		Resume Exit_Function

	End Function
    ''' <summary>
    ''' DataSet counterpart of SetUpGrid. It keeps a Copy of the private subscriber DataSet, taken
    ''' before any columns are added, so the clone lacks the computed columns. Returns the Boolean
    ''' default False when an error is trapped.
    ''' </summary>
    Private Function SetUpGrid_pri() As Boolean

        On Error GoTo TB
        Dim lNumColumn As System.Data.DataColumn
        Dim strTypeStr As String
        Dim typeOfCol As System.Type
        LogTraceInfo(0, "Download32.exe -> frmcustomer.frm-> SetUpGrid_pri", "Function ENTRY")


        mRecSubscriberList_pri = m_rsAllSubscribers_pri
        mRecSubscriberList = m_rsAllSubscribers

        recsubscribersClone_pri = mRecSubscriberList_pri.Copy
        ' Unlike the _pri line above, no Copy is taken here; both names refer to the same object.
        recsubscribersClone = mRecSubscriberList

        ' The column is added when either "Rcvr - Acct #" or "Panel_names" is missing from the
        ' first table.
        If Not mRecSubscriberList_pri.Tables(0).Columns.Contains("Rcvr - Acct #") Or _
                Not mRecSubscriberList_pri.Tables(0).Columns.Contains("Panel_names") Then

            strTypeStr = "System.String"
            typeOfCol = System.Type.GetType(strTypeStr)
            ' The "Dummy" column supplies the "-" separator for the expression below. For example,
            ' receiver_group "12" and account_number "3456" give "12-3456".
            Dim lcolDummy As DataColumn = New DataColumn("Dummy", typeOfCol)
            lcolDummy.DefaultValue = "-"
            mRecSubscriberList_pri.Tables(0).Columns.Add(lcolDummy)

            lNumColumn = New DataColumn
            lNumColumn.Caption = "Rcvr - Acct #"
            lNumColumn.ColumnName = "Rcvr - Acct #"
            lNumColumn.Expression = "receiver_group+ Dummy + account_number"
            mRecSubscriberList_pri.Tables(0).Columns.Add(lNumColumn)
            FillPanelDetails()
        End If

        ' Same layout selection as in SetUpGrid, but here it runs before mSubscriberPanelCount is
        ' updated below, so it sees the previous count.
        If mSubscriberPanelCount = 1 And blnAdd Then
            mValidLayout = -1
            new_truegrid_setup_columns(False)
            mValidLayout = 0
        ElseIf blnAdd = True Then
            mValidLayout = -1
            new_truegrid_setup_columns(False)
            mValidLayout = 0
        ElseIf mSubscriberPanelCount > 0 Then
            mValidLayout = -1
            new_truegrid_setup_columns(False)
            mValidLayout = 0
        Else
            mValidLayout = 0
            new_truegrid_setup_columns(False)
        End If


        If mRecSubscriberList_pri IsNot Nothing Then

            filltgCustomers_dtgBrowse(mRecSubscriberList_pri)

            ' When blnPriroza is False, the grid shows only rows with Account_id between RecordID1
            ' and RecordID2 inclusive; 101 and 200 give "Account_id >= 101 and Account_id <= 200".
            ' Otherwise tg_customer's data source is not changed here.
            If (GLOBAL_Renamed.blnPriroza = False) Then
                BindingSource1.DataSource = mRecSubscriberList_pri.Tables(0)
                BindingSource1.Filter = "Account_id >= " & RecordID1 & " and Account_id <= " & RecordID2
                tg_customer.DataSource = BindingSource1
            End If

            blnGridLayoutFromRecset = True

            ' Counts every row of the table, not just the rows the BindingSource filter lets
            ' through.
            mSubscriberPanelCount = mRecSubscriberList_pri.Tables(0).Rows.Count
        End If

        SetUpGrid_pri = True

Exit_Function:
        LogTraceInfo(0, "Download32.exe -> frmcustomer.frm-> SetUpGrid_pri", "Function Exit")

        Exit Function

TB:
        LogTraceInfo(0, "Download32.exe -> frmcustomer.frm-> SetUpGrid_pri", "Function Error")
        Resume Exit_Function

    End Function
    ''' <summary>
    ''' For an option list "12#34#", the text searched is "#12#34#", so ID 34 matches "#34#" while
    ''' ID 3 does not.
    ''' </summary>
    Private Function GetExeOptions(ByRef lPanelTypeRevID As Integer) As String
        On Error Resume Next
        ' The search is for the whole ID between "#" marks in the option list ("A#B#"). The leading
        ' space lets the result be appended straight to a command line. When nothing matches, the
        ' function returns Nothing.
        If InStr("#" & GLOBAL_Renamed.m_strAppendE2fileOption, "#" & lPanelTypeRevID & "#") > 0 Then
            GetExeOptions = " e2file"
        End If
    End Function

    ''' <summary>
    ''' Each Call* wrapper runs the button's Click handler directly, passing the button as sender.
    ''' The same code runs as for a click, whatever the button's Enabled or Visible state.
    ''' </summary>
    Public Sub CallDefault()

        cmddefault_Click(cmddefault, New System.EventArgs())

    End Sub

    Public Sub calldelete()

        BtnDelete_Click(btndelete, New System.EventArgs())
    End Sub

    Public Sub CallDetail()

        cmdSubscriberDetail_Click(cmdSubscriberDetail, New System.EventArgs())
    End Sub

    Public Sub CallModify()

        cmdPanelModify_Click(cmdPanelModify, New System.EventArgs())
    End Sub

    Public Sub CallSchedule()

        cmdschedule_Click(CmdSchedule, New System.EventArgs())
    End Sub

    Public Sub CallTemplate()

        cmdTemplateSubscriber_Click(cmdTemplateSubscriber, New System.EventArgs())
    End Sub

    Public Sub CallMigrate()

        cmdMigrate_Click(cmdMigrateSubscriber, New System.EventArgs())

    End Sub

    Public Sub CallViewLog()

        cmdViewLog_Click(cmdViewLog, New System.EventArgs())

    End Sub

    Public Sub CallCopy()

        cmdCopySubscriber_Click(CmdCopySubscriber, New System.EventArgs())
    End Sub

    Public ReadOnly Property SelectedAccountId() As Integer
        Get
            SelectedAccountId = mSelectedAccountId
        End Get
    End Property

    Public ReadOnly Property IsPiranha() As Boolean
        Get
            IsPiranha = bIsPiranha
        End Get
    End Property

    ''' <summary>
    ''' Returns the form's shared products recordset object, so a caller that moves its cursor also
    ''' moves it for the form.
    ''' </summary>
    Public Function GetProducts() As ADODB.Recordset
        GetProducts = grecAllProducts
    End Function

    ''' <summary>
    ''' Re-runs the refresh button's handler only after customers have been loaded. Errors are
    ''' logged and swallowed, so callers get no failure signal.
    ''' </summary>
    Public Sub RefreshCustomersGrid()

        On Error GoTo EH
        LogTraceInfo(0, "Download32.exe -> frmcustomer.frm-> refreshCustomers", "Function ENTRY")

        If nCustomersLoaded = True Then
            Call cmdRefresh_Click(cmdrefresh_0, New System.EventArgs())
        End If

Exit_Function: 
        LogTraceInfo(0, "Download32.exe -> frmcustomer.frm-> refreshCustomers", "Function EXIT")
        Exit Sub

EH: 
        LogTraceError(0, "Download32.exe -> frmcustomer.frm-> refreshCustomers", Err.Description, Err.Number)
        Resume Exit_Function
    End Sub
	Private Sub txtrcvr_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles txtrcvr.MouseDown
		Dim Button As Short = eventArgs.Button \ &H100000
		Dim Shift As Short = System.Windows.Forms.Control.ModifierKeys \ &H10000
		Dim X As Single = VB6.PixelsToTwipsX(eventArgs.X)
		Dim Y As Single = VB6.PixelsToTwipsY(eventArgs.Y)
	End Sub


    ''' <summary>
    ''' Requests CurrentPage - 1 with the last criteria. NavClicked names the button only while
    ''' RefreshSubscribers_paging runs. Unlike Next, Last and First, this handler leaves
    ''' mSelectedAccountIDforRefresh unchanged. An error shows its inner exception's message when
    ''' there is one, and the cursor is reset in every case.
    ''' </summary>
    Private Sub cmdPrevRecordSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrevRecordSet.Click

        Try
            txtPageNumber.Text = ""
            NavClicked = NavButton.PreviousRec.ToString
            RefreshSubscribers_paging(mLastCriteria, 0, CurrentPage - 1)
            NavClicked = ""

        Catch ex As System.Exception

            MessageBox.Show(If(ex.InnerException Is Nothing, ex.Message, ex.InnerException.Message))

        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Clears the remembered account id and then requests CurrentPage + 1.
    ''' </summary>
    Private Sub cmdNextRecordSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNextRecordSet.Click
        Try

            txtPageNumber.Text = ""
            NavClicked = NavButton.NextRec.ToString
            mSelectedAccountIDforRefresh = 0
            Call RefreshSubscribers_paging(mLastCriteria, 0, CurrentPage + 1)
            NavClicked = ""

        Catch ex As System.Exception

            MessageBox.Show(If(ex.InnerException Is Nothing, ex.Message, ex.InnerException.Message))

        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Jumps to the global page count, GLOBAL_Renamed.g_nMaxPageNo, as the target page.
    ''' </summary>
    Private Sub cmdLastRecordSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLastRecordSet.Click
        Try
            txtPageNumber.Text = ""
            NavClicked = NavButton.LastRec.ToString
            mSelectedAccountIDforRefresh = 0
            Call RefreshSubscribers_paging(mLastCriteria, 0, GLOBAL_Renamed.g_nMaxPageNo)
            NavClicked = ""
        Catch ex As System.Exception
            MessageBox.Show(If(ex.InnerException Is Nothing, ex.Message, ex.InnerException.Message))
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Always requests page 1, clearing the remembered account id first.
    ''' </summary>
    Private Sub cmdFirstRecordSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFirstRecordSet.Click
        Try
            txtPageNumber.Text = ""
            NavClicked = NavButton.FirstRec.ToString
            mSelectedAccountIDforRefresh = 0
            Call RefreshSubscribers_paging(mLastCriteria, 0, 1)
            NavClicked = ""
        Catch ex As System.Exception
            MessageBox.Show(If(ex.InnerException Is Nothing, ex.Message, ex.InnerException.Message))
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub
End Class
