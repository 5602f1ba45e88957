' Builds two subscriber export reports from panel data read over ODBC, and switches the hint text
' for the zone report criteria. FillCSIDReport and CSPhoneNoReport follow the same path: they ask
' for a file name, collect panel revision IDs from the shared grecAllProducts recordset into
' rev_List, call Fill_E2_Length, query the panels' E2 blobs, and decode one value per row.
' Decoding goes through CheckE2Data and Get_Gfid_Value, which share state through the
' compressedE2, Panel_type_rev_id, E2_Length1, GLF_ID and varByteArray fields. The CSID report
' writes workbooks through Excel interop, split by CloneTable into sheet-sized tables and named by
' FileExistIncrementer. The phone report writes tab-separated text directly.
Option Strict Off
Option Explicit On

Imports System.Data
Imports System.Data.Sql
Imports System.Data.SqlClient
Imports System.IO
Imports DBPanelServerDNET.DBSubscriber
Imports System.Data.Odbc
Imports System.Windows.Forms
Imports System.Runtime.InteropServices


Imports System.Data.OleDb

Partial Public Class FrmReports
	Inherits System.Windows.Forms.Form

	Public Structure zone_function_structure
		Dim zone_function_text As String
		Dim zone_function As Integer
	End Structure

	Public Structure gateWayAddr
		Dim gateway_function As Integer
		Dim gateway_function_text As String
	End Structure

	Public Structure Point_SIMInfo
		Dim ReceiverAcc As String
		Dim UserNo As Integer
		Dim SIMID As String
		Dim PointNo As Integer
		Dim gateway_address As String
		Dim loop1 As String
		Dim replace As String
		Dim rf_type As String
		Dim simHexData As String
		Dim simRange As String
		Dim Zone_response As String
		Dim description As String
		Dim lnk As String
		Dim grpno As String
		Dim bypass As String
		Dim opt1 As String
		Dim opt2 As String
		Dim opt3 As String
		Dim opt4 As String
		Dim opt5 As String
		Dim opt6 As String
		Dim usr As String
		Dim username As String
		Dim grpdes As String
	End Structure
	Public Structure Zone_Info_Rep
		Dim Zone_response As String
		Dim Alpha1 As String
		Dim Alpha2 As String
		Dim Alpha3 As String
		Dim ReceiverAcc As String
	End Structure

    'Contain Revission ID weather the Panel contain E2 Or Not.

    'This Dictionary collection will maintain the PanelTypeRevisionID as key and its panel length as Value


    Private Function FillCSIDReport()

        '9.50 Fix for Customer waneds CSID-Mac address field in report.
        'CSID has to be displayed rather than Panel type
        Dim OdbcDataSubInfo As OdbcDataAdapter
        Dim ds As DataSet
        Dim ExportFilename As String
        Dim cntr As Int32

        Dim SqlQuery As String
        Dim dbConnection As OdbcConnection
        Dim dbCommand As OdbcCommand

        Dim dlgSaveFile As DialogResult
        Dim rowCnt As Integer
        Dim CSIDvalue As String
        Dim Panel_Type_Rev_ID_List() As String
        Dim Rev_ID_Array() As String
        Dim Panel_Type_Rev_ID_str As String
        objDbSub = New DBPanelServerDNET.DBSubscriber

        'Set dialog properties
        Dim ini As New SystemUtilityDNET.clsIniFile
        Dim instPath As String
        instPath = ini.ini_get("InstallationInfo", "InstalledPath", "c:\compass")
        Me.cmnSaveSave.InitialDirectory = instPath & "\Log\"
        Me.cmnSaveSave.FileName = "AccountsInformation"
        Me.cmnSaveSave.Filter = "Excel Documents(*.xls)|*.xls"
        'Show Save dialog and wait until user action
        dlgSaveFile = Me.cmnSaveSave.ShowDialog()
        'switch action performed by user
        Select Case dlgSaveFile
            ' Only Cancel stops the report, and the form stays open in that case; any other result
            ' goes on with the chosen file name.
            Case DialogResult.Cancel
                Exit Function
        End Select
        ExportFilename = cmnSaveSave.FileName
        ' When the shared product recordset has not been loaded yet, getAllProducts is called
        ' before the recordset is filtered below.
        If grecAllProducts Is Nothing Then
            Call getAllProducts()
        End If
        ' rev_List is a shared field, so it is cleared to drop revision IDs left by an earlier
        ' report.
        rev_List.Clear()
        rowCnt = 0

        'Only a subset of Panels is reported
        Dim panelnameids As String
        'panel name ids 555 to 569 are for comm (Local/Network)
        panelnameids = "555,556,557,558,559,560,561,562,563,564,565,566,567,568,569"
        'Add to all panel types- rev id 
        Dim Panel_type_ID As String
        Dim pnlObj As Object
        Dim i As Integer

        Panel_Type_Rev_ID_List = panelnameids.Split(","c)
        For Each Panel_type_ID In Panel_Type_Rev_ID_List

            ' The current filter is saved and restored at the end of each pass, so the recordset
            ' is left with the filter it had. Setting 0 first clears the previous panel filter.
            pnlObj = grecAllProducts.Filter

            grecAllProducts.Filter = 0

            grecAllProducts.Filter = "panel_name_id=" & Panel_type_ID

            If (grecAllProducts.RecordCount > 0) Then

                ' No MoveFirst is issued, so the loop reads RecordCount records starting wherever
                ' applying the filter leaves the cursor.
                For i = 0 To grecAllProducts.RecordCount - 1

                    rev_List.Add(grecAllProducts.Fields("panel_type_rev_id").Value.ToString)

                    grecAllProducts.MoveNext()
                    rowCnt = rowCnt + 1

                Next

            End If

            grecAllProducts.Filter = pnlObj

        Next

        Rev_ID_Array = rev_List.ToArray()
        ' Builds the text of the SQL IN list. For example, IDs 12 and 15 give "12,15".
        Panel_Type_Rev_ID_str = String.Join(",", Rev_ID_Array)

        ' Runs before the row loop, which looks up each revision's E2 length in
        ' aDictionaryCollection.
        Fill_E2_Length()

        ' GLF_ID is set once here and stays the same for every Get_Gfid_Value call in the loop.
        GLF_ID = 401 'container name	container type
        ' Returns only panels that have a network MAC address and one of the collected revisions.
        ' The account number has its leading spaces removed.
        SqlQuery = "SELECT  [NetworkDeviceMACAddr] as MacAddress,LTRIM([account_number]) as [ReceiverAccountId],[Panel_Type_Rev_ID],[E2_New],[E2_New_LongBinary] FROM ([dbo].[Subscriber] inner join dbo.panel on [dbo].[Subscriber].panel_id=dbo.panel.panel_id) INNER JOIN dbo.panel_e2 on dbo.panel.panel_id=dbo.panel_e2.panel_id where [NetworkDeviceMACAddr] is not NULL AND [Panel_Type_Rev_ID] IN (" & Panel_Type_Rev_ID_str & ");"


        OdbcDataSubInfo = New OdbcDataAdapter()
        'Instantiate a data set object
        ds = New DataSet()

        objDecode2 = New DECODEUTILLib.Decode
        objDecode1 = New DECODEUTILLib.E2FileManipulate

        dbConnection = New OdbcConnection(GLOBAL_Renamed.gStrDownloadRead)

        dbConnection.Open()
        'Instantiate a command object
        dbCommand = New OdbcCommand(SqlQuery, dbConnection)
        OdbcDataSubInfo.SelectCommand = dbCommand

        'Call fill method of Data adapter to fill data set
        Try
            ' If the query fails, the connection is closed and the exception goes on to the
            ' caller, because this function has no other handler.
            OdbcDataSubInfo.Fill(ds)
        Catch
            dbConnection.Close()
            Throw
        End Try

        If ds.Tables(0).Rows.Count > 0 Then

            ' Added after Fill so each row can receive its computed value. Rows skipped below keep
            ' DBNull here.
            ds.Tables(0).Columns.Add("CSID")
            'CSID has to be displayed rather than Panel type
            For cntr = 0 To ds.Tables(0).Rows.Count - 1
                Application.DoEvents()
                ' Reset so a blob from the previous row is never decoded again.
                compressedE2 = Nothing

                ' E2_New is taken when only it holds data, and E2_New_LongBinary when only it
                ' does. When both or neither hold data, compressedE2 stays Nothing and the row
                ' gets the default CSID.
                If IsDBNull(ds.Tables(0).Rows(cntr).Item("E2_New")) Then

                    If IsDBNull(ds.Tables(0).Rows(cntr).Item("E2_New_LongBinary")) Then

                    Else
                        compressedE2 = CType(ds.Tables(0).Rows(cntr).Item("E2_New_LongBinary"), Byte())

                    End If

                Else

                    If IsDBNull(ds.Tables(0).Rows(cntr).Item("E2_New_LongBinary")) Then

                        If IsDBNull(ds.Tables(0).Rows(cntr).Item("E2_New")) Then

                        Else
                            compressedE2 = CType(ds.Tables(0).Rows(cntr).Item("E2_New"), Byte())

                        End If

                    Else

                    End If


                End If
                ' Default used when there is no usable blob or Get_Gfid_Value returns False. It
                ' still goes through EncryptKey below.
                CSIDvalue = "FFFFFFFF"
                If Not IsNothing(compressedE2) Then

                    ' Panel_type_rev_id and E2_Length1 are shared fields set here, ahead of
                    ' CheckE2Data and Get_Gfid_Value.
                    Panel_type_rev_id = ds.Tables(0).Rows(cntr).Item("Panel_Type_Rev_ID").ToString()
                    E2_Length1 = CInt(aDictionaryCollection(Panel_type_rev_id).ToString)

                    ' On failure the row skips the CSID step, so its CSID cell stays empty, unlike
                    ' rows with no blob, which get the default value.
                    If CheckE2Data() = False Then
                        LogTraceInfo(0, "Download32.exe->FrmReport.frm->Decompression Failed", "Mac Address")
                        Continue For
                    End If
                    If Get_Gfid_Value(1, 3) = True Then

                        ' varByteArray holds what Get_Gfid_Value fetched. It is decoded with
                        ' Encoding.Default and trimmed.
                        CSIDvalue = Trim(System.Text.Encoding.Default.GetString(varByteArray))


                    End If
                End If

                ' EncryptKey fills a 16-byte buffer (twice length) from the CSID text, and the
                ' buffer is stored as 32 hex digits: bytes 0A FF … become "0AFF…". Any exception
                ' leaves the row's CSID cell empty, and the loop goes on.
                Try
                    Dim length As Int32 = 8
                    Dim bytes(length * 2 - 1) As Byte
                    Dim EncryptKeyresult As Int32
                    EncryptKeyresult = EncryptKey(bytes(0), CSIDvalue, length)
                    ds.Tables(0).Rows(cntr).Item("CSID") = BitConverter.ToString(bytes).Replace("-", "")

                Catch ex As Exception

                End Try
            Next
            OdbcDataSubInfo.Dispose()

            dbCommand.Dispose()

            dbConnection.Close()


            ' Removing these columns leaves MacAddress, ReceiverAccountId and CSID, in that order,
            ' as the exported columns.
            ds.Tables(0).Columns.Remove("E2_New")
            ds.Tables(0).Columns.Remove("E2_New_LongBinary")
            ds.Tables(0).Columns.Remove("Panel_Type_Rev_ID")


            ' Chunks of 65535 rows keep each .xls sheet within Excel 8.0's 65536-row limit, since
            ' row 1 holds the header. For example, 150000 rows give three tables of
            ' 65535, 65535 and 18930 rows.
            Dim dtList As List(Of DataTable) = CloneTable(ds.Tables(0), 65535)

            ' Deleting the old file lets the first chunk take the chosen name. Later chunks get
            ' numbered names from FileExistIncrementer: Accounts.xls, then Accounts1.xls, then
            ' Accounts2.xls.
            If File.Exists(ExportFilename) Then

                File.Delete(ExportFilename)
            End If


            If dtList.Count > 0 Then
                Dim dsExport As DataSet = New DataSet()

                For i = 0 To dtList.Count - 1
                    ' ExportDatasetToExcel reads only Tables(0), so the previous chunk is removed
                    ' before the next one is added. Each chunk is a standalone clone, so it can be
                    ' added to this DataSet.
                    If dsExport.Tables.Count > 0 Then
                        dsExport.Tables.Clear()
                    End If

                    dsExport.Tables.Add(dtList(i))

                    Call ExportDatasetToExcel(dsExport, FileExistIncrementer(ExportFilename))
                Next

            End If

            MsgBox("Accounts information has been successfully exported.", MsgBoxStyle.Information, "Accounts information Report")
        Else
            OdbcDataSubInfo.Dispose()
            dbCommand.Dispose()
            dbConnection.Close()

            MsgBox("There are no accounts available in Compass with CSID Configuration.", MsgBoxStyle.Information, "CSID Report")

        End If

        ' The form closes after either outcome of the query.
        Me.Close()

    End Function
    ''' <summary>
    ''' Writes the central station phone report as tab-separated text. Each row that has
    ''' Subscriber_status 1, a known revision and E2 data that decodes gets one line holding the
    ''' values fetched for GLF_ID 390 and 391.
    ''' </summary>
    Private Function CSPhoneNoReport()

        '''' CS phone Report
        Dim dsSubscriber As DataSet
        Dim ExportFilename As String
        Dim cntr As Int32
        ' From here on, any runtime error jumps to Catch_Err, which logs it and runs the CloseFile
        ' cleanup. The writer and connection are released and the form closes on failure too.
        On Error GoTo Catch_Err

        Dim SqlQuery As String
        Dim dbConnection As OdbcConnection
        Dim dbCommand As OdbcCommand
        Dim OdbcDataSubInfo As OdbcDataAdapter
        Dim dlgSaveFile As DialogResult
        Dim rowCnt As Integer
        Dim E2_New() As Byte
        Dim PrimaryPh As String
        Dim SecondaryPh As String
        Dim Panel_Type_Rev_ID_List() As String
        Dim Panel_Type_Rev_ID_str As String
        Dim dsExport As DataSet
        Dim dtList As List(Of DataTable)
        objDbSub = New DBPanelServerDNET.DBSubscriber


        'Set dialog properties
        Dim ini As New SystemUtilityDNET.clsIniFile
        Dim instPath As String
        instPath = ini.ini_get("InstallationInfo", "InstalledPath", "c:\compass")
        Me.cmnSaveSave.InitialDirectory = instPath & "\Log\"
        Me.cmnSaveSave.FileName = "CSPhoneNumer"
        Me.cmnSaveSave.Filter = "Excel Documents(*.xls)|*.xls"
        'Show Save dialog and wait until user action
        dlgSaveFile = Me.cmnSaveSave.ShowDialog()
        'switch action performed by user
        Select Case dlgSaveFile
            ' Cancel skips straight to cleanup. objWriter and dbConnection are still Nothing at
            ' that point, which the Nothing checks at CloseFile allow for. The form closes on
            ' cancel as well.
            Case DialogResult.Cancel
                GoTo CloseFile
        End Select

        Me.Cursor = Cursors.WaitCursor
        ExportFilename = cmnSaveSave.FileName
        Dim lineNo As Integer
        lineNo = 0
        ' False overwrites any existing file. The output is UTF-16 tab-separated text, not a
        ' binary workbook, whatever extension was chosen.
        Dim objWriter As New System.IO.StreamWriter(ExportFilename, False, System.Text.Encoding.Unicode)
        Dim strLine As String
        'Write headers
        If UCase(Microsoft.VisualBasic.Right(ExportFilename, 3)) <> "XLS" Then

            strLine = "--------------------------------------------------------------------------------"
        Else
            strLine = ""
        End If

        objWriter.WriteLine(strLine)
        objWriter.WriteLine(vbTab & vbTab & "           Central Station Phone Number Report")
        objWriter.WriteLine(strLine)
        ' Write, which adds no line end, keeps the date and the user on one header line. "F" is
        ' the current culture's full date and long time pattern.
        objWriter.Write("Date: " & vbTab & Date.Now.ToString("F"))

        objWriter.WriteLine(vbTab & "User: " & vbTab & UCase(gObjCurrentOperator.Name))
        objWriter.WriteLine(strLine)
        objWriter.WriteLine("Sl. No." & vbTab & "Receiver Group" & vbTab & "Account Number" & vbTab & "Primary Phone Number" & vbTab & "Secondary Phone Number")
        objWriter.WriteLine(strLine)

        If grecAllProducts Is Nothing Then
            Call getAllProducts()
        End If

        rev_List.Clear()

        If (grecAllProducts.RecordCount > 0) Then

            ' MoveFirst rewinds, so all RecordCount records are read from the start, whatever
            ' position earlier code left.
            grecAllProducts.MoveFirst()

            For rowCnt = 0 To grecAllProducts.RecordCount - 1

                rev_List.Add(grecAllProducts.Fields("panel_type_rev_id").Value.ToString)
                grecAllProducts.MoveNext()


            Next


        End If

        Panel_Type_Rev_ID_List = rev_List.ToArray()
        Panel_Type_Rev_ID_str = String.Join(",", Panel_Type_Rev_ID_List)

        Fill_E2_Length()

        ' Returns rows with Subscriber_status 1 that have at least one E2 blob. Unlike the CSID
        ' report, this query does not filter by revision, so unknown revisions are skipped inside
        ' the loop.
        SqlQuery = "SELECT  [Receiver_Group] as [Receiver_Group], LTRIM([account_number]) as [AccountNO],[Panel_Type_Rev_ID],[E2_New],[E2_New_LongBinary] FROM [dbo].[CompiranhaView] INNER JOIN dbo.panel_e2 on dbo.[CompiranhaView].panel_ID=dbo.panel_e2.panel_id where((([E2_New] is not NULL) OR ([E2_New_LongBinary] is Not Null)) AND (Subscriber_status = 1))"
        ' When the read connection string is empty, GetReadConnectionString is tried once. If the
        ' string is still empty, the file keeps only its header and no message is shown.
        If gStrDownloadRead = vbNullString Then GetReadConnectionString()
        'check for connection string which is not initialized yet
        If gStrDownloadRead = vbNullString Then GoTo CloseFile

        OdbcDataSubInfo = New OdbcDataAdapter()
        'Instantiate a data set object
        dsSubscriber = New DataSet()

        dbConnection = New OdbcConnection(GLOBAL_Renamed.gStrDownloadRead)
        dbConnection.Open()
        'Instantiate a command object
        dbCommand = New OdbcCommand(SqlQuery, dbConnection)
        OdbcDataSubInfo.SelectCommand = dbCommand

        'Call fill method of Data adapter to fill data set
        OdbcDataSubInfo.Fill(dsSubscriber)

        If dsSubscriber.Tables(0).Rows.Count > 0 Then

            objDecode2 = New DECODEUTILLib.Decode
            objDecode1 = New DECODEUTILLib.E2FileManipulate

            For cntr = 0 To dsSubscriber.Tables(0).Rows.Count - 1
                PrimaryPh = ""
                SecondaryPh = ""

                Panel_type_rev_id = dsSubscriber.Tables(0).Rows(cntr).Item("Panel_Type_Rev_ID").ToString()
                ' Rows whose revision has no entry in aDictionaryCollection are skipped and get no
                ' line.
                If Not aDictionaryCollection.ContainsKey(Panel_type_rev_id) Then
                    Continue For
                End If
                E2_Length1 = CInt(aDictionaryCollection(Panel_type_rev_id).ToString)
                Application.DoEvents()
                compressedE2 = Nothing

                ' E2_New is preferred when present. Otherwise the query's WHERE clause guarantees
                ' that E2_New_LongBinary holds data.
                If IsDBNull(dsSubscriber.Tables(0).Rows(cntr).Item("E2_New")) Then
                    compressedE2 = CType(dsSubscriber.Tables(0).Rows(cntr).Item("E2_New_LongBinary"), Byte())

                Else
                    compressedE2 = CType(dsSubscriber.Tables(0).Rows(cntr).Item("E2_New"), Byte())
                End If

                'Decrompress data
                If CheckE2Data() = False Then
                    LogTraceInfo(0, "Download32.exe->FrmReport.frm->Decompression Failed", "CSPhoneNoReport")
                    Continue For
                End If
                ' GLF_ID is set before each Get_Gfid_Value call, and the result comes back through
                ' the shared varByteArray. A value that is not found leaves that phone field
                ' empty.
                GLF_ID = 390 'To fetch Primary Number
                If (Get_Gfid_Value(1, 3) = True) Then

                    If (Not varByteArray Is Nothing) Then
                        PrimaryPh = Trim(System.Text.Encoding.Default.GetString(varByteArray))
                    End If

                End If
                GLF_ID = 391 'To fetch Secondary Number
                If (Get_Gfid_Value(1, 3) = True) Then

                    If (Not varByteArray Is Nothing) Then
                        SecondaryPh = Trim(System.Text.Encoding.Default.GetString(varByteArray))
                    End If
                End If

                ' lineNo counts only written lines, so skipped rows leave no gaps. If the second
                ' of three rows fails to decompress, the other two are numbered 1 and 2.
                lineNo = lineNo + 1
                objWriter.WriteLine(lineNo & vbTab & Trim(dsSubscriber.Tables(0).Rows(cntr).Item("Receiver_Group")) & vbTab & Trim(dsSubscriber.Tables(0).Rows(cntr).Item("AccountNO")) & vbTab & Trim(PrimaryPh) & vbTab & Trim(SecondaryPh))

            Next

            OdbcDataSubInfo.Dispose()

            dbCommand.Dispose()

            dbConnection.Close()
            objWriter.WriteLine(strLine)
            MsgBox("CS Phone Number report has been exported successfully.", MsgBoxStyle.Information, "CS Phone Number Report")
        Else

            ' The header is still in the file, which is closed at CloseFile.
            MsgBox("There are no accounts available in Compass.", MsgBoxStyle.Information, "CS Phone Number Report")

        End If
' Shared cleanup, reached on success, cancel, a missing connection string or an error. The Nothing
' checks cover objects that were never created.
CloseFile:
        If Not objWriter Is Nothing Then
            objWriter.Close()
        End If

        objWriter = Nothing
        ini = Nothing
        dlgSaveFile = Nothing
        If Not dbConnection Is Nothing Then
            dbConnection.Close()
        End If
        dbConnection = Nothing
        OdbcDataSubInfo = Nothing
        dbCommand = Nothing
        dsSubscriber = Nothing
        Panel_Type_Rev_ID_List = Nothing
        E2_New = Nothing
        Me.Cursor = Cursors.Default

        dsExport = Nothing
        dtList = Nothing
        compressedE2 = Nothing
        objDecode2 = Nothing
        objDecode1 = Nothing

        objDbSub = Nothing
        Me.Close()

        Exit Function

' Logs the error text with the chosen file name, then runs the same cleanup as a normal finish.
Catch_Err:
        LogTraceInfo(0, "Download32.exe->FrmReport.frm->Error : " & Err.Description & " FileName : " & ExportFilename, "CSPhoneNoReport")
        Me.Cursor = Cursors.Default
        GoTo CloseFile

    End Function

    ''' <summary>
    ''' Each call starts its own spreadsheet application instance and quits it after SaveAs, so each
    ''' call produces one file from the first table only.
    ''' </summary>
    Public Sub ExportDatasetToExcel(ByVal ds As DataSet, ByVal strExcelFile As String)

        ' The workbook is written through the spreadsheet program: row 1 of its first sheet holds
        ' the column names, and every value goes in as text. Callers pass one table at a time.
        Dim xl As New Microsoft.Office.Interop.Excel.Application
        Dim wb As Microsoft.Office.Interop.Excel.Workbook = xl.Workbooks.Add()
        Dim ws As Microsoft.Office.Interop.Excel.Worksheet = wb.Worksheets(1)
        Dim i, j As Integer

        For j = 0 To ds.Tables.Item(0).Columns.Count - 1
            ws.Cells(1, j + 1).Value = ds.Tables.Item(0).Columns.Item(j).ColumnName
        Next
        ' Data rows start at row 2 because worksheet cells are 1-based and row 1 holds the names.
        ' Table row 0, column 0 goes to cell (2,1).
        For i = 0 To ds.Tables.Item(0).Rows.Count - 1
            For j = 0 To ds.Tables.Item(0).Columns.Count - 1
                ' DBNull.ToString gives an empty string, so null cells export as empty text.
                ws.Cells(i + 2, j + 1).Value = ds.Tables.Item(0).Rows.Item(i).Item(j).ToString
            Next
        Next
        wb.SaveAs(strExcelFile)
        wb.Close()
        xl.Quit()
    End Sub

    ''' <summary>
    ''' Splits a table into tables of at most countLimit rows with the same schema. For example,
    ''' countLimit 3 over 7 rows gives tables of 3, 3 and 1 rows. An empty table gives an empty
    ''' list.
    ''' </summary>
    Private Function CloneTable(tableToClone As DataTable, countLimit As Integer) As List(Of DataTable)
        Dim newTable As DataTable
        Dim dtList As List(Of DataTable) = New List(Of DataTable)

        Dim counter As Integer = 0

        For Each dr As DataRow In tableToClone.Rows

            ' A new clone starts whenever counter is a multiple of countLimit, which is rows 0, 3
            ' and 6 for countLimit 3. ImportRow then copies the row with its values.
            If 0 = counter Mod countLimit Then
                newTable = New DataTable
                newTable = tableToClone.Clone
                dtList.Add(newTable)
            End If

            newTable.ImportRow(dr)
            counter = counter + 1
        Next

        Return dtList


    End Function

    ''' <summary>
    ''' Returns the name unchanged if no such file exists. Otherwise it puts 1, 2, … before the
    ''' extension until it finds a free name. If C:\Log\A.xls is taken, the result is C:\Log\A1.xls,
    ''' and if that is taken too, C:\Log\A2.xls.
    ''' </summary>
    Public Shared Function FileExistIncrementer(OrginialFileName As String) As String

        Dim checkname As String
        Dim i As Integer
        i = 0

        checkname = OrginialFileName

        While File.Exists(checkname)
            i = i + 1

            checkname = String.Format("{0}\{1}{2}{3}",
                                      Path.GetDirectoryName(OrginialFileName),
                                      Path.GetFileNameWithoutExtension(OrginialFileName),
                                      i.ToString(),
                                      Path.GetExtension(OrginialFileName))

        End While

        Return checkname

    End Function

    ''' <summary>
    ''' Shows the example text for the chosen criterion, and index 1 picks one of two texts by
    ''' CboSubRptType. The If below undoes Case Else's Hide for any index other than 0, so only
    ''' index 0 ends with the criteria box and the label hidden.
    ''' </summary>
    Private Sub cmbZnRptOptn_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbZnRptOptn.SelectedIndexChanged
        Select Case cmbZnRptOptn.SelectedIndex
            Case 1
                If CboSubRptType.SelectedIndex = 0 Then
                    Label10.Text = "For example: SW00, 1234"
                Else
                    Label10.Text = "For example: A00000, Z99255"
                End If
            Case 2
                Label10.Text = "For example: John, Jane"
            Case 3
                Label10.Text = "For example: Smith, Jones"
            Case 4
                Label10.Text = "For example: Northwind, abc"
            Case Else
                Label10.Hide()
        End Select
        If cmbZnRptOptn.SelectedIndex = 0 Then
            txtCriteria.Hide()
            Label10.Hide()
        Else
            txtCriteria.Show()
            Label10.Show()
        End If

    End Sub
End Class
