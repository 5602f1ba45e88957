' Reads, checks, creates, updates and purges subscriber accounts and the panel rows they point to,
' using ADODB against the tables named in its SQL. Reads mostly build a SQL string, run it through
' clsDisconnectedRecordset.Execute, then close and release the result. Writes either pass SQL to
' ExecuteSQLQueries or open a keyset recordset on a write connection string and copy fields into
' it. Add inserts a panel row, then a panel_e2 row, then the subscriber row, while Purge removes
' child tables before their parents and deletes the panel last. The gODBC flag chooses between two
' SQL dialects for deletes, date literals and flag values, and many methods trap errors with On
' Error GoTo to return a numeric code or raise again with Err.Number replaced.
Option Strict Off
Option Explicit On

Imports System.Windows.Forms
Imports PTDBServerDNET.clsDBProduct
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

''' <summary>
''' The ProgId attribute lets COM clients create the class by the name
''' "DBSubscriber_NET.DBSubscriber". The constructor at the end of the class runs
''' Class_Initialize_Renamed before any other member is used.
''' </summary>
<System.Runtime.InteropServices.ProgIdAttribute("DBSubscriber_NET.DBSubscriber")> Public Class DBSubscriber


    ''' <summary>
    ''' MarkJobsForDeletion writes this state into Unattended_Batches.State.
    ''' </summary>
    Private Const DB_JOB_STT_DELETE As Short = 10
    ''' <summary>
    ''' MarkJobsForDeletion leaves batches in this state and in DB_JOB_STT_RESCHEDULING alone. A
    ''' batch in state 2 or 1 keeps its state while the account's other batches move to
    ''' DB_JOB_STT_DELETE.
    ''' </summary>
    Private Const DB_JOB_STT_PROCESSING As Short = 2
    Private Const DB_JOB_STT_RESCHEDULING As Short = 1
    ''' <summary>
    ''' Only Add reads this flag. When it is True, a new normal account (not a template) gets
    ''' class_ID 1 in its subscriber row.
    ''' </summary>
    Public g_IsPAc As Boolean = False

    ''' <summary>
    ''' Update and the PanelData setter raise this just before they return a failure code. ErrorCode
    ''' is 700, 701, 703, 721 or 722, and msg is an empty string in every call shown here.
    ''' </summary>
    Public Event ValidationError(ByRef ErrorCode As Short, ByRef msg As String)

    Public WriteOnly Property SessionConnect() As ADODB.Recordset
        Set(ByVal Value As ADODB.Recordset)
            ' The class stores nothing. The recordset goes straight to PanelDBMain.SetSessionInfo,
            ' so setting it again just passes the new recordset on.
            Call PanelDBMain.SetSessionInfo(Value)
        End Set
    End Property

    ''' <summary>
    ''' Because this is the Default property, obj(panel_id) reads it. It returns the stored
    ''' new_upload flag of the panel. NewUploadSet writes that flag as 1 under gODBC and -1
    ''' otherwise, and NewUploadClear writes 0, so callers should test for non-zero rather than one
    ''' value. A missing panel, a Null column and a Nothing result from Execute all give 0.
    ''' </summary>
    Default Public ReadOnly Property NewUpload(ByVal panel_id As Integer) As Short
        Get
            On Error GoTo L1

            Dim clsDisconnRS As clsDisconnectedRecordset
            Dim rc As Short
            Dim rs As ADODB.Recordset
            Dim sql As String

            sql = "SELECT new_upload FROM panel"
            sql = sql & " WHERE panel_id = " & panel_id
            rs = New ADODB.Recordset
            clsDisconnRS = New clsDisconnectedRecordset
            ' Execute returns its own recordset and replaces the one created two lines up. Only
            ' the returned recordset is checked and closed below.
            rs = clsDisconnRS.Execute(sql)

            If Not rs Is Nothing Then
                If rs.EOF Then
                    rc = 0
                ElseIf Not IsDBNull(rs.Fields(0).Value) Then
                    ' Option Strict Off lets the field value convert to Short here without an
                    ' explicit cast.
                    rc = rs.Fields(0).Value
                Else
                    rc = 0
                End If
            Else
                rc = 0
            End If

' Cleanup closes the recordset if its State is 1 (open), releases the helper and returns rc.
L0:
            If Not rs Is Nothing Then
                If rs.State = 1 Then 'if it is open
                    rs.Close()
                End If
                rs = Nothing
            End If
            If Not clsDisconnRS Is Nothing Then
                clsDisconnRS = Nothing
            End If
            NewUpload = rc
            Exit Property

L1:
            Select Case Err.Number
                Case Else
                    rc = 0
                    Err.Number = rc
                    Err.Raise(Err.Number, Err.Source, Err.Description)
            End Select
            Resume L0
            Resume
        End Get
    End Property

    ''' <summary>
    ''' Copies the source account's e2_new data and non-E2 features onto the target panel, then
    ''' writes one history row on the target. Stops early when the two accounts share a panel,
    ''' when the source has no panel type revision, or when the revisions differ. Returns -1
    ''' (RC_SUCCESS) when copied, 713, 718 or 717 when stopped, 715 when the E2 write failed.
    ''' </summary>
    Public Function Copy(ByVal FromAccount_id As Integer, ByVal ToAccount_id As Integer) As Integer
        'purpose:  copy all old subscriber data from one account to a new account.  Note that the new account
        'must already exist and have a panel revision set.  No subscriber data will be overwritten.  It us up
        'to the client program to assure that data is not overwritten

        'Parameters:
        'From_Account_id-Current subscriber to copy data from
        'To_Account_id-New subscriber to receive copied data

        'PreCondition:
        'From subscriber must exist in table
        'To subscriber must exist in table
        'No change to information in subscriber table
        'To Panel Revision must be the same as From Panel Revision
        'To Panel MUST have been initialized

        On Error GoTo L1
        Dim from_panel_id As Integer
        Dim panel_type_rev_id As Integer
        Dim rec_History As ADODB.Recordset
        Dim to_panel_id As Integer
        Dim to_panel_type_rev_id As Integer
        Dim objE2Data As DBe2Segment
        Dim objNonE2 As DBNonE2Data
        Dim objPanel As DBPanel
        Dim objHistory As DBHistory
        Dim rc As Integer
        Dim e2_seg As Byte()
        Dim curr_history As Short
        Dim ret_history As Integer

        'purpose:  copy complete set of E2 data from From template to  To template
        'PreCondition:  Both templates must exist or only edits to E2file are performed.

        'Precondition: Both tables must have the same version data structure

        from_panel_id = FindPanelID(FromAccount_id, "")
        ' FindPanelID returns 0 when no subscriber row matches. Two missing accounts therefore
        ' both give 0, and the equality test below returns 713, just as it does when the same
        ' account is passed twice.
        to_panel_id = FindPanelID(ToAccount_id, "")

        ' If both accounts share one panel, the Delete on the target below would remove the same
        ' non-E2 rows the copy then reads. Stopping here avoids that.
        If (from_panel_id = to_panel_id) Then
            Copy = 713
            Exit Function
        End If

        'Find the Panel Type for the old account ID
        objPanel = New DBPanel
        ' Both type revisions are read before any write, so the checks below can stop the copy
        ' with nothing changed. Only the source is tested for a value of 0 or less, which returns
        ' 718. A target with revision 0 and a positive source then fails the equality test with
        ' 717.
        panel_type_rev_id = objPanel.get_DBPanelTypeRevision(from_panel_id)
        to_panel_type_rev_id = objPanel.get_DBPanelTypeRevision(to_panel_id)
        objPanel = Nothing

        'precondition:  Panel_type and Panel_times_Revision must be the same
        If (panel_type_rev_id <= 0) Then
            Copy = 718
            Exit Function
        End If

        'PreCondition:  Both templates must exist or only edits to E2file are performed.
        If panel_type_rev_id <> to_panel_type_rev_id Then

            Copy = 717
            Exit Function
        End If

        'E2File stuff first
        objE2Data = New DBe2Segment

        'Read e2 from one account
        e2_seg = objE2Data(from_panel_id, "e2_new")
        'write it to the other account
        rc = objE2Data.E2_Write_Data(to_panel_id, e2_seg, "e2_new")
        ' A failed E2 write sets 715 but does not stop the method. The non-E2 copy and the history
        ' row still run, and 715 survives because the final assignment only replaces a zero
        ' result.
        If (rc <> RC_SUCCESS) Then
            Copy = 715
        End If

        objE2Data = Nothing

        '***************************************************************************

        'Now Non_e2_Data stuff
        objNonE2 = New DBNonE2Data

        'Delete all the old Non_E2_Features for the new panel
        rc = objNonE2.Delete(to_panel_id)

        ' Delete runs first, so the target's old non-E2 rows are gone before the source's rows are
        ' copied in. The results of Delete and Copy both land in rc, which SaveRec overwrites
        ' below.
        rc = objNonE2.Copy(from_panel_id, to_panel_id)

        objNonE2 = Nothing

        objHistory = New DBHistory
        rec_History = New ADODB.Recordset
        ' The recordset from make_history_recordset is opened with no source and given one row.
        ' SaveRec below stores that row against the target panel.
        rec_History = objHistory.make_history_recordset()

        With rec_History
            .Open()
            .AddNew()
            ' These are fixed values for the one history row a copy writes. Default_Renamed writes
            ' the same layout with global_feature_id 1305 and "defaulted data".
            .Fields("global_feature_id").Value = CShort(2857)
            .Fields("feature_index").Value = 1
            .Fields("old_value").Value = "old data"
            .Fields("new_value").Value = "copied data"
            .Update()
        End With

        ' curr_history is never assigned in this method, so SaveRec receives 0 for it.
        rc = objHistory.SaveRec(rec_History, curr_history, to_panel_id, ret_history)
        ' Copy is still 0 here unless the E2 write failed. Example: the E2 write succeeds and
        ' SaveRec returns RC_SUCCESS, so Copy becomes RC_SUCCESS. If the E2 write had failed, Copy
        ' would stay 715 whatever SaveRec returns.
        If Copy = 0 Then Copy = rc


        rec_History = Nothing
        objHistory = Nothing


L0:
        Exit Function
L1:
        Select Case Err.Number
            Case Else
                Err.Number = rc
                Err.Raise(Err.Number, Err.Source, Err.Description)
        End Select
        Resume L0
        Resume


    End Function

    ''' <summary>
    ''' Returns 712 for an account whose stored subscriber_status is 0. Otherwise it writes the
    ''' panel's e2_new segment, deletes its non-E2 features and saves one history row, and returns
    ''' the result of that save. Any raised error is raised again as 711.
    ''' </summary>
    Public Function Default_Renamed(ByVal account_id As Integer) As Integer
        'Will reset the account to the default Panel status.
        'After defaulting all feature will be in the default status.

        On Error GoTo L1

        Default_Renamed = 0

        ' In Visual Basic .NET both names declared on this line take the type Short.
        Dim subscriber_status, rc As Short

        Dim objE2Defaults() As Byte

        Dim objE2Data As DBe2Segment
        Dim objNonE2 As DBNonE2Data
        Dim rec_History As ADODB.Recordset
        Dim objHistory As DBHistory
        Dim panel_id, curr_history As Integer

        ' SubscriberStatus returns -1 when no row matches, so an unknown account passes this test
        ' and only a stored status of 0 stops here. Example: a missing account gives -1, which is
        ' not 0, and the method carries on with panel_id 0 from FindPanelID.
        If SubscriberStatus(account_id) = 0 Then
            rc = 712
            GoTo L0
        End If

        'Find the Template ID in the  using the template_name
        'That is the primary key for the subscriber table so we will only receive one record
        panel_id = FindPanelID(account_id)

        objE2Data = New DBe2Segment
        ' This writes the e2_new segment, the same segment Copy reads from one panel and writes to
        ' another.
        rc = objE2Data.E2_Write_Data(panel_id, objE2Defaults, "e2_new")
        objE2Data = Nothing

        objNonE2 = New DBNonE2Data
        ' rc from the E2 write and from this delete is overwritten by SaveRec below, so neither
        ' result reaches the caller.
        rc = objNonE2.Delete(panel_id)
        objNonE2 = Nothing

        objHistory = New DBHistory
        rec_History = New ADODB.Recordset
        rec_History = objHistory.make_history_recordset()

        With rec_History
            .Open()
            .AddNew()
            .Fields("global_feature_id").Value = CShort(1305)
            .Fields("feature_index").Value = 1
            .Fields("old_value").Value = "old data"
            .Fields("new_value").Value = "defaulted data"
            .Update()
        End With

        ' subscriber_status is never assigned, so 0 is passed for it.
        rc = objHistory.SaveRec(rec_History, subscriber_status, panel_id, curr_history)
        rec_History = Nothing
        objHistory = Nothing



L0:
        ' The value returned is 712 from the guard above, or whatever SaveRec returned.
        Default_Renamed = rc
        Exit Function

L1:
        Select Case Err.Number
            Case Else
                ' Any failure is raised again with number 711 in place of the original number.
                rc = 711
                Err.Number = rc
                Err.Raise(Err.Number, Err.Source, Err.Description)
        End Select
        Resume L0
        Resume
    End Function

    Public Sub Template()
        'Reference DBe2segment, DBNonE2Data, DBPanel, DBSubscriber
    End Sub

    Public Function Migrate(ByVal new_panel_type_rev_id As Integer) As Integer
        'purpose:
        'To migrate a panel from one panel type to another maintaining feature data based on the global_feature_id.
        'Features from the Old_Panel which do not exsit in the New_panel will be logged in an audit trail but will be lost.
        'NOTE:  will the Audit Trail be lost by deleting the Panel_Type_Revision?


        'parameters:
        'new_panel_type_rev_id - the type of panel the subscriber will become

        'preCondition:
        'The subscriber must exist
        'The new panel type revision must exist in Panel_Type_revision.
        'No change to information in subscriber table
        'subscriber will not be linked to any receiver group-the calling function must link the subscriber
        'to a receiver group after the migration.


    End Function

    ''' <summary>
    ''' Undoes MarkAccountInUse by setting operator_user_id and operator_date to Null. It then
    ''' stamps date_modify on the panel's status-1 subscribers through UpdateLastModifiedTime. It
    ''' returns RC_SUCCESS; the stamp's result is kept in rc but not returned.
    ''' </summary>
    Public Function ResetAccountInUse(ByVal panel_id As Integer) As Integer

        On Error GoTo L1

        Dim rc As Integer

        ResetAccountInUse = RC_SUCCESS

        Dim Sqlqry As String

        Sqlqry = "UPDATE panel"
        Sqlqry = Sqlqry & " SET operator_user_id = Null, operator_date = Null"
        Sqlqry = Sqlqry & " WHERE panel_id = " & panel_id

        Call ExecuteSQLQueries(Sqlqry)
        rc = UpdateLastModifiedTime(panel_id)

L0:
        Exit Function
L1:
        Select Case Err.Number
            Case Else
                ' Errors go back to the caller with their original number, source and description.
                Err.Raise(Err.Number, Err.Source, Err.Description)
        End Select
        Resume L0
        Resume

    End Function


    ''' <summary>
    ''' Records which operator holds the panel. CurrentUseage reads these two columns back and
    ''' ResetAccountInUse clears them. On success the function value is never assigned, so it
    ''' returns 0; a failure is raised as 720.
    ''' </summary>
    Public Function MarkAccountInUse(ByVal operator_id As Integer, ByVal panel_id As Integer) As Integer


        On Error GoTo L1
        Dim Sqlqry As String

        Sqlqry = "UPDATE panel SET Operator_User_ID = " & operator_id
        ' The ODBC path formats Date.UtcNow with ODBC_DateToSQL. The other path passes the OLE
        ' Automation value of Now to JET_DateToSQL.
        If (gODBC) Then
            Sqlqry = Sqlqry & ", Operator_date = " & ODBC_DateToSQL(Date.UtcNow)
        Else
            Sqlqry = Sqlqry & ", Operator_date = " & JET_DateToSQL(Now.ToOADate)
        End If
        Sqlqry = Sqlqry & " WHERE Panel_ID = " & panel_id
        Call ExecuteSQLQueries(Sqlqry)

L0:
        Exit Function
L1:
        Select Case Err.Number
            Case Else
                MarkAccountInUse = 720
                Err.Number = MarkAccountInUse
                Err.Raise(Err.Number, Err.Source, Err.Description)
        End Select
        Resume L0
        Resume

    End Function

    ''' <summary>
    ''' Writes the new revision as an unquoted number, while UpdatePanelRevID writes the same column
    ''' as a quoted literal. Returns RC_SUCCESS; errors are raised with their original number.
    ''' </summary>
    Public Function ChangePanelType(ByVal panel_id As Integer, ByVal new_panel_type_rev_id As Integer) As Integer

        On Error GoTo L1

        Dim rc As Integer

        rc = RC_SUCCESS

        Dim Sqlqry As String

        Sqlqry = "UPDATE panel SET panel_type_rev_id = " & new_panel_type_rev_id
        Sqlqry = Sqlqry & " WHERE panel_id = " & panel_id
        Call ExecuteSQLQueries(Sqlqry)


L0:
        ChangePanelType = rc
        Exit Function

L1:
        rc = 0
        Select Case Err.Number
            Case Else
                Err.Raise(Err.Number, Err.Source, Err.Description)
        End Select
        Resume L0
        Resume


    End Function

    ''' <summary>
    ''' Here RC_SUCCESS signals a duplicate: the name belongs to a different account. A result of 0
    ''' means the name is free or already belongs to account_id. Update treats -1 as a duplicate,
    ''' and Add treats any non-zero result as one.
    ''' </summary>
    Public Function checkForDuplicateTemplate(ByVal account_id As Integer, ByVal TemplateName As String, ByVal Panel_Type_rev_id As Integer) As Short
        Dim ret_Account_id As Integer

        checkForDuplicateTemplate = RC_SUCCESS
        ' The lookup matches on the business name and the template status. Example: if name "A" is
        ' held by account 9 and account_id is 4, the lookup returns 9. Nine is neither 0 nor 4, so
        ' RC_SUCCESS stays.
        ret_Account_id = FindTemplateAccountID(TemplateName, Panel_Type_rev_id)
        If ret_Account_id = 0 Then
            'Not a duplicate
            checkForDuplicateTemplate = 0
        ElseIf (account_id = ret_Account_id) Then
            'The template exists but theis is the account_id we are editing and it okay to use it.
            checkForDuplicateTemplate = 0
        End If

    End Function

    ''' <summary>
    ''' Checks the receiver group and account number pair in both Subscriber and Site_Details.
    ''' Returns 0 when the pair is free, or when Subscriber holds it for account_id and Site_Details
    ''' does not hold it. Returns -1 in every other case, including any Site_Details match, even for
    ''' the account being edited.
    ''' </summary>
    Public Function checkForDuplicateAccount(ByVal account_id As Integer, _
                                             ByVal NewReceiverGroup As String, _
                                             ByVal NewAccountNUmber As String) _
                                                As Short

        On Error GoTo L0

        Dim ret_Account_id As Integer
        Dim ret_Acc_Id_In_Piranha As Integer
        LogTraceInfo(TRACE_LEVEL_0, "DBPanelServer    DBSubScriber    FindAccountID", "Function ENTRY")
        ' Because the result starts at -1, an error raised before the checks below returns -1.
        ' Callers read that as a duplicate.
        checkForDuplicateAccount = -1
        ret_Account_id = FindAccountID(NewReceiverGroup, NewAccountNUmber)
        ret_Acc_Id_In_Piranha = FindAccountIDInPiranha(NewReceiverGroup, NewAccountNUmber)

        LogTraceInfo(TRACE_LEVEL_0, "DBPanelServer   DBSubscriber    CheckForDuplicateAcccount", "ret_Account_id = " & ret_Account_id)

        ' Example: editing account 42 whose pair is found only as account 42 in Subscriber gives 0
        ' from the second branch. If Site_Details also holds the pair with AM_Site_ID 7, the third
        ' branch gives -1.
        If (ret_Account_id = 0 And ret_Acc_Id_In_Piranha = 0) Then
            'Not a duplicate
            checkForDuplicateAccount = 0
        ElseIf (account_id = ret_Account_id And ret_Acc_Id_In_Piranha = 0) Then
            'The account exists but this is the account_id we are editing and it okay to use it.
            checkForDuplicateAccount = 0
        ElseIf (ret_Acc_Id_In_Piranha > 0) Then
            checkForDuplicateAccount = -1
        Else
            'First Rule Violated; return error; account already exists
            checkForDuplicateAccount = -1
        End If
        LogTraceInfo(TRACE_LEVEL_0, "DBPanelServer   DBSubscriber    CheckForDuplicateAcccount", "Function EXIT")

L0:
        LogTraceError(TRACE_LEVEL_0, "DBPanelServer   DBSubscriber    CheckForDuplicateAcccount", Err.Description, Err.Number)

    End Function
    ''' <summary>
    ''' Finds a template by its name in Subscriber.business and returns its account_id, or 0 when
    ''' there is none. With several matches, the first row returned wins. There is no error handler,
    ''' so a failing query raises to the caller.
    ''' </summary>
    Public Function FindTemplateAccountID(ByVal TemplateName As String, ByVal Panel_Type_rev_id As Integer) As Integer
        Dim rs As ADODB.Recordset
        Dim clsDisconnRS As clsDisconnectedRecordset
        Dim ReturnCode As Integer
        Dim sql As String

        sql = "SELECT S.account_id, S.subscriber_status"
        sql = sql & " FROM Panel P INNER JOIN Subscriber S ON P.Panel_ID = S.panel_id"

        sql = sql & " WHERE S.business = '" & SqlText(TemplateName) & "'"

        ' g_IsEvdario picks the template status the row must have. Add uses the same switch when
        ' it creates templates.
        If g_IsEvdario Then
            sql = sql & " AND S.subscriber_status = " & SUBSCRIBER_STATUS_TEMPLATE_EVDARIO
        Else
            sql = sql & " AND S.subscriber_status = " & SUBSCRIBER_STATUS_TEMPLATE
        End If

        rs = New ADODB.Recordset
        clsDisconnRS = New clsDisconnectedRecordset

        rs = clsDisconnRS.Execute(sql)
        If rs.EOF Then
            'not there
            ReturnCode = 0
        Else ' Yep there!
            ReturnCode = rs.Fields("Account_id").Value
        End If

        If Not rs Is Nothing Then
            If rs.State = 1 Then 'open
                rs.Close()
            End If
            rs = Nothing
        End If
        If Not clsDisconnRS Is Nothing Then
            clsDisconnRS = Nothing
        End If
        FindTemplateAccountID = ReturnCode
    End Function

    Public Function FindAccountID(ByRef ReceiverGroup As String, ByRef AccountNUmber As String) As Integer
        On Error GoTo L1
        Dim clsDisconnRS As clsDisconnectedRecordset
        Dim rs As ADODB.Recordset
        Dim sql As String
        'The account number may have trailing spaces
        'seting the where clause to the LTRIM(account_number) will ignore those spaces.
        sql = "SELECT account_id, subscriber_status FROM subscriber"
        sql = sql & " WHERE receiver_group = '" & SqlText(ReceiverGroup) & "'"
        ' LTRIM on the column and LTrim on the argument strip leading spaces on both sides.
        ' Example: a stored "  1234" matches a passed "1234". FindPanelID, SubscriberStatus and
        ' the other pair lookups compare account_number exactly.
        sql = sql & " AND LTRIM(account_number) = '" & SqlText(LTrim(AccountNUmber)) & "'"

        rs = New ADODB.Recordset
        clsDisconnRS = New clsDisconnectedRecordset

        rs = clsDisconnRS.Execute(sql)
        If rs.EOF Then 'not there
            FindAccountID = 0
        Else ' Yep there!
            ' If several rows share the pair, the first row's account_id is returned.
            FindAccountID = rs.Fields("Account_id").Value
        End If

L0:
        If Not rs Is Nothing Then
            If rs.State = 1 Then 'if it is open
                rs.Close()
            End If
            rs = Nothing
        End If
        If Not clsDisconnRS Is Nothing Then
            clsDisconnRS = Nothing
        End If
        Exit Function
L1:
        ' Errors are logged and then raised to the caller.
        Call LogTraceError(0, "DBPanelServer    DBSubScriber    FindAccountID", Err.Description, Err.Number)
        Err.Raise(Err.Number, Err.Source, Err.Description)
        GoTo L0


    End Function


    ''' <summary>
    ''' Looks up the same receiver group and account number pair in Site_Details, matching Site_Name
    ''' against the group. account_number is compared exactly here, without the LTRIM that
    ''' FindAccountID uses.
    ''' </summary>
    Public Function FindAccountIDInPiranha(ByRef ReceiverGroup As String, ByRef AccountNUmber As String) As Integer
        On Error GoTo L1
        Dim clsDisconnRS As clsDisconnectedRecordset
        Dim rs As ADODB.Recordset
        Dim sql As String

        sql = "SELECT AM_Site_ID FROM Site_Details"
        sql = sql & " WHERE Site_Name = '" & SqlText(ReceiverGroup) & "'"
        sql = sql & " AND account_number = '" & SqlText(AccountNUmber) & "'"
        ' Rows flagged Is_Rollback are ignored. Returns AM_Site_ID, or 0 when there is no
        ' match; errors are raised.
        sql = sql & " AND Is_Rollback = 0"


        rs = New ADODB.Recordset
        clsDisconnRS = New clsDisconnectedRecordset

        rs = clsDisconnRS.Execute(sql)
        If rs.EOF Then 'not there
            FindAccountIDInPiranha = 0
        Else ' Yep there!
            FindAccountIDInPiranha = rs.Fields("AM_Site_ID").Value
        End If

L0:
        If Not rs Is Nothing Then
            If rs.State = 1 Then 'if it is open
                rs.Close()
            End If
            rs = Nothing
        End If
        If Not clsDisconnRS Is Nothing Then
            clsDisconnRS = Nothing
        End If
        Exit Function
L1:
        Call LogTraceError(0, "DBPanelServer    DBSubScriber    FindAccountID", Err.Description, Err.Number)
        Err.Raise(Err.Number, Err.Source, Err.Description)
        GoTo L0


    End Function

    ''' <summary>
    ''' Returns the panel_id linked to a subscriber, or 0 when no row matches. A positive account_id
    ''' takes priority, and the other two arguments are then ignored. With account_id 0 the pair is
    ''' matched exactly. No handler is set, so query errors reach the caller.
    ''' </summary>
    Public Function FindPanelID(Optional ByVal account_id As Integer = 0, Optional ByRef ReceiverGroup As String = "", Optional ByRef AccountNUmber As String = "") As Integer

        Dim clsDisconnRS As clsDisconnectedRecordset
        Dim rs As ADODB.Recordset
        Dim sql As String
        Dim ReturnCode As Integer

        sql = "SELECT panel_id  FROM subscriber"
        If account_id > 0 Then ' if given the account id then use it. Certainly easier this way
            sql = sql & " WHERE account_id = " & account_id & ""
        Else
            sql = sql & " WHERE receiver_group = '" & SqlText(ReceiverGroup) & "'"
            sql = sql & " AND account_number = '" & SqlText(AccountNUmber) & "'"
        End If
        rs = New ADODB.Recordset
        clsDisconnRS = New clsDisconnectedRecordset
        rs = clsDisconnRS.Execute(sql)

        If rs.EOF Then 'not there
            ReturnCode = 0
        Else ' Yep there!
            ' If several rows match, the first panel_id is returned.
            ReturnCode = rs.Fields(0).Value
        End If

        If Not rs Is Nothing Then
            If rs.State = 1 Then 'if it is open
                rs.Close()
            End If
            rs = Nothing
        End If
        If Not clsDisconnRS Is Nothing Then
            clsDisconnRS = Nothing
        End If
        FindPanelID = ReturnCode

    End Function

    ''' <summary>
    ''' Uses two lookups: FindPanelID turns the account into a panel_id, then the panel row gives
    ''' its revision. A missing subscriber makes the second query run with panel_id 0, and a Null
    ''' revision also gives 0.
    ''' </summary>
    Public ReadOnly Property Panel_Type_rev_id(ByVal account_id As Integer) As Integer
        Get
            'Called by:  client program and DBpanel
            'Purpose:
            'Find the panel type for this subscriber

            'Rules:
            'Subscriber must already be linked to a panel type

            Dim panel_type_id As Integer
            Dim sql As String
            Dim rs As ADODB.Recordset
            Dim clsDisconnRS As clsDisconnectedRecordset
            Dim panel_id As Integer
            panel_id = Me.FindPanelID(account_id)
            sql = "SELECT Panel_Type_Rev_ID FROM panel WHERE panel_id = " & panel_id


            rs = New ADODB.Recordset
            clsDisconnRS = New clsDisconnectedRecordset

            rs = clsDisconnRS.Execute(sql)

            If rs.EOF Then
                'not there
                panel_type_id = 0
            ElseIf IsDBNull(rs.Fields("Panel_Type_rev_id").Value) Then
                panel_type_id = 0
            Else ' Yep there!
                panel_type_id = rs.Fields("Panel_Type_rev_id").Value
            End If

            If Not rs Is Nothing Then
                If rs.State = 1 Then 'open
                    rs.Close()
                End If
                rs = Nothing
            End If
            If Not clsDisconnRS Is Nothing Then
                clsDisconnRS = Nothing
            End If
            Panel_Type_rev_id = panel_type_id
        End Get
    End Property

    ''' <summary>
    ''' Returns -1 when no subscriber row matches, which callers must tell apart from real status
    ''' values; Default_Renamed only rejects 0. The lookup uses account_id when it is positive,
    ''' otherwise the exact receiver group and account number pair.
    ''' </summary>
    Public ReadOnly Property SubscriberStatus(ByVal account_id As Integer, Optional ByVal ReceiverGroup As String = "", Optional ByVal AccountNUmber As String = "") As Short
        Get
            Dim sql As String
            Dim rs As ADODB.Recordset
            Dim clsDisconnRS As clsDisconnectedRecordset
            Dim rc As Short

            sql = "SELECT subscriber_status FROM subscriber "
            If account_id > 0 Then ' if given the account id then use it. Certainly easier this way
                sql = sql & "WHERE account_id = " & account_id
            Else
                sql = sql & " WHERE receiver_group = '" & SqlText(ReceiverGroup) & "'"
                sql = sql & " AND account_number = '" & SqlText(AccountNUmber) & "'"

            End If
            rs = New ADODB.Recordset
            clsDisconnRS = New clsDisconnectedRecordset
            rs = clsDisconnRS.Execute(sql)

            rc = -1
            If Not rs.EOF Then
                rc = rs.Fields(0).Value
            End If
            If Not rs Is Nothing Then
                If rs.State = 1 Then
                    rs.Close()
                End If
                rs = Nothing
            End If
            If Not clsDisconnRS Is Nothing Then
                clsDisconnRS = Nothing
            End If
            SubscriberStatus = rc
        End Get
    End Property

    ''' <summary>
    ''' Returns the recordset from Execute as it is, and the caller owns it. ChangeAccountNumber
    ''' only tests it for EOF. Both columns are matched exactly, across every subscriber status.
    ''' </summary>
    Public ReadOnly Property SubscriberByRcvrGrpAccountNum(ByVal ReceiverGroup As String, ByVal AccountNUmber As String) As ADODB.Recordset
        Get
            Dim sql As String
            Dim rs As ADODB.Recordset
            Dim clsDisconnRS As clsDisconnectedRecordset


            sql = "SELECT account_id, panel_id, business, last_name, first_name, subscriber_status FROM subscriber"
            sql = sql & " WHERE receiver_group = '" & SqlText(ReceiverGroup) & "'"
            sql = sql & " AND account_number = '" & SqlText(AccountNUmber) & "'"
            rs = New ADODB.Recordset
            clsDisconnRS = New clsDisconnectedRecordset
            rs = clsDisconnRS.Execute(sql)

            If Not rs Is Nothing Then
                ' Setting the local to Nothing drops only this reference. The returned object
                ' stays with the caller.
                SubscriberByRcvrGrpAccountNum = rs
                rs = Nothing
            End If
            If Not clsDisconnRS Is Nothing Then
                clsDisconnRS = Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' Returns -1 when a subscriber with SUBSCRIBER_STATUS_NORMAL_ACCOUNT and this pair is joined
    ''' to a panel row, else 0. The selected panel columns only make the join; their values are
    ''' never read.
    ''' </summary>
    Public ReadOnly Property Active(ByVal ReceiverGroup As String, ByVal AccountNUmber As String) As Integer
        Get
            Dim rc As Integer = 0
            Dim clsDisconnRS As clsDisconnectedRecordset
            Dim rs As ADODB.Recordset
            Dim sql As String

            sql = "SELECT panel.Panel_ID"
            sql = sql & " , panel.panel_type_rev_id"
            sql = sql & " FROM panel INNER JOIN Subscriber ON panel.Panel_ID = Subscriber.panel_ID "
            sql = sql & " WHERE ((Subscriber.Subscriber_status=" & SUBSCRIBER_STATUS_NORMAL_ACCOUNT & ") "
            sql = sql & " AND (Subscriber.account_number='" & SqlText(AccountNUmber) & "') AND (Subscriber.Receiver_Group='" & SqlText(ReceiverGroup) & "'))"

            rs = New ADODB.Recordset
            clsDisconnRS = New clsDisconnectedRecordset
            rs = clsDisconnRS.Execute(sql)

            If Not rs Is Nothing Then
                If Not rs.EOF Then
                    rc = -1
                End If
                If rs.State = 1 Then
                    rs.Close()
                End If
                rs = Nothing
            End If
            If Not clsDisconnRS Is Nothing Then
                clsDisconnRS = Nothing
            End If
            Active = rc
        End Get
    End Property

    Public ReadOnly Property GetReceiverGroup(ByVal ReceiverGroup As String) As ADODB.Recordset
        Get
            Dim clsDisconnRS As clsDisconnectedRecordset
            Dim rs As ADODB.Recordset
            Dim sql As String

            ' Reads the customer service phone rows stored for the receiver group in
            ' Receiver_CS_Phones.
            sql = "SELECT receiver_CS_Phone_ID, CS_Phone, Secondary_phone FROM Receiver_CS_Phones WHERE Receiver_group = '" & SqlText(ReceiverGroup) & "'"
            rs = New ADODB.Recordset
            clsDisconnRS = New clsDisconnectedRecordset
            rs = clsDisconnRS.Execute(sql)

            If Not rs Is Nothing Then
                GetReceiverGroup = rs
                If rs.State = 1 Then
                    rs.Close()
                End If
                rs = Nothing
            End If
            If Not clsDisconnRS Is Nothing Then
                clsDisconnRS = Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' Builds the feature list of a panel type revision, optionally falling back to a parent
    ''' revision. It goes through clsDBProduct rather than clsDisconnectedRecordset. It returns
    ''' Nothing when no row matches; otherwise it returns the open recordset, which the caller owns.
    ''' </summary>
    Public ReadOnly Property GetPanelFeatures(ByVal ptrid As Integer, ByVal parent_ptrid As Integer) As ADODB.Recordset
        Get
            Dim objProduct As PTDBServerDNET.clsDBProduct
            Dim rs As ADODB.Recordset
            Dim sql As String

            sql = "SELECT DISTINCTROW Panel_Features.*"
            sql = sql & " FROM Panel_Features"
            sql = sql & " WHERE Panel_Features.panel_type_rev_id=" & ptrid
            ' Rows of ptrid whose vb_start is -3 are left out. The parent rows added below are not
            ' filtered on vb_start.
            sql = sql & " AND Panel_Features.vb_start <> -3"
            If parent_ptrid > 0 Then
                sql = sql & " UNION "
                sql = sql & " SELECT p.* From Panel_Features p"
                sql = sql & " WHERE p.panel_type_rev_id= " & parent_ptrid
                ' A parent row is added only when ptrid has no row with the same
                ' Global_Feature_Id. Example: ptrid 20 defines ids 1 and 2, and parent 10 defines
                ' 2 and 3. The result holds 1 and 2 from revision 20 and 3 from revision 10. NOT
                ' EXISTS ignores vb_start, so a child row dropped by the -3 filter still hides its
                ' parent row.
                sql = sql & " AND NOT EXISTS (SELECT * FROM Panel_Features"
                sql = sql & " WHERE Panel_Features.panel_type_rev_id =" & ptrid
                sql = sql & " AND Panel_Features.Global_Feature_Id = p.Global_Feature_Id)"
            End If
            sql = sql & " ORDER BY Panel_Features.global_feature_id;"

            rs = New ADODB.Recordset
            objProduct = New PTDBServerDNET.clsDBProduct
            rs = objProduct.Execute(sql)

            If Not rs Is Nothing Then
                If Not rs.EOF Then
                    ' An empty result is closed and the property stays Nothing, so callers must
                    ' test for Nothing rather than EOF.
                    GetPanelFeatures = rs
                ElseIf rs.State = 1 Then
                    rs.Close()
                End If
                rs = Nothing
            End If
            If Not objProduct Is Nothing Then
                objProduct = Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' Runs the same query as GetPanelFeatures narrowed to one global feature id. It returns that
    ''' feature's row for ptrid, the parent's row when ptrid has none, or Nothing when neither has
    ''' it.
    ''' </summary>
    Public ReadOnly Property GetPanelFeaturesByGFID(ByVal ptrid As Integer, ByVal parent_ptrid As Integer, ByVal lGFID As Integer) As ADODB.Recordset
        Get
            Dim objProduct As PTDBServerDNET.clsDBProduct
            Dim rs As ADODB.Recordset
            Dim sql As String

            sql = "SELECT DISTINCTROW Panel_Features.*"
            sql = sql & " FROM Panel_Features"
            sql = sql & " WHERE Panel_Features.panel_type_rev_id=" & ptrid
            sql = sql & " AND Panel_Features.vb_start <> -3"
            sql = sql & " AND Panel_Features.global_feature_id =" & lGFID
            If parent_ptrid > 0 Then
                sql = sql & " UNION "
                sql = sql & " SELECT p.* From Panel_Features p"
                sql = sql & " WHERE p.panel_type_rev_id= " & parent_ptrid
                ' Both halves are limited to lGFID, so the NOT EXISTS test only decides whether
                ' the parent's row for that id is used.
                sql = sql & " AND p.global_feature_id =" & lGFID
                sql = sql & " AND NOT EXISTS (SELECT * FROM Panel_Features"
                sql = sql & " WHERE Panel_Features.panel_type_rev_id =" & ptrid
                sql = sql & " AND Panel_Features.Global_Feature_Id = p.Global_Feature_Id)"
            End If
            sql = sql & " ORDER BY Panel_Features.global_feature_id;"

            rs = New ADODB.Recordset
            objProduct = New PTDBServerDNET.clsDBProduct
            rs = objProduct.Execute(sql)

            If Not rs Is Nothing Then
                If Not rs.EOF Then
                    GetPanelFeaturesByGFID = rs
                ElseIf rs.State = 1 Then
                    rs.Close()
                End If
                rs = Nothing
            End If
            If Not objProduct Is Nothing Then
                objProduct = Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' The getter returns the row of the account's panel. The setter writes the current row of a
    ''' recordset back to that panel, one field at a time.
    ''' </summary>
    Public Property PanelData(ByVal account_id As Integer) As ADODB.Recordset
        Get
            Dim sql As String
            Dim rs As ADODB.Recordset
            Dim clsDisconnRS As clsDisconnectedRecordset

            Dim panel_id As Integer

            ' A missing account gives panel_id 0 and a recordset with no row. The returned
            ' recordset then belongs to the caller.
            panel_id = Me.FindPanelID(account_id)

            sql = "SELECT Panel_Type_Rev_ID, FBI_Version_ID, panel_phone, last_download, last_upload,"
            sql = sql & " e2_seq_number, e2_file, NetworkDeviceMACAddr FROM panel WHERE panel_id = " & panel_id

            clsDisconnRS = New clsDisconnectedRecordset
            rs = New ADODB.Recordset
            rs = clsDisconnRS.Execute(sql)

            PanelData = rs

            If Not rs Is Nothing Then
                rs = Nothing
            End If

            If Not clsDisconnRS Is Nothing Then
                clsDisconnRS = Nothing
            End If
        End Get

        Set(ByVal Value As ADODB.Recordset)

            On Error GoTo L2

            Dim idb As ADODB.Connection
            Dim rc As Integer
            Dim lpanel_id As Integer
            Dim lfieldname As String
            Dim lval As Object
            Dim recPanel As ADODB.Recordset
            Dim newSql As String

            ' With account_id 0 nothing is written and no event is raised. A property setter
            ' cannot return a value, so the 721 set here does not reach the caller.
            If account_id = 0 Then
                rc = 721
            Else
                lpanel_id = Me.FindPanelID(account_id)

                ' make sure the recordset is open!
                If Value.State <> ADODB.ObjectStateEnum.adStateOpen Then
                    ' A closed recordset is reopened with its own source before it is read. An
                    ' empty recordset raises ValidationError 722 and writes nothing.
                    Value.Open()
                End If
                If Value.EOF Then
                    RaiseEvent ValidationError(722, "") 'Subscriber_Required
                    rc = 700
                    GoTo L0
                Else
                    ' The incoming row must carry a panel_id equal to the account's own panel.
                    ' This stops a row read for one account from being written onto another
                    ' account's panel.
                    If Value.Fields("panel_id").Value <> lpanel_id Then
                        RaiseEvent ValidationError(721, "") 'Panel_ID_Invalid
                        rc = 721
                        GoTo L0
                    Else
                        recPanel = New ADODB.Recordset
                        newSql = "SELECT * FROM panel WHERE panel_id = " & lpanel_id
                        idb = New ADODB.Connection
                        ' The write uses its own connection on gStr_connect_write, with a
                        ' client-side keyset cursor and optimistic locking. That lets the row be
                        ' edited in place and saved with Update.
                        idb.ConnectionString = gStr_connect_write
                        idb.Open()
                        recPanel.CursorLocation = ADODB.CursorLocationEnum.adUseClient
                        recPanel.Open(newSql, idb, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
                        If Not recPanel.EOF Then
                            ' Every column except panel_id is copied by name, so each column of
                            ' the incoming recordset must exist in the panel table. Example: an
                            ' empty string in panel_phone is stored as Null. A 0 in e2_seq_number
                            ' is stored as 0, because "" & 0 gives "0".
                            For jj As Short = 0 To CShort(Value.Fields.Count - 1)
                                lfieldname = Value.Fields(jj).Name
                                If StrComp(lfieldname, "panel_id", vbTextCompare) <> 0 Then


                                    lval = Value.Fields(lfieldname).Value
                                    If "" & lval = "" Then
                                        recPanel.Fields(lfieldname).Value = DBNull.Value
                                    Else
                                        recPanel.Fields(lfieldname).Value = lval
                                    End If
                                End If
                            Next
                            recPanel.Update()
                            recPanel.Close()
                        Else
                            RaiseEvent ValidationError(721, "")
                            rc = 721
                            ' Besides the event, a panel row missing at this point also shows a
                            ' critical message box with text taken from I18N.
                            MsgBox(I18N(1, "could not find the panel id"), MsgBoxStyle.Critical, "Compass 2.0 Downloader")
                        End If

                    End If
                End If
            End If
L0:
            ' Cleanup runs on every path: recPanel is released, and the connection is closed if
            ' still open, then released.
            If Not recPanel Is Nothing Then
                recPanel = Nothing
            End If

            If Not idb Is Nothing Then
                If idb.State = 1 Then
                    idb.Close()
                End If
                idb = Nothing
            End If

            Exit Property


L2:
            Select Case Err.Number
                Case Else
                    Err.Number = rc
                    Err.Raise(Err.Number, Err.Source, Err.Description)
            End Select
            Resume L0
            Resume
        End Set

    End Property


    ''' <summary>
    ''' Sets the panel's new-upload flag, writing 1 under gODBC and -1 otherwise. NewUpload reads
    ''' the flag back and NewUploadClear resets it. Returns RC_SUCCESS, or raises 704.
    ''' </summary>
    Public Function NewUploadSet(ByVal panel_id As Integer) As Short


        On Error GoTo L1

        Dim start_new As Short
        If gODBC Then
            start_new = 1
        Else
            start_new = -1
        End If

        Dim rc As Short
        Dim Sqlqry As String

        Sqlqry = "UPDATE panel "
        Sqlqry = Sqlqry & " SET new_upload = " & start_new
        Sqlqry = Sqlqry & " WHERE panel_id = " & panel_id
        Call ExecuteSQLQueries(Sqlqry)

        NewUploadSet = RC_SUCCESS
L0:
        Exit Function

L1:
        rc = 704
        Select Case Err.Number
            Case Else
                Err.Number = rc
                Err.Raise(Err.Number, Err.Source, Err.Description)
        End Select
        Resume L0
        Resume
    End Function
    ''' <summary>
    ''' Resets the new_upload flag to 0, the same value NewUpload reports for a missing panel.
    ''' Returns RC_SUCCESS, or raises 704.
    ''' </summary>
    Public Function NewUploadClear(ByVal panel_id As Integer) As Short


        On Error GoTo L1

        Dim finish_new As Short = 0
        Dim rc As Short
        Dim Sqlqry As String

        Sqlqry = "UPDATE panel"
        Sqlqry = Sqlqry & " SET new_upload = " & finish_new
        Sqlqry = Sqlqry & " WHERE panel_id = " & panel_id
        Call ExecuteSQLQueries(Sqlqry)

        rc = RC_SUCCESS
L0:
        NewUploadClear = rc
        Exit Function

L1:
        rc = 704
        Select Case Err.Number
            Case Else
                Err.Number = rc
                Err.Raise(Err.Number, Err.Source, Err.Description)
        End Select
        Resume L0
        Resume
    End Function


    ''' <summary>
    ''' Copies every field of recSubscriber's current record onto the subscriber row with that
    ''' account_id, except account_id, panel_id and upsize_ts. Returns RC_SUCCESS on success,
    ''' 700 for an empty recordset, 701 for a zero, mismatched or missing account, 703 for a
    ''' duplicate, and 705 when the field copy or the save fails.
    ''' </summary>
    Public Function Update(ByVal account_id As Integer, ByVal recSubscriber As ADODB.Recordset) As Short
        'Purpose:  To update a subscriber record regardless if it is an active account or a template

        'Parameters:
        'Subscriber_Values:
        'subscriber_status -> Active account (1),Template (2);
        'Account_ID -> Assumed Primary Key;



        On Error GoTo L1

        Dim rc As Short


        Dim PanelTypeId As Integer
        Dim rs As ADODB.Recordset
        Dim sql As String
        Dim account_num As String
        Dim ReceiverGroup, names As String
        Dim Value As Object
        Dim notes_value As String
        Dim db As ADODB.Connection
        Dim check_duplicate As Short

        Dim i As Short
        Dim Templatename As String

        ' Update stays 0 until L0 copies rc into it, so any exit that skips L0 returns 0.
        Update = 0

        ' An account_id of 0 returns 701 without raising ValidationError, unlike the mismatch case
        ' below.
        If account_id = 0 Then
            rc = 701
        Else
            ' make sure the recordset is open!
            If recSubscriber.State <> ADODB.ObjectStateEnum.adStateOpen Then
                recSubscriber.Open()
            End If
            'RecordSet is not positioned in the fist record.
            If recSubscriber.EOF Then
                RaiseEvent ValidationError(700, "")
                rc = 700
            ElseIf recSubscriber.Fields("account_id").Value <> account_id Then
                ' The recordset's own account_id must equal the argument, so a row cannot be saved
                ' under another account.
                RaiseEvent ValidationError(701, "")
                rc = 701
            Else
                ' check_duplicate is set to -1 (True) just before it is tested, so the duplicate
                ' check always runs.
                check_duplicate = -1
                If check_duplicate Then
                    ' Templates are checked by name, which needs Panel_Type_rev_id and business
                    ' columns in recSubscriber. Other rows are checked by receiver group and
                    ' account number. The test below treats a result of -1 as a duplicate and
                    ' returns 703.
                    If (recSubscriber.Fields("subscriber_status").Value = SUBSCRIBER_STATUS_TEMPLATE _
                     Or recSubscriber.Fields("subscriber_status").Value = SUBSCRIBER_STATUS_TEMPLATE_EVDARIO) Then
                        ' If a Panel_Type_rev_id or business column is missing, error 3265 occurs
                        ' before any numbered label in this call has run. The handler matches none
                        ' of its labels, and the function returns 0 with nothing saved.
                        PanelTypeId = recSubscriber.Fields("Panel_Type_rev_id").Value
                        Templatename = recSubscriber.Fields("business").Value
                        rc = checkForDuplicateTemplate(account_id, Templatename, PanelTypeId)
                    Else
100:                        account_num = recSubscriber.Fields("account_number").Value
102:                        ReceiverGroup = recSubscriber.Fields("receiver_group").Value

                        ' The account number and group are read at labels 100 and 102. If either
                        ' column is missing, error 3265 resumes at the next statement, and the
                        ' check runs with that value left empty.
                        rc = checkForDuplicateAccount(account_id, ReceiverGroup, account_num)
                    End If

                    If rc = -1 Then
                        RaiseEvent ValidationError(703, "")
                        rc = 703
                        GoTo L0
                    End If
                End If
                ' From here rc holds RC_SUCCESS, which the handler turns into 705 if the copy or
                ' the save fails.
                rc = RC_SUCCESS

                rs = New ADODB.Recordset
                ' The subscriber row is reopened on gStr_connect_write with a client-side keyset
                ' cursor and optimistic locking, so fields can be set in place and saved by
                ' rs.Update.
                sql = "SELECT * FROM subscriber WHERE account_id = " & account_id

                db = New ADODB.Connection
                db.ConnectionString = gStr_connect_write
                db.Open()

                rs.CursorLocation = ADODB.CursorLocationEnum.adUseClient
                rs.Open(sql, db, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)

103:                If Not rs.EOF Then

                    ' Copies every field of recSubscriber's current row by name. Label 103 stays
                    ' the last numbered label for the whole loop. If the subscriber table lacks a
                    ' column, writing it raises 3265, the handler resumes at the next statement,
                    ' and that field is skipped. Example: an extra column carried in from Detail's
                    ' panel join would be skipped this way.
                    For i = 0 To CShort(recSubscriber.Fields.Count - 1)

                        names = recSubscriber.Fields(i).Name

                        If StrComp(names, "Account_id", vbTextCompare) = 0 Or StrComp(names, "panel_id", vbTextCompare) = 0 Then
                            'Do not update the account-id/panel_id.  These are not data fields
                        Else
                            Value = recSubscriber.Fields(names).Value
                            ' Under gODBC the notes pair is handled on its own. A note longer than
                            ' 255 characters goes to notes_text and clears notes. A shorter note
                            ' goes to notes, and also to notes_text when the incoming notes_text
                            ' is not Null. Example: a 300-character note ends up in notes_text
                            ' with notes Null.
                            If gODBC And (names = "notes") Then
                                If Not IsDBNull(Value) Then
                                    If Len(Value) > 255 Then
                                        '  If the note is larger than 255 characters let it go in the notes_text
                                        rs.Fields("notes_text").Value = Value
                                        ' notes_value carries the long note forward to the
                                        ' notes_text branch, so the result depends on notes coming
                                        ' before notes_text in recSubscriber's field order. If
                                        ' notes_text then arrives Null, the long note is written
                                        ' to notes_text instead of clearing it.
                                        notes_value = Value
                                        If IsDBNull(rs.Fields("notes").Value) = False Then
                                            rs.Fields("notes").Value = DBNull.Value
                                        End If
                                    Else
                                        ' set the notes field and the notes_text
                                        rs.Fields(names).Value = Value
                                        If IsDBNull(recSubscriber.Fields("notes_text").Value) = False Then
                                            rs.Fields("notes_text").Value = Value
                                        End If
                                    End If
                                End If
                            ElseIf gODBC And (names = "notes_text") Then ' must save this one
                                If Not IsDBNull(Value) Then
                                    notes_value = Value
                                End If
                                ' Trim treats an unset notes_value as empty. A Null notes_text
                                ' with no long note before it therefore clears the column. A
                                ' non-empty value also clears notes, leaving the text only in
                                ' notes_text.
                                If Trim(notes_value) = "" Then
                                    rs.Fields(names).Value = DBNull.Value
                                Else
                                    rs.Fields(names).Value = notes_value
                                    If IsDBNull(rs.Fields("notes").Value) = False Then
                                        rs.Fields("notes").Value = DBNull.Value
                                    End If
                                End If
                            ElseIf gODBC And (names = "class_id") Then
                                ' Under gODBC, a Null class_id is stored as 0.
                                If IsDBNull(Value) Then
                                    rs.Fields("class_id").Value = 0L
                                Else
                                    rs.Fields("class_id").Value = Value
                                End If

                            ElseIf UCase(names) <> UCase("upsize_ts") Then
                                ' Any other field is copied as it is, Null included. upsize_ts is
                                ' never written, whatever its letter case.
                                If IsDBNull(Value) Then
                                    rs.Fields(names).Value = DBNull.Value
                                Else
                                    rs.Fields(names).Value = Value
                                End If
                            End If
                        End If
                    Next

                    ' This is set after the loop, so it overrides any date_modify value copied
                    ' from recSubscriber.
                    rs.Fields("date_modify").Value = Date.UtcNow
                    rs.Update()
                    rs.Close()
                Else
                    ' No subscriber row has this account_id, so nothing is written and 701 is
                    ' returned.
                    RaiseEvent ValidationError(701, "")
                    rc = 701
                    GoTo L0
                End If

            End If
        End If

L0:


        Update = rc

        ' db is opened only after validation passes, so the early exits find it Nothing and skip
        ' the close.
        If Not db Is Nothing Then
            db.Close()
            db = Nothing
        End If
        Exit Function
L1:
        'Vista Bug # 18959 - When an exception occurs, empty string was saved to the database fields Needs
        '                    to ignore the exception if it is type mismatched exception
        Select Case Err.Number
            Case 3265
                ' 3265 is the ADO "item not found" error for a missing field. At labels 100, 102
                ' and 103 the missing field is skipped and work carries on. A 3265 anywhere else
                ' leaves this Select with no branch taken and reaches Exit Function with the
                ' return value still 0.
                If (Err.Erl = 100) Or (Err.Erl = 103) Or (Err.Erl = 102) Then
                    Resume Next
                End If
            ' Any other error shows a message box with the receiver group and account number
            ' and returns the rc reached so far, or 705 once rc was set to success, as nothing
            ' was saved; nothing is raised to the caller.
            Case Else
                If rc = RC_SUCCESS Then rc = 705
                Update = rc
                MessageBox.Show(Err.Description & " in DBSubscriber->Update  rcver grp =  " & _
                                ReceiverGroup & "Accout number = " & account_num)
        End Select
        Exit Function


    End Function
    ''' <summary>
    ''' The status argument only decides whether Purge also deletes the unattended and download
    ''' rows; a template skips them. The account's stored status is not compared with it.
    ''' </summary>
    Public Function DeleteTemplate(ByVal account_id As Integer) As Integer
        Return Purge(account_id, SUBSCRIBER_STATUS_TEMPLATE)
    End Function
    ''' <summary>
    ''' Passes the normal-account status, so the account's unattended and download rows are deleted
    ''' too.
    ''' </summary>
    Public Function PurgeDeletedAccount(ByVal account_id As Integer) As Integer
        Return Purge(account_id, SUBSCRIBER_STATUS_NORMAL_ACCOUNT)
    End Function

    ''' <summary>
    ''' Passes status 4. Purge compares the status only with SUBSCRIBER_STATUS_TEMPLATE.
    ''' </summary>
    Public Function PurgeSessionAccount(ByVal account_id As Integer) As Integer
        Return Purge(account_id, 4)
    End Function

    ''' <summary>
    ''' Deletes an account and its panel data on one connection opened from gStr_connect_E2_write.
    ''' The order is Panel_E2, history through DBHistory, Non_e2_features, the unattended and
    ''' download rows unless a template is being purged, Subscriber, the log tables when the panel
    ''' has a log header, and last Panel. The return value is PurgeAccountHistory's result; any
    ''' error is raised as 710.
    ''' </summary>
    Private Function Purge(ByVal account_id As Integer, ByVal SubscriberStatus As Short) As Integer
        On Error GoTo L1
14:
        'purpose:
        'To delete a subscriber record and all its associated linked rows from the database.
        'If the subscriber is a direct dial account the associated rows from the panel and e2 tables will
        'bee deleted. If there are no other subscriber records still linked to the panel then the association e2
        'seg also.

        'i doubt if it is neccesary to delete from the unattended logs anymore since no upload log is lost by deleting
        'the subscriber
        'preCondition:
        'subscriber must exist in the subscriber table
        'there can be no comm jobs for these subscribers
        'the subscriber must be linked only to a receiver_group


        Dim ReturnCode As Integer
        Dim pe2file As String
        Dim panel_id As Integer

        Dim db As ADODB.Connection
        Dim sql As String

        Dim history_ts As Double

        Dim log_header_id As Integer
        Dim log_headers As String
        Dim objHistory As DBHistory

        ReturnCode = -1


        'Find the pid for the account_id
        panel_id = FindPanelID(account_id)

        'Now I need to check if I have to delete E2File,
        'for that I need to check the PanelType with the ptrid.
        'If DACAT or DACAT_plus then I should delete the E2File.
        Dim objdbpanel As DBPanel
        objdbpanel = New DBPanel
        ' A missing account gives panel_id 0. The panel deletes below then target panel 0, and the
        ' account_id deletes match nothing.
        pe2file = objdbpanel.get_e2_fileName(panel_id)
        'Calling the common fucntion to set the connection strings.
        Call set_E2_connection_strings(pe2file)

15:
        db = New ADODB.Connection
        ' OpenConnection uses gStr_connect_E2_write, which the set_E2_connection_strings call just
        ' above derives from the panel's E2 file name. Add makes the same call before it uses that
        ' string.
        db = OpenConnection(gStr_connect_E2_write)

        ' If no connection opens, every delete is skipped except the history purge, and the return
        ' value is still that purge's result.
        If Not db Is Nothing Then

            ' The ODBC dialect uses plain DELETE FROM, and the other dialect uses the DELETE
            ' table.* FROM form.
            If (gODBC <> 0) Then
                sql = "DELETE FROM Panel_E2 WHERE (Panel_E2.Panel_id=" & panel_id & ")"
            Else
                sql = "DELETE Panel_E2.* FROM Panel_E2 WHERE ((Panel_E2.Panel_id=" & panel_id & "))"
            End If
            db.Execute(sql, , ADODB.CommandTypeEnum.adCmdText Or ADODB.ExecuteOptionEnum.adExecuteNoRecords)


        End If

        objHistory = New DBHistory
        ' history_ts is never assigned here, so 0 is passed. This call's result is what Purge
        ' returns.
        ReturnCode = objHistory.PurgeAccountHistory(panel_id, history_ts)
        objHistory = Nothing


        ' the delete of Panel_changes_header now deletes all of the related records

        If (gODBC <> 0) Then
            sql = "DELETE FROM Panel_Changes_Detail"
            sql = sql & " FROM Panel_Changes_Header, Panel_Changes_Detail"
            sql = sql & " WHERE Panel_Changes_Header.Change_Header_Id = Panel_changes_Detail.Change_Header_Id"
            sql = sql & " AND Panel_Changes_Header.Panel_Id = " & panel_id
            sql = "DELETE FROM Panel_Changes_Header"
            sql = sql & " WHERE Panel_Changes_Header.Panel_Id=" & panel_id
        Else
            sql = "DELETE FROM Panel_Changes_Detail"
            sql = sql & " WHERE Panel_changes_Detail.Change_Header_Id IN ("
            sql = sql & " SELECT Panel_Changes_Header.Change_Header_Id FROM Panel_Changes_Header"
            sql = sql & " WHERE Panel_Changes_Header.Panel_Id = " & panel_id & ")"
            sql = "DELETE FROM Panel_Changes_Header"
            sql = sql & " WHERE Panel_Changes_Header.Panel_Id=" & panel_id
        End If


        If Not db Is Nothing Then
            If (gODBC <> 0) Then
                sql = "DELETE FROM Non_e2_features WHERE Non_e2_features.Panel_ID=" & panel_id
            Else
                sql = "DELETE DISTINCTROW Non_e2_features.* FROM Non_e2_features WHERE ((Non_e2_features.Panel_ID=" & panel_id & "));"
            End If
            db.Execute(sql, , ADODB.CommandTypeEnum.adCmdText Or ADODB.ExecuteOptionEnum.adExecuteNoRecords)


            ' Inside Purge, SubscriberStatus refers to the parameter, which hides the property of
            ' the same name.
            If SubscriberStatus <> SUBSCRIBER_STATUS_TEMPLATE Then

                If (gODBC <> 0) Then
                    sql = "DELETE FROM Unattended_Log WHERE Panel_ID=" & panel_id

                Else
                    sql = "DELETE DISTINCTROW Unattended_Log.* FROM Unattended_Log WHERE (Panel_ID=" & panel_id & ");"

                End If
                db.Execute(sql, , ADODB.CommandTypeEnum.adCmdText Or ADODB.ExecuteOptionEnum.adExecuteNoRecords)

400:                sql = "DELETE FROM Unattended_Batch_Commands "
                ' The child tables are cleared first because each of their subqueries reads batch
                ' ids from Unattended_Batches. Deleting the batches first would empty those
                ' subqueries and leave the child rows behind.
                sql = sql & " WHERE Unattended_Batch_ID IN "
                sql = sql & " (SELECT Unattended_Batch_ID FROM Unattended_Batches"
                sql = sql & " WHERE account_id = " & account_id & ")"

                db.Execute(sql, , ADODB.CommandTypeEnum.adCmdText Or ADODB.ExecuteOptionEnum.adExecuteNoRecords)

                sql = "DELETE FROM Unattended_Errors "
                sql = sql & " WHERE Batch_ID IN "
                sql = sql & " (SELECT Unattended_Batch_ID FROM Unattended_Batches"
                sql = sql & " WHERE account_id = " & account_id & ")"

                db.Execute(sql, , ADODB.CommandTypeEnum.adCmdText Or ADODB.ExecuteOptionEnum.adExecuteNoRecords)

                ' Steps are removed before Download_Commands for the same reason: their subquery
                ' reads the command ids from that table.
                sql = "DELETE FROM Download_Command_steps"
                sql = sql & " WHERE Download_Commands_ID IN "
                sql = sql & " (SELECT Download_Commands_ID FROM Download_Commands"
                sql = sql & " WHERE Download_Batch_ID IN ("
                sql = sql & " SELECT Unattended_Batch_ID FROM Unattended_Batches WHERE account_id = " & account_id
                sql = sql & " ))"

                db.Execute(sql, , ADODB.CommandTypeEnum.adCmdText Or ADODB.ExecuteOptionEnum.adExecuteNoRecords)

                sql = "DELETE FROM Download_Commands"
                sql = sql & " WHERE Download_Batch_ID IN ("
                sql = sql & " SELECT Unattended_Batch_ID FROM Unattended_Batches WHERE account_id = " & account_id
                sql = sql & " )"
                db.Execute(sql, , ADODB.CommandTypeEnum.adCmdText Or ADODB.ExecuteOptionEnum.adExecuteNoRecords)


                ' Batches go last, once nothing deleted above still needs their ids.
                sql = "DELETE FROM Unattended_Batches WHERE account_id = " & account_id
                db.Execute(sql, , ADODB.CommandTypeEnum.adCmdText Or ADODB.ExecuteOptionEnum.adExecuteNoRecords)

401:
            End If
            If gODBC <> 0 Then
                sql = "DELETE FROM Subscriber WHERE Subscriber.Account_ID=" & account_id
            Else
                sql = "DELETE DISTINCTROW Subscriber.* FROM Subscriber WHERE ((Subscriber.Account_ID=" & account_id & "));"

            End If

            ' The subscriber row is removed before the panel row it points to; the panel itself is
            ' deleted last of all.
            db.Execute(sql, , ADODB.CommandTypeEnum.adCmdText Or ADODB.ExecuteOptionEnum.adExecuteNoRecords)

            ' The log detail deletes run only when the panel has a log header, and take the rows of
            ' each of its headers.
            log_header_id = FindLogHeaderID(panel_id)
            If log_header_id Then
                log_headers = "(SELECT Log_Header_id FROM Log_Header WHERE Panel_id = " & panel_id & ")"
                If gODBC <> 0 Then
                    ' Each detail delete finds its header ids through log_headers, so Log_Header
                    ' must stay until all five detail tables are cleared.
                    sql = "DELETE FROM Log_ECP_detail WHERE Log_ECP_detail.Log_Header_id IN " & log_headers
                Else
                    sql = "DELETE DISTINCTROW Log_ECP_detail.* FROM Log_ECP_detail WHERE ((Log_ECP_detail.Log_Header_id IN " & log_headers & "));"
                End If
                db.Execute(sql, , ADODB.CommandTypeEnum.adCmdText Or ADODB.ExecuteOptionEnum.adExecuteNoRecords)

                If gODBC <> 0 Then
                    sql = "DELETE FROM Log_Alarm_detail WHERE Log_Alarm_detail.Log_Header_id IN " & log_headers
                Else
                    sql = "DELETE DISTINCTROW Log_Alarm_detail.* FROM Log_Alarm_detail WHERE ((Log_Alarm_detail.Log_Header_id IN " & log_headers & "));"
                End If
                db.Execute(sql, , ADODB.CommandTypeEnum.adCmdText Or ADODB.ExecuteOptionEnum.adExecuteNoRecords)

                If gODBC <> 0 Then
                    sql = "DELETE FROM Log_Event_Detail WHERE Log_Event_Detail.Log_Header_id IN " & log_headers
                Else
                    sql = "DELETE DISTINCTROW Log_Event_Detail.* FROM Log_Event_Detail WHERE ((Log_Event_Detail.Log_Header_id IN " & log_headers & "));"
                End If

                db.Execute(sql, , ADODB.CommandTypeEnum.adCmdText Or ADODB.ExecuteOptionEnum.adExecuteNoRecords)

                If gODBC <> 0 Then
                    sql = "DELETE FROM Log_FireTest_detail WHERE Log_FireTest_detail.Log_Header_id IN " & log_headers
                Else
                    sql = "DELETE DISTINCTROW Log_FireTest_detail.* FROM Log_FireTest_detail WHERE ((Log_FireTest_detail.Log_Header_id IN " & log_headers & "));"
                End If

                db.Execute(sql, , ADODB.CommandTypeEnum.adCmdText Or ADODB.ExecuteOptionEnum.adExecuteNoRecords)

                If gODBC <> 0 Then
                    sql = "DELETE FROM Log_FireTestTime WHERE Log_FireTestTime.Log_Header_id IN " & log_headers
                Else
                    sql = "DELETE DISTINCTROW Log_FireTestTime.* FROM Log_FireTestTime WHERE ((Log_FireTestTime.Log_Header_id IN " & log_headers & "));"
                End If

                db.Execute(sql, , ADODB.CommandTypeEnum.adCmdText Or ADODB.ExecuteOptionEnum.adExecuteNoRecords)

                If gODBC <> 0 Then
                    sql = "DELETE FROM Log_Header WHERE Log_Header.Panel_id = " & panel_id
                Else
                    sql = "DELETE DISTINCTROW Log_Header.* FROM Log_Header WHERE ((Log_Header.Panel_id=" & panel_id & "));"
                End If
                db.Execute(sql, , ADODB.CommandTypeEnum.adCmdText Or ADODB.ExecuteOptionEnum.adExecuteNoRecords)
            End If
            If gODBC <> 0 Then
                sql = "DELETE FROM Panel WHERE Panel.Panel_id = " & panel_id
            Else
                sql = "DELETE DISTINCTROW Panel.* FROM Panel WHERE ((Panel.Panel_id=" & panel_id & "));"
            End If

            db.Execute(sql, , ADODB.CommandTypeEnum.adCmdText Or ADODB.ExecuteOptionEnum.adExecuteNoRecords)

        End If

16:
L0:

        ' Shared exit: the connection is closed if open and released, and ReturnCode is returned.
        If Not db Is Nothing Then
            If db.State = 1 Then 'if it is open
                db.Close()
            End If
            db = Nothing
        End If

        Purge = ReturnCode
        Exit Function

L1:
        Select Case Err.Number
            Case Else
                ' Any failure is raised as 710, with the original source and description.
                ReturnCode = 710
                Err.Number = ReturnCode
                Err.Raise(Err.Number, Err.Source, Err.Description)
        End Select
        Resume L0
        Resume

    End Function
    ''' <summary>
    ''' Reverses MarkForDeletion by setting the status back to SUBSCRIBER_STATUS_NORMAL_ACCOUNT.
    ''' Returns RC_SUCCESS. On failure 708 is assigned, but the original error is raised, so callers
    ''' see that error rather than 708.
    ''' </summary>
    Public Function RestoreDeletedAccount(ByVal account_id As Integer) As Integer
        On Error GoTo L1

        RestoreDeletedAccount = RC_SUCCESS

        Dim Sqlqry As String

        Sqlqry = "UPDATE subscriber SET subscriber_status = " & SUBSCRIBER_STATUS_NORMAL_ACCOUNT
        Sqlqry = Sqlqry & " WHERE account_id = " & account_id
        Call ExecuteSQLQueries(Sqlqry)


L0:
        Exit Function

L1:
        RestoreDeletedAccount = 708
        Select Case Err.Number
            Case Else
                Err.Raise(Err.Number, Err.Source, Err.Description)
        End Select
        Resume L0
        Resume


    End Function


    ''' <summary>
    ''' Returns who holds the account: the operator id and date set by MarkAccountInUse, plus the
    ''' user's name from users. A panel with no operator gives no row, because the users join needs
    ''' a matching user_id. The caller owns the recordset.
    ''' </summary>
    Public Function CurrentUseage(ByVal account_id As Integer) As ADODB.Recordset
        Dim sql As String
        Dim clsDisconnRS As clsDisconnectedRecordset


        sql = "SELECT Panel.Operator_User_ID AS Operator_id, Panel.Operator_Date, subscriber.Subscriber_status, subscriber.panel_ID, users.name"
        sql = sql & " FROM users, Panel INNER JOIN subscriber ON Panel.Panel_ID = subscriber.panel_ID"
        sql = sql & " WHERE (subscriber.Account_id=" & account_id & ") AND ([panel].[operator_user_id]=[users].[user_id])"

        clsDisconnRS = New clsDisconnectedRecordset

        CurrentUseage = clsDisconnRS.Execute(sql)
        If Not clsDisconnRS Is Nothing Then
            clsDisconnRS = Nothing
        End If

    End Function

    ''' <summary>
    ''' lIndex has two meanings. With strAcctList empty it is the account id; otherwise it picks the
    ''' sort order for the listed accounts through GetOrderByClause. Each row is the subscriber plus
    ''' its panel's caller id, revision, phone and network address columns.
    ''' </summary>
    Public Function Detail(ByVal lIndex As Integer, Optional ByRef strAcctList As String = "") As ADODB.Recordset
        Dim bListOfAccts As Boolean
        Dim sql As String
        Dim clsDisconnRS As clsDisconnectedRecordset

        'Checking if a list has been passed or not
        bListOfAccts = False

        If strAcctList <> vbNullString Then
            bListOfAccts = True
        End If

        sql = "SELECT Subscriber.*, P.CallerID_DateTime, P.CallerID_Name, P.CallerID_Phone, P.PanelRevision, P.Panel_EEProm_Version,"
        sql = sql & " P.Panel_Type_Rev_Id, P.panel_phone, P.NetworkDeviceMACAddr"
        sql = sql & " FROM Panel P INNER JOIN Subscriber ON P.Panel_ID = Subscriber.panel_id"
        If bListOfAccts Then
            ' AccountIdList rebuilds the list from integers, so a part that is not a whole number
            ' throws before any query runs. Example: " 12, 7 ,30" becomes "12,7,30".
            sql = sql & " WHERE Account_ID IN(" & AccountIdList(strAcctList) & ")"
            'Get the Order By clause based on Index (and what document it came from)
            'This code was copied from the GetSubscriberList procidure in DBProduct.vb
            sql = sql & " " & GetOrderByClause(lIndex)
        Else
            sql = sql & " WHERE Account_ID =" & lIndex
        End If

        clsDisconnRS = New clsDisconnectedRecordset
        Detail = clsDisconnRS.Execute(sql)
        If Not clsDisconnRS Is Nothing Then
            clsDisconnRS = Nothing
        End If
    End Function


    ''' <summary>
    ''' Add reads receiver group "0" with an empty account number as "create a template". Returns
    ''' Add's code, which is 0 on success; a raised error becomes -12.
    ''' </summary>
    Public Function AddNewTemplate(ByVal TemplateName As String, ByVal Panel_Type_rev_id As Integer, ByRef accountID As Integer) As Integer

        On Error GoTo L1

        Dim rc As Integer

        rc = Add(Panel_Type_rev_id, "0", "", TemplateName, accountID)

L0:
        AddNewTemplate = rc
        Exit Function
L1:
        Select Case Err.Number
            Case Else
                rc = -12
                Err.Number = rc
                Err.Raise(Err.Number, Err.Source, Err.Description)
        End Select
        Resume L0
        Resume

    End Function

    ''' <summary>
    ''' Creates a template or an account with three inserts: a panel row on gStr_connect, then a
    ''' panel_e2 row and the subscriber row on gStr_connect_E2_write. Codes: -2 no E2 file name, -3
    ''' no E2 write string, -5 blank template name, -6 blank group or number, -16 pair already in
    ''' Subscriber, -8 duplicate, -9 no panel id. Success never assigns rc, so it returns 0. A
    ''' raised error becomes -10 and resets accountID to 0.
    ''' </summary>
    Private Function Add(ByVal Panel_Type_rev_id As Integer, ByVal ReceiverGroup As String, _
                        ByVal AccountNUmber As String, ByVal TemplateName As String, _
                        ByRef accountID As Integer) As Integer
        On Error GoTo L2
        'Code is used to Add a new account or a new template record
        'account number of "0" and and null receiver group - assumes that the usre is adding a template rather than an account

        'Preconditions:
        'Subscriber not already in the database.  The linking of the account to the Panel Type should be done outside in the client program'

        'Parameters:
        'To be passed by value
        'Account number - char(17),
        '- not used with template
        'Subscriber_status - int 1 (active) 2 (template), x (deleted),
        'Receiver_Group - char (15); nullable when subscriber_status = 2 or X
        'Template_name - char(20);
        'First_name - char(20); O
        'Last_Name - char (25);
        'Date_modify - TimeStamp; O
        'Address1 - char(30);
        'Address2 - char(30); 
        'City - char(20); 
        'State - char(2);
        'Zip - char(10);
        'Contact_person - char(30);
        'Notes - char (255);
        'Account information - optional
        'class_id - int;
        '- Class of subscriber (Residential, Commercial, etc.)
        'comm_mode - char(1);
        '- Manual (W)rite or (A)uto
        'exp_pin - int (0-9999);
        '- End user access PIN 0 = none
        ' order_ID - char(15);
        '- Character order number - for dealers
        'upload/download telephone numbers
        'dnl_ph1 - char(20);
        'dnl_ph2 - char(20);
        'FTo add a new racord we will need to know the template type
        'FBI type each subscriber will attach to an existing template type

        Dim rc As Integer
        Dim E2FileName As String
        Dim objStation As DBStation
        Dim panel_id As Integer
        Dim CustomerServiceAssigned As Short
        Dim rs As ADODB.Recordset
        Dim rs2, rs3 As ADODB.Recordset
        Dim db, db2 As ADODB.Connection
        Dim sql As String
        Dim Panel_Phone As String

        Dim names() As String
        Dim class_Name As String
        Dim subs_status As Short

        LogTraceInfo(TRACE_LEVEL_0, "DBPanelServer DBSubscriber Add", "Function ENTRY")


        ' Example: AddNewTemplate passes "0" and "" and gets a template. AddNew called with group
        ' "0" and an empty account number is also taken as a template.
        If ReceiverGroup = "0" And AccountNUmber = "" Then
            If g_IsEvdario Then
                subs_status = SUBSCRIBER_STATUS_TEMPLATE_EVDARIO

                ' In g_IsEvdario mode, TemplateName carries the template name and a class
                ' name separated by Chr(128). For example, "Name" & Chr(128) & "Class" gives
                ' the template name "Name" and the class name "Class". A name without the
                ' separator leaves the class name empty.
                names = TemplateName.Split(Chr(128))
                If UBound(names) < 0 Then
                    TemplateName = ""
                    class_Name = ""
                ElseIf names.Length = 1 Then
                    TemplateName = names(0)
                    class_Name = ""
                Else
                    TemplateName = names(0)
                    class_Name = names(1)
                End If

            Else
                subs_status = SUBSCRIBER_STATUS_TEMPLATE
            End If
            LogTraceInfo(TRACE_LEVEL_0, "DBPanelServer DBSubscriber Add", "If ReceiverGroup = 0 And AccountNUmber =  Then SUBSCRIBER_STATUS_TEMPLATE ")

        Else
            subs_status = SUBSCRIBER_STATUS_NORMAL_ACCOUNT
            LogTraceInfo(TRACE_LEVEL_0, "DBPanelServer DBSubscriber Add", "If ReceiverGroup = 0 And AccountNUmber =  Then  SUBSCRIBER_STATUS_NORMAL_ACCOUNT")

        End If
        'purpose:
        'Find out whether CS is assigned to the receiver group
        objStation = New DBStation
        ' The E2 file name comes from DBStation, not from the caller. It is also stored as the new
        ' panel row's e2_file.
        E2FileName = objStation.E2FileName
        objStation = Nothing


        'check to see if the records already exists - NO BECAUSE IS COULD CAUSE A PROBLEM!
        If (E2FileName = "") Then
            rc = -2
            LogTraceInfo(TRACE_LEVEL_0, "DBPanelServer DBSubscriber Add", "e2_file = NULL  rcl = -2")

        Else
            ' Sets the E2 connection strings from that file name. If gStr_connect_E2_write is
            ' still empty afterwards, there is nowhere to store the panel_e2 and subscriber rows.
            Call set_E2_connection_strings(E2FileName)
            If gStr_connect_E2_write = "" Then
                rc = -3
                LogTraceInfo(TRACE_LEVEL_0, "DBPanelServer DBSubscriber Add", "gStr_connect_E2_write = NULL  rcl = -3")

            Else
                ' used for Template_E2Seg().Write and E2read - needs a characater array length <> zero
                If ((subs_status = SUBSCRIBER_STATUS_TEMPLATE) Or (subs_status = SUBSCRIBER_STATUS_TEMPLATE_EVDARIO)) Then
                    ' GoTo L1 jumps to the shared cleanup, which returns rc and closes whatever is
                    ' open.
                    If (Trim(TemplateName) = "") Then
                        rc = -5
                        LogTraceInfo(TRACE_LEVEL_0, "DBPanelServer DBSubscriber Add", "TemplateName = NULL  rcl = -5")

                        GoTo L1
                    End If
                Else
                    If (Trim(ReceiverGroup) = "") Or Trim(AccountNUmber) = "" Then
                        rc = -6
                        LogTraceInfo(TRACE_LEVEL_0, "DBPanelServer DBSubscriber Add", "ReceiverGroup = NULL and AccountNUmber=NULL rcl = -6")

                        GoTo L1
                    End If
                End If

                db = New ADODB.Connection
                db.ConnectionString = gStr_connect
                ' This connection on gStr_connect serves the panel insert and the account id
                ' fallback lookup below.
                db.Open()
                If ((subs_status = SUBSCRIBER_STATUS_TEMPLATE) Or (subs_status = SUBSCRIBER_STATUS_TEMPLATE_EVDARIO)) Then
                    ' With account 0, checkForDuplicateTemplate returns 0 only when the lookup
                    ' itself finds nothing, so any existing template with this name gives -8.
                    CustomerServiceAssigned = checkForDuplicateTemplate(0, TemplateName, Panel_Type_rev_id)
                    If CustomerServiceAssigned Then
                        rc = -8
                        LogTraceInfo(TRACE_LEVEL_0, "DBPanelServer DBSubscriber Add", "checkForDuplicateTemplate rcl = -8")
                        LogTraceInfo(TRACE_LEVEL_0, "DBPanelServer DBSubscriber Add", "TemplateName = " & TemplateName)
                        LogTraceInfo(TRACE_LEVEL_0, "DBPanelServer DBSubscriber Add", "Panel_Type_rev_id = " & Panel_Type_rev_id)
                        GoTo L1
                    End If
                Else
                    '  Check whether the customer account if it is in deleted list
                    CustomerServiceAssigned = checkAccountInDeletedList(ReceiverGroup, AccountNUmber)
                    ' checkAccountInDeletedList is non-zero whenever Subscriber already holds the
                    ' exact pair: -8 for a live row and -10 for a deleted one. Either way, Add
                    ' stops here with -16.
                    If (CustomerServiceAssigned) Then
                        LogTraceInfo(TRACE_LEVEL_0, "DBPanelServer DBSubscriber Add", "checkAccountInDeletedList returned true")

                        rc = -16
                        GoTo L1
                    End If

                    LogTraceInfo(TRACE_LEVEL_0, "DBPanelServer  DBSubsciber  Add  ", " b4 calling rc = checkForDuplicateAccount")
                    ' By now Subscriber has no exact match. A -1 here comes from a Site_Details
                    ' match, from FindAccountID's match that ignores leading spaces, or from an
                    ' error inside the check.
                    CustomerServiceAssigned = checkForDuplicateAccount(0, ReceiverGroup, AccountNUmber)
                    LogTraceInfo(TRACE_LEVEL_0, "DBPanelServer  DBSubsciber  Add  ", " After calling rc = checkForDuplicateAccount rc= " & CustomerServiceAssigned)

                    If CustomerServiceAssigned Then
                        LogTraceInfo(TRACE_LEVEL_0, "DBPanelServer  DBSubsciber  Add  ", " rcl = -8")

                        rc = -8
                        GoTo L1
                    End If
                End If

                'We two statement.
                ' One will convert the panel_type_rev_id to long (because adming sent the lng_ under the panel_type_rev_id)
                ' The second statement will convert the someother attributes.

                If (gODBC <> 0) Then
                    ' ODBC path: a plain INSERT, then @@Identity on the same connection to get the
                    ' new panel_id. That value belongs to this connection's session.
                    sql = "INSERT INTO panel (panel_type_rev_id, e2_file, panel_phone)"
                    sql = sql & " VALUES ("
                    If IsDBNull(Panel_Type_rev_id) = True Then
                        sql = sql & " Null"
                    Else
                        sql = sql & Panel_Type_rev_id
                    End If
                    sql = sql & ", '" & SqlText(E2FileName) & "',"
                    If Len(Trim(Panel_Phone)) <> 0 Then
                        sql = sql & " '" & SqlText(Trim(Panel_Phone)) & "'"
                    Else
                        sql = sql & " Null"
                    End If
                    sql = sql & ")"
                    LogTraceInfo(TRACE_LEVEL_0, "DBPanelServer  DBSubsciber  Add  ", " sql  = " & sql)

                    db.Execute(sql, , ADODB.CommandTypeEnum.adCmdText Or ADODB.ExecuteOptionEnum.adExecuteNoRecords)

                    sql = "SELECT @@Identity;"
                    rs = New ADODB.Recordset
                    rs.Open(sql, db, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly, ADODB.CommandTypeEnum.adCmdText)
                    panel_id = rs.Fields(0).Value
                    rs.Close()
                    rs = Nothing
                Else

                    ' JET path: opens the panel table as a keyset recordset, adds the row, and
                    ' reads panel_id from the saved row.
                    rs = New ADODB.Recordset
                    With rs
                        .let_ActiveConnection(db)
                        .CursorType = ADODB.CursorTypeEnum.adOpenKeyset
                        .LockType = ADODB.LockTypeEnum.adLockOptimistic
                        .Open("panel")
                    End With
                    If (rs.Supports(ADODB.CursorOptionEnum.adAddNew)) Then

                        With rs
                            .AddNew()
                            .Fields("panel_type_rev_id").Value = Panel_Type_rev_id
                            .Fields("e2_file").Value = E2FileName
                            .Update()
                        End With
                    End If
                    panel_id = rs.Fields("panel_id").Value
                    rs.Close()
                End If



                ' 0 here means no id came back from the insert. Add returns -9, and no panel_e2 or
                ' subscriber row is written.
                If panel_id = 0 Then
                    'Was not added because it someone grabbed the number before we did.
                    rc = -9
                Else
                    'Maintain referencial integrity with all no_null fields
                    'Create record for panel and e2 tables for this new panel
                    sql = "INSERT INTO panel_e2 (panel_id) VALUES (" & panel_id & ")"

                    rs2 = New ADODB.Recordset
                    rs2.CursorType = ADODB.CursorTypeEnum.adOpenForwardOnly
                    rs2.LockType = ADODB.LockTypeEnum.adLockOptimistic
                    ' Opening a recordset on an INSERT statement runs it. The panel_e2 row, keyed
                    ' by the new panel_id, goes to the E2 write string before the subscriber row.
                    rs2.Open(sql, gStr_connect_E2_write)

                    db2 = New ADODB.Connection
                    db2.ConnectionString = gStr_connect_E2_write
                    db2.Open()

                    rs3 = New ADODB.Recordset
                    rs3.CursorLocation = ADODB.CursorLocationEnum.adUseClient
                    ' Account_Id=-1 opens the table with no rows, giving an empty updatable
                    ' recordset on the E2 connection for AddNew.
                    rs3.Open("SELECT * FROM Subscriber WHERE Account_Id=-1", db2, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

                    If rs3.Supports(ADODB.CursorOptionEnum.adAddNew) Then
                        With rs3
                            .AddNew()
                            .Fields("Receiver_Group").Value = ReceiverGroup
                            ' Example: AddNewTemplate("Lobby", 5, id) without g_IsEvdario stores
                            ' Receiver_Group "0", account_number Null, status
                            ' SUBSCRIBER_STATUS_TEMPLATE, last_name "Lobby" and business "Lobby".
                            ' A name longer than 20 characters is cut to 20 in last_name only.
                            If ((subs_status = SUBSCRIBER_STATUS_TEMPLATE) Or (subs_status = SUBSCRIBER_STATUS_TEMPLATE_EVDARIO)) Then
                                .Fields("account_number").Value = DBNull.Value
                            Else
                                .Fields("account_number").Value = AccountNUmber
                                If g_IsPAc Then
                                    .Fields("class_ID").Value = 1
                                End If

                            End If
                            .Fields("panel_id").Value = panel_id
                            .Fields("Subscriber_status").Value = subs_status
                            .Fields("date_modify").Value = Date.UtcNow
                            .Fields("date_entered").Value = Date.UtcNow
                            If ((subs_status = SUBSCRIBER_STATUS_TEMPLATE) Or (subs_status = SUBSCRIBER_STATUS_TEMPLATE_EVDARIO)) Then
                                ' In g_IsEvdario mode, last_name takes the first 20 characters of
                                ' the class name split from TemplateName, and business keeps the
                                ' template part.
                                If subs_status = SUBSCRIBER_STATUS_TEMPLATE_EVDARIO Then
                                    .Fields("last_name").Value = Left(class_Name, 20)
                                Else
                                    .Fields("last_name").Value = Left(TemplateName, 20)
                                End If

                                .Fields("business").Value = TemplateName
                            End If

                            .Update()
                        End With

                        ' The id is read back from the saved row. If it comes back 0 or less, the
                        ' lookup below finds the new row by its pair and status instead.
                        accountID = rs3.Fields("account_id").Value
                    End If

                    ' 5-1927 This happens if operating in Multi-User mode
                    ' 5-1281 - need to get the account ID but it's been created once and is not getting a
                    '          new identity number so some date is being reused
                    If accountID <= 0 Then
                        ' The fallback runs on the gStr_connect connection db and compares
                        ' account_number as text.
                        sql = "Select account_id from Subscriber WHERE account_number='" & SqlText(AccountNUmber) _
                            & "' AND Subscriber_status=" & subs_status & " AND Receiver_Group='" & SqlText(ReceiverGroup) & "'"

                        If rs3.State = ADODB.ObjectStateEnum.adStateOpen Then
                            rs3.Close()
                        End If

                        ' rs3 is reused for the lookup, with the connection's default cursor.
                        rs3.Open(sql, db)

                        If Not rs3 Is Nothing Then
                            If rs3.RecordCount > 0 Then
                                rs3.MoveFirst()
                                accountID = rs3.Fields("account_id").Value
                            End If
                        End If


                    End If
                    'end 5-1281
                    If rs3.State = ADODB.ObjectStateEnum.adStateOpen Then 'if it is open
                        rs3.Close()
                    End If

                End If
            End If
        End If

' Shared exit for success and for the validation jumps. It returns rc, then closes db, rs, rs3 and
' db2 when they are open.
L1:    '  if there is error do not try to close  the connection

        Add = rc

        If Not db Is Nothing Then
            If db.State = 1 Then ' if the db is open
                db.Close()
            End If
            db = Nothing

        End If
        ' delete the subscriber object
        If Not rs Is Nothing Then
            If rs.State = 1 Then ' if the rs is open
                rs.Close()
            End If
            rs = Nothing
        End If

        If Not rs3 Is Nothing Then
            If rs3.State = 1 Then ' if the rs3 isopen
                rs3.Close()
            End If
            rs3 = Nothing
        End If

        If Not db2 Is Nothing Then
            If db2.State = 1 Then 'if the db2 is open
                db2.Close()
            End If
            db2 = Nothing
        End If

        Exit Function

L2:
        Select Case Err.Number
            Case Else
                ' Any error becomes -10, and the caller's accountID is set to 0 before the error
                ' is raised.
                rc = -10  ' The return code
                accountID = 0
                Err.Number = rc
                Err.Raise(Err.Number, Err.Source, Err.Description)
        End Select
        Resume L1
        Resume


    End Function
    ''' <summary>
    ''' Creates a normal account through Add. If Add leaves accountID at 0 or less, FindAccountID
    ''' fetches it, ignoring leading spaces in the number. Returns Add's code, 0 on success; a
    ''' raised error becomes -11.
    ''' </summary>
    Public Function AddNew(ByVal Panel_Type_rev_id As Integer, _
                         ByVal ReceiverGroup As String, _
                         ByVal AccountNUmber As String, _
                         ByRef accountID As Integer) _
                         As Integer

        On Error GoTo L1

        Dim rc As Integer

        rc = Add(Panel_Type_rev_id, ReceiverGroup, AccountNUmber, "", accountID)

        If (accountID <= 0) Then
            accountID = FindAccountID(ReceiverGroup, AccountNUmber)
        End If


L0:
        AddNew = rc
        Exit Function

L1:
        Select Case Err.Number
            Case Else
                rc = -11
                Err.Number = rc
                Err.Raise(Err.Number, Err.Source, Err.Description)
        End Select
        Resume L0
        Resume

    End Function

    ''' <summary>
    ''' Stamps date_modify on the panel's status-1 subscribers; ResetAccountInUse calls it after
    ''' clearing the operator. Returns RC_SUCCESS. On failure 0 is assigned and the error is raised.
    ''' </summary>
    Public Function UpdateLastModifiedTime(ByVal panel_id As Integer) As Integer


        On Error GoTo L1


        Dim sql As String

        UpdateLastModifiedTime = RC_SUCCESS
        'Had to build the sql statement this way to handle the non-US date format best


        sql = "UPDATE subscriber SET date_Modify ="
        If (gODBC <> 0) Then
            ' Builds an ODBC timestamp escape from Date.UtcNow. In this VB6 Format string, "mm"
            ' between the year and day is the month and "nn" is the minutes.
            sql = sql & " {ts '" & VB6.Format(Date.UtcNow, "yyyy-mm-dd hh:nn:ss") & "'}"
        Else
            sql = sql & " " & JET_DateToSQL(Now.ToOADate)
        End If
        sql = sql & " WHERE subscriber_status = 1 AND panel_id = " & panel_id
        Call ExecuteSQLQueries(sql)


L0:
        Exit Function

L1:
        Select Case Err.Number
            Case Else
                UpdateLastModifiedTime = 0
                Err.Raise(Err.Number, Err.Source, Err.Description)
        End Select
        Resume L0
        Resume

    End Function

    ''' <summary>
    ''' A blank or all-space phone clears the column to Null; otherwise the trimmed value is stored.
    ''' Returns RC_SUCCESS, or raises 704.
    ''' </summary>
    Public Function UpdatePanelPhone(ByVal panel_id As Integer, ByVal panel_phone As String) As Short

        On Error GoTo L1

        Dim rc As Short
        Dim sql As String
        If Trim(panel_phone) = "" Then
            sql = "UPDATE panel SET panel_phone = Null"
        Else
            sql = "UPDATE panel SET panel_phone = '" & SqlText(Trim(panel_phone)) & "'"
        End If
        sql = sql & " WHERE panel_id = " & panel_id
        Call ExecuteSQLQueries(sql)
        UpdatePanelPhone = RC_SUCCESS

L0:
        Exit Function

L1:
        rc = 704
        Select Case Err.Number
            Case Else
                Err.Number = rc
                Err.Raise(Err.Number, Err.Source, Err.Description)
        End Select
        Resume L0
        Resume
    End Function

    ''' <summary>
    ''' Follows the same rule as UpdatePanelPhone for the MAC address column.
    ''' CheckForDuplicateMacAddress tests values against this column.
    ''' </summary>
    Public Function UpdateMACNetworkAddr(ByVal panel_id As Integer, ByVal macNetAddress As String) As Short


        On Error GoTo L1

        Dim rc As Short
        Dim sql As String
        If Trim(macNetAddress) = "" Then
            sql = "UPDATE panel SET NetworkDeviceMACAddr = Null"
        Else
            sql = "UPDATE panel SET NetworkDeviceMACAddr = '" & SqlText(Trim(macNetAddress)) & "'"
        End If
        sql = sql & " WHERE panel_id = " & panel_id
        Call ExecuteSQLQueries(sql)
        UpdateMACNetworkAddr = RC_SUCCESS

L0:
        Exit Function

L1:
        rc = 704
        Select Case Err.Number
            Case Else
                Err.Number = rc
                Err.Raise(Err.Number, Err.Source, Err.Description)
        End Select
        Resume L0
        Resume


    End Function

    Public Function UpdatePanelRevID(ByVal panel_id As Integer, ByVal panel_Rev_Id As Integer) As Short

        On Error GoTo L1

        Dim rc As Short
        Dim sql As String

        ' The revision id is written inside quotes, leaving the conversion to the database.
        ' ChangePanelType writes the same column unquoted.
        sql = "UPDATE panel SET panel_type_rev_id = '" & panel_Rev_Id & "'"

        sql = sql & " WHERE panel_id = " & panel_id
        Call ExecuteSQLQueries(sql)
        UpdatePanelRevID = RC_SUCCESS

L0:
        Exit Function

L1:
        rc = 704
        Select Case Err.Number
            Case Else
                Err.Number = rc
                Err.Raise(Err.Number, Err.Source, Err.Description)
        End Select
        Resume L0
        Resume

    End Function

    ''' <summary>
    ''' Moves the account's unattended batches to DB_JOB_STT_DELETE, except those processing or
    ''' rescheduling. Example: batches in states 0, 1, 2 and 5 leave 1 and 2 unchanged and set 0 and
    ''' 5 to 10. Returns RC_SUCCESS or raises the original error.
    ''' </summary>
    Public Function MarkJobsForDeletion(ByVal account_id As Integer) As Integer


        On Error GoTo L1

        MarkJobsForDeletion = RC_SUCCESS

        Dim clsDisconnRS As clsDisconnectedRecordset
        clsDisconnRS = New clsDisconnectedRecordset

        Dim Sqlqry As String

        Sqlqry = "UPDATE Unattended_Batches"
        Sqlqry = Sqlqry & " SET State = " & DB_JOB_STT_DELETE
        Sqlqry = Sqlqry & " WHERE account_id = " & account_id
        Sqlqry = Sqlqry & " and State not in (" & DB_JOB_STT_PROCESSING & " , " & DB_JOB_STT_RESCHEDULING & " )"

        Dim rs As ADODB.Recordset
        rs = New ADODB.Recordset
        ' The UPDATE runs through clsDisconnectedRecordset.Execute, and the returned recordset is
        ' not read.
        rs = clsDisconnRS.Execute(Sqlqry)

L0:
        If Not rs Is Nothing Then
            rs = Nothing
        End If
        If Not clsDisconnRS Is Nothing Then
            clsDisconnRS = Nothing
        End If
        Exit Function

L1:
        MarkJobsForDeletion = 707
        Select Case Err.Number
            Case Else
                Err.Raise(Err.Number, Err.Source, Err.Description)
        End Select
        GoTo L0

    End Function
    'PTS No. 48628 - the state of the account gets checked
    'on the fist screen of the uattended add
    Public Function IsAccountDeleted(ByVal account_number As String, ByVal receiver_group As String) As Integer

        Dim sql As String

        Dim clsDisconnRS As clsDisconnectedRecordset
        Dim rs As ADODB.Recordset
        On Error GoTo L1
        ' Returns -1 when any row with this number and group has SUBSCRIBER_STATUS_DELETED, else
        ' 0. Errors are raised.
        IsAccountDeleted = 0
        sql = "select subscriber_status from SUBSCRIBER "
        sql = sql & " WHERE account_number= '" & SqlText(account_number) & "' AND receiver_group= '" & SqlText(receiver_group)
        sql = sql & "'  AND subscriber_status =" & SUBSCRIBER_STATUS_DELETED

        clsDisconnRS = New clsDisconnectedRecordset
        rs = New ADODB.Recordset
        rs = clsDisconnRS.Execute(sql)

        ' The result relies on the recordset's RecordCount, and an empty result gives 0.
        If rs.RecordCount > 0 Then
            IsAccountDeleted = -1
        Else
            IsAccountDeleted = 0
        End If

L0:
        If Not rs Is Nothing Then
            If rs.State = 1 Then
                rs.Close()
            End If
            rs = Nothing
        End If
        Exit Function

L1:
        Err.Raise(Err.Number, Err.Source, Err.Description)
        GoTo L0
    End Function

    'PTS No. 49864 - the state of the account gets checked
    'on the fist screen of the uattended add
    Public Function IsAccountAvailable(ByVal account_number As String, ByVal receiver_group As String) As Integer

        Dim sql As String

        Dim clsDisconnRS As clsDisconnectedRecordset
        Dim rs As ADODB.Recordset
        On Error GoTo L1
        ' Returns -1 when a normal account already holds this number and group, else 0, so -1
        ' means the pair is in use.
        IsAccountAvailable = 0
        sql = "select subscriber_status from SUBSCRIBER "
        sql = sql & " WHERE account_number= '" & SqlText(account_number) & "'  AND receiver_group='" & SqlText(receiver_group)
        sql = sql & "'  AND subscriber_status =" & SUBSCRIBER_STATUS_NORMAL_ACCOUNT

        clsDisconnRS = New clsDisconnectedRecordset
        rs = New ADODB.Recordset
        rs = clsDisconnRS.Execute(sql)

        If rs.RecordCount > 0 Then
            IsAccountAvailable = -1
        Else
            IsAccountAvailable = 0
        End If

L0:
        If Not rs Is Nothing Then
            If rs.State = 1 Then
                rs.Close()
            End If
            rs = Nothing
        End If
        Exit Function

L1:
        Err.Raise(Err.Number, Err.Source, Err.Description)
        GoTo L0
    End Function

    ''' <summary>
    ''' A soft delete: only the status changes to SUBSCRIBER_STATUS_DELETED, and the rows stay in
    ''' place. RestoreDeletedAccount sets the status back, and PurgeDeletedAccount removes the rows.
    ''' </summary>
    Public Function MarkForDeletion(ByVal account_id As Integer) As Integer


        On Error GoTo L1

        MarkForDeletion = RC_SUCCESS

        Dim clsDisconnRS As clsDisconnectedRecordset
        clsDisconnRS = New clsDisconnectedRecordset

        Dim Sqlqry As String

        Sqlqry = "UPDATE SUBSCRIBER"
        Sqlqry = Sqlqry & " SET subscriber_status = " & SUBSCRIBER_STATUS_DELETED
        Sqlqry = Sqlqry & " WHERE account_id = " & account_id

        Dim rs As ADODB.Recordset
        rs = New ADODB.Recordset
        rs = clsDisconnRS.Execute(Sqlqry)

L0:
        If Not rs Is Nothing Then
            rs = Nothing
        End If
        If Not clsDisconnRS Is Nothing Then
            clsDisconnRS = Nothing
        End If
        Exit Function

L1:
        MarkForDeletion = 707
        Select Case Err.Number
            Case Else
                Err.Raise(Err.Number, Err.Source, Err.Description)
        End Select
        Resume L0
        Resume
    End Function
    ''' <summary>
    ''' Rewrites the account's receiver group and account number in one UPDATE, storing an empty
    ''' group as Null. Returns -1 once the statement has run; errors are raised.
    ''' </summary>
    Private Function UpdateRecvrGrpAcctNum(ByVal account_id As Integer, ByRef new_receiver_group As String, ByRef new_account_number As String) As Short

        On Error GoTo L1
        Dim clsDisconnRS As clsDisconnectedRecordset
        clsDisconnRS = New clsDisconnectedRecordset

        Dim rs As ADODB.Recordset
        Dim sql As String
        Dim rc As Short
        rc = -1
        sql = "UPDATE subscriber SET"

        If Len(new_receiver_group) Then
            sql = sql & " receiver_group = '" & SqlText(new_receiver_group) & "'"
        Else
            sql = sql & " receiver_group = Null"
        End If


        sql = sql & ", account_number = '" & SqlText(new_account_number) & "'"

        sql = sql & " WHERE account_id = " & account_id
        rs = New ADODB.Recordset
        rs = clsDisconnRS.Execute(sql)

L0:
        If Not clsDisconnRS Is Nothing Then
            clsDisconnRS = Nothing
        End If
        UpdateRecvrGrpAcctNum = rc
        Exit Function

L1:
        rc = 0
        Select Case Err.Number
            Case Else
                Err.Raise(Err.Number, Err.Source, Err.Description)
        End Select
        Resume L0
        Resume
    End Function

    ''' <summary>
    ''' Refuses with 703 when any subscriber row already holds the new pair, whatever its status;
    ''' otherwise it hands over to UpdateRecvrGrpAcctNum. The two methods take the group and the
    ''' number in opposite order. Site_Details is not consulted here.
    ''' </summary>
    Public Function ChangeAccountNumber(ByVal account_id As Integer, ByRef new_account_number As String, ByRef new_receiver_group As String) As Short


        Dim rs As ADODB.Recordset
        rs = New ADODB.Recordset

        ' The returned recordset is only tested for EOF.
        rs = SubscriberByRcvrGrpAccountNum(new_receiver_group, new_account_number)

        If rs.EOF Then
            ChangeAccountNumber = UpdateRecvrGrpAcctNum(account_id, new_receiver_group, new_account_number)
            Exit Function
        Else
            ChangeAccountNumber = 703
        End If

    End Function

    ''' <summary>
    ''' Returns -1 when any panel has this phone and 0 when none does. An error resumes at L0 with
    ''' the starting value of -1, so a failed query also reads as a duplicate. The integer goes into
    ''' the SQL as a quoted text literal.
    ''' </summary>
    Public Function CheckForDuplicatePNum(ByRef phoneNUmber As Integer) As Short

        On Error GoTo L1

        Dim Dupphone_number As Short 'integer
        Dim rs As ADODB.Recordset
        Dim sql As String


        Dim clsDisconnRS As clsDisconnectedRecordset

        Dupphone_number = -1
        sql = "Select panel_phone from panel where panel_phone = '" & phoneNUmber & "'"
        clsDisconnRS = New clsDisconnectedRecordset
        rs = New ADODB.Recordset
        rs = clsDisconnRS.Execute(sql)

        If rs.RecordCount Then
            Dupphone_number = -1
        Else
            Dupphone_number = 0
        End If

L0:
        CheckForDuplicatePNum = Dupphone_number

        Exit Function
L1:
        Resume L0
        Resume

    End Function

    ''' <summary>
    ''' Follows the same pattern as CheckForDuplicatePNum for the MAC address column: -1 for a match
    ''' or any error, otherwise 0.
    ''' </summary>
    Public Function CheckForDuplicateMacAddress(ByRef macAddress As String) As Short

        On Error GoTo L1

        Dim DupMacAddress As Short 'integer
        Dim rs As ADODB.Recordset
        Dim sql As String


        Dim clsDisconnRS As clsDisconnectedRecordset

        DupMacAddress = -1
        sql = "Select NetworkDeviceMACAddr from panel where NetworkDeviceMACAddr = '" & SqlText(macAddress) & "'"
        clsDisconnRS = New clsDisconnectedRecordset
        rs = New ADODB.Recordset
        rs = clsDisconnRS.Execute(sql)

        If rs.RecordCount Then
            DupMacAddress = -1
        Else
            DupMacAddress = 0
        End If

L0:
        CheckForDuplicateMacAddress = DupMacAddress

        Exit Function
L1:
        Resume L0
        Resume

    End Function

    ''' <summary>
    ''' Returns 0 when the pair is absent, -8 when the first matching row is not deleted, and -10
    ''' when it is. Any error is logged and gives 0. Add stops with -16 on any non-zero result.
    ''' </summary>
    Public Function checkAccountInDeletedList(ByRef strRcvrGrp As String, ByRef strAcctNum As String) As Short


        On Error GoTo L1
        Dim rs As ADODB.Recordset
        Dim clsDisconnRS As clsDisconnectedRecordset
        Dim sql As String
        Dim rc As Short
        LogTraceInfo(TRACE_LEVEL_0, "DBPanelServer  DBSubscriber  checkAccountInDeletedList", "Function Entry")

        rc = 0

        sql = "SELECT subscriber_status FROM Subscriber WHERE Receiver_Group = '" & SqlText(strRcvrGrp) & "' AND account_number = '" & SqlText(strAcctNum) & "'"

        LogTraceInfo(TRACE_LEVEL_0, "DBPanelServer  DBSubscriber  checkAccountInDeletedList", "sql = " & sql)

        clsDisconnRS = New clsDisconnectedRecordset
        rs = New ADODB.Recordset
        rs = clsDisconnRS.Execute(sql)
        LogTraceInfo(TRACE_LEVEL_0, "DBPanelServer  DBSubscriber  checkAccountInDeletedList", "rs.RecordCount = " & rs.RecordCount)

        If rs.RecordCount <> 0 Then
            LogTraceInfo(TRACE_LEVEL_0, "DBPanelServer  DBSubscriber  checkAccountInDeletedList", "rs.Fields(Subscriber_status).Value = " & rs.Fields("Subscriber_status").Value)

            ' Only the first row's status is read.
            If rs.Fields("Subscriber_status").Value <> SUBSCRIBER_STATUS_DELETED Then
                rc = -8
                LogTraceInfo(TRACE_LEVEL_0, "DBPanelServer  DBSubscriber  checkAccountInDeletedList", "If rs.Fields(Subscriber_status).Value <> 0 Then")

            Else
                rc = -10
                LogTraceInfo(TRACE_LEVEL_0, "DBPanelServer  DBSubscriber  checkAccountInDeletedList", "If rs.Fields(Subscriber_status).Value <> 0 else part")

            End If
        End If

L0:
        LogTraceInfo(TRACE_LEVEL_0, "DBPanelServer  DBSubscriber  checkAccountInDeletedList", "Function EXIT")

        checkAccountInDeletedList = rc
        LogTraceInfo(TRACE_LEVEL_0, "DBPanelServer  DBSubscriber  checkAccountInDeletedList", "return value  =checkAccountInDeletedList = " & checkAccountInDeletedList)

        Exit Function
L1:
        LogTraceError(TRACE_LEVEL_0, "DBPanelServer  DBSubscriber  checkAccountInDeletedList", Err.Description, Err.Number)

        Resume L0
        Resume

    End Function

    ''' <summary>
    ''' Compares the caller's panel type revision with the one stored for the account's panel.
    ''' Returns 0 when the pair is unknown or the revisions match. Returns -1 when they differ and
    ''' fills strPanelName with that revision's panel_rev_text, or "" when none is found. An error
    ''' resumes at L0 and returns rc as it stands, which is 0 if it has not yet been set.
    ''' </summary>
    Public Function CheckForDupAcctRcrPanelName(ByRef strAcct As String, ByRef strRcvr As String, ByRef lpanel_type_rev_ID As Integer, ByRef strPanelName As String) As Short

        'Called from:
        ' DBPanel.CheckForDupAcctRcrPanelID

        On Error GoTo L1
        Dim clsDisconnRS As New clsDisconnectedRecordset
        Dim rs As New ADODB.Recordset
        Dim rc As Short
        Dim sql As String

        'Find the Panel information in this table for the account
        'and Receiver group obtained from the Subscriber table

        'Don't forget that this Receiver Group and account number
        'combination will give us only one Panel_type_Rev_id
        'for one Panel Id obtained in the Subscriber table
        sql = "SELECT Panel_type_Rev_Id FROM Panel WHERE Panel_ID IN (SELECT Panel_ID FROM Subscriber WHERE Receiver_Group = '" & SqlText(strRcvr) & _
              "' AND account_number = '" & SqlText(strAcct) & "')"

        'Executing Recordset Query
        rs = clsDisconnRS.Execute(sql)

        If rs.RecordCount > 0 Then
            'Compare the two panel_type_rev_Id and determine if they are the same
            If lpanel_type_rev_ID <> rs.Fields("Panel_type_Rev_Id").Value Then
                rc = -1
                'This is the situation when the two PanelIDs (duplicate values)
                'of the account are equal and different Fbi_version_id (different
                ' firmare versions) are associated with them.

                'PTR file for the account with that Version exists in the
                'CompassDB.mdb. Hence, the panel name is not a duplicate

                sql = "SELECT Panel_Type_Revision.panel_type_rev_id, Panel_Type_Revision.panel_rev_text FROM Panel_Type_Revision WHERE panel_type_rev_id IN (SELECT panel_type_rev_id FROM Panel WHERE Panel_ID IN (SELECT Panel_ID FROM Subscriber WHERE Receiver_Group = '" & SqlText(strRcvr) & _
                      "' AND account_number = '" & SqlText(strAcct) & "'))"
                rs = clsDisconnRS.Execute(sql)

                'Extracting the panel name associated with the panel Id of the account
                If rs.RecordCount > 0 Then
                    strPanelName = rs.Fields("panel_rev_text").Value
                Else
                    strPanelName = ""
                End If
            Else
                rc = 0
            End If
        Else
            'This is the situation when two panelIDs (distinct values) are same
            'but have different Fbi_version_id(different firmware versions of the compass
            'database.
            '
            'The value of Fbi_version_id is unique in a compass database in 
            'the Panel_Type_Revision.
            '
            'Primary key of Panel_Type_Revision is Panel_Type_Rec_id
            '
            rc = 0
        End If

        clsDisconnRS = Nothing
        rs = Nothing

L0:
        CheckForDupAcctRcrPanelName = rc

        Exit Function
L1:

        Resume L0
        Resume

    End Function

    ''' <summary>
    ''' Returns the account_id of the template with this name, or 0 when there is none or the query
    ''' fails. Unlike FindTemplateAccountID, errors here are swallowed rather than raised.
    ''' </summary>
    Public Function CheckTemplateExists(ByVal TemplateName As String) As Integer
        On Error GoTo L1
        Dim sql As String
        Dim rs As ADODB.Recordset
        Dim clsDisconnRS As clsDisconnectedRecordset

        sql = "SELECT S.account_id, S.subscriber_status"
        sql = sql & " FROM Panel P INNER JOIN Subscriber S ON P.Panel_ID = S.panel_id"

        If (g_IsEvdario) Then
            ' In g_IsEvdario mode, SQL Server converts the name to int. A non-numeric name
            ' makes the query fail, and the function returns 0 as if the template were not
            ' found.
            sql = sql & " WHERE S.business = convert(int, '" & SqlText(TemplateName) & "')"
            sql = sql & " AND S.subscriber_status = " & SUBSCRIBER_STATUS_TEMPLATE_EVDARIO
        Else
            sql = sql & " WHERE S.business = '" & SqlText(TemplateName) & "'"
            sql = sql & " AND S.subscriber_status = " & SUBSCRIBER_STATUS_TEMPLATE
        End If

        clsDisconnRS = New clsDisconnectedRecordset
        rs = New ADODB.Recordset
        rs = clsDisconnRS.Execute(sql)

        If rs.EOF Then
            'not there
            CheckTemplateExists = 0
        Else
            CheckTemplateExists = rs.Fields("Account_id").Value
        End If

L0:

        If Not rs Is Nothing Then
            If rs.State = 1 Then
                rs.Close()
            End If
            rs = Nothing
        End If

        If Not clsDisconnRS Is Nothing Then
            clsDisconnRS = Nothing
        End If

        Exit Function
L1:
        GoTo L0

    End Function


    ''' <summary>
    ''' Deletes log data for every panel, optionally only headers last modified before date_gate,
    ''' where 0 means no cut-off. Walks Log_Header ids in blocks of 100 and deletes the five detail
    ''' tables run by run, then the block's headers. Returns RC_SUCCESS when at least one block held
    ''' headers, 709 when none did or the table is empty; errors are raised as 709.
    ''' </summary>
    Public Function PurgeAllAccountEventLogs(ByVal date_gate As Double) As Integer

        On Error GoTo L1
        Dim rs As ADODB.Recordset
        Dim db As ADODB.Connection
        Dim sql As String
        Dim value, ctr As Short
        Dim Panel_Header As Integer
        Dim from_panel, to_panel As Integer
        Dim rc As Integer
        Dim where_date_gate As String
        Dim have_outs As Boolean
        Dim panels_purged As Integer
        Dim item As Short

        rc = RC_SUCCESS

        db = New ADODB.Connection
        db = OpenConnection(gStr_connect_write)

        If Not db Is Nothing Then
            'Connection works here  continue!

            'Set the value of where_date_gate
            If date_gate Then
                If gODBC Then
                    where_date_gate = " AND Log_Header.Last_Modified_Date < " & ODBC_DateToSQL(date_gate)
                Else
                    ' The non-ODBC path converts the OLE Automation date with CInt, which rounds
                    ' it to a whole number before the comparison.
                    where_date_gate = " AND Log_Header.Last_Modified_Date < " & CInt(date_gate)
                End If
            Else
                'null value
                where_date_gate = ""
            End If

            ' The largest header id bounds the block loop. An empty table, or a maximum that is
            ' not positive, sets 709 and leaves panels_purged at 0.
            sql = "SELECT MAX(Log_Header_id) as max_log_header_id FROM Log_Header"

            rs = New ADODB.Recordset
            rs = db.Execute(sql, , ADODB.CommandTypeEnum.adCmdText)

            If Not rs.EOF Then
                If rs.Fields(0).Value > 0 Then
                    panels_purged = rs.Fields(0).Value
                Else
                    panels_purged = 0
                    rc = 709
                End If
            Else
                rc = 709
                panels_purged = 0
            End If
            rs.Close()

            'Initialize
            have_outs = False
            ' Example: with a largest id of 250, the blocks start at 0, 100 and 200.
            For Panel_Header = 0 To panels_purged Step 100

                Dim where_Log_Header_id As String

                where_Log_Header_id = " WHERE Log_Header.Log_Header_id BETWEEN"
                where_Log_Header_id = where_Log_Header_id & " " & Panel_Header & " AND " & Panel_Header + 99
                where_Log_Header_id = where_Log_Header_id & where_date_gate

                ' Each block spans ids n to n+99, so at most 100 ids are collected and the
                ' 100-slot array is never overrun.
                Dim loghdr_xtra(0 To 99) As Integer

                sql = "SELECT Log_header_id FROM Log_header"
                sql = sql & where_Log_Header_id
                sql = sql & " ORDER BY Log_header_id"
                rs = db.Execute(sql, , ADODB.CommandTypeEnum.adCmdText)

                If Not rs.EOF Then
                    have_outs = True
                End If

                ctr = 0
                Do While Not rs.EOF
                    ctr = ctr + 1
                    loghdr_xtra(ctr - 1) = rs.Fields(0).Value
                    rs.MoveNext()
                Loop
                rs.Close()
                rs = Nothing

                ' Groups consecutive ids into runs so each run costs one DELETE. The inner loop
                ' stops at the first id that breaks the sequence, and item then jumps to the end
                ' of the run. Example: ids 3, 4, 5 and 9 give "BETWEEN 3 AND 5" and then "= 9".
                For item = 0 To ctr - 1
                    from_panel = loghdr_xtra(item)

                    to_panel = 0
                    For value = item + 1 To ctr - 1
                        If loghdr_xtra(value) <> from_panel + value - item Then
                            to_panel = loghdr_xtra(value - 1)
                            Exit For
                        End If
                    Next value

                    ' If no break was found, the inner loop has run to the end, value equals ctr,
                    ' and the run ends at the last id collected.
                    If value = ctr Then
                        to_panel = loghdr_xtra(value - 1)
                    End If

                    ' Next item then starts at the first id after the run.
                    item = value - 1

                    'Delete from Log_ECP_detail all rows which land between lowest and highest pid
                    If gODBC Then
                        sql = "DELETE FROM Log_ECP_detail"
                    Else
                        sql = "DELETE Log_ECP_detail.* FROM Log_ECP_detail"
                    End If
                    sql = sql & " WHERE Log_ECP_detail.Log_header_id "
                    If from_panel < to_panel Then
                        sql = sql & " BETWEEN " & from_panel
                        sql = sql & " AND " & to_panel
                    Else
                        sql = sql & " = " & from_panel
                    End If

                    db.Execute(sql, , ADODB.CommandTypeEnum.adCmdText Or ADODB.ExecuteOptionEnum.adExecuteNoRecords)

                Next item

                'Delete from Log_Alarm_detail all rows which land between lowest and highest pid
                For item = 0 To ctr - 1
                    ' The same run grouping is repeated for each of the remaining detail tables.
                    from_panel = loghdr_xtra(item)

                    to_panel = 0
                    For value = item + 1 To ctr - 1
                        If loghdr_xtra(value) <> from_panel + value - item Then
                            to_panel = loghdr_xtra(value - 1)
                            Exit For
                        End If
                    Next value

                    If value = ctr Then
                        to_panel = loghdr_xtra(value - 1)
                    End If

                    item = value - 1

                    If gODBC Then
                        sql = "DELETE FROM Log_Alarm_detail"
                    Else
                        sql = "DELETE Log_Alarm_detail.* FROM Log_Alarm_detail"
                    End If
                    sql = sql & " WHERE Log_Alarm_detail.Log_header_id "
                    If from_panel < to_panel Then
                        sql = sql & " BETWEEN " & from_panel
                        sql = sql & " AND " & to_panel
                    Else
                        sql = sql & " = " & from_panel
                    End If

                    db.Execute(sql, , ADODB.CommandTypeEnum.adCmdText Or ADODB.ExecuteOptionEnum.adExecuteNoRecords)

                Next item

                'Delete from Log_FireTest_Detail all rows which land between lowest and highest pid
                For item = 0 To ctr - 1
                    from_panel = loghdr_xtra(item)

                    to_panel = 0
                    For value = item + 1 To ctr - 1
                        If loghdr_xtra(value) <> from_panel + value - item Then
                            to_panel = loghdr_xtra(value - 1)
                            Exit For
                        End If
                    Next value

                    If value = ctr Then
                        to_panel = loghdr_xtra(value - 1)
                    End If

                    item = value - 1

                    If gODBC Then
                        sql = "DELETE FROM Log_FireTest_detail"
                    Else
                        sql = "DELETE Log_FireTest_detail.* FROM Log_FireTest_detail"
                    End If
                    sql = sql & " WHERE Log_FireTest_detail.Log_header_id "
                    If from_panel < to_panel Then
                        sql = sql & " BETWEEN " & from_panel
                        sql = sql & " AND " & to_panel
                    Else
                        sql = sql & " = " & from_panel
                    End If

                    db.Execute(sql, , ADODB.CommandTypeEnum.adCmdText Or ADODB.ExecuteOptionEnum.adExecuteNoRecords)

                Next item

                'Delete from Log_Event_detail all rows which land between lowest and highest pid
                For item = 0 To ctr - 1
                    from_panel = loghdr_xtra(item)

                    to_panel = 0
                    For value = item + 1 To ctr - 1
                        If loghdr_xtra(value) <> from_panel + value - item Then
                            to_panel = loghdr_xtra(value - 1)
                            Exit For
                        End If
                    Next value

                    If value = ctr Then
                        to_panel = loghdr_xtra(value - 1)
                    End If

                    item = value - 1

                    If gODBC Then
                        sql = "DELETE FROM Log_Event_detail"
                    Else
                        sql = "DELETE Log_Event_detail.* FROM Log_Event_detail"
                    End If
                    sql = sql & " WHERE Log_Event_detail.Log_header_id "
                    If from_panel < to_panel Then
                        sql = sql & " BETWEEN " & from_panel
                        sql = sql & " AND " & to_panel
                    Else
                        sql = sql & " = " & from_panel
                    End If

                    db.Execute(sql, , ADODB.CommandTypeEnum.adCmdText Or ADODB.ExecuteOptionEnum.adExecuteNoRecords)

                Next item

                'Delete from Log_FireTestTime all rows which land between lowest and highest pid
                For item = 0 To ctr - 1
                    from_panel = loghdr_xtra(item)

                    to_panel = 0
                    For value = item + 1 To ctr - 1
                        If loghdr_xtra(value) <> from_panel + value - item Then
                            to_panel = loghdr_xtra(value - 1)
                            Exit For
                        End If
                    Next value

                    If value = ctr Then
                        to_panel = loghdr_xtra(value - 1)
                    End If

                    item = value - 1

                    If gODBC Then
                        sql = "DELETE FROM Log_FireTestTime"
                    Else
                        sql = "DELETE Log_FireTestTime.* FROM Log_FireTestTime"
                    End If
                    sql = sql & " WHERE Log_FireTestTime.Log_header_id "
                    If from_panel < to_panel Then
                        sql = sql & " BETWEEN " & from_panel
                        sql = sql & " AND " & to_panel
                    Else
                        sql = sql & " = " & from_panel
                    End If

                    db.Execute(sql, , ADODB.CommandTypeEnum.adCmdText Or ADODB.ExecuteOptionEnum.adExecuteNoRecords)

                Next item

                'Delete from Log_Header all rows which land between lowest and highest pid
                If gODBC Then
                    ' Headers go last, using the same block and date filter that collected their
                    ' ids, once no detail row refers to them.
                    sql = "DELETE"
                Else
                    sql = "DELETE Log_Header.*"
                End If
                sql = sql & " FROM Log_Header"
                sql = sql & where_Log_Header_id
                db.Execute(sql, , ADODB.CommandTypeEnum.adCmdText Or ADODB.ExecuteOptionEnum.adExecuteNoRecords)

            Next Panel_Header

            ' A 709 from the empty-table check stands. Otherwise the result depends on whether any
            ' block held a qualifying header.
            If rc <> 709 Then
                If Not have_outs Then
                    rc = 709
                Else
                    rc = RC_SUCCESS
                End If
            End If

        End If


L0:
        If Not rs Is Nothing Then
            rs = Nothing
        End If
        If Not db Is Nothing Then
            db.Close()
            db = Nothing
        End If
        PurgeAllAccountEventLogs = rc
        Exit Function

L1:
        ' Any failure is raised as 709, with the original source and description.
        rc = 709
        Err.Number = rc
        Err.Raise(Err.Number, Err.Source, Err.Description)
        GoTo L0

    End Function
    ''' <summary>
    ''' Deletes one panel's log rows: detail tables first through joins on Log_header, then the
    ''' headers. It can limit this to headers older than date_gate. Returns RC_SUCCESS when any
    ''' statement removed a row, 709 when none did, and raises 919 on failure.
    ''' </summary>
    Public Function PurgeAccountEventLogs(ByVal panel_id As Integer, Optional ByVal date_gate As Double = Nothing) As Integer

        On Error GoTo L1

        Dim db As ADODB.Connection
        Dim sql As String
        Dim where_date_gate As String
        Dim started_a_command As Boolean
        Dim Lrc As Integer

        'Initialize
        started_a_command = False
        PurgeAccountEventLogs = RC_SUCCESS

        db = New ADODB.Connection
        db = OpenConnection(gStr_connect_write)

        If Not db Is Nothing Then
            'Connection works here  continue!

            'Precondition:  Paneld_id must exist in the table
            If date_gate <> Nothing Then
                ' date_gate defaults to Nothing, which is 0 for a Double, so the filter is added
                ' only when a non-zero cut-off is passed.
                If gODBC Then
                    where_date_gate = " AND Log_Header.Last_Modified_Date < " & ODBC_DateToSQL(date_gate)
                Else
                    where_date_gate = " AND Log_Header.Last_Modified_Date < " & CInt(date_gate)
                End If
            Else
                'null value
                where_date_gate = ""
            End If

            If gODBC = 1 Then
                sql = "DELETE FROM Log_Event_detail"
            Else
                sql = "DELETE Log_Event_detail.*"
            End If
            sql = sql & " FROM Log_header INNER JOIN Log_Event_detail"
            sql = sql & " ON Log_header.Log_header_id = Log_Event_detail.Log_header_id"
            sql = sql & " WHERE Log_header.panel_id = " & panel_id
            sql = sql & where_date_gate

            ' Lrc is primed with -10, so a count above 0 after Execute shows that the statement
            ' removed something.
            Lrc = -10
            db.Execute(sql, Lrc, ADODB.CommandTypeEnum.adCmdText Or ADODB.ExecuteOptionEnum.adExecuteNoRecords)
            If Lrc > 0 Then
                started_a_command = True
            End If

            If gODBC = 1 Then
                sql = "DELETE FROM Log_Alarm_Detail"
            Else
                sql = "DELETE Log_Alarm_Detail.*"
            End If
            sql = sql & " FROM Log_header INNER JOIN Log_Alarm_Detail"
            sql = sql & " ON Log_header.Log_header_id = Log_Alarm_Detail.Log_header_id"

            sql = sql & " WHERE Log_header.panel_id = " & panel_id
            sql = sql & where_date_gate

            Lrc = -10
            db.Execute(sql, Lrc, ADODB.CommandTypeEnum.adCmdText Or ADODB.ExecuteOptionEnum.adExecuteNoRecords)
            If Lrc > 0 Then
                started_a_command = True
            End If

            If gODBC = 1 Then
                sql = "DELETE FROM Log_ECP_Detail"

            Else
                sql = "DELETE Log_ECP_Detail.*"
            End If
            sql = sql & " FROM Log_header INNER JOIN Log_ECP_Detail"
            sql = sql & " ON Log_header.Log_header_id = Log_ECP_Detail.Log_header_id"
            sql = sql & " WHERE Log_header.panel_id = " & panel_id
            sql = sql & where_date_gate

            Lrc = -10
            db.Execute(sql, Lrc, ADODB.CommandTypeEnum.adCmdText Or ADODB.ExecuteOptionEnum.adExecuteNoRecords)
            If Lrc > 0 Then
                started_a_command = True
            End If

            'PTS 66098.  Added this code to make diag trans delete.
            If gODBC = 1 Then
                sql = "DELETE FROM Log_FireTest_Detail"

            Else
                sql = "DELETE Log_FireTest_Detail.*"
            End If
            sql = sql & " FROM Log_header INNER JOIN Log_FireTest_Detail"
            sql = sql & " ON Log_header.Log_header_id = Log_FireTest_Detail.Log_header_id"
            sql = sql & " WHERE Log_header.panel_id = " & panel_id
            sql = sql & where_date_gate

            Lrc = -10
            db.Execute(sql, Lrc, ADODB.CommandTypeEnum.adCmdText Or ADODB.ExecuteOptionEnum.adExecuteNoRecords)
            If Lrc > 0 Then
                started_a_command = True
            End If

            'PTS 66098.  Added this code to make diag trans delete.
            If gODBC = 1 Then
                sql = "DELETE FROM Log_FireTestTime"

            Else
                sql = "DELETE Log_FireTestTime.*"
            End If
            sql = sql & " FROM Log_header INNER JOIN Log_FireTestTime"
            sql = sql & " ON Log_header.Log_header_id = Log_FireTestTime.Log_header_id"
            sql = sql & " WHERE Log_header.panel_id = " & panel_id
            sql = sql & where_date_gate

            Lrc = -10
            db.Execute(sql, Lrc, ADODB.CommandTypeEnum.adCmdText Or ADODB.ExecuteOptionEnum.adExecuteNoRecords)
            If Lrc > 0 Then
                started_a_command = True
            End If

            ' Headers are deleted after all their detail rows, which are found through the join on
            ' Log_header.
            sql = "DELETE FROM Log_header"

            sql = sql & " WHERE Log_header.panel_id = " & panel_id
            sql = sql & where_date_gate
            Lrc = -10
            db.Execute(sql, Lrc, ADODB.CommandTypeEnum.adCmdText Or ADODB.ExecuteOptionEnum.adExecuteNoRecords)
            If Lrc > 0 Then
                started_a_command = True
            End If

            ' Example: a panel with no log rows leaves every count at or below 0, so the result is
            ' 709.
            If Not started_a_command Then
                PurgeAccountEventLogs = 709
            End If
        End If

L0:
        If Not db Is Nothing Then
            db.Close()
            db = Nothing
        End If
        Exit Function

L1:

        PurgeAccountEventLogs = 919
        Err.Number = PurgeAccountEventLogs
        Err.Raise(Err.Number, Err.Source, Err.Description)

        GoTo L0

    End Function
    ''' <summary>
    ''' Counts subscribers with status 1, the same status UpdateLastModifiedTime filters on. Returns
    ''' 0 when the query fails.
    ''' </summary>
    Public Function GetCountOfCA() As Integer

        Dim rs As ADODB.Recordset
        Dim sql As String
        Dim clsDisconnRS As clsDisconnectedRecordset

        On Error GoTo L1
        GetCountOfCA = 0
        rs = New ADODB.Recordset
        clsDisconnRS = New clsDisconnectedRecordset


        sql = " select count(*) As abc FROM Subscriber WHERE Subscriber.Subscriber_status = 1 "
        rs = clsDisconnRS.Execute(sql)

        If rs.RecordCount > 0 Then
            GetCountOfCA = rs.Fields("abc").Value
        End If

L0:
        If Not clsDisconnRS Is Nothing Then
            clsDisconnRS = Nothing
        End If

        If Not rs Is Nothing Then
            If rs.State = 1 Then
                rs.Close()
            End If
            rs = Nothing
        End If

        Exit Function

L1:
        GoTo L0
    End Function
    ''' <summary>
    ''' Returns the Groupname rows with exactly this name, so a caller can test for a duplicate.
    ''' Returns Nothing on error.
    ''' </summary>
    Public Function ExecDupMDLJobQry(ByVal strMDLJobName As String) As ADODB.Recordset

        Dim clsDisconnRS As clsDisconnectedRecordset

        On Error GoTo L1

        Dim sql As String
        sql = "select Groupname,status from Groupname "
        sql = sql & "where groupname= '" & SqlText(strMDLJobName) & "'"

        clsDisconnRS = New clsDisconnectedRecordset
        ExecDupMDLJobQry = clsDisconnRS.Execute(sql)

L0:
        If Not clsDisconnRS Is Nothing Then
            clsDisconnRS = Nothing
        End If

        Exit Function
L1:

        GoTo L0
    End Function
    ''' <summary>
    ''' Adds the group name with status 1; UpdateGroupNameStatusToZero later sets that status to 0.
    ''' Returns whatever ExecuteSQLQueries returns.
    ''' </summary>
    Public Function InsertMDLJobNameQry(ByVal strMDLJobName As String) As Integer


        On Error GoTo L1

        Dim Sqlqry As String

        Sqlqry = "INSERT INTO Groupname (groupname,status) values('" & SqlText(strMDLJobName) & "',1)"

        InsertMDLJobNameQry = ExecuteSQLQueries(Sqlqry)

L0:
        Exit Function

L1:
        Select Case Err.Number
            Case Else
                Err.Raise(Err.Number, Err.Source, Err.Description)
        End Select
        Resume L0
        Resume
    End Function
    ''' <summary>
    ''' Returns the group_id of the first row with this name, or -1 when there is none.
    ''' </summary>
    Public Function GetMDLGroupIDQry(ByVal strMDLJobName As String) As Integer

        Dim clsDisconnRS As clsDisconnectedRecordset
        Dim rs As ADODB.Recordset
        Dim sql As String


        On Error GoTo L1
        GetMDLGroupIDQry = -1
        rs = New ADODB.Recordset
        clsDisconnRS = New clsDisconnectedRecordset

        sql = "select * from GroupName  where groupname = '" & SqlText(strMDLJobName) & "'"
        rs = clsDisconnRS.Execute(sql)
        If rs.RecordCount > 0 Then
            GetMDLGroupIDQry = rs.Fields("group_id").Value
        End If
L0:
        If Not rs Is Nothing Then
            If rs.State = 1 Then
                rs.Close()
            End If
            rs = Nothing
        End If
        If Not clsDisconnRS Is Nothing Then
            clsDisconnRS = Nothing
        End If

        Exit Function

L1:
        Select Case Err.Number
            Case Else
                Err.Raise(Err.Number, Err.Source, Err.Description)
        End Select
        Resume L0
        Resume
    End Function


    ''' <summary>
    ''' Runs the caller's SQL as given and reads a column named "abc", so the query must alias its
    ''' count that way, as GetCountOfCA does. Returns -1 when no row comes back.
    ''' </summary>
    Public Function GetCountOfMDLJobsQry(ByVal strqry As String) As Integer

        Dim clsDisconnRS As clsDisconnectedRecordset
        Dim rs As ADODB.Recordset


        On Error GoTo L1
        GetCountOfMDLJobsQry = -1
        rs = New ADODB.Recordset
        clsDisconnRS = New clsDisconnectedRecordset

        rs = clsDisconnRS.Execute(strqry)

        If rs.RecordCount > 0 Then
            GetCountOfMDLJobsQry = rs.Fields("abc").Value
        End If

L0:
        If Not rs Is Nothing Then
            If rs.State = 1 Then
                rs.Close()
            End If
            rs = Nothing
        End If
        If Not clsDisconnRS Is Nothing Then
            clsDisconnRS = Nothing
        End If

        Exit Function
L1:
        Select Case Err.Number
            Case Else
                Err.Raise(Err.Number, Err.Source, Err.Description)
        End Select
        Resume L0
        Resume
    End Function
    ''' <summary>
    ''' Runs the caller's SQL as given and returns the recordset, which the caller owns.
    ''' </summary>
    Public Function GetMDLJobNamesQry(ByVal strqry As String) As ADODB.Recordset
        Dim clsDisconnRS As clsDisconnectedRecordset
        On Error GoTo L1
        clsDisconnRS = New clsDisconnectedRecordset
        GetMDLJobNamesQry = clsDisconnRS.Execute(strqry)


L0:
        If Not clsDisconnRS Is Nothing Then
            clsDisconnRS = Nothing
        End If

        Exit Function
L1:
        Select Case Err.Number
            Case Else
                Err.Raise(Err.Number, Err.Source, Err.Description)
        End Select
        Resume L0
        Resume
    End Function
    ''' <summary>
    ''' Renames the group with this group_id and returns ExecuteSQLQueries' result.
    ''' </summary>
    Public Function UpdateMDLJobNameQry(ByVal grpName As String, ByVal intgroupid As Short) As Integer

        On Error GoTo L1

        Dim Sqlqry As String

        Sqlqry = "UPDATE Groupname SET groupname = '" & SqlText(grpName) & "'"
        Sqlqry = Sqlqry & " WHERE group_id = " & intgroupid
        UpdateMDLJobNameQry = ExecuteSQLQueries(Sqlqry)

L0:
        Exit Function
L1:
        Select Case Err.Number
            Case Else
                Err.Raise(Err.Number, Err.Source, Err.Description)
        End Select
        Resume L0
        Resume

    End Function
    ''' <summary>
    ''' Returns a one-row recordset whose "records" column counts the group's Unattended_Groups rows
    ''' in state 2.
    ''' </summary>
    Public Function GetRecordFromUnattendedGroup(ByVal intgroupid As Short) As ADODB.Recordset

        Dim clsDisconnRS As clsDisconnectedRecordset
        Dim sql As String

        On Error GoTo L1

        sql = "SELECT count(*) as records from  Unattended_Groups "
        sql = sql & " WHERE (State=2 AND group_id=" & intgroupid & " )"
        clsDisconnRS = New clsDisconnectedRecordset
        GetRecordFromUnattendedGroup = clsDisconnRS.Execute(sql)

L0:
        If Not clsDisconnRS Is Nothing Then
            clsDisconnRS = Nothing
        End If

        Exit Function
L1:
        Select Case Err.Number
            Case Else
                Err.Raise(Err.Number, Err.Source, Err.Description)
        End Select
        Resume L0
        Resume

    End Function

    Public Function UpdateGroupNameStatusToZero(ByVal intgroupid As Short) As Integer

        On Error GoTo L1

        Dim Sqlqry As String

        Sqlqry = "update Groupname set status = 0 where group_id= " & intgroupid

        UpdateGroupNameStatusToZero = ExecuteSQLQueries(Sqlqry)

L0:
        Exit Function
L1:
        Select Case Err.Number
            Case Else
                Err.Raise(Err.Number, Err.Source, Err.Description)
        End Select
        Resume L0
        Resume

    End Function
    ''' <summary>
    ''' Passes the caller's statement unchanged to ExecuteSQLQueries and returns its result. Errors
    ''' are raised.
    ''' </summary>
    Public Function GeneralUpdateQry(ByVal sql As String) As Integer

        On Error GoTo L1

        GeneralUpdateQry = ExecuteSQLQueries(sql)

L0:
        Exit Function
L1:
        Select Case Err.Number
            Case Else
                Err.Raise(Err.Number, Err.Source, Err.Description)
        End Select
        Resume L0
        Resume


    End Function
    ''' <summary>
    ''' The argument PanelID is stored as the new panel row's panel_type_rev_id, with str_Renamed as
    ''' its e2_file. The function returns the new panel_id. The insert follows the same two dialect
    ''' paths as Add.
    ''' </summary>
    Public Function UpdateDummyRec(ByVal PanelID As Integer, ByVal str_Renamed As String) As Integer
        'Purpose -- This function updates the dummy record in the temp file.

        'First, we need to create a record in the panel database file and
        'then in the dummy record of the temp file, we need to
        'update this value.

        On Error GoTo L0

        Dim db As ADODB.Connection
        db = New ADODB.Connection

        db.ConnectionString = gStr_connect
        db.Open()
        Dim sql As String

        Dim rs As ADODB.Recordset
        Dim ptrid As Integer

        If gODBC Then
            sql = "INSERT INTO panel (panel_type_rev_id, e2_file)"
            ' Under ODBC the type revision is written as a quoted literal. @@Identity below runs
            ' on the same connection to return this row's id.
            sql = sql & " VALUES ('" & PanelID & "', '" & SqlText(str_Renamed) & "')"
            db.Execute(sql, , ADODB.CommandTypeEnum.adCmdText Or ADODB.ExecuteOptionEnum.adExecuteNoRecords)
            sql = "SELECT @@Identity"
            rs = New ADODB.Recordset
            rs.Open(sql, db, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly, ADODB.CommandTypeEnum.adCmdText)
            ptrid = rs.Fields(0).Value
            rs.Close()
            rs = Nothing
        Else

            rs = New ADODB.Recordset
            With rs
                .let_ActiveConnection(db)
                .CursorType = ADODB.CursorTypeEnum.adOpenKeyset
                .LockType = ADODB.LockTypeEnum.adLockOptimistic
                .Open("panel")
            End With
            If (rs.Supports(ADODB.CursorOptionEnum.adAddNew)) Then

                With rs
                    .AddNew()
                    .Fields("panel_type_rev_id").Value = PanelID
                    .Fields("e2_file").Value = str_Renamed
                    .Update()
                End With


            End If
            ptrid = rs.Fields("panel_id").Value
            rs.Close()
            rs = Nothing
        End If

        If Not db Is Nothing Then
            If db.State = 1 Then
                db.Close()
            End If
            db = Nothing
        End If
        Return (ptrid)

' Reached only through On Error, since the normal path returns above. The error goes back to the
' caller unchanged.
L0:
        Err.Raise(Err.Number, Err.Source, Err.Description)
    End Function


    ''' <summary>
    ''' Returns the first log_header_id for the panel, or 0 when it has none. With panel_id 0 or
    ''' less, it searches every header. Purge uses a non-zero result to decide whether the log
    ''' tables need clearing.
    ''' </summary>
    Public Function FindLogHeaderID(Optional ByVal panel_id As Integer = 0) As Integer

        ' purpose:
        'finds the log header ID for the panel

        ' parameters:
        ' if given a panel_id only the log headers of that panel are searched

        ' tests for failure:
        ' if called with neither just retuns the first record found in the recordset

        Dim retID As Integer
        Dim sql As String
        Dim rs As ADODB.Recordset
        Dim clsDisconnRS As clsDisconnectedRecordset

        'INITIALIZE
        retID = 0
        sql = "SELECT log_header_id FROM Log_Header"
        If panel_id > 0 Then ' if given the pid then use it.  Certainly easier this way
            sql = sql & " WHERE panel_id = " & panel_id & ""
        End If

        rs = New ADODB.Recordset
        clsDisconnRS = New clsDisconnectedRecordset
        rs = clsDisconnRS.Execute(sql)

        If rs.EOF Then 'not there
            retID = 0
        Else ' Yep there!
            retID = rs.Fields(0).Value
        End If

        If Not rs Is Nothing Then
            If rs.State = 1 Then 'if it is open
                rs.Close()
            End If
            rs = Nothing
        End If
        If Not clsDisconnRS Is Nothing Then
            clsDisconnRS = Nothing
        End If
        FindLogHeaderID = retID

    End Function


    ''' <summary>
    ''' Reports whether the SQL Server edition text contains "Desktop Engine". strConn is built from
    ''' the arguments only for the trace log, with the password masked. The query itself runs
    ''' through clsDisconnectedRecordset. Any error returns False.
    ''' </summary>
    Public Function IsMSDE(ByRef strServer As String, ByRef strUser As String, ByRef strPass As String, ByRef strTrust As String) As Boolean

        On Error GoTo L1
        Dim strConn As String
        Dim strConnWOSscrBuf As String
        Dim rs As ADODB.Recordset
        Dim sql As String
        Dim clsDisconnRS As clsDisconnectedRecordset
        Dim dbEdition As String

        LogTraceInfo(TRACE_LEVEL_0, "DBPAnelServer   DBSubscriber    IsMSDE ", "Functoin ENTRY")

        'Building a connection string based on whether the user is using Integrated Security or SQL Authentication
        If UCase(strTrust) = UCase("YES") Then
            ' When strTrust is "yes" in any letter case, integrated security is used and the user
            ' name and password are left out.
            strConn = "Data Source =" & Trim(strServer) & ";Trusted_Connection=" & Trim(strTrust) & ";"
        Else
            strConn = "Data Source =" & Trim(strServer) & ";Uid=" & Trim(strUser) & ";Pwd=" & Trim(strPass) & ";"
        End If

        LogTraceInfo(TRACE_LEVEL_0, "DBPAnelServer   DBSubscriber    IsMSDE ", "strConn = " & Replace(strConn, ";Pwd=" & Trim(strPass) & ";", ";Pwd=****;"))

        rs = New ADODB.Recordset
        clsDisconnRS = New clsDisconnectedRecordset

        LogTraceInfo(TRACE_LEVEL_0, "DBPAnelServer   DBSubscriber    IsMSDE ", "sql = SELECT SERVERPROPERTY (edition) as Edition")

        sql = "SELECT SERVERPROPERTY ('edition') as Edition"
        rs = clsDisconnRS.Execute(sql)
        dbEdition = rs.Fields(0).Value
        LogTraceInfo(TRACE_LEVEL_0, "DBPAnelServer   DBSubscriber    IsMSDE ", " rs.Fields(0) = " & rs.Fields(0).Value)

        If InStr(1, dbEdition, "Desktop Engine") Then
            IsMSDE = True
        Else
            IsMSDE = False
        End If

        LogTraceInfo(TRACE_LEVEL_0, "DBPAnelServer   DBSubscriber    IsMSDE ", " IsMSDE = " & CStr(IsMSDE))
        rs = Nothing
        clsDisconnRS = Nothing

L0:
        LogTraceInfo(TRACE_LEVEL_0, "DBPAnelServer   DBSubscriber    IsMSDE ", "Functoin EXIT")

        If Not rs Is Nothing Then
            rs = Nothing
        End If

        If Not clsDisconnRS Is Nothing Then
            clsDisconnRS = Nothing
        End If

        Exit Function

L1:
        strConnWOSscrBuf = ReplacePasswordWithStarInConnString(strConn)
        LogTraceInfo(TRACE_LEVEL_0, "DBPAnelServer   DBSubscriber    IsMSDE ", "strConn = " & strConnWOSscrBuf)

        Select Case Err.Number
            ' These two HRESULTs get a localized message box: one for a missing server or denied
            ' access, one for a failed login. Other errors only reach the trace log.
            Case &H80004005
                MsgBox(I18N(4, "Sql Server does not exist or Access denied"))
            Case &H80040E4D
                MsgBox(I18N(5, "Login failed for user ") & strUser)
        End Select

        GoTo L0

    End Function

    ''' <summary>
    ''' Doubles each single quote so the value stays inside the quoted SQL literal it is placed in.
    ''' Example: it's becomes it''s. Nothing comes back as Nothing, which &amp; then joins as an
    ''' empty string.
    ''' </summary>
    Private Function SqlText(ByVal value As String) As String
        If value Is Nothing Then
            Return value
        End If
        Return value.Replace("'", "''")
    End Function

    ''' <summary>
    ''' Parses each comma-separated part as an integer with invariant culture and writes it back, so
    ''' the IN list holds only integers. A blank part, a part that is not an integer, or one outside
    ''' the Integer range throws. Example: "5,, 6" fails on the empty part.
    ''' </summary>
    Private Function AccountIdList(ByVal value As String) As String
        Dim ids As New System.Collections.Generic.List(Of String)
        For Each part As String In value.Split(","c)
            ids.Add(Integer.Parse(Trim(part), System.Globalization.NumberStyles.Integer, System.Globalization.CultureInfo.InvariantCulture).ToString(System.Globalization.CultureInfo.InvariantCulture))
        Next
        Return String.Join(",", ids.ToArray())
    End Function

#Region "Initialize/Terminate"
    ''' <summary>
    ''' Runs once from the constructor, before any other member of the object is used, and registers
    ''' the module name passed to SetI8NModule.
    ''' </summary>
    Private Sub Class_Initialize_Renamed()

        Call SetI8NModule("Shell32", "DBPanelServer")


    End Sub

    Public Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub


#End Region

End Class
