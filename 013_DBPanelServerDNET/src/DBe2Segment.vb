Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility


''' <summary>
''' Reads and writes panel configuration images in panel_e2. Each image is stored either as
''' short binary in the named field or as long binary in the matching _longbinary column.
''' Database busy errors are retried with random delays and a user prompt.
''' </summary>
<System.Runtime.InteropServices.ProgId("DBe2Segment_NET.DBe2Segment")> Public Class DBe2Segment
    Private length As Integer
    Private view As Short 'needed to store width, height, depth

    Private Const SEG_BLOCK_COUNT_ONLY As Short = 0 'Don't initialize segment values
    Private Const SEG_INITIALIZE As Short = 1 'Initialize the segment values.
    Private Const SEG_WRITE_E2_UPLOAD As Short = 2 'The next loading is going to be of written values.
    Private Const SEG_INITIALIZE_USING_E2_UPLOAD As Short = 4 'Initialize segment values using the upoaded values.
    Private Const SEG_DISABLE_ECHO_OF_UNUSED_ADDRESS As Short = 8 'Disable the echoing of any unsed e2 addresses
    Private Const ERR_LINE_COPY_E2_NEW As Integer = 1001
    Private Const ERR_COPYING_E2_NEW As Short = -5

    Public E2_Cn As ADODB.Connection

    ''' <summary>
    ''' Default indexer that returns the stored image for a panel and field, or Nothing when
    ''' panel_id is 0.
    ''' </summary>
    Default Public ReadOnly Property compressed_E2(ByVal panel_id As Integer, ByVal e2_view As String) As Byte()
        Get
            compressed_E2 = E2_Read_data(panel_id, e2_view)
        End Get
    End Property

    Public ReadOnly Property data_exists(ByVal panel_id As Integer, ByVal e2_field As String) As Boolean
        Get
            Dim strE2AndLongBinary As String
            Dim lngCount As Short
            Dim intCtLoop As Short
            Dim lngCtDelayLoop As Short
            Dim dblEndTime As Double
            Dim rsRecordset As clsDisconnectedRecordset
            Dim strSQLStringHold As String
            Dim rstE2Data As ADODB.Recordset
            On Error GoTo tagError
            rsRecordset = New clsDisconnectedRecordset
            strE2AndLongBinary = "'" & e2_field & " & " & e2_field & "_longbinary'"
            strSQLStringHold = "SELECT count(" & strE2AndLongBinary & ") As [NOT NULL] FROM panel_e2"
            strSQLStringHold = strSQLStringHold & " WHERE panel_id = " & panel_id
            strE2AndLongBinary = e2_field & ", " & e2_field & "_longbinary"
            strSQLStringHold = "SELECT " & strE2AndLongBinary & " FROM panel_e2"
            strSQLStringHold = strSQLStringHold & " WHERE panel_id = " & panel_id

            rstE2Data = New ADODB.Recordset
            rstE2Data = rsRecordset.Execute(strSQLStringHold)
            ' Returns True when the panel row has a non-null value in either the short or the
            ' long binary column. It returns False when there is no row or both are null.
            If rstE2Data.RecordCount > 0 Then
                If Not (IsDBNull(rstE2Data.Fields(0).Value) And IsDBNull(rstE2Data.Fields(1).Value)) Then
                    ' True converts to -1 here, and CBool(-1) gives True.
                    lngCount = True
                End If
            End If
            rstE2Data.Close()
            rstE2Data = Nothing

            data_exists = CBool(lngCount)

tagExit:
            If Not rsRecordset Is Nothing Then
                rsRecordset = Nothing
            End If

            Exit Property

tagError:
            Select Case Err.Number
                ' Error 3197 is retried immediately, without counting toward the busy limit.
                Case 3197
                    Resume
                Case 3186, 3260 'Database busy
                    intCtLoop = intCtLoop + 1
                    ' After five busy retries the user is asked. Retry resets the counter to
                    ' 1, which allows five more silent attempts before the next prompt.
                    If intCtLoop > 5 Then
                        lngCtDelayLoop = MsgBox(I18N(2, "Database busy, could not save, try again?"), MsgBoxStyle.RetryCancel + MsgBoxStyle.Exclamation, "Compass 2.0 Downloader")
                        If lngCtDelayLoop = MsgBoxResult.Retry Then
                            intCtLoop = 1
                        Else
                            Resume tagExit
                        End If
                    End If
                    System.Windows.Forms.Application.DoEvents()
                    ' Now is in OLE Automation days, so (3 * Rnd() + 1) / 86400 adds a random
                    ' 1 to 4 seconds. DoEvents keeps the form responsive during the wait, and
                    ' Resume then repeats the failing statement.
                    dblEndTime = Now.ToOADate + (3 * Rnd() + 1) / 86400
                    While Now <= DateTime.FromOADate(dblEndTime)
                        System.Windows.Forms.Application.DoEvents()
                    End While
                    Resume
                Case Else
                    Err.Raise(Err.Number, Err.Source, Err.Description)
            End Select
            Resume tagExit
            Resume
        End Get
    End Property

    Private Function E2_Read_data(ByVal panel_id As Integer, ByVal e2_field As String) As Byte()

        Dim interate As Integer 'counter
        Dim e2Data() As Byte
        Dim compressed As Object
        Dim bytes_to_read As Integer
        Dim intCtLoop As Short
        Dim lngCtDelayLoop As Short
        Dim dblEndTime As Double
        Dim rsRecordset As clsDisconnectedRecordset
        Dim strSQLStringHold As String
        Dim rstE2Data As ADODB.Recordset
        Dim requestedFirmwareVersion As Long
        On Error GoTo tagError


        '
        ' Some panels including the Grasshopper do not use the same e2 encoding
        ' scheme as the rcu.  They use a simpler encoding scheme.  Here, we read
        ' from a file called "migrate.txt" that tells us what encoding scheme to
        ' use.  The file contains a number representing the version of the panel
        ' firmware that we should use.  If no file exists, use the rcu code.
        Dim appVBEnvironment As SystemUtilityDNET.clsIniFile
        appVBEnvironment = New SystemUtilityDNET.clsIniFile
        Dim fso As Object = CreateObject("Scripting.FileSystemObject")
        Dim migrateFile As String = appVBEnvironment.ini_get("Programs", "exepath", "c:\compass\exe")
        migrateFile = migrateFile + "\migrate.txt"
        If fso.FileExists(migrateFile) Then
            ' The file text is converted implicitly to Long, so non-numeric content raises an
            ' error. The Case Else branch passes that error on to the caller.
            requestedFirmwareVersion = readfile(migrateFile)
        End If
        rsRecordset = New clsDisconnectedRecordset
        If Not appVBEnvironment Is Nothing Then
            appVBEnvironment = Nothing
        End If
        If Not fso Is Nothing Then
            fso = Nothing
        End If

        'initialize
        If panel_id = 0 Then
            Exit Function
        End If

        strSQLStringHold = "SELECT " & e2_field & ", " & e2_field & "_longbinary FROM panel_e2"
        strSQLStringHold = strSQLStringHold & " WHERE panel_id = " & panel_id
        rstE2Data = New ADODB.Recordset
        rstE2Data = rsRecordset.Execute(strSQLStringHold)
        If rstE2Data.EOF Then
            GoTo NoData
        End If

        ' The short field takes precedence. The long binary column is read only when the short
        ' field is null. If both are null, no data is returned.
        If IsDBNull(rstE2Data.Fields(0).Value) Then
            If Not IsDBNull(rstE2Data.Fields(1).Value) Then
                compressed = rstE2Data.Fields(1).Value
                ' ActualSize - 1 is the highest index. When that is 0, the record is treated
                ' as having no data.
                bytes_to_read = rstE2Data.Fields(1).ActualSize - 1
                If bytes_to_read = 0 Then
                    GoTo NoData
                End If
                ' requestedFirmwareVersion stays 0 unless migrate.txt exists. The value 925
                ' selects a separate copy path.
                If requestedFirmwareVersion = 925 Then
                    ReDim e2Data(bytes_to_read - 1)
                    For interate = 0 To bytes_to_read - 1
                        If interate > 443 Then
                            interate = interate
                        End If
                        e2Data(interate) = compressed(interate)
                    Next
                Else
                    ReDim e2Data(bytes_to_read)
                    For interate = 0 To bytes_to_read
                        If interate > 443 Then
                            interate = interate
                        End If
                        e2Data(interate) = compressed(interate)
                    Next
                End If
            End If
        Else
            compressed = rstE2Data.Fields(0).Value
            bytes_to_read = rstE2Data.Fields(0).ActualSize
            ' With gODBC = 0 the short field arrives as a string, and each character is turned
            ' back into its byte with Asc. Otherwise the value is already a byte array.
            If gODBC = 0 Then
                ReDim e2Data(Len(compressed) - 1)
                For lngCtDelayLoop = 0 To Len(compressed) - 1
                    e2Data(lngCtDelayLoop) = Asc(Mid(compressed, lngCtDelayLoop + 1, 1))
                Next
            Else
                e2Data = rstE2Data.Fields(0).Value
            End If

        End If
        compressed = Nothing

NoData:

        If Not rstE2Data Is Nothing Then
            rstE2Data.Close()
            rstE2Data = Nothing
        End If
        If Not rsRecordset Is Nothing Then
            rsRecordset = Nothing
        End If

        E2_Read_data = VB6.CopyArray(e2Data)

        Exit Function

tagError:
        Select Case Err.Number
            Case 3197
                Resume
            Case 3186, 3260 'Database busy
                intCtLoop = intCtLoop + 1
                If intCtLoop > 5 Then
                    lngCtDelayLoop = MsgBox(I18N(2, "Database busy, could not save, try again?"), MsgBoxStyle.RetryCancel + MsgBoxStyle.Exclamation, "Compass 2.0 Downloader")
                    If lngCtDelayLoop = MsgBoxResult.Retry Then
                        intCtLoop = 1
                    Else
                        Resume NoData
                    End If
                End If
                System.Windows.Forms.Application.DoEvents()
                ' Waits a random 1 to 4 seconds (86400 seconds per day) while pumping
                ' messages, then Resume repeats the statement that hit the busy error.
                dblEndTime = Now.ToOADate + (3 * Rnd() + 1) / 86400
                While Now <= DateTime.FromOADate(dblEndTime)
                    System.Windows.Forms.Application.DoEvents()
                End While
                Resume
            Case Else
                Err.Raise(Err.Number, Err.Source, Err.Description)
        End Select

        Resume NoData
        Resume
    End Function

    ''' <summary>
    ''' Writes store_e2_new to the named field of the panel's row and returns -1 on success. For
    ''' "eventLog" it writes to the panel table instead of panel_e2.
    ''' </summary>
    Public Function E2_Write_Data(ByVal panel_id As Integer, ByRef store_e2_new() As Byte, ByVal e2_field As String) As Short
        'Initialize
        Dim strSQLStringDelete As String
        Dim strSQLStringInsert As String
        Dim intCtLoop As Short
        Dim fsE2File As Object 'File System object
        Dim tsE2File As Object 'Text Stream object for writing info
        Dim substring As String
        Dim rstE2Data As ADODB.Recordset
        Dim iCtLoop2, iCtLoop As Integer
        Dim intCtLoop2 As Integer
        Dim lngCtDelayLoop As Short
        Dim dblEndTime As Double
        Dim cnE2Write As ADODB.Connection
        Dim strConnectE2 As String
        Dim intRetVal As Short

        On Error GoTo tagError

        Dim intCompressedSize As Integer

        If panel_id = 0 Then
            Exit Function
        End If

        If StrComp(e2_field, "e2_new", CompareMethod.Text) = 0 Then
        End If

        Dim intStoreSize As Integer
        Dim intCompressedBytes As Short
        Dim numBytesToWrite As Integer
        Dim strSQLString As String
        Dim strHolder As String
        Dim table As String
        Dim connector As String
        ' The event log lives in the panel table and uses its own write connection. Every
        ' other field is in panel_e2.
        If StrComp(e2_field, "eventLog", CompareMethod.Text) = 0 Then
            table = "panel"
            connector = gStr_connect_Log_write
        Else
            table = "panel_e2"
            connector = gStr_connect_E2_write
        End If
        strSQLString = "Select * from " & table & " where panel_id = " & panel_id

        rstE2Data = New ADODB.Recordset
        cnE2Write = New ADODB.Connection
        cnE2Write.ConnectionString = connector
        cnE2Write.Open()
        ' A client-side keyset recordset with optimistic locking lets Update write the changed
        ' fields back. A conflicting edit by another user raises 3197, which the handler
        ' retries.
        rstE2Data.CursorLocation = ADODB.CursorLocationEnum.adUseClient

        rstE2Data.Open(strSQLString, cnE2Write, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic) 'trigger update on staminadb3
        Dim sb As New System.Text.UTF8Encoding()
100:        intCompressedSize = UBound(store_e2_new)

        ' The following could be changed to make file transfer more efficient
        ' Just need to make up a new message number and send it to the panel.
        ' Also make more changes to main panel engine to install new e2 data.


        'Case is there is no changes at all. Set all to null.
        If intCompressedSize < 0 Then
            rstE2Data.Fields(e2_field).Value = DBNull.Value
            If Not IsDBNull(rstE2Data.Fields(e2_field & "_longbinary").Value) Then
                rstE2Data.Fields(e2_field & "_longbinary").Value = DBNull.Value
            End If

            'Case is packet is less or equal 0xE0. Use the ado field and store in
            'the second field with out compression of the data
        ElseIf intCompressedSize <= &HE0 Then
            For iCtLoop = 0 To UBound(store_e2_new)
                strHolder = strHolder & Chr(store_e2_new(iCtLoop))
            Next iCtLoop
1001:
            ' With gODBC nonzero the field takes the byte array. Otherwise it takes a string
            ' with one character per byte.
            If gODBC <> 0 Then
                rstE2Data.Fields(e2_field).Value = store_e2_new
            Else
                rstE2Data.Fields(e2_field).Value = strHolder
            End If
            ' Nulling the long binary column leaves exactly one of the two columns holding the
            ' image.
            rstE2Data.Fields(e2_field & "_longbinary").Value = DBNull.Value
            'Else write to longbinary. Do not use a filed in the recordset. And set the ADO
            'field to be nothing which will trigger and update. This will trigger an update
            'and wirte to the database. Do it for the ado field*
1002:
        Else

            If rstE2Data.Supports(ADODB.CursorOptionEnum.adUpdate) Then
            End If
            ' Nulling the short field means a later read falls through to the long binary
            ' column.
            rstE2Data.Fields(e2_field).Value = DBNull.Value
            intStoreSize = store_e2_new.Length
            For intCtLoop2 = 0 To intStoreSize - 1
                strHolder = strHolder & Chr(store_e2_new(intCtLoop2))
            Next intCtLoop2
            rstE2Data.Fields(e2_field & "_longbinary").Value = store_e2_new
        End If

        If StrComp(e2_field, "eventLog", CompareMethod.Text) = 0 Then
            rstE2Data.Fields("eventLog_DateTime").Value = Date.UtcNow
        End If

        ' An upload is also mirrored into e2_current, using the same null, short and long
        ' split as the main field.
        If StrComp(e2_field, "e2_upload", CompareMethod.Text) = 0 Then
            If intCompressedSize < 0 Then
                rstE2Data.Fields("e2_current").Value = DBNull.Value
                If Not IsDBNull(rstE2Data.Fields("e2_current_longbinary").Value) Then
                    rstE2Data.Fields("e2_current_longbinary").Value = DBNull.Value
                End If

            ElseIf intCompressedSize <= &HE0 Then
                rstE2Data.Fields("e2_current").Value = store_e2_new
            Else
                rstE2Data.Fields("e2_current").Value = DBNull.Value
                rstE2Data.Fields("e2_current_longbinary").Value = store_e2_new
            End If
        End If
        rstE2Data.Update()

        rstE2Data = Nothing


        'Note that the data had been deleted if the last line number is
        'line 1002. To find out the last line number before a crash,
        'add Erl to cmbErrorData.AddItem

        If intRetVal <> ERR_COPYING_E2_NEW Then
            intRetVal = -1
        End If

        If Len(strSQLStringDelete) <> 0 Then
        End If
        If Len(strSQLStringInsert) <> 0 Then
        End If

tagExit:
        E2_Write_Data = intRetVal
        ' The connection is closed on every exit path, including a cancelled busy prompt.
        If Not cnE2Write Is Nothing Then
            cnE2Write.Close()
            cnE2Write = Nothing
        End If

        Exit Function

tagError:
        ' Erl gives the most recent numbered label passed, so any trapped error after label
        ' 1001 returns -5 and continues with the next statement.
        If Erl() = ERR_LINE_COPY_E2_NEW Then
            intRetVal = ERR_COPYING_E2_NEW
            Resume Next
        End If

        Select Case Err.Number
            Case 9  'Inner Error when uploading e2_new with a null value
                ' UBound on an empty or unassigned array raises error 9 at label 100. The size
                ' is then taken as -1 (empty), so both fields are written as null.
                If Erl() = 100 Then
                    intCompressedSize = -1
                    Resume Next
                End If
            Case 3018 'happens at copy of e2 when converting panels.
                Resume Next
            Case 3197 'Upload status changed by another user
                Resume
            Case 3186, 3260 'Database busy
                intCtLoop = intCtLoop + 1
                If intCtLoop > 5 Then
                    intRetVal = MsgBox(I18N(2, "Database busy, could not save, try again?"), MsgBoxStyle.RetryCancel + MsgBoxStyle.Exclamation, "Compass 2.0 Downloader")
                    If intRetVal = MsgBoxResult.Retry Then
                        intCtLoop = 1
                    Else
                        Resume tagExit
                    End If
                End If
                System.Windows.Forms.Application.DoEvents()
                ' Waits a random 1 to 4 seconds, then retries the statement. If the user
                ' cancels the prompt, the function returns the MsgBox result (Cancel is 2)
                ' instead of -1.
                dblEndTime = Now.ToOADate + (3 * Rnd() + 1) / 86400
                While Now <= DateTime.FromOADate(dblEndTime)
                    System.Windows.Forms.Application.DoEvents()
                End While
                Resume
            Case Else
                If Not cnE2Write Is Nothing Then
                    If cnE2Write.State = ADODB.ObjectStateEnum.adStateOpen Then
                        cnE2Write.Close()
                    End If
                    cnE2Write = Nothing
                End If
                Err.Raise(Err.Number, Err.Source, Err.Description)
        End Select
        Resume tagExit
        Resume

    End Function

    ''' <summary>
    ''' Copies e2_new from lFromPanelID to lToPanelID. Both rows must already exist, because the
    ''' statement only updates.
    ''' </summary>
    Public Function Copy_E2_New(ByVal lFromPanelID As Integer, ByVal lToPanelID As Integer) As Object

        Dim intCtSecondLoop As Integer
        Dim compressed As Object  'Panel returns Byte Array (in DAO), Progress returns String (in ADO)
        Dim bytes_to_read As Integer
        'initialize
        On Error GoTo tagError

        Dim rsRecordset As clsDisconnectedRecordset

        Dim intCtDelayLoop As Short
        Dim TempData As String 'E2 Data
        Dim intCtLoop2 As Short
        Dim intCompressedSize As Short
        Dim strSQLStringHold As String
        Dim rstE2Data As ADODB.Recordset
        Dim intCtLoop As Short
        Dim intResponse As Short

        rsRecordset = New clsDisconnectedRecordset
        intCtDelayLoop = 0
        rstE2Data = New ADODB.Recordset

        Dim strSql As String
        If Not rstE2Data Is Nothing Then
            ' Two SQL forms do the same copy of e2_new from one panel to another: a subquery
            ' when gODBC is nonzero, and a joined update otherwise. Both e2_new and its long
            ' binary column are copied.
            If gODBC <> 0 Then
                strSql = "Update panel_e2 SET E2_new = (SELECT e2_new From panel_e2 WHERE panel_id = " & lFromPanelID & ")"
                strSql = strSql & ", e2_new_longbinary = (SELECT e2_new_longbinary From panel_e2 WHERE panel_id = " & lFromPanelID & ")"
                strSql = strSql & " Where panel_id = " & lToPanelID
            Else
                strSql = "Update panel_e2  as A,  panel_e2 as B Set A.E2_new=B.E2_new, A.e2_new_longbinary=B.e2_new_longbinary "
                strSql = strSql & " Where A.panel_id = " & lToPanelID & " And B.panel_id = " & lFromPanelID
            End If
            rstE2Data = rsRecordset.Execute(strSql)
            If rstE2Data.State = ADODB.ObjectStateEnum.adStateOpen Then
                rstE2Data.Close()
            End If
            rstE2Data = Nothing
        End If

tagExit:
        If Not rsRecordset Is Nothing Then
            rsRecordset = Nothing
        End If

        Exit Function


tagError:
        Select Case Err.Number
            ' Error 3018 is skipped. The same error is skipped in the writer when panels are
            ' converted.
            Case 3018
                Resume Next
            Case 3197
                Resume
            Case 3186, 3260 'Database busy
                intCtLoop = intCtLoop + 1
                If intCtLoop > 5 Then
                    intResponse = MsgBox(I18N(2, "Database busy, could not save, try again?"), MsgBoxStyle.RetryCancel + MsgBoxStyle.Exclamation, "Compass 2.0 Downloader")
                    If intResponse = MsgBoxResult.Retry Then
                        intCtLoop = 1
                    Else
                        GoTo tagExit
                    End If
                End If
                System.Windows.Forms.Application.DoEvents()
                Dim dblEndTime As Double
                dblEndTime = Now.ToOADate + (3 * Rnd() + 1) / 86400
                While Now <= DateTime.FromOADate(dblEndTime)
                    System.Windows.Forms.Application.DoEvents()
                End While
                Resume
        End Select
        ' Errors outside the listed cases are not raised. Execution continues with the next
        ' statement, and the function always returns Nothing.
        Resume Next
    End Function

    ''' <summary>
    ''' Returns the whole file as text. The caller converts it to a firmware number.
    ''' </summary>
    Private Function readfile(ByVal filepath As String) As String
        Dim iFileNumber As Integer
        Dim text As String
        iFileNumber = FreeFile()
        Dim sr As System.IO.StreamReader = System.IO.File.OpenText(filepath)
        text = sr.ReadToEnd()
        sr.Close()
        readfile = text
    End Function
End Class
