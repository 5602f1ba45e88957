' Lists subscribers page by page, filtered by receiver, by a "begins with" value on the chosen
' sort field and by one focus panel type or all of them, and shows each row's panel name and a
' duress checkbox. The load handler and every navigation button end in btnsearch_Click, which
' fetches one server page, adds the computed columns and asks GetduressState for each row's duress
' flag. FillGridDetails then copies and sorts the rows, has DeterminePageBoundaries work out page
' and record numbers, sets up the navigation buttons and binds the grid. The paging fields and the
' shared E2 byte buffers carry state between these steps, so the buffers must be filled in the
' order GetduressState uses.
Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices
Imports System.Data.Odbc
Imports System.Math
Imports DBPanelServerDNET
Imports PTServerDNET
Imports ADODB
Imports Microsoft.VisualBasic
Imports System.Collections.Generic
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Public Class FrmDuressStatus
    Inherits System.Windows.Forms.Form

#Region "Variables"
    Dim strwhr As String
    ''' <summary>
    ''' Rows per page. DeterminePageBoundaries also writes the literal 1024 beside this constant, so
    ''' both must change together.
    ''' </summary>
    Const PAGE_SIZE As Integer = 1024
    Dim LBoundary As Integer
    Dim UBoundary As Integer
    ''' <summary>
    ''' Holds the name of a NavButton member while a navigation click runs. It is reset to ""
    ''' afterwards, which sends a plain search to the Case Else branch of DeterminePageBoundaries.
    ''' </summary>
    Dim NavClicked As String = ""
    ''' <summary>
    ''' Set by DeterminePageBoundaries to the account_id of the first and the last row of the
    ''' imported table. FillGridDetails uses the pair as a row filter range.
    ''' </summary>
    Dim RecordID1 As String = ""
    Dim RecordID2 As String = ""
    ''' <summary>
    ''' Page number shown in the "Page x Of y" label. Only DeterminePageBoundaries moves it,
    ''' separately from nPageNo, which is the page requested from the server.
    ''' </summary>
    Dim CurrentPage As Integer = 1
    ''' <summary>
    ''' Global feature id read from the uncompressed E2 data by Get_Gfid_Value.
    ''' </summary>
    Private Const DURESS_GFID As Int16 = 1892
    ''' <summary>
    ''' Global feature id looked up in the non_e2_features table for the panel type revisions listed
    ''' in GetduressState.
    ''' </summary>
    Private Const NE2_DURESS_GFID As Int16 = 5144
    Public aE2LengthCollection As New Dictionary(Of String, String)
    ''' <summary>
    ''' The member names, taken through ToString, are the strings stored in NavClicked and matched
    ''' in DeterminePageBoundaries.
    ''' </summary>
    Public Enum NavButton
        FirstRec
        NextRec
        PreviousRec
        LastRec
        Go
    End Enum
    Dim selSortItem As String
    ''' <summary>
    ''' Panel type revision id of every record from Fillpanellist, including ones whose name is not
    ''' added to the combo. Used when "&lt; All Focus Panels &gt;" is selected.
    ''' </summary>
    Dim AllFocus() As Integer
    Dim dsSubscriberList As DataSet
    ''' <summary>
    ''' nPageNo is the page requested from AllSubscribers_Paging, nTotalRec is the server's total
    ''' row count, and nMaxPageNo is the page count derived from that total.
    ''' </summary>
    Dim nPageNo As Integer
    Dim nTotalRec As Integer
    Dim nMaxPageNo As Integer
    ''' <summary>
    ''' First and last 1-based record numbers of the current page, used for the "Record n of m"
    ''' label. For example, page 2 gives 1025 and 2048.
    ''' </summary>
    Dim LowerBoundary As Integer = 0
    Dim UpperBoundary As Integer = 0
    ''' <summary>
    ''' Sorted copy of the current page's rows, which the grid's DataView wraps.
    ''' </summary>
    Private dt_Duress As DataTable
    ''' <summary>
    ''' DataView sort column. The default matches sort option 0 and the computed "Rcvr - Acct #"
    ''' column.
    ''' </summary>
    Dim sortString As String = "Rcvr - Acct #"
#End Region

#Region "Private Methods"

    ''' <summary>
    ''' Loads the product caches, fills the sort and panel combos, builds the grid columns and runs
    ''' the first search on page 1 through the first-page path. Errors are only logged.
    ''' </summary>
    Private Sub FrmDuress_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        On Error GoTo TheError

        ' The product caches are loaded first because panelNameUsed is called on them by
        ' Fillpanellist and fillpanelnames.
        If Products.grecAllProducts Is Nothing Then Products.getAllProducts()
        If Products.grecPA32 Is Nothing Then Products.getPA32()

        Dim captionSection1 As String = "user_field1"
        Dim captionSection2 As String = "user_field2"

        txtPageNumber.Clear()
        NavClicked = NavButton.FirstRec.ToString
        If cmbsort.Items.Count > 0 Then
            cmbsort.Items.Clear()
        End If

        ' Both caption variables go through UserDefinedCaptions before they are used as the labels
        ' of sort options 7 and 8.
        UserDefinedCaptions(captionSection1, captionSection2)
        cmbsort.Items.Add("1 - Rcvr - Acct #")
        cmbsort.Items.Add("2 - Last Name")
        cmbsort.Items.Add("3 - First Name")
        cmbsort.Items.Add("4 - Zip Code")
        cmbsort.Items.Add("5 - Business")
        cmbsort.Items.Add("6 - Panel Phone")
        cmbsort.Items.Add("7 - " + captionSection1)
        cmbsort.Items.Add("8 - " + captionSection2)

        ' Moving the index from -1 (after the clear) to 0 raises SelectedIndexChanged, which sets
        ' the labels, MaxLength and sortString before the first search.
        cmbsort.SelectedIndex = 0
        txtrcvr.Clear()
        txtbegin.Clear()
        setup_columns()

        ' Must run before the next line, because it builds strFocusPtrid, and before the search,
        ' because it selects the combo entry that btnsearch_Click reads.
        Fillpanellist()

        ' Loads the E2 length for each focus revision id. GetduressState needs these lengths to
        ' uncompress each panel's data.
        aDictionaryCollection = Fill_E2_Length_focus(strFocusPtrid)

        'Setting & Retrieving subscriber details.
        nPageNo = 1
        ' Passing the first-page button as sender matches the first-page path, since NavClicked is
        ' FirstRec here.
        btnsearch_Click(_cmdPrevPage_0, New System.EventArgs())

        System.Windows.Forms.Cursor.Current = Cursors.Default


        Exit Sub
TheError:
        LogTraceError(0, "****ERROR***FrmDuress_Load", Err.Description, Err.Number)
    End Sub
    Private Sub CmdBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdBack.Click
        Me.Close()

        Exit Sub

    End Sub
    
    ''' <summary>
    ''' Go button. It turns the typed page into nPageNo, clamps it to 1..nMaxPageNo with a message
    ''' when it is out of range, writes the result back into the text box and searches.
    ''' </summary>
    Private Sub _cmdPrevPage_4_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles _cmdPrevPage_4.Click
        If txtPageNumber.Text = "" Then
            System.Windows.Forms.MessageBox.Show("Please enter a page number and click on Go.", DOWNLOAD_CAPTION)
            Exit Sub
        End If
        NavClicked = NavButton.Go.ToString
        If IsNumeric(txtPageNumber.Text) Then
            ' Values of 32768 or more are rejected before CShort, which would overflow above
            ' 32767.
            If CDbl(txtPageNumber.Text) < 32768 Then nPageNo = CShort(txtPageNumber.Text)
            If CDbl(txtPageNumber.Text) >= 32768 Then
                MsgBox("Invalid Page Number Specified. Displaying the First Page...", vbInformation, DOWNLOAD_CAPTION)
                txtPageNumber.Focus()
                nPageNo = 1
            End If
        Else
            MsgBox("Invalid Page Number Specified. Displaying the First Page...", vbInformation, DOWNLOAD_CAPTION)
            txtPageNumber.Focus()
            nPageNo = 1
        End If
        ' For example, typing 7 with 3 pages shows page 3, and typing 0 shows page 1.
        If nPageNo > nMaxPageNo Then
            nPageNo = nMaxPageNo
            MsgBox("Invalid Page Number Specified. Displaying the Last Page...", vbInformation, DOWNLOAD_CAPTION)
            txtPageNumber.Focus()
        ElseIf nPageNo < 1 Then
            nPageNo = 1
            MsgBox("Invalid Page Number Specified. Displaying the First Page...", vbInformation, DOWNLOAD_CAPTION)
            txtPageNumber.Focus()
        End If
        ' btnsearch_Click rereads this text box, so it must hold the clamped value.
        txtPageNumber.Text = CStr(nPageNo)
        btnsearch_Click(_cmdPrevPage_4, New System.EventArgs())
        NavClicked = ""
    End Sub
    ''' <summary>
    ''' First-page button. The page text is cleared so that btnsearch_Click keeps nPageNo = 1
    ''' instead of rereading the box.
    ''' </summary>
    Private Sub _cmdPrevPage_0_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _cmdPrevPage_0.Click
        txtPageNumber.Text = ""
        NavClicked = NavButton.FirstRec.ToString
        nPageNo = 1
        btnsearch_Click(_cmdPrevPage_0, New System.EventArgs())
        NavClicked = ""
    End Sub
    ''' <summary>
    ''' Previous-page button. nPageNo only decreases while it is above 0, and
    ''' DeterminePageBoundaries separately keeps CurrentPage at 1 or more.
    ''' </summary>
    Private Sub _cmdPrevPage_1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _cmdPrevPage_1.Click
        txtPageNumber.Text = ""
        NavClicked = NavButton.PreviousRec.ToString
        If nPageNo > 0 Then
            nPageNo -= 1
        End If
        btnsearch_Click(_cmdPrevPage_1, New System.EventArgs())
        NavClicked = ""
    End Sub
    ''' <summary>
    ''' Next-page button. nPageNo does not go past nMaxPageNo from the last search.
    ''' </summary>
    Private Sub _cmdPrevPage_2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _cmdPrevPage_2.Click
        txtPageNumber.Text = ""
        NavClicked = NavButton.NextRec.ToString
        If nPageNo < nMaxPageNo Then
            nPageNo += 1
        End If
        btnsearch_Click(_cmdPrevPage_2, New System.EventArgs())
        NavClicked = ""
    End Sub
    ''' <summary>
    ''' Last-page button. It requests page nMaxPageNo, and DeterminePageBoundaries sets CurrentPage
    ''' to the page count it computes.
    ''' </summary>
    Private Sub _cmdPrevPage_3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _cmdPrevPage_3.Click
        txtPageNumber.Text = ""
        NavClicked = NavButton.LastRec.ToString
        nPageNo = nMaxPageNo
        btnsearch_Click(_cmdPrevPage_3, New System.EventArgs())
        NavClicked = ""
    End Sub
    ''' <summary>
    ''' Allows only digits 0-9 (Keys.D0..D9 equal the ASCII digit codes) and backspace (8). Any
    ''' other key becomes character 0 and is marked handled, so it is dropped.
    ''' </summary>
    Private Sub txtPageNumber_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtPageNumber.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii >= System.Windows.Forms.Keys.D0 And KeyAscii <= System.Windows.Forms.Keys.D9 _
        Or KeyAscii = 8 Then
        Else
            KeyAscii = 0
        End If
        e.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    
    ''' <summary>
    ''' Updates the filter labels for the chosen sort option, refreshes MaxLength and sortString,
    ''' and moves focus to the box that should be typed in next.
    ''' </summary>
    Private Sub cmbsort_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbsort.SelectedIndexChanged
        On Error GoTo TheError
        Dim iIndex As Short
        Dim strText As String
        Dim strFocus As String
        iIndex = cmbsort.SelectedIndex
        Select Case iIndex
            Case 0
                txtbegin.Visible = True
                Label2.Visible = True
                Label2.Text = "Receiver"
                txtrcvr.Visible = True
                ' Mid from position 5 drops the four-character "n - " prefix. For example, "2 -
                ' Last Name" gives "Last Name" and the label "Last Name Begins with".
                strText = Mid(VB6.GetItemString(cmbsort, iIndex), 5)
                Label3.Text = "Acct # Begins with"
                strFocus = "Receiver"
            Case Else
                txtbegin.Visible = True
                strText = Mid(VB6.GetItemString(cmbsort, iIndex), 5)
                Label2.Text = "Receiver"

                Label3.Text = strText & " Begins with"
                strFocus = "Begin"
                If iIndex = 0 Then
                    Label2.Visible = True
                    txtrcvr.Visible = True
                    strFocus = "Receiver"
                Else
                    Label2.Visible = True
                    txtrcvr.Visible = True
                    strFocus = "Begin"
                End If
        End Select
        ' Called before focusing so that the begin box already has the new field's MaxLength.
        set_txtbegin_length()
        If strFocus = "Receiver" Then
            txtrcvr.Focus()
        ElseIf strFocus = "Begin" Then
            txtbegin.Focus()
        End If
TheExit:
        Exit Sub
TheError:
        Select Case Err.Number
            Case Else
                MsgBox(Err.Number & vbCr & ErrorToString(), MsgBoxStyle.Information, "cmbsort_SelectedIndexChanged")
        End Select
        Resume TheExit
    End Sub

    ''' <summary>
    ''' For the selected sort index, sets the begin box's maximum length and the column name
    ''' (sortString) that FillGridDetails sorts the view by. Every sortString must name a column in
    ''' the fetched table, or the view sort fails inside FillGridDetails' Try block.
    ''' </summary>
    Private Sub set_txtbegin_length()
        On Error GoTo TheError
        Select Case cmbsort.SelectedIndex
            Case 0 ' Rcvr - ACCT#
                txtbegin.MaxLength = gMaxAccountNumberSize
                selSortItem = "CompiranhaView.Receiver_Group, CompiranhaView.account_number"
                ' Matches the computed column that btnsearch_Click adds, so this option sorts on
                ' receiver group plus account number.
                sortString = "Rcvr - Acct #"
            Case 1 ' Lastname
                txtbegin.MaxLength = 20
                selSortItem = " CompiranhaView.last_name "
                sortString = "last_name"
            Case 2 ' first name
                txtbegin.MaxLength = 15
                selSortItem = " CompiranhaView.first_name "
                sortString = "first_name"
            Case 3 ' zip code
                txtbegin.MaxLength = 9
                selSortItem = " CompiranhaView.zip "
                sortString = "zip"
            Case 4 ' business
                txtbegin.MaxLength = 30
                selSortItem = " CompiranhaView.Business "
                sortString = "Business"
                ' PS 22150  CR 16441 for this distributor the business field is 41 chars
                If g_IsRENVENOR Then
                    txtbegin.MaxLength = 41
                End If
            Case 5 ' Panel phone
                txtbegin.MaxLength = 20
                selSortItem = " CompiranhaView.panel_phone "
                sortString = "panel_phone"
            Case 6 ' User Field 1
                txtbegin.MaxLength = 50
                selSortItem = " CompiranhaView.User_Field1 "
                sortString = "User_Field1"
            Case 7 ' User field 2
                txtbegin.MaxLength = 50
                selSortItem = " CompiranhaView.User_Field2 "
                sortString = "User_Field2"
        End Select

TheExit:
        Exit Sub
TheError:
        Select Case Err.Number
            Case Else
                DisplayErrorMsg(Err.Number, Err.Description, "set_txtbegin_length")
        End Select
        Resume TheExit
        Resume

    End Sub

    ''' <summary>
    ''' Rebuilds the grid's three bound columns. Each DataPropertyName must match a column name that
    ''' btnsearch_Click adds or receives: "Rcvr - Acct #", "Panel_names" and "Duress_Status".
    ''' </summary>
    Private Sub setup_columns()
        On Error GoTo TheError

        ' Repeats the clear until no columns remain, so nothing from an earlier call is left
        ' before the adds below.
        While DgDuressRpt.Columns.Count <> 0
            DgDuressRpt.Columns.Clear()
        End While

        Dim dctextcol As New DataGridViewTextBoxColumn
        Dim dcbox As DataGridViewCheckBoxColumn
        ' Without this, the grid would also show every raw column of the fetched table.
        DgDuressRpt.AutoGenerateColumns = False

        With dctextcol
            .Visible = True
            .DataPropertyName = "Rcvr - Acct #"
            .Name = "Rcvr - Acct #"
            .Width = 500
        End With
        DgDuressRpt.Columns.Add(dctextcol)

        dctextcol = New DataGridViewTextBoxColumn
        With dctextcol
            .Visible = True
            .DataPropertyName = "Panel_names"
            .Name = "Panel Name"
            .Width = 400
        End With
        DgDuressRpt.Columns.Add(dctextcol)

        dcbox = New DataGridViewCheckBoxColumn
        With dcbox
            .Visible = True
            .DataPropertyName = "Duress_Status"
            .Name = "Duress status"
            .Width = 200

        End With
        DgDuressRpt.Columns.Add(dcbox)

TheExit:
        LogTraceInfo(0, "Download32.exe->frmduress.frm->setup_columns", "Fn exit")
        Exit Sub
TheError:
        LogTraceError(0, "Download32.exe->frmduress.frm->setup_columns", Err.Description, Err.Number)
        Select Case Err.Number
            Case Else
                DisplayErrorMsg(Err.Number, Err.Description, "setup_columns")
        End Select
        Resume TheExit
        Resume
    End Sub
    ''' <summary>
    ''' Runs one paged search. It builds the revision id list from the panel combo, fetches page
    ''' nPageNo from the server, adds the receiver-account, panel name and duress columns when
    ''' needed, fills the grid and updates the record label.
    ''' </summary>
    Private Sub btnsearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnsearch.Click
        Dim typVal As clsSort
        typVal = New clsSort
        Dim objProducts As PTServerDNET.clsProducts
        Dim objServer As DBPanelServerDNET.DBStation
        objServer = New DBStation
        dsSubscriberList = New DataSet
        Dim PRTID(0) As Integer
        Dim objRs As ADODB.Recordset
        Dim rows As Short
        Dim i As Short
        Dim selStr As String
        Dim aColumnSortExpression As DataColumn
        Dim aColumn As DataColumn
        Dim type As System.Type
        With typVal
            .begin = txtbegin.Text
            .rcvr = txtrcvr.Text
            .Index = cmbsort.SelectedIndex
            ' A value of 0 is the "< All Focus Panels >" entry that Fillpanellist adds. Any other
            ' value is one panel type revision id.
            .ptrid = VB6.GetItemData(CmbPanelList, CmbPanelList.SelectedIndex)
            'PS 26667 CR 20088 new button if checked includes all revs
            If Not chkAllRevisions.Checked Then
                .AllRevs = 0
            Else
                .AllRevs = -1
            End If
        End With
        ' When all revisions are checked, PanelTypeAllRevs supplies the ids. GetRows returns a
        ' fields-by-rows array, so AR(0, i) is row i's panel_type_rev_id. The ids fill slots 1 to
        ' rows+1, and slot 0 keeps its default of zero.
        If typVal.ptrid <> 0 Then ' a Focus was chosen
            If typVal.AllRevs = -1 Then ' "all Revisions is checked do the search for all revisions
                objRs = New ADODB.Recordset
                objProducts = New clsProducts
                objRs = objProducts.PanelTypeAllRevs(typVal.ptrid)
                If Not objRs Is Nothing Then
                    Dim AR
                    AR = objRs.GetRows(GetRowsOptionEnum.adGetRowsRest, BookmarkEnum.adBookmarkFirst, "panel_type_rev_id")
                    rows = UBound(AR, 2)
                    ReDim PRTID(rows + 1)
                    For i = 0 To rows
                        PRTID(i + 1) = AR(0, i)
                    Next
                    objRs = Nothing

                End If
            Else
                ' Two slots: slot 0 holds the chosen id and slot 1 stays zero.
                ReDim PRTID(1)
                PRTID(0) = typVal.ptrid
            End If
        ElseIf typVal.ptrid = 0 Then 'all focus panels
            ' Copies every element of AllFocus, so its upper bound and count match.
            ReDim PRTID(UBound(AllFocus))
            Array.Copy(AllFocus, PRTID, UBound(AllFocus) + 1)
        End If
         
       

        If cmbsort.SelectedIndex = -1 Then
            selStr = ""
        Else

        End If

        ' A typed page number overrides nPageNo. The navigation handlers clear the box so that
        ' their own nPageNo is used instead.
        If Trim(txtPageNumber.Text) <> "" Then
            nPageNo = CInt(Trim(txtPageNumber.Text))
        End If
        ' Returns one page of matches. The total count across all pages is read next from
        ' TotalRowCount, and DeterminePageBoundaries relies on it.
        dsSubscriberList = objServer.AllSubscribers_Paging(typVal.Index, _
                                                               typVal.rcvr, _
                                                               typVal.begin, _
                                                               PRTID, _
                                                               1, _
                                                               nPageNo, _
                                                               selStr, Nothing, Nothing)
        nTotalRec = objServer.TotalRowCount
        objServer = Nothing
        ' The computed columns are added only when the returned table lacks either column, and
        ' both fillpanelnames and FillDuressStatus run only in this branch.
        If Not dsSubscriberList.Tables(0).Columns.Contains("Rcvr - Acct #") Or _
           Not dsSubscriberList.Tables(0).Columns.Contains("Panel_names") Then
            type = System.Type.GetType("System.String")
            aColumn = New DataColumn("Dummy", type)
            aColumn.DefaultValue = "-"
            dsSubscriberList.Tables(0).Columns.Add(aColumn)
            aColumnSortExpression = New DataColumn()

            aColumnSortExpression.Caption = "Rcvr - Acct #"
            aColumnSortExpression.ColumnName = "Rcvr - Acct #"
            ' The Dummy column defaults to "-", so this expression joins the parts with a dash.
            ' For example, receiver_group "12" and account_number "3456" give "12-3456".
            aColumnSortExpression.Expression = "receiver_group+ Dummy + account_number"
            dsSubscriberList.Tables(0).Columns.Add(aColumnSortExpression)

            fillpanelnames()
            FillDuressStatus()

        End If
        If Not (dsSubscriberList Is Nothing) Then
            FillGridDetails(dsSubscriberList)
        End If
        ' Adding LowerBoundary turns the zero-based grid row index into a record number across all
        ' pages. For example, row 0 on page 2 shows 1025.
        If (DgDuressRpt.SelectedRows.Count > 0) Then
            lbrec.Text = "Record " & DgDuressRpt.CurrentRow.Index + LowerBoundary & " of " & UpperBoundary
        End If
    End Sub

    ''' <summary>
    ''' Fills the panel combo with "&lt; All Focus Panels &gt;" (data 0) and each named focus panel
    ''' type revision. It also records every id in AllFocus and in the comma list strFocusPtrid.
    ''' </summary>
    Private Sub Fillpanellist()
        Dim i As Short
        Dim sPanelName As String
        Dim objFocusList As New ADODB.Recordset
        Dim ObjProducts As New FIXEDDBCACHELib.UIFeatureData

        If Not ObjProducts Is Nothing Then
            ' The recordset comes back through the second argument. Its first field is read as the
            ' panel type revision id.
            ObjProducts.GetUIFeatureRSOnUIFeatureId(60030, objFocusList)
            ObjProducts = Nothing


        End If

        sPanelName = ""
        strFocusPtrid = ""

        CmbPanelList.Items.Clear()


        ' Item data 0 tells btnsearch_Click to search across AllFocus.
        CmbPanelList.Items.Add(New VB6.ListBoxItem("< All Focus Panels >", 0))

        If objFocusList.RecordCount > 0 Then

            ' Sized to the record count, so index i matches the i-th record.
            ReDim AllFocus(objFocusList.RecordCount - 1)

            objFocusList.MoveFirst()


            For i = 0 To objFocusList.RecordCount - 1


                sPanelName = Products.panelNameUsed(objFocusList.Fields(0).Value)
                ' Stored before the name check below, so ids whose names are empty or "DISABLED"
                ' are still searched under "All Focus Panels" though they get no combo entry.
                AllFocus(i) = objFocusList.Fields(0).Value

                If Not sPanelName Is Nothing AndAlso Not sPanelName = vbNullString And Not sPanelName = "DISABLED" Then

                    CmbPanelList.Items.Add(New VB6.ListBoxItem(sPanelName, objFocusList.Fields(0).Value))
                End If
                objFocusList.MoveNext()



                ' Each id is followed by a comma. The last comma is cut off after the loop, so ids
                ' 5 and 7 give "5,7".
                strFocusPtrid = strFocusPtrid & CStr(AllFocus(i)) & ","
            Next

            If strFocusPtrid.Length > 0 Then

                strFocusPtrid = strFocusPtrid.Substring(0, strFocusPtrid.Length - 1)

            End If

        End If

        ' Selecting index 0 gives btnsearch_Click a valid SelectedIndex to read item data from.
        CmbPanelList.SelectedIndex = 0


    End Sub

    ''' <summary>
    ''' Adds the Panel_names column, which defaults to "DISABLED", and overwrites each row with the
    ''' name that panelNameUsed returns for the row's panel_type_rev_id.
    ''' </summary>
    Private Sub fillpanelnames()
        Dim type As System.Type
        Dim aColumn As DataColumn
        Dim PanelRowIndex As Integer
        Dim PanelType As String
        type = System.Type.GetType("System.String")
        aColumn = New DataColumn("Panel_names", type)
        aColumn.DefaultValue = "DISABLED"
        aColumn.ColumnName = "Panel_names"
        dsSubscriberList.Tables(0).Columns.Add(aColumn)
        For PanelRowIndex = 0 To (dsSubscriberList.Tables(0).Rows.Count - 1)
            PanelType = dsSubscriberList.Tables(0).Rows(PanelRowIndex).Item("panel_type_rev_id")
            dsSubscriberList.Tables(0).Rows(PanelRowIndex).Item("Panel_names") = Products.panelNameUsed(CInt(PanelType))
        Next


    End Sub
    ''' <summary>
    ''' Copies the page's rows into dt_Duress in descending account_id order, computes the page
    ''' boundaries, shows and enables the navigation controls and binds a DataView sorted by
    ''' sortString. Any exception is shown in a message box, and the cursor is always reset.
    ''' </summary>
    Private Sub FillGridDetails(ByVal dtsTableData As DataSet)
        Try
            Me.Cursor = Cursors.WaitCursor
            Dim objtbldata As DataTable
            objtbldata = dtsTableData.Tables(0)
            ' Clone copies only the schema, so ImportRow below fills a separate table that is not
            ' tied to the dataset.
            dt_Duress = objtbldata.Clone
            Dim select_str As String = "account_id desc"
            Dim drGrid As DataRow
            For Each drGrid In objtbldata.Select(String.Empty, select_str)
                dt_Duress.ImportRow(drGrid)
            Next drGrid

            DeterminePageBoundaries(dt_Duress)

            ' With one page or none, every navigation control is hidden.
            If nMaxPageNo > 1 Then

                Me._cmdPrevPage_0.Visible = True
                Me._cmdPrevPage_1.Visible = True

                Me._cmdPrevPage_2.Visible = True
                Me._cmdPrevPage_3.Visible = True

                Me._cmdPrevPage_4.Visible = True

                Me.txtPageNumber.Visible = True
                Me.lblRecords.Visible = True

                If CurrentPage <= 1 Then
                    _cmdPrevPage_0.Enabled = False
                End If



                ' Previous starts disabled. Only the middle-page branch and the last-page branch
                ' with CurrentPage above 1 turn it back on. For example, page 1 of 3 enables only
                ' next and last, and page 3 of 3 enables only first and previous.
                Me._cmdPrevPage_1.Enabled = False

                If CurrentPage < nMaxPageNo And CurrentPage > 1 Then
                    Me._cmdPrevPage_0.Enabled = True
                    Me._cmdPrevPage_1.Enabled = True
                    Me._cmdPrevPage_2.Enabled = True
                    Me._cmdPrevPage_3.Enabled = True
                ElseIf CurrentPage >= nMaxPageNo Then
                    Me._cmdPrevPage_2.Enabled = False
                    Me._cmdPrevPage_3.Enabled = False
                    If CurrentPage > 1 Then
                        Me._cmdPrevPage_0.Enabled = True
                        Me._cmdPrevPage_1.Enabled = True
                    End If
                ElseIf CurrentPage <= 1 Then
                    Me._cmdPrevPage_0.Enabled = False
                    Me._cmdPrevPage_1.Enabled = False
                    If CurrentPage < nMaxPageNo Then
                        Me._cmdPrevPage_2.Enabled = True
                        Me._cmdPrevPage_3.Enabled = True
                    End If
                End If


                lblRecords.Text = "Page " & CurrentPage & " Of " & nMaxPageNo


            Else
                Me._cmdPrevPage_0.Visible = False
                Me._cmdPrevPage_1.Visible = False
                Me._cmdPrevPage_2.Visible = False
                Me._cmdPrevPage_3.Visible = False

                Me._cmdPrevPage_4.Visible = False
                Me.txtPageNumber.Visible = False
                Me.lblRecords.Visible = False
            End If
            Dim dvGrid As DataView = New DataView(dt_Duress)


            ' RecordID1 holds the highest account_id and RecordID2 the lowest (the table is sorted
            ' descending), so the filter covers every imported row. For example, ids from 900 down
            ' to 120 give "Account_id >= 120 and Account_id <= 900".
            If Not (RecordID2 = "" And RecordID1 = "") Then
                Dim strRowFilter As String = "Account_id >= " + RecordID2 + " and Account_id <= " + RecordID1
                dvGrid.RowFilter = strRowFilter
            End If

            ' The view is shown ascending on the chosen field, whatever the import order.
            dvGrid.Sort = sortString + " ASC"
            DgDuressRpt.DataSource = dvGrid
        Catch ex As Exception
            MessageBox.Show(ex.Message())
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Works out the page count and the current page's record range from nTotalRec according to
    ''' NavClicked. It also sets RecordID1 and RecordID2 and stores the page count in nMaxPageNo.
    ''' </summary>
    Private Sub DeterminePageBoundaries(ByVal dsPages As DataTable)
        Try
            Dim NumberOfPages As Integer = 0
            Dim dsTemp As New DataSet
            lbrec.Text = ""
            ' The server's total, not the row count of dsPages, sets the page count.
            Dim TotalRecordsToShow As Integer = nTotalRec
            If PAGE_SIZE < TotalRecordsToShow Then

                ' Rounds up. For example, 2500 records give 2500 \ 1024 + 1 = 3 pages, and 2048
                ' gives exactly 2. A total of 1024 or less gives one page.
                If TotalRecordsToShow Mod PAGE_SIZE > 0 Then
                    NumberOfPages = (TotalRecordsToShow \ PAGE_SIZE) + 1
                Else
                    NumberOfPages = TotalRecordsToShow / 1024
                End If
            ElseIf TotalRecordsToShow < 1 Then

                ' With no records it returns early, so nMaxPageNo, the boundaries and the record
                ' IDs keep their values from the previous search.
                Exit Sub
            Else
                NumberOfPages = 1
            End If


            ' Every branch sets LowerBoundary to 1024 * page - 1023. For example, page 3 gives
            ' 2049. UpperBoundary is the page end, or the total when all records fit on one page.
            Select Case NavClicked
                Case NavButton.FirstRec.ToString
                    CurrentPage = 1
                    LowerBoundary = PAGE_SIZE * CurrentPage - 1024 + 1
                    If PAGE_SIZE < TotalRecordsToShow Then
                        UpperBoundary = PAGE_SIZE * CurrentPage
                    Else
                        UpperBoundary = TotalRecordsToShow
                    End If

                ' On the last page the range ends at the total. For example, 2500 records give
                ' 2049 to 2500.
                Case NavButton.LastRec.ToString

                    CurrentPage = NumberOfPages
                    LowerBoundary = PAGE_SIZE * CurrentPage - 1024 + 1
                    UpperBoundary = TotalRecordsToShow

                ' CurrentPage stops at the page count. When it reaches the last page, the upper
                ' bound is the total.
                Case NavButton.NextRec.ToString

                    If CurrentPage <> NumberOfPages Then

                        CurrentPage += 1
                    End If


                    LowerBoundary = PAGE_SIZE * CurrentPage - 1024 + 1
                    If CurrentPage = NumberOfPages Then
                        UpperBoundary = TotalRecordsToShow
                    Else
                        UpperBoundary = PAGE_SIZE * CurrentPage
                    End If

                Case NavButton.PreviousRec.ToString
                    If CurrentPage <> 1 Then

                        CurrentPage -= 1

                    End If

                    LowerBoundary = PAGE_SIZE * CurrentPage - 1024 + 1
                    If PAGE_SIZE < TotalRecordsToShow Then
                        UpperBoundary = PAGE_SIZE * CurrentPage
                    Else
                        UpperBoundary = TotalRecordsToShow
                    End If

                ' Go takes the page straight from nPageNo, which the Go handler has already
                ' clamped. The upper bound is the total on the last page or when everything fits
                ' on one page.
                Case NavButton.Go.ToString

                    CurrentPage = nPageNo
                    LowerBoundary = PAGE_SIZE * CurrentPage - 1024 + 1
                    If PAGE_SIZE < TotalRecordsToShow And Not CurrentPage = NumberOfPages Then
                        UpperBoundary = PAGE_SIZE * CurrentPage
                    Else
                        UpperBoundary = TotalRecordsToShow
                    End If

                ' A plain search (NavClicked "") keeps the current CurrentPage and only recomputes
                ' its range.
                Case Else
                    LowerBoundary = PAGE_SIZE * CurrentPage - 1024 + 1
                    If PAGE_SIZE < TotalRecordsToShow Then
                        UpperBoundary = PAGE_SIZE * CurrentPage
                    Else
                        UpperBoundary = TotalRecordsToShow
                    End If

            End Select

            ' Rows are in descending account_id order here, so row 0 has the highest id and the
            ' last row the lowest.
            If Not dsPages Is Nothing AndAlso dsPages.Rows.Count > 0 Then
                RecordID1 = dsPages.Rows(0).Item("Account_id").ToString
                RecordID2 = dsPages.Rows(dsPages.Rows.Count - 1).Item("Account_id").ToString
            End If

            ' Updated last, so FillGridDetails sees the new count when it sets the buttons.
            nMaxPageNo = NumberOfPages

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Adds the Boolean Duress_Status column, which defaults to False, and sets each row from
    ''' GetduressState using the row's panel_type_rev_id and panel_ID. Each row opens its own
    ''' database connection.
    ''' </summary>
    Public Sub FillDuressStatus()
        Dim type As System.Type
        Dim aColumn As DataColumn
        Dim PanelRowIndex As Integer
        Dim PanelType As String
        Dim PanelID As String
        type = System.Type.GetType("System.Boolean")
        Dim status As Boolean
        Dim objDecode As Boolean

        aColumn = New DataColumn("Duress_Status", type)
        aColumn.DefaultValue = False
        aColumn.ColumnName = "Duress_Status"

        dsSubscriberList.Tables(0).Columns.Add(aColumn)
        For PanelRowIndex = 0 To (dsSubscriberList.Tables(0).Rows.Count - 1)
            PanelType = dsSubscriberList.Tables(0).Rows(PanelRowIndex).Item("panel_type_rev_id")
            PanelID = dsSubscriberList.Tables(0).Rows(PanelRowIndex).Item("panel_ID")
            ' Both stored values are converted to Integer, so a non-numeric value throws out of
            ' this method.
            objDecode = GetduressState(CInt(PanelType), CInt(PanelID))

            dsSubscriberList.Tables(0).Rows(PanelRowIndex).Item("Duress_Status") = objDecode
        Next


    End Sub

    ''' <summary>
    ''' Returns True when the panel's stored duress setting is on. For the revision ids listed below
    ''' it reads a value from non_e2_features. For all others it uncompresses the panel's E2 data
    ''' and tests one byte of the DURESS_GFID feature. Errors are shown in a message box and leave
    ''' the default of False.
    ''' </summary>
    Public Function GetduressState(ByVal ptrid As Integer, ByVal panelid As Integer) As Boolean

        Dim objConnection As OdbcConnection
        Dim objCommand As OdbcCommand
        Dim objReader As OdbcDataReader
        Dim sqlStr As String = ""
        Dim sr As String
        Dim ret1 As Boolean
        Dim ret2 As Boolean
        Dim gfidval As String
        Try
            GetduressState = False
            ' These revision ids keep their setting as a row in non_e2_features rather than inside
            ' E2 data.
            If ptrid = 539 Or ptrid = 538 Or ptrid = 678 Or ptrid = 832 Or ptrid = 833 Or ptrid = 679 Or ptrid = 680 Or ptrid = 681 Then
                sqlStr = "SELECT  value "
                sqlStr = sqlStr & " FROM non_e2_features"
                sqlStr = sqlStr & " WHERE Panel_ID=" & panelid & _
                " and global_feature_id = " & NE2_DURESS_GFID
                objConnection = New OdbcConnection(gStrDownloadRead)
                objConnection.Open()
                objCommand = New OdbcCommand(sqlStr, objConnection)
                objReader = objCommand.ExecuteReader()
                ' If several rows match, the last one read decides. DBNull gives False, and any
                ' other value goes through CBool, so a nonzero number gives True.
                While objReader.Read = True
                    If DBNull.Value.Equals(objReader.Item(0)) Then
                        GetduressState = False
                    Else
                        GetduressState = CBool(objReader.Item(0))
                    End If
                End While
                objReader.Close()
                objConnection.Close()

            Else
                ' Reads both E2 columns. The first (e2_New) is preferred, and the long binary
                ' column is used only when the first is null.
                sqlStr = "select e2_New,e2_New_longbinary from panel_e2 where Panel_id= " & CStr(panelid)
                objConnection = New OdbcConnection(gStrDownloadRead)
                objConnection.Open()
                objCommand = New OdbcCommand(sqlStr, objConnection)
                objReader = objCommand.ExecuteReader

                compressed1E2 = Nothing
                ' The last row read wins. No row, or both columns null, leaves compressed1E2 as
                ' Nothing.
                While objReader.Read = True
                    If DBNull.Value.Equals(objReader.Item(0)) Then 'e2_new was null, so try e2_new_longbinary
                        If Not DBNull.Value.Equals(objReader.Item(1)) Then 'e2_new_longbinary is not null, e2_new was null
                            compressed1E2 = (objReader.Item(1)) 'this is new e2
                        Else
                            compressed1E2 = Nothing

                        End If
                    Else
                        compressed1E2 = objReader.Item(0) 'this is new e2

                    End If
                End While
                objReader.Close()
                objConnection.Close()
                ' A panel with no E2 data counts as not in duress.
                If IsNothing(compressed1E2) Then
                    GetduressState = False
                    Exit Function
                End If

                ' Throws when ptrid is not a key of the length dictionary. The Catch then shows
                ' the message, and the result stays False.
                E2_Length1 = aDictionaryCollection(CStr(ptrid))
                ' The order matters: compressed1E2 and E2_Length1 must be set before CheckE2Data,
                ' and CheckE2Data must fill uncompressed1E2 before Get_Gfid_Value reads it.
                ret1 = CheckE2Data()

                If ret1 Then
                    ret2 = Get_Gfid_Value(ptrid)
                    If ret2 Then
                        ' Takes the byte at index 1 of the feature data. BitConverter gives two
                        ' hex digits, for example "FF", which parse in base 16 to 255.
                        gfidval = System.Convert.ToInt32(BitConverter.ToString(varByteArray, 1, 1), 16)

                    Else
                        GetduressState = False
                        Exit Function
                    End If
                Else
                    GetduressState = False
                    Exit Function

                End If

                ' With Option Strict Off the string is compared as a number, so only a byte value
                ' of 255 (&HFF) gives True.
                If gfidval = &HFF Then
                    GetduressState = True
                Else
                    GetduressState = False
                End If
                ' Clearing both buffers stops the next panel from reusing this panel's E2 data.
                compressed1E2 = Nothing
                uncompressed1E2 = Nothing
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message(), "GetDuressState")

        End Try

    End Function
    
    ''' <summary>
    ''' Makes the search button the default so Enter runs a search, selects the whole text so typing
    ''' replaces it, and reapplies the MaxLength of the current sort field.
    ''' </summary>
    Private Sub txtbegin_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtbegin.Enter
        On Error GoTo TheError

        VB6.SetDefault(btnsearch, True)
        txtbegin.SelectionStart = 0
        txtbegin.SelectionLength = Len(txtbegin.Text)

        set_txtbegin_length()

TheExit:
        Exit Sub
TheError:
        Select Case Err.Number
            Case Else
                DisplayErrorMsg(Err.Number, Err.Description, "txtbegin_GotFocus")
        End Select
        Resume TheExit

    End Sub

    ''' <summary>
    ''' Filters keys in the begin box by sort field. An apostrophe (39) is always dropped, and a key
    ''' set to 0 is marked handled so it never reaches the box.
    ''' </summary>
    Private Sub txtbegin_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtbegin.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)

        Select Case cmbsort.SelectedIndex
            Case 0
                ' Alpha Numerics, asterisk, underscore,
                ' percent, question mark, less than, 
                ' greater than
                KeyAscii = Asc(UCase(Chr(KeyAscii)))
                ' For the receiver/account option the key is uppercased first and written back.
                ' Allowed are digits, letters B through F, backspace, '%', '*', '_', '?' and
                ' Ctrl+V (&H16).
                If (KeyAscii >= System.Windows.Forms.Keys.D0 And KeyAscii <= System.Windows.Forms.Keys.D9) _
                        Or (KeyAscii >= System.Windows.Forms.Keys.B And KeyAscii <= System.Windows.Forms.Keys.F) _
                        Or KeyAscii = 8 _
                        Or KeyAscii = 37 Or KeyAscii = 42 _
                        Or KeyAscii = 95 Or KeyAscii = 63 _
                        Or KeyAscii = &H16 Then
                Else
                    KeyAscii = 0
                End If
            Case 5
                ' numerics, Astrisk ,hash, comma, "_"
                KeyAscii = Asc(UCase(Chr(KeyAscii)))
                ' For panel phone, allowed are digits, backspace, '*', '#', ',' and Ctrl+V. The
                ' other sort options have no filter here apart from the apostrophe check below.
                If (KeyAscii >= System.Windows.Forms.Keys.D0 And KeyAscii <= System.Windows.Forms.Keys.D9) _
                Or KeyAscii = 8 _
                Or KeyAscii = 42 Or KeyAscii = 35 _
                Or KeyAscii = 44 _
                Or KeyAscii = &H16 Then
                Else
                    KeyAscii = 0
                End If
        End Select


        If KeyAscii = 39 Then
            KeyAscii = 0
        End If

        ' Writing the uppercased code back makes the box show capitals for the receiver/account
        ' option.
        e.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Selects the whole receiver text for replacement and makes search the default button, but
    ''' only while it is enabled.
    ''' </summary>
    Private Sub txtrcvr_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtrcvr.Enter
        txtrcvr.SelectionStart = 0
        txtrcvr.SelectionLength = Len(txtrcvr.Text)
        If btnsearch.Enabled Then
            VB6.SetDefault(btnsearch, True)
        End If

    End Sub

    ''' <summary>
    ''' Drops apostrophes (39) and vertical bars (124) from the receiver box. Every other key passes
    ''' through unchanged.
    ''' </summary>
    Private Sub txtrcvr_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtrcvr.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)

        If KeyAscii = 39 Or KeyAscii = 124 Then
            KeyAscii = 0
        End If

        e.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Feature bytes returned by Get_Gfid_Value. GetduressState reads the byte at index 1.
    ''' </summary>
    <MarshalAs(UnmanagedType.SafeArray)> Dim varByteArray() As Byte

    ''' <summary>
    ''' Compressed E2 data read by GetduressState, and the output of CheckE2Data. Both are class
    ''' fields because the three methods share them without parameters.
    ''' </summary>
    <MarshalAs(UnmanagedType.SafeArray)> Dim compressed1E2() As Byte
    <MarshalAs(UnmanagedType.SafeArray)> Dim uncompressed1E2() As Byte


    ''' <summary>
    ''' Expected uncompressed length for the current panel's revision, taken from
    ''' aDictionaryCollection before each uncompress.
    ''' </summary>
    Dim E2_Length1 As Integer
    Dim Panel_type_rev_id As String
    ''' <summary>
    ''' Comma-separated list of every focus revision id, built by Fillpanellist and passed to
    ''' Fill_E2_Length_focus on load.
    ''' </summary>
    Dim strFocusPtrid As String


    ''' <summary>
    ''' Created with the form and reused for every row: objDecode1 uncompresses, and objDecode
    ''' extracts features.
    ''' </summary>
    Dim objDecode1 As New DECODEUTILLib.E2FileManipulate
    Dim objDecode As New DECODEUTILLib.Decode

    ''' <summary>
    ''' Maps a revision id, as a string, to its E2 length. It is filled on load and read by
    ''' GetduressState.
    ''' </summary>
    Dim aDictionaryCollection As New Dictionary(Of String, String)
    ''' <summary>
    ''' Reads the DURESS_GFID feature with a repeat count of 1 from uncompressed1E2 into
    ''' varByteArray. Any exception is written to the console and gives False, and the caller then
    ''' reports no duress.
    ''' </summary>
    Public Function Get_Gfid_Value(ByVal ptrid As Integer) As Boolean
        Try

            varByteArray = objDecode.GetGlobalFtrWithRepeatCount(ptrid, DURESS_GFID, uncompressed1E2, 1)
            Get_Gfid_Value = True
        Catch ex As Exception
            System.Console.WriteLine("Error: {0}", ex)
            Get_Gfid_Value = False
        End Try
    End Function
    ''' <summary>
    ''' Uncompresses compressed1E2 into uncompressed1E2 using E2_Length1 as the expected size. It
    ''' returns False instead of throwing when the decoder fails.
    ''' </summary>
    Public Function CheckE2Data() As Boolean
        Try
            objDecode1.UnCompress(compressed1E2, E2_Length1, uncompressed1E2)

            CheckE2Data = True
        Catch ex As Exception
            System.Console.WriteLine("Error: {0}", ex)
            CheckE2Data = False
        End Try
    End Function
    ''' <summary>
    ''' Keeps the "Record n of m" label in step with the selected row. It uses the same
    ''' LowerBoundary offset as btnsearch_Click, and shows "Record 1 of" the grid's row count when
    ''' no row is current.
    ''' </summary>
    Private Sub DgDuressRpt_CurrentCellChanged(ByVal sender As System.Object, _
    ByVal e As System.EventArgs) Handles DgDuressRpt.CurrentCellChanged
        Try
            If Me.DgDuressRpt.Rows.Count > 0 Then
                If Me.DgDuressRpt.CurrentRow Is Nothing Then
                    Me.lbrec.Text = "Record 1 of " & Me.DgDuressRpt.RowCount
                Else
                    lbrec.Text = "Record " & DgDuressRpt.CurrentRow.Index + LowerBoundary & " of " & UpperBoundary
                End If
            End If
        Catch ex As Exception : MessageBox.Show(ex.Message())
        End Try

    End Sub

#End Region

End Class
