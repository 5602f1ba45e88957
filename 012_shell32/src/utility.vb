' Holds the shared state and helpers for logging errors, reading subscriber and company data, and
' managing ODBC statement handles. pseudoMsgBox either shows a message box in interactive mode or
' splits the text into timestamped lines in a ring array. When its caller asks and no statement is
' busy, it also writes each line through log_Unattended_Error as an INSERT into Unattended_errors.
' The database routines share one retry policy in their error handlers: error 3197 retries at
' once, timeouts retry after a random 1 to 4 second pause, and after more than five tries
' CheckUserInput decides whether to continue. gSQLServerIsBusy links mySQLAllocStmt,
' mysqlFreeStmt, delay and pseudoMsgBox: allocating a statement handle sets it, freeing clears it,
' and while it is set a new allocation first waits ten seconds and pseudoMsgBox writes nothing to
' the database.
Option Strict Off
Option Explicit On

Imports ADODB
Imports DBPanelServerDNET.DBSubscriber
Imports DBPanelServerDNET.DBOperator
Imports PanelServer.clsSubscriber
Imports System.Windows.Forms
Imports ShowAboutBox
Imports ImportSubscriber.ImportSubscriber
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Module UTILITY
    
    ''' <summary>
    ''' Windows API returning milliseconds since system start; delay measures its wait against it.
    ''' </summary>
    Public Declare Function GetTickCount Lib "kernel32" () As Integer
    Public gAccount_Number As String
    Public gReceiver_group As String
    Public gAccount_ID As Integer
    Public gCompanyID As Integer
    Public gCompanyID_Parent As Integer
    Public Const NORVIBEX As Short = 1
    Public Const FBII As Short = 3
    Public Const FOCUS As Short = 40
    Public gBusiness As String
    Public gLast_Name As String
    Public gPanel_Name As String
    Public gLanguage As String
    Public switching_lang, lang_count As Short
    ''' <summary>
    ''' Log lines written by pseudoMsgBox outside interactive mode; it grows a slot at a time toward
    ''' 500 and gErrLogArrayIndex wraps to 0 at 499, so old lines get overwritten.
    ''' </summary>
    Public gErrLogArray() As ErrlogStructure

    Public gErrLogArrayIndex As Short
    Public gActivationByte As Short
    ''' <summary>
    ''' Set to -1 by delay once it has pumped window messages, so later passes of that loop, and any
    ''' delay started meanwhile, do not call DoEvents until the flag is cleared.
    ''' </summary>
    Public gWaitForEventToComplete As Short
    ''' <summary>
    ''' gSQLServerIsBusy is -1 while mySQLAllocStmt holds a statement handle and 0 after
    ''' mysqlFreeStmt; while it is -1 pseudoMsgBox skips database logging and delay skips DoEvents.
    ''' </summary>
    Public gADTPanel As Short, gPanel_type_rev_id As Integer, gSQLServerIsBusy As Short
    Public gDownload_Batch_ID As Integer

    Public Const BATCH_MODE As Short = 1
    Public Const interactive_mode As Short = 2
    Public Const SERVER_MODE As Short = 4
    Public Const CLIENT_MODE As Short = 1

    ''' <summary>
    ''' Severity codes for log_Unattended_Error; only UE_FAILBATCH and UE_RETRY produce an INSERT,
    ''' and pseudoMsgBox logs with UE_FAILBATCH whatever non-zero action it gets.
    ''' </summary>
    Public Const UE_RETRY As Short = 1
    Public Const UE_NOT_TRIED As Short = 2
    Public Const UE_FAILBATCH As Short = 4
    Public Const UE_PASS As Short = 5
    Public Const UE_FAIL_COMMAND As Short = 6
    ''' <summary>
    ''' Compared with interactive_mode (2): only in that mode does pseudoMsgBox show a MsgBox and
    ''' CheckUserInput ask the user.
    ''' </summary>
    Public communication_mode As Short
    Public Strings_count As Integer
    Public Strings_English() As tagVBLM_VS_English

    Public Structure ErrlogStructure
        Dim ErrMSg As String
        Dim Month_Renamed As Short
        Dim Day_Renamed As Short
        Dim hour_Renamed As Short
        Dim minute_Renamed As Short
        Dim year_Renamed As Short
        Dim seconds As Short
    End Structure
    Public Structure tagVBLM_VS_English
        Dim StringEnglish As String
    End Structure

    Function JET_DateToSQL(ByVal d As Double) As String
        On Error GoTo ErrHandler
        Dim tempstr As String
        ' The whole-day part is written as an integer and any fraction with six decimals, so 2.5
        ' gives "2" then ".500000", returning "2.500000".
        tempstr = Int(d)
        If d - Int(d) <> 0 Then
            tempstr = tempstr & VB6.Format(d - Int(d), ".000000")
        End If
        JET_DateToSQL = tempstr
        Exit Function
ErrHandler:
        ' Every error is raised again to the caller with its number, source and description.
        Select Case Err.Number

            Case Else
                Err.Raise(Err.Number, Err.Source, Err.Description)
        End Select
        Resume Next
    End Function


    Function ODBC_DateToSQL(ByRef d As Object) As String
        On Error GoTo ErrHandler
        Dim dataType As VariantType
        dataType = VarType(d)

        ' A database null becomes the unquoted SQL keyword Null, so it can be placed straight into
        ' a VALUES list.
        If IsDBNull(d) Then
            ODBC_DateToSQL = "Null"
            Exit Function
        End If

        ' The {ts '...'} escape lets the ODBC driver convert the timestamp to its own date syntax;
        ' nn means minutes in the VB6 format string.
        ODBC_DateToSQL = "{ts '" & VB6.Format(d, "yyyy-mm-dd hh:nn:ss") & "'}"	'Return ODBC safe datetime string
        Exit Function
ErrHandler:

        Dim errval As Short
        errval = Err.Number

    End Function

    Sub pseudoMsgBox(ByVal msg As String, ByRef iconDisplay As Short, ByVal titleText As String, ByVal action As Integer)
        On Error GoTo errHandler
        Dim text As String
        If communication_mode <> 2 Then
            Dim len_err As Short
            Dim i, array_count, num As Short

            ' Adds one slot per call until the log holds 500 entries, so the first line of this
            ' message has room at gErrLogArrayIndex.
            array_count = UBound(gErrLogArray) + 1
            If array_count < 500 Then ReDim Preserve gErrLogArray(array_count)

            i = 1
            'split the message into lines of at most 80 characters, breaking at a space where possible
            Do While i <= Len(msg)
                text = Mid(msg, i, 80)
                ' For the last chunk len_err is the whole message length rather than the
                ' remainder; Mid clips it and i then jumps past the end, which ends the loop.
                If i + 80 > Len(msg) Then
                    len_err = Len(msg)
                Else
                    len_err = 80
                End If

                num = len_err
                If Len(msg) > 80 And len_err + i < Len(msg) Then ' length of string > 80 , position do not run last part
                    ' Walks back from the character just after the chunk to the nearest space:
                    ' with a space at position 75 of a 100-character message, len_err ends at 74,
                    ' the line is characters 1 to 74 and the next line starts at the space.
                    Do While Mid(msg, len_err + i, 1) <> " " And len_err > 1
                        len_err = len_err - 1
                    Loop
                End If

                ' No space was found, so the line is cut hard at 80 characters.
                If len_err = 1 Then len_err = num
                text = Mid(msg, i, len_err)

                gErrLogArray(gErrLogArrayIndex).ErrMSg = Now & " " & text
                ' Each line is also written to Unattended_errors when the caller passes a non-zero
                ' action, unless a statement handle is marked busy.
                If action <> 0 And gSQLServerIsBusy <> -1 Then
                    log_Unattended_Error(gDownload_Batch_ID, gAccount_ID, UE_FAILBATCH, text, titleText)
                End If

                i = i + len_err
                gErrLogArrayIndex = gErrLogArrayIndex + 1
                If gErrLogArrayIndex < 500 AndAlso gErrLogArrayIndex > UBound(gErrLogArray) Then ReDim Preserve gErrLogArray(gErrLogArrayIndex)
                ' Wrapping the index makes the log a ring; later lines overwrite the oldest
                ' entries.
                If gErrLogArrayIndex >= 499 Then gErrLogArrayIndex = 0 'Reset error array index
            Loop
        Else
            MsgBox(msg, iconDisplay, titleText)
        End If
        Exit Sub
errHandler:
        ' Error 9 resumes at the next statement; any other error is shown in a message box titled
        ' Form_Load.
        Select Case Err.Number
            Case 9
                Resume Next
        End Select

        MsgBox(Err.Number & Chr(13) & ErrorToString(), MsgBoxStyle.Information, "Form_Load")


    End Sub
    ''' <summary>
    ''' Inserts one row into Unattended_errors for UE_FAILBATCH or UE_RETRY; other severities only
    ''' raise a developer message when develop is set.
    ''' </summary>
    Sub log_Unattended_Error(ByVal unattendedbatchid As Integer, ByVal Account_ID As Integer, ByVal severity As Short, ByVal error_text As String, ByVal routine As String)
        On Error GoTo ErrHandler
        If gODBC Then

        End If

        Dim errcount As Short
        Dim userChoice As Short
        Dim strsql As String
        Dim Subscriber2 As DBPanelServerDNET.DBSubscriber

        If severity = UE_FAILBATCH Or severity = UE_RETRY Then
            strsql = "INSERT INTO Unattended_errors "
            If gODBC Then
                strsql = strsql & " (batch_id, account_id, error_text, routine, severity)"
            Else
                strsql = strsql & " (batch_id, account_id, error_text, date_time, routine, severity)"
            End If

            strsql = strsql & " VALUES ("

            strsql = strsql & unattendedbatchid
            ' With a batch id the account_id column gets 0; otherwise it gets the caller's
            ' Account_ID, or gAccount_ID when that is 0.
            If unattendedbatchid <> 0 Then
                strsql = strsql & ", " & 0
            Else
                If Account_ID = 0 Then
                    strsql = strsql & ", " & gAccount_ID
                Else
                    strsql = strsql & ", " & Account_ID
                End If
            End If

            ' Single quotes are doubled so the text stays one SQL string literal; an empty text is
            ' stored as '-'.
            If Len(error_text) <> 0 Then
                strsql = strsql & ", '" & Replace(error_text, "'", "''") & "'"
            Else
                strsql = strsql & ", " & "'-'"
            End If

            ' The timestamp is formatted for the active database: an ODBC {ts} escape or a Jet day
            ' number with six decimals.
            If gODBC Then
                strsql = strsql & ", " & ODBC_DateToSQL(Now)
            Else
                strsql = strsql & ", " & JET_DateToSQL(Now.ToOADate)
            End If

            strsql = strsql & ", '" & Replace(routine, "'", "''") & "'"

            strsql = strsql & ", " & severity
            strsql = strsql & ")"
            Subscriber2 = New DBPanelServerDNET.DBSubscriber()
            If gODBC Then

            Else
                Subscriber2.GeneralUpdateQry(strsql)
            End If
        ElseIf develop Then
            'Default to log_Unattended_Error fail batch 
            Dim msgStr As String = "Developer Message: log_Unattended_error called with unknown severity level " & severity & Chr(13) & error_text & Chr(13) & "Batch_Id " & unattendedbatchid & "   Account_ID " & Account_ID & Chr(13) & "routine " & routine
            pseudoMsgBox(msgStr, MsgBoxStyle.OkOnly, "", UE_RETRY)

        End If

        Exit Sub
ErrHandler:
        ' Error 3197 retries the failing statement at once; the timeout errors wait and retry, and
        ' errcount survives between tries because Resume stays within this call.
        Select Case Err.Number
            Case 3197
                Resume

            Case 3186, 3260        'time out
                errcount = errcount + 1
                ' On the sixth straight timeout CheckUserInput decides: 1 resets the count to 1,
                ' so five more tries follow before asking again; 0 abandons the insert.
                If errcount > 5 Then
                    userChoice = CheckUserInput()

                    If userChoice = 1 Then
                        errcount = 1
                    Else
                        Exit Sub
                    End If
                End If

                System.Windows.Forms.Application.DoEvents()

                Dim del1 As Double
                ' Pause of 1 to 4 seconds: 3*Rnd()+1 seconds divided by 86400 seconds per day
                ' gives the OLE date offset, e.g. Rnd()=0.5 adds 2.5 s; events keep being pumped
                ' during the wait.
                del1 = Now.ToOADate + (3 * Rnd() + 1) / 86400.0#
                Do While Now <= Date.FromOADate(del1)
                    System.Windows.Forms.Application.DoEvents()
                Loop

                Resume

        End Select

        ' Other errors are reported with action 0, so pseudoMsgBox does not call back into this
        ' routine.
        pseudoMsgBox(Err.Number & Chr(13) & ErrorToString(), MsgBoxStyle.Information, "Unexpected_error", 0)


    End Sub

    ''' <summary>
    ''' Returns 1 to keep retrying and 0 to give up; only in interactive mode is the user asked and
    ''' only a Retry result gives 1, otherwise the busy message is logged and 0 returned.
    ''' </summary>
    Function CheckUserInput() As Short
        Dim response As Short

        If communication_mode = interactive_mode Then
            response = MsgBox(I18N(74, "Database busy, could not save, try again?"), MsgBoxStyle.OkCancel Or MsgBoxStyle.YesNo Or MsgBoxStyle.Critical Or MsgBoxStyle.Question, "")
            If response = MsgBoxResult.Retry Then
                CheckUserInput = 1
            Else
                CheckUserInput = 0
            End If
        Else
            pseudoMsgBox("Database busy, could not save.", MsgBoxStyle.OkOnly, "", UE_RETRY)
            CheckUserInput = 0
        End If

    End Function


    ''' <summary>
    ''' Returns a comma-separated list of active company ids and their parent ids, without
    ''' duplicates, or an empty string after an unexpected error.
    ''' </summary>
    Function get_active_companies() As String
        On Error GoTo ErrHandler
        Dim strsql As String
        Dim Companies As DBPanelServerDNET.DBOperator
        Companies = New DBPanelServerDNET.DBOperator
        Dim mDownloadRecords As ADODB.Recordset

        Dim errcount As Short
        ' The list is kept wrapped in commas so InStr on ",id," matches whole ids only: a search
        ' for ",1," does not match ",12,".
        get_active_companies = get_active_companies & ","

        strsql = "SELECT Company_ID, Parent_Company_ID FROM Companies WHERE Company_Active = -1;"

        mDownloadRecords = Companies.GenQryExecute(strsql)

        Do While Not mDownloadRecords.EOF
            If Not IsDBNull(mDownloadRecords.Fields("parent_company_id").Value) Then
                ' A parent id of 2 also brings company 1 into the list.
                If mDownloadRecords.Fields("parent_company_id").Value = 2 Then
                    If InStr(1, get_active_companies, "," & 1 & ",") = 0 Then
                        get_active_companies = get_active_companies & 1 & ","
                    End If
                    If InStr(1, get_active_companies, "," & mDownloadRecords.Fields("parent_company_id").Value & ",") = 0 Then
                        get_active_companies = get_active_companies & mDownloadRecords.Fields("parent_company_id").Value & ","
                    End If
                    If InStr(1, get_active_companies, "," & mDownloadRecords.Fields("company_id").Value & ",") = 0 Then
                        get_active_companies = get_active_companies & mDownloadRecords.Fields("company_id").Value & ","
                    End If
                Else
                    If InStr(1, get_active_companies, "," & mDownloadRecords.Fields("parent_company_id").Value & ",") = 0 Then
                        get_active_companies = get_active_companies & mDownloadRecords.Fields("parent_company_id").Value & ","
                    End If
                    If InStr(1, get_active_companies, "," & mDownloadRecords.Fields("company_id").Value & ",") = 0 Then
                        get_active_companies = get_active_companies & mDownloadRecords.Fields("company_id").Value & ","
                    End If
                End If
            Else
                ' Rows with no parent are appended without the duplicate check.
                get_active_companies = get_active_companies & mDownloadRecords.Fields("company_id").Value & ","
            End If
            mDownloadRecords.MoveNext()
        Loop
        mDownloadRecords.Close()
        mDownloadRecords = Nothing

        ' The trailing and then the leading comma are removed: rows (5,2), (7,3), (9,null) build
        ' ",1,2,5,3,7,9," and return "1,2,5,3,7,9"; with no rows "," becomes "".
        If Len(get_active_companies) <> 0 Then
            get_active_companies = Left(get_active_companies, Len(get_active_companies) - 1)
        Else
            MsgBox("No active companies", MsgBoxStyle.Information)
        End If
        If Len(get_active_companies) <> 0 Then
            get_active_companies = Right(get_active_companies, Len(get_active_companies) - 1)
        End If

        If Not Companies Is Nothing Then Companies = Nothing
        Exit Function
ErrHandler:


        ' Same retry policy as log_Unattended_Error; giving up after the prompt returns the
        ' partial, still comma-wrapped list built so far.
        Select Case Err.Number
            Case 3197
                Resume
            Case 3186, 3260        'time out
                errcount = errcount + 1
                If errcount > 5 Then
                    If CheckUserInput() = 1 Then
                        errcount = 1
                    Else
                        Exit Function
                    End If
                End If

                System.Windows.Forms.Application.DoEvents()


                Dim del1 As Double
                del1 = Now.ToOADate + (3 * Rnd() + 1) / 86400.0#
                Do While Now <= Date.FromOADate(del1)
                    System.Windows.Forms.Application.DoEvents()
                Loop

                Resume
        End Select

        pseudoMsgBox(Err.Number & Chr(13) & ErrorToString(), MsgBoxStyle.Information, "get_active_companies", UE_RETRY)
        ' Any other error returns an empty list.
        get_active_companies = ""
    End Function

    ''' <summary>
    ''' Returns -1 when Dir finds a match for the path with FileAttribute.Normal and 0 otherwise,
    ''' including for an empty path; with On Error Resume Next a failing Dir leaves CheckStr empty,
    ''' giving 0.
    ''' </summary>
    Function vbFileExists(ByVal pathfilename As String) As Short
        'Purpose: check if file exists
        Dim CheckStr As String

        On Error Resume Next
        If Len(pathfilename) = 0 Then
            vbFileExists = False
            Exit Function
        End If

        CheckStr = Dir(pathfilename, FileAttribute.Normal)
        If Len(CheckStr) <> 0 Then
            vbFileExists = -1
        Else
            vbFileExists = 0
        End If

    End Function
    ''' <summary>
    ''' Gathers the account line (receiver group - account number), the subscriber name and the
    ''' business for gAccount_ID and passes them to Print_Heading_Data.
    ''' </summary>
    Sub print_customer_heading_data()
        On Error GoTo ErrHandler
        Dim RcptName, Business As String
        Dim row1 As String
        Dim odbcMode As Integer
        Dim fields, fields2 As ADODB.Field
        Dim mDownloadRecords As ADODB.Recordset
        Dim Subscriber As PanelServer.clsSubscriber 'ADO Class object 
        Dim strsql As String

        Business = ""
        RcptName = ""
        If gAccount_ID = 0 Then

        End If
        If gAccount_ID = 0 Then

        End If
        ' The Jet path with a known account reads the Subscriber row directly; the Else path runs
        ' under ODBC or when gAccount_ID is 0.
        If Not gODBC And gAccount_ID Then
            strsql = "SELECT * FROM Subscriber WHERE Account_ID = " & gAccount_ID

            mDownloadRecords = GetDownloadRecords(strsql, False)
            If Not mDownloadRecords Is Nothing Then
                ' No row means the account is gone: the message is logged and printing is skipped
                ' by jumping past ByPass.
                If mDownloadRecords.RecordCount <= 0 Then

                    pseudoMsgBox("Another user may have deleted account [" & RTrim(gReceiver_group) & "-" & RTrim(gAccount_Number) & "]", MsgBoxStyle.Information, "PRINT_CUSTOMER_HEADING", UE_RETRY)
                    mDownloadRecords.Close()
                    mDownloadRecords = Nothing
                    GoTo error_note
                End If
                mDownloadRecords.MoveFirst()
                row1 = mDownloadRecords.Fields("receiver_group").Value & " - " & mDownloadRecords.Fields("account_number").Value


                ' The name is first and last name joined by one space; either may be missing.
                If Not IsDBNull(mDownloadRecords.Fields("first_name").Value) Then
                    RcptName = mDownloadRecords.Fields("first_name").Value
                End If
                If Not IsDBNull(mDownloadRecords.Fields("last_name").Value) Then
                    RcptName = RcptName & " " & mDownloadRecords.Fields("last_name").Value
                End If

                If Not IsDBNull(mDownloadRecords.Fields("Business").Value) Then
                    Business = mDownloadRecords.Fields("Business").Value
                End If
                If Not mDownloadRecords Is Nothing Then
                    mDownloadRecords.Close()
                    mDownloadRecords = Nothing
                End If
            End If
        Else
            ' Account 0 prints the heading with empty fields.
            If gAccount_ID = 0 Then GoTo ByPass

            ' Reached only when gODBC is set, so Get_Account_Number_Common runs its query; it also
            ' refreshes gReceiver_group through its ByRef argument.
            gAccount_Number = Get_Account_Number_Common(gAccount_ID, gReceiver_group)
            row1 = gReceiver_group & " - " & gAccount_Number

            If odbcMode = 0 Then
                strsql = "SELECT  first_name, last_name, business"
                strsql = strsql & " FROM subscriber WHERE account_id = " & gAccount_ID
                Subscriber = New PanelServer.clsSubscriber
                If Subscriber Is Nothing Then GoTo error_note


                mDownloadRecords = Subscriber.GetMDLJobNames(strsql)
                If mDownloadRecords.RecordCount <= 0 Then
                    RcptName = "" ' invalid account name
                    Business = ""
                Else
                    ' MoveLast followed by Exit Do reads a single record, the last one returned.
                    Do While Not mDownloadRecords.EOF
                        mDownloadRecords.MoveLast()
                        fields = mDownloadRecords.Fields("first_name")
                        fields2 = mDownloadRecords.Fields("last_name")
                        Dim fieldB As ADODB.Field
                        fieldB = mDownloadRecords.Fields("Business")

                        If Not IsDBNull(fields.Value) Then
                            ' Here the names are joined by two spaces, and a null first name
                            ' blanks the whole name.
                            RcptName = fields.Value & "  " & fields2.Value
                        Else
                            RcptName = ""
                        End If
                        If Not IsDBNull(fieldB.Value) Then
                            Business = fieldB.Value
                        Else
                            Business = ""
                        End If

                        Exit Do
                    Loop
                End If
                mDownloadRecords.Close()
                mDownloadRecords = Nothing
            End If
        End If
ByPass:
        Print_Heading_Data(row1, RcptName, Business)
error_note:
        If Not Subscriber Is Nothing Then Subscriber = Nothing
        Exit Sub
ErrHandler:
        ' Any error is logged and control resumes at error_note, so nothing is printed.
        pseudoMsgBox(Err.Number & Chr(13) & ErrorToString(), MsgBoxStyle.Information, "Print_customer_Heading_Data", UE_RETRY)
        Resume error_note

    End Sub
    ''' <summary>
    ''' Returns the account number for Account_ID and sets RecvrGroup; only the ODBC path queries,
    ''' otherwise the result is empty and RecvrGroup is left unchanged, and an id of 0 is logged and
    ''' returns empty.
    ''' </summary>
    Function Get_Account_Number_Common(ByVal Account_ID As Integer, ByRef RecvrGroup As String) As String
        On Error GoTo ErrHandler
        Dim row As Integer
        Dim acctnum(100), recvrgrp(100) As Byte
        Dim fields, fields2 As ADODB.Field
        Dim mDownloadRecords As ADODB.Recordset
        Dim Subscriber As PanelServer.clsSubscriber
        Dim strsql, acctnumber As String

        If Account_ID = 0 Then
            pseudoMsgBox("Invalid Account ID of 0 was passed in.", MsgBoxStyle.OkOnly, "Get_Account_Number", UE_RETRY)
            Exit Function
        End If

        If gODBC Then
            strsql = "SELECT account_number, receiver_group FROM subscriber WHERE account_id = " & Account_ID
            Subscriber = New PanelServer.clsSubscriber
            If Subscriber Is Nothing Then GoTo ER_close_file

            mDownloadRecords = Subscriber.GetMDLJobNames(strsql)
            If mDownloadRecords.RecordCount > 0 Then
                Do While Not mDownloadRecords.EOF
                    mDownloadRecords.MoveLast()
                    fields = mDownloadRecords.Fields("account_number")
                    fields2 = mDownloadRecords.Fields("receiver_group")
                    If Not IsDBNull(fields.Value) Then
                        acctnumber = fields.Value
                    Else
                        ' A missing row or null account number gives "0000"; a missing or null
                        ' receiver group gives an empty string.
                        acctnumber = "0000"        ' invalid account name
                    End If
                    If Not IsDBNull(fields2.Value) Then
                        RecvrGroup = fields2.Value
                    Else
                        RecvrGroup = "" ' invalid account name
                    End If

                    Exit Do
                Loop
            Else
                acctnumber = "0000"
                RecvrGroup = ""

            End If
        End If
ER_close_file:
        If Not Subscriber Is Nothing Then Subscriber = Nothing
        If row Then

        End If
        Get_Account_Number_Common = acctnumber
        Exit Function
ErrHandler:
        ' Errors are logged and the function returns whatever account number was found before the
        ' error.
        pseudoMsgBox(Err.Number & Chr(13) & ErrorToString(), MsgBoxStyle.Information, "Get_Account_Number_Common", UE_RETRY)
        Resume ER_close_file

    End Function

    ''' <summary>
    ''' Allocates an ODBC statement handle on hdbc into hstmt and returns the result code; 0 and 1
    ''' count as success and other codes go to odbc_showError. Pair each call with mysqlFreeStmt,
    ''' which clears the busy flag set here.
    ''' </summary>
    Function mySQLAllocStmt(ByRef hdbc As Integer, ByRef hstmt As Integer) As Short
        On Error GoTo ErrHandler

        Dim rCode As Short, i As Integer
        Dim iResp As Integer

        ' If a handle is already marked busy, wait 10 seconds first; delay pumps no events while
        ' the flag is set.
        If gSQLServerIsBusy = -1 Then
            iResp = 10000
            delay(iResp)
        End If
        rCode = SQLAllocHandle(3, hdbc, hstmt)

        If Not rCode = 0 And Not rCode = 1 Then
            iResp = 0

            Dim buf As String
            buf = "mysqlAllocStmt"
            i = odbc_showError(iResp, buf)
        End If

        mySQLAllocStmt = rCode
allocSTx:
        ' Any non-zero handle marks the server busy, also when an error led here.
        If hstmt Then gSQLServerIsBusy = -1
        Exit Function
ErrHandler:
        pseudoMsgBox(Err.Number & Chr(13) & ErrorToString(), MsgBoxStyle.Information, "mysqlAllocStmt", UE_RETRY)
        Resume allocSTx

    End Function

    ''' <summary>
    ''' Frees the statement handle, zeroes hstmt and clears gSQLServerIsBusy; a zero handle only
    ''' clears the flag and returns 0.
    ''' </summary>
    Function mysqlFreeStmt(ByRef hstmt As Integer, ByRef flag As Integer) As Short
        Dim iRet As Short
        On Error GoTo ErrHandler

        If hstmt = 0 Then GoTo exit_freestmt
        iRet = SQLFreeHandle(3, hstmt)

        If Not iRet = 0 And Not iRet = 1 Then
            ' Codes other than 0 and 1 are shown to the user; hstmt is zeroed either way.
            Call MsgBox(I18N(390, "mysqlFreeStmt failed on releasing the handle."), MsgBoxStyle.Critical, "mysqlFreeStmt")
        End If

        hstmt = 0

        mysqlFreeStmt = iRet
exit_freestmt:
        gSQLServerIsBusy = 0
        Exit Function

ErrHandler:
        pseudoMsgBox(Err.Number & Chr(13) & ErrorToString(), MsgBoxStyle.Information, "mysqlFreeStmt", UE_RETRY)
        Resume exit_freestmt

    End Function

    ''' <summary>
    ''' Decodes the buffer as UTF-16 little-endian and keeps the text before the first NUL
    ''' character; the buffer must contain one, or Left is given -1 and raises an error.
    ''' </summary>
    Function BytesToString(ByRef byte_array() As Byte) As String

        Dim data, temp As String

        data = System.Text.Encoding.Unicode.GetString(byte_array)
        temp = InStr(data, Chr(0)) - 1
        BytesToString = Left(data, temp)

    End Function

    ''' <summary>
    ''' Busy-waits for duration milliseconds of GetTickCount, e.g. 10000 from mySQLAllocStmt spins
    ''' about 10 seconds; after the first DoEvents the flag stays -1, so later passes just spin, and
    ''' at the end the flag and cursor are reset.
    ''' </summary>
    Sub delay(ByRef duration As Integer)

        Dim diff As Integer

        diff = GetTickCount() + duration
        Do While GetTickCount() < diff
            If Not gSQLServerIsBusy = -1 And Not gWaitForEventToComplete = -1 Then
                gWaitForEventToComplete = -1
                System.Windows.Forms.Application.DoEvents()
            End If
        Loop

        gWaitForEventToComplete = 0
        Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub

    ''' <summary>
    ''' Rows lower to upper (counted from 1) of table, in a table of the same columns: the page that a paged grid shows.
    ''' </summary>
    Function PageRows(ByVal table As DataTable, ByVal lower As Integer, ByVal upper As Integer) As DataTable
        ' Clone copies the columns but no rows; ImportRow then copies each selected row into the
        ' new table.
        PageRows = table.Clone()
        ' upper is clipped to the row count: lower 11 and upper 20 on 15 rows copy indices 10 to
        ' 14, five rows, and a lower above the count gives an empty page.
        For i As Integer = lower - 1 To Math.Min(upper, table.Rows.Count) - 1
            PageRows.ImportRow(table.Rows(i))
        Next
    End Function
End Module
