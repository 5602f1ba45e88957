' Previews how an import file splits into the fields selected on the owning import definitions
' form. It fills an ADODB recordset and shows that recordset in a grid. On load the form copies
' the owner's selected field list, builds the field definitions with GetSelectedImportFields and
' binds an empty dataset. Each Test click picks a file, rebuilds the recordset and parses either
' fixed-width records or delimited lines, trying Excel for some single-column files. Every parser
' writes cells through fillDataToRecSet, which starts a new row whenever the record key changes,
' so recCount and tempRec are reset before each run.
Imports Microsoft.VisualBasic.Compatibility

Friend Class FrmTestDelimited
	Inherits System.Windows.Forms.Form
	
	Const AWK_START As Short = 0
	Const AWK_NEXTLINE As Short = 1
    Const AWK_STOP As Short = 2
    ''' <summary>
    ''' Holds the help mapping XML; it is used only during Load to find topic IDs for the form and
    ''' its controls.
    ''' </summary>
    Dim xmlDoc As New System.Xml.XmlDocument
	
	''' <summary>
	''' Receives the preview rows; cmdTest_Click sets it to Nothing at the end, so each Test click
	''' builds a fresh recordset.
	''' </summary>
	Dim rsImport As ADODB.Recordset
	''' <summary>
	''' Set to UBound(ImpFStr); the parsers treat it as the expected field count, because ImpFStr is
	''' read from index 1 up to this bound.
	''' </summary>
	Dim mFields As Short
	Dim blnCr As Boolean
	''' <summary>
	''' Row key of the next preview row; the delimited parser passes it for every field of one line
	''' and then increments it.
	''' </summary>
	Dim recCount As Integer
	''' <summary>
	''' Last row key seen by fillDataToRecSet; -1 makes sure the first call adds a row.
	''' </summary>
	Dim tempRec As Integer
	Const DOWNLOAD_CAPTION As String = "Compass 2.0 Windows Downloader"
	Dim rsEx As New DBPanelServerDNET.clsDisconnectedRecordset
	''' <summary>
	''' Field definitions built from the owner's list; ScanPreviewFile reads them 1-based as
	''' ImpFStr(x + 1).
	''' </summary>
	Dim ImpFStr() As Import_fields_structure
	Dim Selected_Import_Fields() As Import_fields_structure
	Dim mImportSourceID As Integer
	Dim mFileType As Short
	Dim mIsPAC As Boolean
	Dim mDelimeter As String
	Dim mdefault_extension As String
    Dim mFrmTitle As String
	Dim Initial_directory As String
	Dim intFileds As Short
	Dim mFileName As String
	Dim lstCount As Integer
	''' <summary>
	''' Copies of the owner's selected list items and their ItemData, made in Load and passed again
	''' to GetSelectedImportFields on each Test click.
	''' </summary>
	Dim lstItems As New ArrayList
	Dim arrItemData As New ArrayList
	
	Dim bIsImpSubStop As Boolean
	
  
    Private Sub chkAll_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkAll.CheckStateChanged
        ' When every line is previewed, the record count box is irrelevant, so it is disabled;
        ' ScanPreviewFile checks the same box state before applying the limit.
        If chkAll.CheckState = System.Windows.Forms.CheckState.Checked Then
            txtNRec.Enabled = False
        Else
			txtNRec.Enabled = True
		End If
    End Sub
    Private Sub cmdClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub

  
    Private Sub cmdTest_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdTest.Click

        Dim test_data(,) As String
        Dim ds As DataSet
        Dim dt As DataTable
        Dim currDir As String
        Dim Tmp As String
        Dim i As Integer
        Dim fileFilter As String
        Dim ret As System.Windows.Forms.DialogResult
        On Error GoTo Err_trap

        Dim objIniFile As New SystemUtilityDNET.clsIniFile
        ' Resetting both counters makes the first fillDataToRecSet call add a new row, because the
        ' record key 0 differs from -1.
        tempRec = -1

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        recCount = 0
        ' The last folder used is kept in the ini file under Import Subscribers, with C:\DOWNLOAD
        ' as the default when no value is stored.
        Initial_directory = objIniFile.ini_get("Import Subscribers", "Source Directory", "C:\DOWNLOAD")

        'SCR 7810:Set the dialog title with the name of the import source
        CMDialog1Open.Title = Internationalization.I18N(146, "Test field definitions for ") + mFrmTitle
        CMDialog1Open.DefaultExt = mdefault_extension
        CMDialog1Open.CheckFileExists = True
        CMDialog1Open.CheckPathExists = True

        ' With extension "csv" the filter offers *.csv plus all files; with a blank extension only
        ' the all-files filter is used.
        fileFilter = "*." & Trim(mdefault_extension)
        If Trim(mdefault_extension) <> "" Then
            CMDialog1Open.Filter = Internationalization.I18N(147, "Delimited") & "(" & fileFilter & ")|" & fileFilter & "|" & Internationalization.I18N(148, "All files") & "|*.*"
        Else
            CMDialog1Open.Filter = Internationalization.I18N(149, "All Files (*.*)|*.*")
        End If
        CMDialog1Open.InitialDirectory = Initial_directory

        ' The wait cursor is dropped before the modal dialog so the user does not see a busy
        ' cursor while choosing a file.
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        ret = CMDialog1Open.ShowDialog()

        If ret = System.Windows.Forms.DialogResult.Cancel Then
            GoTo Finish
        End If
        Tmp = CMDialog1Open.FileName
        mFileName = Tmp

        ' Update ini file with new directory
        objIniFile.ini_write("Import Subscribers", "Source Directory", ImportSubscriber.FilePath(Tmp))

        If rsImport Is Nothing Then
            rsImport = New ADODB.Recordset
        End If

        ' A recordset that was just created has no connection, so in practice the fields are
        ' rebuilt from the current list and the recordset columns are recreated before parsing.
        If rsImport.ActiveConnection Is Nothing Then
            GetSelectedImportFields(ImpFStr, lstCount, lstItems, arrItemData, mIsPAC)
            mFields = UBound(ImpFStr)
            blnCr = False
            CreateRecordSet(rsImport, ImpFStr, blnCr)
        End If

        ' A file type of 1 selects fixed-width parsing of up to 30 records, each read as a line;
        ' any other value goes through the delimited scanner.
        If mFileType <> 1 Then
            ScanPreviewFile(mFileName, mDelimeter)
        Else
            InitializeData()
            i = Parse_fixed_File(Tmp, test_data, ImpFStr, -1, 30)
        End If

        ds = New DataSet
        dt = New DataTable
        dt = RecordSettoDataTable(rsImport)
        ' For file types 0 and 2 the first preview row is removed from the table before it is
        ' shown; type 1 keeps every parsed record.
        If mFileType = 0 Or mFileType = 2 Then
            dt.Rows(0).Delete()
        End If
        ds.Tables.Add(dt)
        DataGridView1.DataSource = dt
        Me.AdjustColumnWidth(DataGridView1)
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default


Finish:

        ' Releasing rsImport here is what makes the next Test click start with a new, empty
        ' recordset.
        If Not rsImport Is Nothing Then
            rsImport = Nothing
        End If

        If Not objIniFile Is Nothing Then
            objIniFile = Nothing
        End If
        Exit Sub

Err_trap:

        ' Error 32755 resumes at Finish, so the recordset and the ini object are both released;
        ' any other error only releases rsImport and the handler returns without a message.
        Select Case Err.Number

            Case 32755

                Resume Finish

        End Select

        If Not rsImport Is Nothing Then
            rsImport = Nothing
        End If

    End Sub

   
    Private Sub FrmTestDelimited_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        Dim clsIniFile As SystemUtilityDNET.clsIniFile
        Dim mHelpFilePath As String
        Dim cntrlNode As System.Xml.XmlNode
        Dim mHelpTopicID As String
        On Error GoTo LocalError

        Call Internationalization.SetI8NModule("Shell32", "ImportSubscriber")
        'SCR 5274: Load strings for internationalization
        Internationalization.LoadInitStrings(Me, False)

        clsIniFile = New SystemUtilityDNET.clsIniFile

        mHelpFilePath = clsIniFile.ini_get("helpfileinfo", "helpfilepath", "c:\compass")
        HelpProvider1.HelpNamespace = mHelpFilePath & "\Compass20Help.chm"
        ' With no resolver, loading the help XML does not fetch external resources referenced by
        ' the document.
        xmlDoc.XmlResolver = Nothing
        ' If the help XML cannot be loaded, no help topics are set and the setup below still runs.
        On Error Resume Next
        xmlDoc.Load(mHelpFilePath & "\compass2Help.xml")
        On Error GoTo LocalError
        ' The form is matched by its Name attribute; if there is no node, no help topics are set
        ' at all.
        cntrlNode = xmlDoc.SelectSingleNode("Compass2Help/ParentForm[@Name='" & Me.Name & "']")
        If Not cntrlNode Is Nothing Then
            mHelpTopicID = If(cntrlNode.Attributes("HelpTopicID") Is Nothing, Nothing, cntrlNode.Attributes("HelpTopicID").Value)

            If Not mHelpTopicID Is Nothing Then
                Me.HelpProvider1.SetHelpKeyword(Me, mHelpTopicID)
                Me.HelpProvider1.SetHelpNavigator(Me, HelpNavigator.TopicId)
            End If

            ' Walks the form's control tree so that each leaf control listed under this form node
            ' gets its own topic.
            Me.ApplyHelpID(cntrlNode, Me)
        End If

        rsImport = New ADODB.Recordset

        Me.Text = Internationalization.I18N(150, "Test ") + mFrmTitle
        txtNRec.MaxLength = 3
        ' The box is set to Checked and then Unchecked, so the handler above runs and finally
        ' leaves the count box enabled with 20 records as the default limit.
        chkAll.CheckState = System.Windows.Forms.CheckState.Checked
        blnCr = False
        tempRec = -1


        txtNRec.Text = CStr(20)
        chkAll.CheckState = System.Windows.Forms.CheckState.Unchecked
        Dim i As Integer
        ' The form expects its Owner to be a FrmImportDefinitions; with any other owner the cast
        ' fails and Load ends in the error message below.
        lstCount = CType(Me.Owner, FrmImportDefinitions).LstSelectedFields.Items.Count

        Dim lstCol As ListBox.ObjectCollection
        lstCol = CType(Me.Owner, FrmImportDefinitions).LstSelectedFields.Items
        If lstCount > 0 Then
            For i = 0 To lstCount - 1
                lstItems.Add(lstCol(i))
                ' ItemData is copied alongside each item because GetSelectedImportFields takes
                ' both lists when it builds the field definitions.
                arrItemData.Add(VB6.GetItemData(CType(Me.Owner, FrmImportDefinitions).LstSelectedFields, i))
            Next

            GetSelectedImportFields(ImpFStr, lstCount, lstItems, arrItemData, mIsPAC)
            mFields = UBound(ImpFStr)
            Dim ds As DataSet
            ds = New DataSet
            ' The dataset only gives the grid its columns before any file is tested; cmdTest_Click
            ' later rebinds the grid to the parsed table.
            Call CreateDataSet(ds, ImpFStr, blnCr, mIsPAC)
            Me.DataGridView1.DataSource = ds.Tables(0)
        End If
        Exit Sub

LocalError:

        MsgBox(Err.Number & vbCr & ErrorToString(), MsgBoxStyle.Critical, "Form_Load")
    End Sub

    Private Sub FrmTestDelimited_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        rsEx = Nothing
    End Sub
  
    Private Sub txtNRec_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtNRec.Enter
        ' Selecting up to MaxLength characters selects the whole value, so typing replaces it.
        Me.txtNRec.SelectionStart = 0
        Me.txtNRec.SelectionLength = txtNRec.MaxLength
    End Sub
    Private Sub txtNRec_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtNRec.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        ' Keys.D0 to D9 have the same codes as the characters 0 to 9, and Back is backspace; any
        ' other key is replaced by character 0 and marked handled, so only digits reach the box.
        If (KeyAscii >= System.Windows.Forms.Keys.D0 And KeyAscii <= System.Windows.Forms.Keys.D9) Or KeyAscii = System.Windows.Forms.Keys.Back Then
        Else
            KeyAscii = 0
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    Private Sub txtNRec_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtNRec.Leave
        If txtNRec.Text = "" Then
            ' An empty box becomes 0; with the all box unchecked, ScanPreviewFile then stops
            ' before the first line, since recCount starts at 0.
            txtNRec.Text = 0
        End If
    End Sub

    ''' <summary>
    ''' Writes one cell of the preview. Calls that share the same lRec fill the same row, and a
    ''' changed lRec first appends a row. For example, lRec 0 for three fields gives one row, and
    ''' then lRec 1 adds a second row.
    ''' </summary>
    Private Sub fillDataToRecSet(ByRef intCol As Short, ByRef lRec As Integer, ByRef strVal As String)

        On Error GoTo LocalError

        'Fixed Bug 07449
        'Fixed Bug 07722
        If tempRec <> lRec Then
            rsImport.AddNew()
        End If

        ' Column numbers 1 to 20 map to recordset fields 0 to 19; any other value writes nothing,
        ' although tempRec is still updated.
        Select Case intCol
            Case 1
                rsImport.Fields(0).Value = strVal
            Case 2
                rsImport.Fields(1).Value = strVal
            Case 3
                rsImport.Fields(2).Value = strVal
            Case 4
                rsImport.Fields(3).Value = strVal
            Case 5
                rsImport.Fields(4).Value = strVal
            Case 6
                rsImport.Fields(5).Value = strVal
            Case 7
                rsImport.Fields(6).Value = strVal
            Case 8
                rsImport.Fields(7).Value = strVal
            Case 9
                rsImport.Fields(8).Value = strVal
            Case 10
                rsImport.Fields(9).Value = strVal
            Case 11
                rsImport.Fields(10).Value = strVal
            Case 12
                rsImport.Fields(11).Value = strVal
            Case 13
                rsImport.Fields(12).Value = strVal
            Case 14
                rsImport.Fields(13).Value = strVal
            Case 15
                rsImport.Fields(14).Value = strVal
            Case 16
                rsImport.Fields(15).Value = strVal
            Case 17
                rsImport.Fields(16).Value = strVal
            Case 18
                rsImport.Fields(17).Value = strVal
            Case 19
                rsImport.Fields(18).Value = strVal
            Case 20
                rsImport.Fields(19).Value = strVal
        End Select
        tempRec = lRec
        Exit Sub
LocalError:
        MsgBox(Err.Number & vbCr & ErrorToString(), MsgBoxStyle.Critical, "FillDataToRecSet")
    End Sub
    ''' <summary>
    ''' Reads fixed-width records and returns how many were parsed. If a record has the wrong
    ''' length, the count is returned negated; for example, 3 good records followed by a short one
    ''' return -3.
    ''' </summary>
    Private Function Parse_fixed_File(ByVal FileName As String, ByRef test_data(,) As String, ByRef import_fields() As Import_fields_structure, ByVal CRBetweenRecords As Short, ByVal Records_to_parse As Integer) As Integer
        Dim numchars As Short
        Dim file_handle As Short
        Dim file_open As Short
        Dim record_length As Short
        Dim x As Short
        Dim fl As Short
        Dim strstr As String
        Dim record As String
        Dim temp_string As String
        Dim temp_full_string As String
        Dim Lower_bound As Short
        Dim upper_bound As Short
        Dim RecordCount As Integer
        On Error GoTo LocalError


        file_handle = FreeFile()
        FileOpen(file_handle, FileName, OpenMode.Input, OpenAccess.Read, OpenShare.LockWrite)

        ' Marks the file as open so the Finish block closes it only after FileOpen has succeeded.
        file_open = -1

        Lower_bound = LBound(import_fields)

        upper_bound = UBound(import_fields)
        ' The record length is the sum of all field lengths; for lengths 10, 5 and 8 each record
        ' must be 23 characters.
        For x = Lower_bound To upper_bound
            record_length = record_length + import_fields(x).field_length
        Next x

        RecordCount = 0
        ReDim test_data(mFields - 1, 63)

        For x = LBound(import_fields) To UBound(import_fields)
            If import_fields(x).Description = Internationalization.I18N(25, "<Import Action>") Then
                Exit For
            End If
        Next x
        upper_bound = x

        ' When the box is checked, one line is read and discarded before parsing starts.
        If chkIgnoreFirst.CheckState = System.Windows.Forms.CheckState.Checked Then
            If Not EOF(file_handle) Then
                'CR for 2 byte char line ending
                record = LineInput(file_handle)
            End If
        End If

        Do While Not EOF(file_handle)
            ' A nonzero value reads each record as a line, and zero reads exactly record_length
            ' characters; cmdTest passes -1, so records are read line by line.
            If CRBetweenRecords Then
                'CR for 2 byte char line ending
                record = LineInput(file_handle)
            Else
                record = InputString(file_handle, record_length)
            End If

            If Len(record) = record_length Then
                RecordCount = RecordCount + 1
                fl = 0
                For numchars = LBound(import_fields) To UBound(import_fields)
                    ' fl is the running offset; in the 10, 5 and 8 example the second field is
                    ' Mid(record, 11, 5) and the third is Mid(record, 16, 8), each with trailing
                    ' spaces trimmed.
                    temp_full_string = RTrim(Mid(record, (fl + 1), import_fields(numchars).field_length))
                    'MS0067449 
                    fillDataToRecSet(numchars, recCount, temp_full_string)
                    fl = fl + import_fields(numchars).field_length
                Next numchars

                recCount = recCount + 1
            Else
                Dim strVal1 As String
                Dim strVal2 As String
                Call Internationalization.Sprintf(strVal1, Internationalization.I18N(26, "Expected a fixed length Record of %s bytes"), CStr(record_length))
                Call Internationalization.Sprintf(strVal2, Internationalization.I18N(27, "Read in a record of %d bytes"), Len(record))
                MsgBox(strVal1 & vbCr & strVal2 & vbCr & record, MsgBoxStyle.Critical, "Parse_fixed_file")

                ' Negating the count tells the caller that parsing stopped on a bad record, while
                ' still reporting how many good ones came before it.
                RecordCount = -1 * RecordCount
                Exit Do
            End If
            ' Parsing stops once the requested number of good records has been read.
            If RecordCount >= Records_to_parse Then
                Exit Do
            End If
        Loop

Finish:
        If file_open Then
            file_open = 0
            FileClose(file_handle)
        End If

        Parse_fixed_File = RecordCount

        Exit Function

LocalError:

        MsgBox(Err.Number & vbCr & ErrorToString(), MsgBoxStyle.Critical, "Parse_fixed_File")
        ' The handler reports the error and then continues at Finish, so the file is closed and
        ' the count so far is returned.
        Resume Finish
        Resume
    End Function
    ''' <summary>
    ''' These write-only properties store the caller's settings in the form's fields; they are meant
    ''' to be set before the form is shown, since Load and the Test button read them.
    ''' </summary>
    Public WriteOnly Property SetImportSourceId() As Object
        Set(ByVal Value As Object)
            mImportSourceID = Value
        End Set
    End Property
   
    Public WriteOnly Property SetFileType() As Object
        Set(ByVal Value As Object)
            mFileType = Value
        End Set
    End Property
    
    Public WriteOnly Property SetIsPAC() As Object
        Set(ByVal Value As Object)
            mIsPAC = Value
        End Set
    End Property

    Public WriteOnly Property SetDelimeter() As Object
        Set(ByVal Value As Object)
            mDelimeter = Value
        End Set
    End Property

    Public WriteOnly Property SetFileExtension() As Object
        Set(ByVal Value As Object)
            mdefault_extension = Value
        End Set
    End Property
   
    Public WriteOnly Property ImpSrcName() As Object
        Set(ByVal Value As Object)
            mFrmTitle = Value
        End Set
    End Property

    Private Sub InitializeData()

        On Error GoTo LocalError

        Exit Sub

LocalError:
        MsgBox(Err.Number & vbCr & ErrorToString(), MsgBoxStyle.Critical, "InitializeData")
    End Sub
    ''' <summary>
    ''' Turns an action code into its number, a space and the localized name, such as the code of
    ''' AddOnly followed by Add Only. A code that matches no action returns Nothing.
    ''' </summary>
    Private Function GetImportMsg(ByVal intImpId As Short) As String
        Dim strImpMes As String
        Dim char_id As String

        char_id = CStr(intImpId) & " "
        Select Case intImpId

            Case ImportActions.Ignore
                strImpMes = char_id & Internationalization.I18N(125, "Ignore")

            Case ImportActions.AddOnly
                strImpMes = char_id & Internationalization.I18N(132, "Add Only")

            Case ImportActions.UpdateOnly
                strImpMes = char_id & Internationalization.I18N(133, "Update Only")

            Case ImportActions.Add_Update
                strImpMes = char_id & Internationalization.I18N(122, "Add/Update")

            Case ImportActions.Delete
                strImpMes = char_id & Internationalization.I18N(52, "Delete")

        End Select


        GetImportMsg = strImpMes

    End Function

    Private Sub SetGridColWidth()

    End Sub

    ''' <summary>
    ''' Used when a delimited line yields a single field. It reads the first worksheet's used range
    ''' through Excel and returns True only when the column count matches mFields and every cell was
    ''' passed to fillDataToRecSet.
    ''' </summary>
    Private Function ExtractFromPureExcelFile() As Boolean
        On Error GoTo err_handle

        Dim xl As New Microsoft.Office.Interop.Excel.Application    'Excel.Application
        Dim xlsheet As Microsoft.Office.Interop.Excel.Worksheet
        Dim xlwbook As Microsoft.Office.Interop.Excel.Workbook
        Dim rng As Microsoft.Office.Interop.Excel.Range 'Excel.Range
        Dim j As Integer, i As Short
        Dim k As Integer
        Dim strVal As String

        Call LogTraceInfo(0, "ImportSubecriber.dll->frmtestd.frm -> ExtractFromPureExcelFile", "Fn Entry")

        ExtractFromPureExcelFile = False

        Call LogTraceInfo(0, "ImportSubecriber.dll->frmtestd.frm -> ExtractFromPureExcelFile", "b4 Set xlwbook = xl.Workbooks.Open(mFileName)")
        xlwbook = xl.Workbooks.Open(mFileName)
        xlsheet = xlwbook.Worksheets(1)
        rng = xlsheet.UsedRange()

        intFileds = CType(rng.Columns.Count, Short)
        ' A column count that differs from the field definitions shows a message and goes to
        ' cleanup, so the function returns False.
        If mFields <> rng.Columns.Count Then
            MsgBox(Internationalization.I18N(29, "Incorrect number of fields ! Unable to Import ! "), MsgBoxStyle.Exclamation, DOWNLOAD_CAPTION)
            GoTo Cleanup
        End If

        intFileds = CType(rng.Columns.Count, Short)
        For j = 1 To rng.Rows.Count Step 1
            For k = 1 To rng.Columns.Count Step 1
                strVal = CStr(rng.Cells(j, k))
                ' Column k uses the k-th field definition, and its Field_order chooses which
                ' recordset column receives the cell.
                i = ImpFStr(k).Field_order
                If ImpFStr(k).Field_ID = 19 Then
                    If IsNumeric(strVal) Then
                        strVal = GetImportMsg(CType(strVal, Short))
                    End If
                End If
                'Fixed Bug 07449
                Call fillDataToRecSet(i, j, strVal)
            Next
        Next

        ExtractFromPureExcelFile = True

Cleanup:
        rng = Nothing
        xlsheet = Nothing
        ' Cleanup runs on success, mismatch and error alike; it closes the workbook and quits
        ' Excel so no Excel process is left running.
        If Not xlwbook Is Nothing Then
            xlwbook.Close()
            xlwbook = Nothing
        End If

        If Not xl Is Nothing Then
            xl.Application.Quit()
            xl = Nothing
        End If

        Call LogTraceInfo(0, "ImportSubecriber.dll->frmtestd.frm -> ExtractFromPureExcelFile", "Fn Exit")
        Exit Function

err_handle:
        Call LogTraceError(0, "ImportSubecriber.dll->frmtestd.frm -> ExtractFromPureExcelFile", Err.Description, Err.Number)

        GoTo Cleanup
    End Function

    ''' <summary>
    ''' ReadFields parses each line, so a quoted field may hold the delimiter and its quotes are
    ''' dropped.
    ''' </summary>
    Private Sub ScanPreviewFile(ByVal strPath As String, ByVal mDelimiter As String)

        On Error GoTo Err_handle

        Dim o() As String
        Dim strword As String
        Dim temp_string As String
        Dim strSingleLine As String
        Dim strmessage As String
        Dim msg As String
        Dim i As Short
        Dim x As Short
        ' Each line is parsed with the given delimiter; whitespace is kept as it is in the file.
        Dim awk_file As New Microsoft.VisualBasic.FileIO.TextFieldParser(strPath)
        Using awk_file

            awk_file.TextFieldType = FileIO.FieldType.Delimited
            awk_file.Delimiters = New String() {mDelimiter}
            awk_file.HasFieldsEnclosedInQuotes = True
            awk_file.TrimWhiteSpace = False

            Do Until awk_file.EndOfData
                Dim awk_fields() As String
                awk_fields = awk_file.ReadFields()
                If awk_fields Is Nothing Then GoTo Read_Next_Line
                ' Fields are rejoined only to detect blank lines, which are skipped without
                ' counting them as records.
                strSingleLine = String.Join(mDelimiter, awk_fields)

                If strSingleLine = "" Then
                    GoTo Read_Next_Line
                End If
                intFileds = UBound(awk_fields) + 1
                ' The field count is checked on every line, so the first mismatching line ends the
                ' scan while rows added earlier stay in the recordset.
                If intFileds <> mFields Then
                    ' A single field with file type neither 0 nor 1 suggests a workbook rather
                    ' than text, so Excel is tried; if that fails, the mismatch message is still
                    ' shown.
                    If intFileds = 1 And mFileType <> 1 And mFileType <> 0 Then
                        If ExtractFromPureExcelFile() = True Then
                            GoTo Finish
                        End If
                    End If

                    Dim strVal1 As String
                    Dim strVal2 As String
                    Call Internationalization.Sprintf(strVal1, Internationalization.I18N(151, "Import Source has defined %s fields,"), CStr(mFields))
                    Call Internationalization.Sprintf(strVal2, Internationalization.I18N(152, "But, Specified file has %s fields"), CStr(intFileds))
                    msg = strVal1 & vbCr & vbLf
                    msg = msg & strVal2 & vbCr & vbCr

                    MsgBox(msg, MsgBoxStyle.Exclamation, DOWNLOAD_CAPTION)

                    GoTo Finish
                End If


                ' The limit is checked before a line is added, so a value of 20 adds rows 0 to 19
                ' and stops when it reaches the 21st non-blank line.
                If chkAll.CheckState <> System.Windows.Forms.CheckState.Checked Then
                    If recCount = CDbl(txtNRec.Text) Then Exit Do
                End If


                For x = 0 To mFields - 1 Step 1
                    strword = awk_fields(x)
                    i = ImpFStr(x + 1).Field_order
                    ' Fields whose definition has Field_ID 19 and a numeric value are shown as
                    ' action text from GetImportMsg instead of the bare number.
                    If ImpFStr(x + 1).Field_ID = 19 Then
                        If IsNumeric(strword) Then
                            strword = GetImportMsg(CType(strword, Short))
                        End If
                    End If

                    'Fixed Bug 07449
                    fillDataToRecSet(i, recCount, strword)
                Next

                recCount = recCount + 1


Read_Next_Line:
            Loop
        End Using

That_all:
Finish:
        Exit Sub

Err_handle:

        MsgBox(Err.Number & vbCr & ErrorToString(), MsgBoxStyle.Critical, "ScanPreviewFile")

    End Sub
    ''' <summary>
    ''' Widens each column to fit its displayed cells and header; columns are never made narrower,
    ''' and automatic sizing is turned off so these widths stay.
    ''' </summary>
    Public Sub AdjustColumnWidth(ByRef DGV As DataGridView)
        DGV.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
        For Each column As DataGridViewColumn In DGV.Columns
            Dim width As Integer = column.GetPreferredWidth( _
            DataGridViewAutoSizeColumnMode.DisplayedCells, True)
            If width > column.Width Then
                column.Width = width
            End If
        Next
    End Sub
    Private Sub ApplyHelpID(ByVal parentFormNode As System.Xml.XmlNode, ByVal ctrl As Control)
        Dim i As Integer
        Dim cntrlNode As System.Xml.XmlNode
        Dim mHelpTopicID As String
        For i = 0 To ctrl.Controls.Count - 1
            ' Containers are only searched recursively and get no topic themselves; only controls
            ' without children are looked up by Name under the form node.
            If ctrl.Controls(i).Controls.Count > 0 Then
                'Recurse in to the controls
                Me.ApplyHelpID(parentFormNode, ctrl.Controls(i))
            Else
                cntrlNode = parentFormNode.SelectSingleNode("Control[@Name='" & ctrl.Controls(i).Name & "']")
                If cntrlNode Is Nothing Then
                    Continue For
                End If
                mHelpTopicID = If(cntrlNode.Attributes("HelpTopicID") Is Nothing, Nothing, cntrlNode.Attributes("HelpTopicID").Value)
                If mHelpTopicID Is Nothing Then
                    Continue For
                End If
                ' A control gets a topic only when its node exists and has a HelpTopicID
                ' attribute; other controls are skipped.
                Me.HelpProvider1.SetHelpKeyword(ctrl.Controls(i), mHelpTopicID)
                Me.HelpProvider1.SetHelpNavigator(ctrl.Controls(i), HelpNavigator.TopicId)

            End If
        Next i
    End Sub

End Class
