' Provides station-level data access for a panel database. Properties and functions build a SQL
' string and run it in one of two ways: reads go through a new clsDisconnectedRecordset, and
' writes go through ExecuteSQLQueries. The result comes back as a recordset, DataSet, count or
' status code, and text values pass through DoubleApostrophe before being placed between quotes.
' Subscriber and template searches build a WHERE clause from a sort index, a starting text, a
' receiver group and a list of panel type ids, and page 1024 rows at a time; the paging variants
' hand the same inputs to the proc_Paging_Customers stored procedure and keep its total in
' TotalRowCount. Receiver groups and device/IP rows share one pattern: count the rows a rename
' would move and the rows that would collide, then rename only rows whose key is not already under
' the new name. Write methods report failures through the ValidationError event or by raising
' errors numbered 900 to 910.
Option Strict Off
Option Explicit On

Imports System.Data.OleDb.OleDbDataReader
Imports System.Data.OleDb.OleDbConnection
Imports System.Data.OleDb.OleDbCommand
Imports System.Data.Odbc
Imports System.Data.Odbc.OdbcType
Imports System.Data.Odbc.OdbcParameter
Imports System.Data.Odbc.OdbcConnection
Imports System.Data.Odbc.OdbcDataReader
Imports System.Data
Imports System.Data.SqlClient
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

<System.Runtime.InteropServices.ProgId("DBStation_NET.DBStation")> Public Class DBStation

	''' <summary>
	''' Class-level recordset shared by the subscriber and template paging properties. Because it is
	''' declared WithEvents, the FieldChangeComplete and WillChangeField handlers at the end of the
	''' class are wired to whichever recordset is currently assigned here, and they show a message
	''' box when one of its fields changes.
	''' </summary>
	Private WithEvents rectest As ADODB.Recordset
	''' <summary>
	''' Raised by UpdateDetail, UpdateDetail_Corp, DeleteClass and UpdateClass with a numeric code
	''' and, for a read-only column, that column's name. A listener can report the problem while the
	''' call itself returns a result code instead of failing.
	''' </summary>
	Public Event ValidationError(ByRef ErrorCode As Short, ByRef msg As String)
	''' <summary>
	''' When set to False, AllSubscribers_Pri still runs its query and fills its DataSet, but then
	''' drops the shared recordset and returns Nothing. The default True lets it return the filled
	''' DataSet.
	''' </summary>
	Public blnPriroza As Boolean = True
	''' <summary>
	''' Total number of matching rows reported by the paging stored procedure. AllSubscribers_Paging
	''' and TotalRecords overwrite it on each successful call, so read it right after one of them.
	''' </summary>
	Public TotalRowCount As Integer
	Public objRegistry As SystemUtilityDNET.CRegistry
	Private regKey As Microsoft.Win32.RegistryKey
	Public Const REGKEY_INSTALLATION As String = "HKEY_LOCAL_MACHINE\SOFTWARE\Honeywell\Installation_Compass"
	Public Const REGKEY_FEATURE As String = "Feature"
	Public Const PIRANHA_FEATURE As Integer = 1001

	''' <summary>
	''' Returns every import source definition, ordered by Description, with its file and receiver
	''' group settings. Any failure is re-raised with its original number, source and description,
	''' so the caller sees the database error itself.
	''' </summary>
	Public ReadOnly Property AllImportSourceDefinitions() As ADODB.Recordset
		Get
			On Error GoTo errors
			Dim rec As ADODB.Recordset
			Dim dbr As New clsDisconnectedRecordset
			Dim Select_stmt As String = "SELECT Import_Source_ID, Description, Default_file_extension, File_type, Delimiters"
			Select_stmt = Select_stmt & ", CR_between_records, Default_receiver_group, Allow_Override_receiver_group"
			Select_stmt = Select_stmt & " FROM Import_sources ORDER BY Description"

			rec = dbr.Execute(Select_stmt)
ExitHere:
			dbr = Nothing
			Return rec
errors:
			Select Case Err.Number
				Case Else
					Err.Raise(Err.Number, Err.Source, Err.Description)
					Resume ExitHere
					Resume
			End Select
		End Get
	End Property

	''' <summary>
	''' Counts subscriber rows with the given status, using 1 when the argument is omitted. A
	''' Nothing result gives 0, and any error is re-raised unchanged.
	''' </summary>
	Public ReadOnly Property CountSubscribers(Optional ByVal SubscriberStatus As Short = 1) As Integer
		Get
			On Error GoTo errors
			Dim rec As ADODB.Recordset
			Dim dbr As clsDisconnectedRecordset
			Dim totcount As Integer = 0
			dbr = New clsDisconnectedRecordset
			Dim Select_stmt As String = "SELECT count(*) FROM subscriber WHERE subscriber_status = " & SubscriberStatus
			' The count is aliased subTotal so it can be read by name below. COUNT(*) yields one
			' row even when nothing matches, which then reads as 0.
			Select_stmt = "SELECT count(*) as subTotal FROM subscriber WHERE subscriber_status = " & SubscriberStatus
			rec = dbr.Execute(Select_stmt)
			If Not rec Is Nothing Then
				If rec.EOF Then
					totcount = 0
				Else
					totcount = rec.Fields("subTotal").Value
				End If
			End If
ExitHere:
			If Not rec Is Nothing Then
				rec = Nothing
			End If
			dbr = Nothing
			CountSubscribers = totcount
			Exit Property
errors:
			Select Case Err.Number
				Case Else
					Err.Raise(Err.Number, Err.Source, Err.Description)
					Resume ExitHere
					Resume
			End Select
		End Get
	End Property

	''' <summary>
	''' Counts sites with the given Record_Deleted flag (0 when omitted). The two inner joins drop
	''' any site missing from Site_User_Fields or ComPiranha_Site, so only sites present in all
	''' three tables are counted.
	''' </summary>
	Public ReadOnly Property CountSites(Optional ByVal Record_Deleted As Short = 0) As Integer
		Get
			On Error GoTo errors
			Dim rec As ADODB.Recordset
			Dim dbr As clsDisconnectedRecordset
			Dim totcount As Integer = 0
			dbr = New clsDisconnectedRecordset
			Dim Select_stmt As String = "SELECT count(*) as subTotal FROM Site_Details"
			Select_stmt = Select_stmt & " INNER JOIN Site_User_Fields ON Site_Details.AM_Site_ID = Site_User_Fields.AM_Site_ID INNER JOIN ComPiranha_Site ON ComPiranha_Site.AM_Site_ID = Site_Details.AM_Site_ID"
			' Under SQL three-valued logic, NOT Is_Rollback = 1 is not true when Is_Rollback is
			' NULL. Rows with a NULL rollback flag are therefore left out as well as rolled-back
			' ones.
			Select_stmt = Select_stmt & " WHERE Record_Deleted = " & Record_Deleted & " And Not Is_Rollback = 1"
			rec = dbr.Execute(Select_stmt)
			If Not rec Is Nothing Then
				If rec.EOF Then
					totcount = 0
				Else
					totcount = rec.Fields("subTotal").Value
				End If
			End If
ExitHere:
			If Not rec Is Nothing Then
				rec = Nothing
			End If
			dbr = Nothing
			CountSites = totcount
			Exit Property
errors:
			Select Case Err.Number
				Case Else
					Err.Raise(Err.Number, Err.Source, Err.Description)
					Resume ExitHere
					Resume
			End Select
		End Get
	End Property

	''' <summary>
	''' Reads User_type_id of the user whose User_ID is 1. It returns 0 when that user is missing,
	''' when the value is NULL or when the query returns Nothing. There is no error handler, so
	''' database errors reach the caller.
	''' </summary>
	Public ReadOnly Property userType() As Integer
		Get
			Dim rec As ADODB.Recordset
			Dim dbr As clsDisconnectedRecordset
			Dim user_type As Integer = 0
			dbr = New clsDisconnectedRecordset
			Dim Select_stmt As String = "SELECT User_type_id FROM users where User_ID=1"
			rec = dbr.Execute(Select_stmt)
			If Not rec Is Nothing Then
				If rec.EOF Then
					user_type = 0
				ElseIf Microsoft.VisualBasic.IsDBNull(rec.Fields("User_type_id").Value) Then
					user_type = 0
				Else
					user_type = rec.Fields("User_type_id").Value
				End If
			End If
			userType = user_type
		End Get
	End Property

	''' <summary>
	''' Counts the rows a rename from old_receiver to new_receiver would move: rows in the old group
	''' whose account number does not already appear in the new group. On the subscriber table this
	''' is the same predicate the UPDATE in GloballyRenameReceiverGroup uses, so the first count
	''' equals the subscriber rows that rename will change.
	''' </summary>
	Public ReadOnly Property CountReceiverGroupNOConflicts(ByVal old_receiver As String, ByVal new_receiver As String) As Integer
		Get
            On Error GoTo errors
            Dim rs_change_conflict_count_int As ADODB.Recordset
            Dim rs_conflict_count As ADODB.Recordset
            Dim rs_change_conflict_count As ADODB.Recordset
            Dim rs_conflict_count_dest As ADODB.Recordset
            Dim pr As FIXEDDBCACHELib.ProductRelease
            Dim bIsIntSetup As Boolean
            Dim bret As Short
            Dim change_count As Integer
            Dim change_count_int As Integer = 0
            Dim conflict_count As Integer = 0
            Dim conflict_count_dest As Integer = 0
            change_count = 0
            ' Both names pass through DoubleApostrophe once here and are then placed between
            ' quotes in up to four statements. They must not be doubled again further down.
            old_receiver = DoubleApostrophe(old_receiver)
            new_receiver = DoubleApostrophe(new_receiver)

            Dim dbr As New clsDisconnectedRecordset
            ' Example: accounts 100 and 200 are in group A and account 200 is also in group B.
            ' Renaming A to B counts 1, because only account 100 has no twin in B.
            Dim Select_stmt As String = "SELECT count(*) as conflict_change FROM subscriber "
            Select_stmt = Select_stmt & " WHERE receiver_group = '" & old_receiver & "'"
            Select_stmt = Select_stmt & " AND NOT EXISTS "
            Select_stmt = Select_stmt & " (SELECT * FROM subscriber s"
            Select_stmt = Select_stmt & " WHERE s.account_number = subscriber.account_number"
            Select_stmt = Select_stmt & " AND s.receiver_group = '" & new_receiver & "'"
            Select_stmt = Select_stmt & ")"
            rs_change_conflict_count = dbr.Execute(Select_stmt)
            If Not rs_change_conflict_count Is Nothing Then
                If rs_change_conflict_count.EOF Then
                    change_count = 0
                Else
                    change_count = rs_change_conflict_count.Fields("conflict_change").Value
                End If
            End If

            ' The extra Site_Details counts run only when ProductRelease sets bret to 1 for the
            ' International release. In every other case, including bret left at 0, the result is
            ' the subscriber count alone.
            pr = New FIXEDDBCACHELib.ProductRelease
            bIsIntSetup = False
            If Not pr Is Nothing Then
                bret = 0
                pr.IsCurrentRelease("International", bret)
                If bret = 1 Then
                    bIsIntSetup = True
                End If
                pr = Nothing
            End If

            If bIsIntSetup = True Then
                dbr = New clsDisconnectedRecordset
                Select_stmt = ""
                ' Site rows use Site_Name as their group, and only rows with Is_Rollback = 0 take
                ' part on either side of the comparison. Each query gets a fresh
                ' clsDisconnectedRecordset.
                Select_stmt = "SELECT count(*) as conflict_change FROM Site_Details "
                Select_stmt = Select_stmt & " WHERE Site_Name = '" & old_receiver & "' AND Is_Rollback = 0"
                Select_stmt = Select_stmt & " AND NOT EXISTS "
                Select_stmt = Select_stmt & " (SELECT * FROM Site_Details s"
                Select_stmt = Select_stmt & " WHERE s.account_number = Site_Details.account_number"
                Select_stmt = Select_stmt & " AND s.Site_Name = '" & new_receiver & "'"
                Select_stmt = Select_stmt & " AND s.Is_Rollback = 0"
                Select_stmt = Select_stmt & ")"
                rs_change_conflict_count_int = dbr.Execute(Select_stmt)
                If Not rs_change_conflict_count_int Is Nothing Then
                    If rs_change_conflict_count_int.EOF Then
                        change_count_int = 0
                    Else
                        change_count_int = rs_change_conflict_count_int.Fields("conflict_change").Value
                    End If
                End If

                dbr = New clsDisconnectedRecordset
                Select_stmt = ""
                ' Counts live sites in the new group whose account number has no subscriber in the
                ' old group.
                Select_stmt = "SELECT count(*) as conflict_count FROM Site_Details "
                Select_stmt = Select_stmt & " WHERE Site_Name = '" & new_receiver & "' AND Is_Rollback = 0"
                Select_stmt = Select_stmt & " AND NOT EXISTS "
                Select_stmt = Select_stmt & " (SELECT * FROM subscriber s"
                Select_stmt = Select_stmt & " WHERE s.account_number = Site_Details.account_number"
                Select_stmt = Select_stmt & " AND s.receiver_group = '" & old_receiver & "'"
                Select_stmt = Select_stmt & ")"
                rs_conflict_count = dbr.Execute(Select_stmt)
                If Not rs_conflict_count Is Nothing Then
                    If rs_conflict_count.EOF Then
                        conflict_count = 0
                    Else
                        conflict_count = rs_conflict_count.Fields("conflict_count").Value
                    End If
                End If

                dbr = New clsDisconnectedRecordset
                Select_stmt = ""
                ' Counts subscribers in the new group whose account number has no live site in the
                ' old group.
                Select_stmt = "SELECT count(*) as conflict_count FROM subscriber "
                Select_stmt = Select_stmt & " WHERE receiver_group = '" & new_receiver & "'"
                Select_stmt = Select_stmt & " AND NOT EXISTS "
                Select_stmt = Select_stmt & " (SELECT * FROM Site_Details s"
                Select_stmt = Select_stmt & " WHERE s.account_number = subscriber.account_number"
                Select_stmt = Select_stmt & " AND s.Site_Name = '" & old_receiver & "'"
                Select_stmt = Select_stmt & " AND s.Is_Rollback = 0"
                Select_stmt = Select_stmt & ")"
                rs_conflict_count_dest = dbr.Execute(Select_stmt)
                If Not rs_conflict_count_dest Is Nothing Then
                    If rs_conflict_count_dest.EOF Then
                        conflict_count_dest = 0
                    Else
                        conflict_count_dest = rs_conflict_count_dest.Fields("conflict_count").Value
                    End If
                End If
            End If
            ' The result is the plain sum of the four counts; outside the International release
            ' the last three stay at their initial 0.
            change_count = change_count + change_count_int + conflict_count + conflict_count_dest
ExitHere:
            If Not rs_change_conflict_count Is Nothing Then
                rs_change_conflict_count = Nothing
            End If
            If Not rs_change_conflict_count_int Is Nothing Then
                rs_change_conflict_count_int = Nothing
            End If
            If Not dbr Is Nothing Then
                dbr = Nothing
            End If
            CountReceiverGroupNOConflicts = change_count
            Exit Property
errors:
            Select Case Err.Number
                Case Else
                    Err.Raise(Err.Number, Err.Source, Err.Description)
                    Resume ExitHere
                    Resume
            End Select
        End Get
	End Property
	''' <summary>
	''' Counts the collisions a rename would leave behind: rows in new_receiver whose account number
	''' also exists in old_receiver. The check runs subscriber to subscriber, site to site, and
	''' across the two tables in both directions, and returns the sum of the four counts. Unlike
	''' CountReceiverGroupNOConflicts, it runs the site queries on every release.
	''' </summary>
	Public ReadOnly Property CountReceiverGroupConflicts(ByVal old_receiver As String, ByVal new_receiver As String) As Integer
		Get
            Dim conf_cnt_int As Integer
            Dim conf_cnt_cmp As Integer
            Dim conf_cnt_dest As Integer
            On Error GoTo errors
            Dim rs_conf_cnt As ADODB.Recordset
            Dim rs_conf_cnt_int As ADODB.Recordset
            Dim rs_conf_cnt_cmp As ADODB.Recordset
            Dim rs_conf_cnt_dest As ADODB.Recordset
            Dim conflict_count As Integer = 0
            old_receiver = DoubleApostrophe(old_receiver)
            new_receiver = DoubleApostrophe(new_receiver)

            Dim dbr As New clsDisconnectedRecordset
            Dim Select_stmt As String = "SELECT count(*) as conflict_count FROM subscriber "
            Select_stmt = Select_stmt & " WHERE receiver_group = '" & new_receiver & "'"
            Select_stmt = Select_stmt & " AND EXISTS "
            Select_stmt = Select_stmt & " (SELECT * FROM subscriber s"
            ' Only this first comparison strips leading spaces with Ltrim, so ' 100' and '100'
            ' collide here. The three site-based queries compare account numbers exactly.
            Select_stmt = Select_stmt & " WHERE Ltrim(s.account_number) = Ltrim(subscriber.account_number)"
            Select_stmt = Select_stmt & " AND s.receiver_group = '" & old_receiver & "'"
            Select_stmt = Select_stmt & ")"
            rs_conf_cnt = dbr.Execute(Select_stmt)
            If Not rs_conf_cnt Is Nothing Then
                If rs_conf_cnt.EOF Then
                    conflict_count = 0
                Else
                    conflict_count = rs_conf_cnt.Fields("conflict_count").Value
                End If
            End If
            '\Compiranha
            dbr = New clsDisconnectedRecordset
            Select_stmt = ""
            Select_stmt = "SELECT count(*) as conflict_count FROM Site_Details "
            Select_stmt = Select_stmt & " WHERE Site_Name = '" & new_receiver & "' AND Is_Rollback = 0"
            Select_stmt = Select_stmt & " AND EXISTS "
            Select_stmt = Select_stmt & " (SELECT * FROM Site_Details s"
            Select_stmt = Select_stmt & " WHERE s.account_number = Site_Details.account_number"
            Select_stmt = Select_stmt & " AND s.Site_Name = '" & old_receiver & "'"
            Select_stmt = Select_stmt & " AND s.Is_Rollback = 0"
            Select_stmt = Select_stmt & ")"
            rs_conf_cnt_int = dbr.Execute(Select_stmt)
            If Not rs_conf_cnt_int Is Nothing Then
                If rs_conf_cnt_int.EOF Then
                    conf_cnt_int = 0
                Else
                    conf_cnt_int = rs_conf_cnt_int.Fields("conflict_count").Value
                End If
            End If

            dbr = New clsDisconnectedRecordset
            Select_stmt = ""
            Select_stmt = "SELECT count(*) as conflict_count FROM Site_Details "
            Select_stmt = Select_stmt & " WHERE Site_Name = '" & new_receiver & "' AND Is_Rollback = 0"
            Select_stmt = Select_stmt & " AND EXISTS "
            Select_stmt = Select_stmt & " (SELECT * FROM subscriber s"
            Select_stmt = Select_stmt & " WHERE s.account_number = Site_Details.account_number"
            Select_stmt = Select_stmt & " AND s.receiver_group = '" & old_receiver & "'"
            Select_stmt = Select_stmt & ")"
            rs_conf_cnt_cmp = dbr.Execute(Select_stmt)
            If Not rs_conf_cnt_cmp Is Nothing Then
                If rs_conf_cnt_cmp.EOF Then
                    conf_cnt_cmp = 0
                Else
                    conf_cnt_cmp = rs_conf_cnt_cmp.Fields("conflict_count").Value
                End If
            End If

            dbr = New clsDisconnectedRecordset
            Select_stmt = ""
            Select_stmt = "SELECT count(*) as conflict_count FROM subscriber "
            Select_stmt = Select_stmt & " WHERE receiver_group = '" & new_receiver & "'"
            Select_stmt = Select_stmt & " AND EXISTS "
            Select_stmt = Select_stmt & " (SELECT * FROM Site_Details s"
            Select_stmt = Select_stmt & " WHERE s.account_number = subscriber.account_number"
            Select_stmt = Select_stmt & " AND s.Site_Name = '" & old_receiver & "'"
            Select_stmt = Select_stmt & " AND s.Is_Rollback = 0"
            Select_stmt = Select_stmt & ")"
            rs_conf_cnt_dest = dbr.Execute(Select_stmt)
            If Not rs_conf_cnt_dest Is Nothing Then
                If rs_conf_cnt_dest.EOF Then
                    conf_cnt_dest = 0
                Else
                    conf_cnt_dest = rs_conf_cnt_dest.Fields("conflict_count").Value
                End If
            End If

            conflict_count = conflict_count + conf_cnt_int + conf_cnt_cmp + conf_cnt_dest
ExitHere:
            If Not rs_conf_cnt Is Nothing Then
                rs_conf_cnt = Nothing
            End If
            If Not rs_conf_cnt_int Is Nothing Then
                rs_conf_cnt_int = Nothing
            End If
            If Not rs_conf_cnt_cmp Is Nothing Then
                rs_conf_cnt_cmp = Nothing
            End If
            If Not rs_conf_cnt_dest Is Nothing Then
                rs_conf_cnt_dest = Nothing
            End If
            If Not dbr Is Nothing Then
                dbr = Nothing
            End If
            CountReceiverGroupConflicts = conflict_count
            Exit Property
errors:
			Select Case Err.Number
				Case Else
                    conflict_count = 0
                    Err.Number = conflict_count
					Err.Raise(Err.Number, Err.Source, Err.Description)
					Resume ExitHere
					Resume
			End Select
		End Get
	End Property

	''' <summary>
	''' Returns 0 when no receiver group row other than the given Receiver_CS_Phone_Id has the
	''' trimmed name, and -1 when one does. The caller also gets -1 when the query returns Nothing
	''' or fails, because the error handler only cleans up.
	''' </summary>
	Public ReadOnly Property ReceiverGroupInUse(ByVal Receiver_CS_Phone_ID As Integer, ByVal RecvGrp As String) As Integer
		Get
			On Error GoTo errors
			Dim dbr As New clsDisconnectedRecordset
			Dim rec As ADODB.Recordset
			ReceiverGroupInUse = -1
			Dim Select_stmt As String = "SELECT Receiver_Group from Receiver_CS_Phones"
			' Only the name is trimmed before comparison. Passing the id of the row being edited
			' keeps that row from matching itself, and an id that exists nowhere checks the whole
			' table.
			Select_stmt = Select_stmt & " WHERE Receiver_Group = '" & DoubleApostrophe(Trim(RecvGrp)) & "'"
			Select_stmt = Select_stmt & " and Receiver_CS_Phone_Id <> " & Receiver_CS_Phone_ID
			rec = dbr.Execute(Select_stmt)
			If Not rec Is Nothing Then
				' Only an empty result sets 0; a non-empty one keeps the -1 assigned at the top.
				If rec.EOF Then
					ReceiverGroupInUse = 0
				End If
			End If

ExitHere:
			If Not rec Is Nothing Then
				rec = Nothing
			End If
			If Not dbr Is Nothing Then
				dbr = Nothing
			End If
			Exit Property
errors:
			GoTo ExitHere
		End Get
	End Property

	''' <summary>
	''' Same check as ReceiverGroupInUse, but on CS_Phone: 0 means the trimmed number is free for
	''' this row, and -1 means another row has it or the lookup failed.
	''' </summary>
	Public ReadOnly Property ReceiverGroupPhoneNumberInUse(ByVal Receiver_CS_Phone_ID As Integer, ByVal CS_Phone As String) As Integer
		Get
			On Error GoTo errors
			Dim dbr As New clsDisconnectedRecordset
			Dim rec As ADODB.Recordset
			ReceiverGroupPhoneNumberInUse = -1
			Dim Select_stmt As String = "SELECT CS_Phone from Receiver_CS_Phones"
			Select_stmt = Select_stmt & " WHERE CS_Phone = '" & DoubleApostrophe(Trim(CS_Phone)) & "'"
			Select_stmt = Select_stmt & " and Receiver_CS_Phone_Id <> " & Receiver_CS_Phone_ID
			rec = dbr.Execute(Select_stmt)
			If Not rec Is Nothing Then
				If rec.EOF Then
					ReceiverGroupPhoneNumberInUse = 0
				End If
			End If
ExitHere:
			If Not rec Is Nothing Then
				rec = Nothing
			End If
			If Not dbr Is Nothing Then
				dbr = Nothing
			End If
			Exit Property
errors:
			GoTo ExitHere
		End Get
	End Property

	''' <summary>
	''' Returns the receiver groups with display column aliases only when at least one row exists.
	''' An empty table or a Nothing result leaves the property at Nothing, so callers need a Nothing
	''' check rather than an EOF check.
	''' </summary>
	Public ReadOnly Property ReceiverGroups() As ADODB.Recordset
		Get
			Dim dbr As clsDisconnectedRecordset
			Dim rec As ADODB.Recordset
			Dim Select_stmt As String = "SELECT receiver_CS_Phone_ID, Receiver_Group as [Receiver Group], CS_Phone as [Primary Phone Number] FROM Receiver_CS_Phones"

			dbr = New clsDisconnectedRecordset
			rec = dbr.Execute(Select_stmt)
            If Not rec Is Nothing Then
                If Not rec.EOF Then
                    ReceiverGroups = rec
                End If
                ' Clearing the local references does not affect the recordset already assigned to
                ' the property value.
                rec = Nothing
                dbr = Nothing
            End If
		End Get
	End Property
	''' <summary>
	''' Returns the e2 database file name. With gODBC set it is always e20001.mdb and no query runs.
	''' Otherwise it is the e2_file column of the first station row returned.
	''' </summary>
	Public Property E2FileName() As String
		Get
			On Error GoTo errors
			Dim dbr As New clsDisconnectedRecordset
			Dim sql As String
			Dim rec As ADODB.Recordset
			Dim strE2File As String

			If gODBC Then
				strE2File = "e20001.mdb"
			Else
				sql = "SELECT e2_file FROM station"
				rec = dbr.Execute(sql)
				If Not rec Is Nothing Then
					If Not rec.EOF Then
						' Appending "" turns a NULL e2_file into an empty string, which then skips
						' the size check below and is returned as is.
						strE2File = rec.Fields("e2_file").Value & ""
					End If
					rec.Close()
					rec = Nothing
					dbr = Nothing
				End If
				If strE2File <> "" Then
					' dont let the e2 file exceed max mem for complib
					If (e2FileLen(strE2File) > 104857600) Then
						strE2File = create_new_e2_db(strE2File)
						If strE2File <> "" Then
							'  nop to shorten lines
						End If
					End If
				End If
			End If
			E2FileName = strE2File
ExitHere:
			If Not rec Is Nothing Then
				rec = Nothing
			End If
			If Not dbr Is Nothing Then
				dbr = Nothing
			End If
			Exit Property
errors:
			' Error numbers 512 to 599 are re-raised offset by vbObjectError, placing them in the
			' object-defined range. All other errors are re-raised with their original number
			' after the result is cleared.
			Select Case Err.Number
				Case 512 To 599
					Err.Raise(vbObjectError + Err.Number)
				Case Else
					E2FileName = ""
					Err.Raise(Err.Number, Err.Source, Err.Description)
			End Select
			Resume ExitHere
			Resume
		End Get
		Set(ByVal Value As String)
			Dim sql As String
			' The UPDATE has no WHERE clause, so the same file name is written into every Station
			' row, including station 2, which UpdateDetail_Corp maintains.
			sql = "UPDATE Station SET e2_file = '" & DoubleApostrophe(Value) & "'"
			ExecuteSQLQueries(sql)
		End Set
	End Property


	''' <summary>
	''' Returns 0 when no other panel uses this panel_phone, and -1 when one does or the lookup
	''' fails. Unlike the receiver group checks, the number is not trimmed, so a trailing space
	''' makes it a different number.
	''' </summary>
	Public ReadOnly Property PhoneNumberInUse(ByVal panel_id As Integer, ByVal phone_number As String) As Short
		Get
			On Error GoTo errors
			Dim dbr As New clsDisconnectedRecordset
			Dim rec As ADODB.Recordset
			PhoneNumberInUse = -1
			Dim Select_stmt As String = "SELECT * FROM panel"
			Select_stmt = Select_stmt & " WHERE panel_phone = '" & DoubleApostrophe(phone_number) & "'"
			Select_stmt = Select_stmt & " AND panel_id <> " & panel_id
			rec = dbr.Execute(Select_stmt)
			If Not rec Is Nothing Then
				If rec.EOF Then
					PhoneNumberInUse = 0
				End If
			End If
ExitHere:
			If Not rec Is Nothing Then
				rec = Nothing
			End If
			If Not dbr Is Nothing Then
				dbr = Nothing
			End If
			Exit Property
errors:
			GoTo ExitHere
		End Get
	End Property
	''' <summary>
	''' Checks Subscriber.user_Field2 for the value on any subscriber of another panel. It returns 0
	''' when the value is free, and -1 when it is taken or the lookup fails.
	''' </summary>
	Public ReadOnly Property SIMICCID_InUse(ByVal panel_id As Integer, ByVal SIMICCID As String) As Short
		Get
			On Error GoTo errors
			Dim dbr As New clsDisconnectedRecordset
			Dim rec As ADODB.Recordset
			SIMICCID_InUse = -1
			Dim Select_stmt As String = "SELECT * FROM Subscriber"
			Select_stmt = Select_stmt & " WHERE user_Field2 = '" & DoubleApostrophe(SIMICCID) & "'"
			Select_stmt = Select_stmt & " AND panel_id <> " & panel_id
			rec = dbr.Execute(Select_stmt)
			If Not rec Is Nothing Then
				If rec.EOF Then
					SIMICCID_InUse = 0
				End If
			End If
ExitHere:
			If Not rec Is Nothing Then
				rec = Nothing
			End If
			If Not dbr Is Nothing Then
				dbr = Nothing
			End If
			Exit Property
errors:
			GoTo ExitHere
		End Get
	End Property
	''' <summary>
	''' Same pattern as SIMICCID_InUse, checked against Subscriber.user_Field1.
	''' </summary>
	Public ReadOnly Property GSMPhoneNo_InUse(ByVal panel_id As Integer, ByVal phone_number As String) As Short
		Get
			On Error GoTo errors
			Dim dbr As New clsDisconnectedRecordset
			Dim rec As ADODB.Recordset
			GSMPhoneNo_InUse = -1
			Dim Select_stmt As String = "SELECT * FROM Subscriber"
			Select_stmt = Select_stmt & " WHERE user_Field1 = '" & DoubleApostrophe(phone_number) & "'"
			Select_stmt = Select_stmt & " AND panel_id <> " & panel_id
			rec = dbr.Execute(Select_stmt)
			If Not rec Is Nothing Then
				If rec.EOF Then
					GSMPhoneNo_InUse = 0
				End If
			End If
ExitHere:
			If Not rec Is Nothing Then
				rec = Nothing
			End If
			If Not dbr Is Nothing Then
				dbr = Nothing
			End If
			Exit Property
errors:
			GoTo ExitHere
		End Get
	End Property

	''' <summary>
	''' Returns the settings row of station 1: the CSID slots, both user field captions, the dialing
	''' fields and the download options. UpdateDetail writes a recordset of this shape back.
	''' </summary>
	Public ReadOnly Property Detail() As ADODB.Recordset
		Get
			On Error GoTo errors
			Dim dbr As clsDisconnectedRecordset
			Dim rs As ADODB.Recordset
			Dim sql As String

			sql = "SELECT CSID"
			sql = sql & ", User_field1_caption, User_field2_caption"
			sql = sql & ", long_dist_access, long_dist_carrier"
			sql = sql & ", write_csid_on_download"
			sql = sql & ", allow_unattended_modes"
			sql = sql & ", CSID2, CSID3, CSID4, CSID5, CSID6, CSID7"
			sql = sql & " FROM station WHERE Station_ID = 1"

			dbr = New clsDisconnectedRecordset
            ' The new Recordset is immediately replaced by the one Execute returns. Setting rs to
            ' Nothing at ExitHere drops only the local reference, not the object returned through
            ' Detail.
            rs = New ADODB.Recordset
			rs = dbr.Execute(sql)

			Detail = rs

ExitHere:
			rs = Nothing
			dbr = Nothing

			Exit Property
errors:
			Select Case Err.Number
				Case Else
					Err.Raise(Err.Number, Err.Source, Err.Description)
					Resume ExitHere
					Resume
			End Select
		End Get
	End Property

	''' <summary>
	''' Same columns as Detail, but for the row whose Station_ID is 2, which AddNewStation inserts
	''' and UpdateDetail_Corp writes. When that row does not exist, the recordset is empty rather
	''' than Nothing.
	''' </summary>
	Public ReadOnly Property Detail_Corp() As ADODB.Recordset
		Get
			On Error GoTo errors
			Dim dbr As clsDisconnectedRecordset
			Dim rs As ADODB.Recordset
			Dim sql As String

			sql = "SELECT CSID"
			sql = sql & ", User_field1_caption, User_field2_caption"
			sql = sql & ", long_dist_access, long_dist_carrier"
			sql = sql & ", write_csid_on_download"
			sql = sql & ", allow_unattended_modes"
			sql = sql & ", CSID2, CSID3, CSID4, CSID5, CSID6, CSID7"
			sql = sql & " FROM station WHERE Station_ID = 2"

			dbr = New clsDisconnectedRecordset
            rs = New ADODB.Recordset
			rs = dbr.Execute(sql)

			Detail_Corp = rs

ExitHere:
			rs = Nothing
			dbr = Nothing

			Exit Property
errors:
			Select Case Err.Number
				Case Else
					Err.Raise(Err.Number, Err.Source, Err.Description)
					Resume ExitHere
					Resume
			End Select
		End Get
	End Property


	''' <summary>
	''' Returns all Class rows (id and text), for example to fill a list. Errors are re-raised
	''' unchanged.
	''' </summary>
	Public ReadOnly Property Class_Renamed() As ADODB.Recordset
		Get
			On Error GoTo errors
			Dim dbr As clsDisconnectedRecordset
			Dim rec As ADODB.Recordset
			Dim sql As String = "SELECT Class_ID, Class_text FROM Class"

			dbr = New clsDisconnectedRecordset
			rec = dbr.Execute(sql)
			If Not dbr Is Nothing Then
				dbr = Nothing
			End If

ExitHere:

			Class_Renamed = rec

			Exit Property
errors:
			Select Case Err.Number
				Case Else
					Err.Raise(Err.Number, Err.Source, Err.Description)
					Resume ExitHere
					Resume
			End Select
		End Get
	End Property

	''' <summary>
	''' Looks up a class id by exact text and returns 0 when nothing matches. The text is placed
	''' between quotes as given, so callers pass it already through DoubleApostrophe, as
	''' checkForDuplicateClass and AddNewClass do. When several classes share the text, the first
	''' row returned wins.
	''' </summary>
	Public ReadOnly Property Class_ID_By_Text(ByVal class_text As String) As Integer
		Get
			On Error GoTo errors
			Dim rec As ADODB.Recordset
			Dim dbr As clsDisconnectedRecordset
			Dim Select_stmt As String = "SELECT Class_ID FROM Class WHERE Class_text = '" & class_text & "'"
			rec = New ADODB.Recordset
			dbr = New clsDisconnectedRecordset

			rec = dbr.Execute(Select_stmt)

			' Fields(0) is Class_ID, the only column selected.
			If rec.EOF Then Class_ID_By_Text = 0 Else Class_ID_By_Text = rec.Fields(0).Value

ExitHere:
			If Not rec Is Nothing Then
				rec = Nothing
			End If

			Exit Property
errors:
			Select Case Err.Number
				Case Else
					Err.Raise(Err.Number, Err.Source, Err.Description)
					Resume ExitHere
					Resume
			End Select
		End Get
	End Property

	Public ReadOnly Property SecurityLevel() As Short
		Get
			Dim Select_stmt As String = "SELECT security_level FROM station"
		End Get
	End Property

	''' <summary>
	''' Reads the CSID of station 1. Any value that is not exactly 8 characters long, including a
	''' missing row or NULL, is returned as eight F characters: '1234' comes back as 'FFFFFFFF'.
	''' </summary>
	Public Property CSID() As String
		Get
			Dim dbr As New clsDisconnectedRecordset
			Dim Select_stmt As String = "SELECT CSID FROM Station WHERE Station_ID = 1"
			Dim rec As ADODB.Recordset
			Dim tmpCSID As String
			rec = dbr.Execute(Select_stmt)
			If Not rec.EOF Then
				tmpCSID = "" & rec.Fields("CSID").Value
			End If

			If Len(tmpCSID) <> 8 Then
				tmpCSID = New String("F"c, 8)
			End If
			CSID = tmpCSID
			rec = Nothing
			If Not dbr Is Nothing Then
				dbr = Nothing
			End If
		End Get
		Set(ByVal Value As String)
            ' The 8-character fixed-length string pads or cuts the value. Trim('1234') &
            ' 'FFFFFFFF' stores '1234FFFF', an empty value stores 'FFFFFFFF', and '123456789'
            ' keeps only '12345678'.
            Dim tmp As New Microsoft.VisualBasic.Compatibility.VB6.FixedLengthString(8)
			tmp.Value = Trim(Value) & "FFFFFFFF"

			Dim sql As String
			' There is no WHERE clause, so every Station row receives the same CSID, while the
			' getter reads station 1 only.
			sql = "UPDATE Station SET CSID = '" & DoubleApostrophe(tmp.Value) & "'"
			ExecuteSQLQueries(sql)

		End Set
	End Property
	''' <summary>
	''' Returns a three-slot array whose slots 1 and 2 hold the two user field captions from the
	''' first station row returned. Slot 0 is never set, so callers index from 1.
	''' </summary>
	Public ReadOnly Property UserDefinedFieldCaptions() As String()
		Get
			On Error GoTo errors
			Dim dbr As clsDisconnectedRecordset
			Dim Captions(2) As String
			Dim rec As ADODB.Recordset = New ADODB.Recordset

			dbr = New clsDisconnectedRecordset
			Dim sql As String
			sql = "SELECT user_field1_caption, user_field2_caption FROM station"
			rec = dbr.Execute(sql)
			Captions(1) = rec.Fields("user_field1_caption").Value & ""
			Captions(2) = rec.Fields("user_field2_caption").Value & ""

ExitHere:
			UserDefinedFieldCaptions = VB6.CopyArray(Captions)

			If Not rec Is Nothing Then
				rec = Nothing
			End If
			If Not dbr Is Nothing Then
				dbr = Nothing
			End If
			Exit Property
errors:
			' Any failure lands here and falls back to generic captions, including an empty
			' station table, where reading a field at EOF raises an ADO error.
			Captions(1) = "user field 1"
			Captions(2) = "user field 2"
			GoTo ExitHere
		End Get
	End Property

	''' <summary>
	''' Returns every subscriber with status 2, joined to its panel, with Business also exposed as
	''' Panel_Name. AllTemplatesForPaging selects the same status. There is no error handler, so
	''' failures reach the caller.
	''' </summary>
	Public ReadOnly Property AllTemplates() As ADODB.Recordset
		Get
			Dim dbr As clsDisconnectedRecordset = New clsDisconnectedRecordset
			Dim sql As String
			Dim rec As ADODB.Recordset
			sql = "SELECT Subscriber.panel_id, Subscriber.account_id, Panel.panel_type_rev_id, Subscriber.Business, Subscriber.Business as Panel_Name "
			sql = sql & " FROM panel INNER JOIN Subscriber ON panel.Panel_ID = Subscriber.panel_ID"
			sql = sql & " WHERE Subscriber.Subscriber_status = " & 2
			rec = dbr.Execute(sql)
            If Not dbr Is Nothing Then
                dbr = Nothing
            End If
            AllTemplates = rec
        End Get
    End Property

	''' <summary>
	''' Same join as AllTemplates but for subscribers with status 0, and without the Panel_Name
	''' alias.
	''' </summary>
	Public ReadOnly Property AllMarkedDelete() As ADODB.Recordset
		Get
			Dim dbr As clsDisconnectedRecordset = New clsDisconnectedRecordset
			Dim sql As String
			Dim rec As ADODB.Recordset
			sql = "SELECT Subscriber.panel_id, Subscriber.account_id, Panel.panel_type_rev_id, Subscriber.Business"
			sql = sql & " FROM panel INNER JOIN Subscriber ON panel.Panel_ID = Subscriber.panel_ID"
			sql = sql & " WHERE Subscriber.Subscriber_status = " & 0
			rec = dbr.Execute(sql)
			If Not dbr Is Nothing Then
				dbr = Nothing
			End If
			AllMarkedDelete = rec
		End Get
	End Property
	''' <summary>
	''' Builds a subscriber search on CompiranhaView from a sort index nIndex, a starting text, a
	''' receiver group and panel type ids. It runs the search into rectest and copies that recordset
	''' into a DataSet table named ComPiranhaView. Indexes 8, 9 and 10 are date-range searches,
	''' where Begin and rcvr are the two bounds of the range instead of a prefix and a group.
	''' </summary>
	Public ReadOnly Property AllSubscribers_Pri(ByVal nIndex As Short, ByVal rcvr As String, ByVal Begin As String, ByVal PTR_ID() As Integer, ByVal subscriber_status As Short, ByVal nPageNo As Short) As System.Data.DataSet
		Get
			Dim i As Short
			Dim nSize As Short
			Dim szCSIDStr As String
			Dim order_by As String
			Dim whereClause As String
			Dim BeginAccNum As New Microsoft.VisualBasic.Compatibility.VB6.FixedLengthString(1)
			Dim rstCustomers As System.Data.DataSet
			Dim dbr As New clsDisconnectedRecordset
			Dim includeBegin As Short
            Dim cn As ADODB.Connection
            Dim cnGates As System.Data.OleDb.OleDbConnection
            Dim CMDConn As System.Data.OleDb.OleDbCommand
            Dim record_Deleted As Short
            Dim objda As System.Data.OleDb.OleDbDataAdapter
            Dim ADOQuery As String
			On Error GoTo errors

            ' Rows of panel type 905 are matched with a paired status value: status 1 pairs with 0
            ' and 0 with 1, while any other status, for example 2, is used unchanged for both
            ' kinds of row.
            If subscriber_status = 1 Then
                record_Deleted = 0
            ElseIf subscriber_status = 0 Then
                record_Deleted = 1
            Else
                record_Deleted = subscriber_status
            End If

            Begin = Trim(Begin)
            rcvr = Trim(rcvr)
            ' Date bounds go in as command parameters, so only text that ends up between quotes in
            ' the SQL passes through DoubleApostrophe.
            If Not (nIndex = 8 Or nIndex = 9 Or nIndex = 10) Then
                Begin = DoubleApostrophe(Begin)
                rcvr = DoubleApostrophe(rcvr)
            End If

300:
            ' An uninitialized PTR_ID makes UBound raise error 9 at label 300. The handler sets
            ' nSize to 0 and resumes at the next line, so the search runs with no panel type
            ' filter.
            nSize = UBound(PTR_ID) + 1

400:
            If nSize > 0 Then
                ' Zero entries are skipped and the trailing comma removed. For example, PTR_ID =
                ' {0, 12, 15} gives '12,15', and an array of zeros gives an empty string.
                For i = 0 To nSize - 1
                    If PTR_ID(i) <> 0 Then
                        szCSIDStr = szCSIDStr & CStr(PTR_ID(i)) & ","
                    End If
                Next
                If Right(szCSIDStr, 1) = "," Then szCSIDStr = Left(szCSIDStr, Len(szCSIDStr) - 1)
            End If
            ' The prefix wildcard depends on the connection: '%' under gODBC and '*' otherwise. It
            ' is appended after Begin, so 'SMI' becomes LIKE 'SMI%' or LIKE 'SMI*'.
            If gODBC Then
                BeginAccNum.Value = "%"
            Else
                BeginAccNum.Value = "*"
            End If

            ' With subscriber_status 1 the clause reads ((status = 1 AND NOT type = 905) OR
            ' (status = 0 AND type = 905)), so type 905 rows are picked with the paired value
            ' computed above.
            whereClause = "((CompiranhaView.subscriber_status = " & subscriber_status & " AND NOT CompiranhaView.panel_type_rev_id = 905)"
            whereClause = whereClause & " OR (CompiranhaView.subscriber_status = " & record_Deleted & " AND CompiranhaView.panel_type_rev_id = 905))"
            ' The date searches add no receiver group filter, because rcvr holds the end of the
            ' date range.
            If nIndex = 8 Or nIndex = 9 Or nIndex = 10 Then
            ElseIf Len(rcvr) > 0 Then
                whereClause = whereClause & " AND (CompiranhaView.receiver_group = '" & rcvr & "') "
            End If

            ' When every id was zero, szCSIDStr is empty and the filter is skipped. A single id
            ' uses =, and several use IN.
            If nSize > 0 And szCSIDStr <> vbNullString Then
                If InStr(szCSIDStr, ",") Then
                    whereClause = whereClause & " AND (panel_type_rev_id IN (" & szCSIDStr & "))"
                Else
                    whereClause = whereClause & " AND (panel_type_rev_id = " & szCSIDStr & ")"
                End If
            End If

            ' includeBegin is a Short, so True is stored as -1. The later 'includeBegin And (...)'
            ' is a bitwise And of -1 with -1 or 0, which is nonzero only when both parts hold.
            If Len(Begin) > 0 Then includeBegin = True

            ' Each index adds a LIKE prefix filter on its own column only when Begin is not empty,
            ' and always sets the ORDER BY. An index that is not listed adds no filter and leaves
            ' order_by empty, which concatenates as nothing, so the rows come back unordered.
            Select Case nIndex
                Case 0
                    If includeBegin Then
                        whereClause = whereClause & " AND (CompiranhaView.account_number LIKE '" & Begin & BeginAccNum.Value & "')"
                    End If
                    order_by = " ORDER BY CompiranhaView.Receiver_Group, (LTRIM(CompiranhaView.account_number))"

                Case 1
                    If includeBegin Then
                        whereClause = whereClause & " AND (CompiranhaView.last_name LIKE '" & Begin & BeginAccNum.Value & "')"
                    End If
                    order_by = " ORDER BY CompiranhaView.last_name"

                Case 2
                    If includeBegin Then
                        whereClause = whereClause & " AND (CompiranhaView.first_name LIKE '" & Begin & BeginAccNum.Value & "')"
                    End If
                    order_by = " ORDER BY CompiranhaView.first_name"
                Case 3
                    If includeBegin Then
                        whereClause = whereClause & " AND (CompiranhaView.zip LIKE '" & Begin & BeginAccNum.Value & "')"
                    End If
                    order_by = " ORDER BY CompiranhaView.zip"
                Case 4
                    If includeBegin Then
                        whereClause = whereClause & " AND (CompiranhaView.Business LIKE '" & Begin & BeginAccNum.Value & "')"
                    End If
                    order_by = " ORDER BY CompiranhaView.Business"

                Case 5
                    If includeBegin Then
                        whereClause = whereClause & " AND (CompiranhaView.panel_phone LIKE '" & Begin & BeginAccNum.Value & "')"
                    End If
                    order_by = " ORDER BY CompiranhaView.panel_phone"

                Case 6
                    If includeBegin Then
                        whereClause = whereClause & " AND (CompiranhaView.User_Field1 LIKE '" & Begin & BeginAccNum.Value & "')"
                    End If
                    order_by = " ORDER BY CompiranhaView.user_field1"

                Case 7
                    If includeBegin Then
                        whereClause = whereClause & " AND (CompiranhaView.User_Field2 LIKE '" & Begin & BeginAccNum.Value & "')"
                    End If
                    order_by = " ORDER BY CompiranhaView.user_field2"
                Case 8
                    If includeBegin Then
                        ' The two ? markers are bound in order by ExecuteDateRange to Begin and
                        ' rcvr. With an empty Begin the date filter is dropped entirely, and the
                        ' query runs through clsDisconnectedRecordset with no parameters.
                        whereClause = whereClause & " AND (CompiranhaView.create_date Between ? AND ?)"
                    End If
                    order_by = " ORDER BY CompiranhaView.date_entered"
                Case 9
                    If includeBegin Then
                        whereClause = whereClause & " AND (CompiranhaView.date_modify Between ? AND ?)"
                    End If
                    order_by = " ORDER BY CompiranhaView.date_modify"
                Case 11
                    If includeBegin Then
                        whereClause = whereClause & " AND (CompiranhaView.GroupName LIKE '" & Begin & BeginAccNum.Value & "')"
                    End If
                    order_by = " ORDER BY CompiranhaView.GroupName"
                Case 12
                    If includeBegin Then
                        whereClause = whereClause & " AND (CompiranhaView.NetworkDeviceMACAddr LIKE '" & Begin & BeginAccNum.Value & "')"
                    End If
                    order_by = " ORDER BY CompiranhaView.NetworkDeviceMACAddr"
                Case 10
                    If includeBegin Then
                        whereClause = whereClause & " AND (CompiranhaView.Date_Order Between ? AND ?)"
                    End If
                    order_by = " ORDER BY CompiranhaView.Date_Order"
            End Select

            rstCustomers = New System.Data.DataSet
            rectest = New ADODB.Recordset

            ' this command use default ado
            cn = New ADODB.Connection
            cnGates = New System.Data.OleDb.OleDbConnection
            ' cn is needed only for the parameterized date search; the other path runs through
            ' dbr. ExitHere closes cn when its State is 1, meaning open.
            If cn Is Nothing Then Exit Property
            cn.ConnectionString = gStr_connect
            cnGates.ConnectionString = gStr_connect
            CMDConn = New System.Data.OleDb.OleDbCommand
            cn.CommandTimeout = 1000
            cn.Open(gStr_connect)


            ADOQuery = " SELECT "
            ADOQuery = ADOQuery & " CompiranhaView.Account_Id ,CompiranhaView.account_number, CompiranhaView.Receiver_Group, CompiranhaView.first_name"
            ADOQuery = ADOQuery & ", CompiranhaView.zip, CompiranhaView.panel_type_rev_id, CompiranhaView.panel_phone"
            ADOQuery = ADOQuery & ", CompiranhaView.User_Field1, CompiranhaView.User_Field2"
            ADOQuery = ADOQuery & ", CompiranhaView.last_name, CompiranhaView.Business"
            ADOQuery = ADOQuery & ", CompiranhaView.create_date, CompiranhaView.date_modify, CompiranhaView.Groupname, CompiranhaView.NetworkDeviceMACAddr, CompiranhaView.Date_Order"

            If gODBC Then
            End If

            If gODBC = False Then
            End If


            ADOQuery = ADOQuery & " FROM "

            If gODBC Then
                ADOQuery = ADOQuery & "CompiranhaView"
            Else
                ADOQuery = ADOQuery & "CompiranhaView"
            End If

            If gODBC Then
            End If


            ' whereClause always holds at least the status condition at this point, so the WHERE
            ' branch is the one taken.
            If whereClause = "" Then
                ADOQuery = ADOQuery & order_by
            Else
                ADOQuery = ADOQuery & " WHERE " & whereClause & order_by
            End If

            ' Only the date indexes with a non-empty Begin use the parameterized path. Everything
            ' else, including a date index without a start value, goes through dbr.Execute.
            If includeBegin And (nIndex = 8 Or nIndex = 9 Or nIndex = 10) Then
                rectest = ExecuteDateRange(cn, ADOQuery, Begin, rcvr)
            Else
                rectest = dbr.Execute(ADOQuery)
            End If
            If Not rectest Is Nothing Then
                ' Pages hold 1024 rows, so 2500 rows give PageCount 3; an empty result counts as
                ' one page.
                If rectest.RecordCount > 0 Then
                    rectest.PageSize = 1024
                    nPageNo = rectest.PageCount
                Else
                    rectest.PageSize = 1024
                    nPageNo = 1
                End If
            End If

            CMDConn.CommandText = ADOQuery
            CMDConn.Connection = cnGates

            objda = New System.Data.OleDb.OleDbDataAdapter(CMDConn)
            ' This Fill overload copies the rows of the ADO recordset rectest instead of running
            ' CMDConn. The DataSet therefore holds exactly what the query above returned, in a
            ' table named ComPiranhaView.
            objda.Fill(rstCustomers, rectest, "ComPiranhaView")
            ' get the paging object
            AllSubscribers_Pri = rstCustomers

            If blnPriroza = False Then
                rectest = Nothing
            End If
            If blnPriroza = False Then
                AllSubscribers_Pri = Nothing
            End If

ExitHere:
            If Not cn Is Nothing AndAlso cn.State = 1 Then cn.Close()
            Exit Property
errors:
			Select Case Err.Number
				' Error 9 raised after label 300 is the empty PTR_ID case. Any other error is
				' shown in a message box instead of being raised, and the caller gets whatever
				' value was assigned so far, normally Nothing.
				Case 9
					If Erl() = 300 Then
						nSize = 0
						Resume Next
					End If
				Case Else
                    MsgBox(ErrorToString(), MsgBoxStyle.Critical, "All Subscribers")
			End Select
			Resume ExitHere
			Resume
		End Get
	End Property

    ''' <summary>
    ''' Runs a subscriber search whose date range is two ? marks, with the two dates as its parameters, in order.
    ''' </summary>
    Private Function ExecuteDateRange(ByVal cn As ADODB.Connection, ByVal ADOQuery As String, ByVal Begin As String, ByVal rcvr As String) As ADODB.Recordset
        ' Parameters bind by position: Begin fills the first ? and rcvr the second. Each is sized
        ' to its string length, so both date texts are passed whole.
        Dim cmd As New ADODB.Command
        cmd.ActiveConnection = cn
        cmd.CommandText = ADOQuery
        cmd.Parameters.Append(cmd.CreateParameter("Begin", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, Len(Begin), Begin))
        cmd.Parameters.Append(cmd.CreateParameter("rcvr", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, Len(rcvr), rcvr))
        Return cmd.Execute
    End Function

	''' <summary>
	''' Same search as AllSubscribers_Pri, but it returns the ADO recordset itself and pairs the
	''' status for panel types 905 and 768 rather than 905 alone. It also reads PTR_ID differently:
	''' entries 1 to UBound are used, and entry 0 is ignored.
	''' </summary>
	Public ReadOnly Property AllSubscribers(ByVal nIndex As Short, ByVal rcvr As String, ByVal Begin As String, ByVal PTR_ID() As Integer, ByVal subscriber_status As Short, ByVal nPageNo As Short) As ADODB.Recordset
		Get
			Dim i As Short
			Dim nSize As Short
			Dim szCSIDStr As String
			Dim order_by As String
			Dim whereClause As String
			Dim BeginAccNum As New Microsoft.VisualBasic.Compatibility.VB6.FixedLengthString(1)
			Dim dbr As New clsDisconnectedRecordset
			Dim includeBegin As Short
			Dim cn As ADODB.Connection
            Dim record_Deleted As Short
            Dim ADOQuery As String
			On Error GoTo errors

            If subscriber_status = 1 Then
                record_Deleted = 0
            ElseIf subscriber_status = 0 Then
                record_Deleted = 1
            Else
                record_Deleted = subscriber_status
            End If


            Begin = Trim(Begin)
            rcvr = Trim(rcvr)
            If Not (nIndex = 8 Or nIndex = 9 Or nIndex = 10) Then
                Begin = DoubleApostrophe(Begin)
                rcvr = DoubleApostrophe(rcvr)
            End If

300:
            ' nSize is the upper bound, not a count. PTR_ID = {0, 12, 15} gives nSize 2 and the
            ' list '12,15', while a one-element array gives 0 and no filter. Zero entries past
            ' index 0 are kept in the list.
            nSize = UBound(PTR_ID)

400:    If nSize > 0 Then
                For i = 1 To nSize
                    szCSIDStr = szCSIDStr & CStr(PTR_ID(i)) & ","
                Next
                If Right(szCSIDStr, 1) = "," Then szCSIDStr = Left(szCSIDStr, Len(szCSIDStr) - 1)
            End If
            If gODBC Then
                BeginAccNum.Value = "%"
            Else
                BeginAccNum.Value = "*"
            End If


            ' With subscriber_status 0, this selects status 0 rows of other panel types plus
            ' status 1 rows of type 905 or 768.
            whereClause = "((CompiranhaView.subscriber_status = " & subscriber_status & " AND NOT (CompiranhaView.panel_type_rev_id = 905 OR CompiranhaView.panel_type_rev_id = 768))"
            whereClause = whereClause & " OR (CompiranhaView.subscriber_status = " & record_Deleted & " AND (CompiranhaView.panel_type_rev_id = 905 or CompiranhaView.panel_type_rev_id = 768)))"
            If nIndex = 8 Or nIndex = 9 Or nIndex = 10 Then
            ElseIf Len(rcvr) > 0 Then
                whereClause = whereClause & " AND (CompiranhaView.receiver_group = '" & rcvr & "') "
            End If

            If Len(Begin) > 0 Then includeBegin = True

            Select Case nIndex
                Case 0
                    If includeBegin Then
                        whereClause = whereClause & " AND (CompiranhaView.account_number LIKE '" & Begin & BeginAccNum.Value & "')"
                    End If
                    order_by = " ORDER BY CompiranhaView.Receiver_Group, (LTRIM(CompiranhaView.account_number))"
                Case 1
                    If includeBegin Then
                        whereClause = whereClause & " AND (CompiranhaView.last_name LIKE '" & Begin & BeginAccNum.Value & "')"
                    End If
                    order_by = " ORDER BY CompiranhaView.last_name"
                Case 2
                    If includeBegin Then
                        whereClause = whereClause & " AND (CompiranhaView.first_name LIKE '" & Begin & BeginAccNum.Value & "')"
                    End If
                    order_by = " ORDER BY CompiranhaView.first_name"
                Case 3
                    If includeBegin Then
                        whereClause = whereClause & " AND (CompiranhaView.zip LIKE '" & Begin & BeginAccNum.Value & "')"
                    End If
                    order_by = " ORDER BY CompiranhaView.zip"
                Case 4
                    If includeBegin Then
                        whereClause = whereClause & " AND (CompiranhaView.Business LIKE '" & Begin & BeginAccNum.Value & "')"
                    End If
                    order_by = " ORDER BY CompiranhaView.Business"
                Case 5
                    If includeBegin Then
                        whereClause = whereClause & " AND (CompiranhaView.panel_phone LIKE '" & Begin & BeginAccNum.Value & "')"
                    End If
                    order_by = " ORDER BY CompiranhaView.panel_phone"
                Case 6
                    If includeBegin Then
                        whereClause = whereClause & " AND (CompiranhaView.User_Field1 LIKE '" & Begin & BeginAccNum.Value & "')"
                    End If
                    order_by = " ORDER BY CompiranhaView.user_field1"
                Case 7
                    If includeBegin Then
                        whereClause = whereClause & " AND (CompiranhaView.User_Field2 LIKE '" & Begin & BeginAccNum.Value & "')"
                    End If
                    order_by = " ORDER BY CompiranhaView.user_field2"
                Case 8
                    If includeBegin Then
                        whereClause = whereClause & " AND (CompiranhaView.create_date Between ? AND ?)"
                    End If
                    order_by = " ORDER BY CompiranhaView.date_entered"
                Case 9
                    If includeBegin Then
                        whereClause = whereClause & " AND (CompiranhaView.date_modify Between ? AND ?)"
                    End If
                    order_by = " ORDER BY CompiranhaView.date_modify"
                Case 11
                    If includeBegin Then
                        whereClause = whereClause & " AND (CompiranhaView.GroupName LIKE '" & Begin & BeginAccNum.Value & "')"
                    End If
                    order_by = " ORDER BY CompiranhaView.GroupName"
                Case 12
                    If includeBegin Then
                        whereClause = whereClause & " AND (CompiranhaView.NetworkDeviceMACAddr LIKE '" & Begin & BeginAccNum.Value & "')"
                    End If
                    order_by = " ORDER BY CompiranhaView.NetworkDeviceMACAddr"
                Case 10
                    If includeBegin Then
                        whereClause = whereClause & " AND (CompiranhaView.Date_Order Between ? AND ?)"
                    End If
                    order_by = " ORDER BY CompiranhaView.Date_Order"
            End Select
            ' The panel type filter is appended after the Select Case here. Every piece is ANDed,
            ' so the order does not change which rows match, and it adds no ? markers that would
            ' shift the date parameters.
            If nSize > 0 Then
                If InStr(szCSIDStr, ",") Then
                    whereClause = whereClause & " AND (CompiranhaView.panel_type_rev_id IN (" & szCSIDStr & "))"
                Else
                    whereClause = whereClause & " AND (CompiranhaView.panel_type_rev_id = " & szCSIDStr & ")"
                End If
            End If

            rectest = New ADODB.Recordset
            ' this command use default ado
            cn = New ADODB.Connection
            If cn Is Nothing Then Exit Property
            cn.ConnectionString = gStr_connect
            cn.CommandTimeout = 1000
            cn.Open(gStr_connect)


            ADOQuery = " SELECT "
            ADOQuery = ADOQuery & " CompiranhaView.Account_Id ,CompiranhaView.account_number, CompiranhaView.Receiver_Group, CompiranhaView.first_name"
            ADOQuery = ADOQuery & ", CompiranhaView.zip, CompiranhaView.panel_type_rev_id, CompiranhaView.panel_phone"
            ADOQuery = ADOQuery & ", CompiranhaView.User_Field1, CompiranhaView.User_Field2"
            ADOQuery = ADOQuery & ", CompiranhaView.last_name, CompiranhaView.Business"
            ADOQuery = ADOQuery & ", CompiranhaView.create_date, CompiranhaView.date_modify, CompiranhaView.Groupname, CompiranhaView.NetworkDeviceMACAddr, CompiranhaView.Date_Order"

            If gODBC Then
            End If

            If gODBC = False Then
            End If


            ADOQuery = ADOQuery & " FROM "

            If gODBC Then
                ADOQuery = ADOQuery & "CompiranhaView"
            Else
                ADOQuery = ADOQuery & "CompiranhaView"
            End If

            If gODBC Then
            End If

            If whereClause = "" Then
                ADOQuery = ADOQuery & order_by
            Else
                ADOQuery = ADOQuery & " WHERE " & whereClause & order_by
            End If

            If includeBegin And (nIndex = 8 Or nIndex = 9 Or nIndex = 10) Then
                rectest = ExecuteDateRange(cn, ADOQuery, Begin, rcvr)
            Else
                rectest = dbr.Execute(ADOQuery)
                ' cn is left open only for the date search, whose recordset reads through it.
                cn.Close()
            End If

            ' When the query returns Nothing, the property returns Nothing. Otherwise the
            ' recordset is handed to the caller and the shared rectest field is cleared.
            If Not rectest Is Nothing Then
                If rectest.RecordCount > 0 Then
                    rectest.PageSize = 1024
                    nPageNo = rectest.PageCount
                Else
                    rectest.PageSize = 1024
                    nPageNo = 1
                End If
                AllSubscribers = rectest
                rectest = Nothing
            Else
                AllSubscribers = Nothing
            End If
ExitHere:
            Exit Property
errors:
            Select Case Err.Number
                Case 9
                    If Erl() = 300 Then
                        nSize = 0
                        Resume Next
                    End If
                Case Else
                    MsgBox(ErrorToString(), MsgBoxStyle.Critical, "All Subscribers")
                    ' Only this error path closes cn here. After a successful date search, cn
                    ' stays open for the returned recordset.
                    If Not cn Is Nothing AndAlso cn.State = 1 Then cn.Close()
            End Select
            Resume ExitHere
            Resume
        End Get
    End Property

	''' <summary>
	''' Counts Device_IPAddress rows of old_Computer whose IP address is not already listed under
	''' new_computer, which are the rows GloballyRenameComputerIP would move. Example: the old name
	''' has addresses X and Y and the new name has Y, so the count is 1.
	''' </summary>
	Public ReadOnly Property CountComputerIPNOConflicts(ByVal old_Computer As String, ByVal new_computer As String) As Integer
		Get
			On Error GoTo errors
			Dim change_count As Integer = 0
			old_Computer = DoubleApostrophe(old_Computer)
			new_computer = DoubleApostrophe(new_computer)
			Dim dbr As New clsDisconnectedRecordset
			Dim Select_stmt As String = "SELECT count(*) as conflict_change FROM Device_IPAddress "
			Select_stmt = Select_stmt & " WHERE Device = '" & old_Computer & "'"
			Select_stmt = Select_stmt & " AND NOT EXISTS "
			Select_stmt = Select_stmt & " (SELECT * FROM Device_IPAddress d"
			Select_stmt = Select_stmt & " WHERE d.IPAddress = Device_IPAddress.IPAddress"
			Select_stmt = Select_stmt & " AND d.Device = '" & new_computer & "'"
			Select_stmt = Select_stmt & ")"
			Dim rs_change_conflict_count As ADODB.Recordset
			rs_change_conflict_count = dbr.Execute(Select_stmt)
			If Not rs_change_conflict_count Is Nothing Then
				If rs_change_conflict_count.EOF Then
					change_count = 0
				Else
					change_count = rs_change_conflict_count.Fields("conflict_change").Value
				End If
			End If
ExitHere:
			If Not rs_change_conflict_count Is Nothing Then
				rs_change_conflict_count = Nothing
			End If
			If Not dbr Is Nothing Then
				dbr = Nothing
			End If
			CountComputerIPNOConflicts = change_count
			Exit Property
errors:
			Select Case Err.Number
				Case Else
					Err.Raise(Err.Number, Err.Source, Err.Description)
					Resume ExitHere
					Resume
			End Select
		End Get
	End Property
	''' <summary>
	''' Counts new_computer rows whose IP address is also listed under the old device name. These
	''' duplicates would remain under the old name after a rename.
	''' </summary>
	Public ReadOnly Property CountComputerIPConflicts(ByVal olb_computer As String, ByVal new_computer As String) As Integer
		Get
			On Error GoTo errors
			Dim conflict_count As Integer = 0
			olb_computer = DoubleApostrophe(olb_computer)
			new_computer = DoubleApostrophe(new_computer)
			Dim dbr As New clsDisconnectedRecordset
			Dim Select_stmt As String = "SELECT count(*) as conflict_count FROM Device_IPAddress "
			Select_stmt = Select_stmt & " WHERE Device = '" & new_computer & "'"
			Select_stmt = Select_stmt & " AND EXISTS "
			Select_stmt = Select_stmt & " (SELECT * FROM Device_IPAddress d"
			Select_stmt = Select_stmt & " WHERE d.IPAddress = Device_IPAddress.IPAddress"
			Select_stmt = Select_stmt & " AND d.Device = '" & olb_computer & "'"
			Select_stmt = Select_stmt & ")"
			Dim rs_conflict_count As ADODB.Recordset
			rs_conflict_count = dbr.Execute(Select_stmt)
			If Not rs_conflict_count Is Nothing Then
				If rs_conflict_count.EOF Then
					conflict_count = 0
				Else
					conflict_count = rs_conflict_count.Fields("conflict_count").Value
				End If
			End If
ExitHere:
			If Not rs_conflict_count Is Nothing Then
				rs_conflict_count = Nothing
			End If
			If Not dbr Is Nothing Then
				dbr = Nothing
			End If
			CountComputerIPConflicts = conflict_count
			Exit Property
errors:
			Select Case Err.Number
				Case Else
					conflict_count = 0
					Err.Number = conflict_count
					Err.Raise(Err.Number, Err.Source, Err.Description)
					Resume ExitHere
					Resume
			End Select
		End Get
	End Property

	''' <summary>
	''' Returns 0 when no other Device_IPAddress row has the trimmed address, and -1 when one does
	''' or the lookup fails.
	''' </summary>
	Public ReadOnly Property ComputerIPAddrInUse(ByVal Computer_IP_ID As Integer, ByVal IPAddress As String) As Integer
		Get
			On Error GoTo errors
			Dim dbr As New clsDisconnectedRecordset
			Dim rec As ADODB.Recordset
			ComputerIPAddrInUse = -1
			Dim Select_stmt As String = "SELECT IPAddress from Device_IPAddress"
			Select_stmt = Select_stmt & " WHERE IPAddress = '" & DoubleApostrophe(Trim(IPAddress)) & "'"
			Select_stmt = Select_stmt & " and Device_IPAddress_ID <> " & Computer_IP_ID
			rec = dbr.Execute(Select_stmt)
			If Not rec Is Nothing Then
				If rec.EOF Then
					ComputerIPAddrInUse = 0
				End If
			End If
ExitHere:
			If Not rec Is Nothing Then
				rec = Nothing
			End If
			If Not dbr Is Nothing Then
				dbr = Nothing
			End If
			Exit Property
errors:
			GoTo ExitHere
		End Get
	End Property
	''' <summary>
	''' Same check as ComputerIPAddrInUse, but on the trimmed Device name.
	''' </summary>
	Public ReadOnly Property ComputerDeviceInUse(ByVal Computer_IP_ID As Integer, ByVal Device As String) As Integer
		Get
			On Error GoTo errors
			Dim dbr As New clsDisconnectedRecordset
			Dim rec As ADODB.Recordset
			ComputerDeviceInUse = -1
			Dim Select_stmt As String = "SELECT Device from Device_IPAddress"
			Select_stmt = Select_stmt & " WHERE Device = '" & DoubleApostrophe(Trim(Device)) & "'"
			Select_stmt = Select_stmt & " and Device_IPAddress_ID <> " & Computer_IP_ID
			rec = dbr.Execute(Select_stmt)
			If Not rec Is Nothing Then
				If rec.EOF Then
					ComputerDeviceInUse = 0
				End If
			End If
ExitHere:
			If Not rec Is Nothing Then
				rec = Nothing
			End If
			If Not dbr Is Nothing Then
				dbr = Nothing
			End If
			Exit Property
errors:
			GoTo ExitHere
		End Get
	End Property

	''' <summary>
	''' Returns Nothing when the table is empty or the query returns Nothing, like ReceiverGroups.
	''' </summary>
	Public ReadOnly Property CompterIPList() As ADODB.Recordset
		Get
			Dim dbr As clsDisconnectedRecordset
			Dim rec As ADODB.Recordset
			Dim Select_stmt As String = "SELECT Device_IPAddress_ID, Device, IPAddress FROM Device_IPAddress "

			dbr = New clsDisconnectedRecordset
			rec = dbr.Execute(Select_stmt)
			If Not rec Is Nothing Then
				If Not rec.EOF Then
					CompterIPList = rec
				End If
				rec = Nothing
				dbr = Nothing
			End If
		End Get
	End Property

	''' <summary>
	''' Returns status-2 subscribers joined to their panels. It can filter by panel type ids,
	''' reading entries 1 to UBound as AllSubscribers does. For index 4 only, it can also filter by
	''' a business-name prefix with the '%' wildcard. Any other index adds neither the prefix filter
	''' nor an ORDER BY.
	''' </summary>
	Public ReadOnly Property AllTemplatesForPaging(ByVal nIndex As Short, ByVal Begin As String, ByVal PTR_ID() As Integer, ByVal nPageNo As Short) As ADODB.Recordset
		Get
			Dim i As Short
			Dim nSize As Short
			Dim szCSIDStr As String
			Dim order_by As String
			Dim whereClause As String
			Dim BeginAccNum As New Microsoft.VisualBasic.Compatibility.VB6.FixedLengthString(1)
			Dim dbr As clsDisconnectedRecordset
			Dim includeBegin As Short
			Dim cn As ADODB.Connection
            Dim ADOQuery As String
			On Error GoTo errors

            dbr = New clsDisconnectedRecordset
            ' Begin is trimmed and doubled together here because it only ever appears between
            ' quotes in this query.
            Begin = DoubleApostrophe(Trim(Begin))

300:
            nSize = UBound(PTR_ID)

400:
            If nSize > 0 Then
                For i = 1 To nSize
                    szCSIDStr = szCSIDStr & CStr(PTR_ID(i)) & ","
                Next
                If Right(szCSIDStr, 1) = "," Then szCSIDStr = Left(szCSIDStr, Len(szCSIDStr) - 1)
            End If

            ' The status is always 2 here, unlike AllTemplatesForPaging_pri, which switches it on
            ' g_IsEvdario.
            whereClause = " Subscriber.subscriber_status = " & 2
            If nSize > 0 Then
                If InStr(szCSIDStr, ",") Then
                    whereClause = whereClause & " AND (Panel.Panel_type_Rev_id IN (" & szCSIDStr & "))"
                Else
                    whereClause = whereClause & " AND (Panel.Panel_type_Rev_id = " & szCSIDStr & ")"
                End If
            End If
            If Len(Begin) > 0 Then includeBegin = True

            BeginAccNum.Value = "%"

            Select Case nIndex
                Case 4
                    If includeBegin Then
                        whereClause = whereClause & " AND (Subscriber.business LIKE '" & Begin & BeginAccNum.Value & "')"
                    End If
                    order_by = " ORDER BY Subscriber_status, Subscriber.business"
            End Select


            rectest = New ADODB.Recordset
            ' this command use default ado
            cn = New ADODB.Connection
            If cn Is Nothing Then
            Else
                cn.ConnectionString = gStr_connect
                cn.CommandTimeout = 1000
                cn.Open(gStr_connect)

                ADOQuery = " SELECT "
                ADOQuery = ADOQuery & "Subscriber.Business, Subscriber.Business as Panel_Name"
                ADOQuery = ADOQuery & ", Subscriber.Account_id"
                ADOQuery = ADOQuery & ", Subscriber.panel_ID "
                ADOQuery = ADOQuery & ", Panel.panel_type_rev_id "
                ADOQuery = ADOQuery & " FROM "

                ADOQuery = ADOQuery & "( panel INNER JOIN Subscriber"
                If gODBC Then
                    ADOQuery = ADOQuery
                End If
                ADOQuery = ADOQuery & " ON panel.Panel_ID = Subscriber.panel_ID)"

                ADOQuery = ADOQuery & " WHERE " & whereClause & order_by

                rectest = dbr.Execute(ADOQuery)

                If Not rectest Is Nothing Then
                    ' Same 1024-row paging as the subscriber searches; an empty result counts as
                    ' one page.
                    If rectest.RecordCount > 0 Then
                        rectest.PageSize = 1024
                        nPageNo = rectest.PageCount
                    Else
                        rectest.PageSize = 1024
                        nPageNo = 1
                    End If
                    AllTemplatesForPaging = rectest
                    rectest = Nothing
                Else
                    AllTemplatesForPaging = Nothing
                End If

            End If
ExitHere:
            If Not cn Is Nothing AndAlso cn.State = 1 Then cn.Close()
            If Not dbr Is Nothing Then
                dbr = Nothing
            End If
            Exit Property
errors:
            Select Case Err.Number
                Case 9
                    If Erl() = 300 Then
                        nSize = 0
                        Resume Next
                    End If
                Case Else
                    ' Errors other than the empty-array case show a localized message box through
                    ' I18N, and the property returns Nothing.
                    MsgBox(ErrorToString(), MsgBoxStyle.Critical, I18N(8, "All Templates for Paging"))
            End Select
            Resume ExitHere
            Resume
        End Get
    End Property

    ''' <summary>
    ''' Unlike ReceiverGroups, this returns the recordset even when it is empty, and it includes
    ''' Secondary_phone under the plain column names.
    ''' </summary>
    Public ReadOnly Property ReceiverGroups_With_Sec() As ADODB.Recordset
        Get
            Dim dbr As New clsDisconnectedRecordset
            Dim Select_stmt As String = "SELECT receiver_CS_Phone_ID, Receiver_Group, CS_Phone , Secondary_phone FROM Receiver_CS_Phones"
            ReceiverGroups_With_Sec = dbr.Execute(Select_stmt)
        End Get
    End Property
	''' <summary>
	''' Moves subscribers from old_receiver to new_receiver, except those whose account number
	''' already exists in new_receiver. No account ends up twice in a group, and the skipped rows
	''' stay in the old group. Returns 0 on success; any failure is re-raised as error 902.
	''' </summary>
	Public Function GloballyRenameReceiverGroup(ByVal old_receiver As String, ByVal new_receiver As String) As Integer
		Dim result_code As Integer
		On Error GoTo errors
		old_receiver = DoubleApostrophe(old_receiver)
		new_receiver = DoubleApostrophe(new_receiver)
		Dim Select_stmt As String = "UPDATE subscriber SET receiver_group = '" & new_receiver & "'"
		Select_stmt = Select_stmt & " WHERE receiver_group = '" & old_receiver & "'"
		Select_stmt = Select_stmt & " AND NOT EXISTS ("
		Select_stmt = Select_stmt & " SELECT * FROM subscriber s"
		Select_stmt = Select_stmt & " WHERE s.account_number = subscriber.account_number"
		Select_stmt = Select_stmt & " AND s.receiver_group = '" & new_receiver & "')"
		ExecuteSQLQueries(Select_stmt)
ExitHere:
		GloballyRenameReceiverGroup = result_code
		Exit Function
errors:
		result_code = 902 'SYSTEM_SRV_ERR_RECVR_GROUP_GLOBAL_REPLACE
		Err.Number = result_code
		Err.Raise(Err.Number, Err.Source, Err.Description)
		Resume ExitHere
		Resume
	End Function

	''' <summary>
	''' Deletes one receiver group row by id and returns -1 on success; a failure is re-raised as
	''' 901. Subscriber rows that still name the group are not touched here; IsRcvrGroupExists
	''' reports whether any exist.
	''' </summary>
	Public Function DeleteReceiverGroup(ByVal Receiver_CS_Phone_ID As Integer) As Integer
		On Error GoTo errors
		Dim Select_stmt As String
		Dim result_code As Integer
		result_code = -1
		Select_stmt = "DELETE FROM Receiver_CS_Phones WHERE Receiver_CS_Phone_Id = " & CStr(Receiver_CS_Phone_ID)
		ExecuteSQLQueries(Select_stmt)
ExitHere:
		DeleteReceiverGroup = result_code
		Exit Function
errors:
		result_code = 901 'SYSTEM_SRV_ERR_RECVR_GROUP_GLOBAL_DELETE
		Err.Number = result_code
		Err.Raise(Err.Number, Err.Source, Err.Description)
		Resume ExitHere
		Resume
	End Function

	''' <summary>
	''' Rewrites the trimmed name and primary phone of one receiver group row and returns -1.
	''' ReceiverGroupInUse and ReceiverGroupPhoneNumberInUse check the same two values for
	''' duplicates. A failure is re-raised as 903.
	''' </summary>
	Public Function UpdateReceiverGroup(ByVal Receiver_CS_Phone_ID As Integer, ByRef receiver_group As String, ByRef CS_Phone As String) As Integer
		On Error GoTo errors
		Dim result_code As Integer
		result_code = -1
		Dim Select_stmt As String = "UPDATE Receiver_CS_Phones"
		Select_stmt = Select_stmt & " SET Receiver_group = '" & DoubleApostrophe(Trim(receiver_group)) & "',"
		Select_stmt = Select_stmt & " CS_Phone = '" & DoubleApostrophe(Trim(CS_Phone)) & "'"
		Select_stmt = Select_stmt & " WHERE Receiver_CS_Phone_Id = " & CStr(Receiver_CS_Phone_ID)
		ExecuteSQLQueries(Select_stmt)
ExitHere:
		UpdateReceiverGroup = result_code
		Exit Function
errors:
		result_code = 903 'SYSTEM_SRV_ERR_UPDATE_RECVR_GROUP
		Err.Number = result_code
		Err.Raise(Err.Number, Err.Source, Err.Description)
		Resume ExitHere
		Resume
	End Function
	''' <summary>
	''' Inserts a receiver group with a trimmed name and phone. Returns -1 on success; a failure is
	''' re-raised as 900. The ByRef arguments are only read.
	''' </summary>
	Public Function AddNewReceiverGroup(ByRef receiver_group As String, ByRef CS_Phone As String) As Integer
		On Error GoTo errors
		Dim result_code As Integer
		result_code = -1
		Dim Select_stmt As String = "INSERT INTO Receiver_CS_Phones (Receiver_group, CS_Phone)"
		Select_stmt = Select_stmt & " VALUES ( '" & DoubleApostrophe(Trim(receiver_group)) & "',"
		Select_stmt = Select_stmt & " '" & DoubleApostrophe(Trim(CS_Phone)) & "')"
		ExecuteSQLQueries(Select_stmt)
ExitHere:
		AddNewReceiverGroup = result_code
		Exit Function
errors:
		result_code = 900 'SYSTEM_SRV_ERR_ADD_NEW_NEW_RECVR_GROUP
		Err.Number = result_code
		Err.Raise(Err.Number, Err.Source, Err.Description)
		Resume ExitHere
		Resume
	End Function

	''' <summary>
	''' Copies the first row of recStation onto station 1, field by field, so every column in
	''' recStation needs a column of the same name in station. Returns -1 on success, 700 when
	''' recStation has no row, 907 when station 1 is missing, 908 for a read-only field and 906 for
	''' any other failure. Each of these failures is also announced through ValidationError.
	''' </summary>
	Public Function UpdateDetail(ByVal recStation As ADODB.Recordset) As Integer
		Dim cn As ADODB.Connection
		Dim rec As ADODB.Recordset
		On Error GoTo errors
		Dim fields_stmt As String
		Dim fld As String
		Dim fldValue As Object
		Dim fldInd As Short
		Dim result_code As Integer

		result_code = -1

		' A closed recStation is reopened with the source and connection it already holds before
		' its row is read.
		If (recStation.State <> ADODB.ObjectStateEnum.adStateOpen) Then
			recStation.Open()
		End If
		If (recStation.EOF) Then
			RaiseEvent ValidationError(907, "")
			result_code = 700
		Else
            rec = New ADODB.Recordset
			fields_stmt = "SELECT * FROM station WHERE station_id = 1"
			cn = New ADODB.Connection
			cn.ConnectionString = gStr_connect_write
			cn.Open()
			' A client-side cursor with optimistic locking lets the single station row be edited
			' in place and written back by rec.Update.
			rec.CursorLocation = ADODB.CursorLocationEnum.adUseClient
			rec.Open(fields_stmt, cn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)

			If (Not rec.EOF) Then
				For fldInd = 0 To recStation.Fields.Count - 1
                    fld = recStation.Fields(fldInd).Name
					' CompareMethod.Text makes the match case-insensitive, so 'E2_FILE' is skipped
					' too, leaving that column to the E2FileName setter.
					If (StrComp(fld, "e2_file", CompareMethod.Text) = 0) Then
						' no overwrite from dbpanel
					Else
						fldValue = recStation.Fields(fld).Value
                        ' NULL values are copied as DBNull. Anything else, including an empty
                        ' string, is written unchanged.
                        If (Microsoft.VisualBasic.IsDBNull(fldValue)) Then
                            rec.Fields(fld).Value = DBNull.Value
                        Else
                            rec.Fields(fld).Value = fldValue
                        End If

					End If
				Next fldInd
				' All fields are written in one Update, so a rejected value leaves the whole row
				' unchanged and ends in the error handler.
				rec.Update()
				rec.Close()
			Else
				RaiseEvent ValidationError(907, "")
				result_code = 907
			End If
		End If

ExitHere:
		If Not rec Is Nothing Then
			rec = Nothing
		End If
		If Not cn Is Nothing Then
			cn.Close()
			cn = Nothing
		End If
		UpdateDetail = result_code

		Exit Function

errors:
		Select Case Err.Number
			' fld still holds the name of the column being written when the error struck, so the
			' event reports which column was read-only.
			Case -2147217887 ' read only
				result_code = 908
				RaiseEvent ValidationError(908, fld)
			Case Else
				RaiseEvent ValidationError(705, "DBStation.Update")
				result_code = 906
		End Select
		Resume ExitHere
		Resume
	End Function

	''' <summary>
	''' Same copy as UpdateDetail but onto station 2, with the same result codes and events.
	''' </summary>
	Public Function UpdateDetail_Corp(ByVal recStation As ADODB.Recordset) As Integer
		Dim cn As ADODB.Connection
		Dim rec As ADODB.Recordset
		On Error GoTo errors
		Dim fields_stmt As String
		Dim fld As String
		Dim fldValue As Object
		Dim fldInd As Short
		Dim result_code As Integer

		result_code = -1

		If (recStation.State <> ADODB.ObjectStateEnum.adStateOpen) Then
			recStation.Open()
		End If
		If (recStation.EOF) Then
			RaiseEvent ValidationError(907, "")
			result_code = 700
		Else
            rec = New ADODB.Recordset
			fields_stmt = "SELECT * FROM station WHERE station_id = 2"
			cn = New ADODB.Connection
			cn.ConnectionString = gStr_connect_write
			cn.Open()
			rec.CursorLocation = ADODB.CursorLocationEnum.adUseClient
			rec.Open(fields_stmt, cn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)

			If (Not rec.EOF) Then
				For fldInd = 0 To recStation.Fields.Count - 1
					fld = recStation.Fields(fldInd).Name
					If (StrComp(fld, "e2_file", CompareMethod.Text) = 0) Then
						' no overwrite from dbpanel
					Else
						fldValue = recStation.Fields(fld).Value
						' Here an empty string becomes NULL, so a cleared caption '' is stored as
						' NULL, while a DBNull source value still reaches the column as DBNull
						' through the Else branch.
						If (TypeOf fldValue Is String AndAlso fldValue = "") Then
							rec.Fields(fld).Value = System.DBNull.Value
						Else
							rec.Fields(fld).Value = fldValue
						End If

					End If
				Next fldInd
				rec.Update()
				rec.Close()
			Else
				RaiseEvent ValidationError(907, "")
				result_code = 907
			End If
		End If

ExitHere:
		If Not rec Is Nothing Then
			rec = Nothing
		End If
		If Not cn Is Nothing Then
			cn.Close()
			cn = Nothing
		End If
		UpdateDetail_Corp = result_code

		Exit Function

errors:
		Select Case Err.Number
			Case -2147217887 ' read only
				result_code = 908
				RaiseEvent ValidationError(908, fld)
			Case Else
				RaiseEvent ValidationError(705, "DBStation.Update")
				result_code = 906
		End Select
		Resume ExitHere
		Resume
	End Function

	''' <summary>
	''' Deletes a class by id and returns what ExecuteSQLQueries returns. The two listed error
	''' numbers raise ValidationError 909 and return without raising; any other failure is re-raised
	''' as 904.
	''' </summary>
	Public Function DeleteClass(ByVal Class_ID As Integer) As Integer
		On Error GoTo error_trap
		Dim sql As String
		Dim result_code As Integer

		sql = "DELETE FROM Class WHERE class_ID = " & CStr(Class_ID)
		DeleteClass = ExecuteSQLQueries(sql)
ExitHere:
		Exit Function
error_trap:
		Select Case Err.Number
			Case -2147467259, -2147217873 ' relationship error
				' CTS003859068 Deleting refereced class
				RaiseEvent ValidationError(909, "")
				result_code = 910
				GoTo ExitHere
			Case Else
				result_code = 904
		End Select
		Err.Number = result_code
		Err.Raise(Err.Number, Err.Source, Err.Description)
		Resume ExitHere
		Resume
	End Function

	''' <summary>
	''' Returns 0 when the text is unused or belongs to Class_ID itself, and -1 when another class
	''' already has it. Example: class 3 is 'Fire'. Renaming class 5 to 'Fire' finds id 3 and
	''' returns -1, while renaming class 3 to 'Fire' returns 0.
	''' </summary>
	Public Function checkForDuplicateClass(ByVal Class_ID As Integer, ByVal class_text As String) As Short
		checkForDuplicateClass = -1
		' The text is doubled only when it contains an apostrophe, because Class_ID_By_Text places
		' it between quotes as given. class_text is ByVal, so the caller's copy is unchanged.
		If (InStr(class_text, "'") <> 0) Then
			class_text = DoubleApostrophe(class_text)
		End If
		Dim class_id_given_name As Integer = Class_ID_By_Text(class_text)
		If (class_id_given_name = 0) Then
			checkForDuplicateClass = 0
		ElseIf (Class_ID = class_id_given_name) Then
			checkForDuplicateClass = 0
		End If

	End Function

	''' <summary>
	''' Runs the duplicate check on the text it was given, then renames the class. Returns 909,
	''' after raising ValidationError 909, when another class has that name, and -1 after a
	''' successful update. Any failure is re-raised as 905.
	''' </summary>
	Public Function UpdateClass(ByVal Class_ID As Integer, ByVal class_text As String) As Integer
		On Error GoTo errors
		UpdateClass = -1
		Dim Select_stmt As String
		Dim result_code As Integer

		result_code = checkForDuplicateClass(Class_ID, class_text)
		' The doubling is repeated here because checkForDuplicateClass worked on its own ByVal
		' copy.
		If (InStr(class_text, "'") <> 0) Then
			class_text = DoubleApostrophe(class_text)
		End If
		If result_code = -1 Then
			' CTS003859068
			RaiseEvent ValidationError(909, "")
			result_code = 909
		Else
			Select_stmt = "UPDATE Class SET Class_text = '" & Trim(class_text) & "'"
			Select_stmt = Select_stmt & " WHERE Class_ID = " & CStr(Class_ID)
			ExecuteSQLQueries(Select_stmt)
			result_code = -1
		End If
ExitHere:
		UpdateClass = result_code
		Exit Function

errors:
		result_code = 905 'SYSTEM_SRV_ERR_UPDATE_CLASS
		Err.Number = result_code
		Err.Raise(Err.Number, Err.Source, Err.Description)
		Resume ExitHere
		Resume
	End Function

	''' <summary>
	''' Inserts the trimmed class text and returns the new id by looking the text up again. If the
	''' lookup finds nothing the result is 0, and if an older class has the same text the lookup can
	''' return that older id.
	''' </summary>
	Public Function AddNewClass(ByVal new_class_text As String) As Integer
		On Error GoTo errors
		Dim Select_stmt As String
		Dim new_class_id As Integer = 0

		Dim work_text As String = DoubleApostrophe(Trim(new_class_text))
		Select_stmt = "INSERT INTO Class (Class_text) VALUES ('" & work_text & "')"
		ExecuteSQLQueries(Select_stmt)
		new_class_id = Class_ID_By_Text(work_text)
ExitHere:
		AddNewClass = new_class_id
		Exit Function
errors:
		new_class_id = 0
		Err.Number = new_class_id
		Err.Raise(Err.Number, Err.Source, Err.Description)
		Resume ExitHere
		Resume
	End Function

    Public Sub changed(ByRef value_changed As Short)
        Dim ErrorCode As Short
        Dim msg As String
        If ErrorCode Then RaiseEvent ValidationError(ErrorCode, msg)
    End Sub

    ''' <summary>
    ''' Registers the localization module names when the object is created, so I18N lookups in this
    ''' class have them before any property runs.
    ''' </summary>
    Private Sub Class_Initialize_Renamed()
        Call SetI8NModule("Shell32", "DBPanelServer")
    End Sub
    Public Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub


    ''' <summary>
    ''' Runs for whichever recordset is currently held in rectest; it only shows a localized
    ''' message.
    ''' </summary>
    Private Sub rectest_FieldChangeComplete(ByVal cFields As Integer, ByVal Fields As Object, ByVal pError As ADODB.Error, ByRef adStatus As ADODB.EventStatusEnum, ByVal pRecordset As ADODB.Recordset) Handles rectest.FieldChangeComplete
        MsgBox(I18N(6, "test of fieldchangecomplete event"))
    End Sub

    Private Sub rectest_WillChangeField(ByVal cFields As Integer, ByVal Fields As Object, ByRef adStatus As ADODB.EventStatusEnum, ByVal pRecordset As ADODB.Recordset) Handles rectest.WillChangeField
        MsgBox(I18N(7, "test of willchange field event"))
    End Sub


    ''' <summary>
    ''' Returns -1 when at least one subscriber belongs to the group. It returns 0 when none does,
    ''' when the query returns Nothing or when the query fails. A RecordCount of -1, which ADO
    ''' reports when it cannot count rows, also gives 0.
    ''' </summary>
    Public Function IsRcvrGroupExists(ByRef strRcvr As String) As Short
        On Error GoTo errors
        Dim dbr As clsDisconnectedRecordset
        Dim resultcode As Short = 0
        Dim strsql As String
        Dim rssubid As ADODB.Recordset
        Dim rsaccid As ADODB.Recordset

        ' The group name is doubled but not trimmed, so it must match the stored value exactly.
        strsql = "SELECT account_id FROM subscriber WHERE receiver_group = '" & DoubleApostrophe(strRcvr) & "'"
        dbr = New clsDisconnectedRecordset

        rsaccid = dbr.Execute(strsql)
        If rsaccid Is Nothing Then
            GoTo ExitHere
        End If


        If rsaccid.RecordCount <= 0 Then
            resultcode = 0
        Else
            resultcode = -1
        End If


ExitHere:
        If Not rsaccid Is Nothing Then
            rsaccid = Nothing
        End If
        If Not dbr Is Nothing Then
            dbr = Nothing
        End If
        If Not rssubid Is Nothing Then
            rssubid = Nothing
        End If
        If Not dbr Is Nothing Then
            dbr = Nothing
        End If
        IsRcvrGroupExists = resultcode
        Exit Function

errors:
        GoTo ExitHere
    End Function

    ''' <summary>
    ''' Renames the device from old to new on every Device_IPAddress row except those whose IP
    ''' address is already listed under the new name. Returns 0 on success, or error 902 on failure,
    ''' the same code GloballyRenameReceiverGroup uses.
    ''' </summary>
    Public Function GloballyRenameComputerIP(ByVal olb_computer As String, ByVal new_computer As String) As Integer
        Dim result_code As Integer
        On Error GoTo errors
        olb_computer = DoubleApostrophe(olb_computer)
        new_computer = DoubleApostrophe(new_computer)
        Dim Select_stmt As String = "UPDATE Device_IPAddress SET Device = '" & new_computer & "'"
        Select_stmt = Select_stmt & " WHERE Device = '" & olb_computer & "'"
        Select_stmt = Select_stmt & " AND NOT EXISTS ("
        Select_stmt = Select_stmt & " SELECT * FROM Device_IPAddress d"
        Select_stmt = Select_stmt & " WHERE d.IPAddress = Device_IPAddress.IPAddress"
        Select_stmt = Select_stmt & " AND d.Device = '" & new_computer & "')"
        ExecuteSQLQueries(Select_stmt)
ExitHere:
        GloballyRenameComputerIP = result_code
        Exit Function
errors:
        result_code = 902 'SYSTEM_SRV_ERR_RECVR_GROUP_GLOBAL_REPLACE
        Err.Number = result_code
        Err.Raise(Err.Number, Err.Source, Err.Description)
        Resume ExitHere
        Resume
    End Function

	''' <summary>
	''' Deletes one device/IP row by id. Returns -1 on success; a failure is re-raised as 901.
	''' </summary>
	Public Function DeleteCompterIP(ByVal Computer_IP_ID As Integer) As Integer
		On Error GoTo errors
		Dim Select_stmt As String
		Dim result_code As Integer
		result_code = -1
		Select_stmt = "DELETE FROM Device_IPAddress WHERE Device_IPAddress_ID = " & CStr(Computer_IP_ID)
		ExecuteSQLQueries(Select_stmt)
ExitHere:
		DeleteCompterIP = result_code
		Exit Function
errors:
		result_code = 901 'SYSTEM_SRV_ERR_RECVR_GROUP_GLOBAL_DELETE
		Err.Number = result_code
		Err.Raise(Err.Number, Err.Source, Err.Description)
		Resume ExitHere
		Resume
	End Function

	''' <summary>
	''' Rewrites the trimmed device name and address of one row. Returns -1 on success; a failure is
	''' re-raised as 903. ComputerDeviceInUse and ComputerIPAddrInUse check the same values.
	''' </summary>
	Public Function UpdateCompterIP(ByVal Compter_IP_ID As Integer, ByRef Compter_name As String, ByRef IP_Address As String) As Integer
		On Error GoTo errors
		Dim result_code As Integer
		result_code = -1
		Dim Select_stmt As String = "UPDATE Device_IPAddress"
		Select_stmt = Select_stmt & " SET Device = '" & DoubleApostrophe(Trim(Compter_name)) & "',"
		Select_stmt = Select_stmt & " IPAddress = '" & DoubleApostrophe(Trim(IP_Address)) & "'"
		Select_stmt = Select_stmt & " WHERE Device_IPAddress_ID = " & CStr(Compter_IP_ID)
		ExecuteSQLQueries(Select_stmt)
ExitHere:
		UpdateCompterIP = result_code
		Exit Function
errors:
		result_code = 903 'SYSTEM_SRV_ERR_UPDATE_RECVR_GROUP
		Err.Number = result_code
		Err.Raise(Err.Number, Err.Source, Err.Description)
		Resume ExitHere
		Resume
	End Function
	''' <summary>
	''' Same insert pattern as AddNewReceiverGroup, with trace lines logged on entry, with the full
	''' SQL, on exit and on error. Returns -1 on success; a failure is re-raised as 900.
	''' </summary>
	Public Function AddNewCompterIP(ByRef CompterName As String, ByRef IP_Address As String) As Integer
		On Error GoTo errors
		Dim result_code As Integer
		Dim Select_stmt As String
		LogTraceInfo(0, "DBPanelServer   DBStation.cls  AddNewCompterIP", "Function Entry")
		result_code = -1
		Select_stmt = "INSERT INTO Device_IPAddress (Device, IPAddress)"
		Select_stmt = Select_stmt & " VALUES ( '" & DoubleApostrophe(Trim(CompterName)) & "',"
		Select_stmt = Select_stmt & " '" & DoubleApostrophe(Trim(IP_Address)) & "')"
		LogTraceInfo(0, "DBPanelServer   DBStation.cls  AddNewCompterIP", "sql = " & Select_stmt)
		ExecuteSQLQueries(Select_stmt)
ExitHere:
		AddNewCompterIP = result_code
		LogTraceInfo(0, "DBPanelServer   DBStation.cls  AddNewCompterIP", "Function EXIT")
		Exit Function
errors:
		LogTraceError(0, "DBPanelServer   DBStation.cls  AddNewCompterIP", Err.Description, Err.Number)
		result_code = 900 'SYSTEM_SRV_ERR_ADD_NEW_NEW_RECVR_GROUP
		Err.Number = result_code
		Err.Raise(Err.Number, Err.Source, Err.Description)
		Resume ExitHere
		Resume
	End Function

	''' <summary>
	''' Inserts station row 2 with fixed default values, including the name Default, the file
	''' e20001.mdb and preset CSID slots; Detail_Corp and UpdateDetail_Corp work on this row. On
	''' failure the error is logged and re-raised with number -1.
	''' </summary>
	Public Function AddNewStation() As Integer
		On Error GoTo errors
		Dim result_code As Integer
		Dim Select_stmt As String
		LogTraceInfo(0, "DBPanelServer   DBStation.cls  AddNewStation", "Function Entry")
		result_code = -1

		' also need to enable identity insert on the station table in apps via ActiveConnection
		Select_stmt = "SET IDENTITY_INSERT station ON;"
		' The IDENTITY_INSERT switch, the INSERT and the switch back are joined with semicolons
		' and sent as one string, so all three run on the same connection in one batch.
		Select_stmt = Select_stmt & "INSERT INTO station "
		Select_stmt = Select_stmt & "(Station_ID,Name,e2_file,Security_Level,User_field1_caption,User_field2_caption,CSID,CSID2,CSID3,CSID4,CSID5,CSID6,CSID7,long_dist_access,long_dist_carrier,Write_CSID_on_Download,allow_unattended_modes,upsize_ts)"
		Select_stmt = Select_stmt & " VALUES (2,'Default','e20001.mdb',0,'user_field_1','user_field_2','FFFFFFFF','28C41A19','564B046E','C452B1F7','B7F1F328',NULL,NULL,NULL,811,0,NULL,NULL)"
		Select_stmt = Select_stmt & ";SET IDENTITY_INSERT station OFF"
		LogTraceInfo(0, "DBPanelServer   DBStation.cls  AddNewStation", "sql = " & Select_stmt)
		ExecuteSQLQueries(Select_stmt)
ExitHere:
		AddNewStation = result_code
		LogTraceInfo(0, "DBPanelServer   DBStation.cls  AddNewStation", "Function EXIT")
		Exit Function
errors:
		LogTraceError(0, "DBPanelServer   DBStation.cls  AddNewStation", Err.Description, Err.Number)
		Err.Number = result_code
		Err.Raise(Err.Number, Err.Source, Err.Description)
		Resume ExitHere
		Resume
	End Function

	''' <summary>
	''' Returns the name and both phone numbers of one receiver group. Any error is swallowed, and
	''' the result is then Nothing.
	''' </summary>
	Public Function ExportReceiverGroup(ByRef ReceiverGroupId As Integer) As ADODB.Recordset
		On Error GoTo errors
		Dim dbr As clsDisconnectedRecordset
		Dim Select_stmt As String
		Dim rs As ADODB.Recordset
		Select_stmt = "SELECT Receiver_group, CS_Phone, Secondary_phone"
		Select_stmt = Select_stmt & " FROM Receiver_CS_Phones"
		' The id is numeric and placed directly in the SQL; the trailing semicolon only ends the
		' single statement.
		Select_stmt = Select_stmt & " WHERE Receiver_CS_phone_id=" & ReceiverGroupId & ";"
		rs = New ADODB.Recordset
		dbr = New clsDisconnectedRecordset
		rs = dbr.Execute(Select_stmt)
        ExportReceiverGroup = rs
        rs = Nothing
ExitHere:
        Exit Function
errors:
        Resume ExitHere
    End Function

    ''' <summary>
    ''' Same as AddNewReceiverGroup, with a trimmed secondary phone as a third column. Returns -1 on
    ''' success; a failure is re-raised as 900.
    ''' </summary>
    Public Function AddNewReceiverGroup_With_Sec(ByRef receiver_group As String, ByRef CS_Phone As String, ByRef CS_Phone_Sec As String) As Integer
        On Error GoTo errors
        Dim result_code As Integer
        result_code = -1
        Dim Select_stmt As String = "INSERT INTO Receiver_CS_Phones (Receiver_group, CS_Phone, Secondary_phone)"
        Select_stmt = Select_stmt & " VALUES ( '" & DoubleApostrophe(Trim(receiver_group)) & "',"
        Select_stmt = Select_stmt & " '" & DoubleApostrophe(Trim(CS_Phone)) & "',"
        Select_stmt = Select_stmt & " '" & DoubleApostrophe(Trim(CS_Phone_Sec)) & "')"
        ExecuteSQLQueries(Select_stmt)

ExitHere:
        AddNewReceiverGroup_With_Sec = result_code
        Exit Function
errors:
        result_code = 900 'SYSTEM_SRV_ERR_ADD_NEW_NEW_RECVR_GROUP
        Err.Number = result_code
        Err.Raise(Err.Number, Err.Source, Err.Description)
        Resume ExitHere
        Resume
    End Function

    ''' <summary>
    ''' Same as UpdateReceiverGroup, but it also rewrites Secondary_phone. Returns -1 on success; a
    ''' failure is re-raised as 903.
    ''' </summary>
    Public Function UpdateReceiverGroup_With_Sec(ByVal Receiver_CS_Phone_ID As Integer, ByRef receiver_group As String, ByRef CS_Phone As String, ByRef CS_Phone_Sec As String) As Integer
        On Error GoTo errors
        Dim result_code As Integer
        result_code = -1
        Dim Select_stmt As String = "UPDATE Receiver_CS_Phones"
        Select_stmt = Select_stmt & " SET Receiver_group = '" & DoubleApostrophe(Trim(receiver_group)) & "',"
        Select_stmt = Select_stmt & " CS_Phone = '" & DoubleApostrophe(Trim(CS_Phone)) & "',"
        Select_stmt = Select_stmt & " Secondary_phone = '" & DoubleApostrophe(Trim(CS_Phone_Sec)) & "'"
        Select_stmt = Select_stmt & " WHERE Receiver_CS_Phone_Id = " & CStr(Receiver_CS_Phone_ID)
        ExecuteSQLQueries(Select_stmt)

ExitHere:
        UpdateReceiverGroup_With_Sec = result_code
        Exit Function
errors:
        result_code = 903 'SYSTEM_SRV_ERR_UPDATE_RECVR_GROUP
        Err.Number = result_code
        Err.Raise(Err.Number, Err.Source, Err.Description)
        Resume ExitHere
        Resume
    End Function
    ''' <summary>
    ''' DataSet version of AllTemplatesForPaging. It runs the same template query plus last_name
    ''' over an ODBC connection with an OdbcDataAdapter. The template status is 5 when g_IsEvdario
    ''' is set and 2 otherwise.
    ''' </summary>
    Public ReadOnly Property AllTemplatesForPaging_pri(ByVal nIndex As Short, ByVal Begin As String, ByVal PTR_ID() As Integer, ByVal nPageNo As Short) As System.Data.DataSet
        Get
            Dim i As Short
            Dim nSize As Short
            Dim szCSIDStr As String
            Dim order_by As String
            Dim whereClause As String
            Dim BeginAccNum As New Microsoft.VisualBasic.Compatibility.VB6.FixedLengthString(1)
            Dim includeBegin As Short
            Dim DBTempTrack2 As System.Data.DataSet
            Dim AdoSelQuerySiteTable As String
            Dim CommandOdbc As System.Data.Odbc.OdbcCommand
            Dim ConnectionOdbc As System.Data.Odbc.OdbcConnection
            Dim cnSql As System.Data.SqlClient.SqlConnection
            On Error GoTo errors

            Begin = DoubleApostrophe(Trim(Begin))

300:
            nSize = UBound(PTR_ID)

400:
            If nSize > 0 Then
                For i = 1 To nSize
                    szCSIDStr = szCSIDStr & CStr(PTR_ID(i)) & ","
                Next i
                If Right(szCSIDStr, 1) = "," Then szCSIDStr = Left(szCSIDStr, Len(szCSIDStr) - 1)
            End If
            If g_IsEvdario Then
                whereClause = " Subscriber.subscriber_status = " & 5
            Else
                whereClause = " Subscriber.subscriber_status = " & 2
            End If

            If nSize > 0 Then
                If InStr(szCSIDStr, ",") Then
                    whereClause = whereClause & " AND (Panel.Panel_type_Rev_id IN (" & szCSIDStr & "))"
                Else
                    whereClause = whereClause & " AND (Panel.Panel_type_Rev_id = " & szCSIDStr & ")"
                End If
            End If
            If Len(Begin) > 0 Then includeBegin = True
			BeginAccNum.Value = "%"
            Select Case nIndex
                Case 4 'bus sort
                    If includeBegin Then
                        whereClause = whereClause & " AND (Subscriber.business LIKE '" & Begin & BeginAccNum.Value & "')"
                    End If
                    ' As in AllTemplatesForPaging, only index 4 sets a filter and an ORDER BY;
                    ' other indexes return the rows unordered.
                    order_by = " ORDER BY Subscriber_status, Subscriber.business"
            End Select

            cnSql = New System.Data.SqlClient.SqlConnection
            If cnSql Is Nothing Then Exit Property

            DBTempTrack2 = New System.Data.DataSet

            AdoSelQuerySiteTable = " SELECT "
            AdoSelQuerySiteTable = AdoSelQuerySiteTable & "Subscriber.Business, Subscriber.Business as Panel_Name"
            AdoSelQuerySiteTable = AdoSelQuerySiteTable & ", Subscriber.Account_id"
            AdoSelQuerySiteTable = AdoSelQuerySiteTable & ", Subscriber.panel_ID "
            AdoSelQuerySiteTable = AdoSelQuerySiteTable & ", Subscriber.last_name "
            AdoSelQuerySiteTable = AdoSelQuerySiteTable & ", Panel.panel_type_rev_id "
            AdoSelQuerySiteTable = AdoSelQuerySiteTable & " FROM "

            AdoSelQuerySiteTable = AdoSelQuerySiteTable & "( panel INNER JOIN Subscriber"
            If gODBC Then
                AdoSelQuerySiteTable = AdoSelQuerySiteTable
            End If
            AdoSelQuerySiteTable = AdoSelQuerySiteTable & " ON panel.Panel_ID = Subscriber.panel_ID)"

            AdoSelQuerySiteTable = AdoSelQuerySiteTable & " WHERE " & whereClause & order_by


            ' The ODBC connection opened here is closed at ExitHere on both the success path and
            ' the error path.
            ConnectionOdbc = New System.Data.Odbc.OdbcConnection(gStr_connect)
            ConnectionOdbc.Open()
            CommandOdbc = ConnectionOdbc.CreateCommand
            CommandOdbc.CommandText = AdoSelQuerySiteTable
            CommandOdbc.CommandTimeout = 90000

            Dim da As New System.Data.Odbc.OdbcDataAdapter
            Dim cmd As New System.Data.Odbc.OdbcCommand(AdoSelQuerySiteTable, ConnectionOdbc)
            da.SelectCommand = cmd
            ' Without a table name, Fill puts the rows into the DataSet's default table, named
            ' Table.
            da.Fill(DBTempTrack2)

            AllTemplatesForPaging_pri = DBTempTrack2

            DBTempTrack2 = Nothing

ExitHere:
            If Not ConnectionOdbc Is Nothing Then ConnectionOdbc.Close()

            Exit Property
errors:
			Select Case Err.Number
				Case 9
					If Erl() = 300 Then
						nSize = 0
						Resume Next
					End If
				Case Else
                    MsgBox(ErrorToString(), MsgBoxStyle.Critical, I18N(9001, "All Templates for Paging"))
			End Select
			Resume ExitHere
			Resume
		End Get
	End Property
    ''' <summary>
    ''' Fetches one page of the subscriber search through the proc_Paging_Customers stored
    ''' procedure, which applies the filters, the sort and the 1024-row paging on the server. The
    ''' total number of matches goes into TotalRowCount. PTR_ID is read from index 0 with zero
    ''' entries skipped, as in AllSubscribers_Pri.
    ''' </summary>
    Public ReadOnly Property AllSubscribers_Paging(ByVal nIndex As Short, ByVal rcvr As String, ByVal AccBegin As String, ByVal PTR_ID() As Integer, ByVal subscriber_status As Short, ByVal nPageNo As Short, ByVal SortStr As String, ByVal dtStart As String, ByVal dtEnd As String) As System.Data.DataSet
        Get
            Dim i As Short
            Dim nSize As Short
            Dim szCSIDStr As String
            Dim BeginAccNum As New Microsoft.VisualBasic.Compatibility.VB6.FixedLengthString(1)
            Dim rstCustomers As System.Data.DataSet
            Dim record_Deleted As Short
            Dim da As System.Data.Odbc.OdbcDataAdapter
            Dim objParam As System.Data.Odbc.OdbcParameter
            Dim objconn As System.Data.Odbc.OdbcConnection
            Dim objcmd As System.Data.Odbc.OdbcCommand
            Dim cn As ADODB.Connection
            Dim cnGates As System.Data.Odbc.OdbcConnection
            On Error GoTo errors

            If subscriber_status = 1 Then
                record_Deleted = 0
            ElseIf subscriber_status = 0 Then
                record_Deleted = 1
            Else
                record_Deleted = subscriber_status
            End If

            AccBegin = Trim(AccBegin)
            rcvr = Trim(rcvr)


            ' Here UBound plus one is the element count. This line has no 300 label, so error 9
            ' from an uninitialized array ends the call through the handler with no DataSet and no
            ' message.
            nSize = UBound(PTR_ID, 1) + 1
            If nSize > 0 Then
                For i = 0 To nSize - 1
                    If PTR_ID(i) <> 0 Then
                        szCSIDStr = szCSIDStr & CStr(PTR_ID(i)) & ","
                    End If
                Next i
                If Right(szCSIDStr, 1) = "," Then szCSIDStr = Left(szCSIDStr, Len(szCSIDStr) - 1)
            End If
            cn = New ADODB.Connection
            cnGates = New System.Data.Odbc.OdbcConnection
            If cn Is Nothing Then Exit Property

            da = New System.Data.Odbc.OdbcDataAdapter
            objconn = New System.Data.Odbc.OdbcConnection(gStr_connect)
            objcmd = objconn.CreateCommand()
            ' The twelve ? markers bind by position, in the order the parameters are added below:
            ' page, rows per page, status, paired status, receiver group, panel type list, account
            ' prefix, start date, end date, index, sort text and the output total.
            objcmd.CommandText = "{call proc_Paging_Customers(?,?,?,?,?,?,?,?,?,?,?,?)}"
            objcmd.CommandTimeout = 90000
            objcmd.CommandType = System.Data.CommandType.StoredProcedure

            objParam = New System.Data.Odbc.OdbcParameter("@Page", SqlDbType.Int)
            ' Unlike AllSubscribers, here nPageNo selects which page the procedure returns.
            objParam.Value = CInt(nPageNo)
            objcmd.Parameters.Add(objParam)

            objParam = New System.Data.Odbc.OdbcParameter("@RecsPerPage", SqlDbType.Int)
            objParam.Value = CInt("1024")
            objcmd.Parameters.Add(objParam)

            objParam = New System.Data.Odbc.OdbcParameter("@subscriber_status", SqlDbType.TinyInt)
            objParam.Value = subscriber_status
            objcmd.Parameters.Add(objParam)

            objParam = New System.Data.Odbc.OdbcParameter("@Record_Deleted", SqlDbType.TinyInt)
            objParam.Value = record_Deleted
            objcmd.Parameters.Add(objParam)

            objParam = New System.Data.Odbc.OdbcParameter("@Receiver_Group", SqlDbType.NVarChar)
            ' Because of the Or, any string that is not Nothing, even an empty one, is sent as a
            ' value, and only Nothing becomes DBNull. Trim above turns a Nothing rcvr into an
            ' empty string, so the receiver group is always sent as a value.
            If Not rcvr Is Nothing Or Not String.IsNullOrEmpty(rcvr) Then
                objParam.Value = rcvr
            Else
                objParam.Value = System.DBNull.Value
            End If
            objcmd.Parameters.Add(objParam)

            objParam = New System.Data.Odbc.OdbcParameter("@panel_type_rev_id", SqlDbType.VarChar)
            ' szCSIDStr stays Nothing when no nonzero id was found, so the panel type list is then
            ' sent as DBNull.
            If Not szCSIDStr Is Nothing Or Not String.IsNullOrEmpty(szCSIDStr) Then
                objParam.Value = szCSIDStr
            Else
                objParam.Value = System.DBNull.Value
            End If
            objcmd.Parameters.Add(objParam)

            objParam = New System.Data.Odbc.OdbcParameter("@BeginAccNum", SqlDbType.VarChar)
            If Not AccBegin Is Nothing Or Not String.IsNullOrEmpty(AccBegin) Then
                objParam.Value = AccBegin
            Else
                objParam.Value = System.DBNull.Value
            End If
            objcmd.Parameters.Add(objParam)

            objParam = New System.Data.Odbc.OdbcParameter("@StartDate", SqlDbType.DateTime)
            If Not dtStart Is Nothing Or Not String.IsNullOrEmpty(dtStart) Then
                ' Dates are passed as text in the yyyy-mm-dd hh:nn:ss pattern, where nn means
                ' minutes in VB format strings; a Nothing date is sent as DBNull.
                objParam.Value = VB6.Format(dtStart, "yyyy-mm-dd hh:nn:ss")
            Else
                objParam.Value = System.DBNull.Value
            End If
            objcmd.Parameters.Add(objParam)

            objParam = New System.Data.Odbc.OdbcParameter("@EndDate", SqlDbType.DateTime)
            If Not dtEnd Is Nothing Or Not String.IsNullOrEmpty(dtEnd) Then
                objParam.Value = VB6.Format(dtEnd, "yyyy-mm-dd hh:nn:ss")
            Else
                objParam.Value = System.DBNull.Value
            End If
            objcmd.Parameters.Add(objParam)

            objParam = New System.Data.Odbc.OdbcParameter("@Index", SqlDbType.Int)
            ' An nIndex of -1 is sent as 0.
            If nIndex <> -1 Then
                objParam.Value = nIndex
            Else
                objParam.Value = 0
            End If
            objcmd.Parameters.Add(objParam)

            objParam = New System.Data.Odbc.OdbcParameter("@SortStr", SqlDbType.VarChar)
            ' A SortStr that is Nothing or only blanks is replaced by ordering on receiver group,
            ' then account number. A non-blank SortStr is sent untrimmed.
            If SortStr IsNot Nothing Then
                If Not String.IsNullOrEmpty(SortStr.Trim()) Then
                    If SortStr.Trim() <> "" Then
                        objParam.Value = SortStr
                    Else
                        objParam.Value = "CompiranhaView.Receiver_Group, CompiranhaView.account_number"
                    End If
                Else
                    objParam.Value = "CompiranhaView.Receiver_Group, CompiranhaView.account_number"
                End If
            Else
                objParam.Value = "CompiranhaView.Receiver_Group, CompiranhaView.account_number"
            End If
            objcmd.Parameters.Add(objParam)

            Dim TotalRec As Integer = 0
            objParam = New System.Data.Odbc.OdbcParameter("@TotalRec", SqlDbType.Int)
            ' Declared as Output so the twelfth marker is bound; the total itself is taken from
            ' the result tables below.
            objParam.Direction = ParameterDirection.Output
            objParam.Value = TotalRec
            objcmd.Parameters.Add(objParam)

            rstCustomers = New System.Data.DataSet()

            objconn.Open()

            da.SelectCommand = objcmd
            ' Fill opens no connection of its own here because objconn is already open; the
            ' DataSet receives one table per result set the procedure returns.
            da.Fill(rstCustomers)

            ' The MariaDB ODBC driver (the SQL Server stand-in) fills the OUT parameter with its value's text bytes under
            ' Mono; it hands the value back as the last result set too, which is read here.
            TotalRowCount = rstCustomers.Tables(rstCustomers.Tables.Count - 1).Rows(0)("TotalRec")

            If rstCustomers.Tables.Count > 0 Then
                AllSubscribers_Paging = rstCustomers
            End If
ExitHere:
            If Not objconn Is Nothing Then objconn.Close()

            Exit Property

errors:
            Select Case Err.Number
                Case 9
                    If Erl() = 300 Then
                        nSize = 0
                        Resume Next
                    End If
                Case Else
                    MsgBox(ErrorToString(), MsgBoxStyle.Critical, "All Subscribers")
            End Select
            Resume ExitHere
            Resume
        End Get
    End Property

    Public ReadOnly Property TotalRecords(ByVal nIndex As Short, _
                                         ByVal rcvr As String, _
                                         ByVal AccBegin As String, _
                                         ByVal PTR_ID() As Integer, _
                                         ByVal subscriber_status As Short, _
                                         ByVal nPageNo As Short, _
                                         ByVal SortStr As String, _
                                         ByVal dtStart As String, _
                                         ByVal dtEnd As String _
                                         ) As Integer
        Get
            Dim i As Short
            Dim nSize As Short
            Dim szCSIDStr As String
            Dim BeginAccNum As New Microsoft.VisualBasic.Compatibility.VB6.FixedLengthString(1)
            Dim record_Deleted As Short
            Dim objcmd As System.Data.OleDb.OleDbCommand
            Dim objds As System.Data.DataSet
            Dim ParamOrder As System.Data.OleDb.OleDbParameter
            ' Errors go directly to ExitHere, so failures are silent and the result keeps its
            ' default 0.
            On Error GoTo ExitHere

            If subscriber_status = 1 Then
                record_Deleted = 0
            ElseIf subscriber_status = 0 Then
                record_Deleted = 1
            Else
                record_Deleted = subscriber_status
            End If


            AccBegin = Trim(AccBegin)
            rcvr = Trim(rcvr)

            ' A Nothing PTR_ID is tested before UBound, so nSize stays 0 and the panel type list
            ' is sent as DBNull.
            If Not PTR_ID Is Nothing Then
                nSize = UBound(PTR_ID, 1) + 1
            End If
            If nSize > 0 Then
                For i = 0 To nSize - 1
                    If PTR_ID(i) <> 0 Then
                        szCSIDStr = szCSIDStr & CStr(PTR_ID(i)) & ","
                    End If
                Next i

                If Microsoft.VisualBasic.Right(szCSIDStr, 1) = "," Then szCSIDStr = Microsoft.VisualBasic.Left(szCSIDStr, Len(szCSIDStr) - 1)
            End If

            Dim cn As New ADODB.Connection
            Dim cnGates As New System.Data.OleDb.OleDbConnection

            If cn Is Nothing Then Return Nothing


            cn.ConnectionString = gStr_connect
            cnGates.ConnectionString = gStr_connect
            Dim CMDConn As New System.Data.OleDb.OleDbCommand

            cn.ConnectionTimeout = 1000
            cn.CommandTimeout = 1000
            cn.Open(gStr_connect)

            Dim m_connection As New ADODB.Connection
            m_connection.ConnectionString = gStr_connect
            m_connection.Open()

            objcmd = New System.Data.OleDb.OleDbCommand()
            ' With CommandType StoredProcedure, the OLE DB provider builds the call from the
            ' procedure name and binds the parameters in the order they are added.
            objcmd.CommandType = System.Data.CommandType.StoredProcedure
            objcmd.CommandText = "proc_Paging_Customers"
            objcmd.Connection = cnGates

            ParamOrder = New System.Data.OleDb.OleDbParameter("@Page", SqlDbType.Int)
            ParamOrder.Value = CInt(nPageNo)
            objcmd.Parameters.Add(ParamOrder)

            ParamOrder = New System.Data.OleDb.OleDbParameter("@RecsPerPage", SqlDbType.Int)
            ParamOrder.Value = CInt("1024")
            objcmd.Parameters.Add(ParamOrder)

            ParamOrder = New System.Data.OleDb.OleDbParameter("@subscriber_status", SqlDbType.TinyInt)
            ParamOrder.Value = subscriber_status
            objcmd.Parameters.Add(ParamOrder)

            ParamOrder = New System.Data.OleDb.OleDbParameter("@Record_Deleted", SqlDbType.TinyInt)
            ParamOrder.Value = record_Deleted
            objcmd.Parameters.Add(ParamOrder)

            ParamOrder = New System.Data.OleDb.OleDbParameter("@Receiver_Group", SqlDbType.NVarChar)
            If Not rcvr Is Nothing Or Not String.IsNullOrEmpty(rcvr) Then
                ParamOrder.Value = rcvr
            Else
                ParamOrder.Value = System.DBNull.Value
            End If
            objcmd.Parameters.Add(ParamOrder)

            ParamOrder = New System.Data.OleDb.OleDbParameter("@panel_type_rev_id", SqlDbType.VarChar)
            If Not szCSIDStr Is Nothing Or Not String.IsNullOrEmpty(szCSIDStr) Then
                ParamOrder.Value = szCSIDStr
            Else
                ParamOrder.Value = System.DBNull.Value
            End If
            objcmd.Parameters.Add(ParamOrder)

            ParamOrder = New System.Data.OleDb.OleDbParameter("@BeginAccNum", SqlDbType.VarChar)
            If Not AccBegin Is Nothing Or Not String.IsNullOrEmpty(AccBegin) Then
                ParamOrder.Value = AccBegin
            Else
                ParamOrder.Value = System.DBNull.Value
            End If
            objcmd.Parameters.Add(ParamOrder)

            ParamOrder = New System.Data.OleDb.OleDbParameter("@StartDate", SqlDbType.DateTime)
            If Not dtStart Is Nothing Or Not String.IsNullOrEmpty(dtStart) Then
                ParamOrder.Value = VB6.Format(dtStart, "yyyy-mm-dd hh:nn:ss")
            Else
                ParamOrder.Value = System.DBNull.Value
            End If
            objcmd.Parameters.Add(ParamOrder)

            ParamOrder = New System.Data.OleDb.OleDbParameter("@EndDate", SqlDbType.DateTime)
            If Not dtEnd Is Nothing Or Not String.IsNullOrEmpty(dtEnd) Then
                ParamOrder.Value = VB6.Format(dtEnd, "yyyy-mm-dd hh:nn:ss")
            Else
                ParamOrder.Value = System.DBNull.Value
            End If
            objcmd.Parameters.Add(ParamOrder)

            ParamOrder = New System.Data.OleDb.OleDbParameter("@Index", SqlDbType.Int)
            If nIndex <> -1 Then
                ParamOrder.Value = nIndex
            Else
                ParamOrder.Value = 0
            End If
            objcmd.Parameters.Add(ParamOrder)

            ParamOrder = New System.Data.OleDb.OleDbParameter("@SortStr", SqlDbType.VarChar)
            If SortStr IsNot Nothing Then
                If Not String.IsNullOrEmpty(SortStr.Trim()) Then
                    If SortStr.Trim() <> "" Then
                        ParamOrder.Value = SortStr
                    Else
                        ParamOrder.Value = "CompiranhaView.Receiver_Group, CompiranhaView.account_number"
                    End If
                Else
                    ParamOrder.Value = "CompiranhaView.Receiver_Group, CompiranhaView.account_number"
                End If
            Else
                ParamOrder.Value = "CompiranhaView.Receiver_Group, CompiranhaView.account_number"
            End If
            objcmd.Parameters.Add(ParamOrder)

            Dim TotalRec As Integer = 0
            ParamOrder = New System.Data.OleDb.OleDbParameter("@TotalRec", SqlDbType.Int)
            ParamOrder.Direction = ParameterDirection.Output
            ParamOrder.Value = TotalRec
            objcmd.Parameters.Add(ParamOrder)

            cnGates.Open()

            objcmd.Connection = cnGates
            Dim da As New System.Data.OleDb.OleDbDataAdapter(objcmd)
            objds = New DataSet()
            ' The procedure runs twice, once for Fill and again for ExecuteNonQuery, and the
            ' output parameter is read after the second run.
            da.Fill(objds)
            objcmd.ExecuteNonQuery()
            ' The output value is read by parameter name from the command's collection after
            ' execution.
            TotalRowCount = objcmd.Parameters("@TotalRec").Value
            TotalRecords = TotalRowCount

ExitHere:
            ' Each connection is closed only if it is open, so this block serves both the success
            ' path and the error jump.
            If Not cn Is Nothing AndAlso cn.State = 1 Then cn.Close()
            If Not m_connection Is Nothing AndAlso m_connection.State = 1 Then m_connection.Close()
            If Not cnGates Is Nothing AndAlso cnGates.State = ConnectionState.Open Then cnGates.Close()
            Exit Property

Handler:
            Select Case Err.Number
                Case 9
                    If Erl() = 300 Then
                        nSize = 0
                        Resume Next
                    End If
                Case Else
                    MsgBox(ErrorToString(), MsgBoxStyle.Critical, "All Subscribers")
            End Select
            Resume ExitHere
            Resume
        End Get
    End Property

End Class
