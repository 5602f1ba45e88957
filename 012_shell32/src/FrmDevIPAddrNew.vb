' Lists device-or-computer to IP address mappings fetched from the station object and lets the
' user add, edit, delete and page through them. On load the form reads a help folder from an ini
' file, attaches help topics from an XML file to itself and its leaf controls, localizes its texts
' and then calls Fill_Data_dgIPAddressMap. That method turns the station's recordset into a
' three-column DataTable through AddDataToDataSet. It then has DeterminePageBoundaries compute the
' page count and the 1-based row bounds of the current page, and shows only that page when there
' is more than one. The navigation handlers set NavClicked (and nPageNo for Go) before refilling
' and clear it afterwards, so the boundaries step knows which move was asked for, while other
' refills keep the current page.
Option Strict Off
Option Explicit On

Imports System.Xml
Imports System.IO
Imports System.Math
Imports ADODB
Imports CompassStationServer
Imports DBPanelServerDNET
Imports shell32.Internationalization
Imports shell32.HelpViewer
Imports SystemUtilityDNET
Public Class FrmDevIPAddrNew

    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Holds the help XML loaded in the Load handler; if that load fails the document stays empty
    ''' and every help lookup below finds no node.
    ''' </summary>
    Dim xmlDoc As New XmlDocument
    ''' <summary>
    ''' Created on the first refill while still Nothing and set to Nothing when Close is clicked;
    ''' the list query and the delete both go through it.
    ''' </summary>
    Private mStation As clsStation
    Private objDbpanelServer As clsDisconnectedRecordset
    ''' <summary>
    ''' Title of the delete confirmation box; the paging messages use DOWNLOAD_CAPTION instead.
    ''' </summary>
    Const CAPTION As String = "Compass 2.0 Windows Downloader"

#Region "Variables"
    ''' <summary>
    ''' 1-based page shown in the grid; DeterminePageBoundaries moves it according to NavClicked.
    ''' </summary>
    Private CurrentPage As Integer = 1
    ''' <summary>
    ''' Rows per page; only a table of more than 1024 rows is split into pages.
    ''' </summary>
    Const PAGE_SIZE As Integer = 1024
    ''' <summary>
    ''' Holds the ToString name of the pending NavButton move, or "" when a refill is not a
    ''' navigation; DeterminePageBoundaries matches it as text.
    ''' </summary>
    Private NavClicked As String = ""
    ''' <summary>
    ''' Target page for the Go button, clamped to 1..nMaxPageNo in its handler before the refill;
    ''' the First, Previous, Next and Last handlers also update it.
    ''' </summary>
    Private nPageNo As Integer
    Private nTotalRec As Integer
    ''' <summary>
    ''' Page count written at the end of DeterminePageBoundaries; it keeps its previous value when
    ''' the table is empty, because that method returns early.
    ''' </summary>
    Private nMaxPageNo As Integer
    ''' <summary>
    ''' 1-based inclusive row numbers of the current page, e.g. page 2 spans 1025 to 2048.
    ''' </summary>
    Private LowerBoundary As Integer = 0
    Private UpperBoundary As Integer = 0
    ''' <summary>
    ''' IPAddr_Index values of the first and last rows of the whole table, set whenever the table
    ''' has rows.
    ''' </summary>
    Private RecordID1 As String = ""
    Private RecordID2 As String = ""

#End Region

    ''' <summary>
    ''' Only the member names matter here: ToString of a member is stored in NavClicked and matched
    ''' by Select Case.
    ''' </summary>
    Enum NavButton
        FirstRec = 0
        NextRec = 1
        PreviousRec = 2
        LastRec = 3
        Go = 4
    End Enum

    Private Sub Form2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim IcoPathName As String = "Customers_16x16.ico"
        Const iconResourceName As String = ""
        Dim filename As String

        Dim xmlNode As XmlNode
        filename = gBitmapPath & IcoPathName
        Me.Icon = New Icon(filename)
        Me.ShowIcon = True
        Dim helpfilename As String

        'Retrieve help file path from compass.ini file, then update help namespace.
        Dim inifile As New clsIniFile
        ' The folder returned here holds both the .chm file and the XML help index; "c:\compass"
        ' is passed as the third argument.
        helpfilename = inifile.ini_get("helpfileinfo", "helpfilepath", "c:\compass")
        HelpProvider1.HelpNamespace = helpfilename & "\Compass20Help.chm"

        'Load XML Help File
        Try
            ' A missing or unreadable file raises IOException, which is swallowed so the form
            ' still opens; the document then has no nodes and the lookup below yields Nothing.
            xmlDoc.Load(helpfilename & "\compass2Help.xml")
        Catch ex As IOException
        End Try
        '****Add some attributes to the DG
        dgIPAddressMap.Font = New Font("Calibri", 9)

        'Assign control IDs from XML file.  Valid for every control on the form.
        xmlNode = xmlDoc.SelectSingleNode("Compass2Help/ParentForm[@Name='" & Me.Name & "']")
        ' Nothing is done when the form has no entry in the help XML.
        If xmlNode Is Nothing Then
        Else
            ' Attributes returns Nothing for an absent attribute, so the Value read is guarded.
            Dim parentFormHelpId As String = If(xmlNode.Attributes("HelpTopicID") Is Nothing, Nothing, xmlNode.Attributes("HelpTopicID").Value)
            If parentFormHelpId Is Nothing Then
            Else
                HelpProvider1.SetHelpKeyword(Me, parentFormHelpId)
                HelpProvider1.SetHelpNavigator(Me, HelpNavigator.TopicId)
            End If

            ' Control entries are looked up under this form's node, so per-control topics apply
            ' only when the form itself has an entry.
            ApplyHelpID(xmlNode, Me)
        End If
        'load text for all controls based on xml entries
        LoadInitStrings(Me, False)
        GenerateHelpIds(Me, 0)
        SubClassingControlsKeyDown(Me)

        Me.WindowState = FormWindowState.Maximized

        ' The paging controls start hidden; Fill_Data_dgIPAddressMap shows them only when there is
        ' more than one page.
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
        'Setting Tool Tip
        ToolTip1 = New ToolTip
        ToolTip1.SetToolTip(dgIPAddressMap, I18N("dgIPAddressMap.Tooltip", "Enter the 7810IR IP address."))
        ToolTip1.SetToolTip(btn_Add, I18N(556, "Add a relationship between a Computer or Device and the IP Address."))
        ToolTip1.SetToolTip(btn_Edit, I18N(557, "Edit the relationship between aComputer or Device and the IP Address."))
        ToolTip1.SetToolTip(btn_Delete, I18N(564, "Remove the relationship between an IP Address  and the Computer or device."))
        ToolTip1.SetToolTip(btn_Close, I18N(585, "Close the Device and Computer / IP Address form."))
        'Navigation Tooltip
        ToolTip1.SetToolTip(Me._cmdPrevPage_0, I18N(583, "Click to view the First page of Records."))
        ToolTip1.SetToolTip(Me._cmdPrevPage_1, I18N(587, "Click to view Previous page of Records."))
        ToolTip1.SetToolTip(Me._cmdPrevPage_2, I18N(581, "Click to view Next page of Records."))
        ToolTip1.SetToolTip(Me._cmdPrevPage_3, I18N(582, "Click to view the Last page of Records."))
        ToolTip1.SetToolTip(Me.txtPageNumber, I18N("FrmMDL.txtPageNumberMDll.Tooltip", "Enter a valid Page number."))
        ToolTip1.SetToolTip(Me._cmdPrevPage_4, I18N("frmTemplates.cmdPrevPage_4.Tooltip", "Click on this button to see the results of the Page Number entered"))


        ' First fill: NavClicked is still "" and CurrentPage is 1, so the boundaries step takes
        ' its default case and shows page 1.
        Fill_Data_dgIPAddressMap()

    End Sub

    ''' <summary>
    ''' Recursive: a control with children is only descended into and never gets a topic itself, so
    ''' only leaf controls matched by Name get one. For example, a panel holding buttons gets no
    ''' topic, while each button can.
    ''' </summary>
    Private Sub ApplyHelpID(ByVal parentFormNode As XmlNode, ByVal ctrl As Control)

        For i As Integer = 0 To ctrl.Controls.Count - 1
            If ctrl.Controls(i).Controls.Count > 0 Then
                ApplyHelpID(parentFormNode, ctrl.Controls(i))
            Else
                ' The XPath is relative to the form's node and matches a Control child element
                ' whose Name equals the control's name.
                Dim xmlNode As XmlNode = parentFormNode.SelectSingleNode("Control[@Name='" & ctrl.Controls(i).Name & "']")
                If xmlNode Is Nothing Then
                Else
                    Dim helpId As String = If(xmlNode.Attributes("HelpTopicID") Is Nothing, Nothing, xmlNode.Attributes("HelpTopicID").Value)
                    If helpId Is Nothing Then
                    Else
                        HelpProvider1.SetHelpKeyword(ctrl.Controls(i), helpId)
                        HelpProvider1.SetHelpNavigator(ctrl.Controls(i), HelpNavigator.TopicId)
                    End If
                End If
            End If
        Next
    End Sub


    ''' <summary>
    ''' Rebuilds the three columns in a fixed order; the hidden index column comes first, and
    ''' btn_Delete relies on that when it reads Cells(0).
    ''' </summary>
    Private Sub FillColumnHeader()

        ' Repeats Clear until no column is left.
        Do While dgIPAddressMap.Columns.Count <> 0
            dgIPAddressMap.Columns.Clear()
        Loop
        Dim col1 As New DataGridViewTextBoxColumn
        With col1
            .Visible = False
            ' Each DataPropertyName matches a column name created in AddDataToDataSet, which binds
            ' the grid column to its table column.
            .DataPropertyName = "IPAddr_Index"
            .HeaderText = "Index"
            .Name = "IPAddr_Index"
        End With
        dgIPAddressMap.Columns.Add(col1)
        col1 = New DataGridViewTextBoxColumn
        With col1
            .Visible = True
            .DataPropertyName = "Device"
            .HeaderText = I18N(579, "Device or Computer Name")
            .Name = "Device"
            ' Each visible column takes half of the grid width minus 10; the Double quotient is
            ' converted to Integer under Option Strict Off, so a width of 611 gives 300.5, which
            ' rounds to 300.
            .Width = (dgIPAddressMap.Width - 10) / 2
            .ReadOnly = True
        End With
        dgIPAddressMap.Columns.Add(col1)
        col1 = New DataGridViewTextBoxColumn
        With col1
            .Visible = True
            .DataPropertyName = "IP_Address"
            .HeaderText = I18N(580, "IP Address")
            .Name = "IP_Address"
            .Width = (dgIPAddressMap.Width - 10) / 2
            .ReadOnly = True
        End With
        dgIPAddressMap.Columns.Add(col1)
    End Sub

    ''' <summary>
    ''' Rebuilds the columns and reloads every mapping from the station, then recomputes the paging
    ''' state and shows the current page. It is also called after a delete and by the paging buttons.
    ''' </summary>
    Public Sub Fill_Data_dgIPAddressMap()

        Dim rsIPAddressMap As ADODB.Recordset

        ' Unbinds first so the rebuilt columns and the new binding start from an empty grid.
        dgIPAddressMap.DataSource = Nothing
        FillColumnHeader()

        ' Because btn_Close sets the field to Nothing, a refill after that creates a new station
        ' object here.
        If mStation Is Nothing Then mStation = New CompassStationServer.clsStation

        rsIPAddressMap = New ADODB.Recordset
        rsIPAddressMap = mStation.CompterIPList

        ' A Nothing recordset means there is no list, so Edit and Delete are disabled.
        If Not rsIPAddressMap Is Nothing Then
            Dim dsIPAddressMap As New DataTable
            dsIPAddressMap = AddDataToDataSet(rsIPAddressMap)
            dgIPAddressMap.DataSource = dsIPAddressMap
            btn_Edit.Enabled = True
            btn_Delete.Enabled = True
        Else
            btn_Edit.Enabled = False
            btn_Delete.Enabled = False
        End If

        Dim pageData As DataTable = TryCast(dgIPAddressMap.DataSource, DataTable)
        ' With no mapping at all the station returns no recordset: page and count an empty table.
        If pageData Is Nothing Then pageData = New DataTable
        ' Computes nMaxPageNo, CurrentPage and the row bounds from the full table, before any
        ' paging is applied.
        DeterminePageBoundaries(pageData)
        ' The grid shows only the rows of the current page.
        If nMaxPageNo > 1 Then dgIPAddressMap.DataSource = PageRows(pageData, LowerBoundary, UpperBoundary)

        ' Per the tooltips set in Load: 0 is first, 1 previous, 2 next, 3 last and 4 go. Page 1 of
        ' 3 disables first and previous and enables next and last; page 3 of 3 does the reverse; a
        ' middle page enables all four.
        If nMaxPageNo > 1 Then
            _cmdPrevPage_0.Visible = True
            _cmdPrevPage_1.Visible = True
            _cmdPrevPage_2.Visible = True
            _cmdPrevPage_3.Visible = True
            _cmdPrevPage_4.Visible = True
            txtPageNumber.Visible = True
            lblRecords.Visible = True
            If CurrentPage <= 1 Then
                _cmdPrevPage_0.Enabled = False
            End If
            ' Previous is disabled up front and is re-enabled by the branches below only when
            ' CurrentPage is above 1.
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
            lblRecords.Text = I18N(112, "Page ") & CurrentPage & I18N(113, " Of ") & nMaxPageNo
        Else
            _cmdPrevPage_0.Visible = False
            _cmdPrevPage_1.Visible = False
            _cmdPrevPage_2.Visible = False
            _cmdPrevPage_3.Visible = False
            _cmdPrevPage_4.Visible = False
            txtPageNumber.Visible = False
            lblRecords.Visible = False
        End If
        ' The count covers the whole table, not the page: 2500 rows shows "2500 Records" on every
        ' page.
        LblTotRecords.Visible = True
        LblTotRecords.Text = pageData.Rows.Count & I18N(588, " Records")

        If rsIPAddressMap IsNot Nothing Then
            rsIPAddressMap = Nothing
        End If

    End Sub

    ''' <summary>
    ''' Copies every record, from the first to EOF, into a new table of three string columns whose
    ''' names the grid columns bind to. Because rs is passed ByRef, the caller's recordset is left
    ''' positioned at EOF.
    ''' </summary>
    Public Function AddDataToDataSet(ByRef rs As ADODB.Recordset) As DataTable
        Dim dbDataTable As New DataTable
        Dim column As DataColumn
        Dim row As DataRow
        Dim StringType As Type = Type.GetType("System.String")

        column = New DataColumn("IPAddr_Index", StringType)
        dbDataTable.Columns.Add(column)
        column = New DataColumn("Device", StringType)
        dbDataTable.Columns.Add(column)
        column = New DataColumn("IP_Address", StringType)
        dbDataTable.Columns.Add(column)

        ' Rewinds first so that all records are copied, whatever the cursor position was.
        rs.MoveFirst()

        Do While rs.EOF = False
            row = dbDataTable.NewRow()
            ' Device_IPAddress_ID becomes IPAddr_Index, the key that the delete and edit handlers
            ' later read from the grid.
            row("IPAddr_Index") = rs.Fields("Device_IPAddress_ID").Value.ToString
            row("Device") = rs.Fields("Device").Value.ToString
            row("IP_Address") = rs.Fields("IPAddress").Value.ToString
            dbDataTable.Rows.Add(row)

            rs.MoveNext()
        Loop

        AddDataToDataSet = dbDataTable

    End Function

    Private Sub btn_Delete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Delete.Click

        Dim CompterName As String
        Dim RemoteIP As String
        Dim ConfirmText As String
        Dim Recordid As String
        ' A selected row must exist, because SelectedRows(0) is read before the prompt is shown.
        CompterName = dgIPAddressMap.SelectedRows(0).Cells("Device").Value.ToString
        RemoteIP = dgIPAddressMap.SelectedRows(0).Cells.Item("IP_Address").Value
        ConfirmText = I18N(564, "Delete Computer name and IP Address -") & CompterName & " -" & RemoteIP & " ?"

        Select Case MessageBox.Show(ConfirmText, CAPTION, MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            Case Windows.Forms.DialogResult.Yes
                ' Cells(0) is the hidden IPAddr_Index column; its text must parse as an Integer,
                ' otherwise Integer.Parse throws.
                Recordid = dgIPAddressMap.SelectedRows(0).Cells(0).Value
                mStation.DeleteCompterIP(Integer.Parse(Recordid))
                ' Reloads so the deleted mapping disappears; NavClicked is "" here, so the current
                ' page is kept.
                Fill_Data_dgIPAddressMap()
            Case Else
        End Select

    End Sub

    ''' <summary>
    ''' Drops the references before the form closes; this handler is the only place in the form
    ''' where they are cleared.
    ''' </summary>
    Private Sub btn_Close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Close.Click
        'Release the Data Object from memory
        If Not objDbpanelServer Is Nothing Then
            objDbpanelServer = Nothing
        End If
        If Not mStation Is Nothing Then
            mStation = Nothing
        End If
        Me.Close()

    End Sub

    Private Sub btn_Add_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Add.Click
        Dim frm As New FrmDevIPMap
        frm.State = 1
        frm.Device.Text = ""
        frm.edTransIPAddr.Text = "0.0.0.0"
        frm.ShowDialog()
        frm.Dispose()
        frm = Nothing

    End Sub

    ''' <summary>
    ''' Opens the same dialog with State 2 and the selected row's index, device and IP; like Add, it
    ''' needs a selected row and does not reload the grid.
    ''' </summary>
    Private Sub btn_Edit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Edit.Click
        Dim frm As New FrmDevIPMap
        frm.State = 2
        frm.IPIndex = dgIPAddressMap.SelectedRows(0).Cells("IPAddr_Index").Value
        frm.Device.Text = dgIPAddressMap.SelectedRows(0).Cells("Device").Value.ToString
        frm.edTransIPAddr.Text = dgIPAddressMap.SelectedRows(0).Cells("IP_Address").Value
        frm.ShowDialog()
        frm.Dispose()
        frm = Nothing
    End Sub

    ''' <summary>
    ''' Validates txtPageNumber into nPageNo, then refills with NavClicked set to Go so that
    ''' DeterminePageBoundaries jumps to that page.
    ''' </summary>
    Private Sub _cmdPrevPage_4_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _cmdPrevPage_4.Click
        If txtPageNumber.Text = "" Then
            MessageBox.Show(I18N("frmTemplates.cmdPrevPage_4.Tooltip", "Click on this button to see the results of the Page Number entered"), DOWNLOAD_CAPTION)
            Exit Sub
        End If

        NavClicked = NavButton.Go.ToString

        ' KeyPress filtering does not see pasted text, so the box can still hold non-numeric
        ' input; that input falls to the page-1 branch.
        If IsNumeric(txtPageNumber.Text) Then
            ' Only values below 32768 reach CInt; larger ones reset the target to page 1.
            If CDbl(txtPageNumber.Text) < 32768 Then nPageNo = CInt(txtPageNumber.Text)
            If CDbl(txtPageNumber.Text) >= 32768 Then   '32768 = Max value the column can hold.
                MsgBox(I18N(206, "Invalid Page Number Specified. Displaying the First Page..."), _
                            MsgBoxStyle.Information + MsgBoxStyle.OkOnly, DOWNLOAD_CAPTION)
                txtPageNumber.Focus()
                nPageNo = 1
            End If
        Else
            'Display an error message
            MsgBox(I18N(206, "Invalid Page Number Specified. Displaying the First Page..."), _
                        MsgBoxStyle.Information + MsgBoxStyle.OkOnly, DOWNLOAD_CAPTION)
            txtPageNumber.Focus()
            nPageNo = 1
        End If

        ' Clamps to the real range: with 3 pages, entering 5 shows page 3 with the last-page
        ' message, and entering 0 shows page 1.
        If nPageNo > nMaxPageNo Then
            nPageNo = nMaxPageNo
            MsgBox(I18N(207, "Invalid Page Number Specified. Displaying the Last Page..."), _
                        MsgBoxStyle.Information + MsgBoxStyle.OkOnly, DOWNLOAD_CAPTION)
            txtPageNumber.Focus()
        ElseIf nPageNo < 1 Then
            nPageNo = 1
            MsgBox(I18N(206, "Invalid Page Number Specified. Displaying the First Page..."), _
                        MsgBoxStyle.Information + MsgBoxStyle.OkOnly, DOWNLOAD_CAPTION)
            txtPageNumber.Focus()
        End If
        Fill_Data_dgIPAddressMap()
        ' Cleared after the refill so later refills, such as the one after a delete, take the
        ' default case and stay on the current page.
        Me.NavClicked = ""
    End Sub

    ''' <summary>
    ''' Sets page 1, refills, then replaces the "Page X Of N" label with the current record
    ''' position.
    ''' </summary>
    Private Sub _cmdPrevPage_0_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _cmdPrevPage_0.Click
        Dim index As Integer
        txtPageNumber.Text = ""
        NavClicked = NavButton.FirstRec.ToString
        nPageNo = 1
        Fill_Data_dgIPAddressMap()
        Me.NavClicked = ""
        If dgIPAddressMap.CurrentRow IsNot Nothing Then
            ' LowerBoundary is 1-based, so with the first row current on page 2 this gives 0 +
            ' 1025, shown as "Record 1025 of 2048".
            index = dgIPAddressMap.CurrentRow.Index + LowerBoundary
            lblRecords.Text = I18N(115, "Record ") & index & I18N("FrmMDL.lblTotalPagesMDll", " of ") & UpperBoundary
        End If
    End Sub

    Private Sub _cmdPrevPage_1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _cmdPrevPage_1.Click

        Dim index As Integer
        txtPageNumber.Text = ""
        ' For Previous and Next, DeterminePageBoundaries steps CurrentPage itself; nPageNo is
        ' moved as well so it follows along.
        NavClicked = NavButton.PreviousRec.ToString
        If nPageNo > 0 Then
            nPageNo = nPageNo - 1
        End If
        Fill_Data_dgIPAddressMap()
        Me.NavClicked = ""
        If dgIPAddressMap.CurrentRow IsNot Nothing Then
            index = dgIPAddressMap.CurrentRow.Index + LowerBoundary
            lblRecords.Text = I18N(115, "Record ") & index & I18N("FrmMDL.lblTotalPagesMDll", " of ") & UpperBoundary
        End If
    End Sub

    Private Sub _cmdPrevPage_2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _cmdPrevPage_2.Click
        Dim index As Integer
        txtPageNumber.Text = ""
        NavClicked = NavButton.NextRec.ToString
        ' Next never moves nPageNo past nMaxPageNo.
        If nPageNo < nMaxPageNo Then
            nPageNo = nPageNo + 1
        End If
        Fill_Data_dgIPAddressMap()
        Me.NavClicked = ""
        If dgIPAddressMap.CurrentRow IsNot Nothing Then
            index = dgIPAddressMap.CurrentRow.Index + LowerBoundary
            lblRecords.Text = I18N(115, "Record ") & index & I18N("FrmMDL.lblTotalPagesMDll", " of ") & UpperBoundary
        End If
    End Sub

    Private Sub _cmdPrevPage_3_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _cmdPrevPage_3.Click
        Dim index As Integer
        txtPageNumber.Text = ""
        NavClicked = NavButton.LastRec.ToString
        ' Last jumps straight to the final page.
        nPageNo = nMaxPageNo
        Fill_Data_dgIPAddressMap()
        Me.NavClicked = ""
        If dgIPAddressMap.CurrentRow IsNot Nothing Then
            index = dgIPAddressMap.CurrentRow.Index + LowerBoundary
            lblRecords.Text = I18N(115, "Record ") & index & I18N("FrmMDL.lblTotalPagesMDll", " of ") & UpperBoundary
        End If
    End Sub

    ''' <summary>
    ''' Lets through only digits 0-9 (codes 48-57) and backspace (8); any other key becomes Chr(0)
    ''' and is marked Handled, so it never reaches the box.
    ''' </summary>
    Private Sub txtPageNumber_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtPageNumber.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

        If (KeyAscii >= 48 And KeyAscii <= 57) Or KeyAscii = 8 Then
            'allow only numeric key press and backspace
        Else
            KeyAscii = 0
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Sets the paging fields from the full table. The page count is the row count divided by 1024,
    ''' rounded up: 2500 rows give 3 pages, 2048 give 2, and 1 to 1024 give 1. An empty table exits
    ''' before any field changes.
    ''' </summary>
    Private Sub DeterminePageBoundaries(ByVal dsPages As DataTable)
        Try
            ' This local shadows the field; its value is copied to Me.nMaxPageNo only after the
            ' Select.
            Dim nMaxPageNo As Integer = Nothing
            Dim dsTemp As DataSet
            Dim Tot_Page_Count As Integer = 0
            dsTemp = New DataSet
            Tot_Page_Count = dsPages.Rows.Count
            If PAGE_SIZE < Tot_Page_Count Then
                If Tot_Page_Count Mod PAGE_SIZE > 0 Then
                    nMaxPageNo = Tot_Page_Count \ PAGE_SIZE + 1
                Else
                    nMaxPageNo = Tot_Page_Count / PAGE_SIZE
                End If
            Else

                If Tot_Page_Count < 1 Then
                    Exit Sub
                Else
                    nMaxPageNo = 1
                End If
            End If
            Select Case NavClicked
                Case NavButton.FirstRec.ToString
                    CurrentPage = 1
                    ' Lower bound formula: 1024 times the page minus 1023, so page 1 starts at row
                    ' 1 and page 3 at row 2049.
                    LowerBoundary = PAGE_SIZE * CurrentPage - (PAGE_SIZE - 1)
                    If PAGE_SIZE < Tot_Page_Count Then
                        UpperBoundary = PAGE_SIZE * CurrentPage
                    Else
                        UpperBoundary = Tot_Page_Count
                    End If

                ' Last with 2500 rows: page 3, rows 2049 to 2500.
                Case NavButton.LastRec.ToString
                    CurrentPage = nMaxPageNo
                    LowerBoundary = PAGE_SIZE * CurrentPage - (PAGE_SIZE - 1)
                    UpperBoundary = Tot_Page_Count

                ' Next on the last page stays there, and the upper bound becomes the total row
                ' count only when the last page is reached.
                Case NavButton.NextRec.ToString
                    If CurrentPage <> nMaxPageNo Then
                        CurrentPage = CurrentPage + 1
                    End If
                    LowerBoundary = PAGE_SIZE * CurrentPage - (PAGE_SIZE - 1)
                    If CurrentPage = nMaxPageNo Then
                        UpperBoundary = Tot_Page_Count
                    Else
                        UpperBoundary = PAGE_SIZE * CurrentPage
                    End If

                Case NavButton.PreviousRec.ToString
                    If CurrentPage <> 1 Then
                        CurrentPage = CurrentPage - 1
                    End If
                    LowerBoundary = PAGE_SIZE * CurrentPage - (PAGE_SIZE - 1)
                    If PAGE_SIZE < Tot_Page_Count Then
                        UpperBoundary = PAGE_SIZE * CurrentPage
                    Else
                        UpperBoundary = Tot_Page_Count
                    End If

                ' Go uses nPageNo as its handler already clamped it.
                Case NavButton.Go.ToString
                    CurrentPage = nPageNo
                    LowerBoundary = PAGE_SIZE * CurrentPage - (PAGE_SIZE - 1)
                    If PAGE_SIZE < Tot_Page_Count And CurrentPage <> nMaxPageNo Then
                        UpperBoundary = PAGE_SIZE * CurrentPage
                    Else
                        UpperBoundary = Tot_Page_Count
                    End If

                ' Any other NavClicked value, including "", keeps CurrentPage and only recomputes
                ' the bounds.
                Case Else
                    LowerBoundary = PAGE_SIZE * CurrentPage - (PAGE_SIZE - 1)
                    If PAGE_SIZE < Tot_Page_Count Then
                        UpperBoundary = PAGE_SIZE * CurrentPage
                    Else
                        UpperBoundary = Tot_Page_Count
                    End If

            End Select
            ' Both IDs come from the whole table, not from the current page.
            If Not (dsPages Is Nothing) AndAlso dsPages.Rows.Count > 0 Then
                RecordID1 = dsPages.Rows(0)("IPAddr_Index").ToString()
                RecordID2 = dsPages.Rows(dsPages.Rows.Count - 1)("IPAddr_Index").ToString()
            End If
            Me.nMaxPageNo = nMaxPageNo
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

End Class
