' Lists rows of the Zone_Alpha_Mapping table for one word group (47 or 53) or for a combined view
' (nOptVal 2), optionally narrowed to descriptions starting with a search text. It deletes rows
' directly, or opens frmAlphaMap to add or edit one. Every radio button, search, delete and paging
' action ends in Fill_Data_dgZoneAlphaMap. That method requeries the database through a shared
' connection opened on first use, copies the recordset into a DataTable and passes it to
' DeterminePageBoundaries. The paging buttons reach that method only through form fields: they set
' NavClicked and nPageNo, call the fill with LastFilter, then clear NavClicked.
' DeterminePageBoundaries sets CurrentPage, the row range and nMaxPageNo, which the fill reads
' back to slice the table and set the buttons.
Option Strict Off
Option Explicit On


Partial Public Class frmZoneAlphaMapping
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Opened on the first fill and reused by every later fill; the reference is dropped when the
    ''' form closes.
    ''' </summary>
    Private m_objDowCn As ADODB.Connection
    Private xmlDoc As New System.Xml.XmlDocument
    Private mStation As CompassStationServer.clsStation
    Private objDbpanelServer As DBPanelServerDNET.clsDisconnectedRecordset
    Const CAPTION As String = "Compass 2.0 Windows Downloader"
    ''' <summary>
    ''' These equal the word_group_id literals 47 and 53 written into the SQL text below.
    ''' </summary>
    Public Const TYCMSM128 As Integer = 47
    Public Const TYCMSM250 As Integer = 53
    ''' <summary>
    ''' Selected word group: 47, 53, or 2 for the combined view. It is concatenated into the WHERE
    ''' clause as a bare number.
    ''' </summary>
    Private nOptVal As Integer
    ''' <summary>
    ''' 1-based page shown in the grid. It survives refreshes and is only clamped to the page count
    ''' when no navigation is pending.
    ''' </summary>
    Private CurrentPage As Integer = 1
    ''' <summary>
    ''' Rows per page; every boundary and page count below is derived from it.
    ''' </summary>
    Private Const PAGE_SIZE As Integer = 1024
    ''' <summary>
    ''' Holds a NavButton member name, compared as a string in DeterminePageBoundaries; an empty
    ''' value means a plain refresh.
    ''' </summary>
    Private NavClicked As String = ""
    ''' <summary>
    ''' Target page for the Go button. The Next and Previous handlers also adjust it, but
    ''' DeterminePageBoundaries steps those cases from CurrentPage.
    ''' </summary>
    Private nPageNo As Integer
    Private nTotalRec As Integer
    ''' <summary>
    ''' Page count from the latest DeterminePageBoundaries run; the Go handler clamps typed page
    ''' numbers against it.
    ''' </summary>
    Private nMaxPageNo As Integer
    ''' <summary>
    ''' 1-based inclusive row numbers of the current page within the full result, e.g. 1025 to 2048
    ''' for page 2 of 2500 rows.
    ''' </summary>
    Private LowerBoundary As Integer = 0
    Private UpperBoundary As Integer = 0
    ''' <summary>
    ''' First and last focus_point_desc of the whole loaded table, set by DeterminePageBoundaries.
    ''' </summary>
    Private RecordID1 As String = ""
    Private RecordID2 As String = ""
    ''' <summary>
    ''' Filter text of the latest fill, reused by the paging buttons so that moving between pages
    ''' keeps the search.
    ''' </summary>
    Private LastFilter As String = ""
    Public Enum NavButton
        FirstRec
        NextRec
        PreviousRec
        LastRec
        Go
    End Enum


    ''' <summary>
    ''' The handler runs on every CheckedChanged, whether the button was set or cleared, and does
    ''' not test Checked. Switching groups clears the search filter but keeps CurrentPage.
    ''' </summary>
    Private Sub rbOptn128_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbOptn128.CheckedChanged
        On Error GoTo err_rbOptn128_CheckedChanged
        nOptVal = TYCMSM128
        Fill_Data_dgZoneAlphaMap("")
        Exit Sub
err_rbOptn128_CheckedChanged:
        LogTraceInfo(0, "rbOptn128_CheckedChanged : ", Err.Description)
    End Sub
    ''' <summary>
    ''' Same pattern as the 128 button, for group 53.
    ''' </summary>
    Private Sub rbOptn250_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbOptn250.CheckedChanged
        On Error GoTo err_rbOptn250_CheckedChanged
        nOptVal = TYCMSM250
        Fill_Data_dgZoneAlphaMap("")
        Exit Sub
err_rbOptn250_CheckedChanged:
        LogTraceInfo(0, "rbOptn250_CheckedChanged : ", Err.Description)
    End Sub
    Private Sub btnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearch.Click
        On Error GoTo err_btnSearch_Click
        ' The typed text becomes a prefix filter and is remembered in LastFilter for paging.
        Fill_Data_dgZoneAlphaMap(txtFocusSearch.Text)
        Exit Sub
err_btnSearch_Click:
        LogTraceInfo(0, "btnSearch_Click : ", Err.Description)
    End Sub
    Private Sub btnAllWords_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAllWords.Click
        On Error GoTo err_btnAllWords_Click
        Fill_Data_dgZoneAlphaMap("")
        Exit Sub
err_btnAllWords_Click:
        LogTraceInfo(0, "btnAllWords_Click : ", Err.Description)
    End Sub
    Private Sub frmZoneAlphaMapping_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        m_objDowCn = Nothing
    End Sub
    Private Sub frmZoneAlphaMapping_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        On Error GoTo err_frmZoneAlphaMapping_Load
        Dim strIconFilePath As String
        Dim strIconPathAndFile As String
        strIconFilePath = "Customers_16x16.ico"
        ' The file name is appended to gBitmapPath with no separator added. A missing file makes
        ' the Icon constructor raise, and the error label then skips the rest of the setup,
        ' including the first fill.
        strIconPathAndFile = gBitmapPath & strIconFilePath
        Me.Icon = New System.Drawing.Icon(strIconPathAndFile)
        Me.ShowIcon = True
        Dim ini As New SystemUtilityDNET.clsIniFile

        dgZoneAlphaMap.Font = New Font("Calibri", 9)

        Call LoadInitStrings(Me)
        Call GenerateHelpIds(Me, 0)
        Call SubClassingControlsKeyDown(Me)
        ' The paging controls stay hidden until a fill finds more than one page.
        _cmdPrevPage_0.Visible = False
        _cmdPrevPage_1.Visible = False
        _cmdPrevPage_2.Visible = False
        _cmdPrevPage_3.Visible = False
        _cmdPrevPage_4.Visible = False
        txtPageNumber.Visible = False
        lblRecords.Visible = False
        LblTotRecords.Visible = False
        lblRecords.Text = I18N(112, "Page 0 of 0")
        btn_Add.Text = I18N("Frmcustomer.cmdAddSubscriber", "Add")
        btn_Edit.Text = I18N("frmTemplates.CmdEdit", "Edit")
        btn_Delete.Text = I18N("Frmcustomer.btndelete", "Delete")
        btn_Close.Text = I18N("frmUBCommands.cmdClose", "Close")
        btnSearch.Text = I18N("frmTemplates.VseSearch", "Search")
        btnAllWords.Text = I18N("btnAllWords_text", "All Words")

        ToolTip1 = New System.Windows.Forms.ToolTip
        ToolTip1.SetToolTip(dgZoneAlphaMap, CStr(I18N("dgZoneAlphaMap.Tooltip", "Enter the Focus Point Description.")))
        ToolTip1.SetToolTip(btn_Add, CStr(I18N("btn_Add", "Add a Mapping between a Focus Point Description and Zone Alpha Word.")))
        ToolTip1.SetToolTip(btn_Edit, CStr(I18N("btn_Edit", "Edit the Mapping between a Focus Point Description and Zone Alpha Word.")))
        ToolTip1.SetToolTip(btn_Delete, CStr(I18N("btn_Delete", "Remove the Mapping between a Focus Point Description and Zone Alpha Word.")))
        ToolTip1.SetToolTip(btnSearch, CStr(I18N("btnSearch", "Click to Search")))
        ToolTip1.SetToolTip(btnAllWords, CStr(I18N("btnAllWords", "Display all word mappings")))
        ToolTip1.SetToolTip(btn_Close, CStr(I18N("btn_Close", "Close the Zone Alpha Mapping Word Form.")))
        'Tooltips for pagination
        ToolTip1.SetToolTip(_cmdPrevPage_0, CStr(I18N(583, "Click to view the First page of Records.")))
        ToolTip1.SetToolTip(_cmdPrevPage_1, CStr(I18N(587, "Click to view Previous page of Records.")))
        ToolTip1.SetToolTip(_cmdPrevPage_2, CStr(I18N(581, "Click to view Next page of Records.")))
        ToolTip1.SetToolTip(_cmdPrevPage_3, CStr(I18N(582, "Click to view the Last page of Records.")))
        ToolTip1.SetToolTip(txtPageNumber, CStr(I18N("FrmMDL.txtPageNumberMDll.Tooltip", "Enter a valid Page number.")))
        ToolTip1.SetToolTip(_cmdPrevPage_4, CStr(I18N("frmTemplates.cmdPrevPage_4.Tooltip", "Click on this button to see the results of the Page Number entered")))
        ' nOptVal holds whatever group a radio button's CheckedChanged has set, or 0 if none has
        ' fired yet.
        Fill_Data_dgZoneAlphaMap("")
        Exit Sub
err_frmZoneAlphaMapping_Load:
        LogTraceInfo(0, "frmZoneAlphaMapping_Load : ", Err.Description)
    End Sub

    ''' <summary>
    ''' Rebuilds the grid for nOptVal, optionally filtered to descriptions starting with strVal. An
    ''' empty strVal lists every mapping of the selected group. The grid shows the current page;
    ''' the paging buttons call it again with the last filter.
    ''' </summary>
    Public Sub Fill_Data_dgZoneAlphaMap(ByVal strVal As String)
        Dim rs As ADODB.Recordset
        Dim dsPages As DataTable
        ' Stored before the query so that a paging click reloads the same subset; an empty string
        ' clears any earlier search.
        LastFilter = strVal
        rs = New ADODB.Recordset
        ' Unbinding first lets FillColumnHeader rebuild the columns while no source is attached.
        dgZoneAlphaMap.DataSource = Nothing
        FillColumnHeader()
        Dim sSql As String
        ' The combined view returns group 53 rows whose description appears somewhere in group 47
        ' and whose alpha word also appears in group 47. The two IN tests are independent, so the
        ' two values need not come from the same group 47 row.
        If nOptVal = 2 Then
            sSql = "SELECT * FROM [Zone_Alpha_Mapping] WHERE ([focus_point_desc] in (SELECT [focus_point_desc] FROM [Zone_Alpha_Mapping] WHERE word_group_id = 47 ))" _
                   & "AND ([alpha_word] in (SELECT [alpha_word] FROM [Zone_Alpha_Mapping] WHERE word_group_id = 47 )) AND word_group_id IN (53)"
        Else
            sSql = "SELECT * FROM Zone_Alpha_Mapping where [word_group_id] =" & nOptVal
        End If
        ' Both query forms end inside a WHERE clause, so the filter joins with AND. Single quotes
        ' are doubled and a trailing % makes it a prefix match, e.g. O'Ha becomes like ('O''Ha%').
        If strVal <> "" Then
            sSql = sSql & " and  focus_point_desc like ('" & strVal.Replace("'", "''") & "%') "
        End If
        If m_objDowCn Is Nothing Then
            m_objDowCn = New ADODB.Connection
            Call GetReadConnectionString()
            m_objDowCn.ConnectionString = gStrDownloadRead
            m_objDowCn.Open()
        End If
        ' A keyset cursor reports a real RecordCount, which the next test depends on; a
        ' forward-only ADO cursor would report -1.
        rs.Open(sSql, m_objDowCn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        ' rs is created above and Open raises on failure, so this branch is taken whenever
        ' execution gets here, and Edit and Delete are enabled even for an empty result.
        If Not rs Is Nothing Then
            Dim dt As New DataTable
            ' With no rows the grid gets an empty DataTable with no columns, so the total shown
            ' below is 0. AddDataToDataSet is only called with rows because it starts with
            ' MoveFirst, which fails on an empty recordset.
            If rs.RecordCount > 0 Then
                dt = AddDataToDataSet(rs)
            End If
            dgZoneAlphaMap.DataSource = dt
            btn_Edit.Enabled = True
            btn_Delete.Enabled = True
        Else
            btn_Edit.Enabled = False
            btn_Delete.Enabled = False
        End If

        ' dsPages keeps the full result. The grid may be switched to one page below, but the
        ' boundaries and the total count use all rows.
        dsPages = TryCast(dgZoneAlphaMap.DataSource, DataTable)
        Call DeterminePageBoundaries(dsPages)
        ' The grid shows only the rows of the current page.
        If nMaxPageNo > 1 Then dgZoneAlphaMap.DataSource = PageRows(dsPages, LowerBoundary, UpperBoundary)

        If nMaxPageNo > 1 Then
            _cmdPrevPage_0.Visible = True
            _cmdPrevPage_1.Visible = True
            _cmdPrevPage_2.Visible = True
            _cmdPrevPage_3.Visible = True
            _cmdPrevPage_4.Visible = True
            txtPageNumber.Visible = True
            lblRecords.Visible = True

            ' With more than one page: on page 1, First and Previous are disabled and Next and
            ' Last enabled. On the last page, Next and Last are disabled and First and Previous
            ' enabled. In between, all four are enabled; e.g. page 1 of 3 reaches the final
            ' ElseIf.
            If CurrentPage <= 1 Then
                _cmdPrevPage_0.Enabled = False
            End If

            _cmdPrevPage_1.Enabled = False

            If CurrentPage < nMaxPageNo And CurrentPage > 1 Then
                _cmdPrevPage_0.Enabled = True
                _cmdPrevPage_1.Enabled = True
                _cmdPrevPage_2.Enabled = True
                _cmdPrevPage_3.Enabled = True

            ElseIf CurrentPage >= nMaxPageNo Then
                _cmdPrevPage_2.Enabled = False
                _cmdPrevPage_3.Enabled = False
                If CurrentPage > 1 Then
                    _cmdPrevPage_0.Enabled = True
                    _cmdPrevPage_1.Enabled = True
                End If


            ElseIf CurrentPage <= 1 Then
                _cmdPrevPage_0.Enabled = False
                _cmdPrevPage_1.Enabled = False
                If CurrentPage < nMaxPageNo Then
                    _cmdPrevPage_2.Enabled = True
                    _cmdPrevPage_3.Enabled = True
                End If
            End If

            ' Gives e.g. Page 2 Of 3; the paging click handlers then replace it with a record
            ' position.
            lblRecords.Text = I18N(112, "Page ") & CurrentPage & I18N(113, " Of ") & nMaxPageNo
        Else

            ' With at most one page, the grid keeps the whole table and all paging controls are
            ' hidden.
            _cmdPrevPage_0.Visible = False
            _cmdPrevPage_1.Visible = False
            _cmdPrevPage_2.Visible = False
            _cmdPrevPage_3.Visible = False
            _cmdPrevPage_4.Visible = False
            txtPageNumber.Visible = False
            lblRecords.Visible = False
        End If

        LblTotRecords.Visible = True
        ' This counts every loaded row, not just the rows of the current page.
        LblTotRecords.Text = dsPages.Rows.Count & I18N(588, " Records")
        If Not rs Is Nothing Then
            rs = Nothing
        End If
    End Sub
    Private Sub FillColumnHeader()
        ' A single Clear empties the collection, so the loop body runs at most once.
        Do While dgZoneAlphaMap.Columns.Count <> 0
            dgZoneAlphaMap.Columns.Clear()
        Loop
        ' The columns bind by DataPropertyName to the DataTable columns built in AddDataToDataSet,
        ' while this method controls their order and headers.
        Dim column As New DataGridViewTextBoxColumn()
        With column
            .Visible = True
            .DataPropertyName = "focus_point_desc"
            .HeaderText = "Focus Point Description"
            .Name = "focus_point_desc"
            ' Under Option Strict Off the Double quotient is rounded to an Integer with banker's
            ' rounding; e.g. a 411-pixel grid gives 401 / 2 = 200.5, stored as 200.
            .Width = (dgZoneAlphaMap.Width - 10) / 2
        End With
        dgZoneAlphaMap.Columns.Add(column)

        column = New DataGridViewTextBoxColumn()
        With column
            .Visible = True
            .DataPropertyName = "alpha_word"
            .HeaderText = "Renvenor Alpha Word"
            .Name = "alpha_word"
            .Width = (dgZoneAlphaMap.Width - 10) / 2
            ' Only the alpha word column is set read-only; the description column stays editable
            ' in the grid.
            .ReadOnly = True
        End With
        dgZoneAlphaMap.Columns.Add(column)

        ' The hidden third column carries mapping_id. btn_Delete_Click reads it by index 2, so the
        ' order of these Add calls matters.
        column = New DataGridViewTextBoxColumn()
        With column
            .Visible = False
            .DataPropertyName = "mapping_id"
            .HeaderText = "mapping_id"
            .Name = "mapping_id"
            ' Mono refuses a width under MinimumWidth, which .NET raises to it.
            .Width = .MinimumWidth
        End With
        dgZoneAlphaMap.Columns.Add(column)
    End Sub
    ''' <summary>
    ''' Copies every record into a three-column string DataTable, starting from MoveFirst. The
    ''' caller must pass at least one record, and rs is left at EOF.
    ''' </summary>
    Public Function AddDataToDataSet(ByRef rs As ADODB.Recordset) As DataTable
        Dim dtFocus As New DataTable        ' Create new data table
        Dim dcFocus As DataColumn           ' Create column temp object
        Dim drNew As DataRow                ' Create row temp object
        Dim dt_System_string As System.Type = System.Type.GetType("System.String")

        ' Create column Ids
        dcFocus = New DataColumn("focus_point_desc", dt_System_string)
        dtFocus.Columns.Add(dcFocus)

        dcFocus = New DataColumn("alpha_word", dt_System_string)
        dtFocus.Columns.Add(dcFocus)

        dcFocus = New DataColumn("mapping_id", dt_System_string)
        dtFocus.Columns.Add(dcFocus)
        rs.MoveFirst()


        ' Insert values to data table
        While rs.EOF = False
            drNew = dtFocus.NewRow()
            ' Each value goes through ToString, so a database NULL (DBNull) becomes an empty
            ' string and numeric ids become text.
            drNew.Item("focus_point_desc") = rs.Fields("focus_point_desc").Value.ToString
            drNew.Item("alpha_word") = rs.Fields("alpha_word").Value.ToString
            drNew.Item("mapping_id") = rs.Fields("mapping_id").Value.ToString
            dtFocus.Rows.Add(drNew)
            rs.MoveNext()
        End While

        Return dtFocus
    End Function

    Private Sub btn_Delete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Delete.Click
        Dim strQue As String
        Dim strFocus As String
        Dim strAlpha As String
        Dim nMapId2 As Integer
        ' An empty result or a grid with no selected row leaves nothing to delete.
        If dgZoneAlphaMap.SelectedRows.Count = 0 Then Exit Sub
        strFocus = dgZoneAlphaMap.SelectedRows(0).Cells("focus_point_desc").Value.ToString
        strAlpha = dgZoneAlphaMap.SelectedRows(0).Cells("alpha_word").Value
        ' In the combined view, the group 47 row with the same description and word is deleted
        ' together with the selected group 53 row. getMapID2 returns 0 when no such row exists,
        ' and that 0 still goes into the IN list.
        If nOptVal = 2 Then
            nMapId2 = getMapID2(strAlpha, strFocus)
        End If
        strQue = I18N("btn_Delete_Click", "Delete Focus Point Description and Alpha Words -") & strFocus & " -" & strAlpha & " ?"
        If MessageBox.Show(strQue, CAPTION, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
            Dim strMapId As String
            Dim s As String
            ' strMapId gets column 0, the description. The id actually deleted comes from column
            ' 2, the hidden mapping_id column, giving e.g. IN (15), or IN (15,7) in the combined
            ' view.
            strMapId = dgZoneAlphaMap.SelectedRows(0).Cells(0).Value
            s = "Delete from Zone_Alpha_Mapping where mapping_id IN (" & dgZoneAlphaMap.SelectedRows(0).Cells(2).Value
            If nOptVal = 2 Then
                s = s & "," & nMapId2
            End If
            s = s & ")"
            ' The grid is reloaded whatever ExecuteSQLQueries returns, with an empty filter, so
            ' any search stops applying while CurrentPage is kept.
            ExecuteSQLQueries(s)
            Call Fill_Data_dgZoneAlphaMap("")
        End If
    End Sub

    Private Sub btn_Close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Close.Click
        On Error GoTo err_btn_Close_Click
        ' Drops the shared connection before closing; FormClosing does the same when the form is
        ' closed another way.
        m_objDowCn = Nothing
        Me.Close()
        Exit Sub
err_btn_Close_Click:
        LogTraceInfo(0, "btn_Close_Click : ", Err.Description)
    End Sub

    Private Sub btn_Add_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Add.Click
        On Error GoTo err_btn_Add_Click
        Dim frm_AlphaPhoneMapping_object As New frmAlphaMap
        ' frmAlphaMap gets nState 1 and empty texts here, and nState 2 with the selected row's
        ' values in btn_Edit_Click. ShowDialog blocks until the dialog closes, and only then is it
        ' disposed.
        frm_AlphaPhoneMapping_object.nState = 1
        frm_AlphaPhoneMapping_object.nGrpId = nOptVal
        frm_AlphaPhoneMapping_object.strAlpha = ""
        frm_AlphaPhoneMapping_object.strFocus = ""
        frm_AlphaPhoneMapping_object.ShowDialog()
        frm_AlphaPhoneMapping_object.Dispose()
        frm_AlphaPhoneMapping_object = Nothing
        Exit Sub
err_btn_Add_Click:
        LogTraceInfo(0, "btn_Close_Click : ", Err.Description)
    End Sub
    Private Sub btn_Edit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Edit.Click
        On Error GoTo err_btn_Edit_Click
        Dim frm_AlphaPhoneMapping_object As New frmAlphaMap
        frm_AlphaPhoneMapping_object.nState = 2
        frm_AlphaPhoneMapping_object.nGrpId = nOptVal
        ' SelectedRows(0) raises when no row is selected, for example on an empty grid, and the
        ' error label logs it.
        frm_AlphaPhoneMapping_object.strAlpha = dgZoneAlphaMap.SelectedRows(0).Cells("alpha_word").Value
        frm_AlphaPhoneMapping_object.strFocus = dgZoneAlphaMap.SelectedRows(0).Cells("focus_point_desc").Value.ToString
        frm_AlphaPhoneMapping_object.nAlphaNo = CInt(dgZoneAlphaMap.SelectedRows(0).Cells("mapping_id").Value.ToString)
        ' getMapID2 is called in every group, not only the combined view, and yields 0 when no
        ' group 47 row matches.
        frm_AlphaPhoneMapping_object.nMapID2 = getMapID2(dgZoneAlphaMap.SelectedRows(0).Cells("alpha_word").Value, dgZoneAlphaMap.SelectedRows(0).Cells("focus_point_desc").Value.ToString)
        frm_AlphaPhoneMapping_object.ShowDialog()
        frm_AlphaPhoneMapping_object.Dispose()
        frm_AlphaPhoneMapping_object = Nothing
        Exit Sub
err_btn_Edit_Click:
        LogTraceInfo(0, "btn_Edit_Click : ", Err.Description)
    End Sub
    ''' <summary>
    ''' Returns the mapping_id of the first group 47 row with the given description and alpha word,
    ''' or 0 when there is none.
    ''' </summary>
    Private Function getMapID2(ByVal alpha As String, ByVal focus_desc As String) As Integer
        Dim sqlstr As String
        sqlstr = "SELECT * FROM [Zone_Alpha_Mapping] WHERE word_group_id= 47 AND focus_point_desc = ? AND alpha_word = ?"
        Dim MapDA As New System.Data.Odbc.OdbcDataAdapter()
        Dim MapDt As New DataTable
        Dim con As New System.Data.Odbc.OdbcConnection(gStrDownloadRead)
        Dim Maptemp As Integer
        con.Open()
        ' ODBC binds ? placeholders by position, not by name, so the parameters must be added in
        ' the SQL's order: description first, then word.
        Dim MapDataComm As New System.Data.Odbc.OdbcCommand(sqlstr, con)
        ' If(x, "") passes an empty string in place of Nothing.
        MapDataComm.Parameters.AddWithValue("@focus_point_desc", If(focus_desc, ""))
        MapDataComm.Parameters.AddWithValue("@alpha_word", If(alpha, ""))
        MapDA.SelectCommand = MapDataComm
        MapDA.Fill(MapDt)
        If MapDt.Rows.Count <> 0 Then
            Maptemp = CInt(MapDt.Rows(0).Item("mapping_id"))
        Else
            Maptemp = 0
        End If
        Return Maptemp
    End Function

    Private Sub _cmdPrevPage_4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _cmdPrevPage_4.Click
        ' An empty box only shows a hint; no navigation happens.
        If txtPageNumber.Text = "" Then
            MessageBox.Show(I18N("frmTemplates.cmdPrevPage_4.Tooltip", "Click on this button to see the results of the Page Number entered"), DOWNLOAD_CAPTION)
        Else
            NavClicked = NavButton.Go.ToString()

            If IsNumeric(txtPageNumber.Text) Then
                ' The 32768 test runs on the Double value before CInt, so e.g. 40000 skips this
                ' assignment and the next test resets the page to 1.
                If CDbl(txtPageNumber.Text) < 32768 Then nPageNo = CInt(txtPageNumber.Text)

                ' Any value from 32768 up, such as a pasted 1e10, falls back to page 1.
                If CDbl(txtPageNumber.Text) >= 32768 Then
                    MsgBox(I18N(206, "Invalid Page Number Specified. Displaying the First Page..."), MsgBoxStyle.Information, DOWNLOAD_CAPTION)
                    txtPageNumber.Focus()
                    nPageNo = 1
                End If
            Else
                MsgBox(I18N(206, "Invalid Page Number Specified. Displaying the First Page..."), MsgBoxStyle.Information, DOWNLOAD_CAPTION)
                txtPageNumber.Focus()
                nPageNo = 1
            End If

            ' Clamping uses nMaxPageNo from the last fill; with 3 pages, typing 5 shows page 3 and
            ' typing 0 shows page 1.
            If nPageNo > nMaxPageNo Then
                nPageNo = nMaxPageNo
                MsgBox(I18N(207, "Invalid Page Number Specified. Displaying the Last Page..."), MsgBoxStyle.Information, DOWNLOAD_CAPTION)
                txtPageNumber.Focus()
            ElseIf nPageNo < 1 Then
                nPageNo = 1
                MsgBox(I18N(206, "Invalid Page Number Specified. Displaying the First Page..."), MsgBoxStyle.Information, DOWNLOAD_CAPTION)
                txtPageNumber.Focus()
            End If

            ' DeterminePageBoundaries reads NavClicked during this call, so NavClicked is cleared
            ' only afterwards.
            Fill_Data_dgZoneAlphaMap(LastFilter)
            NavClicked = ""
        End If

    End Sub

    Private Sub _cmdPrevPage_0_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _cmdPrevPage_0.Click
        ' Clearing the box keeps a stale number from being taken for the Go button's target.
        txtPageNumber.Text = ""
        NavClicked = NavButton.FirstRec.ToString()
        nPageNo = 1
        Fill_Data_dgZoneAlphaMap(LastFilter)
        NavClicked = ""

        If dgZoneAlphaMap.CurrentRow IsNot Nothing Then
            ' Replaces the Page label with the current row's position. CurrentRow.Index is 0-based
            ' within the page and LowerBoundary is 1-based, so the first row of page 1 shows
            ' Record 1 of 1024 when there are over 1024 rows.
            lblRecords.Text = CStr(I18N(115, "Record ")) & CStr(dgZoneAlphaMap.CurrentRow.Index + LowerBoundary) & CStr(I18N("FrmMDL.lblTotalPagesMDll", " of ")) & UpperBoundary
        End If

    End Sub

    Private Sub _cmdPrevPage_1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _cmdPrevPage_1.Click
        txtPageNumber.Text = ""

        NavClicked = NavButton.PreviousRec.ToString()
        ' nPageNo is kept for the Go button. The step back itself is made from CurrentPage in
        ' DeterminePageBoundaries, which stops at page 1.
        If nPageNo > 0 Then nPageNo = nPageNo - 1
        Fill_Data_dgZoneAlphaMap(LastFilter)
        NavClicked = ""

        If dgZoneAlphaMap.CurrentRow IsNot Nothing Then
            lblRecords.Text = CStr(I18N(115, "Record ")) & CStr(dgZoneAlphaMap.CurrentRow.Index + LowerBoundary) & CStr(I18N("FrmMDL.lblTotalPagesMDll", " of ")) & UpperBoundary
        End If

    End Sub

    Private Sub _cmdPrevPage_2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _cmdPrevPage_2.Click
        txtPageNumber.Text = ""

        NavClicked = NavButton.NextRec.ToString()
        ' As with Previous, the real step is made from CurrentPage and stops at the last page. On
        ' page 2 of 2500 rows, the first row shows Record 1025 of 2048.
        If nPageNo < nMaxPageNo Then nPageNo = nPageNo + 1
        Fill_Data_dgZoneAlphaMap(LastFilter)
        NavClicked = ""

        If Not dgZoneAlphaMap.CurrentRow Is Nothing Then
            lblRecords.Text = CStr(I18N(115, "Record ")) & CStr(dgZoneAlphaMap.CurrentRow.Index + LowerBoundary) & CStr(I18N("FrmMDL.lblTotalPagesMDll", " of ")) & UpperBoundary
        End If

    End Sub

    Private Sub _cmdPrevPage_3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _cmdPrevPage_3.Click
        txtPageNumber.Text = ""

        NavClicked = NavButton.LastRec.ToString()
        ' With 2500 rows this shows rows 2049 to 2500, and the first row reads Record 2049 of
        ' 2500.
        nPageNo = nMaxPageNo
        Fill_Data_dgZoneAlphaMap(LastFilter)
        NavClicked = ""

        If Not dgZoneAlphaMap.CurrentRow Is Nothing Then
            lblRecords.Text = CStr(I18N(115, "Record ")) & CStr(dgZoneAlphaMap.CurrentRow.Index + LowerBoundary) & CStr(I18N("FrmMDL.lblTotalPagesMDll", " of ")) & UpperBoundary
        End If

    End Sub
    Private Sub txtPageNumber_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtPageNumber.KeyPress
        Dim intAscii As Short
        intAscii = Asc(e.KeyChar)
        ' Only digits and backspace (code 8) get through; any other key becomes Chr(0) and is
        ' marked handled. Pasted text does not pass through KeyPress, so the Go handler still
        ' checks the value.
        If (intAscii >= Asc("0") And intAscii <= Asc("9")) Or intAscii = 8 Then
        Else
            intAscii = 0
        End If
        e.KeyChar = Chr(intAscii)
        If intAscii = 0 Then
            e.Handled = True
        End If

    End Sub
    ''' <summary>
    ''' Turns the row count into a page count and, based on NavClicked, picks CurrentPage and its
    ''' inclusive row range. An empty table exits early, leaving CurrentPage, the boundaries and
    ''' nMaxPageNo as they were.
    ''' </summary>
    Private Sub DeterminePageBoundaries(ByVal dsPages As DataTable)
        Try
            Dim nPageCount As Integer = 0
            Dim dsLines As DataSet
            Dim nLineCount As Integer

            dsLines = New DataSet()
            nLineCount = dsPages.Rows.Count

            ' Rounds up: 2500 rows give 2500 \ 1024 + 1 = 3 pages, exactly 2048 rows give 2, and 1
            ' to 1024 rows give 1.
            If PAGE_SIZE < nLineCount Then
                If nLineCount Mod PAGE_SIZE > 0 Then
                    nPageCount = nLineCount \ PAGE_SIZE + 1
                Else
                    nPageCount = CInt(nLineCount / PAGE_SIZE)
                End If
            Else
                If nLineCount < 1 Then
                    Exit Sub
                Else
                    nPageCount = 1
                End If
            End If

            Select Case NavClicked
                Case NavButton.FirstRec.ToString()
                    CurrentPage = 1
                    ' Page p starts at row 1024 * p - 1023, e.g. page 3 starts at row 2049.
                    LowerBoundary = PAGE_SIZE * CurrentPage - (PAGE_SIZE - 1)
                    If PAGE_SIZE < nLineCount Then
                        UpperBoundary = PAGE_SIZE * CurrentPage
                    Else
                        UpperBoundary = nLineCount
                    End If
                Case NavButton.LastRec.ToString()
                    CurrentPage = nPageCount
                    LowerBoundary = PAGE_SIZE * CurrentPage - (PAGE_SIZE - 1)
                    UpperBoundary = nLineCount
                Case NavButton.NextRec.ToString()
                    ' Next and Previous step from CurrentPage and stop at the ends, so extra
                    ' clicks past an end repeat the same page.
                    If CurrentPage <> nPageCount Then CurrentPage = CurrentPage + 1
                    LowerBoundary = PAGE_SIZE * CurrentPage - (PAGE_SIZE - 1)
                    If CurrentPage = nPageCount Then
                        UpperBoundary = nLineCount
                    Else
                        UpperBoundary = PAGE_SIZE * CurrentPage
                    End If
                Case NavButton.PreviousRec.ToString()
                    If CurrentPage <> 1 Then CurrentPage = CurrentPage - 1
                    LowerBoundary = PAGE_SIZE * CurrentPage - (PAGE_SIZE - 1)
                    If PAGE_SIZE < nLineCount Then
                        UpperBoundary = PAGE_SIZE * CurrentPage
                    Else
                        UpperBoundary = nLineCount
                    End If
                Case NavButton.Go.ToString()
                    ' nPageNo was already clamped to 1..nMaxPageNo by the Go handler. The last
                    ' page, or a table of at most 1024 rows, ends at the row count.
                    CurrentPage = nPageNo
                    LowerBoundary = PAGE_SIZE * CurrentPage - (PAGE_SIZE - 1)
                    If PAGE_SIZE < nLineCount And CurrentPage <> nPageCount Then
                        UpperBoundary = PAGE_SIZE * CurrentPage
                    Else
                        UpperBoundary = nLineCount
                    End If
                ' With no navigation pending, CurrentPage is kept (at most the page count) and
                ' only the boundaries are recomputed.
                Case Else
                    If CurrentPage > nPageCount Then CurrentPage = nPageCount
                    LowerBoundary = PAGE_SIZE * CurrentPage - (PAGE_SIZE - 1)
                    If PAGE_SIZE < nLineCount Then
                        UpperBoundary = PAGE_SIZE * CurrentPage
                    Else
                        UpperBoundary = nLineCount
                    End If
            End Select

            ' These take the first and last descriptions of the whole table, not of the current
            ' page.
            If Not dsPages Is Nothing Then
                If dsPages.Rows.Count > 0 Then
                    RecordID1 = dsPages.Rows(0).Item("focus_point_desc").ToString()
                    RecordID2 = dsPages.Rows(dsPages.Rows.Count - 1).Item("focus_point_desc").ToString()
                End If
            End If
            ' Set last, so the caller's button logic sees the new count.
            nMaxPageNo = nPageCount
        Catch exp As Exception
            ' Errors are shown rather than raised, so the caller carries on with whatever
            ' boundaries were set before the failure.
            MessageBox.Show(exp.Message)
        End Try

    End Sub
    ''' <summary>
    ''' Runs one statement on a new connection opened with gStrDownloadRead and closes it on both
    ''' paths. It returns 0 on success, or the error number after logging the SQL text and the
    ''' error.
    ''' </summary>
    Public Function ExecuteSQLQueries(ByVal sql As String) As Integer
        On Error GoTo err_ExecuteSQLQueries
        Dim cn As New ADODB.Connection
        With cn
            .ConnectionString = gStrDownloadRead
            .Open()
            .Execute(sql)
        End With
        ExecuteSQLQueries = 0

Exit_ExecuteSQLQueries:
        If Not cn Is Nothing Then
            If cn.State = ADODB.ObjectStateEnum.adStateOpen Then
                cn.Close()
            End If
        End If

        cn = Nothing
        Exit Function

err_ExecuteSQLQueries:
        ExecuteSQLQueries = Err.Number
        LogTraceInfo(0, "ExecuteSQLQueries", "sql = " & sql)
        LogTraceError(0, "ExecuteSQLQueries", Err.Description, Err.Number)

        ' Resume sends the error path through the same close code as the success path.
        Resume Exit_ExecuteSQLQueries

    End Function

    Private Sub rbOptnBoth_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbOptnBoth.CheckedChanged
        On Error GoTo err_rbOptnBoth_CheckedChanged
        ' 2 is not a group id; Fill_Data_dgZoneAlphaMap and btn_Delete_Click treat it as the
        ' combined 47/53 view.
        nOptVal = 2
        Fill_Data_dgZoneAlphaMap("")
        Exit Sub
err_rbOptnBoth_CheckedChanged:
        LogTraceInfo(0, "rbOptnBoth_CheckedChanged : ", Err.Description)
    End Sub
End Class
