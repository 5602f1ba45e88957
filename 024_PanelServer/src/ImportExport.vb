' Moves one account between the database and a compact byte package. ExportAccount reads
' subscriber, panel, non-e2 feature and e2 segment data through the DBPanelServerDNET classes. The
' populate_*_structure methods pack the subscriber and panel rows into fixed-width byte buffers;
' these are compressed and each block is written behind a 2-byte length into one growing byte
' array. ParseImportArray walks the same framing in the same order, decompresses each block,
' unpacks it with the Copy* methods and adds rows to caller-supplied ADODB recordsets through the
' populate_*_recordset methods. Field offsets are a shared contract between packers and unpackers,
' and a Renvenor flag widens business by 12 bytes on both sides.
Option Explicit On 
Imports PTServerDNET
Imports E2Utility
Imports System.Runtime.InteropServices
Imports System.Text
Imports DBE2001.clsCommonDB
Imports Microsoft.VisualBasic.Compatibility.VB6

Imports PanelServer.PanelSpecifics
Module ImportExport
    Public Const LEN_LONG_DATA_TYPE As Short = 4 ' It's a Data type size of long 
    Public Const LEN_INT_DATA_TYPE As Short = 2 ' It's a Data type size of short
    ''' <summary>
    ''' Return codes for ImportAwk, which hands back AWK_START.
    ''' </summary>
    Const AWK_START As Short = 0
    Const AWK_NEXTLINE As Short = 1
    Const AWK_STOP As Short = 2
    ''' <summary>
    ''' Holds the vsAwk control that ImportAwk creates; each call replaces it with a new instance,
    ''' so nothing from an earlier line carries over.
    ''' </summary>
    Dim mFileAwk As vsOcx6Lib.vsAwk
    ''' <summary>
    ''' Set by ParseImportArray from the result of decompressing the subscriber block, and read
    ''' later in the same call to choose the unpacker and the row writer. It is module-level and
    ''' public, so it keeps its value between calls. A positive decompressed length that differs
    ''' from the expected one leaves it unchanged.
    ''' </summary>
    Public bln32BitAccount As Boolean
    ''' <summary>
    ''' Raw 58-byte panel block (upper bound 57). populate_panel_structure fills it on export and
    ''' CopyPanelDataPassBToPanelImpExpStruct reads it on import; ParseImportArray accepts the panel
    ''' block only when it decompresses to exactly this length.
    ''' </summary>
    Structure PanelDataPassB
        <VBFixedArray(57)> Public Buffer() As Byte
        Public Sub Initialize()
            ReDim Buffer(57)
        End Sub
    End Structure
    ''' <summary>
    ''' Buffer(350) gives 351 bytes, the packed size of the standard subscriber fields. ReDim
    ''' widens it to 363 for Renvenor.
    ''' </summary>
    Structure SubscriberPassB
        <VBFixedArray(350)> Public Buffer() As Byte
        Public Sub Initialize()
            ReDim Buffer(350)
        End Sub
    End Structure
    ''' <summary>
    ''' Same 351-byte size as SubscriberPassB. CopySubsPassB16ToSubImpExpSruct always unpacks it
    ''' with the standard layout, and ParseImportArray widens it to 363 in Renvenor mode so its
    ''' length matches the 32-bit buffer.
    ''' </summary>
    Structure SubscriberPassB16Bit
        <VBFixedArray(350)> Public Buffer() As Byte
        Public Sub Initialize()
            ReDim Buffer(350)
        End Sub
    End Structure
    ''' <summary>
    ''' Site detail block of 62 bytes (upper bound 61), filled by populate_sitedetail_structure,
    ''' whose write cursor starts at 1 and ends at 60.
    ''' </summary>
    Structure SiteDetailPassB
        <VBFixedArray(61)> Public Buffer() As Byte
        Public Sub Initialize()
            ReDim Buffer(61)
        End Sub
    End Structure
    ''' <summary>
    ''' Unpacked panel row. Its widths mirror the 58-byte block: two Int32 values, a 20-byte phone,
    ''' two OLE Automation date doubles where 0 stands for a null date, an Int16 sequence number and
    ''' a 12-byte address text. Initialize must run before the byte fields are indexed.
    ''' </summary>
    Structure Panel_import_export_Structure
        Dim panel_type_rev_id As Integer
        Dim FBI_Version_ID As Integer
        <VBFixedArray(19)> Dim panel_phone() As Byte
        Dim Last_Download As Double
        Dim Last_Upload As Double
        Dim e2_seq_number As Short
        <VBFixedArray(11)> Dim NetworkDeviceMACAddr() As Byte
        Public Sub Initialize()
            ReDim panel_phone(19)
            ReDim NetworkDeviceMACAddr(11)
        End Sub
    End Structure
    ''' <summary>
    ''' Initialize sets the widths that are packed, for example 7 bytes for zip (upper bound 6).
    ''' The Renvenor paths raise business to 42 bytes.
    ''' </summary>
    Structure subscriber_import_export_structure
        Dim subscriber_status As Short
        <VBFixedArray(9)> Dim account_number() As Byte
        <VBFixedArray(5)> Dim Receiver_Group() As Byte
        <VBFixedArray(29)> Dim business() As Byte
        <VBFixedArray(19)> Dim last_name() As Byte
        <VBFixedArray(19)> Dim first_name() As Byte
        <VBFixedArray(34)> Dim address1() As Byte
        <VBFixedArray(34)> Dim address2() As Byte
        <VBFixedArray(21)> Dim city() As Byte
        <VBFixedArray(1)> Dim state() As Byte
        <VBFixedArray(5)> Dim zip() As Byte
        <VBFixedArray(3)> Dim zip_ext() As Byte
        <VBFixedArray(19)> Dim phone_voice() As Byte
        <VBFixedArray(19)> Dim phone_fax() As Byte
        Dim msg_enable As Short
        Dim date_entered As Double
        Dim date_modify As Double
        <VBFixedArray(49)> Dim User_field1() As Byte
        <VBFixedArray(49)> Dim User_field2() As Byte
        Public Sub Initialize()
            ReDim account_number(9)
            ReDim Receiver_Group(5)
            ReDim business(29)
            ReDim last_name(19)
            ReDim first_name(19)
            ReDim address1(34)
            ReDim address2(34)
            ReDim city(21)
            ReDim state(1)
            ReDim zip(6)
            ReDim zip_ext(3)
            ReDim phone_voice(19)
            ReDim phone_fax(19)
            ReDim User_field1(49)
            ReDim User_field2(49)
        End Sub
    End Structure
    ''' <summary>
    ''' Initialize gives 11, 21, 21 and 8 bytes. populate_sitedetail_structure writes text into
    ''' element 1 onward and advances its cursor by each upper bound rather than each length.
    ''' </summary>
    Structure sitedetail_import_export_structure
        Dim Record_Deleted As Short
        <VBFixedArray(10)> Dim account_number() As Byte
        <VBFixedArray(20)> Dim Site_Name() As Byte
        <VBFixedArray(20)> Dim Contact_Name() As Byte
        <VBFixedArray(7)> Dim Post_Code() As Byte
        Public Sub Initialize()
            ReDim account_number(10)
            ReDim Site_Name(20)
            ReDim Contact_Name(20)
            ReDim Post_Code(7)
        End Sub
    End Structure
    ''' <summary>
    ''' One feature value record. On export Value_length is Len(Value), so the length header matches
    ''' the bytes written; on import it is the length read from the package and decides how far the
    ''' cursor moves.
    ''' </summary>
    Structure Non_e2_import_export_Structure
        Dim Global_Feature_ID As Integer
        Dim Feature_Index As Short
        Dim Value_length As Short
        Dim Value As String
    End Structure
    ''' <summary>
    ''' Parameter block layout for the Dx array routines. The populate methods build StaminaModule's
    ''' type of the same name and set FirstElement, LastElement and Gen1 through Gen4 before calling
    ''' DxArrayFill.
    ''' </summary>
    Structure Stamina32_Dx32Type
        Dim Bytes As Integer
        Dim Callback1 As Integer
        Dim Callback2 As Integer
        Dim CaseSens As Integer
        Dim Collate As Integer
        Dim Count As Integer
        Dim Drive As Integer
        Dim FirstElement As Integer
        Dim Gen1 As Integer
        Dim Gen2 As Integer
        Dim Gen3 As Integer
        Dim Gen4 As Integer
        Dim Gen5 As Integer
        Dim Gen6 As Integer
        Dim LastElement As Integer
        Dim Pointer1 As Integer
        Dim Pointer2 As Integer
        Dim Range As Integer
        Dim Verify As Integer
        Dim WildCard As Integer
    End Structure
    ''' <summary>
    ''' Splits ImportFileText with the vsAwk control, using Field_delimiters as separators and with
    ''' quote matching and quote filtering switched on. It then shows fields 1 and 2 and the field
    ''' count in a message box, and returns AWK_START.
    ''' </summary>
    Public Function ImportAwk(ByRef ImportFileText As String, ByRef Field_delimiters As String, ByRef NumFieldsPerLine As Short) As Short

        Dim Data_Value_str_F1, Data_Value_str_F2 As String
        Dim FieldsDebug As Short

        ImportAwk = AWK_START
        ' A fresh control is created on every call and kept in mFileAwk.
        mFileAwk = New vsOcx6Lib.vsAwkClass

        mFileAwk.MatchQuotes = True
        mFileAwk.FilterQuotes = True
        ' The separator is set before the line is assigned to L, so F and NF read a line split by
        ' the given delimiters.
        mFileAwk.FS = Field_delimiters
        mFileAwk.L = ImportFileText
        Data_Value_str_F1 = mFileAwk.F(1)
        Data_Value_str_F2 = mFileAwk.F(2)
        FieldsDebug = mFileAwk.NF
        ' Both fields and the field count go through I18N-labelled text in one message box.
        MsgBox(I18N(1, "The values are: ") & Data_Value_str_F1 & " - " & Data_Value_str_F2 & vbCrLf & I18N(2, "Number of Fields = ") & FieldsDebug)
    End Function

    ''' <summary>
    ''' Decodes the fixed-width account and receiver group bytes as ASCII without trimming, so any
    ''' padding bytes stay in the returned strings; bytes above 127 come back as '?'.
    ''' </summary>
    Private Sub getImportAccountNumber(ByRef s As subscriber_import_export_structure, ByRef accountNumber As String, ByRef receiverGroup As String)
        accountNumber = ASCIIEncoding.Ascii.GetString(s.account_number)
        receiverGroup = ASCIIEncoding.Ascii.GetString(s.Receiver_Group)
    End Sub
    ''' <summary>
    ''' True when count bytes starting at offset lie inside import_array. The test is written as
    ''' offset &lt;= Length - count, so a large count cannot overflow an addition; a Nothing array,
    ''' a negative count or a negative offset gives False. Example: for a 10-byte array, offset 8
    ''' with count 2 passes (8 &lt;= 8) while count 3 fails (8 &lt;= 7 is false). ParseImportArray
    ''' checks every read through here first.
    ''' </summary>
    Private Function ImportBytesAvailable(ByRef import_array() As Byte, ByVal offset As Integer, ByVal count As Integer) As Boolean
        If import_array Is Nothing Then Return False
        Return count >= 0 AndAlso offset >= 0 AndAlso offset <= import_array.Length - count
    End Function
    ''' <summary>
    ''' Reads a package built by ExportAccount in the order it was written: subscriber block, notes,
    ''' panel block, feature records, then four e2 arrays handed back through e2_new, e2_upload,
    ''' e2_dos and e2_current without decompression. Returns True (-1) only after every block has
    ''' been read; a short or bad block returns 0. Rows already added before a failure stay in the
    ''' recordsets. Runtime errors are raised again to the caller. b_IsRenvenor must match the
    ''' setting used on export, because it sets the exact subscriber size expected.
    ''' </summary>
    Public Function ParseImportArray(ByRef import_array() As Byte, ByRef recsubscriber As ADODB.Recordset, _
                                     ByRef recPanel As ADODB.Recordset, ByRef recNone2 As ADODB.Recordset, ByRef e2_new() As Byte _
                                        , ByRef e2_upload() As Byte, ByRef e2_dos() As Byte, ByRef e2_current() As Byte, ByVal b_IsRenvenor As Boolean) As Short

        On Error GoTo PROC_ERR
        Dim i, array_len As Short
        Dim decompressed_len, unCompressLen As Integer
        Dim channel As Short

        Dim notes_len, nonse_len, j As Short
        Dim non_e2() As Non_e2_import_export_Structure
        Dim tmp_buffer() As Byte
        Dim notes_buffer() As Byte
        Dim jk As Integer
        Dim s As subscriber_import_export_structure
        Dim SubByte As SubscriberPassB

        Dim SubByte16Bit As SubscriberPassB16Bit
        ' Starting at False (0) means every GoTo PROC_EXIT below reports failure without setting
        ' the result again.
        ParseImportArray = False
        SubByte.Initialize()
        SubByte16Bit.Initialize()
        s.Initialize()
        ' The Renvenor layout widens business from 30 to 42 bytes, so both raw buffers grow
        ' from 351 to 363 bytes and every later field moves 12 bytes along.
        If b_IsRenvenor Then
            ReDim SubByte.Buffer(362)
            ReDim SubByte16Bit.Buffer(362)
            ReDim s.business(41)
        End If
        Dim t2 As PanelDataPassB
        Dim pan As Panel_import_export_Structure
        ' jk is the 0-based read cursor into import_array, and every read advances it by the size
        ' just consumed.
        jk = 0
        t2.Initialize()
        pan.Initialize()

        ' Each length prefix is checked before it is read, and the block it announces is checked
        ' before it is copied; a negative Int16 length fails the count >= 0 test.
        If Not ImportBytesAvailable(import_array, jk, LEN_INT_DATA_TYPE) Then GoTo PROC_EXIT
        array_len = DxBACvi(import_array, jk)
        jk = jk + LEN_INT_DATA_TYPE
        If Not ImportBytesAvailable(import_array, jk, array_len) Then GoTo PROC_EXIT

        ' The initial size is discarded when DxBAMidStr's result is assigned on the next line.
        Dim temp_array(array_len) As Byte
        temp_array = DxBAMidStr(import_array, jk, array_len)
        jk = jk + array_len
        ' The subscriber block must decompress to exactly the buffer length, 351 bytes or 363
        ' for Renvenor. A match marks the package as the 32-bit account layout. A result of
        ' zero or less retries with the 16-bit buffer's length and marks the package as
        ' 16-bit.
        unCompressLen = SubByte.Buffer.Length
        decompressed_len = decompress(temp_array, tmp_buffer, unCompressLen)
        ' Example: in standard mode the expected length is 351, so a result of 351 picks the
        ' 32-bit path. A positive result of any other size skips both branches and fails the
        ' length check further down.
        If unCompressLen = decompressed_len Then
            bln32BitAccount = True
        ElseIf decompressed_len <= 0 Then
            bln32BitAccount = False
            unCompressLen = SubByte16Bit.Buffer.Length
            decompressed_len = decompress(temp_array, tmp_buffer, unCompressLen)
        End If
        ' Zero from either attempt ends the call with 0; a negative result reaches the length
        ' check below, which fails and exits.
        If decompressed_len = 0 Then
            ParseImportArray = False
            Exit Function
        End If

        If unCompressLen = decompressed_len Then
            If bln32BitAccount = True Then
                ' The decompressed bytes go into the raw buffer as well as into s, because the row
                ' writer reads the user fields straight from this buffer.
                DxBAPutMid(SubByte.Buffer, tmp_buffer, 0)
                CopySubsPassBToSubImpExpSruct(SubByte, s, b_IsRenvenor)
            Else
                DxBAPutMid(SubByte16Bit.Buffer, tmp_buffer, 0)
                CopySubsPassB16ToSubImpExpSruct(SubByte16Bit, s)
            End If
        Else
            GoTo PROC_EXIT
        End If

        ' The notes header is two Int16 values, the uncompressed length followed by the compressed
        ' length, so both are checked together as 4 bytes.
        If Not ImportBytesAvailable(import_array, jk, LEN_INT_DATA_TYPE + LEN_INT_DATA_TYPE) Then GoTo PROC_EXIT
        notes_len = DxBACvi(import_array, jk)
        jk = jk + LEN_INT_DATA_TYPE
        If notes_len < 0 Then GoTo PROC_EXIT

        ' Compressed notes length; the block it names is checked before anything is copied.
        array_len = DxBACvi(import_array, jk)
        jk = jk + LEN_INT_DATA_TYPE
        If Not ImportBytesAvailable(import_array, jk, array_len) Then GoTo PROC_EXIT

        ' With a zero compressed length nothing is read and notes_buffer stays unassigned; the row
        ' writers set the notes column only when array_length(notes) is above 0.
        If array_len > 0 Then
            Dim array_notes(array_len - 1) As Byte
            ReDim notes_buffer((notes_len) - 1)
            array_notes = DxBAMidStr(import_array, jk, array_len)
            jk = jk + array_len
            ' The notes must decompress to exactly the announced uncompressed length, otherwise
            ' the function returns 0 before any row is added.
            unCompressLen = notes_len
            decompressed_len = decompress(array_notes, notes_buffer, unCompressLen)
            If unCompressLen <> decompressed_len Then
                Return False
            End If

        End If

        ' Each recordset is opened here if the caller has not opened it. The subscriber row is
        ' added before the panel block is even read, so a later failure leaves that row in place.
        If recsubscriber.State <> ADODB.ObjectStateEnum.adStateOpen Then  ' end of no subscriber records
            recsubscriber.Open()
        End If
        ' The layout chosen above decides which raw buffer feeds the row; only the 32-bit path
        ' passes b_IsRenvenor on to pick the user field offsets.
        If bln32BitAccount = True Then
            i = populate_subscriber_recordset(recsubscriber, s, notes_buffer, SubByte, b_IsRenvenor)
        Else
            i = populate_subscriber_recordset16Bit(recsubscriber, s, notes_buffer, SubByte16Bit)

        End If

        If Not ImportBytesAvailable(import_array, jk, LEN_INT_DATA_TYPE) Then GoTo PROC_EXIT
        ' Panel block length prefix, read from the position just after the notes block.
        array_len = DxBACvi(import_array, jk)
        jk = jk + LEN_INT_DATA_TYPE
        If Not ImportBytesAvailable(import_array, jk, array_len) Then GoTo PROC_EXIT
        Dim array_Panel_data(array_len) As Byte
        array_Panel_data = DxBAMidStr(import_array, jk, array_len)
        jk = jk + array_len
        ' The panel block must decompress to exactly the 58-byte PanelDataPassB length or the call
        ' exits with 0.
        unCompressLen = t2.Buffer.Length
        decompressed_len = decompress(array_Panel_data, tmp_buffer, unCompressLen)
        If unCompressLen = decompressed_len Then
            DxBAPutMid(t2.Buffer, tmp_buffer, 0)
            CopyPanelDataPassBToPanelImpExpStruct(t2, pan)
        Else
            GoTo PROC_EXIT
        End If
        If recPanel.State <> ADODB.ObjectStateEnum.adStateOpen Then
            recPanel.Open()
        End If
        ' populate_panel_recordset adds one panel row and skips zero dates.
        i = populate_panel_recordset(recPanel, pan)

        If Not ImportBytesAvailable(import_array, jk, LEN_INT_DATA_TYPE) Then GoTo PROC_EXIT
        ' Feature record count; zero or a negative count skips the records and leaves recNone2
        ' untouched.
        nonse_len = DxBACvi(import_array, jk)
        jk = jk + LEN_INT_DATA_TYPE
        If nonse_len > 0 Then
            ReDim non_e2(nonse_len - 1)
            For j = 0 To nonse_len - 1

                ' Each record is an Int32 feature ID, an Int16 index and an Int16 value length, 8
                ' bytes in all, followed by that many value bytes. Example: a 3-character value
                ' uses 11 bytes and moves jk by 11.
                If Not ImportBytesAvailable(import_array, jk, LEN_LONG_DATA_TYPE + LEN_INT_DATA_TYPE + LEN_INT_DATA_TYPE) Then GoTo PROC_EXIT
                non_e2(j).Global_Feature_ID = DxBACvInt32(import_array, jk)
                jk = jk + LEN_LONG_DATA_TYPE
                non_e2(j).Feature_Index = DxBACvi(import_array, jk)
                jk = jk + LEN_INT_DATA_TYPE
                non_e2(j).Value_length = DxBACvi(import_array, jk)
                jk = jk + LEN_INT_DATA_TYPE
                If Not ImportBytesAvailable(import_array, jk, non_e2(j).Value_length) Then GoTo PROC_EXIT

                ' A zero length leaves Value as Nothing; otherwise the ASCII text is trimmed of
                ' surrounding spaces.
                If non_e2(j).Value_length <> 0 Then
                    non_e2(j).Value = Trim(ASCIIEncoding.Ascii.GetString(DxBAMidStr(import_array, jk, non_e2(j).Value_length))) & ""
                End If
                ' The cursor moves by the announced length even when the value was empty.
                jk = jk + non_e2(j).Value_length
            Next
            ' Every imported feature row gets -1 in its fourth column.
            channel = -1
            If recNone2.State <> ADODB.ObjectStateEnum.adStateOpen Then ' end of no non_e2 records
                recNone2.Open()
            End If

            ' All records are parsed before any row is added, so a truncated feature list adds no
            ' feature rows at all.
            With recNone2
                For j = 0 To nonse_len - 1
                    .AddNew()
                    .Fields(0).Value = non_e2(j).Global_Feature_ID
                    .Fields(1).Value = non_e2(j).Feature_Index
                    .Fields(2).Value = non_e2(j).Value
                    .Fields(3).Value = channel
                    .Update()
                Next
            End With

        End If

        ' The four e2 arrays follow in the order e2_new, e2_upload, e2_dos, e2_current, each
        ' behind an Int16 length; a zero length leaves the matching ByRef array as the caller
        ' passed it.
        If Not ImportBytesAvailable(import_array, jk, LEN_INT_DATA_TYPE) Then GoTo PROC_EXIT
        array_len = DxBACvi(import_array, jk)
        jk = jk + LEN_INT_DATA_TYPE
        If Not ImportBytesAvailable(import_array, jk, array_len) Then GoTo PROC_EXIT

        If array_len > 0 Then
            ' The ReDim is replaced by DxBAMidStr's result; the bytes are handed back exactly as
            ' found in the package.
            ReDim e2_new(array_len - 1)
            e2_new = DxBAMidStr(import_array, jk, array_len)
            jk = jk + array_len
        End If


        If Not ImportBytesAvailable(import_array, jk, LEN_INT_DATA_TYPE) Then GoTo PROC_EXIT
        array_len = DxBACvi(import_array, jk)
        jk = jk + LEN_INT_DATA_TYPE
        If Not ImportBytesAvailable(import_array, jk, array_len) Then GoTo PROC_EXIT

        If array_len > 0 Then
            ' Same framing as e2_new: Int16 length, then the bytes copied unchanged.
            ReDim e2_upload(array_len - 1)
            e2_upload = DxBAMidStr(import_array, jk, array_len)
            jk = jk + array_len
        End If

        If Not ImportBytesAvailable(import_array, jk, LEN_INT_DATA_TYPE) Then GoTo PROC_EXIT
        array_len = DxBACvi(import_array, jk)
        jk = jk + LEN_INT_DATA_TYPE
        If Not ImportBytesAvailable(import_array, jk, array_len) Then GoTo PROC_EXIT

        If array_len > 0 Then
            ' Same framing again for the third e2 array.
            ReDim e2_dos(array_len - 1)
            e2_dos = DxBAMidStr(import_array, jk, array_len)
            jk = jk + array_len
        End If

        If Not ImportBytesAvailable(import_array, jk, LEN_INT_DATA_TYPE) Then GoTo PROC_EXIT
        array_len = DxBACvi(import_array, jk)
        jk = jk + LEN_INT_DATA_TYPE
        If Not ImportBytesAvailable(import_array, jk, array_len) Then GoTo PROC_EXIT

        If array_len > 0 Then
            ' Last block; the cursor is not checked against the end of the array afterwards, so
            ' trailing bytes are ignored.
            ReDim e2_current(array_len - 1)
            e2_current = DxBAMidStr(import_array, jk, array_len)
            jk = jk + array_len
        End If
        ' Reached only when every block above has been read, giving -1.
        ParseImportArray = True
PROC_EXIT:
        Exit Function
PROC_ERR:
        ' Any runtime error is raised again to the caller with its number, source and description.
        Select Case Err.Number
            Case Else
                Err.Raise(Err.Number, Err.Source, Err.Description)
                Resume PROC_EXIT
                Resume
        End Select
    End Function


    ''' <summary>
    ''' Packs one site detail record and its notes into a byte package and writes the same sequence
    ''' to export1.wdl in the Storage folder under the installed path. Package: Int16 compressed
    ''' block length, the block, Int16 notes length, Int16 compressed notes length, then the
    ''' compressed notes. Returns a copy trimmed to the bytes written, or Nothing after an error,
    ''' which is reported in a message box and closes the file.
    ''' </summary>
    Public Function ExportSiteDetailAccount(ByVal siteId As Integer) As Byte()

        On Error GoTo PROC_ERR
        Dim length1 As Short, tmp_array() As Byte, kk, mm As Integer
        Dim export_mem_array() As Byte

        Dim ps As sitedetail_import_export_structure
        Dim SubByte As SiteDetailPassB
        Dim ds As SystemUtilityDNET.clsIniFile
        Dim test, ff As String
        Dim notes As String
        Dim temp_array() As Byte
        Dim temp_len As Short
        Dim index As Short
        Dim recsubs As ADODB.Recordset
        Dim sitedetail As New DBPanelServerDNET.DBSiteDetails
        Dim sitedetail_compress_array() As Byte
        Dim ret As Integer
        Dim panelId As Integer
        Dim SitePath As String = ""
        panelId = sitedetail.FindPanelID(siteId, SitePath, "")

        ' FreeFile gives an unused file number that the FilePut calls and the error handler share.
        index = FreeFile()
        ds = New SystemUtilityDNET.clsIniFile

        If ds Is Nothing Then Exit Function
        ' The installed path comes from the InstallationInfo section of the ini file, with a
        ' built-in default when the key is absent.
        test = ds.ini_get("InstallationInfo", "InstalledPath", "c:\compass")
        ff = test & "\Storage\export1.wdl"



        ' Binary mode writes each FilePut value as raw bytes in sequence, so the file receives the
        ' same fields as the memory package.
        FileOpen(index, ff, OpenMode.Binary)
        recsubs = New ADODB.Recordset
        recsubs = sitedetail.Detail(siteId, "")

        If recsubs IsNot Nothing Then
            ' populate_sitedetail_structure fills SubByte but does not assign notes, which stays
            ' Nothing; Nothing equals "" in Visual Basic, so this path sets temp_len to 0.
            ret = populate_sitedetail_structure(recsubs, ps, notes, SubByte)

            If notes = "" Then
                temp_len = 0
            Else

                ' The array has Len(notes) + 1 elements and temp_len is its upper bound,
                ' Len(notes), which is the byte count passed to compress. Example: "abc" gives a
                ' 4-element array and compresses 3 bytes.
                ReDim temp_array(Len(notes))
                ret = DxStrToArray(notes, temp_array)


                temp_len = UBound(temp_array)
                tmp_array = compress(temp_array, CInt(temp_len))

            End If

            ' The whole 62-byte SiteDetailPassB buffer is compressed as one block.
            sitedetail_compress_array = compress(SubByte.Buffer, SubByte.Buffer.Length)
        End If

        ' The compressed block's length becomes the Int16 prefix written to both the file and the
        ' package.
        length1 = array_length(sitedetail_compress_array)

        FilePut(index, length1)
        FilePut(index, sitedetail_compress_array)


        ' The package starts with room for 5001 bytes and is cut to size at the end.
        ReDim Preserve export_mem_array(5000)
        ' kk is the write cursor; after each put it moves by the size just written, and
        ' Marshal.SizeOf of a Short is 2.
        kk = 1
        mm = 1

        DxBAPutI(export_mem_array, mm, length1)
        kk = kk + Marshal.SizeOf(length1)


        DxBAPutMid(export_mem_array, sitedetail_compress_array, kk)
        kk = kk + length1


        ' The notes header is written even without notes, uncompressed length first and compressed
        ' length second.
        length1 = array_length(tmp_array)

        FilePut(index, temp_len)
        FilePut(index, length1)
        FilePut(index, tmp_array)


        DxBAPutI(export_mem_array, kk, temp_len)
        kk = kk + Marshal.SizeOf(temp_len)
        DxBAPutI(export_mem_array, kk, length1)
        kk = kk + Marshal.SizeOf(length1)


        DxBAPutMid(export_mem_array, tmp_array, kk)
        kk = kk + length1

        ' The file is closed before the package is trimmed and returned.
        FileClose(index)

        ' Trims the array to upper bound kk - 1, so it ends at the last byte written.
        ReDim Preserve export_mem_array(kk - 1)

        Return Support.CopyArray(export_mem_array)

PROC_ERR:
        ' error is once you are reach account limit, it is OK
        MsgBox("Unable to Export Site Detail Account. By Alex", MsgBoxStyle.Information, "Export/Import")
        ' The file number is closed on the error path too, and the function then ends with a
        ' result of Nothing.
        If index > 0 Then FileClose(index)

    End Function
    ''' <summary>
    ''' Builds the package that ParseImportArray reads for one subscriber account: the compressed
    ''' subscriber block and notes, the compressed panel block, the panel's feature records, and the
    ''' four e2 segment arrays. Before each later write, the buffer grows by 4999 elements, plus the
    ''' pending value or block size for features and e2 arrays, whenever its upper bound does not
    ''' exceed the end of that write. Returns a copy trimmed to the bytes written, or Nothing after
    ''' an error, which is reported in a message box.
    ''' </summary>
    Public Function ExportAccount(ByVal accountId As Integer, ByVal b_IsRenvenor As Boolean) As Byte()

        On Error GoTo PROC_ERR
        Dim length1, length As Short, tmp_array() As Byte, kk, mm As Integer, file_length As String
        Dim export_mem_array() As Byte

        Dim i As Integer, closest_zip_index As Short

        Dim non_e2() As Non_e2_import_export_Structure
        Dim e2_new() As Byte
        Dim e2_current() As Byte
        Dim e2_upload() As Byte
        Dim e2_dos() As Byte
        Dim j As Short
        Dim non_e2_length As Short

        Dim test As String
        Dim temp_array() As Byte
        Dim temp_len As Short
        Dim recpanel As ADODB.Recordset
        Dim recExtraInfo As ADODB.Recordset
        Dim recNonE2 As ADODB.Recordset
        Dim sub1 As New DBPanelServerDNET.DBSubscriber
        Dim n_e2 As DBPanelServerDNET.DBNonE2Data
        Dim seg As DBPanelServerDNET.DBe2Segment
        Dim ret As Integer
        Dim PanelID As Integer
        Dim ps As subscriber_import_export_structure
        Dim SubByte As SubscriberPassB
        Dim pan As Panel_import_export_Structure
        Dim t2 As PanelDataPassB
        Dim SubPath As String = ""
        ' PanelID keys the feature and e2 segment lookups, while the subscriber and panel rows are
        ' fetched by accountId.
        PanelID = sub1.FindPanelID(accountId, SubPath, "")

        recExtraInfo = New ADODB.Recordset()
        recExtraInfo = sub1.Detail(accountId, "")
        Dim new_array() As Byte
        If Not recExtraInfo Is Nothing Then
            ' When both notes columns are null, test stays Nothing, which equals "" in Visual
            ' Basic, so temp_len is 0 and tmp_array stays unset.
            ret = populate_subscriber_structure(recExtraInfo, ps, test, SubByte, b_IsRenvenor)
            If test = "" Then
                temp_len = 0
            Else

                temp_len = Len(test)
                ReDim temp_array(temp_len - 1)
                For closest_zip_index = 0 To temp_len - 1
                    ' Each character keeps only the low byte of its UTF-16 code; for example 'A'
                    ' (U+0041) gives 0x41, and a character above U+00FF loses its high byte.
                    ' ParseImportArray decodes notes as ISO-8859-1, so characters up to U+00FF
                    ' come back unchanged.
                    temp_array(closest_zip_index) = System.Text.ASCIIEncoding.Unicode.GetBytes(Mid(test, closest_zip_index + 1, 1))(0)
                Next

                tmp_array = compress(temp_array, temp_array.Length)

            End If
            ' The whole SubscriberPassB buffer is compressed, 351 bytes or 363 in Renvenor mode,
            ' which is the exact size ParseImportArray expects back.
            new_array = compress(SubByte.Buffer, SubByte.Buffer.Length)
        End If

        length = array_length(new_array)
        ' Room for 5000 bytes; the cursor starts at 0, as ParseImportArray's does.
        ReDim Preserve export_mem_array(4999)
        kk = 0
        mm = 0

        ' Marshal.SizeOf of a Short is 2, so each length prefix moves kk by 2.
        DxBAPutI(export_mem_array, mm, length)
        kk = kk + Marshal.SizeOf(length)

        DxBAPutMid(export_mem_array, new_array, kk)
        kk = kk + length

        length = array_length(tmp_array)


        ' temp_len, the character count, is the uncompressed notes length that ParseImportArray
        ' uses to size its notes buffer.
        DxBAPutI(export_mem_array, kk, temp_len)
        kk = kk + Marshal.SizeOf(temp_len)


        ' The compressed notes length follows; ParseImportArray reads these two Int16 values in
        ' this order.
        DxBAPutI(export_mem_array, kk, length)
        kk = kk + Marshal.SizeOf(length)


        DxBAPutMid(export_mem_array, tmp_array, kk)
        kk = kk + length

        recpanel = New ADODB.Recordset

        ' The panel row comes from the account, and populate_panel_structure packs it into t2's
        ' 58-byte buffer.
        recpanel = sub1.PanelData(accountId)
        If Not recpanel Is Nothing Then
            ret = populate_panel_structure(recpanel, pan, t2)
        End If

        Dim tmp_new_array() As Byte
        ' The panel buffer is compressed whole, matching the exact length ParseImportArray checks.
        tmp_new_array = compress(t2.Buffer, t2.Buffer.Length)

        length = array_length(tmp_new_array)

        i = UBound(export_mem_array)
        'Resize existent array to fit all output

        If i <= (kk + length) Then
            ' Example: with upper bound 4999, kk at 4900 and a 120-byte block, 4999 <= 5020 holds
            ' and the array grows to upper bound 9998.
            ReDim Preserve export_mem_array(i + 4999)
        End If

        DxBAPutI(export_mem_array, kk, length)
        kk = kk + Marshal.SizeOf(length)
        DxBAPutMid(export_mem_array, tmp_new_array, kk)
        kk = kk + length

        n_e2 = New DBPanelServerDNET.DBNonE2Data()
        recNonE2 = New ADODB.Recordset()
        recNonE2 = n_e2.DBData(PanelID)
        non_e2_length = 0

        ' non_e2_length stays 0 when there are no rows, and the count is still written so the
        ' reader sees an empty list.
        If Not recNonE2 Is Nothing Then
            If Not recNonE2.EOF Then
                ret = populate_non_e2_structure(recNonE2, non_e2)
                non_e2_length = CShort(non_e2.Length)
            End If
        End If
        n_e2 = Nothing

        DxBAPutI(export_mem_array, kk, non_e2_length)
        kk = kk + LEN_INT_DATA_TYPE
        For j = 0 To non_e2_length - 1

            i = UBound(export_mem_array)          'Check array length
            ' The check covers the 8-byte record header plus the value. Example: upper bound 4999,
            ' kk at 4990 and a 5-byte value give 4990 + 8 + 5 = 5003, so the array grows to upper
            ' bound 4999 + 4999 + 5 = 10003.
            If i <= (kk + (LEN_LONG_DATA_TYPE + LEN_INT_DATA_TYPE + LEN_INT_DATA_TYPE) + non_e2(j).Value_length) Then
                ReDim Preserve export_mem_array(i + 4999 + non_e2(j).Value_length)
            End If

            ' Record header order is Int32 feature ID, Int16 index, Int16 value length, as
            ' ParseImportArray reads it.
            DxBAPutL(export_mem_array, kk, non_e2(j).Global_Feature_ID)
            kk = kk + LEN_LONG_DATA_TYPE

            DxBAPutI(export_mem_array, kk, non_e2(j).Feature_Index)
            kk = kk + LEN_INT_DATA_TYPE

            DxBAPutI(export_mem_array, kk, non_e2(j).Value_length)
            kk = kk + LEN_INT_DATA_TYPE

            ' The value is converted one character at a time like the notes, keeping each UTF-16
            ' code's low byte, and kk moves by the same count that the Value_length header
            ' announced.
            Dim non_e2_value As String = "" & non_e2(j).Value
            Dim non_e2_value_len As Short = Len(non_e2_value)
            If non_e2_value_len > 0 Then
                Dim non_e2_value_byte_array(non_e2_value_len - 1) As Byte
                For closest_zip_index = 0 To non_e2_value_len - 1
                    non_e2_value_byte_array(closest_zip_index) = System.Text.ASCIIEncoding.Unicode.GetBytes(Mid(non_e2_value, closest_zip_index + 1, 1))(0)
                Next
                DxBAPutMid(export_mem_array, non_e2_value_byte_array, kk)
            End If
            kk += non_e2_value_len
        Next
        seg = New DBPanelServerDNET.DBe2Segment()

        ' The arrays are fetched in this order but written below as e2_new, e2_upload, e2_dos,
        ' e2_current, the order ParseImportArray reads them.
        e2_new = seg.compressed_E2(PanelID, "e2_new")
        e2_current = seg.compressed_E2(PanelID, "e2_current")

        e2_upload = seg.compressed_E2(PanelID, "e2_upload")
        e2_dos = seg.compressed_E2(PanelID, "e2_dos")

        seg = Nothing

        length1 = array_length(e2_new)
        file_length = file_length & " " & length1

        i = UBound(export_mem_array)          'Check array length
        ' The growth test allows for the 2-byte length plus the array itself.
        If i <= (kk + length1 + LEN_INT_DATA_TYPE) Then
            ReDim Preserve export_mem_array(i + 4999 + length1)
        End If

        DxBAPutL(export_mem_array, kk, length1)
        ' kk moves 2 bytes after the length, matching the Int16 length prefix ParseImportArray
        ' reads for each e2 array.
        kk = kk + LEN_INT_DATA_TYPE
        DxBAPutMid(export_mem_array, e2_new, kk)
        kk = kk + length1

        length1 = array_length(e2_upload)
        file_length = file_length & " " & length1
        i = UBound(export_mem_array)          'Check array length
        If i <= (kk + length1 + LEN_INT_DATA_TYPE) Then
            ReDim Preserve export_mem_array(i + 4999 + length1)
        End If

        ' Same framing for the second e2 array.
        DxBAPutL(export_mem_array, kk, length1)
        kk = kk + LEN_INT_DATA_TYPE
        DxBAPutMid(export_mem_array, e2_upload, kk)
        kk = kk + length1

        length1 = array_length(e2_dos)
        file_length = file_length & " " & length1
        i = UBound(export_mem_array)          'Check array length
        If i <= (kk + length1 + LEN_INT_DATA_TYPE) Then
            ReDim Preserve export_mem_array(i + 4999 + length1)
        End If

        ' Same framing for the third e2 array.
        DxBAPutL(export_mem_array, kk, length1)
        kk = kk + LEN_INT_DATA_TYPE
        DxBAPutMid(export_mem_array, e2_dos, kk)
        kk = kk + length1

        length1 = array_length(e2_current)
        file_length = file_length & " " & length1
        i = UBound(export_mem_array)
        If i <= (kk + length1 + LEN_INT_DATA_TYPE) Then
            ReDim Preserve export_mem_array(i + 4999 + length1)
        End If
        ' Same framing for the last e2 array.
        DxBAPutL(export_mem_array, kk, length1)
        kk = kk + LEN_INT_DATA_TYPE
        DxBAPutMid(export_mem_array, e2_current, kk)
        kk = kk + length1

        ' Trims the package to the bytes written, upper bound kk - 1.
        ReDim Preserve export_mem_array(kk - 1)

        Return Support.CopyArray(export_mem_array)

PROC_ERR:
        ' error is once you are reach account limit, it is OK
        MsgBox(I18N(36, "Unable to Export Account."), MsgBoxStyle.Information, "Export/Import")

    End Function
    ''' <summary>
    ''' Adds one panel row from P. Text fields are decoded as ASCII and trimmed of spaces, so bytes
    ''' above 127 become '?'. A zero download or upload value, which populate_panel_structure writes
    ''' for a null date, leaves that column unset. Errors are raised again to the caller.
    ''' </summary>
    Private Function populate_panel_recordset(ByRef recPanel As ADODB.Recordset, ByRef P As Panel_import_export_Structure) As Integer
        On Error GoTo PROC_ERR

        With recPanel
            .AddNew()
            ' Numeric fields go in as unpacked; a -1 stored on export for a null id comes back as
            ' -1, not null.
            .Fields("panel_type_rev_id").Value = P.panel_type_rev_id
            .Fields("FBI_Version_ID").Value = P.FBI_Version_ID
            .Fields("panel_phone").Value = Trim(ASCIIEncoding.Ascii.GetString(P.panel_phone) & "")

            If Not P.Last_Download = 0 Then
                .Fields("Last_Download").Value = P.Last_Download
            End If

            If Not P.Last_Upload = 0 Then
                .Fields("Last_Upload").Value = P.Last_Upload
            End If

            ' The sequence number comes back as packed, 0 where the exported value was null.
            .Fields("e2_seq_number").Value = P.e2_seq_number

            'Bugzilla 1658
            .Fields("NetworkDeviceMACAddr").Value = Trim(ASCIIEncoding.Ascii.GetString(P.NetworkDeviceMACAddr) & "")

            .Update()
        End With
PROC_EXIT:
        Exit Function
PROC_ERR:
        Select Case Err.Number
            Case Else
                Err.Raise(Err.Number, Err.Source, Err.Description)
                Resume PROC_EXIT
                Resume
        End Select
    End Function
    ''' <summary>
    ''' Fills P and the 58-byte panelData buffer from the first row of recPanel. Layout:
    ''' panel_type_rev_id Int32 at 0, FBI_Version_ID Int32 at 4, panel_phone 20 bytes at 8,
    ''' Last_Download double at 28, Last_Upload double at 36, e2_seq_number Int16 at 44,
    ''' NetworkDeviceMACAddr 12 bytes at 46, ending at 58. Returns True (-1) when a row was
    ''' packed. Returns 0 for Nothing or for an empty recordset. Any exception is shown in a
    ''' message and then raised again to the caller.
    ''' </summary>
    Private Function populate_panel_structure(ByRef recPanel As ADODB.Recordset, ByRef P As Panel_import_export_Structure, ByRef panelData As PanelDataPassB) As Integer

        Dim i As Short
        Dim ArraySize As Integer
        Dim file As System.IO.StreamWriter = Nothing
        Try
            Dim pointer As StaminaModule.Stamina32_Dx32Type
            Dim retint As Integer
            Dim uData As String
            Dim uData_len As Short
            Dim total_length As Integer
            ' pointer is the parameter block passed to DxArrayFill before each text field is
            ' filled; LastElement is set per field.
            pointer.FirstElement = 1
            pointer.Gen1 = 32
            pointer.Gen2 = 0
            pointer.Gen3 = 0
            pointer.Gen4 = 0

            ' Both arguments are ByRef, so Initialize gives them fresh arrays and no bytes from an
            ' earlier call remain.
            P.Initialize()
            panelData.Initialize()
            ' The trace file is recreated on each call, because StreamWriter overwrites an
            ' existing file by default, and records every value and the running offset.
            file = New System.IO.StreamWriter(System.Windows.Forms.Application.StartupPath + "..\..\Storage\Pop_Panel_Struct_VBNET.txt")
            file.WriteLine("total_length = " & total_length)

            total_length = 0
            file.WriteLine("total_length = " & total_length)
            file.WriteLine("panel_type_rev_id = ")
            'Bugzilla 1576
            populate_panel_structure = False

            If Not recPanel Is Nothing Then
                If recPanel.EOF = False Then
                    'Bugzilla 1576
                    P.panel_type_rev_id = IIf(IsDBNull(recPanel.Fields("panel_type_rev_id").Value), -1, recPanel.Fields("panel_type_rev_id").Value)
                    file.WriteLine("P.panel_type_rev_id = " & P.panel_type_rev_id)
                    ' DxBAPutL writes the Int32 at the cursor, which then moves by
                    ' LEN_LONG_DATA_TYPE (4); a null id is packed as -1.
                    DxBAPutL(panelData.Buffer, total_length, P.panel_type_rev_id)
                    total_length = total_length + LEN_LONG_DATA_TYPE
                    file.WriteLine("total_length = " & total_length)
                    file.WriteLine("FBI_Version_ID = ")
                    P.FBI_Version_ID = IIf(IsDBNull(recPanel.Fields("FBI_Version_ID").Value), -1, recPanel.Fields("FBI_Version_ID").Value)
                    file.WriteLine("P.FBI_Version_ID = " & P.FBI_Version_ID)
                    DxBAPutL(panelData.Buffer, total_length, P.FBI_Version_ID)
                    total_length = total_length + LEN_LONG_DATA_TYPE
                    file.WriteLine("total_length = " & total_length)
                    file.WriteLine("panel_phone = ")
                    ' panel_phone uses its full 20-byte length, so the cursor moves from 8 to 28.
                    ArraySize = P.panel_phone.Length
                    pointer.LastElement = ArraySize
                    retint = DxArrayFill(P.panel_phone, pointer)

                    ' Null becomes an empty string through the "" concatenation, so the loop below
                    ' does not run and only DxArrayFill's content remains.
                    uData = "" & recPanel.Fields("panel_phone").Value
                    uData_len = Len(uData)
                    ' A phone longer than 20 characters raises IndexOutOfRangeException. The
                    ' Catch shows it in a message box and raises it again to the caller.
                    For i = 0 To uData_len - 1
                        ' Getting wrong data due to custom controller
                        P.panel_phone(i) = System.Text.ASCIIEncoding.Unicode.GetBytes(Mid(uData, i + 1, 1))(0)
                        file.WriteLine("P.panel_phone(i) = " & P.panel_phone(i))
                    Next
                    DxBAPutMid(panelData.Buffer, P.panel_phone, total_length)
                    total_length = total_length + ArraySize
                    file.WriteLine("total_length = " & total_length)
                    file.WriteLine("Last_Download = ")
                    ' A null date is packed as 0; otherwise the value's OLE Automation double is
                    ' stored in 8 bytes at 28.
                    If IsDBNull(recPanel.Fields("Last_Download").Value) Then
                        P.Last_Download = 0
                    Else
                        P.Last_Download = CDate(recPanel.Fields("Last_Download").Value).ToOADate
                    End If
                    DxBAPutD(panelData.Buffer, total_length, P.Last_Download)
                    total_length = total_length + 8
                    file.WriteLine("total_length = " & total_length)
                    file.WriteLine("Last_Upload = ")
                    ' Same rule for the upload date, stored at 36.
                    If IsDBNull(recPanel.Fields("Last_Upload").Value) Then
                        P.Last_Upload = 0
                    Else
                        P.Last_Upload = CDate(recPanel.Fields("Last_Upload").Value).ToOADate
                    End If
                    file.WriteLine("P.Last_Upload = " & P.Last_Upload)
                    DxBAPutD(panelData.Buffer, total_length, P.Last_Upload)
                    total_length = total_length + 8
                    file.WriteLine("total_length = " & total_length)
                    file.WriteLine("e2_seq_number = ")
                    ' A null sequence number is packed as 0, an Int16 at 44.
                    P.e2_seq_number = IIf(IsDBNull(recPanel.Fields("e2_seq_number").Value), 0, recPanel.Fields("e2_seq_number").Value)
                    DxBAPutI(panelData.Buffer, total_length, P.e2_seq_number)
                    total_length = total_length + LEN_INT_DATA_TYPE
                    file.WriteLine("P.e2_seq_number = " & P.e2_seq_number)
                    file.WriteLine("total_length = " & total_length)

                    file.WriteLine("NetworkDeviceMACAddr = ")
                    ArraySize = UBound(P.NetworkDeviceMACAddr)
                    pointer.LastElement = ArraySize
                    retint = DxArrayFill(P.NetworkDeviceMACAddr, pointer)     'Fill array with number when errors occurs
                    uData = "" & recPanel.Fields("NetworkDeviceMACAddr").Value
                    uData_len = Len(uData)
                    ' Text longer than the 12-byte array raises IndexOutOfRangeException, handled
                    ' as in the phone case.
                    For i = 0 To uData_len - 1
                        P.NetworkDeviceMACAddr(i) = System.Text.ASCIIEncoding.Unicode.GetBytes(Mid(uData, i + 1, 1))(0)
                        file.WriteLine("P.NetworkDeviceMACAddr = " & P.NetworkDeviceMACAddr(i))
                    Next
                    DxBAPutMid(panelData.Buffer, P.NetworkDeviceMACAddr, total_length)
                    total_length = total_length + ArraySize
                    file.Close()
                    file.Dispose()
                    ' Return True gives -1 as an Integer; Nothing or an empty recordset falls
                    ' through with 0.
                    Return True
                End If

            End If

        Catch ex As Exception
            ' The error is shown here and then rethrown, so the caller's handler also runs.
            MessageBox.Show(ex.Message)
            Throw
        Finally
            If file IsNot Nothing Then file.Close()
        End Try
    End Function
    ''' <summary>
    ''' Adds one site detail row from s. Each byte field is decoded as UTF-16, two bytes per
    ''' character, and trimmed of spaces. Errors are raised again to the caller.
    ''' </summary>
    Private Function populate_sitedetail_recordset(ByVal recsitedetail As ADODB.Recordset, ByRef s As sitedetail_import_export_structure, ByRef SubByte As SiteDetailPassB) As Integer
        On Error GoTo PROC_ERR

        With recsitedetail
            .AddNew()
            .Fields("Record_Deleted").Value = s.Record_Deleted
            .Fields("account_number").Value = Trim(System.Text.Encoding.Unicode.GetString(s.account_number))
            .Fields("Site_Name").Value = Trim(System.Text.Encoding.Unicode.GetString(s.Site_Name))
            .Fields("Contact_Name").Value = Trim(System.Text.Encoding.Unicode.GetString(s.Contact_Name))
            .Fields("Post_Code").Value = Trim(System.Text.Encoding.Unicode.GetString(s.Post_Code))

            .Update()
        End With
PROC_EXIT:
        Exit Function
PROC_ERR:
        Select Case Err.Number
            Case Else
                Err.Raise(Err.Number, Err.Source, Err.Description)
                Resume PROC_EXIT
                Resume
        End Select

    End Function
    ''' <summary>
    ''' Adds one subscriber row from s, decoding each fixed-width field as ASCII and trimming
    ''' surrounding spaces. Dates come back through Date.FromOADate, so a 0 written for a null date
    ''' on export is stored as the OLE Automation base date rather than left null. The user fields
    ''' come from the raw buffer, not from s. Errors are raised again to the caller.
    ''' </summary>
    Private Function populate_subscriber_recordset(ByVal recsubscriber As ADODB.Recordset, ByRef s As subscriber_import_export_structure, ByRef notes() As Byte, ByRef SubByte As SubscriberPassB, ByVal b_IsRenvenor As Boolean) As Integer
        '-----------------------------------------------------------------------------
        On Error GoTo PROC_ERR
        With recsubscriber
            .AddNew()
            .Fields("subscriber_status").Value = s.subscriber_status
            ' Trim removes spaces only, so other bytes left by DxArrayFill stay in the stored
            ' text.
            .Fields("account_number").Value = Trim(ASCIIEncoding.Ascii.GetString(s.account_number))
            .Fields("Receiver_Group").Value = Trim(ASCIIEncoding.Ascii.GetString(s.Receiver_Group))
            .Fields("business").Value = Trim(ASCIIEncoding.Ascii.GetString(s.business))
            .Fields("last_name").Value = Trim(ASCIIEncoding.Ascii.GetString(s.last_name))
            .Fields("first_name").Value = Trim(ASCIIEncoding.Ascii.GetString(s.first_name))
            .Fields("address1").Value = Trim(ASCIIEncoding.Ascii.GetString(s.address1))
            .Fields("address2").Value = Trim(ASCIIEncoding.Ascii.GetString(s.address2))
            .Fields("city").Value = Trim(ASCIIEncoding.Ascii.GetString(s.city))
            .Fields("state").Value = Trim(ASCIIEncoding.Ascii.GetString(s.state))
            .Fields("zip").Value = Trim(ASCIIEncoding.Ascii.GetString(s.zip))
            .Fields("zip_ext").Value = Trim(ASCIIEncoding.Ascii.GetString(s.zip_ext))
            .Fields("phone_voice").Value = Trim(ASCIIEncoding.Ascii.GetString(s.phone_voice))
            .Fields("phone_fax").Value = Trim(ASCIIEncoding.Ascii.GetString(s.phone_fax))
            .Fields("msg_enable").Value = s.msg_enable
            ' Both dates are the OLE Automation doubles unpacked from the block.
            .Fields("date_entered").Value = Date.FromOADate(s.date_entered)
            .Fields("date_modify").Value = Date.FromOADate(s.date_modify)
            'Need to check in order to populate database columns
            If b_IsRenvenor = True Then
                ' The user fields are read from the raw buffer: at 251 and 301 in the standard
                ' layout, or at 263 and 313 in the Renvenor layout, 12 bytes later because
                ' business widens from 30 to 42.
                .Fields("User_field1").Value = Trim(ASCIIEncoding.Ascii.GetString(DxBAMidStr(SubByte.Buffer, 263, 50))) & ""
                .Fields("User_field2").Value = Trim(ASCIIEncoding.Ascii.GetString(DxBAMidStr(SubByte.Buffer, 313, 50))) & ""
            Else
                .Fields("User_field1").Value = Trim(ASCIIEncoding.Ascii.GetString(DxBAMidStr(SubByte.Buffer, 251, 50))) & ""
                .Fields("User_field2").Value = Trim(ASCIIEncoding.Ascii.GetString(DxBAMidStr(SubByte.Buffer, 301, 50))) & ""
            End If
            ' Notes are decoded as ISO-8859-1, which maps each byte to the code point of the same
            ' value, and are set only when the buffer has bytes.
            If array_length(notes) > 0 Then
                .Fields("notes").Value = Trim(Encoding.GetEncoding("iso-8859-1").GetString(notes))
            End If
            .Update()
        End With
PROC_EXIT:
        Exit Function
PROC_ERR:
        Select Case Err.Number
            Case Else
                Err.Raise(Err.Number, Err.Source, Err.Description)
                Resume PROC_EXIT
                Resume
        End Select
    End Function
    ''' <summary>
    ''' Adds one subscriber row for the 16-bit layout, which has no Renvenor variant. The user
    ''' fields are read from the raw buffer at 251 and 301.
    ''' </summary>
    Private Function populate_subscriber_recordset16Bit(ByVal recsubscriber As ADODB.Recordset, ByRef s As subscriber_import_export_structure _
                                                        , ByRef notes() As Byte, ByRef SubByte As SubscriberPassB16Bit) As Integer
        '-----------------------------------------------------------------------------
        On Error GoTo PROC_ERR
        With recsubscriber
            .AddNew()
            .Fields("subscriber_status").Value = s.subscriber_status
            .Fields("account_number").Value = Trim(ASCIIEncoding.Ascii.GetString(s.account_number))
            .Fields("Receiver_Group").Value = Trim(ASCIIEncoding.Ascii.GetString(s.Receiver_Group))
            .Fields("business").Value = Trim(ASCIIEncoding.Ascii.GetString(s.business))
            .Fields("last_name").Value = Trim(ASCIIEncoding.Ascii.GetString(s.last_name))
            .Fields("first_name").Value = Trim(ASCIIEncoding.Ascii.GetString(s.first_name))
            .Fields("address1").Value = Trim(ASCIIEncoding.Ascii.GetString(s.address1))
            .Fields("address2").Value = Trim(ASCIIEncoding.Ascii.GetString(s.address2))
            .Fields("city").Value = Trim(ASCIIEncoding.Ascii.GetString(s.city))
            .Fields("state").Value = Trim(ASCIIEncoding.Ascii.GetString(s.state))
            .Fields("zip").Value = Trim(ASCIIEncoding.Ascii.GetString(s.zip))
            .Fields("zip_ext").Value = Trim(ASCIIEncoding.Ascii.GetString(s.zip_ext))
            .Fields("phone_voice").Value = Trim(ASCIIEncoding.Ascii.GetString(s.phone_voice))
            .Fields("phone_fax").Value = Trim(ASCIIEncoding.Ascii.GetString(s.phone_fax))
            .Fields("msg_enable").Value = s.msg_enable
            .Fields("date_entered").Value = Date.FromOADate(s.date_entered)
            .Fields("date_modify").Value = Date.FromOADate(s.date_modify)
            'Need to check in order to populate database columns
            .Fields("User_field1").Value = Trim(ASCIIEncoding.Ascii.GetString(DxBAMidStr(SubByte.Buffer, 251, 50))) & ""
            .Fields("User_field2").Value = Trim(ASCIIEncoding.Ascii.GetString(DxBAMidStr(SubByte.Buffer, 301, 50))) & ""
            ' Notes follow the same ISO-8859-1 rule as the 32-bit writer.
            If array_length(notes) > 0 Then
                .Fields("notes").Value = Trim(Encoding.GetEncoding("iso-8859-1").GetString(notes))
            End If
            .Update()
        End With
PROC_EXIT:
        Exit Function
PROC_ERR:
        Select Case Err.Number
            Case Else
                Err.Raise(Err.Number, Err.Source, Err.Description)
                Resume PROC_EXIT
                Resume
        End Select
    End Function
    ''' <summary>
    ''' Fills s and the raw SubByte buffer from the first row of recsubscriber, and returns the
    ''' notes text separately. Standard layout, 351 bytes: status Int16 at 0, account_number 10
    ''' at 2, Receiver_Group 6 at 12, business 30 at 18, last_name 20 at 48, first_name 20 at
    ''' 68, address1 35 at 88, address2 35 at 123, city 22 at 158, state 2 at 180, zip 7 at 182,
    ''' zip_ext 4 at 189, phone_voice 20 at 193, phone_fax 20 at 213, msg_enable Int16 at 233,
    ''' date_entered double at 235, date_modify double at 243, User_field1 50 at 251,
    ''' User_field2 50 at 301. Returns True (-1) when a row was packed. Returns 0 for Nothing
    ''' or for an empty recordset. Any exception is shown and then raised again to the caller.
    ''' </summary>
    Private Function populate_subscriber_structure(ByVal recsubscriber As ADODB.Recordset, ByRef s As subscriber_import_export_structure, ByRef notes As String, ByRef SubByte As SubscriberPassB, ByVal b_IsRenvenor As Boolean) As Integer

        Dim i As Short
        Dim ArraySize As Integer
        Dim file As System.IO.StreamWriter = Nothing
        Try
            Dim pointer As StaminaModule.Stamina32_Dx32Type
            Dim retint As Integer
            Dim uData As String
            Dim uData_len As Short
            Dim total_length As Integer

            SubByte.Initialize()
            s.Initialize()
            ' In the Renvenor layout business is 42 bytes instead of 30, so the buffer is 363
            ' bytes and every field from last_name onward sits 12 bytes later, for example
            ' User_field1 at 263.
            If b_IsRenvenor Then
                ReDim SubByte.Buffer(362)
                ReDim s.business(41)
            End If
            ' pointer is passed to DxArrayFill before each text field; only LastElement changes
            ' per field.
            pointer.FirstElement = 1
            pointer.LastElement = 10
            pointer.Gen1 = 32
            pointer.Gen2 = 0
            pointer.Gen3 = 0
            pointer.Gen4 = 0

            ' The trace file is overwritten on each call and logs every byte copied and the
            ' running offset.
            file = New System.IO.StreamWriter(System.Windows.Forms.Application.StartupPath + "..\..\Storage\Pop_Sub_Struct_VBNET.txt")
            file.WriteLine("total_length = " & total_length)

            total_length = 0
            file.WriteLine("total_length = " & total_length)
            file.WriteLine("subscriber_status = ")
            ' Starting at False (0) means Nothing or an empty recordset returns 0, with the buffer
            ' holding only what Initialize gave it.
            populate_subscriber_structure = False

            If Not recsubscriber Is Nothing Then
                If recsubscriber.EOF = False Then
                    ' A null status is packed as 0, an Int16 at offset 0.
                    s.subscriber_status = IIf(IsDBNull(recsubscriber.Fields("subscriber_status").Value), 0, recsubscriber.Fields("subscriber_status").Value)
                    DxBAPutI(SubByte.Buffer, total_length, s.subscriber_status)
                    total_length = total_length + LEN_INT_DATA_TYPE
                    file.WriteLine("subscriber_status = " & s.subscriber_status)
                    file.WriteLine("total_length = " & total_length)

                    file.WriteLine("account_number = ")
                    ' Each text field follows the same steps: take the array length, fill the
                    ' array with DxArrayFill, copy the record's characters into its start, put the
                    ' array at the cursor and advance by that length. Example: account_number
                    ' "12345" sets the first 5 of 10 bytes, placed at offsets 2 to 11, and the
                    ' cursor moves to 12.
                    ArraySize = s.account_number.Length
                    file.WriteLine("item_size of account_number = " & ArraySize.ToString)
                    pointer.LastElement = ArraySize
                    retint = DxArrayFill(s.account_number, pointer)
                    uData = "" & recsubscriber.Fields("account_number").Value
                    uData_len = Len(uData)
                    For i = 0 To uData_len - 1
                        ' Keeps each character's UTF-16 low byte; a value longer than the field
                        ' raises IndexOutOfRangeException, which the Catch shows and rethrows.
                        s.account_number(i) = System.Text.ASCIIEncoding.Unicode.GetBytes(Mid(uData, i + 1, 1))(0)
                        file.WriteLine("account_number() = " & s.account_number(i))
                    Next
                    DxBAPutMid(SubByte.Buffer, s.account_number, total_length)
                    total_length = total_length + ArraySize
                    file.WriteLine("total_length = " & total_length)

                    file.WriteLine("Receiver_Group = ")
                    ArraySize = s.Receiver_Group.Length
                    pointer.LastElement = ArraySize
                    retint = DxArrayFill(s.Receiver_Group, pointer)
                    uData = "" & recsubscriber.Fields("Receiver_Group").Value
                    uData_len = Len(uData)
                    For i = 0 To uData_len - 1
                        s.Receiver_Group(i) = System.Text.ASCIIEncoding.Unicode.GetBytes(Mid(uData, i + 1, 1))(0)
                        file.WriteLine("s.Receiver_Group = " & s.Receiver_Group(i))
                    Next
                    DxBAPutMid(SubByte.Buffer, s.Receiver_Group, total_length)
                    total_length = total_length + ArraySize
                    file.WriteLine("total_length = " & total_length)

                    file.WriteLine("business = ")
                    ' business.Length is 30, or 42 after the Renvenor ReDim, and that length
                    ' shifts every later offset by 12.
                    ArraySize = s.business.Length
                    pointer.LastElement = ArraySize
                    retint = DxArrayFill(s.business, pointer)
                    uData = "" & recsubscriber.Fields("business").Value
                    uData_len = Len(uData)
                    For i = 0 To uData_len - 1
                        s.business(i) = System.Text.ASCIIEncoding.Unicode.GetBytes(Mid(uData, i + 1, 1))(0)
                        file.WriteLine("s.business = " & s.business(i))
                    Next
                    DxBAPutMid(SubByte.Buffer, s.business, total_length)
                    total_length = total_length + ArraySize
                    file.WriteLine("total_length = " & total_length)

                    file.WriteLine("last_name = ")
                    ' last_name starts at 48, or 60 in the Renvenor layout.
                    ArraySize = s.last_name.Length
                    pointer.LastElement = ArraySize
                    retint = DxArrayFill(s.last_name, pointer)
                    uData = "" & recsubscriber.Fields("last_name").Value
                    uData_len = Len(uData)
                    For i = 0 To uData_len - 1
                        s.last_name(i) = System.Text.ASCIIEncoding.Unicode.GetBytes(Mid(uData, i + 1, 1))(0)
                        file.WriteLine("s.last_name = " & s.last_name(i))
                    Next
                    DxBAPutMid(SubByte.Buffer, s.last_name, total_length)
                    total_length = total_length + ArraySize
                    file.WriteLine("total_length = " & total_length)

                    file.WriteLine("first_name = ")
                    ArraySize = s.first_name.Length
                    pointer.LastElement = ArraySize
                    retint = DxArrayFill(s.first_name, pointer)
                    uData = New String(" "c, uData_len)
                    uData = "" & recsubscriber.Fields("first_name").Value
                    uData_len = Len(uData)
                    For i = 0 To uData_len - 1
                        s.first_name(i) = System.Text.ASCIIEncoding.Unicode.GetBytes(Mid(uData, i + 1, 1))(0)
                        file.WriteLine("s.first_name = " & s.first_name(i))
                    Next
                    DxBAPutMid(SubByte.Buffer, s.first_name, total_length)
                    total_length = total_length + ArraySize
                    file.WriteLine("total_length = " & total_length)

                    file.WriteLine("address1 = ")
                    ArraySize = s.address1.Length
                    pointer.LastElement = ArraySize
                    retint = DxArrayFill(s.address1, pointer)
                    uData = "" & recsubscriber.Fields("address1").Value
                    uData_len = Len(uData)
                    For i = 0 To uData_len - 1
                        s.address1(i) = System.Text.ASCIIEncoding.Unicode.GetBytes(Mid(uData, i + 1, 1))(0)
                        file.WriteLine("s.address1 = " & s.address1(i))
                    Next
                    DxBAPutMid(SubByte.Buffer, s.address1, total_length)
                    total_length = total_length + ArraySize
                    file.WriteLine("total_length = " & total_length)

                    file.WriteLine("address2 = ")
                    ArraySize = s.address2.Length
                    pointer.LastElement = ArraySize
                    retint = DxArrayFill(s.address2, pointer)
                    uData = "" & recsubscriber.Fields("address2").Value
                    uData_len = Len(uData)
                    For i = 0 To uData_len - 1
                        s.address2(i) = System.Text.ASCIIEncoding.Unicode.GetBytes(Mid(uData, i + 1, 1))(0)
                        file.WriteLine("s.address2 = " & s.address2(i))
                    Next
                    DxBAPutMid(SubByte.Buffer, s.address2, total_length)
                    total_length = total_length + ArraySize
                    file.WriteLine("total_length = " & total_length)

                    file.WriteLine("city = ")
                    ArraySize = s.city.Length
                    pointer.LastElement = ArraySize
                    retint = DxArrayFill(s.city, pointer)
                    uData = "" & recsubscriber.Fields("city").Value
                    uData_len = Len(uData)
                    For i = 0 To uData_len - 1
                        s.city(i) = System.Text.ASCIIEncoding.Unicode.GetBytes(Mid(uData, i + 1, 1))(0)
                        file.WriteLine("s.city = " & s.city(i))
                    Next
                    DxBAPutMid(SubByte.Buffer, s.city, total_length)
                    total_length = total_length + ArraySize
                    file.WriteLine("total_length = " & total_length)

                    file.WriteLine("state = ")
                    ArraySize = s.state.Length
                    pointer.LastElement = ArraySize
                    retint = DxArrayFill(s.state, pointer)
                    uData = "" & recsubscriber.Fields("state").Value
                    uData_len = Len(uData)
                    For i = 0 To uData_len - 1
                        s.state(i) = System.Text.ASCIIEncoding.Unicode.GetBytes(Mid(uData, i + 1, 1))(0)
                        file.WriteLine("s.state = " & s.state(i))
                    Next
                    DxBAPutMid(SubByte.Buffer, s.state, total_length)
                    total_length = total_length + ArraySize
                    file.WriteLine("total_length = " & total_length)

                    file.WriteLine("zip = ")
                    ArraySize = s.zip.Length
                    pointer.LastElement = ArraySize
                    retint = DxArrayFill(s.zip, pointer)
                    ' zip is 7 bytes because Initialize sizes it with upper bound 6.
                    uData = "" & recsubscriber.Fields("zip").Value
                    uData_len = Len(uData)
                    For i = 0 To uData_len - 1
                        s.zip(i) = System.Text.ASCIIEncoding.Unicode.GetBytes(Mid(uData, i + 1, 1))(0)
                        file.WriteLine("s.zip = " & s.zip(i))
                    Next
                    DxBAPutMid(SubByte.Buffer, s.zip, total_length)
                    total_length = total_length + ArraySize
                    file.WriteLine("total_length = " & total_length)

                    file.WriteLine("zip_ext = ")
                    ArraySize = s.zip_ext.Length
                    pointer.LastElement = ArraySize
                    retint = DxArrayFill(s.zip_ext, pointer)
                    uData = "" & recsubscriber.Fields("zip_ext").Value
                    uData_len = Len(uData)
                    For i = 0 To uData_len - 1
                        s.zip_ext(i) = System.Text.ASCIIEncoding.Unicode.GetBytes(Mid(uData, i + 1, 1))(0)
                        file.WriteLine("s.zip_ext = " & s.zip_ext(i))
                    Next
                    DxBAPutMid(SubByte.Buffer, s.zip_ext, total_length)
                    total_length = total_length + ArraySize
                    file.WriteLine("total_length = " & total_length)

                    file.WriteLine("phone_voice = ")
                    ArraySize = s.phone_voice.Length
                    pointer.LastElement = ArraySize
                    retint = DxArrayFill(s.phone_voice, pointer)
                    uData = "" & recsubscriber.Fields("phone_voice").Value
                    uData_len = Len(uData)
                    For i = 0 To uData_len - 1
                        s.phone_voice(i) = System.Text.ASCIIEncoding.Unicode.GetBytes(Mid(uData, i + 1, 1))(0)
                        file.WriteLine("s.phone_voice = " & s.phone_voice(i))
                    Next
                    DxBAPutMid(SubByte.Buffer, s.phone_voice, total_length)
                    total_length = total_length + ArraySize
                    file.WriteLine("total_length = " & total_length)

                    file.WriteLine("phone_fax = ")
                    ArraySize = s.phone_fax.Length
                    pointer.LastElement = ArraySize
                    retint = DxArrayFill(s.phone_fax, pointer)
                    uData = "" & recsubscriber.Fields("phone_fax").Value
                    uData_len = Len(uData)
                    For i = 0 To uData_len - 1
                        s.phone_fax(i) = System.Text.ASCIIEncoding.Unicode.GetBytes(Mid(uData, i + 1, 1))(0)
                        file.WriteLine("s.phone_fax = " & s.phone_fax(i))
                    Next
                    DxBAPutMid(SubByte.Buffer, s.phone_fax, total_length)
                    total_length = total_length + ArraySize
                    file.WriteLine("total_length = " & total_length)

                    file.WriteLine("msg_enable = ")
                    ' A null msg_enable is packed as 0 at offset 233, or 245 for Renvenor.
                    s.msg_enable = IIf(IsDBNull(recsubscriber.Fields("msg_enable").Value), 0, recsubscriber.Fields("msg_enable").Value)
                    SubByte.Buffer(total_length) = s.msg_enable And &HFF
                    ' DxBAPutI writes the full Int16 at the same position as the single byte set
                    ' just above.
                    DxBAPutI(SubByte.Buffer, total_length, s.msg_enable)
                    total_length = total_length + LEN_INT_DATA_TYPE
                    file.WriteLine("total_length = " & total_length)

                    file.WriteLine("date_entered = ")
                    ' A null date is packed as 0; otherwise the value's OLE Automation double is
                    ' stored in 8 bytes.
                    If recsubscriber.Fields("date_entered").Value Is System.DBNull.Value Then
                        s.date_entered = 0
                    Else
                        s.date_entered = recsubscriber.Fields("date_entered").Value.ToOADate
                    End If
                    file.WriteLine("s.date_entered = " & s.date_entered)
                    DxBAPutD(SubByte.Buffer, total_length, s.date_entered)
                    total_length = total_length + 8
                    file.WriteLine("total_length = " & total_length)

                    file.WriteLine("date_modify = ")
                    If recsubscriber.Fields("date_modify").Value Is System.DBNull.Value Then
                        s.date_modify = 0
                    Else
                        s.date_modify = recsubscriber.Fields("date_modify").Value.ToOADate
                    End If
                    file.WriteLine("s.date_modify = " & s.date_modify)
                    DxBAPutD(SubByte.Buffer, total_length, s.date_modify)
                    total_length = total_length + 8
                    file.WriteLine("total_length = " & total_length)

                    file.WriteLine("User_field1 = ")
                    ' User_field1 lands at 251, or 263 for Renvenor, the fixed offsets
                    ' populate_subscriber_recordset reads back from the raw buffer.
                    ArraySize = s.User_field1.Length
                    pointer.LastElement = ArraySize
                    retint = DxArrayFill(s.User_field1, pointer)
                    uData = "" & recsubscriber.Fields("User_field1").Value
                    uData_len = Len(uData)
                    For i = 0 To uData_len - 1
                        s.User_field1(i) = System.Text.ASCIIEncoding.Unicode.GetBytes(Mid(uData, i + 1, 1))(0)
                        file.WriteLine("s.User_field1(i)  = " & s.User_field1(i))
                    Next
                    DxBAPutMid(SubByte.Buffer, s.User_field1, total_length)
                    total_length = total_length + ArraySize
                    file.WriteLine("total_length = " & total_length)

                    file.WriteLine("User_field2 = ")
                    ' User_field2 fills the last 50 bytes, ending at 351 or 363, the whole buffer
                    ' length.
                    ArraySize = s.User_field2.Length
                    pointer.LastElement = ArraySize
                    retint = DxArrayFill(s.User_field2, pointer)
                    uData = "" & recsubscriber.Fields("User_field2").Value
                    uData_len = Len(uData)
                    For i = 0 To uData_len - 1
                        s.User_field2(i) = System.Text.ASCIIEncoding.Unicode.GetBytes(Mid(uData, i + 1, 1))(0)
                        file.WriteLine("s.User_field2(i)  = " & s.User_field2(i))
                    Next
                    DxBAPutMid(SubByte.Buffer, s.User_field2, total_length)
                    total_length = total_length + ArraySize
                    file.WriteLine("total_length = " & total_length)

                    file.WriteLine("notes_text = ")
                    ' notes wins over notes_text; if both are null, notes keeps the caller's
                    ' value.
                    If Not IsDBNull(recsubscriber.Fields("notes").Value) Then
                        notes = "" & recsubscriber.Fields("notes").Value
                    ElseIf Not IsDBNull(recsubscriber.Fields("notes_text").Value) Then
                        notes = "" & recsubscriber.Fields("notes_text").Value
                    End If
                    file.WriteLine("s.notes(i)  = " & notes)
                    populate_subscriber_structure = True
                    file.Close()
                    file.Dispose()
                End If
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message)
            Throw
        Finally
            If file IsNot Nothing Then file.Close()
        End Try
    End Function
    ''' <summary>
    ''' Fills s and the 62-byte SubByte buffer from the first row, with the write cursor starting at
    ''' 1. Text goes into array element 1 onward and the cursor advances by each array's upper
    ''' bound, so after the Int16 at 1 the fields start at 3, 13, 33 and 53 and the cursor ends at
    ''' 60. notes is not assigned. Returns True (-1) for a row and 0 for Nothing or an empty
    ''' recordset; errors pass unhandled to the caller.
    ''' </summary>
    Private Function populate_sitedetail_structure(ByVal recsubscriber As ADODB.Recordset, ByRef s As sitedetail_import_export_structure, ByRef notes As String, ByRef SubByte As SiteDetailPassB) As Integer
        Dim i As Short
        Dim ArraySize As Integer
        Dim pointer As StaminaModule.Stamina32_Dx32Type
        pointer.FirstElement = 1
        s.Initialize()
        SubByte.Initialize()
        pointer.LastElement = UBound(s.account_number)
        pointer.Gen1 = 32
        pointer.Gen2 = 0
        pointer.Gen3 = 0
        pointer.Gen4 = 0
        Dim retint As Integer
        Dim uData_len As Short
        Dim uData As String
        Dim total_length As Integer = 1
        populate_sitedetail_structure = False
        If Not recsubscriber Is Nothing Then
            If recsubscriber.EOF = False Then
                ' A null Record_Deleted is packed as 0.
                s.Record_Deleted = IIf(IsDBNull(recsubscriber.Fields("Record_Deleted").Value), 0, recsubscriber.Fields("Record_Deleted").Value)
                DxBAPutI(SubByte.Buffer, total_length, s.Record_Deleted)
                total_length = total_length + LEN_INT_DATA_TYPE

                ArraySize = UBound(s.account_number)
                pointer.LastElement = ArraySize
                retint = DxArrayFill(s.account_number, pointer)
                uData = "" & recsubscriber.Fields("account_number").Value
                uData_len = Len(uData)
                ' Characters go into elements 1 through the text length; for account_number, 11 or
                ' more characters raise IndexOutOfRangeException.
                For i = 1 To uData_len
                    s.account_number(i) = System.Text.ASCIIEncoding.Unicode.GetBytes(Mid(uData, i, 1))(0)
                Next
                DxBAPutMid(SubByte.Buffer, s.account_number, total_length)
                total_length = total_length + ArraySize

                ArraySize = UBound(s.Site_Name)
                pointer.LastElement = ArraySize
                retint = DxArrayFill(s.Site_Name, pointer)
                uData = "" & recsubscriber.Fields("Site_Name").Value
                uData_len = Len(uData)
                For i = 1 To uData_len
                    s.Site_Name(i) = System.Text.ASCIIEncoding.Unicode.GetBytes(Mid(uData, i, 1))(0)
                Next
                DxBAPutMid(SubByte.Buffer, s.Site_Name, total_length)
                total_length = total_length + ArraySize

                ArraySize = UBound(s.Contact_Name)
                pointer.LastElement = ArraySize
                retint = DxArrayFill(s.Contact_Name, pointer)
                ' The blank string is replaced on the next line by the Contact_Name value.
                uData = New String(" "c, uData_len)
                uData = "" & recsubscriber.Fields("Contact_Name").Value
                uData_len = Len(uData)
                For i = 1 To uData_len
                    s.Contact_Name(i) = System.Text.ASCIIEncoding.Unicode.GetBytes(Mid(uData, i, 1))(0)
                Next
                DxBAPutMid(SubByte.Buffer, s.Contact_Name, total_length)
                total_length = total_length + ArraySize

                ArraySize = UBound(s.Post_Code)
                pointer.LastElement = ArraySize
                retint = DxArrayFill(s.Post_Code, pointer)
                uData = "" & recsubscriber.Fields("Post_Code").Value
                uData_len = Len(uData)
                For i = 1 To uData_len
                    s.Post_Code(i) = System.Text.ASCIIEncoding.Unicode.GetBytes(Mid(uData, i, 1))(0)
                Next
                DxBAPutMid(SubByte.Buffer, s.Post_Code, total_length)
                total_length = total_length + ArraySize
                populate_sitedetail_structure = True
            End If
        End If
    End Function
    ''' <summary>
    ''' Copies every row of recNone2 into non_e2, one element per row, leaving the recordset at EOF.
    ''' The array is over-allocated by seven slots on each row and trimmed at the end; for example
    ''' three rows leave it sized 10 after the last pass and 3 after the trim. Returns True (-1)
    ''' when there was at least one row, else 0 with non_e2 untouched.
    ''' </summary>
    Private Function populate_non_e2_structure(ByRef recNone2 As ADODB.Recordset, ByRef non_e2() As Non_e2_import_export_Structure) As Integer
        Dim record_len As Integer
        Dim i As Short
        Dim count As Short = -1
        populate_non_e2_structure = False
        Dim total_len As Integer
        If Not recNone2 Is Nothing Then
            If Not recNone2.EOF Then
                Do While Not recNone2.EOF
                    count = count + 1
                    ReDim Preserve non_e2(count + 7)
                    i = count
                    ' A null gfid or index raises a cast error that reaches the caller, while a
                    ' null Value becomes an empty string through the "" concatenation.
                    non_e2(i).Global_Feature_ID = recNone2.Fields("gfid").Value
                    non_e2(i).Feature_Index = recNone2.Fields("index").Value
                    ' Value_length equals the length of the stored Value, so the export writer's
                    ' header matches the bytes it writes.
                    non_e2(i).Value_length = Len("" & recNone2.Fields("Value").Value)
                    non_e2(i).Value = "" & recNone2.Fields("Value").Value
                    total_len = total_len + record_len
                    recNone2.MoveNext()
                Loop
                If count >= 0 Then
                    ReDim Preserve non_e2(count)
                End If
                populate_non_e2_structure = True
            End If
        End If
    End Function
    ''' <summary>
    ''' Fills returnedbyteArray with one byte per character, the character's Asc value. Returns 0 on
    ''' success and -1 for an empty string or on an error, such as a character whose Asc value does
    ''' not fit in a byte.
    ''' </summary>
    Public Function StringToByteArray(ByVal str As String, ByRef returnedbyteArray() As Byte) As Integer
        ' it just converts a string into an array of byte,
        ' the total of elements string has    = len (string) - 1
        ' the size of the byte is 1 byte,  so (Len(string) - 1) bytes

        On Error GoTo PROC_ERR
        If Len(str) > 0 Then
            Dim strChars() As Char = str.ToCharArray
            ReDim returnedbyteArray(strChars.Length - 1)
            Dim intChar As Integer
            For intChar = 0 To strChars.Length - 1

                returnedbyteArray(intChar) = Asc(strChars(intChar))

            Next intChar
            StringToByteArray = 0
        Else
            StringToByteArray = -1
        End If
PROC_EXIT:
        Exit Function
PROC_ERR:
        StringToByteArray = -1
        Resume PROC_EXIT
        Resume
    End Function
    ''' <summary>
    ''' Builds a string from Chr of each byte in order and returns 0; an empty array returns -1 and
    ''' leaves returnedString as it was. Chr maps bytes above 127 through the current ANSI code
    ''' page.
    ''' </summary>
    Public Function ByteArrayToString(ByVal byteArray() As Byte, ByRef returnedString As String) As Integer
        ' it just converts an array of byte into a string,
        ' the total of elements the array has    = same number of character string has

        On Error GoTo PROC_ERR
        If byteArray.Length > 0 Then
            Dim retStr As String = Nothing
            Dim b As Byte
            For Each b In byteArray
                retStr += Chr(b)
            Next
            returnedString = retStr
            ByteArrayToString = 0
        Else
            ByteArrayToString = -1
        End If
PROC_EXIT:
        Exit Function
PROC_ERR:
        Resume PROC_EXIT
        Resume
    End Function
    ''' <summary>
    ''' Unpacks the 58-byte panel block using the offsets populate_panel_structure writes: 0, 4, 8,
    ''' 28, 36, 44 and 46. BitConverter reads in the machine's byte order, the same order the
    ''' packing helpers are expected to use. An error, such as a short buffer, ends the copy
    ''' silently and later fields keep their previous values.
    ''' </summary>
    Sub CopyPanelDataPassBToPanelImpExpStruct(ByVal PanelDataSummary As PanelDataPassB, ByRef PanImpExpStruct As Panel_import_export_Structure)

        On Error GoTo PROC_ERR
        Dim offset As Integer = 0
        Dim i As Integer
        Dim ByteArray As Byte()


        ' Populate panel_type_rev_id
        ReDim ByteArray(4 - 1)
        For i = 0 To ByteArray.Length - 1
            ByteArray(i) = PanelDataSummary.Buffer(i)
        Next
        ' Four bytes at 0 become the revision id; offset then moves to 4.
        PanImpExpStruct.panel_type_rev_id = BitConverter.ToInt32(ByteArray, 0)
        offset += ByteArray.Length


        ' Populate FBI Version ID                    
        ReDim ByteArray(4 - 1)
        For i = 0 To ByteArray.Length - 1
            ByteArray(i) = PanelDataSummary.Buffer(offset + i)
        Next
        PanImpExpStruct.FBI_Version_ID = BitConverter.ToInt32(ByteArray, 0)
        offset += ByteArray.Length


        ' Populate panel_phone
        ReDim ByteArray(20 - 1)
        For i = 0 To ByteArray.Length - 1
            ByteArray(i) = PanelDataSummary.Buffer(offset + i)
        Next
        ' The field takes this new 20-byte array itself, so the structure's earlier array is
        ' replaced rather than filled.
        PanImpExpStruct.panel_phone = ByteArray
        offset += ByteArray.Length


        ' Populate Last_Download
        ReDim ByteArray(8 - 1)
        For i = 0 To ByteArray.Length - 1
            ByteArray(i) = PanelDataSummary.Buffer(offset + i)
        Next
        ' Eight bytes at 28 are the OLE Automation double that populate_panel_recordset skips when
        ' it is 0.
        PanImpExpStruct.Last_Download = BitConverter.ToDouble(ByteArray, 0)
        offset += ByteArray.Length


        ' Populate Last_Upload                      
        ReDim ByteArray(8 - 1)
        For i = 0 To ByteArray.Length - 1
            ByteArray(i) = PanelDataSummary.Buffer(offset + i)
        Next
        PanImpExpStruct.Last_Upload = BitConverter.ToDouble(ByteArray, 0)
        offset += ByteArray.Length


        ' Populate e2_seq_number                       
        ReDim ByteArray(2 - 1)
        For i = 0 To ByteArray.Length - 1
            ByteArray(i) = PanelDataSummary.Buffer(offset + i)
        Next
        ' Two bytes at 44 hold the sequence number.
        PanImpExpStruct.e2_seq_number = BitConverter.ToInt16(ByteArray, 0)
        offset += ByteArray.Length


        ' Populate NetworkDeviceMACAddr                       
        ReDim ByteArray(12 - 1)
        For i = 0 To ByteArray.Length - 1
            ByteArray(i) = PanelDataSummary.Buffer(offset + i)
        Next
        ' The last 12 bytes, 46 to 57, end the block.
        PanImpExpStruct.NetworkDeviceMACAddr = ByteArray
        offset += ByteArray.Length
PROC_EXIT:
        Exit Sub
PROC_ERR:
        Resume PROC_EXIT
    End Sub
    ''' <summary>
    ''' Unpacks the subscriber block, reading populate_subscriber_structure's offsets.
    ''' business_index is an upper bound, so business is 42 bytes for Renvenor and 30 otherwise,
    ''' and every later field follows it. Errors are swallowed, and fields not yet reached keep
    ''' their previous values.
    ''' </summary>
    Private Sub CopySubsPassBToSubImpExpSruct(ByVal VSubscriberPassB As SubscriberPassB, ByRef RefSubImportExportSruct As subscriber_import_export_structure, ByVal b_IsRenvenor As Boolean)
        '**************************************************************************************************************
        ' Description:
        '     It reads the content of the subscriber_import_export_structure structure which will be sending
        '     to the product for importing in the PTS database
        ' Parameters: subscriber_import_export_structure
        Dim ByteArray As Byte()
        '**************************************************************************************************************
        On Error GoTo PROC_ERR

        ' offset follows the reads field by field and reaches 251 at User Field 1 in the standard
        ' layout, or 263 for Renvenor.
        Dim offset As Integer = 0
        Dim i As Integer

        ' populate subscriber_status
        ReDim ByteArray(LEN_INT_DATA_TYPE - 1)
        For i = 0 To ByteArray.Length - 1
            ByteArray(i) = VSubscriberPassB.Buffer(i)
        Next
        ' BitConverter reads the two status bytes at 0 in the machine's byte order.
        RefSubImportExportSruct.subscriber_status = BitConverter.ToInt16(ByteArray, 0)
        offset += ByteArray.Length


        ' Populate account_number                     
        ReDim ByteArray(10 - 1)
        For i = 0 To ByteArray.Length - 1
            ByteArray(i) = VSubscriberPassB.Buffer(offset + i)
        Next
        RefSubImportExportSruct.account_number = ByteArray
        offset += ByteArray.Length

        ' Populate Receiver_Group                   
        ReDim ByteArray(6 - 1)
        For i = 0 To ByteArray.Length - 1
            ByteArray(i) = VSubscriberPassB.Buffer(offset + i)
        Next
        RefSubImportExportSruct.Receiver_Group = ByteArray
        offset += ByteArray.Length


        ' Populate business                        
        Dim business_index As Integer = IIf(b_IsRenvenor, 41, 29)
        ' Example: in Renvenor mode bytes 18 to 59 are copied and offset moves to 60, so last_name
        ' is read from 60 instead of 48.
        ReDim ByteArray(business_index)
        For i = 0 To business_index
            ByteArray(i) = VSubscriberPassB.Buffer(offset + i)
        Next
        RefSubImportExportSruct.business = ByteArray
        offset += ByteArray.Length


        ' Populate last_name                        
        ReDim ByteArray(20 - 1)
        For i = 0 To ByteArray.Length - 1
            ByteArray(i) = VSubscriberPassB.Buffer(offset + i)
        Next
        RefSubImportExportSruct.last_name = ByteArray
        offset += ByteArray.Length

        ' Populate fisrt_name                        
        ReDim ByteArray(20 - 1)
        For i = 0 To ByteArray.Length - 1
            ByteArray(i) = VSubscriberPassB.Buffer(offset + i)
        Next
        RefSubImportExportSruct.first_name = ByteArray
        offset += ByteArray.Length


        ' Populate address1                       
        ReDim ByteArray(35 - 1)
        For i = 0 To ByteArray.Length - 1
            ByteArray(i) = VSubscriberPassB.Buffer(offset + i)
        Next
        RefSubImportExportSruct.address1 = ByteArray
        offset += ByteArray.Length


        ' Populate address2
        ReDim ByteArray(35 - 1)
        For i = 0 To ByteArray.Length - 1
            ByteArray(i) = VSubscriberPassB.Buffer(offset + i)
        Next
        RefSubImportExportSruct.address2 = ByteArray
        offset += ByteArray.Length

        ' Populate city                              
        ReDim ByteArray(22 - 1)
        For i = 0 To ByteArray.Length - 1
            ByteArray(i) = VSubscriberPassB.Buffer(offset + i)
        Next
        RefSubImportExportSruct.city = ByteArray
        offset += ByteArray.Length


        ' Populate state                                
        ReDim ByteArray(2 - 1)
        For i = 0 To ByteArray.Length - 1
            ByteArray(i) = VSubscriberPassB.Buffer(offset + i)
        Next
        RefSubImportExportSruct.state = ByteArray
        offset += ByteArray.Length


        ' Populate zip                                 
        ReDim ByteArray(7 - 1)
        For i = 0 To ByteArray.Length - 1
            ByteArray(i) = VSubscriberPassB.Buffer(offset + i)
        Next
        RefSubImportExportSruct.zip = ByteArray
        offset += ByteArray.Length


        ' Populate zip_ext                                   
        ReDim ByteArray(4 - 1)
        For i = 0 To ByteArray.Length - 1
            ByteArray(i) = VSubscriberPassB.Buffer(offset + i)
        Next
        RefSubImportExportSruct.zip_ext = ByteArray
        offset += ByteArray.Length


        ' Populate phone_voice                            
        ReDim ByteArray(20 - 1)
        For i = 0 To ByteArray.Length - 1
            ByteArray(i) = VSubscriberPassB.Buffer(offset + i)
        Next
        RefSubImportExportSruct.phone_voice = ByteArray
        offset += ByteArray.Length


        ' Populate phone_fax
        ReDim ByteArray(20 - 1)
        For i = 0 To ByteArray.Length - 1
            ByteArray(i) = VSubscriberPassB.Buffer(offset + i)
        Next
        RefSubImportExportSruct.phone_fax = ByteArray
        offset += ByteArray.Length


        ' populate msg_enable
        ReDim ByteArray(LEN_INT_DATA_TYPE - 1)
        For i = 0 To ByteArray.Length - 1
            ByteArray(i) = VSubscriberPassB.Buffer(offset + i)
        Next
        RefSubImportExportSruct.msg_enable = BitConverter.ToInt16(ByteArray, 0)
        offset += ByteArray.Length


        ' Populate date_entered
        ReDim ByteArray(8 - 1)
        For i = 0 To ByteArray.Length - 1
            ByteArray(i) = VSubscriberPassB.Buffer(offset + i)
        Next
        ' The date doubles are copied as stored, with 0 where the exported value was null.
        RefSubImportExportSruct.date_entered = BitConverter.ToDouble(ByteArray, 0)
        offset += ByteArray.Length


        ' Populate date_modify
        ReDim ByteArray(8 - 1)
        For i = 0 To ByteArray.Length - 1
            ByteArray(i) = VSubscriberPassB.Buffer(offset + i)
        Next
        RefSubImportExportSruct.date_modify = BitConverter.ToDouble(ByteArray, 0)
        offset += ByteArray.Length

        ' Populate User Field 1
        ReDim ByteArray(50 - 1)
        For i = 0 To ByteArray.Length - 1
            ByteArray(i) = VSubscriberPassB.Buffer(offset + i)
        Next
        RefSubImportExportSruct.User_field1 = ByteArray
        offset += ByteArray.Length

        ' Populate User Field 2
        ReDim ByteArray(50 - 1)
        For i = 0 To ByteArray.Length - 1
            ByteArray(i) = VSubscriberPassB.Buffer(offset + i)
        Next
        RefSubImportExportSruct.User_field2 = ByteArray
PROC_EXIT:
        Exit Sub

PROC_ERR:
        Resume PROC_EXIT
    End Sub
    ''' <summary>
    ''' Unpacks the standard 351-byte layout with business fixed at 30 bytes and the offsets listed
    ''' in populate_subscriber_structure's summary; no Renvenor widening applies. An error ends the
    ''' copy silently and later fields keep their previous values.
    ''' </summary>
    Sub CopySubsPassB16ToSubImpExpSruct(ByVal VSubscriberDataSummary16 As SubscriberPassB16Bit, ByRef RefSubImportExportSruct As subscriber_import_export_structure)

        On Error GoTo PROC_ERR

        Dim offset As Integer = 0
        Dim i As Integer
        Dim ByteArray As Byte()

        ' populate subscriber_status
        ReDim ByteArray(LEN_INT_DATA_TYPE - 1)
        For i = 0 To ByteArray.Length - 1
            ByteArray(i) = VSubscriberDataSummary16.Buffer(i)
        Next
        RefSubImportExportSruct.subscriber_status = BitConverter.ToInt16(ByteArray, 0)
        offset += ByteArray.Length


        ' Populate account_number                     
        ReDim ByteArray(10 - 1)
        For i = 0 To ByteArray.Length - 1
            ByteArray(i) = VSubscriberDataSummary16.Buffer(offset + i)
        Next
        RefSubImportExportSruct.account_number = ByteArray
        offset += ByteArray.Length

        ' Populate Receiver_Group                   
        ReDim ByteArray(6 - 1)
        For i = 0 To ByteArray.Length - 1
            ByteArray(i) = VSubscriberDataSummary16.Buffer(offset + i)
        Next
        RefSubImportExportSruct.Receiver_Group = ByteArray
        offset += ByteArray.Length


        ' Populate business                        
        ReDim ByteArray(30 - 1)
        For i = 0 To ByteArray.Length - 1
            ByteArray(i) = VSubscriberDataSummary16.Buffer(offset + i)
        Next
        RefSubImportExportSruct.business = ByteArray
        offset += ByteArray.Length


        ' Populate last_name                        
        ReDim ByteArray(20 - 1)
        For i = 0 To ByteArray.Length - 1
            ByteArray(i) = VSubscriberDataSummary16.Buffer(offset + i)
        Next
        RefSubImportExportSruct.last_name = ByteArray
        offset += ByteArray.Length

        ' Populate fisrt_name                        
        ReDim ByteArray(20 - 1)
        For i = 0 To ByteArray.Length - 1
            ByteArray(i) = VSubscriberDataSummary16.Buffer(offset + i)
        Next
        RefSubImportExportSruct.first_name = ByteArray
        offset += ByteArray.Length


        ' Populate address1                       
        ReDim ByteArray(35 - 1)
        For i = 0 To ByteArray.Length - 1
            ByteArray(i) = VSubscriberDataSummary16.Buffer(offset + i)
        Next
        RefSubImportExportSruct.address1 = ByteArray
        offset += ByteArray.Length


        ' Populate address2
        ReDim ByteArray(35 - 1)
        For i = 0 To ByteArray.Length - 1
            ByteArray(i) = VSubscriberDataSummary16.Buffer(offset + i)
        Next
        RefSubImportExportSruct.address2 = ByteArray
        offset += ByteArray.Length

        ' Populate city                              
        ReDim ByteArray(22 - 1)
        For i = 0 To ByteArray.Length - 1
            ByteArray(i) = VSubscriberDataSummary16.Buffer(offset + i)
        Next
        RefSubImportExportSruct.city = ByteArray
        offset += ByteArray.Length


        ' Populate state                                
        ReDim ByteArray(2 - 1)
        For i = 0 To ByteArray.Length - 1
            ByteArray(i) = VSubscriberDataSummary16.Buffer(offset + i)
        Next
        RefSubImportExportSruct.state = ByteArray
        offset += ByteArray.Length


        ' Populate zip                                 
        ReDim ByteArray(7 - 1)
        For i = 0 To ByteArray.Length - 1
            ByteArray(i) = VSubscriberDataSummary16.Buffer(offset + i)
        Next
        RefSubImportExportSruct.zip = ByteArray
        offset += ByteArray.Length


        ' Populate zip_ext                                   
        ReDim ByteArray(4 - 1)
        For i = 0 To ByteArray.Length - 1
            ByteArray(i) = VSubscriberDataSummary16.Buffer(offset + i)
        Next
        RefSubImportExportSruct.zip_ext = ByteArray
        offset += ByteArray.Length


        ' Populate phone_voice                           
        ReDim ByteArray(20 - 1)
        For i = 0 To ByteArray.Length - 1
            ByteArray(i) = VSubscriberDataSummary16.Buffer(offset + i)
        Next
        RefSubImportExportSruct.phone_voice = ByteArray
        offset += ByteArray.Length


        ' Populate phone_fax
        ReDim ByteArray(20 - 1)
        For i = 0 To ByteArray.Length - 1
            ByteArray(i) = VSubscriberDataSummary16.Buffer(offset + i)
        Next
        RefSubImportExportSruct.phone_fax = ByteArray
        offset += ByteArray.Length


        ' populate msg_enable
        ReDim ByteArray(LEN_INT_DATA_TYPE - 1)
        For i = 0 To ByteArray.Length - 1
            ByteArray(i) = VSubscriberDataSummary16.Buffer(offset + i)
        Next
        RefSubImportExportSruct.msg_enable = BitConverter.ToInt16(ByteArray, 0)
        offset += ByteArray.Length


        ' Populate date_entered
        ReDim ByteArray(8 - 1)
        For i = 0 To ByteArray.Length - 1
            ByteArray(i) = VSubscriberDataSummary16.Buffer(offset + i)
        Next
        RefSubImportExportSruct.date_entered = BitConverter.ToDouble(ByteArray, 0)
        offset += ByteArray.Length


        ' Populate date_modify
        ReDim ByteArray(8 - 1)
        For i = 0 To ByteArray.Length - 1
            ByteArray(i) = VSubscriberDataSummary16.Buffer(offset + i)
        Next
        RefSubImportExportSruct.date_modify = BitConverter.ToDouble(ByteArray, 0)
        offset += ByteArray.Length

        ' Populate User Field 1
        ReDim ByteArray(50 - 1)
        ' User Field 1 is read at 251, the same offset populate_subscriber_recordset16Bit reads
        ' from the raw buffer.
        For i = 0 To ByteArray.Length - 1
            ByteArray(i) = VSubscriberDataSummary16.Buffer(offset + i)
        Next
        RefSubImportExportSruct.User_field1 = ByteArray
        offset += ByteArray.Length

        ' Populate User Field 2
        ReDim ByteArray(50 - 1)
        For i = 0 To ByteArray.Length - 1
            ByteArray(i) = VSubscriberDataSummary16.Buffer(offset + i)
        Next
        ' The last 50 bytes, 301 to 350, complete the 351-byte block.
        RefSubImportExportSruct.User_field2 = ByteArray


PROC_EXIT:
        Exit Sub
PROC_ERR:
        Resume PROC_EXIT
    End Sub

End Module
