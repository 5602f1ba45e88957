' Shared constants, structures and helpers for panel data. The module builds in-memory ADO
' recordsets with fixed field layouts and fills the session and history ones from a session object
' and a history array. It also expands compressed panel segments, loads localized strings and
' writes trace messages through one lazily created tracer. The make_* functions only define
' fields. The populate_* functions call them, open the result and append rows, so the field names
' passed to AddNew must match those layouts. objTrace is shared by both logging routines and is
' cleared whenever tracing fails, so the next call creates a fresh one.
Option Strict Off
Option Explicit On

Imports ADODB
Module PanelMain


    'PURPOSE:   will be used as a HKEY_LOCAL_MACHINE key, no need to
    '           distinguish between UI & Downloader - on Alpha for 
    '           non-releasable products
    Public Const ADTCSID As String = "12291955"

    ''' <summary>
    ''' Stays Nothing until InitLanguageStrings assigns it, so that routine must run before the
    ''' caption is read.
    ''' </summary>
    Public DOWNLOAD_CAPTION As String

    ' Security Options
    Public Const SO_MASTER As Short = 1
    Public Const ZONE_SCREEN_ENABLED As Short = 2
    Public Const HISTORY_SCREEN_ENABLED As Short = 3
    Public Const USER_SCREEN_ENABLED As Short = 4
    Public Const ADD_USERS As Short = 5
    Public Const MODIFY_USERS As Short = 6
    ''' <summary>
    ''' Option IDs are distinct small numbers, but 29 sits apart from the 1 to 23 run and some
    ''' values in that run are not defined here, so don't loop over the range assuming every number
    ''' is an option.
    ''' </summary>
    Public Const ADD_MODIFY_USERS As Short = 29
    Public Const ADD_SUBSCRIBER As Short = 8
    Public Const EDIT_SUBSCRIBER As Short = 9
    Public Const DELETE_SUBSCRIBER As Short = 10
    Public Const ACCESS_PANELS As Short = 11
    Public Const VIEW_USER_CODE As Short = 13
    Public Const DEFAULT_SCREEN_ENABLED As Short = 14
    Public Const MIGRATE_PANELS As Short = 15
    Public Const RESTORE_DELETE As Short = 16
    Public Const PRINT_DATA As Short = 17
    Public Const CONVERT_Renamed As Short = 18
    Public Const VIEW_CSID_IN_PANELS As Short = 19
    Public Const CHANGE_CSID_IN_PANELS As Short = 20
    Public Const EDIT_IMPORT_SUBSCRIBER As Short = 21
    Public Const IMPORT_EXPORT_PANELS As Short = 22
    Public Const COMMUNICATIONS As Short = 23

    ''' <summary>
    ''' Shared by LogTraceInfo and LogTraceError: created on the first log call and reset to Nothing
    ''' whenever a trace call fails.
    ''' </summary>
    Public objTrace As TRACESLib.Diagnose
    Public Const SHELL_TRACE_LOG As Short = 0
    Public Const USER_INTERACTION_TRACE_LOG As Short = 7

    Public Const GFID_ZONE_ALPHA_WORD_1 As Short = 862
    Public Const GFID_ZONE_ALPHA_WORD_2 As Short = 863
    Public Const GFID_ZONE_ALPHA_WORD_3 As Short = 864
    Public Const GFID_USER_CODE As Short = 2
    Public Const GFID_AUX_OUT_MODE As Short = 966

    Public Const GFID_ZONE_SUFFIX_1 As Short = 865
    Public Const GFID_ZONE_SUFFIX_2 As Short = 866
    Public Const GFID_ZONE_SUFFIX_3 As Short = 867

    ' For VISTA panels

    'PURPOSE: Turbo Vista 4.2 phase one constants
    Public Const TURBO_Vista128BPT_10 As Short = 867     '10 byte products table for vista 128
    Public Const TURBO_Vista250BPT_10 As Short = 868     '10 byte products table for vista 250
    Public Const TURBO_Vis128BPTSIA_10 As Short = 884    '10 byte products table for vista 128 SIA

    'PURPOSE: Turbo Vistas 4.2 V10.4 5.14.02 constants
    Public Const TURBO_Vista128BPT_10_4 As Short = 943     '10.4 byte products table for vista 128
    Public Const TURBO_Vista250BPT_10_4 As Short = 944     '10.4 byte products table for vista 250
    Public Const TURBO_Vis128BPTSIA_10_4 As Short = 945    '10.4 byte products table for vista SIA128

    'PURPOSE: Turbo Vista 4.2 v11 constants
    Public Const TURBO_Vista128BPT_11 As Short = 952      '10.4 byte products table for vista 128
    Public Const TURBO_Vista250BPT_11 As Short = 953      '10.4 byte products table for vista 250
    Public Const TURBO_Vis128BPTSIA_11 As Short = 954     '10.4 byte products table for vista SIA128

    Public Const TURBO_Vista128FBPT_10 As Short = 904     '10.4 byte products table for vista 128P/FIRE

    Public Const TURBO_Vista250FBPT_10 As Short = 928     '10.4 byte products table for vista 250P/FIRE

    ''' <summary>
    ''' The AAV aux-mode module index differs by panel family: 2 for Vista here, and 3 for Turbo
    ''' below.
    ''' </summary>
    Public Const VISTA_AUX_MODE_AAV_MODULE_INDEX As Short = 2

    Public Const TURBO_AUX_MODE_AAV_MODULE_INDEX As Short = 3

    ''' <summary>
    ''' Locates one global feature inside a panel's value string: where its bytes start, how many
    ''' repeats it has, and how long it is or which bit it uses.
    ''' </summary>
    Public Structure panel_feature
        Dim gfid As Integer          'global feature ID
        Dim repeat_count As Integer  'how many locations does this GF support
        Dim vb_start As Integer      'byte offset in value_string
        Dim vb_type_length As Integer
        'ubyte
        '   either length in bytes (for strings etc)
        '   or bit offset (for single bit options), indicated by leading negative

    End Structure

    ''' <summary>
    ''' Carries one value for one occurrence of a feature; Value is Object so strings, numbers and
    ''' flags can travel in the same array.
    ''' </summary>
    Public Structure panel_value
        Dim gfid As Integer     'global feature ID number (GF constant)
        Dim index As Integer    'array index for repeated features
        'UPGRADE_WARNING: Couldn't resolve default property of object Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        Dim Value As Object     'the value to be pased back to panel API

    End Structure

    ''' <summary>
    ''' The first field name ends with a space ("AM_Site_ID "), so any lookup by name must include
    ''' that trailing space.
    ''' </summary>
    Public Function make_sitedetail_recordset() As Recordset
        Dim rec As New Recordset


        ' Any error is re-raised with its original number, source and description, so callers see
        ' the failure unchanged; the other make_* functions behave the same way.
        On Error GoTo bye


        With rec
            .Fields.Append("AM_Site_ID ", DataTypeEnum.adInteger)
            .Fields.Append("Record_Deleted", DataTypeEnum.adSmallInt)
            .Fields.Append("account_number", DataTypeEnum.adBSTR)
            .Fields.Append("Site_Name", DataTypeEnum.adBSTR)
            .Fields.Append("Contact_Name", DataTypeEnum.adBSTR)
            .Fields.Append("Post_Code", DataTypeEnum.adBSTR)
        End With

        make_sitedetail_recordset = rec
        ' Clears only the local variable; the function result already holds the reference to the
        ' recordset.
        rec = Nothing
done:
        Exit Function
bye:
        Select Case Err.Number
            Case Else
                Err.Raise(Err.Number, Err.Source, Err.Description)
        End Select
        Resume done
        Resume
    End Function

    Public Function make_history_recordset() As Recordset
        Dim rec As New Recordset

        On Error GoTo bye

        With rec
            .Fields.Append("global_feature_id", DataTypeEnum.adInteger)
            .Fields.Append("feature_index", DataTypeEnum.adSmallInt)
            .Fields.Append("old_value", DataTypeEnum.adBSTR)
            .Fields.Append("new_value", DataTypeEnum.adBSTR)
        End With

        make_history_recordset = rec
        rec = Nothing
done:
        Exit Function
bye:
        Select Case Err.Number
            Case Else
                Err.Raise(Err.Number, Err.Source, Err.Description)
        End Select
        Resume done
        Resume
    End Function


    Public Function make_subscriber_recordset() As Recordset
        Dim rec As New Recordset

        On Error GoTo bye

        With rec
            .Fields.Append("account_id", DataTypeEnum.adInteger)
            .Fields.Append("subscriber_status", DataTypeEnum.adSmallInt)
            .Fields.Append("account_number", DataTypeEnum.adBSTR)
            .Fields.Append("Receiver_Group", DataTypeEnum.adBSTR)
            .Fields.Append("business", DataTypeEnum.adBSTR)
            .Fields.Append("last_name", DataTypeEnum.adBSTR)
            .Fields.Append("first_name", DataTypeEnum.adBSTR)
            .Fields.Append("address1", DataTypeEnum.adBSTR)
            .Fields.Append("address2", DataTypeEnum.adBSTR)
            .Fields.Append("city", DataTypeEnum.adBSTR)
            .Fields.Append("state", DataTypeEnum.adBSTR)
            .Fields.Append("zip", DataTypeEnum.adBSTR)
            .Fields.Append("zip_ext", DataTypeEnum.adBSTR)
            .Fields.Append("phone_voice", DataTypeEnum.adBSTR)
            .Fields.Append("phone_fax", DataTypeEnum.adBSTR)
            .Fields.Append("msg_enable", DataTypeEnum.adSmallInt)
            .Fields.Append("date_entered", DataTypeEnum.adDouble)
            .Fields.Append("date_modify", DataTypeEnum.adDouble)
            .Fields.Append("User_field1", DataTypeEnum.adBSTR)
            .Fields.Append("User_field2", DataTypeEnum.adBSTR)
            .Fields.Append("notes", DataTypeEnum.adBSTR)
        End With

        make_subscriber_recordset = rec
        rec = Nothing
done:
        Exit Function
bye:
        Select Case Err.Number
            Case Else
                Err.Raise(Err.Number, Err.Source, Err.Description)
        End Select
        Resume done
        Resume
    End Function


    Public Function make_panel_recordset() As Recordset
        Dim rec As New Recordset

        On Error GoTo bye

        With rec
            .Fields.Append("panel_id", DataTypeEnum.adInteger)
            .Fields.Append("panel_type_rev_id", DataTypeEnum.adInteger)
            .Fields.Append("FBI_Version_ID", DataTypeEnum.adInteger)
            .Fields.Append("panel_phone", DataTypeEnum.adBSTR)
            .Fields.Append("Last_Download", DataTypeEnum.adDouble)
            .Fields.Append("Last_Upload", DataTypeEnum.adDouble)
            .Fields.Append("e2_seq_number", DataTypeEnum.adSmallInt)
            .Fields.Append("NetworkDeviceMACAddr", DataTypeEnum.adBSTR)
        End With

        make_panel_recordset = rec
        rec = Nothing
done:
        Exit Function
bye:
        Select Case Err.Number
            Case Else
                Err.Raise(Err.Number, Err.Source, Err.Description)
        End Select
        Resume done
        Resume
    End Function


    Public Function make_session_recordset() As Recordset
        Dim rec As New Recordset

        On Error GoTo bye

        With rec
            .Fields.Append("Provider", DataTypeEnum.adSmallInt)
            .Fields.Append("develop", DataTypeEnum.adSmallInt)
            .Fields.Append("databasePath", DataTypeEnum.adBSTR)
            .Fields.Append("SystemmdaPath", DataTypeEnum.adBSTR)
            .Fields.Append("Language", DataTypeEnum.adBSTR)
        End With

        make_session_recordset = rec
        rec = Nothing
done:
        Exit Function
bye:
        Select Case Err.Number
            Case Else
                Err.Raise(Err.Number, Err.Source, Err.Description)
        End Select
        Resume done
        Resume
    End Function


    ''' <summary>
    ''' Replaces recSession with a new session recordset holding one row copied from Session's
    ''' DBProvider, DatabasePath, FixedPath, develop and Language properties.
    ''' </summary>
    Public Function populate_session_recordset(ByRef recSession As Recordset, ByRef Session As Object) As Short


        On Error GoTo bye

        Dim lp_names As Object
        ' Names pair with the values array by position, not by the order the fields were appended:
        ' provider takes DBProvider, databasePath takes DatabasePath, systemmdaPath takes
        ' FixedPath, develop takes develop and Language takes Language.
        lp_names = New Object() {"provider", "databasePath", "systemmdaPath", "develop", "Language"}

        recSession = New Recordset
        'UPGRADE_WARNING: Couldn't resolve default property of object lp_names. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        ' Update Language name from Session object and DB to recordset
        recSession = make_session_recordset()
        With recSession
            ' Open with no source makes an in-memory recordset from the appended fields; fields
            ' cannot be appended after this, and AddNew needs it open.
            .Open()
            'UPGRADE_WARNING: Couldn't resolve default property of object lp_names. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            .AddNew(lp_names, New [Object]() {CObj(Session.DBProvider), CObj(Session.DatabasePath), CObj(Session.FixedPath), CObj(Session.develop), CObj(Session.Language)})
        End With

done:
        Exit Function
bye:
        Select Case Err.Number
            Case Else
                Err.Raise(Err.Number, Err.Source, Err.Description)
        End Select
        Resume done
        Resume
    End Function

    ''' <summary>
    ''' Builds a new history recordset with one row per element of udtHistory, from index 0 to
    ''' UBound, in array order.
    ''' </summary>
    Public Function populate_history_recordset(ByRef recHistory As Recordset, ByRef udtHistory() As E2Utility.clsHistory.HistoryProps) As Short

        Dim nIndex As Short
        ' Declared Short, so an upper bound above 32767 overflows when assigned, and the error is
        ' re-raised to the caller.
        Dim nUpperBound As Short

        On Error GoTo bye

        Dim lp_names As Object
        lp_names = New Object() {"global_feature_id", "feature_index", "old_value", "new_value"}

        recHistory = New Recordset
        'UPGRADE_WARNING: Arrays in structure recHistory may need to be initialized before they can be used. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="814DF224-76BD-4BB4-BFF2-EC3014E1A0EC"'
        recHistory = make_history_recordset()
        ' A zero-length array gives -1, so the loop below adds no rows; a Nothing array raises an
        ' error that the handler re-raises.
        nUpperBound = UBound(udtHistory)
        'Populate History Record Set for sending to the Panel Objects
        With recHistory

            .Open()
            ' Each element's repeat value goes into the feature_index column; old and new values
            ' are stored as strings.
            For nIndex = 0 To nUpperBound
                'UPGRADE_WARNING: Couldn't resolve default property of object lp_names. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                .AddNew(lp_names, New [Object]() {CObj(udtHistory(nIndex).global_feature_id), CObj(udtHistory(nIndex).repeat), CObj(udtHistory(nIndex).old_value), CObj(udtHistory(nIndex).new_value)})
            Next

        End With

done:
        Exit Function
bye:
        Select Case Err.Number
            Case Else
                Err.Raise(Err.Number, Err.Source, Err.Description)
        End Select
        Resume done
        Resume
    End Function

    ''' <summary>
    ''' Returns the segment length. When the input is already expected_length bytes long it counts
    ''' as uncompressed: e2_segment is set to the same array and that length is returned. Otherwise
    ''' the method allocates expected_length bytes and lets Comppl32 fill them. For example, a
    ''' 300-byte input with expected_length 1024 yields a 1024-byte buffer and returns 1024. Any
    ''' exception is swallowed, and the function then returns 0.
    ''' </summary>
    Public Function decompress(ByRef sCompressed() As Byte, ByRef e2_segment() As Byte, ByVal expected_length As Integer) As Integer

        Dim lpComp As CompressUtil32.Comppl32

        Try
            If sCompressed.Length = expected_length Then
                e2_segment = sCompressed
                Return sCompressed.Length   ' not compressed, jsut return then
            End If

            ' Upper bound expected_length - 1 gives exactly expected_length bytes; expected_length
            ' 0 gives an empty array.
            ReDim e2_segment(expected_length - 1)

            lpComp = New CompressUtil32.Comppl32
            lpComp.DecompressData(sCompressed, e2_segment, expected_length)
            ' Read after the call, so the result reflects e2_segment as DecompressData left it.
            Dim dec_length As Integer = e2_segment.Length

            If IsNothing(lpComp) = False Then
                lpComp = Nothing
            End If


            Return dec_length

        Catch ex As Exception

        End Try

    End Function


    ''' <summary>
    ''' Fetches each UI string by numeric ID, with English text supplied alongside. Any error jumps
    ''' straight to the end, leaving the remaining strings unassigned, and nothing is reported.
    ''' </summary>
    Public Sub InitLanguageStrings()

        On Error GoTo bye

        DOWNLOAD_CAPTION = Internationalization.I18N(37, "Compass32 Windows Downloader")

        ' Also overwrites the shared description text in ErrorCodes, so messages that use it
        ' appear in the current language.
        ErrorCodes.ERR_NO_DATABASE_CONNECTION_DESC = Internationalization.I18N(38, "Could not connect to database")

bye:
    End Sub

    ''' <summary>
    ''' Writes an informational trace and never raises. The tracer is created on demand, and any
    ''' failure drops it so the next call builds a new one.
    ''' </summary>
    Public Sub LogTraceInfo(ByRef nEnum As Integer, ByRef strContext As String, ByRef strMsg As String)

        On Error GoTo bye
        If objTrace Is Nothing Then
            objTrace = New TRACESLib.Diagnose
        End If
        If Not objTrace Is Nothing Then
            objTrace.Trace_Info(nEnum, strContext, strMsg)
        End If
        Exit Sub

bye:

        Select Case Err.Number
            ' Error 462 (remote server unavailable) and every other error are handled alike: the
            ' tracer is discarded.
            Case 462
                objTrace = Nothing
            Case Else
                objTrace = Nothing
        End Select

    End Sub

    ''' <summary>
    ''' Writes an error trace while keeping the caller's error state intact. The Err fields are
    ''' copied before On Error runs, since that statement or a failing trace call would replace
    ''' them. They are restored on every exit path, so a caller logging from inside its own error
    ''' handler can still read its original error afterwards.
    ''' </summary>
    Public Sub LogTraceError(ByRef nEnum As Integer, ByRef strContext As String, ByRef strErrMsg As String, ByRef strErrCode As Integer)
        Dim cErrorDescription As String = Err.Description
        Dim cErrorNumber As Integer = Err.Number
        Dim cErrorHelpFile As String = Err.HelpFile
        Dim cErrorSource As String = Err.Source
        Dim cErrorHelpContext As Integer = Err.HelpContext

        On Error GoTo bye
        If objTrace Is Nothing Then
            objTrace = New TRACESLib.Diagnose
        End If
        If Not objTrace Is Nothing Then
            objTrace.Trace_Err(nEnum, strContext, strErrMsg, strErrCode)
        End If

' Shared exit for both paths: it puts back the error the caller had when it called in.
done:
        Err.Description = cErrorDescription
        Err.Number = cErrorNumber
        Err.HelpFile = cErrorHelpFile
        Err.Source = cErrorSource
        Err.HelpContext = cErrorHelpContext
        Exit Sub

bye:
        Select Case Err.Number
            Case 462
                objTrace = Nothing
            Case Else
                objTrace = Nothing
        End Select
        ' Jumping to done rather than exiting ensures the caller's Err values are restored even
        ' when tracing itself failed.
        GoTo done

    End Sub

End Module
