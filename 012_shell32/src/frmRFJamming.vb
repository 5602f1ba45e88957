' Lets an operator find subscriber panels whose stored E2 data has RF jamming turned off, and
' switch it on in the database, optionally assigning a mass download job at the same time. A
' search turns the checked panel families into panel_name_id lists, maps them through the shared
' Products recordset to panel_type_rev_id values, and queries subscriber rows with their
' compressed E2 blobs. It then adds display columns and works out each row's RF jamming state. For
' each row, GetRFState decompresses the blob through CheckE2Data and reads the feature through
' Get_Gfid_Value; these three share the form-level byte arrays and nRFJamValue, so they must run
' in that order. FillGridDetails shows only rows that are still off, 1024 per page, while the
' Configure button walks the checked rows and writes the updated feature bytes back for each panel
' family.
Option Explicit On
Imports System.Data
Imports PanelServer
Imports CompassErrorsDNET.clsCompassErrors
Imports System.Windows.Forms
Imports GUIUtility.CompassApplications
Imports shell32.GLOBAL_Renamed
Imports ADODB

Public Class frmRFJamming
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Compressed E2 blob of the current subscriber row; GetRFState and the Configure loop fill it,
    ''' and CheckE2Data reads it. It is marshaled as a SAFEARRAY for the COM decode calls.
    ''' </summary>
    <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.SafeArray)> Private compressedE2() As Byte = Nothing
    ''' <summary>
    ''' Decompressed E2 image written by UnCompress. Get_Gfid_Value and the Configure loop decode
    ''' the feature bytes from it, so it must be filled before either of them runs.
    ''' </summary>
    <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.SafeArray)> Private uncompressedE2() As Byte = Nothing
    ''' <summary>
    ''' Updated E2 image returned by UpdateGlobalFtrWithRepeatCount2; only its first element is
    ''' handed to UpdateE2.
    ''' </summary>
    <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.SafeArray)> Private uncompressedE2Out() As Byte
    ''' <summary>
    ''' Feature bytes returned by the decode library for the panel being examined; callers read
    ''' single bytes at fixed or end-relative offsets.
    ''' </summary>
    <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.SafeArray)> Private varByteArray() As Byte
    Dim strLynxList As String = "228,277,291,292,339,348,351,355,357,358,374,395,415,417,429,430,432,437,451,452,458,459,460,466,471,472,475,491,513,544,626,627,632,661,662,664,665,667,669,672,675,685,686,772,779,780,781,783,810,811,817,818,819,820,825,826,830,831,834,835,864,872,902,903,906,909,910,911,947,959,960,961,962,963,964,965,966,967,968,975,976,990,991,821,865,885,886,887,893,896,897,898,901,907,917,918,919,920,921,922,923,929,930,931,942,948,949,950,951,977,980,981,982,983,984,985,986,987,1011,1012,1013"
    Dim strVistaList As String = "185,186,216,313,359,363,375,377,378,379,404,418,419,422,423,424,427,434,435,436,453,457,461,463,467,468,469,473,490,492,495,500,515,522,523,525,527,528,531,532,611,615,616,621,629,630,633,636,646,647,648,649,650,658,660,663,666,684,777,790,791,792,793,794,795,796,797,798,799,804,805,806,807,808,809,852,853,854,855,856,857,858,859,860,874,875,876,877,878,879,880,881,882,883,888,889,890,891,892,925,940,941,978,979,992,993,994,995,996,997,998,999,1000,1001,1002,1003,1004,1005,1006,1007"
    Dim strVistaCommercialList As String = "143,10,328,32,232,35,12,139,215,326,229,325,142,147,254,331,396,412,161,322,397,242,323,398,414,551,349,449,529,674,866,822,846,924,380,366,450,550,677,869,847,364,431,549,619,683,926,438,530,617,668,927,447,496,689,499,688,870,848,863,867,943,952,1014,868,944,953,1015,945,954,1017,884,928,938,904,939,957,1016,958,38,462,851"
    ''' <summary>
    ''' Panel_name_id values filtered against Products.grecAllProducts when the Lynx box is checked.
    ''' The Lynx Case list in the Configure loop repeats these numbers, so both must be changed
    ''' together.
    ''' </summary>
    Friend Shared strLynxNameList As String = "76,149,151,168,170,173,176,177,196,218,223,224,240,241,242,265,279,309,317,318,319,325,328,338,340,343,346,347,352,387,389,390,391,392,395,396,397,398,399,401,402,403,406,414,415,416,419,422,423,424,425,427,438,539,543,544,546,551,555,556,557,558,559,560,561,562,563,564,565,566,567,568,569"
    ''' <summary>
    ''' Panel_name_id values used when the Vista box is checked; the Vista Case list in the
    ''' Configure loop repeats them exactly.
    ''' </summary>
    Friend Shared strVistaNameList As String = "103,104,120,154,178,184,185,186,187,220,225,226,238,249,252,263,264,270,278,280,286,287,297,299,300,301,307,320,326,327,351,436,437"
    ''' <summary>
    ''' Panel_name_id values used when the Vista Commercial box is checked; the mixed-panel Case
    ''' list in the Configure loop repeats them exactly.
    ''' </summary>
    Friend Shared strVistaCommercialNameList As String = "9,11,13,77,79,86,121,158,188,189,190,235,237,267,289,407,408,409,410,413,428,435,540,545,552,553"
    ''' <summary>
    ''' Comma-separated id list built by appending. Both GetRecords and Configure reset it to ""
    ''' when they finish, because the next build appends to whatever is left.
    ''' </summary>
    Dim strPanelList As String = ""
    ''' <summary>
    ''' Result set of GetRecords. It is cleared and refilled on each search but never replaced, so
    ''' columns added by btnsearch_Click persist between searches.
    ''' </summary>
    Dim ds As New DataSet
    ''' <summary>
    ''' Holds a NavButton name while a navigation handler reruns the search; DeterminePageBoundaries
    ''' picks the page from it, and the handlers reset it to "" afterwards.
    ''' </summary>
    Dim NavClicked As String = ""
    ''' <summary>
    ''' Page requested by the navigation handlers; only the "Go" case of DeterminePageBoundaries
    ''' reads it directly.
    ''' </summary>
    Dim nPageNo As Integer
    ''' <summary>
    ''' Count of every fetched row, set in btnsearch_Click before FillGridDetails drops rows that
    ''' are already on or disabled.
    ''' </summary>
    Dim nTotalRec As Integer
    Dim nMaxPageNo As Integer
    Dim LowerBoundary As Integer = 0
    Dim UpperBoundary As Integer = 0
    ''' <summary>
    ''' Same DataSet object as ds after a search; every fill routine and the Configure loop read its
    ''' first table.
    ''' </summary>
    Private dsSubscriberList As DataSet
    ''' <summary>
    ''' Global feature id passed to the decode library for Vista and Lynx panels; mixed panels use a
    ''' different literal id in its place.
    ''' </summary>
    Private RFJammingGFID As Integer = 2064
    ''' <summary>
    ''' Clone of the subscriber table holding only rows shown in the grid, that is, rows with RF
    ''' jamming off and a panel name other than "DISABLED".
    ''' </summary>
    Dim dt_RFJamming As DataTable
    Dim CurrentPage As Integer = 1
    ''' <summary>
    ''' Rows per grid page. For example, 2500 rows give 3 pages of 1024, 1024 and 452 rows.
    ''' </summary>
    Const PAGE_SIZE As Integer = 1024
    ''' <summary>
    ''' First and last panel_ID of the filtered table, recorded each time page boundaries are worked
    ''' out.
    ''' </summary>
    Dim RecordID1 As String = ""
    Dim RecordID2 As String = ""
    ''' <summary>
    ''' Result handed from Get_Gfid_Value to GetRFState: the first feature byte for Vista and Lynx
    ''' panels, or 0/1 for mixed panels.
    ''' </summary>
    Dim nRFJamValue As Integer
    Dim HeaderCheckBox As CheckBox = Nothing
    Dim IsHeaderCheckBoxClicked As Boolean = False
    'Represent a structure for the Mass Download Job values
    Public Structure MsdlStruct
        Dim groupname As String
        Dim group_id As Integer
    End Structure
    ''' <summary>
    ''' Active mass download groups (status = 1), loaded by setup_columns; both setup_columns and
    ''' Configure read it to EOF and then MoveFirst, so the next reader starts at the top.
    ''' </summary>
    Dim RecMDLJobs As ADODB.Recordset
#Region "GlobalVariables"
    ''' <summary>
    ''' True while the header checkbox is writing every row, so DataGridView_CellChecked does not
    ''' recompute the header state in the middle of the bulk update.
    ''' </summary>
    Private _IsSelectAllChecked As Boolean
#End Region
    Private Sub OK_Button_Click(ByVal sender As Object, ByVal e As EventArgs)
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
    Private Sub Cancel_Button_Click(ByVal sender As Object, ByVal e As EventArgs)
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
    ''' <summary>
    ''' Configure button: for each subscriber row whose grid row is checked, optionally assigns the
    ''' chosen mass download job, then decodes the panel's E2 image and enables RF jamming where the
    ''' stored feature byte is zero. The form stays disabled during the loop, and the Finally block
    ''' re-enables it and restores the cursor even when an exception escapes.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnConfigure.Click
        Try
            Me.Cursor = Cursors.WaitCursor
            ' An empty grid means no search has returned rows yet.
            If DgRFJamming.Rows.Count = 0 Then
                MsgBox("Please select the Accounts to Update RF Jamming.", MsgBoxStyle.Critical, "Compass 2.0 Windows Downloader")
            Else
                Dim objMigrateData As DATASERVICESLib.MigrateAccount
                Dim rs_Rev As ADODB.Recordset = Nothing
                Dim panelRevIdArr() As String
                Dim i As Integer
                Dim panelRevIdArrnew() As String
                Dim objDEC As DECODEUTILLib.Decode
                Dim objBinary As DECODEUTILLib.E2FileManipulate
                Dim temppanelIdArr As Object
                Dim panelIdArrIdx As Integer
                Dim DataPanel As Byte
                Dim PanelId As Integer
                Dim E2Length As Integer
                Dim PanelNameId As Short
                Dim x As Integer
                Dim y As Integer
                Dim PanelTypeRevID As Integer
                Dim AccNum As String
                Dim RecvAcc As String
                Dim RecvAccNum As String
                Dim AccountID As Integer
                Dim objClass As GUISubscriberTools.clsSubscriberTools
                Dim objPanelType As FIXEDDBCACHELib.PanelTypeRevData
                'represent a list
                Dim lstStruct As List(Of MsdlStruct)
                'Represent a single structure
                Dim recStruct As MsdlStruct
                'Represent a single uifeature record
                Dim uiFeature As FIXEDDBCACHELib.UIFeatureData
                Dim RecFeature As ADODB.Recordset = Nothing
                'Check for valid selection for RF jamming
                Dim SelectCheck As Integer = 0
                ' Column 2 is the RF jamming checkbox. Because the grid only lists panels that are
                ' off, this checkbox doubles as the selection of rows to update.
                For i = 0 To DgRFJamming.Rows.Count - 1
                    If DgRFJamming.Rows(i).Cells(2).Value = True Then
                        SelectCheck = SelectCheck + 1
                    End If
                Next
                If (SelectCheck = 0) Then
                    MsgBox("Please select the Accounts to Update RF Jamming.", MsgBoxStyle.Critical, "Compass 2.0 Windows Downloader")
                Else
                    'End Check for valid selection for RF jamming
                    'Get the list of Panel types currently selected by the Panellist
                    If chkLynx.CheckState = System.Windows.Forms.CheckState.Checked Then
                        strPanelList = strPanelList + strLynxNameList
                    End If

                    If chkVista.CheckState = System.Windows.Forms.CheckState.Checked Then
                        If strPanelList.Length > 0 Then
                            strPanelList = strPanelList + "," + strVistaNameList
                        Else
                            strPanelList = strPanelList + strVistaNameList
                        End If
                    End If

                    If chkVistaCommercial.CheckState = System.Windows.Forms.CheckState.Checked Then
                        If (strPanelList.Length > 0) Then
                            strPanelList = strPanelList + "," + strVistaCommercialNameList
                        Else
                            strPanelList = strPanelList + strVistaCommercialNameList
                        End If
                    End If

                    If strPanelList.Length > 0 Then
                        panelRevIdArr = strPanelList.Split(",")

                        'get all the panel revid for the corresponding panelnames
                        If Products.grecAllProducts Is Nothing Then
                            Call Products.getAllProducts()
                        End If
                        Dim count As Integer = 0
                        'initializing Dynamic Array
                        Dim alpanelRevId As New List(Of String)
                        Dim sPanelrevIdRec As String
                        ' Each panel_name_id can map to several product rows. For example, an id
                        ' with two products adds two panel_type_rev_id values to alpanelRevId.
                        For Each sPanelrevIdRec In panelRevIdArr
                            'Save Products filter & update filter
                            temppanelIdArr = Products.grecAllProducts.Filter
                            Products.grecAllProducts.Filter = ADODB.FilterGroupEnum.adFilterNone
                            Products.grecAllProducts.Filter = "panel_name_id=" & sPanelrevIdRec
                            If Products.grecAllProducts.RecordCount > 0 Then
                                For panelIdArrIdx = 0 To Products.grecAllProducts.RecordCount - 1
                                    'add the product to the Dynamic Array
                                    alpanelRevId.Add((Products.grecAllProducts.Fields("panel_type_rev_id").Value).ToString())
                                    Products.grecAllProducts.MoveNext()
                                    count = count + 1
                                Next
                            End If
                            'Restore Products filter
                            Products.grecAllProducts.Filter = temppanelIdArr
                        Next
                        'copy dynamic array to static one
                        panelRevIdArrnew = alpanelRevId.ToArray()
                        'set strPaneList to array of Panel types currently selected by the Panellist
                        strPanelList = String.Join(",", panelRevIdArrnew)

                        objMigrateData = New DATASERVICESLib.MigrateAccount
                        objBinary = New DECODEUTILLib.E2FileManipulate
                        objDEC = New DECODEUTILLib.Decode
                        'Loop for all the Panel IDs
                        Me.Enabled = False
                        ' The outer loop walks the fetched subscriber rows, not the grid, so each
                        ' row is matched to its grid row by the combined receiver and account
                        ' text.
                        For x = 0 To dsSubscriberList.Tables(0).Rows.Count - 1
                            E2Length = 0
                            PanelNameId = 0
                            PanelTypeRevID = CInt(dsSubscriberList.Tables(0).Rows(x)("panel_type_rev_id").ToString)
                            PanelId = CInt(dsSubscriberList.Tables(0).Rows(x)("panel_ID").ToString)
                            AccNum = dsSubscriberList.Tables(0).Rows(x)("account_number").ToString
                            RecvAccNum = dsSubscriberList.Tables(0).Rows(x)("receiver_group").ToString
                            ' Rebuilds the text shown in grid column 0. For example,
                            ' receiver_group "12" and account_number "3456" give "12-3456", the
                            ' same value the "Rcvr - Acct #" expression column yields with Dummy
                            ' "-".
                            RecvAcc = RecvAccNum + "-" + AccNum
                            AccountID = CInt(dsSubscriberList.Tables(0).Rows(x)("Account_id").ToString)
                            'Loop for all the Panel Accounts in the Grid
                            For y = 0 To DgRFJamming.Rows.Count - 1
                                ' A row is processed only if it is checked and its column 0 text
                                ' matches this subscriber, so unchecked or off-page rows are
                                ' skipped.
                                If (DgRFJamming.Rows(y).Cells(2).Value = True And DgRFJamming.Rows(y).Cells(0).Value.ToString = RecvAcc) Then
                                    objClass = New GUISubscriberTools.clsSubscriberTools
                                    'Configure the Mass Download Job if the mass Download Job value of that Panel from the Grid is not None
                                    If Not (DgRFJamming.Rows(y).Cells(3).Value = "None") Then
                                        Dim cunt As Integer = 0
                                        lstStruct = New List(Of MsdlStruct)
                                        ' The group list is rebuilt from RecMDLJobs for every
                                        ' matching row, and the recordset is rewound afterwards so
                                        ' the next row can read it again.
                                        While Not RecMDLJobs.EOF
                                            recStruct.group_id = CInt(RecMDLJobs.Fields("group_id").Value)
                                            recStruct.groupname = (RecMDLJobs.Fields("groupname").Value).ToString

                                            'Insert the structer to the List
                                            lstStruct.Add(recStruct)
                                            'Move to Next record in the record set
                                            RecMDLJobs.MoveNext()
                                        End While
                                        If RecMDLJobs.RecordCount > 0 Then
                                            RecMDLJobs.MoveFirst()
                                        End If
                                        ' Finds the first group whose name equals the cell text;
                                        ' Exit For stops after that single assignment.
                                        For cunt = 0 To lstStruct.Count - 1
                                            If DgRFJamming.Rows(y).Cells(3).Value = lstStruct(cunt).groupname Then
                                                uiFeature = New FIXEDDBCACHELib.UIFeatureData
                                                If Not uiFeature Is Nothing Then
                                                    ' Loads feature 40002 rows into RecFeature. The
                                                    ' Filter below then narrows them to this panel type,
                                                    ' and only when a row survives is the account number
                                                    ' padded.
                                                    uiFeature.GetUIFeatureRSOnUIFeatureId("40002", RecFeature)
                                                    uiFeature = Nothing
                                                End If

                                                If RecFeature.RecordCount > 0 Then
                                                    'Filtering Based on feature.
                                                    RecFeature.Filter = "UIFeatureID=40002 AND PanelTypeRevId=" & (PanelTypeRevID)

                                                    If RecFeature.RecordCount > 0 Then
                                                        ' Left-pads account numbers of 1 to 6 characters to
                                                        ' 10 characters. For example, "1234" has length 4,
                                                        ' so the loop runs j = 5 to 10 and prepends 6
                                                        ' spaces.
                                                        If Len(AccNum) > 0 And Len(AccNum) <= 6 Then
                                                            For j As Integer = Len(AccNum) + 1 To 10
                                                                AccNum = " " & AccNum
                                                            Next j
                                                        End If
                                                    End If
                                                End If
                                                'Trigger Mass Download Job
                                                objClass.mdll_assign(lstStruct(cunt).group_id, AccountID, RecvAccNum, AccNum, PanelTypeRevID, PanelId)
                                                Exit For
                                            End If
                                        Next
                                    End If
                                    ' DoEvents lets pending UI events run between panels; the form is
                                    ' disabled meanwhile, so no click starts a search or configure.
                                    System.Windows.Forms.Application.DoEvents()
                                    ' Reads e2_length, which UnCompress needs, and panel_name_id,
                                    ' which chooses the decode branch below; if no record comes
                                    ' back, both stay 0 and no Case matches.
                                    objPanelType = New FIXEDDBCACHELib.PanelTypeRevData
                                    objPanelType.GetPanelInfoRecord(PanelTypeRevID, rs_Rev)
                                    If (rs_Rev.RecordCount > 0) Then
                                        E2Length = CInt(rs_Rev.Fields("e2_length").Value)
                                        PanelNameId = CShort(rs_Rev.Fields("panel_name_id").Value)
                                    End If

                                    Try
                                        compressedE2 = Nothing

                                        ' The query only returns rows where at least one blob is
                                        ' non-null, so the code prefers E2_New and falls back to
                                        ' E2_New_LongBinary when E2_New is DBNull.
                                        If (IsDBNull(dsSubscriberList.Tables(0).Rows(x)("E2_New"))) Then
                                            compressedE2 = CType(dsSubscriberList.Tables(0).Rows(x)("E2_New_LongBinary"), Byte())
                                        Else
                                            compressedE2 = CType(dsSubscriberList.Tables(0).Rows(x)("E2_New"), Byte())
                                        End If
                                        If (IsNothing(compressedE2)) Then
                                            ' Leaves the grid loop for this subscriber; the outer
                                            ' loop moves on to the next row.
                                            Exit For
                                        End If
                                        objBinary.UnCompress(compressedE2, E2Length, uncompressedE2)
                                        ' The three Case lists match the three panel-family lists
                                        ' at the top of the class; a panel_name_id in none of them
                                        ' is decompressed but left unchanged.
                                        Select Case PanelNameId

                                            Case 103, 104, 120, 154, 178, 184, 185, 186, 187, 220, 225, 226, 238, 249, 252, 263, 264, 270, 278, 280, 286, 287, 297, 299, 300, 301, 307, 320, 326, 327, 351, 436, 437

                                                'Panel is a vista type so call the Decode to get the GFID for the Vista table
                                                varByteArray = objDEC.GetGlobalFtrRevIdRepeatE2(PanelTypeRevID, RFJammingGFID, uncompressedE2, 1)

                                                'get first byte of RFJamming Data and convert into integer
                                                Dim nLowNibble As Short = -2
                                                ' BitConverter gives the first byte as two hex
                                                ' digits, and Convert.ToInt32(...,16) turns it back
                                                ' into its value. For example, byte 10 becomes "0A"
                                                ' and then 10, so only a zero byte counts as off.
                                                Dim str As String = Trim(BitConverter.ToString(varByteArray, 0, 1))
                                                nLowNibble = Convert.ToInt32(str, 16)
                                                'Enable Rf Jamming if it is disabled
                                                If nLowNibble = 0 Then
                                                    Dim Value As Byte = &HFF
                                                    ' Vista panels are written with &HFF. The result is
                                                    ' saved back only when the feature byte was zero, so
                                                    ' panels that are already on are not rewritten.
                                                    uncompressedE2Out = objDEC.UpdateGlobalFtrWithRepeatCount2(PanelTypeRevID, RFJammingGFID, uncompressedE2, Value, 2, 1)
                                                    Call objMigrateData.UpdateE2(PanelId, uncompressedE2Out(0), E2Length)
                                                End If


                                            Case 76, 149, 151, 168, 170, 173, 176, 177, 196, 218, 223, 224, 240, 241, 242, 265, 279, 309, 317, 318, 319, 325, 328, 338, 340, 343, 346, 347, 352, 387, 389, 390, 391, 392, 395, 396, 397, 398, 399, 401, 402, 403, 406, 414, 415, 416, 419, 422, 423, 424, 425, 427, 438, 539, 543, 544, 546, 551, 555, 556, 557, 558, 559, 560, 561, 562, 563, 564, 565, 566, 567, 568, 569

                                                'Panel is a Lynx type so call the Decode to get the GFID for the Lynx table

                                                varByteArray = objDEC.GetGlobalFtrRevIdRepeatE2(PanelTypeRevID, RFJammingGFID, uncompressedE2, 1)

                                                'get first byte of RFJamming Data and convert into integer
                                                Dim nLowNibble As Short = -2

                                                Dim str As String = Trim(BitConverter.ToString(varByteArray, 0, 1))
                                                nLowNibble = Convert.ToInt32(str, 16)

                                                'Enable Rf Jamming if it is disabled
                                                If nLowNibble = 0 Then
                                                    Dim Value As Byte
                                                    ' For Lynx panels the written value depends on the
                                                    ' radio buttons: &H1 when "without report" is
                                                    ' checked, &H2 otherwise. Those buttons are enabled
                                                    ' only while the Lynx box is checked.
                                                    If rbRFJammingWithoutReport.Checked = True Then
                                                        Value = &H1
                                                    Else
                                                        Value = &H2
                                                    End If
                                                    uncompressedE2Out = objDEC.UpdateGlobalFtrWithRepeatCount2(PanelTypeRevID, RFJammingGFID, uncompressedE2, Value, 2, 1)
                                                    Call objMigrateData.UpdateE2(PanelId, uncompressedE2Out(0), E2Length)
                                                End If

                                            Case 9, 11, 13, 77, 79, 86, 121, 158, 188, 189, 190, 235, 237, 267, 289, 407, 408, 409, 410, 413, 428, 435, 540, 545, 552, 553

                                                'panels are mix of Lynx/ Vista type so will use Lynx Gfid for Decoding
                                                varByteArray = objDEC.GetGlobalFtrRevIdRepeatE2(PanelTypeRevID, 131, uncompressedE2, 1)
                                                Dim DataStartIndex As Integer
                                                Dim AcctNoStartIndex As Integer

                                                ' Offsets and DataPanel depend on the panel_name_id.
                                                ' For example, with a 100-byte array, ids such as
                                                ' 158 read bytes 82 and 86, while ids 9, 11, 13, 77
                                                ' and 190 read bytes 80 and 84. DataPanel is 19 only
                                                ' for the 553/545/... group and 5 otherwise.
                                                Select Case PanelNameId
                                                    Case 158, 189, 552, 413, 289, 409, 410, 86, 259, 188, 107, 407
                                                        DataStartIndex = varByteArray.Length - 18
                                                        DataPanel = 5
                                                        AcctNoStartIndex = varByteArray.Length - 14
                                                    Case 13, 9
                                                        DataPanel = 5
                                                        DataStartIndex = varByteArray.Length - 20
                                                        AcctNoStartIndex = varByteArray.Length - 16
                                                    Case 11
                                                        DataPanel = 5
                                                        DataStartIndex = varByteArray.Length - 20
                                                        AcctNoStartIndex = varByteArray.Length - 16
                                                    Case 553, 545, 235, 408, 540, 237, 428, 121, 435, 79, 267

                                                        DataPanel = 19
                                                        DataStartIndex = varByteArray.Length - 18
                                                        AcctNoStartIndex = varByteArray.Length - 14
                                                    Case 77, 190
                                                        DataPanel = 5
                                                        DataStartIndex = varByteArray.Length - 20
                                                        AcctNoStartIndex = varByteArray.Length - 16
                                                End Select
                                                'Remove the rf jamming settings
                                                Dim strstart As String = Trim(BitConverter.ToString(varByteArray, DataStartIndex, 1))
                                                Dim strAcctNo As String = Trim(BitConverter.ToString(varByteArray, AcctNoStartIndex, 1))
                                                'enabling the RF jamming
                                                If (Convert.ToInt32(strstart, 16) = 0) Or (Convert.ToInt32(strAcctNo, 16) = 0) Then
                                                    If (Convert.ToInt32(strstart, 16) = 0) Then
                                                        Call objMigrateData.UpdateSavedAccNum(PanelId, PanelTypeRevID, 131, DataStartIndex, DataPanel)
                                                    End If
                                                    If (Convert.ToInt32(strAcctNo, 16) = 0) Then
                                                        Call objMigrateData.UpdateSavedAccNum(PanelId, PanelTypeRevID, 131, AcctNoStartIndex, DataPanel)
                                                    End If
                                                End If
                                        End Select
                                    Catch ex As Exception
                                        ' A decompression or decode failure is logged with the
                                        ' row's details, and the grid loop for this subscriber
                                        ' ends; remaining subscribers are still processed.
                                        Call LogTraceInfo(0, "Download32.exe->FrmRFJamming.frm->Decompression Failed", "Panel type rev ID =" & dsSubscriberList.Tables(0).Rows(x).Item(2).ToString & "PanelID - " & PanelId & " Rcvr-Account - " & dsSubscriberList.Tables(0).Rows(x).Item(3).ToString & " - " & dsSubscriberList.Tables(0).Rows(x).Item(1).ToString)
                                        Exit For
                                    End Try
                                End If
                            Next
                            ' The shared arrays are cleared after each subscriber, so no bytes
                            ' from one panel carry over into the next row.
                            Erase varByteArray
                            Erase compressedE2
                            Erase uncompressedE2
                            Erase uncompressedE2Out
                        Next
                        If Not objMigrateData Is Nothing Then
                            objMigrateData = Nothing
                        End If
                        If Not objDEC Is Nothing Then
                            objDEC = Nothing
                        End If
                        If Not objBinary Is Nothing Then
                            objBinary = Nothing
                        End If

                        Me.Enabled = True
                        btnConfigure.Enabled = True
                        ' Shown once the loop finishes, including when some rows ended in the
                        ' logging catch; the database changes still have to be downloaded to reach
                        ' the panels.
                        MsgBox("RF Jamming Configuration has been updated successfully on the database. Download operation should be initiated to have the changes reflected on the panel", MsgBoxStyle.Information, "Compass 2.0 Windows Downloader")
                    Else
                        MsgBox("Please select the Panel list to Update RF Jamming.", MsgBoxStyle.Critical, "Compass 2.0 Windows Downloader")
                    End If
                End If
            End If
            ' Reset so that the next Configure or search starts building the panel list from
            ' empty.
            strPanelList = ""
            If btnConfigure.Enabled = False Then
                btnConfigure.Enabled = True
            End If

            If Not (varByteArray Is Nothing) Then
                varByteArray = Nothing
            End If

            If Not (compressedE2 Is Nothing) Then
                compressedE2 = Nothing
            End If

            If Not (uncompressedE2 Is Nothing) Then
                uncompressedE2 = Nothing
            End If

        Finally
            Me.Enabled = True
            Me.Cursor = Cursors.Default
        End Try
    End Sub
    Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' The report/no-report choice only affects Lynx panels, so its radio buttons follow the Lynx
    ''' checkbox.
    ''' </summary>
    Private Sub chkLynx_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkLynx.CheckedChanged
        If chkLynx.CheckState = System.Windows.Forms.CheckState.Checked Then
            rbRFJammingWithoutReport.Enabled = True
            rbRFJammingWithReport.Enabled = True
        Else
            rbRFJammingWithoutReport.Enabled = False
            rbRFJammingWithReport.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Ensures the shared product recordsets are loaded, hides paging controls until a search
    ''' produces more than one page, and builds the fixed grid columns and the header checkbox.
    ''' NavClicked starts as "FirstRec", so the first search shows page 1. Any error is logged and
    ''' loading continues no further.
    ''' </summary>
    Private Sub FrmRFJamming_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        On Error GoTo errorCatch
        'get all the products and the pa32 products
        If Products.grecAllProducts Is Nothing Then
            Call Products.getAllProducts()
        End If
        If Products.grecPA32 Is Nothing Then
            Call Products.getPA32()
        End If
        _cmdPrevPage_0.Visible = False
        _cmdPrevPage_1.Visible = False
        _cmdPrevPage_2.Visible = False
        _cmdPrevPage_3.Visible = False
        _cmdPrevPage_4.Visible = False
        txtPageNumber.Visible = False
        lblRecords.Visible = False
        LblTotRecords.Visible = False

        Dim usr1 As String
        Dim usr2 As String
        usr1 = "user_field1"
        usr2 = "user_field2"
        'Used for changing names of user fields
        txtPageNumber.Clear()
        NavClicked = FrmRFJamming.NavButton.FirstRec.ToString
        Call UserDefinedCaptions(usr1, usr2)
        Call setup_columns()
        AddSelectAllCheckBox(DgRFJamming)
        Me.nPageNo = 1
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        Exit Sub
errorCatch:
        Call LogTraceError(0, "****ERROR***FrmRFJamming", Err.Description, Err.Number)
    End Sub
    ''' <summary>
    ''' Places a checkbox over the column 2 header to act as "select all". For example, a header
    ''' rectangle at x 300 with width 100 puts the 14-pixel box at 300 + (100 - 14) / 2 = 343. Its
    ''' name "SelectAll" is how DataGridView_CellChecked finds it again.
    ''' </summary>
    Private Sub AddSelectAllCheckBox(ByVal theDataGridView As DataGridView)
        ' Declare Variables
        Dim chkSel As New System.Windows.Forms.CheckBox
        ' Set CheckBox Properties
        chkSel.Name = "SelectAll"
        chkSel.Size = New System.Drawing.Size(14, 14)
        Dim r As Rectangle = theDataGridView.GetCellDisplayRectangle(2, -1, True)
        ' Center the CheckBox in the header cell
        chkSel.Location = New Point(r.Location.X + (r.Width - chkSel.Width) / 2, r.Location.Y + (r.Height - chkSel.Height) / 2)
        chkSel.BackColor = Color.White
        ' Add CheckBox to the DataGridView
        theDataGridView.Controls.Add(chkSel)
        ' Add Events Handlers
        AddHandler chkSel.Click, AddressOf HeaderCheckBox_Click
        ' CellValueChanged keeps the header box in step with the rows, and
        ' CurrentCellDirtyStateChanged commits checkbox edits at once so that CellValueChanged
        ' fires on the click itself.
        AddHandler theDataGridView.CellValueChanged, AddressOf DataGridView_CellChecked
        AddHandler theDataGridView.CurrentCellDirtyStateChanged, AddressOf DataGridView_CurrentCellDirtyStateChanged
    End Sub

    ''' <summary>
    ''' Copies the header box state into column 2 of every row. The flag stops each of those row
    ''' changes from recalculating the header, and EndEdit commits the last edit before the flag is
    ''' cleared.
    ''' </summary>
    Private Sub HeaderCheckBox_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' Set _IsSelectAllChecked so DataGridView_CellChecked event procedure skips the header update
        _IsSelectAllChecked = True
        ' Declare Variables
        Dim HeaderCheckBox As CheckBox = CType(sender, CheckBox)
        Dim theDataGridView As DataGridView = CType(HeaderCheckBox.Parent, DataGridView)
        ' Update the Checkbox column value for each row
        For Each dr As DataGridViewRow In theDataGridView.Rows
            dr.Cells(2).Value = HeaderCheckBox.Checked
        Next
        ' Reset _IsSelectAllChecked 
        theDataGridView.EndEdit()
        _IsSelectAllChecked = False
    End Sub

    ''' <summary>
    ''' Unchecking any row clears the header box. Checking a row sets the header only if every row
    ''' is now checked; the scan stops at the first unchecked row.
    ''' </summary>
    Private Sub DataGridView_CellChecked(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
        If e.ColumnIndex = 2 Then
            'Get GridView
            Dim theDataGridView As DataGridView = CType(sender, DataGridView)

            'If _IsSelectAllChecked is not True then update the Header CheckBox from the rows of the DataGridView
            If Not _IsSelectAllChecked Then
                ' If Value = unchecked then uncheck the header checkbox
                If theDataGridView.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = False Then
                    DirectCast(theDataGridView.Controls("SelectAll"), CheckBox).Checked = False
                Else
                    ' Loop through the DataGridview
                    Dim IsAllChecked As Boolean = True
                    For Each dr As DataGridViewRow In theDataGridView.Rows
                        If dr.Cells(2).Value = False Then
                            ' If the row is not checked then set IsAllChecked to false
                            IsAllChecked = False
                            Exit For
                        End If
                    Next
                    ' Update Header Checkbox
                    DirectCast(theDataGridView.Controls("SelectAll"), CheckBox).Checked = IsAllChecked
                End If
            End If
        End If
    End Sub
    Private Sub DataGridView_CurrentCellDirtyStateChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Get the GridView 
        Dim theDataGridView As DataGridView = CType(sender, DataGridView)
        ' Without committing, a checkbox change would only be raised when the cell loses focus, so
        ' the header and the column 3 lock would lag one click behind.
        If TypeOf theDataGridView.CurrentCell Is DataGridViewCheckBoxCell Then
            ' After any Checkbox is clicked, commit the edit. This will raise the CellValueChanged event.
            theDataGridView.CommitEdit(DataGridViewDataErrorContexts.Commit)
        End If
    End Sub

    ''' <summary>
    ''' Fills ds with active subscribers whose panel type belongs to a checked family and who have a
    ''' stored E2 blob, ordered by receiver group and account number. If no family is checked, no
    ''' query runs and ds is left cleared.
    ''' </summary>
    Private Sub GetRecords()
        Dim da As Data.Odbc.OdbcDataAdapter
        Dim command As Data.Odbc.OdbcCommand
        Dim conn As Data.Odbc.OdbcConnection

        ds.Clear()
        'Check For Selected Panel types From the list and store it in  sPaneList 
        If chkLynx.CheckState = System.Windows.Forms.CheckState.Checked Then
            strPanelList = strPanelList + strLynxNameList
        End If

        If chkVista.CheckState = System.Windows.Forms.CheckState.Checked Then
            If strPanelList.Length > 0 Then
                strPanelList = strPanelList + "," + strVistaNameList
            Else
                strPanelList = strPanelList + strVistaNameList
            End If
        End If

        If chkVistaCommercial.CheckState = System.Windows.Forms.CheckState.Checked Then
            If (strPanelList.Length > 0) Then
                strPanelList = strPanelList + "," + strVistaCommercialNameList
            Else
                strPanelList = strPanelList + strVistaCommercialNameList
            End If
        End If

        If strPanelList.Length > 0 Then
            Dim panelRevIdArr() As String
            Dim panelRevIdArrnew() As String
            panelRevIdArr = strPanelList.Split(",")

            'get all the panel revid for the corresponding panelnames
            If Products.grecAllProducts Is Nothing Then
                Call Products.getAllProducts()
            End If
            Dim count As Integer = 0
            'initializing Dynamic Array
            Dim alpanelRevId As New List(Of String)
            Dim sPanelrevIdRec As String
            For Each sPanelrevIdRec In panelRevIdArr
                'Save Products filter & update filter
                Dim temppanelIdArr As Object = Products.grecAllProducts.Filter
                Products.grecAllProducts.Filter = ADODB.FilterGroupEnum.adFilterNone
                Products.grecAllProducts.Filter = "panel_name_id=" & sPanelrevIdRec
                If Products.grecAllProducts.RecordCount > 0 Then
                    For panelIdArrIdx As Integer = 0 To Products.grecAllProducts.RecordCount - 1
                        'add the product to the Dynamic Array
                        alpanelRevId.Add((Products.grecAllProducts.Fields("panel_type_rev_id").Value).ToString())
                        Products.grecAllProducts.MoveNext()
                        count = count + 1
                    Next
                End If
                'Restore Products filter
                Products.grecAllProducts.Filter = temppanelIdArr
            Next
            'copy dynamic array to static one
            panelRevIdArrnew = alpanelRevId.ToArray()
            'set strPaneList to array of Panel types currently selected by the Panellist (numeric ids only)
            Dim numericRevIds As New List(Of String)
            For Each revId As String In panelRevIdArrnew
                Dim revIdValue As Integer
                If Integer.TryParse(revId, revIdValue) Then
                    numericRevIds.Add(revIdValue.ToString())
                End If
            Next
            strPanelList = String.Join(",", numericRevIds)

            ' Configure stays disabled while the query runs; btnsearch_Click enables it again once
            ' the grid has been filled.
            btnConfigure.Enabled = False
            command = New Data.Odbc.OdbcCommand

            conn = New Data.Odbc.OdbcConnection(gStrDownloadRead)

            ' The ODBC CommandTimeout is in seconds, so this allows a very long-running query.
            command.CommandTimeout = 90000
            command.CommandType = CommandType.Text

            ' Joins each subscriber with its E2 row. The column order here sets the positional
            ' Item indexes used in the Configure loop's error log, and groupname feeds the
            ' MassDownloadJobs column.
            command.CommandText = "SELECT  CompiranhaView.panel_ID," & _
            "Account_id," & _
            "account_number," & _
            "panel_type_rev_id," & _
            "receiver_group," & _
            "Groupname, " & _
            "panel_e2.e2_new," & _
            "panel_e2.e2_new_longbinary FROM CompiranhaView INNER JOIN " & _
            " panel_e2 ON CompiranhaView.panel_ID=panel_e2.panel_ID WHERE (panel_type_rev_id  in (" & strPanelList & ") and subscriber_status = 1) and (panel_e2.e2_new IS NOT NULL OR panel_e2.e2_new_longbinary IS NOT NULL) ORDER BY receiver_group,account_number"
            command.Connection = conn
            Try
                conn.Open()
                da = New Data.Odbc.OdbcDataAdapter
                da.SelectCommand = command

                da.Fill(ds)
            Finally
                ' The adapter and command are disposed and the connection closed even when Open or
                ' Fill throws; the exception then reaches the caller.
                If da IsNot Nothing Then da.Dispose()
                command.Dispose()
                conn.Close()
            End Try
        End If
        strPanelList = ""
    End Sub

    ''' <summary>
    ''' Runs the whole search and grid rebuild. The paging buttons call it too, with NavClicked set,
    ''' so every page change re-queries the database and recomputes each row's RF state.
    ''' </summary>
    Private Sub btnsearch_Click(sender As Object, e As EventArgs) Handles btnsearch.Click

        Me.DgRFJamming.DataSource = Nothing
        If chkLynx.CheckState = System.Windows.Forms.CheckState.Unchecked And chkVista.CheckState = System.Windows.Forms.CheckState.Unchecked _
            And chkVistaCommercial.CheckState = System.Windows.Forms.CheckState.Unchecked Then

            MsgBox("Please select the Panel list to Update RF Jamming.", vbCritical, "Compass 2.0 Windows Downloader")
            Exit Sub
        End If
        Call GetRecords()

        dsSubscriberList = New DataSet
        Dim ColDummy As DataColumn
        Dim col As DataColumn
        ' Both fields now point to the same DataSet, so the columns added below also appear in ds.
        dsSubscriberList = ds
        nTotalRec = ds.Tables(0).Rows.Count

        'Check if column is present.
        If ds.Tables(0).Columns.Contains("Rcvr - Acct #") = False _
            Or ds.Tables(0).Columns.Contains("Panel_names") = False Then

            'Adding a dummy column to construct Account number allignment
            Dim coltype As Type = Type.GetType("System.String")
            ColDummy = New DataColumn("Dummy", coltype)
            ColDummy.DefaultValue = "-"
            dsSubscriberList.Tables(0).Columns.Add(ColDummy)

            'Adding calculated column for displaying Acct No with allignment
            col = New DataColumn()
            col.Caption = "Rcvr - Acct #"
            col.ColumnName = "Rcvr - Acct #"
            ' Expression column joining receiver group, the "-" default of Dummy and account
            ' number, for example "12-3456"; the Configure loop rebuilds the same text to match
            ' rows.
            col.Expression = "receiver_group+ Dummy + account_number"

            dsSubscriberList.Tables(0).Columns.Add(col)

            'create data column and append into dataset
            coltype = Type.GetType("System.String")
            col = New DataColumn("Panel_names", coltype)
            col.ColumnName = "Panel_names"
            ' coltype is switched to Boolean before Panel_names is added but after it was created
            ' as String, so the Boolean type goes to RFJamming_Status.
            coltype = Type.GetType("System.Boolean")
            dsSubscriberList.Tables(0).Columns.Add(col)
            '========================RA-84530============
            col = New DataColumn("RFJamming_Status", coltype)
            col.DefaultValue = False
            col.ColumnName = "RFJamming_Status"
            dsSubscriberList.Tables(0).Columns.Add(col)
            '=====================End RA-84530==============
            coltype = Type.GetType("System.String")
            col = New DataColumn("MassDownloadJobs", coltype)
            ' Defaults to "None", the first item of the combo column, and fillMSDLStatus
            ' overwrites it per row.
            col.DefaultValue = "None"
            col.ColumnName = "MassDownloadJobs"
            dsSubscriberList.Tables(0).Columns.Add(col)
        End If

        ' Order matters: FillGridDetails filters on Panel_names and RFJamming_Status, so both must
        ' be filled before it runs.
        fillpanelnames()
        FillRFJammingStatus()
        fillMSDLStatus()
        If Not dsSubscriberList Is Nothing Then
            Call FillGridDetails()
        End If
        btnConfigure.Enabled = True
    End Sub


    ''' <summary>
    ''' Copies each row's joined groupname into MassDownloadJobs; a DBNull or empty name becomes
    ''' "None", which the combo column lists as its first item.
    ''' </summary>
    Sub fillMSDLStatus()

        Dim i As Integer = 0
        Dim panelRevId As String
        Dim panelId As String
        Dim MDLJobName As String
        'If count is not zero then process all rows
        If dsSubscriberList.Tables(0).Rows.Count <> 0 Then

            For i = 0 To dsSubscriberList.Tables(0).Rows.Count - 1

                panelRevId = dsSubscriberList.Tables(0).Rows(i)("panel_type_rev_id")
                panelId = dsSubscriberList.Tables(0).Rows(i)("panel_ID")
                MDLJobName = dsSubscriberList.Tables(0).Rows(i)("groupname").ToString

                If (MDLJobName = "") Then
                    dsSubscriberList.Tables(0).Rows(i)("MassDownloadJobs") = "None"

                Else
                    dsSubscriberList.Tables(0).Rows(i)("MassDownloadJobs") = MDLJobName
                End If


            Next

        End If


    End Sub


    ''' <summary>
    ''' Stores GetRFState for each row, passing the row index so GetRFState reads the E2 blob of
    ''' that same row.
    ''' </summary>
    Sub FillRFJammingStatus()
        'Check if count is not zero then process all rows.
        If dsSubscriberList.Tables(0).Rows.Count <> 0 Then
            Dim i As Integer = 0
            Dim panelRevId As String
            Dim panelId As String
            Dim RFJammingStatus As Boolean
            For i = 0 To dsSubscriberList.Tables(0).Rows.Count - 1

                panelRevId = dsSubscriberList.Tables(0).Rows(i)("panel_type_rev_id")
                panelId = dsSubscriberList.Tables(0).Rows(i)("panel_ID")

                'RFJamming_Status
                RFJammingStatus = GetRFState(panelRevId, panelId, i)
                dsSubscriberList.Tables(0).Rows(i)("RFJamming_Status") = RFJammingStatus
                'End RFJamming_Status
            Next
        End If
    End Sub

    ''' <summary>
    ''' Returns True when the row's stored E2 image has RF jamming on. It loads the row's blob into
    ''' compressedE2, decompresses it through CheckE2Data and decodes it through Get_Gfid_Value,
    ''' which leaves its answer in nRFJamValue. It returns False when the panel type has no record,
    ''' decompression fails, or the panel family is not recognised; an exception is shown in a
    ''' message box and also yields False.
    ''' </summary>
    Function GetRFState(ByVal ptrid As Integer, ByVal panelid As Integer, ByVal nIndex As Integer) As Boolean
        Dim objMigrateData As DATASERVICESLib.MigrateAccount
        Dim rs_Rev As ADODB.Recordset = Nothing
        Dim E2Length As Integer
        Dim PanelID1 As Integer
        Dim PanelRevID1 As Integer
        Dim CheckE2 As Boolean
        Dim Get_Gfid As Boolean
        Dim objPanelType As FIXEDDBCACHELib.PanelTypeRevData

        Try
            GetRFState = False
            objMigrateData = New DATASERVICESLib.MigrateAccount

            PanelRevID1 = ptrid
            PanelID1 = panelid

            If (IsDBNull(dsSubscriberList.Tables(0).Rows(nIndex)("e2_new"))) Then
                compressedE2 = CType(dsSubscriberList.Tables(0).Rows(nIndex)("e2_new_longbinary"), Byte())
            Else
                compressedE2 = CType(dsSubscriberList.Tables(0).Rows(nIndex)("e2_new"), Byte())
            End If

            objPanelType = New FIXEDDBCACHELib.PanelTypeRevData
            objPanelType.GetPanelInfoRecord(PanelRevID1, rs_Rev)

            If (rs_Rev.EOF = False) Then
                E2Length = CInt(rs_Rev.Fields("e2_length").Value)

                CheckE2 = CheckE2Data(PanelRevID1, E2Length)
                If CheckE2 = True Then
                    'If CheckE2 = True Then check for the RF Jamming GFID
                    Get_Gfid = Get_Gfid_Value(ptrid)
                    If Get_Gfid = True Then
                        ' nRFJamValue's decimal text is read as hex, which only changes the size
                        ' of the number. For example, 10 becomes "10" and then 16, so the state is
                        ' on exactly when nRFJamValue is non-zero.
                        Dim RFinfo As String = Convert.ToInt32(CType(nRFJamValue, String), 16)
                        If RFinfo <> 0 Then
                            GetRFState = True
                        End If
                    Else
                        GetRFState = False
                    End If
                Else
                    GetRFState = False
                End If

            End If
            ' Clears the shared arrays so the next row's check cannot read this row's bytes.
            Erase compressedE2
            Erase uncompressedE2
            If Not objMigrateData Is Nothing Then
                objMigrateData = Nothing
            End If
            If Not rs_Rev Is Nothing Then
                rs_Rev = Nothing
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "GetRFState")
        End Try
    End Function

    ''' <summary>
    ''' Decodes the RF jamming feature from the shared uncompressedE2 array, which CheckE2Data must
    ''' have filled first, and leaves the result in nRFJamValue. It returns True only when the
    ''' panel_name_id falls in one of the two Case lists.
    ''' </summary>
    Function Get_Gfid_Value(ByVal ptrid As Integer) As Boolean
        Dim rs_Rev As ADODB.Recordset = Nothing
        Dim E2Length As Integer
        Dim PanelNameId As Integer
        Dim objDE As DECODEUTILLib.Decode
        Dim objPanelTyp As FIXEDDBCACHELib.PanelTypeRevData
        Dim low_nibble1 As String
        Dim low_nibble2 As String

        Try

            objPanelTyp = New FIXEDDBCACHELib.PanelTypeRevData

            objPanelTyp.GetPanelInfoRecord(ptrid, rs_Rev)
            ' With no panel record, PanelNameId stays 0, no Case matches, and the function returns
            ' False.
            If (rs_Rev.RecordCount > 0) Then
                E2Length = CInt(rs_Rev.Fields("e2_length").Value)
                PanelNameId = CInt(rs_Rev.Fields("panel_name_id").Value)
            End If

            Get_Gfid_Value = False
            objDE = New DECODEUTILLib.Decode
            'get the global feature id value and data from the decode utility
            Select Case PanelNameId
                ' Vista and Lynx panels use RFJammingGFID, and nRFJamValue is set to the value of
                ' the first returned byte.
                Case 3, 17, 76, 103, 104, 120, 149, 151, 154, 168, 170, 173, 176, 177, 178, 184, 185, 186, 187, 196, 218, 220, 223, 224, 225, 226, 238, 240, 241, 242, 249, 252, 263, 264, 265, 270, 278, 279, 280, 286, 287, 297, 299, 300, 301, 307, 309, 317, 318, 319, 320, 325, 326, 327, 328, 338, 340, 343, 346, 347, 351, 352, 387, 389, 390, 391, 392, 395, 396, 397, 398, 399, 401, 402, 403, 406, 414, 415, 416, 419, 422, 423, 424, 425, 427, 436, 437, 438, 539, 543, 544, 546, 551, 555, 556, 557, 558, 559, 560, 561, 562, 563, 564, 565, 566, 567, 568, 569
                    'vista and lynx type panels

                    varByteArray = objDE.GetGlobalFtrWithRepeatCount(ptrid, RFJammingGFID, uncompressedE2, 1)

                    nRFJamValue = Integer.Parse(varByteArray(0).ToString)

                    Get_Gfid_Value = True
                Case 9, 11, 13, 77, 79, 86, 121, 158, 188, 189, 190, 235, 237, 259, 267, 289, 407, 408, 409, 410, 413, 428, 435, 540, 545, 552, 553


                    'panels are mix of Lynx/ Vista type
                    varByteArray = objDE.GetGlobalFtrRevIdRepeatE2(ptrid, 131, uncompressedE2, 1)

                    Dim DataStartIndex As Integer
                    Dim AcctNoIndex As Integer

                    Select Case PanelNameId
                        Case 158, 189, 552, 413, 289, 409, 410, 86, 259, 188, 107, 407
                            DataStartIndex = varByteArray.Length - 18
                            AcctNoIndex = varByteArray.Length - 14
                        Case 13, 9
                            DataStartIndex = varByteArray.Length - 20
                            AcctNoIndex = varByteArray.Length - 16
                        Case 11

                            DataStartIndex = varByteArray.Length - 20
                            AcctNoIndex = varByteArray.Length - 16
                        Case 553, 545, 235, 408, 540, 237, 428, 121, 435, 79, 267
                            DataStartIndex = varByteArray.Length - 18
                            AcctNoIndex = varByteArray.Length - 14
                        Case 77, 190
                            DataStartIndex = varByteArray.Length - 20
                            AcctNoIndex = varByteArray.Length - 16
                    End Select
                    low_nibble1 = Trim(BitConverter.ToString(varByteArray, DataStartIndex, 1))
                    low_nibble2 = Trim(BitConverter.ToString(varByteArray, AcctNoIndex, 1))
                    ' nRFJamValue becomes 0 when the byte at DataStartIndex or AcctNoIndex is zero
                    ' and 1 otherwise, so GetRFState sees off or on.
                    If (Convert.ToInt32(low_nibble1, 16) = 0) Or (Convert.ToInt32(low_nibble2, 16) = 0) Then
                        nRFJamValue = 0
                    Else
                        nRFJamValue = 1
                    End If
                    Get_Gfid_Value = True

            End Select
            If Not (objDE Is Nothing) Then
                objDE = Nothing
            End If

        Catch ex As System.Exception
            ' A decode failure is written to the console, and the panel is treated as unreadable
            ' rather than as on.
            System.Console.WriteLine("Error: {0}", ex)
            Get_Gfid_Value = False
        End Try
    End Function
    ''' <summary>
    ''' Decompresses the shared compressedE2 into uncompressedE2 using the e2_length from the panel
    ''' type. It returns True unless UnCompress throws, in which case the error is written to the
    ''' console and the caller treats RF jamming as off.
    ''' </summary>
    Function CheckE2Data(ByVal ptr_id As Integer, ByVal E2len As Integer) As Boolean

        Dim objE2 As DECODEUTILLib.E2FileManipulate

        Try

            Dim PrevE2Len As Integer
            PrevE2Len = E2len

            objE2 = New DECODEUTILLib.E2FileManipulate
            objE2.UnCompress(compressedE2, PrevE2Len, uncompressedE2)

            CheckE2Data = True

            If Not (objE2 Is Nothing) Then
                objE2 = Nothing
            End If


        Catch ex As System.Exception
            System.Console.WriteLine("Error: {0}", ex)
            CheckE2Data = False
        End Try

    End Function

    ''' <summary>
    ''' Copies into dt_RFJamming only the rows with RF jamming off and a panel name other than
    ''' "DISABLED", works out the page, sets the paging controls, and binds the current page to the
    ''' grid. Because rows that are already on are left out, checking a row's RF jamming box means
    ''' "select for update".
    ''' </summary>
    Private Sub FillGridDetails()
        Try
            Me.Cursor = Cursors.WaitCursor
            Dim dTable As DataTable = dsSubscriberList.Tables(0)

            ' clone the table structure for the grid rows
            dt_RFJamming = dTable.Clone()
            Dim rCount As Integer


            'Fill subscriber info to DataGrid.
            For rCount = 0 To dTable.Rows.Count - 1
                Dim row As DataRow = Nothing

                If dTable.Rows(rCount).Item("RFJamming_Status") = False AndAlso Not (dTable.Rows(rCount).Item("Panel_names") = "DISABLED") Then
                    row = dt_RFJamming.NewRow()

                    row.ItemArray = dTable.Rows(rCount).ItemArray
                    dt_RFJamming.Rows.Add(row)
                End If
            Next rCount

            ' Determine page boundaries
            DeterminePageBoundaries(dt_RFJamming)

            ' Only show page Nav buttons if more than one page
            ' -- (Takes care of any page NaV clicks, too)
            If nMaxPageNo > 1 Then

                'The following controls must stay here! (Do not move!)
                _cmdPrevPage_0.Visible = True
                _cmdPrevPage_1.Visible = True
                _cmdPrevPage_2.Visible = True
                _cmdPrevPage_3.Visible = True
                _cmdPrevPage_4.Visible = True
                txtPageNumber.Visible = True
                lblRecords.Visible = True

                ' Disable ALL nav buttons only if on first page...
                If CurrentPage <= 1 Then
                    _cmdPrevPage_0.Enabled = False
                End If
                _cmdPrevPage_1.Enabled = False

                'Handles pages higher than 1 but less than max page number
                If CurrentPage < nMaxPageNo And CurrentPage > 1 Then
                    _cmdPrevPage_0.Enabled = True
                    _cmdPrevPage_1.Enabled = True
                    _cmdPrevPage_2.Enabled = True
                    _cmdPrevPage_3.Enabled = True
                ElseIf CurrentPage >= nMaxPageNo Then
                    _cmdPrevPage_2.Enabled = False
                    _cmdPrevPage_3.Enabled = False
                    'Don't enable these buttons if your on the first page.
                    If CurrentPage > 1 Then
                        _cmdPrevPage_0.Enabled = True
                        _cmdPrevPage_1.Enabled = True
                    End If
                ElseIf CurrentPage <= 1 Then
                    _cmdPrevPage_0.Enabled = False
                    _cmdPrevPage_1.Enabled = False
                    'Only enable these buttons if more than one page.
                    If CurrentPage < nMaxPageNo Then
                        _cmdPrevPage_2.Enabled = True
                        _cmdPrevPage_3.Enabled = True
                    End If
                End If
                lblRecords.Text = "Page " & CurrentPage & " Of " & nMaxPageNo
            Else
                ' One or less pages:  Turn off Nav buttons
                _cmdPrevPage_0.Visible = False
                _cmdPrevPage_1.Visible = False
                _cmdPrevPage_2.Visible = False
                _cmdPrevPage_3.Visible = False
                _cmdPrevPage_4.Visible = False
                txtPageNumber.Visible = False
                lblRecords.Visible = False
            End If
            LblTotRecords.Visible = True
            LblTotRecords.Text = dt_RFJamming.Rows.Count & " Records"
            Dim ffilter As DataView

            ' Page boundaries are 1-based, and Math.Max keeps the lower bound at least 1, even
            ' when no boundary has been set yet.
            ffilter = New DataView(PageRows(dt_RFJamming, Math.Max(LowerBoundary, 1), UpperBoundary))

            ' The grid is cleared and rebound to a DataView of the page rows. Because
            ' AutoGenerateColumns is off, only the four columns built by setup_columns appear.
            DgRFJamming.Rows.Clear()
            DgRFJamming.DataSource = ffilter

            If dt_RFJamming.Rows.Count = 0 Then
                MsgBox("No records found!", vbInformation, "Compass 2.0 Windows Downloader")
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        Finally
            Me.Cursor = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Fills Panel_names from each row's panel_type_rev_id through Products.panelNameUsed;
    ''' FillGridDetails later drops rows whose name is "DISABLED".
    ''' </summary>
    Private Sub fillpanelnames()
        Dim i As Integer = 0
        Dim panelRevid As String
        For i = 0 To dsSubscriberList.Tables(0).Rows.Count - 1
            panelRevid = dsSubscriberList.Tables(0).Rows(i)("panel_type_rev_id")
            dsSubscriberList.Tables(0).Rows(i)("Panel_names") = Products.panelNameUsed(panelRevid)
        Next i
    End Sub

    ''' <summary>
    ''' Sets CurrentPage, LowerBoundary, UpperBoundary and nMaxPageNo from nTotalRec, PAGE_SIZE and
    ''' the clicked navigation button. Boundaries are 1-based record positions; for example, page 2
    ''' of 2500 rows gives 1025 to 2048. With no records it exits at once and leaves the previous
    ''' values untouched.
    ''' </summary>
    Private Sub DeterminePageBoundaries(ByVal dsPages As DataTable)
        Try
            Dim ds As DataSet
            Dim nTotPgsAtSize As Integer

            nTotPgsAtSize = 0
            ds = New DataSet

            If PAGE_SIZE < nTotalRec Then

                'Determine the Remainder Value
                If (nTotalRec Mod PAGE_SIZE) > 0 Then
                    nTotPgsAtSize = (nTotalRec \ PAGE_SIZE) + 1
                Else
                    'Also allow for integer evenly divides into the total number of Records
                    nTotPgsAtSize = nTotalRec / PAGE_SIZE
                End If

            Else

                'All Records are on one page

                If nTotalRec < 1 Then Exit Sub
                nTotPgsAtSize = 1

            End If

            'Determine what navigation button was clicked
            Select Case NavClicked
                Case "FirstRec"

                    'User clicked on the show first page control
                    CurrentPage = 1
                    LowerBoundary = ((PAGE_SIZE * CurrentPage) - (PAGE_SIZE - 1))

                    If PAGE_SIZE < nTotalRec Then
                        UpperBoundary = PAGE_SIZE * CurrentPage
                    Else
                        UpperBoundary = nTotalRec
                    End If

                ' For the last page the upper bound is the total count. For example, page 3 of
                ' 2500 rows spans 2049 to 2500.
                Case "LastRec"

                    'User clicked on the show last page control
                    CurrentPage = nTotPgsAtSize
                    LowerBoundary = ((PAGE_SIZE * CurrentPage) - (PAGE_SIZE - 1))
                    UpperBoundary = nTotalRec


                Case "NextRec"

                    'User clicked on the show next page control
                    If CurrentPage <> nTotPgsAtSize Then
                        CurrentPage += 1
                    End If

                    LowerBoundary = ((PAGE_SIZE * CurrentPage) - (PAGE_SIZE - 1))

                    If CurrentPage = nTotPgsAtSize Then
                        UpperBoundary = nTotalRec
                    Else
                        UpperBoundary = PAGE_SIZE * CurrentPage
                    End If

                Case "PreviousRec"

                    'User clicked on the show previous page control
                    If CurrentPage <> 1 Then
                        CurrentPage -= 1
                    End If

                    LowerBoundary = ((PAGE_SIZE * CurrentPage) - (PAGE_SIZE - 1))

                    If PAGE_SIZE < nTotalRec Then
                        UpperBoundary = PAGE_SIZE * CurrentPage
                    Else
                        UpperBoundary = nTotalRec
                    End If

                ' Uses the page number already clamped by _cmdPrevPage_4_Click; only the last page
                ' gets the total count as its upper bound.
                Case "Go"

                    'User clicked on the show Go Page Number control
                    CurrentPage = nPageNo
                    LowerBoundary = ((PAGE_SIZE * CurrentPage) - (PAGE_SIZE - 1))

                    If PAGE_SIZE < nTotalRec And CurrentPage <> nTotPgsAtSize Then
                        UpperBoundary = PAGE_SIZE * CurrentPage
                    Else
                        UpperBoundary = nTotalRec
                    End If

                ' Used for a plain search, after a handler has reset NavClicked to "", so the page
                ' held in CurrentPage is shown again.
                Case Else

                    LowerBoundary = ((PAGE_SIZE * CurrentPage) - (PAGE_SIZE - 1))

                    If PAGE_SIZE < nTotalRec Then
                        UpperBoundary = PAGE_SIZE * CurrentPage
                    Else
                        UpperBoundary = nTotalRec
                    End If

            End Select

            'Make sure we are still in a valid page boundary
            If Not dsPages Is Nothing AndAlso dsPages.Rows.Count > 0 Then

                'Load ID1 and ID2 with the current page record identifications
                RecordID1 = dsPages.Rows(0).Item("panel_ID").ToString
                RecordID2 = dsPages.Rows(dsPages.Rows.Count - 1).Item("panel_ID").ToString

            End If

            nMaxPageNo = nTotPgsAtSize

        Catch ex As Exception
            MessageBox.Show(ex.InnerException.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Rebuilds the grid's four columns in a fixed order: account text (0), panel name (1), RF
    ''' jamming checkbox (2) and mass download combo (3). The rest of the form addresses them by
    ''' these indexes. It also loads the active mass download groups into RecMDLJobs and into the
    ''' combo items, after "None". Errors are logged, shown, and then continue to the normal exit
    ''' log.
    ''' </summary>
    Private Sub setup_columns()

        On Error GoTo errHandle

        Dim dataGridViewColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
        Dim dataGridViewColumn2 As System.Windows.Forms.DataGridViewTextBoxColumn
        Dim dataGridViewColumn3 As System.Windows.Forms.DataGridViewCheckBoxColumn
        Dim dataGridViewColumn4 As System.Windows.Forms.DataGridViewComboBoxColumn
        Dim objClass As clsSubscriber
        Dim StrSelect As String

        ' Clears repeatedly until no columns remain, so the columns added below always land at
        ' indexes 0 to 3.
        While Not DgRFJamming.Columns.Count = 0
            DgRFJamming.Columns.Clear()
        End While

        dataGridViewColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn

        DgRFJamming.BackgroundColor = System.Drawing.Color.White
        DgRFJamming.AutoGenerateColumns = False

        'Add columns to the DataGridView control. for the account number
        With dataGridViewColumn1
            .Visible = True
            .DataPropertyName = "Rcvr - Acct #"
            .Name = "Rcvr - Acct #"
            Me.Width = 500
        End With
        DgRFJamming.Columns.Add(dataGridViewColumn1)
        dataGridViewColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn

        'Add columns to the DataGridView control.  for the Panel name
        With dataGridViewColumn2
            .Visible = True
            .DataPropertyName = "Panel_names"
            .Name = "Panel Name"
            .Width = 150
        End With
        DgRFJamming.Columns.Add(dataGridViewColumn2)
        ' End Dynamic Data Columns
        dataGridViewColumn3 = New System.Windows.Forms.DataGridViewCheckBoxColumn
        With dataGridViewColumn3
            .Visible = True
            .DataPropertyName = "RFJamming_Status"
            .ReadOnly = False
            .Width = 100
        End With
        DgRFJamming.Columns.Add(dataGridViewColumn3)



        'for Mass Download Jobs

        objClass = New clsSubscriber
        StrSelect = "select Groupname.group_id,Groupname.Groupname,Groupname.status FROM Groupname where status = 1"
        RecMDLJobs = objClass.GetMDLJobNames(StrSelect)

        dataGridViewColumn4 = New System.Windows.Forms.DataGridViewComboBoxColumn
        With dataGridViewColumn4
            .Visible = True
            .DataPropertyName = "MassDownloadJobs"
            .Name = "Mass Download Jobs"
            ' The combo starts read-only, and DgRFJamming_CellValueChanged unlocks a row's cell
            ' once its checkbox is ticked.
            .ReadOnly = True
            .Width = 150
            .FlatStyle = FlatStyle.Flat
        End With

        dataGridViewColumn4.Items.Add("None")
        Do Until RecMDLJobs.EOF
            dataGridViewColumn4.Items.Add((RecMDLJobs.Fields("groupname").Value).ToString)
            RecMDLJobs.MoveNext()
        Loop

        ' Rewinds after listing the groups so the Configure loop can read RecMDLJobs from the top.
        If RecMDLJobs.RecordCount > 0 Then
            RecMDLJobs.MoveFirst()
        End If

        DgRFJamming.Columns.Add(dataGridViewColumn4)

fnExit:
        Call LogTraceInfo(0, "Download32.exe->FrmRFJamming.frm->setup_columns", "Fn exit")
        Exit Sub

errHandle:

        Call LogTraceError(0, "Download32.exe->FrmRFJamming.frm->setup_columns", Err.Description, Err.Number)

        Select Case Err.Number

            Case Else
                Call DisplayErrorMsg(Err.Number, Err.Description, "setup_columns")
                Resume fnExit
        End Select
        Resume

    End Sub
    ''' <summary>
    ''' Go button: validates the typed page and clamps it to the range 1 to nMaxPageNo before
    ''' rerunning the search. For example, "5" with 3 pages becomes 3 with a message, and values of
    ''' 32768 or more fall back to page 1.
    ''' </summary>
    Private Sub _cmdPrevPage_4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _cmdPrevPage_4.Click
        If txtPageNumber.Text = "" Then
            MessageBox.Show("Please enter a page number and click on Go.", DOWNLOAD_CAPTION)
            Exit Sub
        End If

        NavClicked = FrmRFJamming.NavButton.Go.ToString()
        If IsNumeric(txtPageNumber.Text) Then
            Me.nPageNo = CInt(Math.Min(CDbl(txtPageNumber.Text), 32768))

            'Check to see that Page Number string, if converted to a Long data type, would not cause an overflow.
            'MAX/Integer data type when converted to a Long will not overflow.
            If CDbl(txtPageNumber.Text) >= 32768 Then
                MsgBox("Invalid Page Number Specified. Displaying the First Page...", 64, DOWNLOAD_CAPTION)
                txtPageNumber.Focus()
                Me.nPageNo = 1 'Reset to first page.
            End If

        Else

            MsgBox("Invalid Page Number Specified. Displaying the First Page...", 64, DOWNLOAD_CAPTION)
            txtPageNumber.Focus()
            Me.nPageNo = 1 'Reset to first page.

        End If

        If nPageNo > nMaxPageNo Then

            Me.nPageNo = nMaxPageNo
            MsgBox("Invalid Page Number Specified. Displaying the Last Page...", 64, DOWNLOAD_CAPTION)
            txtPageNumber.Focus()
        ElseIf nPageNo < 1 Then

            Me.nPageNo = 1
            MsgBox("Invalid Page Number Specified. Displaying the First Page...", 64, DOWNLOAD_CAPTION)
            txtPageNumber.Focus()

        End If

        ' The search is rerun with NavClicked set to "Go", so DeterminePageBoundaries shows
        ' nPageNo. NavClicked is then cleared so a later plain search keeps the current page.
        btnsearch_Click(_cmdPrevPage_4, New System.EventArgs())

        'Reset Page Nav
        NavClicked = ""

    End Sub

    ''' <summary>
    ''' First-page button; NavClicked is set only for the rerun search and cleared afterwards.
    ''' </summary>
    Private Sub _cmdPrevPage_0_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _cmdPrevPage_0.Click
        txtPageNumber.Text = ""
        NavClicked = FrmRFJamming.NavButton.FirstRec.ToString()
        nPageNo = 1
        btnsearch_Click(_cmdPrevPage_0, New System.EventArgs())
        'Reset Page Nav
        NavClicked = ""
    End Sub

    Private Sub _cmdPrevPage_1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _cmdPrevPage_1.Click
        txtPageNumber.Text = ""
        NavClicked = FrmRFJamming.NavButton.PreviousRec.ToString
        ' nPageNo is updated for the Go case, but the page actually shown comes from CurrentPage
        ' in the "PreviousRec" branch.
        If nPageNo > 0 Then nPageNo = nPageNo - 1
        btnsearch_Click(_cmdPrevPage_1, New System.EventArgs())
        'Reset Page Nav
        NavClicked = ""
    End Sub

    Private Sub _cmdPrevPage_2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _cmdPrevPage_2.Click
        txtPageNumber.Text = ""
        NavClicked = FrmRFJamming.NavButton.NextRec.ToString
        ' The "NextRec" branch steps CurrentPage itself; nPageNo is kept within range only for
        ' later use by Go.
        If nPageNo < nMaxPageNo Then nPageNo = nPageNo + 1
        btnsearch_Click(_cmdPrevPage_2, New System.EventArgs())
        'Reset Page Nav
        NavClicked = ""
    End Sub

    Private Sub _cmdPrevPage_3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _cmdPrevPage_3.Click
        txtPageNumber.Text = ""
        NavClicked = FrmRFJamming.NavButton.LastRec.ToString
        nPageNo = nMaxPageNo
        btnsearch_Click(_cmdPrevPage_3, New System.EventArgs())
        'Reset Page Nav
        NavClicked = ""
    End Sub
    ''' <summary>
    ''' Lets through only digits (codes 48 to 57) and backspace (8). VB's And binds tighter than Or,
    ''' so the test reads (digit) Or backspace, and every other key is swallowed through Handled.
    ''' </summary>
    Private Sub txtPageNumber_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtPageNumber.KeyPress
        'This code restricts the txtpage control to numerical data only.
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii >= 48 And KeyAscii <= 57 Or KeyAscii = 8 Then
            'Do Nothing
        Else
            KeyAscii = 0
        End If
        e.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' The names of these values, via ToString, are the strings DeterminePageBoundaries matches on,
    ''' so renaming a member changes paging.
    ''' </summary>
    Enum NavButton
        FirstRec = 0
        NextRec = 1
        PreviousRec = 2
        LastRec = 3
        Go = 4
    End Enum
    ''' <summary>
    ''' Ticking a row's checkbox unlocks its mass download combo cell. Unticking does not lock the
    ''' cell again.
    ''' </summary>
    Private Sub DgRFJamming_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DgRFJamming.CellValueChanged
        Dim rowindex As Integer = e.RowIndex
        If (DgRFJamming.Rows(rowindex).Cells(2).Value) = True Then
            DgRFJamming.Rows(rowindex).Cells(3).ReadOnly = False
        End If

    End Sub

End Class
