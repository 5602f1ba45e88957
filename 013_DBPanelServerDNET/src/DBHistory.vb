Imports ADODB
Imports Microsoft.VisualBasic.Compatibility
Imports System.Runtime.InteropServices

<ProgId("DBHistory_NET.DBHistory")> _
Public Class DBHistory
    Private glHistoryID As Integer

    Private Declare Function GetProfileString Lib "kernel32" Alias "GetProfileStringA" (ByVal lpAppName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnedString As String, ByVal nSize As Integer) As Integer

    Public Function make_history_recordset() As Recordset
        On Error GoTo Bye
        Dim rsHistory As Recordset
        rsHistory = New Recordset
        With rsHistory
            .Fields.Append("global_feature_id", DataTypeEnum.adInteger)
            .Fields.Append("feature_index", DataTypeEnum.adSmallInt)
            .Fields.Append("old_value", DataTypeEnum.adBSTR)
            .Fields.Append("new_value", DataTypeEnum.adBSTR)
        End With

        make_history_recordset = rsHistory
        rsHistory = Nothing

exit_make_history_recordset:
        Exit Function

Bye:
        Select Case Err.Number
            Case Else
                Err.Raise(Err.Number, Err.Source, Err.Description)
                Resume exit_make_history_recordset
        End Select
        Resume
    End Function

    Public Function PurgeAllAccountHistory(ByVal date_gate As Double) As Integer
        On Error GoTo err_PurgeAllAccountHistory
        Dim rsHistoryCache As Recordset

        Dim bHistoryRecordAffected As Boolean
        Dim iMax_Change_Header_Id As Integer
        Dim iChange_Header_Id As Integer
        Dim sqlString As String
        Dim sqlDateString As String
        Dim ocDB As Connection
        Dim i, j As Short
        Dim iStartRecordID As Integer
        Dim iLastRecordID As Integer
        Dim sRecordIDSpan As String
        Dim vRecordID() As Integer
        Dim vnLastRecord As Short
        Dim iErrorCode As Integer = -1

GetConnection:
        'Make a connection to the database
        ocDB = New Connection
        ocDB = OpenConnection(gStr_connect_History_write) 'Open the database
        If ocDB Is Nothing Then GoTo exit_PurgeHistoryRecord


        'Make the data gate (date) string for the SQL select & delete statements
        If Not date_gate = Nothing Then
            If gODBC Then
                sqlDateString = " AND panel_changes_header.date_time < " & ODBC_DateToSQL(date_gate)
            Else
                sqlDateString = " AND panel_changes_header.date < " & CInt(date_gate)
            End If
        Else
            sqlDateString = ""
        End If

        '-----------------------------------------------------------------------------------------
        'deletes headers & details for all accounts (or all idle accounts)
        'Works in blocks of 100 IDs so that large numbers of records can be purged.
        'Get the last value of the Change Header first.
        '-----------------------------------------------------------------------------------------

        'Get the last ID out of the table quickly.
        sqlString = "SELECT MAX(change_header_id) as max_change_header_id FROM panel_changes_header"
        rsHistoryCache = New Recordset
        rsHistoryCache = ocDB.Execute(sqlString, , CommandTypeEnum.adCmdText)

        If Not rsHistoryCache.EOF Then
            If Not IsDBNull(rsHistoryCache.Fields(0).Value) Then
                iMax_Change_Header_Id = CInt(rsHistoryCache.Fields(0).Value)
            Else
                iMax_Change_Header_Id = 0
                iErrorCode = 709
            End If
        Else
            iErrorCode = 709
            iMax_Change_Header_Id = 0
        End If

        rsHistoryCache.Close()

        iChange_Header_Id = 0

        bHistoryRecordAffected = False

        Do While iChange_Header_Id <= iMax_Change_Header_Id
            'Construct the select & delete statements
            sqlString = " WHERE panel_changes_header.change_header_id BETWEEN" & " " & iChange_Header_Id & " AND " & iChange_Header_Id + 99
            sqlString = sqlString & sqlDateString

            'needed for determining the records that will get deleted.
            sRecordIDSpan = sqlString

            'Get the next 100 records in a single call
            ReDim vRecordID(99)

            'Get all the ID's within the specified range, based on the date - only gets
            '100 records at a time.
            sqlString = "SELECT change_header_id FROM panel_changes_header"
            sqlString = sqlString & sRecordIDSpan
            sqlString = sqlString & " ORDER BY change_header_id"

            rsHistoryCache = ocDB.Execute(sqlString, , CommandTypeEnum.adCmdText)

            If Not rsHistoryCache.EOF Then
                bHistoryRecordAffected = True
            End If

            vnLastRecord = 0

            While Not rsHistoryCache.EOF
                'populate the ID's regardless
                vnLastRecord = vnLastRecord + 1
                vRecordID(vnLastRecord - 1) = CInt(rsHistoryCache.Fields(0).Value)

                rsHistoryCache.MoveNext()
            End While

            rsHistoryCache.Close()
            rsHistoryCache = Nothing

            'Looks for contiguous values in the vRecordID array and creates the deletes based on those
            For i = 0 To vnLastRecord - 1
                iStartRecordID = vRecordID(i)

                iLastRecordID = 0

                For j = i + 1 To (vnLastRecord - 1)
                    If Not vRecordID(j) = (iStartRecordID + (j - i)) Then
                        iLastRecordID = vRecordID(j - 1)
                        Exit For
                    End If
                Next j

                If j = vnLastRecord Then
                    iLastRecordID = vRecordID(j - 1)
                End If

                i = j - 1 'to attach the logic to the for loop

                'Details are deleted first, then the headers.
                If gODBC Then
                    sqlString = "DELETE FROM panel_changes_detail"
                Else
                    sqlString = "DELETE panel_changes_detail.* FROM panel_changes_detail"
                End If
                sqlString = sqlString & " WHERE panel_changes_detail.change_header_id "
                If iStartRecordID < iLastRecordID Then
                    sqlString = sqlString & " BETWEEN " & iStartRecordID
                    sqlString = sqlString & " AND " & iLastRecordID
                Else
                    sqlString = sqlString & " = " & iStartRecordID
                End If
                ocDB.Execute(sqlString, , CInt(CommandTypeEnum.adCmdText + ExecuteOptionEnum.adExecuteNoRecords)) '129
            Next

            'Headers are removed after the details were cleaned up.
            If gODBC Then
                sqlString = "DELETE"
            Else
                sqlString = "DELETE panel_changes_header.*"
            End If

            sqlString = sqlString & " FROM panel_changes_header"
            sqlString = sqlString & sRecordIDSpan

            ocDB.Execute(sqlString, , CInt(CommandTypeEnum.adCmdText + ExecuteOptionEnum.adExecuteNoRecords)) '129


            iChange_Header_Id = iChange_Header_Id + 100

        Loop

        If Not iErrorCode = 709 Then
            If Not bHistoryRecordAffected Then
                iErrorCode = 709
            Else
                iErrorCode = -1
            End If
        End If

exit_PurgeHistoryRecord:
        If Not rsHistoryCache Is Nothing Then rsHistoryCache = Nothing
        If Not ocDB Is Nothing Then
            ocDB.Close()
            ocDB = Nothing
        End If
        PurgeAllAccountHistory = iErrorCode
        Exit Function

err_PurgeAllAccountHistory:
        Select Case Err.Number
            Case Else
                iErrorCode = 709
                Err.Number = iErrorCode
                Dim sErrSource As String = Err.Source
                Dim sErrDescription As String = Err.Description
                If Not rsHistoryCache Is Nothing AndAlso rsHistoryCache.State = ObjectStateEnum.adStateOpen Then rsHistoryCache.Close()
                If Not ocDB Is Nothing AndAlso ocDB.State = ObjectStateEnum.adStateOpen Then ocDB.Close()
                Err.Raise(iErrorCode, sErrSource, sErrDescription)
                Resume exit_PurgeHistoryRecord
        End Select
        Resume

    End Function

    Public Function PurgeAccountHistory(ByVal panel_id As Integer, Optional ByVal date_gate As Double = 0) As Integer
        '*******************************************************
        'Purpose: Deletes specific account's history records according to the date
        '         given, among the following conditions:
        '           A. only headers within the date range
        '           B. only details within the date range
        '           C. both headers and their corresponding details within
        '              the date range
        'Parameters:
        '          panel_id    - ID of the panel being conducted with
        '                        the given operator
        '          date_gate   - Period in which the records will be purged
        '                        after the date specified
        'Returns:
        '                      - Returns error code to the calling function
        'Notes: (Reminders, warnings,etc)
        '       I. If date is not given, all header and detail records of
        '          the given account will be purged
        '*******************************************************
        On Error GoTo err_PurgeAccountHistory
        Dim deleteHDetail As Boolean = False
        Dim sqlString As String
        Dim ocDB As Connection
        Dim sqlDateString As String
        Dim lForCount As Integer

        Dim iErrorCode As Integer = -1
GetConnection:
        'Make a connection to the database
        ocDB = New Connection
        ocDB = OpenConnection(gStr_connect_History_write) 'Open the database
        If ocDB Is Nothing Then GoTo exit_PurgeHistoryRecord

        'Make the data gate (date) string for the SQL select & delete statements
        If Not date_gate = Nothing Then
            If gODBC Then
                sqlDateString = " AND panel_changes_header.date_time < " & ODBC_DateToSQL(date_gate)
            Else
                sqlDateString = " AND panel_changes_header.date < " & CInt(date_gate)
            End If
        Else
            sqlDateString = ""
        End If

        'Delete detail records
        If gODBC Then
            sqlString = "DELETE FROM panel_Changes_detail"
        Else
            'Microsoft version
            sqlString = "DELETE panel_changes_detail.*"
        End If
        sqlString = sqlString & " FROM Panel_Changes_header INNER JOIN panel_changes_detail"
        sqlString = sqlString & " ON panel_changes_header.change_header_id = panel_changes_detail.change_header_id"
        sqlString = sqlString & " WHERE panel_changes_header.panel_id = " & CStr(panel_id)
        sqlString = sqlString & sqlDateString

        lForCount = -10
        ocDB.Execute(sqlString, lForCount, CInt(ExecuteOptionEnum.adExecuteNoRecords + CommandTypeEnum.adCmdText))

        If lForCount > 0 Then deleteHDetail = True

        'Delete header records
        If gODBC Then
            sqlString = "DELETE FROM Panel_Changes_Header"
        Else
            'Microsoft version
            sqlString = "DELETE Panel_Changes_Header.*"
        End If
        sqlString = sqlString & " FROM panel_changes_header"
        sqlString = sqlString & " WHERE panel_changes_header.panel_id = " & CStr(panel_id)
        sqlString = sqlString & sqlDateString

        lForCount = -10
        ocDB.Execute(sqlString, lForCount, CInt(ExecuteOptionEnum.adExecuteNoRecords + CommandTypeEnum.adCmdText))

        If lForCount > 0 Then deleteHDetail = True

        If deleteHDetail = False Then
            iErrorCode = 709
        End If

exit_PurgeHistoryRecord:
        If Not ocDB Is Nothing Then
            ocDB.Close()
            ocDB = Nothing
        End If
        PurgeAccountHistory = iErrorCode
        Exit Function

err_PurgeAccountHistory:
        Select Case Err.Number
            Case Else
                iErrorCode = 709
                Err.Number = iErrorCode
                Dim sErrSource As String = Err.Source
                Dim sErrDescription As String = Err.Description
                If Not ocDB Is Nothing AndAlso ocDB.State = ObjectStateEnum.adStateOpen Then ocDB.Close()
                Err.Raise(iErrorCode, sErrSource, sErrDescription)
                Resume exit_PurgeHistoryRecord
        End Select
        Resume

    End Function

    Default Public ReadOnly Property HistoryRec(ByVal panel_id As Integer, ByVal date_to As Double, ByVal date_from As Double) As ADODB.Recordset
        Get
            Dim date_format As String
            Dim rsDisHistory As clsDisconnectedRecordset
            Dim rsHistory As ADODB.Recordset
            Dim sqlString As String

            date_format = GetCurrentSystemFormat()

            rsDisHistory = New clsDisconnectedRecordset

            'Finds the corresponding header records within the specified
            'date from and date to range
            If gODBC Then
                sqlString = "SELECT Panel_changes_header.user_id, Panel_changes_detail.feature_Index, Panel_changes_header.date_time, "
                sqlString = sqlString & "Panel_changes_detail.Old_Value, Panel_changes_detail.New_Value, Panel_changes_detail.Global_Feature_ID"
                sqlString = sqlString & " FROM Panel_changes_header INNER JOIN Panel_changes_detail "
                sqlString = sqlString & "ON panel_changes_header.Change_Header_Id = panel_changes_detail.change_header_id"
                sqlString = sqlString & " WHERE ((Panel_changes_header.Panel_ID = " & panel_id & ")"
                sqlString = sqlString & " AND (Panel_changes_header.date_time BETWEEN {ts '" & VB6.Format(date_from, "yyyy-mm-dd hh:nn:ss") & "'}"
                sqlString = sqlString & " And {ts '" & VB6.Format(date_to, "yyyy-mm-dd hh:nn:ss") & "'}) "
                sqlString = sqlString & ")"
                sqlString = sqlString & " ORDER BY Panel_Changes_header.date_time DESC, Panel_Changes_detail.feature_Index"
            Else
                sqlString = "SELECT DISTINCTROW Panel_changes_header.user_id, Panel_changes_detail.feature_Index, Panel_changes_header.Date, "
                sqlString = sqlString & "Panel_changes_detail.Old_Value, Panel_changes_detail.New_Value, Panel_changes_detail.Global_Feature_ID"
                sqlString = sqlString & " FROM Panel_changes_header INNER JOIN Panel_changes_detail "
                sqlString = sqlString & "ON panel_changes_header.Change_Header_Id = panel_changes_detail.change_header_id"
                sqlString = sqlString & " WHERE ((Panel_changes_header.Panel_ID = " & panel_id & ")"
                sqlString = sqlString & " AND (Panel_changes_header.Date BETWEEN #" & Replace(VB6.Format(date_from, "mm\/dd\/yyyy"), ".", "/") & Replace(VB6.Format(date_from, " hh:nn:ss"), ".", ":") & "#"
                sqlString = sqlString & " And #" & Replace(VB6.Format(date_to, "mm\/dd\/yyyy"), ".", "/") & Replace(VB6.Format(date_to, " hh:nn:ss"), ".", ":") & "#) "
                sqlString = sqlString & ")"
                sqlString = sqlString & " ORDER BY Panel_Changes_header.Date DESC, Panel_Changes_detail.feature_Index"
            End If

            rsHistory = New ADODB.Recordset
            rsHistory = rsDisHistory.Execute(sqlString)

            HistoryRec = rsHistory
            rsHistory = Nothing

            If Not rsDisHistory Is Nothing Then
                'Using, completely uninitialise disconnected recordset
                rsDisHistory = Nothing
            End If
            Exit Property
        End Get
    End Property

    Public ReadOnly Property Headings(ByVal panel_id As Integer) As ADODB.Recordset
        Get
            Dim column_name As String
            Dim rsDisHistory As clsDisconnectedRecordset
            Dim rsHistory As ADODB.Recordset
            Dim sqlString As String

            rsDisHistory = New clsDisconnectedRecordset

            'Select a single column for the given panel_id, (EITHER "date_time OR "date")
            'depending on the ODBC Driver being used.
            If gODBC Then
                column_name = "date_time"
            Else
                column_name = "[date]"
            End If

            sqlString = "SELECT Panel_Changes_Header." & column_name
            sqlString = sqlString & " FROM Panel_Changes_Header WHERE (Panel_Changes_Header.Panel_ID=" & panel_id & ")"
            sqlString = sqlString & " ORDER BY " & column_name & " Desc;"

            rsHistory = New ADODB.Recordset
            rsHistory = rsDisHistory.Execute(sqlString)

            Headings = rsHistory
            rsHistory = Nothing

            If Not rsDisHistory Is Nothing Then
                'Using, completely uninitialise disconnected recordset
                rsDisHistory = Nothing
            End If
        End Get
    End Property

    '-----------------------------------------------------------------------------------------
    '   Operator-Related Methods
    '-----------------------------------------------------------------------------------------
    Private Function getOperators() As Short

        getOperators = Nothing

    End Function

    Public Function SaveRec(ByRef recHistory As ADODB.Recordset, ByVal action As Short, ByVal panel_id As Integer, ByVal OperatorId As Integer) As Short
        'action: add, edit, delete
        'panel_id is required for saving a new record set
        On Error GoTo err_SaveRecover

        'make sure the cursor is properly initialized
        If recHistory.State <> ADODB.ObjectStateEnum.adStateOpen Then
            recHistory.Open()
        End If

        Dim ocRSint As Integer
        ocRSint = recHistory.RecordCount
        If ocRSint = 0 Then Exit Function


        Dim sqlString, tmpStr1, tmpStr3, sqlCurDate As String

        Dim ocDB As Connection
        Dim ocRS As Recordset
        Dim ocFldGlobalFeatureID, ocFldGlobalFeatureIndex, ocFldNewValue, ocFldOldValue As Field

        sqlCurDate = " {ts '" & VB6.Format(System.DateTime.UtcNow, "yyyy-mm-dd hh:nn:ss") & "'}"

        ocDB = New Connection
        ocDB.ConnectionString = gStr_connect_History_write
        ocDB.Open()
        If ocDB.State = ObjectStateEnum.adStateOpen Then
        Else
            ocDB.Close()
            Err.Raise(823)
        End If

        'Save header record
        On Error GoTo err_SaveRec

        If gODBC Then
            sqlString = String.Format("INSERT INTO panel_changes_header ([panel_id], [user_Id], [date_time]) VALUES ('{0}','{1}',{2});", CStr(panel_id), CStr(OperatorId), sqlCurDate)
        Else
            sqlString = String.Format("INSERT INTO panel_changes_header ([panel_id], [user_Id], [date]) VALUES ('{0}','{1}',{2});", CStr(panel_id), CStr(OperatorId), "#" & VB6.Format(System.DateTime.UtcNow, "mm\/dd\/yyyy hh\:nn\:ss") & "#")
        End If

        ocDB.Execute(sqlString, , CInt(CommandTypeEnum.adCmdText + ExecuteOptionEnum.adExecuteNoRecords)) '129
        sqlString = "SELECT @@Identity"
        ocRS = New Recordset
        ocRS.Open(sqlString, ocDB, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly, CommandTypeEnum.adCmdText)

        glHistoryID = CInt(ocRS.Fields(0).Value)

        If ocRS.State = CInt(ObjectStateEnum.adStateOpen) Then
            ocRS.Close()
            If Not ocRS Is Nothing Then
                ocRS = Nothing
            End If
        End If

        'Save details for each action performed inside the UI
        With recHistory
            ocFldGlobalFeatureID = .Fields("global_feature_id")
            ocFldGlobalFeatureIndex = .Fields("feature_index")
            ocFldNewValue = .Fields("new_value")
            ocFldOldValue = .Fields("old_value")

            .MoveLast()

            While Not .BOF
                tmpStr1 = ocFldNewValue.Value.ToString().Replace("'", "''").Trim()
                tmpStr3 = ocFldOldValue.Value.ToString().Replace("'", "''").Trim()
                sqlString = String.Format("INSERT INTO panel_changes_detail (change_header_id,global_feature_id, feature_index, old_value, new_value) VALUES ('{0}','{1}','{2}','{3}','{4}');", CStr(glHistoryID), CStr(ocFldGlobalFeatureID.Value), CStr(ocFldGlobalFeatureIndex.Value), tmpStr3, tmpStr1)
                ocDB.Execute(sqlString, , CInt(CommandTypeEnum.adCmdText + ExecuteOptionEnum.adExecuteNoRecords)) '129
                .MovePrevious()
            End While

        End With


        SaveRec = -1

GeneralDBError:

exit_SaveRec:
        If ocDB.State = CInt(ObjectStateEnum.adStateOpen) Then
            ocDB.Close()
        End If
        If Not ocDB Is Nothing Then
            ocDB = Nothing
        End If
        Exit Function


err_SaveRec:
        Dim lErrNumber As Integer = Err.Number
        Dim sErrSource As String = Err.Source
        Dim sErrDescription As String = Err.Description
        If Not ocRS Is Nothing Then
            If ocRS.State = ObjectStateEnum.adStateOpen Then ocRS.Close()
            ocRS = Nothing
        End If
        SaveRec = 719
        If ocDB.State = ObjectStateEnum.adStateOpen Then ocDB.Close()
        Err.Raise(lErrNumber, sErrSource, sErrDescription)
        Resume exit_SaveRec

err_SaveRecover:
        Select Case Err.Number
            Case Else
                SaveRec = 719
                Err.Number = SaveRec
                Err.Raise(Err.Number, Err.Source, Err.Description)
                Resume exit_SaveRec
        End Select
    End Function

    Private Function CreateDateString(ByRef dtDateString As Date, ByRef strTableFieldDate As String) As String
        '******************************************************************************************
        'Purpose: This function is responsible for creating a string that represents the UTC date
        '          and time of an event that is to be filtered
        '          is searched for
        'Input Parameters:
        '           dtDateString - A date variable contining the date and time to filtered for.
        '                          This value can contain no date or time and may include it.
        '           strTableFieldDate - A string variable containing the appropriate date and time
        '                               file from the databases date and time value.
        'Returns: A string which contains the date and time value to be filtered on to check for
        '         SQL errors.
        'Notes: (Reminders, warnings,etc...)
        '       I.  The string I try to mimic would be "Date < #9/8/99 5:00:00 AM# "
        '******************************************************************************************

        On Error GoTo Err_CreateDateString
        Dim iTmpYear, iTmpMonth, iTmpDay As Short
        Dim strTmpTime As String

        iTmpYear = DateAndTime.Year(dtDateString)
        iTmpMonth = DateAndTime.Month(dtDateString)
        iTmpDay = DateAndTime.Day(dtDateString)
        ' What if the Hourformat is 12? Does the date string vary by the hour format? No

        strTmpTime = CStr(TimeValue(CStr(dtDateString)))

        CreateDateString = "((year(" & strTableFieldDate & ") = " & iTmpYear & " AND "
        CreateDateString = CreateDateString & "month(" & strTableFieldDate & ") = " & iTmpMonth & ") AND "
        CreateDateString = CreateDateString & "day(" & strTableFieldDate & ") =" & iTmpDay
        CreateDateString = CreateDateString & " AND Timevalue(" & strTableFieldDate & ") =#" & VB6.Format(strTmpTime, "hh:mm:ss AM/PM") & "#))"

        Exit Function

Err_CreateDateString:
        Err.Raise(Err.Number, "CreateDateString", Err.Description)
    End Function

    Public Function GeneralExecuteQry(ByVal sql As String) As Integer
        'This function is intended for use with SQL statements that retrieve
        'no information but perform a task like deleting records, etc.
        On Error GoTo err_GeneralExecuteQry
        Dim iCode As Integer
        Dim ocDB As Connection

        'Initialize return code
        iCode = -10

        'Get Connection
        'Make a Connection with the Database
        ocDB = OpenConnection(gStr_connect_History_write)
        'Open the Database
        If ocDB.State = ADODB.ObjectStateEnum.adStateOpen Then
            'Successful Connection
        Else
            iCode = -9
            GeneralExecuteQry = iCode
            ocDB.Close()
            Err.Raise(823)
        End If

        On Error GoTo err_GeneralExecuteQry
        ocDB.Execute(sql, iCode, CInt(CommandTypeEnum.adCmdText + ExecuteOptionEnum.adExecuteNoRecords)) '129

        GeneralExecuteQry = iCode
        ocDB.Close()
        ocDB = Nothing

        Exit Function

err_GeneralExecuteQry:
        If Not ocDB Is Nothing AndAlso ocDB.State = ObjectStateEnum.adStateOpen Then ocDB.Close()
        Err.Raise(Err.Number, "GeneralExecuteQry_DBHistory", Err.Description)
    End Function

    Private Function GetCurrentSystemFormat() As String

        On Error GoTo GetCurrentSystemFormat_Err
        Dim lResult As Long
        Dim sFormat As String

        sFormat = New String(Chr(0), 256)
        lResult = GetProfileString("Intl", "sShortDate", "", sFormat, 256)
        If lResult > 0 Then sFormat = Left(sFormat, CInt(lResult))

        If lResult <= 0 Then
            sFormat = "mmm/dd/yyyy"
        End If

        GetCurrentSystemFormat = sFormat

        Exit Function

GetCurrentSystemFormat_Err:
        LogTraceInfo(0, "GetCurrentSystemFormat:", Err.Description)

        sFormat = "mmm/dd/yyyy"
        GetCurrentSystemFormat = sFormat
    End Function

End Class
