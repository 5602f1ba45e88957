' Holds the record layouts this program uses for subscriber, panel, group and batch data, along
' with a few database helpers that read or purge those records through ADO and ODBC. Many layouts
' pair each value with an Int32 field ending in _ind, and hold text as Char arrays whose lengths
' are fixed for marshalling. GetRecords and GetDownloadRecords1 run a query on the shared read
' connection string gStrDownloadRead, and Check_database uses GetRecords to probe another
' database. DeleteSessionAccounts reads the shared panelsSupported table and then releases it, so
' that table must be filled again before each call. Initialize_Company_Build only ever sets the
' global edition flags to True.
Option Strict Off
Option Explicit On

Imports DBPanelServerDNET

Partial Module GLOBAL_Renamed

    ''' <summary>
    ''' Mixes variable-length Strings with fixed Char arrays. The MarshalAs ByValArray size makes
    ''' each array marshal inline with exactly that many chars, and VBFixedString sets the length
    ''' used by VB file I/O. A new instance has these arrays set to Nothing until code assigns them.
    ''' </summary>
    Public Structure Restore_purge_structure
        Dim last_name As String
        Dim first_name As String
        Dim Business As String
        Dim panel_type_rev_id As Int32
        Dim Account_ID As Int32
        Dim Panel_ID As Int32
        ''' <summary>
        ''' Here receiver_group is 6 chars and account_number is 10, the same sizes as in
        ''' Subscriber_Panel_structure1 and Subscriber_Panel_structure.
        ''' </summary>
        <VBFixedString(6), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=6)> Dim receiver_group() As Char
        <VBFixedString(10), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=10)> Dim account_number() As Char
    End Structure

    ''' <summary>
    ''' Each member's value equals the bit width in its name, 16 or 32.
    ''' </summary>
    Public Enum SCHEDULE_MODE
        Mode_16Bit = 16
        mode_32bit = 32
    End Enum

    Public Enum CACHEFILETYPE
        PRODUCTS_CACHE = 1
        SUBSCRIBERS_CACHE = 2
    End Enum

    Public Enum HYBRID_OPTION
        DISABLE = 0
        ENABLE = 1
    End Enum

    ''' <summary>
    ''' Three outcomes of adding a feature to the feature byte table: failed, already present, or
    ''' added.
    ''' </summary>
    Public Enum FEATUREBYTETABLE
        ERRORADDING = 0
        ALREADYTHERE = 1
        ADDITIONSUCCESS = 2
    End Enum

    ''' <summary>
    ''' Pairs a feature id with whether that feature is available.
    ''' </summary>
    Public Structure FeatureOption
        Dim Feature_id As Int32
        Dim IsAvailable As Boolean
    End Structure

    ''' <summary>
    ''' Every text field is a fixed Char array, and the date and time values are kept as Double
    ''' rather than Date.
    ''' </summary>
    Public Structure Subscriber_Panel_structure1
        <VBFixedString(6), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=6)> Dim receiver_group() As Char
        <VBFixedString(10), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=10)> Dim account_number() As Char
        <VBFixedString(20), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=20)> Dim last_name() As Char
        <VBFixedString(20), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=20)> Dim first_name() As Char
        <VBFixedString(7), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=7)> Dim zip() As Char
        <VBFixedString(41), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=41)> Dim Business() As Char
        <VBFixedString(20), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=20)> Dim panel_phone() As Char
        <VBFixedString(50), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=50)> Dim user_field1() As Char
        <VBFixedString(50), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=50)> Dim user_field2() As Char
        Dim Create_Date As Double
        Dim Modify_Date As Double
        Dim Last_Download As Double
        Dim Account_ID As Int32
        Dim Panel_ID As Int32
        Dim panel_type_rev_id As Int32
        Dim Last_Upload As Double
        Dim Date_Time As Double
        Dim Unattended_Batch_Id As Int32
        Dim Start_DateTime As Double
        Dim End_DateTime As Double
        Dim Retry_count As Short
        Dim last_Attempt_DateTime As Double
        Dim State As Short
        <VBFixedString(20), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=20)> Dim users_name() As Char
        Dim New_Panel As Short
        <VBFixedString(12), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=12)> Dim MAC_address() As Char
        <VBFixedString(20), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=20)> Dim Comm_Phone() As Char
        Dim PC_Initiated As Short
    End Structure


    ''' <summary>
    ''' Almost every value is followed by an Int32 companion with the _ind suffix. Users_name,
    ''' Last_Upload, Date_Time, panel_name, parent_panel_type_rev_id, company_id and status have
    ''' none. Only last_name, users_name, panel_name and panel_rev_text are fixed Char arrays; the
    ''' other text fields are plain Strings.
    ''' </summary>
    Public Structure Subscriber_Panel_structure2
        <VBFixedString(20), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=20)> Dim last_name() As Char
        Dim last_name_ind As Int32
        Dim first_name As String
        Dim first_name_ind As Int32
        Dim zip As String
        Dim zip_ind As Int32
        Dim Business As String
        Dim Business_ind As Int32
        Dim panel_phone As String
        Dim panel_phone_ind As Int32
        Dim user_field1 As String
        Dim user_field1_ind As Int32
        Dim user_field2 As String
        Dim user_field2_ind As Int32
        Dim receiver_group As String
        Dim receiver_group_ind As Int32
        Dim account_number As String
        Dim account_number_ind As Int32
        Dim date_entered As Double
        Dim date_entered_ind As Int32
        Dim date_modify As Double
        Dim date_modify_ind As Int32
        Dim Last_Download As Double
        Dim last_download_ind As Int32
        ''' <summary>
        ''' Users_name is 25 chars here, but 20 in Subscriber_Panel_structure1, so copying between
        ''' the two layouts has to account for the difference.
        ''' </summary>
        <VBFixedString(25), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=25)> Dim users_name() As Char
        Dim Account_ID As Int32
        Dim account_id_ind As Int32
        Dim Panel_ID As Int32
        Dim panel_id_ind As Int32
        Dim panel_type_rev_id As Int32
        Dim panel_type_rev_id_ind As Int32
        Dim Last_Upload As Double
        Dim Date_Time As Double
        Dim Unattended_Batch_Id As Int32
        Dim unattended_batch_id_ind As Int32
        Dim Start_DateTime As Double
        Dim Start_DateTime_ind As Int32
        Dim End_DateTime As Double
        Dim End_DateTime_ind As Int32
        Dim Retry_count As Short
        Dim Retry_count_ind As Int32
        Dim last_Attempt_DateTime As Double
        Dim last_Attempt_DateTime_ind As Int32
        Dim State As Short
        Dim state_ind As Int32
        Dim New_Panel As Short
        Dim New_Panel_Ind As Int32
        <VBFixedString(20), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=20)> Dim panel_name() As Char
        Dim parent_panel_type_rev_id As Int32
        Dim company_id As Short
        Dim group_id As Short
        Dim group_id_ind As Int32
        <VBFixedString(50), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=50)> Dim panel_rev_text() As Char
        Dim panel_rev_text_ind As Int32
        Dim status As String

    End Structure

    ''' <summary>
    ''' Carries each date twice: as a Double, and as a Date field with the suffix 1 (Create_Date and
    ''' Create_Date1, for example). Code that changes one should keep the other in step. Last_name1
    ''' is a String array, separate from the fixed 20-char last_name.
    ''' </summary>
    Public Structure Subscriber_Panel_structure
        <VBFixedString(20), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=20)> Dim last_name() As Char
        <VBFixedString(20), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=20)> Dim first_name() As Char
        <VBFixedString(7), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=7)> Dim zip() As Char
        <VBFixedString(41), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=41)> Dim Business() As Char
        <VBFixedString(20), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=20)> Dim panel_phone() As Char
        <VBFixedString(50), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=50)> Dim user_field1() As Char
        <VBFixedString(50), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=50)> Dim user_field2() As Char
        <VBFixedString(6), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=6)> Dim receiver_group() As Char
        <VBFixedString(10), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=10)> Dim account_number() As Char
        Dim Create_Date As Double
        Dim Modify_Date As Double
        Dim Last_Download As Double
        <VBFixedString(25), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=25)> Dim users_name() As Char
        Dim Account_ID As Int32
        Dim Panel_ID As Int32
        Dim panel_type_rev_id As Int32
        Dim Last_Upload As Double
        Dim Date_Time As Double
        Dim Unattended_Batch_Id As Int32
        Dim Start_DateTime As Double
        Dim End_DateTime As Double
        Dim Retry_count As Short
        Dim last_Attempt_DateTime As Double
        Dim State As Short
        Dim New_Panel As Short
        Dim Start_DateTime1 As Date
        Dim End_DateTime1 As Date
        Dim last_Attempt_DateTime1 As Date
        Dim last_name1() As String
        Dim Create_Date1 As Date
        Dim Modify_Date1 As Date
        Dim Last_Download1 As Date
        Dim Last_Upload1 As Date
        <VBFixedString(12), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=12)> Dim MAC_address() As Char
        <VBFixedString(20), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=20)> Dim Comm_Phone() As Char
        Dim PC_Initiated As Short
        Dim status As Short
        <VBFixedString(20), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=20)> Dim groupname() As Char
    End Structure
    ''' <summary>
    ''' Purges session accounts from two sources: subscribers found by a status query, then every
    ''' AccountId row of the global panelsSupported table. Each account goes through
    ''' DBSubscriber.PurgeSessionAccount, and any exception ends the sub with a trace entry. Purges
    ''' already made are not undone.
    ''' </summary>
    Public Sub DeleteSessionAccounts()
        Dim objMove_data As clsDisconnectedRecordset
        Dim objDeleteSesionAccount As DBSubscriber
        Dim adoRec As ADODB.Recordset
        Dim strSql As String
        Dim i As Integer
        Dim counter As Short
        Dim ex As Exception
        LogTraceInfo(0, "Download32.exe - > FrmCustomerSL ->DeleteSessionAccounts", "DeleteSessionAccounts entry")
        Try
            'Get the subscribers whose status is updated before a week
            strSql = "select [Account_id] from [Subscriber]" _
                              + " where [Subscriber_status]=11 and DATEDIFF(DW,[date_entered],'" _
                              + System.DateTime.UtcNow.ToString("yyyyMMdd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) + "')>7"

            objMove_data = New DBPanelServerDNET.clsDisconnectedRecordset
            adoRec = New ADODB.Recordset
            adoRec = objMove_data.Execute(strSql)
            objDeleteSesionAccount = New DBPanelServerDNET.DBSubscriber
            ' The count check keeps MoveFirst from running on an empty result. The loop then
            ' advances exactly RecordCount times.
            If adoRec.RecordCount > 0 Then
                adoRec.MoveFirst()
                For i = 0 To adoRec.RecordCount - 1
                    ' Fields(0) is the single Account_id column the query selects.
                    Call objDeleteSesionAccount.PurgeSessionAccount(adoRec.Fields(0).Value)
                    adoRec.MoveNext()
                Next i
            End If
            If Not adoRec Is Nothing Then
                adoRec = Nothing
            End If
            If Not objMove_data Is Nothing Then
                objMove_data = Nothing
            End If
            If panelsSupported.Rows.Count > 0 Then

                For counter = 0 To panelsSupported.Rows.Count - 1
                    Call objDeleteSesionAccount.PurgeSessionAccount(panelsSupported.Rows(counter)("AccountId"))
                Next
            End If
            If Not objDeleteSesionAccount Is Nothing Then
                objDeleteSesionAccount = Nothing
            End If
            ' Releases the shared table after its accounts are purged; the caller owns filling it
            ' again.
            panelsSupported = Nothing

            LogTraceInfo(0, "Download32.exe - > FrmCustomerSL ->DeleteSessionAccounts", "DeleteSessionAccounts Exit")
        Catch ex
            LogTraceInfo(0, "Download32.exe - > FrmCustomerSL ->DeleteSessionAccounts->exception Exit", ex.Message)
        End Try

    End Sub

    Public Function GetDownloadRecords1(ByRef strSql As String) As DataSet
        On Error GoTo L1
        Dim conn As Odbc.OdbcConnection
        Dim cmds As Odbc.OdbcCommand
        Dim rs As DataSet = New DataSet
        ' query To select from the recordset.

        conn = New Odbc.OdbcConnection(gStrDownloadRead)
        conn.Open()

        cmds = conn.CreateCommand()
        cmds.CommandText = strSql
        ' ODBC CommandTimeout is in seconds, so 90000 allows a query up to 25 hours (90000 /
        ' 3600).
        cmds.CommandTimeout = 90000

        Dim dtaSel As Odbc.OdbcDataAdapter = New Odbc.OdbcDataAdapter
        Dim cmd As Odbc.OdbcCommand = New Odbc.OdbcCommand(strSql, conn)
        dtaSel.SelectCommand = cmds
        ' Fill adds the query's result table to rs as Tables(0), which callers such as
        ' Check_database index directly.
        dtaSel.Fill(rs)

        If rs Is Nothing Then
            MsgBox(I18N(190, "Unable to fetch data from database !"), MsgBoxStyle.Critical, DOWNLOAD_CAPTION)
        End If



        GetDownloadRecords1 = rs
L0:
        ' Clearing the local does not clear the result, because the function's return variable
        ' already holds its own reference to the DataSet.
        If Not rs Is Nothing Then
            rs = Nothing
        End If
        ' Runs on both the success path and the error path, since Resume L0 leads here.
        conn.Close()
        Exit Function
L1:
        Resume L0
    End Function


    ''' <summary>
    ''' Returns 0 when no table named unattended_batches exists in dbname. It returns -1 when the
    ''' table exists or when anything fails. For example, a count of 0 gives 0 and a count of 1
    ''' leaves -1. If GetRecords returns Nothing, the Tables access raises an error, which also
    ''' leaves -1.
    ''' </summary>
    Public Function Check_database(ByVal dbname As String) As Integer
        On Error GoTo L1

        Dim rs As DataSet = New DataSet
        Dim SqlStr As String
        Check_database = -1
        SqlStr = "SELECT count(*) FROM INFORMATION_SCHEMA.TABLES Where TABLE_NAME = 'unattended_batches'"
        rs = GetRecords(SqlStr, dbname)

        ' With Option Strict Off, the count read from the first row's first column is compared
        ' with 0 through late binding.
        If rs.Tables(0).Rows(0).Item(0) = 0 Then
            Check_database = 0

        End If
        rs = Nothing
L0:
        Exit Function
L1:
        Resume L0
    End Function

    ''' <summary>
    ''' Works like GetDownloadRecords1, but can run the query against another database on the same
    ''' server by rewriting the connection string.
    ''' </summary>
    Public Function GetRecords(ByRef strSql As String, ByVal dbname As String) As DataSet
        On Error GoTo L1
        Dim conn As Odbc.OdbcConnection
        Dim cmds As Odbc.OdbcCommand
        Dim rs As DataSet = New DataSet
        ' query To select from the recordset.
        Dim S1 As String

        S1 = gStrDownloadRead

        ' Database names are compared case-insensitively, because both sides are upper-cased
        ' before the binary compare, so a name that differs only in case keeps the default string.
        If StrComp(UCase(g_DbName), UCase(dbname), CompareMethod.Binary) <> 0 Then
            Dim dbnamestring1 As String
            Dim dbnamestring2 As String
            dbnamestring1 = "DATABASE=" + g_DbName
            dbnamestring2 = "DATABASE=" + dbname
            ' Contains and Replace are case-sensitive and replace every match. The swap therefore
            ' happens only when the string holds DATABASE= exactly as written, followed by
            ' g_DbName; otherwise the query runs against the default database. For example, with
            ' g_DbName Main and dbname Archive, DATABASE=Main becomes DATABASE=Archive. A name
            ' such as DATABASE=Main2 would also become DATABASE=Archive2.
            If S1.Contains(dbnamestring1) Then
                S1 = S1.Replace(dbnamestring1, dbnamestring2)
            End If

        End If

        conn = New Odbc.OdbcConnection(S1)

        conn.Open()
        cmds = conn.CreateCommand()
        cmds.CommandText = strSql
        cmds.CommandTimeout = 90000

        Dim dtaSel As Odbc.OdbcDataAdapter = New Odbc.OdbcDataAdapter
        Dim cmd As Odbc.OdbcCommand = New Odbc.OdbcCommand(strSql, conn)
        dtaSel.SelectCommand = cmds
        dtaSel.Fill(rs)

        If rs Is Nothing Then
            MsgBox(I18N(190, "Unable to fetch data from database !"), MsgBoxStyle.Critical, DOWNLOAD_CAPTION)
        End If

        GetRecords = rs
L0:
        If Not rs Is Nothing Then
            rs = Nothing
        End If
        conn.Close()
        Exit Function
L1:
        Resume L0

    End Function
    ''' <summary>
    ''' Maps each panel_type_rev_id in strPtrid to its E2 length, using the revision's e2_new_length
    ''' when it is not null and the panel name's e2_length otherwise. It returns Nothing when
    ''' strPtrid contains other characters, and also after any failure, which is written to the
    ''' console. For example, "101, 102" gives keys "101" and "102".
    ''' </summary>
    Public Function Fill_E2_Length_focus(ByVal strPtrid As String) As Collections.Generic.Dictionary(Of String, String)
        Dim conn As Odbc.OdbcConnection
        Dim cmds As Odbc.OdbcCommand
        Dim cmd_length As String
        Dim reader_length As Odbc.OdbcDataReader
        ' Connects through this fixed DSN, not through gStrDownloadRead.
        Dim constr As String = "DSN=Fixed2k"

        Dim strSQL As String

        Dim E2Dict As New Collections.Generic.Dictionary(Of String, String)

        ' The IIF and ISNULL expression chooses the per-revision override when present and falls
        ' back to the panel name's default.
        strSQL = " SELECT iif(isnull(panel_type_revision.e2_new_length),panel_names.e2_length,panel_type_revision.e2_new_length) as e2_length, panel_type_revision.panel_type_rev_id FROM panel_names INNER JOIN panel_type_revision ON panel_names.panel_name_id = panel_type_revision.panel_name_id "
        strSQL = strSQL & " Where panel_type_revision.panel_type_rev_id in (" & strPtrid & ")"

        Try
            'Only a list of ids may be placed in the query
            If strPtrid IsNot Nothing AndAlso Not System.Text.RegularExpressions.Regex.IsMatch(strPtrid, "^[0-9,\s'\-]*$") Then
                Return Nothing
            End If

            conn = New Odbc.OdbcConnection(constr)
            conn.Open()

            cmd_length = strSQL
            cmds = New Odbc.OdbcCommand(cmd_length, conn)
            reader_length = cmds.ExecuteReader()

            While reader_length.Read()
                ' Column 1 (the revision id) becomes the key and column 0 (the length) the value,
                ' both converted to String under Option Strict Off. A duplicate revision id makes
                ' Add throw, which sends control to the Catch and returns Nothing.
                E2Dict.Add(reader_length.Item(1), reader_length.Item(0))

            End While
            reader_length.Close()
            conn.Close()
            conn = Nothing

            Return E2Dict

        Catch ex As Exception
            Console.WriteLine("Error: {0}", ex)
            If reader_length IsNot Nothing Then
                reader_length.Close()
            End If
            If conn IsNot Nothing Then
                conn.Close()
            End If
        End Try

    End Function


    ''' <summary>
    ''' Same layout as PTR_Count_structure below: a revision id, the count of panels with an ID
    ''' assigned, and the count still to be assigned, each with an _ind companion.
    ''' </summary>
    Public Structure PTR_Count
        Dim panel_type_rev_id As Int32
        Dim panel_type_rev_id_ind As Int32
        Dim PTR_ID_Assigned_Count As Int32
        Dim PTR_ID_Assigned_Count_ind As Int32
        Dim PTR_ID_ToBeAssigned_Count As Int32
        Dim PTR_ID_ToBeAssigned_Count_ind As Int32
    End Structure

    ''' <summary>
    ''' The date and time parts are 16-bit and the fraction is 32-bit, in year-to-second order;
    ''' SP_Buffer_structure1 uses this layout for its timestamps.
    ''' </summary>
    Public Structure TIMESTAMP_STRUCT
        Dim year_Renamed As Short
        Dim Month_Renamed As Short
        Dim Day_Renamed As Short
        Dim hour_Renamed As Short
        Dim minute_Renamed As Short
        Dim second_Renamed As Short
        Dim fraction As Int32
    End Structure

    ''' <summary>
    ''' Each Char array is one longer than its counterpart in Subscriber_Panel_structure1 (for
    ''' example, 11 against 10 for account_number and 26 against 25 for users_name), except
    ''' Business, which stays at 41. Dates use TIMESTAMP_STRUCT instead of Double. New_Panel is the
    ''' one value with no _ind companion.
    ''' </summary>
    Public Structure SP_Buffer_structure1
        <VBFixedString(11), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=11)> Dim account_number() As Char
        Dim account_number_ind As Int32
        <VBFixedString(21), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=21)> Dim last_name() As Char
        Dim last_name_ind As Int32
        <VBFixedString(21), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=21)> Dim first_name() As Char
        Dim first_name_ind As Int32
        <VBFixedString(8), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=8)> Dim zip() As Char
        Dim zip_ind As Int32
        <VBFixedString(41), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=41)> Dim Business() As Char
        Dim Business_ind As Int32
        <VBFixedString(51), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=51)> Dim user_field1() As Char
        Dim user_field1_ind As Int32
        <VBFixedString(51), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=51)> Dim user_field2() As Char
        Dim user_field2_ind As Int32
        Dim Account_ID As Int32
        Dim account_id_ind As Int32
        Dim Panel_ID As Int32
        Dim panel_id_ind As Int32
        Dim panel_type_rev_id As Int32
        Dim panel_type_rev_id_ind As Int32
        <VBFixedString(7), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=7)> Dim receiver_group() As Char
        Dim receiver_group_ind As Int32
        Dim Last_Upload As TIMESTAMP_STRUCT
        Dim Last_Upload_ind As Int32
        Dim Last_Download As TIMESTAMP_STRUCT
        Dim last_download_ind As Int32
        <VBFixedString(21), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=21)> Dim panel_phone() As Char
        Dim panel_phone_ind As Int32
        Dim Date_Time As TIMESTAMP_STRUCT
        Dim Date_Time_ind As Int32
        Dim Unattended_Batch_Id As Int32
        Dim unattended_batch_id_ind As Int32
        Dim Start_DateTime As TIMESTAMP_STRUCT
        Dim Start_DateTime_ind As Int32
        Dim End_DateTime As TIMESTAMP_STRUCT
        Dim End_DateTime_ind As Int32
        Dim Retry_count As Short
        Dim Retry_count_ind As Int32
        Dim last_Attempt_DateTime As TIMESTAMP_STRUCT
        Dim last_Attempt_DateTime_ind As Int32
        Dim State As Short
        Dim state_ind As Int32
        <VBFixedString(26), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=26)> Dim users_name() As Char
        Dim users_name_ind As Int32
        Dim New_Panel As Short
        <VBFixedString(21), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=21)> Dim Comm_Phone() As Char
        Dim Comm_Phone_ind As Int32
        Dim PC_Initiated As Short
        Dim PC_Initiated_ind As Int32
    End Structure

    ''' <summary>
    ''' Holds a panel type revision's text together with the ids of its panel name, company, parent
    ''' company and parent revision.
    ''' </summary>
    Public Structure Panel_Type_Rev_Text_Structure
        Dim PTR_Text As String
        Dim panel_name_id As Int32
        Dim company_id As Int32
        Dim parent_company_id As Int32
        Dim parent_panel_type_rev_id As Int32
    End Structure
    ''' <summary>
    ''' The group name is a 21-char fixed array, while Subscriber_Panel_structure holds a 20-char
    ''' groupname.
    ''' </summary>
    Public Structure Group_Structure
        Dim group_id As Int32
        Dim group_id_ind As Int32
        <VBFixedString(21), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=21)> Dim groupname() As Char
        Dim GroupName_ind As Int32
        Dim status As Short
        Dim status_ind As Int32
    End Structure
    'This structure contains the total number of panels of a given panel type which have ID assigned
    'and which are to be assigned
    Public Structure PTR_Count_structure
        Dim panel_type_rev_id As Int32
        Dim panel_type_rev_id_ind As Int32
        Dim PTR_ID_Assigned_Count As Int32
        Dim PTR_ID_Assigned_Count_ind As Int32
        Dim PTR_ID_ToBeAssigned_Count As Int32
        Dim PTR_ID_ToBeAssigned_Count_ind As Int32
    End Structure


    ''' <summary>
    ''' Pairs a revision id and modify date, each with an _ind companion, with a status and a panel
    ''' count.
    ''' </summary>
    Public Structure schedule_structure2

        Dim panel_type_rev_id As Int32
        Dim panel_type_rev_id_ind As Int32
        Dim date_modify As Double
        Dim date_modify_ind As Int32
        Dim status As Int32
        Dim PanelCount As Int32

    End Structure


    ''' <summary>
    ''' Describes one panel revision: its text, revision id, revision number and panel name id.
    ''' </summary>
    Public Structure Panels_list_structure
        Dim panel_rev_text As String
        Dim panel_type_rev_id As Int32
        Dim panel_rev As Short
        Dim panel_name_id As Int32
    End Structure


    '''
    '''	17515 - Can not get configured and default receiver if software is configured to high security mode
    '''
    Public Structure SECURITY_ATTRIBUTES
        ''' <summary>
        ''' With three 32-bit Integers the structure is 12 bytes, the value nLength would hold as
        ''' the structure size. lpSecurityDescriptor is declared here as a 32-bit Integer, not a
        ''' pointer-sized value.
        ''' </summary>
        Dim nLength As Integer
        Dim lpSecurityDescriptor As Integer
        Dim bInheritHandle As Integer
    End Structure

    ''' <summary>
    ''' Every report value is text except the two Int32 ids, p_id and ptrid.
    ''' </summary>
    Public Structure UserReportFocus
        Dim receiver As String
        Dim acnt As String
        Dim panel_name As String
        Dim user_num As String
        Dim user_name As String
        Dim user_code As String
        Dim key_code As String
        Dim p_id As Int32
        Dim ptrid As Int32

    End Structure


    ''' <summary>
    ''' Window procedure signature with all four arguments and the result as 32-bit Integers.
    ''' </summary>
    Public Delegate Function WindowProcDelegate(ByVal hwnd As Integer, ByVal msg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer

    ''' <summary>
    ''' Like Subscriber_Panel_structure, it keeps Double times alongside Date fields with the suffix
    ''' 1, so the two should be kept in step.
    ''' </summary>
    Public Structure status_Structure
        Dim Unattended_GroupID As Short
        Dim group_id As Short
        Dim Submit_DateTime As Double
        Dim Start_DateTime As Double
        Dim End_DateTime As Double
        Dim Retry_count As Short
        Dim State As Short
        Dim groupname As String
        Dim PanelCount As Short
        Dim individualcount As Short
        Dim Submit_DateTime1 As Date
        Dim Start_DateTime1 As Date
        Dim End_DateTime1 As Date
    End Structure

    Public Structure Unattended_Batch_Structure
        Dim Unattended_Batch_Id As Int32
        Dim State As Short
    End Structure

    ''' <summary>
    ''' Three Integers, two 8-byte POINTAPI and one 16-byte RECT give 44 bytes in total (12 + 16 +
    ''' 16).
    ''' </summary>
    Private Structure WINDOWPLACEMENT
        Dim length As Integer
        Dim flags As Integer
        Dim showCmd As Integer
        Dim ptMinPosition As POINTAPI
        Dim ptMaxPosition As POINTAPI
        Dim rcNormalPosition As RECT
    End Structure

    Private Structure RECT
        Dim Left_Renamed As Integer
        Dim Top As Integer
        Dim Right_Renamed As Integer
        Dim Bottom As Integer
    End Structure

    Public Structure POINTAPI
        Dim x As Integer
        Dim y As Integer
    End Structure

    ''' <summary>
    ''' Pairs a grid column number with its width.
    ''' </summary>
    Public Structure colDisplayStruct
        Dim columnNumber As Short
        Dim columnWidth As Short
    End Structure

    ''' <summary>
    ''' VBFixedArray(127) means indices 0 to 127 for VB file I/O only. Value is Nothing in a new
    ''' instance until Initialize allocates it.
    ''' </summary>
    Public Structure StrBuffer
        <VBFixedArray(127)> Public Value() As Short

        Public Sub Initialize()
            ' ReDim discards any existing contents and sizes the array from the
            ' FILE_ATTRIBUTE_NORMAL constant.
            ReDim Value(FILE_ATTRIBUTE_NORMAL - 1)
        End Sub
    End Structure

    Private Const BRARANIX As Short = 5
    ''' <summary>
    ''' Editions are tested in the order International, BRARANIX, Generic, and the first match wins,
    ''' so at most one flag is set per call. A failure while creating or querying the ProductRelease
    ''' object is swallowed, leaving all three flags as they were. No flag is ever reset to False
    ''' here.
    ''' </summary>
    Private Sub Initialize_Company_Build()

        Dim objproductrelease As FIXEDDBCACHELib.ProductRelease
        Dim result As Short
        Dim ex As Exception
        LogTraceInfo(0, "Download32.exe->Initialize_Company_Build", "Function Entry")
        Try
            objproductrelease = New FIXEDDBCACHELib.ProductRelease
            If Not objproductrelease Is Nothing Then
                result = 0
                ' Result starts at 0 and is passed for IsCurrentRelease to fill. Only the value 1
                ' counts as a match; any other value moves on to the next edition name.
                objproductrelease.IsCurrentRelease("International", result)
                If result = 1 Then
                    g_IsIntl = True
                Else
                    objproductrelease.IsCurrentRelease("BRARANIX", result)
                    If result = 1 Then
                        g_IsBRARANIX = True
                    Else
                        objproductrelease.IsCurrentRelease("Generic", result)
                        If result = 1 Then
                            g_IsNorvibex = True
                        End If
                    End If
                End If
                ' Releases the reference only when creation produced an object; on an exception
                ' this line is skipped.
                objproductrelease = Nothing
            End If
        Catch ex
        End Try
        ' Runs whether or not the Try block threw, because the empty Catch lets execution continue
        ' here.
        LogTraceInfo(0, "Download32.exe->Initialize_Company_Build", "Function Entry")

    End Sub

End Module
