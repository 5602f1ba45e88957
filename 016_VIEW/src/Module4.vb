' Shared globals, Win32 and ODBC helpers for settings, messages and error logging. Settings are
' resolved by get_command_line_option: it reads the ini value through ini_get, lets a /Key=
' command-line value from command_Line_Get override it, and may write the result back with
' ini_write. SetFixedPath builds on that to locate a file and copy it into a cache. pseudoMsgBox
' is the central reporting path: in interactive_mode it shows a message box, otherwise it appends
' wrapped text to gErrLogArray and can forward each piece to log_Unattended_Error. ODBC statement
' handles come from mySQLAllocStmt and go back through mysqlFreeStmt, and that pair sets and
' clears gSQLServerIsBusy, which delay, mySQLAllocStmt and pseudoMsgBox check before doing
' database or message work.
Option Strict Off
Option Explicit On

Imports StaminaModule
Module Module4
	
	''' <summary>
	''' Win32 window-activation calls; window handles are passed as 32-bit Integer values, matching
	''' the other user32 declarations below.
	''' </summary>
	Public Declare Function OpenIcon Lib "user32" Alias "OpenIcon" (ByVal hwnd As Integer) As Integer
	Public Declare Function SetForegroundWindow Lib "user32" Alias "SetForegroundWindow" (ByVal hwnd As Integer) As Integer
    Public Const SW_RESTORE As Short = 9
    Public Const SW_SHOW As Short = 5

    Public Declare Function FindWindow Lib "user32" Alias "FindWindowA" (ByVal lpClassName As Object, ByVal lpWindowName As Object) As Integer
	Public Declare Function GetWindowTextLength Lib "user32" Alias "GetWindowTextLengthA" (ByVal hwnd As Integer) As Integer
	Public Declare Function GetWindowThreadProcessId Lib "user32" Alias "GetWindowThreadProcessId" (ByVal hwnd As Integer, ByRef lpdwprocessid As Integer) As Integer
	Public Declare Function AttachThreadInput Lib "user32" Alias "AttachThreadInput" (ByVal idAttach As Integer, ByVal idAttachTo As Integer, ByVal fAttach As Integer) As Integer
	Public Declare Function IsIconic Lib "user32" Alias "IsIconic" (ByVal hwnd As Integer) As Integer
	Public Declare Function GetForegroundWindow Lib "user32" Alias "GetForegroundWindow" () As Integer
	Public Declare Sub hMemCpy Lib "Kernel" Alias "hMemCpy" (ByRef hpvDest As Object, ByRef hpvSource As Object, ByVal cbCopy As Integer)
    Public gIdentity As Integer
    ''' <summary>
    ''' Set to True by mySQLAllocStmt whenever it ends with a nonzero statement handle, and cleared
    ''' by mysqlFreeStmt. While it is set, delay skips DoEvents, mySQLAllocStmt waits 10 seconds
    ''' first, and pseudoMsgBox writes no database log rows.
    ''' </summary>
    Public gSQLServerIsBusy As Short
    Public gAppTitle As String
    Public gAllowLargeAcctNums As Short
    Public Const DEFAULT_ACCT_LENGTH As Short = 4
    Public gPBX As String
    ''' <summary>
    ''' Element type of gErrLogArray; pseudoMsgBox fills ErrMsg with the current time followed by
    ''' one wrapped piece of message text.
    ''' </summary>
    Public Structure ErrlogStructure
        Dim ErrMsg As String
        Dim Month_Renamed As Short
        Dim Day_Renamed As Short
        Dim hour_Renamed As Short
        Dim minute_Renamed As Short
        Dim year_Renamed As Short
        Dim seconds As Short
    End Structure

    ''' <summary>
    ''' Holds messages from pseudoMsgBox outside interactive mode; pseudoMsgBox grows it with ReDim
    ''' Preserve but never past 500 elements (indices 0 to 499).
    ''' </summary>
    Public gErrLogArray() As ErrlogStructure



	''' <summary>
	''' Next slot pseudoMsgBox writes; it is reset to 0 on reaching 499, so writes cycle through
	''' slots 0 to 498 and the oldest entries are overwritten.
	''' </summary>
	Public gErrLogArrayIndex As Short

    Public gActivationByte As Short
	''' <summary>
	''' Re-entrancy flag for DoEvents: delay pumps messages only while it is False, sets it while
	''' pumping, and clears it when its wait ends.
	''' </summary>
	Public gWaitForEventToComplete As Short
    Public gADTPanel As Short
    Public gPanel_type_rev_id As Integer
    Public gMinutesLater As Integer
    Public gMinutesEarlier As Integer
	Public gAllowSetTimeLimits As Short
	
	
	
	
	
    ''' <summary>
    ''' Current account id. log_Unattended_Error falls back to it when passed account 0 with no
    ''' batch, and print_customer_heading_data fills it from Account_ID or lAccountID when it is 0.
    ''' </summary>
    Public gAccount_ID As Integer
    Public gFrmTxtOK_action As Short
	

    Public SystemMdaPath As String
	Public Const ERROR_IN_READING_CACHE As Short = 1
    Public gFixedMdbDateTime As String

	'for ids on dl_message.bas
	Public Const APEX6100 As Short = 84
    Public Const DEST6100AN As Short = 155
    Private Const MB_OK As Short = 0
	Private Const mb_iconstop As Short = 16
	Private Const MB_YESNO As Short = 4
	Private Const MB_ICONQUESTION As Short = 32
	Private Const IDYES As Short = 6


    Public gCompanyID As Integer
    Public gCompanyID_Parent As Integer
	Public Const NORVIBEX As Short = 1
	Public Const FIRST_ALERT As Short = 2
	Public Const FBII As Short = 3
	Public Const APEX As Short = 4
	Public Const ADT As Short = 5
	Public Const FOCUS As Short = 40
	Public Const PRO1_PROFESSIONAL As Short = 43
	Public Const PRO1 As Short = 42
	Public Const ADT_PROFESSIONAL As Short = 55
	Public Const SECURITYLINK_PROFESSIONAL As Short = 56
	
	
	'*****************************************************
	'For tspool now
	Public gNew_UnattendedAccount As Short
    ''' <summary>
    ''' Last fallback account id read by print_customer_heading_data when both gAccount_ID and
    ''' Account_ID are 0.
    ''' </summary>
    Public lAccountID As Integer
    Public lpPanelInfo As PANELINFO
	Public gPrimary_phone_number As String
	Public gSecondary_phone_number As String
    Public gUnattended_error As Short

    Public Structure PANELINFO
        Public lpCsid As String
        ''' <summary>
        ''' VBFixedArray(7) records a bound of 7, eight elements, but a structure field is not
        ''' allocated until Initialize runs, so index CSID_list only after calling it.
        ''' </summary>
        <VBFixedArray(7)> Public CSID_list() As String
        Public lpCsid_used As Short

        ' pointer to the account number                   *
        Public lpAccount As String


        Public nFamilyID As Integer
        Public nPanelTypeRevID As Integer
        Public nParentPanelTypeRevID As Integer
        Public nE2_length As Integer
        Public nRevisionNum As Short
        Public nRevisionNum_Max As Short
        Public nDBRevisionNum As Short
        Public nMinor_RevId As Short
        Public nSequenceNum As Short
        Public nProductID As Integer
        Public lpPanelDatabaseName As String
        Public lpZoneXlateTableName As String
        Public nAlpha As Short
        Public subid_format As Short
        Public nDialerShutdownallowed As Short
        Public nSystemShutdownallowed As Short
        Public nBypassallowed As Short
        Public nDisarmallowed As Short
        Public nArmallowed As Short
        Public nUploadallowed As Short
        Public nDownloadallowed As Short
        Public FeatureByte1 As String
        Public FeatureByte2 As String
        Public FeatureByte3 As String
        Public PanelsBurgFireFeatures As Short
        Dim PanelNameId As Integer

        Public Zone_Xlate_Family_ID As Integer
        Public PhoneLockOutIndicator As Short
        ''' <summary>
        ''' Four characters; MarshalAs passes them inline as a four-element array to unmanaged code,
        ''' and VBFixedString keeps the same fixed length for VB file I/O.
        ''' </summary>
        <VBFixedString(4), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=4)> Public PhoneLockOutPassword() As Char
        Public CSID300baudResponseAttempt As Short
        Public Max_response_time As Short
        Public Min_response_time As Short
        Public ten_byte_subid As Short
        Public minor_rev_id As Short
        Public alternate_csid As Short
        Public inhibit_commands_when_armed As Short

        ''' <summary>
        ''' Call this on each new PANELINFO value before touching CSID_list; ReDim with bound 7
        ''' gives indices 0 to 7.
        ''' </summary>
        Public Sub Initialize()
            ReDim CSID_list(7)
        End Sub
    End Structure

    ''' <summary>
    ''' Values for communication_mode. pseudoMsgBox and CheckUserInput show real dialogs only for
    ''' interactive_mode; any other value takes the logging path.
    ''' </summary>
    Public Const BATCH_MODE As Short = 1
	Public Const interactive_mode As Short = 2
	
	Public Const SERVER_MODE As Short = 4
	Public Const CLIENT_MODE As Short = 1
    'used by comlist2.pas
    Public Structure callerID_structure
        Dim Date_Renamed As Double
        Dim Phone As String
        '* 20
        Dim Name As String
        '* 20
    End Structure

    ''' <summary>
    ''' Severity codes for log_Unattended_Error. Only UE_RETRY and UE_FAILBATCH pass its filter, and
    ''' pseudoMsgBox logs with UE_FAILBATCH; other values are dropped, with a note in a developer
    ''' build.
    ''' </summary>
    Public Const UE_RETRY As Short = 1
	Public Const UE_NOT_TRIED As Short = 2
	Public Const UE_FAILBATCH As Short = 4 'not used, just a place holder
	Public Const UE_PASS As Short = 5
	Public Const UE_FAIL_COMMAND As Short = 6
    Public Const dbFowardOnly As Short = 256
	Public gCallerIDInfo As callerID_structure
	
	
	Public communication_mode As Short
	
	''' <summary>
	''' Batch id that pseudoMsgBox passes to log_Unattended_Error; when it is nonzero the logged
	''' account id is forced to 0.
	''' </summary>
	Public gDownload_Batch_ID As Integer
	
	Public LANGUAGE As String
    Public switching_lang As Short
	Public lang_count As Short
	Public Strings_count As Integer
    Public Structure tagVBLM_VS_English
        Dim StringEnglish As String
    End Structure
	Public Strings_English() As tagVBLM_VS_English

    ''' <summary>
    ''' Raw profile-string calls; ini_get and ini_write in this module go through
    ''' SystemUtilityDNET.clsIniFile instead.
    ''' </summary>
    Public Declare Function WritePrivateProfileString Lib "kernel32" Alias "WritePrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpString As String, ByVal lpName As String) As Integer
    Public Declare Function GetPrivateProfileString Lib "kernel32" Alias "GetPrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnedString As String, ByVal nSize As Integer, ByVal lpFileName As String) As Integer
	''' <summary>
	''' Milliseconds since system start; delay measures its wait against it.
	''' </summary>
	Public Declare Function GetTickCount Lib "kernel32" Alias "GetTickCount" () As Integer
	Public Const SWP_SHOWWINDOW As Integer = &H40
	
	''' <summary>
	''' Passing HWND_TOPMOST as hWndInsertAfter to SetWindowPos, with SWP_SHOWWINDOW in wFlags,
	''' places a window above all non-topmost windows and shows it.
	''' </summary>
	Public Const HWND_TOPMOST As Short = -1
	Public Declare Function SetWindowPos Lib "user32" (ByVal hwnd As Integer, ByVal hWndInsertAfter As Integer, ByVal x As Integer, ByVal y As Integer, ByVal cx As Integer, ByVal cy As Integer, ByVal wFlags As Integer) As Integer
	
	''' <summary>
	''' Recomputed on every get_command_line_option call from whether /NOINI is on the command line;
	''' when True, a command-line value that differs from the ini is used without asking whether to
	''' update the ini.
	''' </summary>
	Public no_ini As Short
	  ''' <summary>
	  ''' Decides whether to retry a save the database refused. It returns 1 only when an
	  ''' interactive user picks Retry. Cancel, and every non-interactive call (which logs through
	  ''' pseudoMsgBox with Action 1), return 0, because False converts to 0 in a Short.
	  ''' log_Unattended_Error calls this after repeated busy errors.
	  ''' </summary>
	  Function CheckUserInput() As Short
        Dim msg As String
		Dim iResponse As Short
		
		If communication_mode = interactive_mode Then
			iResponse = MsgBox("Database busy, could not save, try again?", MsgBoxStyle.RetryCancel + MsgBoxStyle.Exclamation, "")
			If iResponse = MsgBoxResult.Retry Then
                CheckUserInput = 1
            Else
                CheckUserInput = False
            End If
		Else
			pseudoMsgBox("Database busy, could not save.", 0, "", 1)
            CheckUserInput = False
        End If
    End Function

    ''' <summary>
    ''' Each call creates a new clsIniFile and passes the value on as given; no file name is passed,
    ''' so the target file is whatever that class uses.
    ''' </summary>
    Public Sub ini_write(ByVal Section As String, ByVal Key As String, ByVal stringvalue As Object)

        Dim ret As Integer

        Dim clsObj As New SystemUtilityDNET.clsIniFile
        clsObj.ini_write(Section, Key, stringvalue)

    End Sub

    ''' <summary>
    ''' Returns the value of a /name=value option from the process command line, or DEFAULT_Renamed
    ''' when the option is absent. The name is normalized to a leading '/' and trailing '=' and
    ''' matched without regard to case, and the value runs to the next space, so a value cannot
    ''' contain spaces. Example: for option mdbpath and command line '/mdbpath=c:\db /x=1',
    ''' '/mdbpath=' is found at 1 and the space at 15, so Mid takes 15-1-9 = 5 characters, giving
    ''' 'c:\db'.
    ''' </summary>
    Public Function command_Line_Get(ByVal command_option As String, ByVal DEFAULT_Renamed As Object) As Object
        On Error GoTo PROC_ERR

        Dim lStart As Short 'beginning location of option
        Dim strLength As Short
        Dim EndSpace As Short 'location of terminating space
        Dim Result As Object
        Dim terminator As Short

        ' A name containing a space is rejected with a logged message, and the caller gets an
        ' empty string, not the default.
        If InStr(command_option, " ") <> 0 Then
            pseudoMsgBox("Commmand line option identifiers cannot have spaces!", vbExclamation, "command_line_get", 1)
            command_Line_Get = ""
            Exit Function
        End If

        If Right(command_option, 1) <> "=" Then
            command_option = command_option & "="
        End If

        If Left(command_option, 1) <> "/" Then
            command_option = "/" & command_option
        End If

        ' InStr returns 0 when the option is absent, which If treats as False; the search runs
        ' again on the next line to get the position.
        If InStr(1, Command(), command_option, vbTextCompare) Then 'option was found on the command line
            lStart = InStr(1, Command(), command_option, vbTextCompare)
            ' The space search starts at the option itself, which has no spaces, so it finds the
            ' first space after the value; 0 means the value runs to the end of the command line.
            EndSpace = InStr(lStart, Command(), " ")
            If EndSpace = 0 Then
                Result = Mid(Command(), lStart + Len(command_option)) 'No spaces afterwards
            Else
                Result = Mid(Command(), lStart + Len(command_option), EndSpace - lStart - Len(command_option))
            End If
        Else
            Result = DEFAULT_Renamed
        End If
        command_Line_Get = Result

PROC_ERR_END:
        Exit Function
' A runtime error is reported through pseudoMsgBox, and the function then returns Nothing, because
' the only assignment is the last statement before the exit.
PROC_ERR:
        pseudoMsgBox(Err.Number & vbCr & ErrorToString(), vbExclamation, "command_line_get", 1)
        Resume PROC_ERR_END
    End Function
    ''' <summary>
    ''' Waits duration milliseconds by polling GetTickCount. DoEvents is called only while neither
    ''' gSQLServerIsBusy nor gWaitForEventToComplete is set. The flag it sets stays True for the
    ''' rest of the loop, so DoEvents runs at most on the first pass unless code run from DoEvents
    ''' clears the flag; after that the wait is a busy loop. On exit the flag is cleared even when
    ''' this call did not set it, and the cursor goes back to the default.
    ''' </summary>
    Public Sub delay(ByRef duration As Integer)
        Dim Ticknow As Integer

        Ticknow = GetTickCount() + duration
        Do Until GetTickCount() >= Ticknow
            If Not (gSQLServerIsBusy = True) And Not (gWaitForEventToComplete = True) Then
                gWaitForEventToComplete = True 'DoEvents called by the function that set this flag to true
                System.Windows.Forms.Application.DoEvents()
            End If
        Loop
        gWaitForEventToComplete = False
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub

    ''' <summary>
    ''' Returns whatever clsIniFile.ini_get gives for Section and Key with DEFAULT_Renamed as the
    ''' default; on a runtime error it reports through pseudoMsgBox and returns Nothing.
    ''' </summary>
    Public Function ini_get(ByVal Section As String, ByVal Key As String, ByVal DEFAULT_Renamed As String) As String
        On Error GoTo PROC_ERR

        Dim default_string As String
        Dim returned_data As String
        Dim ret_data As String
        Dim length_of_returned As Integer
        Dim inifile As SystemUtilityDNET.clsIniFile

        returned_data = New String(Chr(0), 255)

        default_string = DEFAULT_Renamed
        inifile = New SystemUtilityDNET.clsIniFile

        ret_data = inifile.ini_get(Section, Key, DEFAULT_Renamed)

        ini_get = ret_data

        inifile = Nothing

PROC_ERR_END:
        Exit Function
PROC_ERR:
        pseudoMsgBox(Err.Number & vbCr & ErrorToString(), vbExclamation, "ini_get", 1)
        Resume PROC_ERR_END
    End Function

    ''' <summary>
    ''' Inserts one row into Unattended_errors for severity UE_FAILBATCH or UE_RETRY. With gODBC
    ''' set, it runs the INSERT directly on a handle from mySQLAllocStmt and, if the table is
    ''' missing, creates it and tries again. Otherwise it passes the statement to
    ''' UpdateDownloadRecords with a Jet date literal. The statement handle is freed on the way out
    ''' through mysqlFreeStmt, which also clears gSQLServerIsBusy.
    ''' </summary>
    Public Sub log_Unattended_Error(ByVal UnattendedBatchID As Integer, ByVal Account_ID As Integer, ByVal severity As Short, ByVal error_text As String, ByVal routine As String)

        On Error GoTo PROC_ERR

        Dim rv As Short
        Dim hstmt As Integer
        Dim szdm As String
        Dim szsqlstate As String
        Dim iresults As Short
        Dim msg As String
        Dim pcbdm As Integer
        Dim pcbsqlstate As Short
        Dim NewErrtextstring As String
        Dim newPhonenoString As String
        Dim Retry As Short
        Dim statement As String
        Dim create_statement As String
        Dim table_doesnt_exist As Short
        Dim RetryTime As Double

        If gODBC Then
            ' Without a connection or a statement handle nothing is logged and no message is
            ' shown.
            If hdbc = 0 Then Exit Sub
            rv = mySQLAllocStmt(hdbc, hstmt)
            If hstmt = 0 Then Exit Sub
        End If

        ' On the Jet path rv is still 0 here; on the ODBC path it is the allocation result and
        ' must be SQL_SUCCESS (0) or SQL_SUCCESS_WITH_INFO (1).
        If (severity = UE_FAILBATCH Or severity = UE_RETRY) And (rv = 0 Or rv = 1) Then

            statement = "INSERT INTO Unattended_errors "

            ' The column lists differ. The ODBC insert leaves out date_time, which the server
            ' fills from the CURRENT_TIMESTAMP default created below; the Jet insert supplies Now,
            ' converted by JET_DateToSQL further down.
            If gODBC Then
                statement = statement & " (batch_id, account_id, error_text, routine, severity)"
            Else
                statement = statement & " (batch_id, account_id, error_text, date_time, routine, severity)"
            End If
            statement = statement & " VALUES ("
            statement = statement & UnattendedBatchID

            ' A nonzero batch id always logs account 0; otherwise an account of 0 falls back to
            ' gAccount_ID. Example: batch 0, account 0 and gAccount_ID 17 give 'VALUES (0, 17,
            ' ...', while batch 5 gives 'VALUES (5, 0, ...' whatever account is passed.
            If UnattendedBatchID <> 0 Then
                statement = statement & ", " & 0
            Else
                If Account_ID = 0 Then
                    statement = statement & ", " & gAccount_ID
                Else
                    statement = statement & ", " & Account_ID
                End If
            End If

            ' Len is nonzero for any text, so only empty text is stored as '-'. Single quotes are
            ' doubled so the text stays inside the SQL string literal, and routine is treated the
            ' same way below.
            If Len(error_text) Then
                statement = statement & ", '" & Replace(error_text, "'", "''") & "'"
            Else
                statement = statement & ", '-'"
            End If

            If gODBC Then
                'do nothing here....time stamp will be updated by server
            Else
                statement = statement & ", " & JET_DateToSQL(Now.ToOADate)
            End If

            statement = statement & ", '" & Replace(routine, "'", "''") & "'"

            statement = statement & ", " & severity
            statement = statement & ")"
            If gODBC Then
                ' The loop runs the insert at most twice. A first failure with SQLSTATE 42S02
                ' creates the table and loops back, and table_doesnt_exist stops a second creation
                ' attempt, so any later failure, or success, leaves the loop.
                Do
                    rv = SQLExecDirect(hstmt, statement, Len(statement))
                    If rv <> SQL_SUCCESS And rv <> SQL_SUCCESS_WITH_INFO Then
                        szdm = New String(Chr(0), 255)
                        szsqlstate = New String(Chr(0), SQL_SQLSTATE_SIZE + 1)
                        iresults = 1
                        ' Reads diagnostic records 1, 2, ... until SQL_NO_DATA_FOUND and shows
                        ' each one through pseudoMsgBox, except state 42S02, which is handled
                        ' after the loop. That later test sees szsqlstate as the last call left
                        ' it.
                        Do Until rv = SQL_NO_DATA_FOUND
                            ' By SQLGetDiagRec's argument order, pcbdm receives the native error
                            ' code and pcbsqlstate the message length, which is why the text is
                            ' cut with Left(szdm, pcbsqlstate).
                            rv = SQLGetDiagRec(SQL_HANDLE_STMT, hstmt, iresults, szsqlstate, pcbdm, szdm, Len(szdm), pcbsqlstate)
                            If rv = SQL_SUCCESS Or rv = SQL_SUCCESS_WITH_INFO Then
                                ' These two states end the reading early with no message when the
                                ' character after the five-character state is a control character,
                                ' such as the NUL the buffer was filled with.
                                If (Mid(szsqlstate, 1, 5) = "HY000" Or Mid(szsqlstate, 1, 5) = "07008") And Asc(Mid(szsqlstate, 6, 1)) < 32 Then
                                    Exit Do
                                End If

                                If pcbsqlstate = 0 Then
                                    msg = "Error - no error information available"
                                Else
                                    msg = Left(szdm, pcbsqlstate)
                                End If
                                If Left(szsqlstate, 5) <> "42S02" Then
                                    If pcbdm Then
                                        msg = "Native Error " & pcbdm & vbCr & msg
                                    End If
                                    msg = msg & vbCr & "SQLState " & Left(szsqlstate, 5)
                                    pseudoMsgBox(msg, vbCritical, "ODBC Error " & statement, 1)
                                End If
                            Else
                                ' If SQLGetDiagRec itself fails, one message is shown and the
                                ' reading stops.
                                msg = "An error occurred while calling" & vbCr & statement & vbCr & "SQLError returned " & rv
                                pseudoMsgBox(msg, vbCritical, "ODBC_ShowError", 1)
                                Exit Do
                            End If
                            iresults = iresults + 1
                        Loop
                        ' 42S02 is the standard ODBC state for a missing table. The table is
                        ' created once, with a server-side Date_Time default, then its indexes and
                        ' a grant. Each result only resets the error buffers, nothing is shown,
                        ' and the loop then repeats the INSERT.
                        If Left(szsqlstate, 5) = "42S02" And table_doesnt_exist = 0 Then
                            table_doesnt_exist = True
                            create_statement = "CREATE TABLE dbo.Unattended_Errors ("

                            create_statement = create_statement & " Unattended_Error_ID int IDENTITY (1, 1) NOT NULL PRIMARY KEY NONCLUSTERED,"

                            create_statement = create_statement & " Batch_ID int NOT NULL ,"
                            create_statement = create_statement & " Account_ID int NOT NULL ,"
                            create_statement = create_statement & " Error_text varchar(255) NOT NULL ,"
                            create_statement = create_statement & " Date_Time datetime NOT NULL DEFAULT CURRENT_TIMESTAMP,"
                            create_statement = create_statement & " routine varchar(64) NOT NULL ,"
                            create_statement = create_statement & " severity tinyint NOT NULL ,"
                            create_statement = create_statement & " upsize_ts timestamp NULL"
                            create_statement = create_statement & " )"
                            rv = SQLExecDirect(hstmt, create_statement, Len(create_statement))
                            If rv = SQL_SUCCESS Or rv = SQL_SUCCESS_WITH_INFO Then
                                'do nothing, this is fine
                            Else
                                szdm = New String(Chr(0), 255)
                                szsqlstate = New String(Chr(0), SQL_SQLSTATE_SIZE + 1)
                                iresults = 1

                            End If

                            'create the index here
                            create_statement = "CREATE CLUSTERED INDEX Batch_ID ON Unattended_errors ("
                            create_statement = create_statement & " batch_id);"
                            rv = SQLExecDirect(hstmt, create_statement, Len(create_statement))

                            If rv = SQL_SUCCESS Or rv = SQL_SUCCESS_WITH_INFO Then
                                'do nothing, this is fine
                            Else
                                szdm = New String(Chr(0), 255)
                                szsqlstate = New String(Chr(0), SQL_SQLSTATE_SIZE + 1)
                                iresults = 1

                            End If
                            'create the index here
                            create_statement = "CREATE INDEX Account_ID ON Unattended_errors ("
                            create_statement = create_statement & " Account_ID, Date_Time);"
                            rv = SQLExecDirect(hstmt, create_statement, Len(create_statement))
                            If rv = SQL_SUCCESS Or rv = SQL_SUCCESS_WITH_INFO Then
                                'do nothing, this is fine
                            Else
                                szdm = New String(Chr(0), 255)
                                szsqlstate = New String(Chr(0), SQL_SQLSTATE_SIZE + 1)
                                iresults = 1

                            End If
                            'create the index here
                            create_statement = "CREATE INDEX date_time ON Unattended_errors ("
                            create_statement = create_statement & " Date_Time);"
                            rv = SQLExecDirect(hstmt, create_statement, Len(create_statement))
                            If rv = SQL_SUCCESS Or rv = SQL_SUCCESS_WITH_INFO Then
                                'do nothing, this is fine
                            Else
                                szdm = New String(Chr(0), 255)
                                szsqlstate = New String(Chr(0), SQL_SQLSTATE_SIZE + 1)
                                iresults = 1

                            End If

                            create_statement = "GRANT ALL ON Unattended_Errors TO PUBLIC"
                            rv = SQLExecDirect(hstmt, create_statement, Len(create_statement))
                            If rv = SQL_SUCCESS Or rv = SQL_SUCCESS_WITH_INFO Then
                                'do nothing, this is fine
                            Else
                                szdm = New String(Chr(0), 255)
                                szsqlstate = New String(Chr(0), SQL_SQLSTATE_SIZE + 1)
                                iresults = 1

                            End If
                        Else
                            Exit Do
                        End If


                    Else 'stmt executed
                        Exit Do
                    End If
                Loop


                ' Frees the handle and, through ByRef, sets hstmt to 0 so the exit code does not
                ' free it again; this also clears gSQLServerIsBusy.
                rv = mysqlFreeStmt(hstmt, 1)
            Else
                ' On the Jet path the finished statement goes to UpdateDownloadRecords and no ODBC
                ' handle is involved.
                UpdateDownloadRecords(statement)
            End If

        Else
            ' Reached for any other severity and also when the handle allocation failed; the row
            ' is dropped, and only a developer build shows a note.
            If develop Then
                pseudoMsgBox("Developer Message: log_Unattended_error called with unknown severity level " & severity & _
                             vbCr & error_text & vbCr & "Batch_Id " & UnattendedBatchID & _
                "   Account_ID " & Account_ID & vbCr & "routine " & routine, 0, "", 1)

            End If
        End If


PROC_ERR_END:
        If Not (hstmt = 0) Then
            rv = mysqlFreeStmt(hstmt, 1)
            hstmt = 0
        End If
        Exit Sub
PROC_ERR:
        ' Error 3197 is passed over by resuming at the next statement.
        If Err.Number = 3197 Then 'protect against sloppy err handling
            Resume Next 'do nothing upon receiving this error message
        ElseIf Err.Number = 3260 Or Err.Number = 3186 Then

            ' Errors 3260 and 3186 are retried. Each retry waits a random 1 to 4 seconds (Rnd*3+1
            ' seconds, divided by 86400 to turn them into OLE date days) while pumping messages,
            ' then Resume runs the failing statement again. When Retry passes 5, CheckUserInput
            ' asks the user: Retry restarts the count at 1, and anything else abandons the insert.
            Retry = Retry + 1
            If Retry > 5 Then
                rv = CheckUserInput()
                If rv = 1 Then Retry = 1 Else Resume PROC_ERR_END
            End If
            System.Windows.Forms.Application.DoEvents()
            RetryTime = Now.ToOADate()
            RetryTime = RetryTime + ((Rnd(1) * 3 + 1) / 86400)
            While Now < Date.FromOADate(RetryTime)
                System.Windows.Forms.Application.DoEvents()
            End While
            Resume
        Else
            pseudoMsgBox(Err.Number & vbCr & ErrorToString(), vbExclamation, "Unexpected_error", 0)
            Resume PROC_ERR_END
        End If


    End Sub



    ''' <summary>
    ''' Allocates an ODBC statement handle on hdbc into hstmt and returns the SQLAllocHandle result.
    ''' If gSQLServerIsBusy is set, it first waits 10 seconds through delay and then allocates
    ''' anyway. Whenever hstmt ends nonzero the busy flag is set, to be cleared by mysqlFreeStmt;
    ''' failures are reported through odbc_showError with a 0 handle.
    ''' </summary>
    Public Function mySQLAllocStmt(ByRef hdbc As Integer, ByRef hstmt As Integer) As Short

        On Error GoTo PROC_ERR

        Dim rv As Short
        Dim dummy As Integer
        Dim Sleep_Time As Integer

        If gSQLServerIsBusy = True Then
            Sleep_Time = 10000
            delay(Sleep_Time)
        End If
        rv = SQLAllocHandle(SQL_HANDLE_STMT, hdbc, hstmt)

        If rv <> SQL_SUCCESS And rv <> SQL_SUCCESS_WITH_INFO Then
            dummy = odbc_showError(0, "mysqlAllocStmt")
        End If
        mySQLAllocStmt = rv

PROC_ERR_END:
        If Not (hstmt = 0) Then gSQLServerIsBusy = True
        Exit Function
PROC_ERR:
        pseudoMsgBox(Err.Number & vbCr & ErrorToString(), vbExclamation, "mysqlAllocStmt", 1)
        Resume PROC_ERR_END
    End Function

    ''' <summary>
    ''' Frees a statement handle and zeroes the caller's variable through ByRef. It clears
    ''' gSQLServerIsBusy on every exit, even when hstmt was already 0, and returns 0 unless a handle
    ''' was actually freed.
    ''' </summary>
    Public Function mysqlFreeStmt(ByRef hstmt As Integer, ByRef flag As Integer) As Short
        ' used to replace the ODBC function SQLFreeStmt
        On Error GoTo PROC_ERR

        Dim rv As Short

        If (hstmt = 0) Then
            ' nothing to free
        Else
            rv = SQLFreeHandle(SQL_HANDLE_STMT, hstmt)
            If rv <> SQL_SUCCESS And rv <> SQL_SUCCESS_WITH_INFO Then
                MsgBox("mysqlFreeStmt failed on releasing the handle.", MsgBoxStyle.Critical, "mysqlFreeStmt")
            End If
            hstmt = 0
            mysqlFreeStmt = rv ' not used in current practice
        End If

PROC_ERR_END:
        gSQLServerIsBusy = False
        Exit Function
PROC_ERR:
        pseudoMsgBox(Err.Number & vbCr & ErrorToString(), vbExclamation, "mysqlFreeStmt", 1)
        Resume PROC_ERR_END
    End Function

    ''' <summary>
    ''' Builds a heading from the receiver group and account number, the subscriber's first and last
    ''' names and the business name, and passes it to Print_Heading_Data. The account id is taken
    ''' from gAccount_ID, then Account_ID, then lAccountID, and stored in gAccount_ID. Without ODBC
    ''' the subscriber row comes from GetDownloadRecords; with ODBC, the number comes from
    ''' Get_Account_Number_Common and the names from a prepared statement.
    ''' </summary>
    Public Sub print_customer_heading_data()

        On Error GoTo PROC_ERR

        Dim rv As Short
        Dim ptr As Integer
        Dim hstmt As Integer
        Dim statement As String
        Dim Company_Number As String
        Dim First_Name As String
        Dim Business As String
        Dim Last_Name As String
        Dim street_number As String
        Dim street_letter As String
        Dim street_name As String
        Dim Appt_Number As String
        Dim City As String
        Dim State As String
        Dim Zip_Code As String
        Dim Country_Name As String
        Dim Country_Code As String
        Dim Primary_Phone_Number As String
        Dim Primary_Ext As String
        Dim Secondary_Phone_Number As String
        Dim Secondary_Ext As String
        Dim customer_name As String
        Dim address As String
        Dim ph_number As String
        Dim ret_data As Integer
        Dim ReturningPtr As Integer
        Dim customer_heading_data As String
        Dim address_out As String
        Dim Customer_header_out As String
        Dim Address_header_out As String
        Dim Phone_header_out As String
        Dim customer_name_out As String
        Dim customer_heading_name_out As String

        customer_heading_data = ""
        customer_name_out = ""
        If gAccount_ID = 0 Then
            gAccount_ID = Account_ID
        End If
        If gAccount_ID = 0 Then
            gAccount_ID = lAccountID
        End If
        ' A zero id takes the second branch even without ODBC. There all three ids are 0, since
        ' the fallbacks above copy any nonzero one, so it jumps straight to printing an empty
        ' heading.
        If gODBC = False And gAccount_ID <> 0 Then
            Dim rst As ADODB.Recordset

            Dim sql As String

            sql = "SELECT * FROM Subscriber WHERE Account_ID = " & gAccount_ID

            rst = GetDownloadRecords(sql)

            ' If GetDownloadRecords returns Nothing, no fields are set and the heading is printed
            ' with all fields empty.
            If Not (rst Is Nothing) Then
                ' A RecordCount of 0 or less is treated as a deleted account: a message is logged
                ' and nothing is printed.
                If rst.RecordCount <= 0 Then
                    pseudoMsgBox("Another user may have deleted account [" & Trim(gReceiver_group) & "-" & Trim(gAccount_Number) & "]", vbCritical, "PRINT_CUSTOMER_HEADING", 1)
                    GoTo PROC_ERR_EXIT

                End If
                rst.MoveFirst()

                ' First and last names are joined with a space and NULL columns are skipped, so a
                ' NULL first name leaves a leading space before the last name.
                customer_heading_name_out = rst.Fields("Receiver_Group").Value & " - " & rst.Fields("account_number").Value

                If Not IsDBNull(rst.Fields("First_name").Value) Then
                    customer_name_out = rst.Fields("First_name").Value
                End If

                If Not IsDBNull(rst.Fields("last_name").Value) Then
                    customer_name_out = customer_name_out & " " & rst.Fields("last_name").Value
                End If


                ' This may contain a Null - make sure
                If Not IsDBNull(rst.Fields("Business").Value) Then
                    Business = rst.Fields("Business").Value
                End If

                If Not (rst Is Nothing) Then
                    rst.Close()
                    rst = Nothing
                End If
            Else

            End If


        Else

            If gAccount_ID = 0 And Account_ID = 0 Then
                'no subscriber record available
                GoTo GET_OUT
            End If


            ' The return value replaces gAccount_Number; gReceiver_group is used as it stands
            ' after the call.
            gAccount_Number = Get_Account_Number_Common(gAccount_ID, gReceiver_group)

            customer_heading_name_out = gReceiver_group & " - " & gAccount_Number
            If hstmt = 0 Then

                statement = "SELECT  first_name, last_name, business"

                statement = statement & " FROM subscriber WHERE account_id = " & gAccount_ID

                rv = mySQLAllocStmt(hdbc, hstmt)

                rv = SQLPrepare(hstmt, statement, Len(statement))

                If rv <> SQL_SUCCESS And rv <> SQL_SUCCESS_WITH_INFO Then
                    ret_data = odbc_showError(hstmt, "SQLPrepare print_customer_heading_data")

                    GoTo PROC_ERR_EXIT
                End If
            End If
            If hstmt Then
                rv = SQLExecute(hstmt)
                If rv <> SQL_SUCCESS And rv <> SQL_SUCCESS_WITH_INFO Then
                    ret_data = odbc_showError(hstmt, "SQLExecute print_customer_heading_data")

                    GoTo PROC_ERR_EXIT
                End If

                ' The buffers are pre-sized with NULs (21 and 31 characters) before ODBC_GetData
                ' fills columns 1 to 3. A failed column read jumps to GET_OUT and prints whatever
                ' was read so far.
                Company_Number = New String(Chr(0), 21)

                First_Name = New String(Chr(0), 21)

                Last_Name = New String(Chr(0), 21)

                Business = New String(Chr(0), 31)


                rv = SQLFetch(hstmt)

                If rv <> SQL_SUCCESS And rv <> SQL_SUCCESS_WITH_INFO Then
                    ret_data = odbc_showError(hstmt, "SQLFetch print_customer_heading_data")

                    GoTo PROC_ERR_EXIT
                End If

                rv = ODBC_GetData(hstmt, 1, First_Name, ptr)
                If rv <> SQL_SUCCESS And rv <> SQL_SUCCESS_WITH_INFO Then
                    GoTo GET_OUT
                End If
                rv = ODBC_GetData(hstmt, 2, Last_Name, ptr)
                If rv <> SQL_SUCCESS And rv <> SQL_SUCCESS_WITH_INFO Then
                    GoTo GET_OUT
                End If
                customer_name_out = First_Name & " " & Last_Name
                rv = ODBC_GetData(hstmt, 3, Business, ptr)
                If rv <> SQL_SUCCESS And rv <> SQL_SUCCESS_WITH_INFO Then
                    GoTo GET_OUT
                End If
                ' Freed here so the exit code finds hstmt at 0; after an early jump the handle is
                ' freed at PROC_ERR_EXIT instead.
                rv = mysqlFreeStmt(hstmt, 1)


            End If

        End If
GET_OUT:

        Call Print_Heading_Data(customer_heading_name_out, customer_name_out, Business)


' Every path, including the error handler's resume, ends here, so a handle that is still held is
' freed and the busy flag set by mySQLAllocStmt is released.
PROC_ERR_EXIT:
        If Not (hstmt = 0) Then
            rv = mysqlFreeStmt(hstmt, 1)

        End If
        Exit Sub
PROC_ERR:
        pseudoMsgBox(Err.Number & vbCr & ErrorToString(), vbExclamation, "Print_customer_Heading_Data", 1)
        Resume PROC_ERR_EXIT
    End Sub

    ''' <summary>
    ''' In interactive_mode it shows a real message box and returns. Otherwise it turns CR and LF
    ''' into spaces, cuts the text into pieces of at most 75 characters, breaking at the last space
    ''' where there is one, and stores each piece with a timestamp in gErrLogArray. When Action is
    ''' nonzero and gSQLServerIsBusy is clear, each piece is also logged to Unattended_errors as
    ''' UE_FAILBATCH, with quotes turned into spaces and titleText as the routine.
    ''' </summary>
    Public Sub pseudoMsgBox(ByVal msg As String, Optional ByRef iconDisplay As Short = 0, Optional ByVal titleText As String = "", Optional ByVal Action As Object = 0)
        On Error GoTo PROC_ERR
        ' replacement for messagebox - collects output for complete
        ' dumping to a file upon error
        ' Supports mulitple screens for output
        ' intially designed for error processing
        Dim ub As Short 'upperbound of array
        Dim msgout As String
        Dim msglen As Short
        Dim x As Short
        Dim msgStart As Short
        Dim msgEnd As Short
        Dim errMsg As ErrlogStructure


        If communication_mode = interactive_mode Then
            MsgBox(msg, iconDisplay, titleText)
            Exit Sub
        End If

        ub = UBound(gErrLogArray)
        ub = ub + 1
        ' Grows the array by one here and after each stored piece, never beyond 500 elements. If
        ' the array was never dimensioned, UBound raises error 9, the handler resumes at the next
        ' line, and ub becomes 1.
        If ub < 500 Then
            ReDim Preserve gErrLogArray(ub)
        End If


        'strip control characters
        msg = DxReplaceChar(msg, 13, 32)
        msg = DxReplaceChar(msg, 10, 32)
        'the rest of the code, which breaks the string into
        'segments can be trimmed back drastically

        msgStart = 1

        ' Example: a 100-character message with a space at 70 and none at 71 to 76. msglen is 75,
        ' and the backward scan stops when Mid(msg, msgEnd+1) is that space, so msgEnd is 69 and
        ' characters 1 to 69 are stored. msgStart becomes 70, and the second piece is characters
        ' 70 to 100, starting with the space. A message of 0 or 1 characters stores nothing.
        Do While msgStart < Len(msg)

            If msgStart + 75 > Len(msg) Then
                msglen = Len(msg)
            Else
                msglen = 75
            End If

            msgEnd = msglen 'in case no spaces found
            If Len(msg) > 75 Then
                If msglen + msgStart < Len(msg) Then
                    Do While Mid(msg, msgEnd + msgStart, 1) <> " " And msgEnd > 1
                        msgEnd = msgEnd - 1
                    Loop
                End If
            End If
            ' If no space is found the scan stops at 1, and the piece is cut at the full length
            ' instead.
            If msgEnd = 1 Then msgEnd = msglen
            msgout = Mid(msg, msgStart, msgEnd)

            gErrLogArray(gErrLogArrayIndex).ErrMsg = Now & " " & msgout

            'log fatal unattended error
            If Action <> 0 And Not gSQLServerIsBusy Then

                msgout = DxReplaceChar(msgout, 39, 32)
                log_Unattended_Error(gDownload_Batch_ID, gAccount_ID, UE_FAILBATCH, msgout, titleText)

            End If


            msgStart = msgStart + msgEnd
            gErrLogArrayIndex = gErrLogArrayIndex + 1
            If gErrLogArrayIndex < 500 Then ReDim Preserve gErrLogArray(gErrLogArrayIndex)

            If gErrLogArrayIndex >= 499 Then gErrLogArrayIndex = 0
        Loop

PROC_ERR_EXIT:
        Exit Sub
PROC_ERR:
        ' Error 9, subscript out of range, resumes at the next statement. Any other error goes to
        ' a plain MsgBox, so the handler never calls pseudoMsgBox again.
        If Err.Number = 9 Then
            'bubble up errors that have shadowed the true problem
            Resume Next
        End If
        MsgBox(Err.Number & vbCr & ErrorToString(), vbExclamation, "Form_Load")
        Resume PROC_ERR_EXIT
    End Sub

    ''' <summary>
    ''' Copies a string's characters, one ANSI byte each through Asc, into BArray. With arrLen &gt;
    ''' 0 the string is cut or padded to exactly arrLen characters, and BArray must already hold
    ''' that many bytes; with arrLen 0, BArray is resized to the string length. str_Renamed and
    ''' terminator are ByRef, so the caller sees the padded string and the mapped terminator.
    ''' </summary>
    Public Sub StuffStrToBArray(ByRef BArray() As Byte, ByRef str_Renamed As String, Optional ByRef arrLen As Integer = Nothing, Optional ByRef terminator As Short = Nothing)

        ' intended to push str_Renamed into space allocated by BArray()
        ' if str_Renamed is smaller than arrLen, then the remaining characters will be padded
        ' with the terminator character

        On Error GoTo PROC_ERR
        Dim iii As Integer
        Dim length As Integer
        Dim holder As Integer
        Dim Temp_DIR As String


        ' A terminator of -1 pads with byte 0, 0 or an omitted terminator pads with spaces (32),
        ' and any other value is used as given. Example: 'AB' with arrLen 4 and terminator 0
        ' becomes 'AB  ' and fills bytes 65, 66, 32, 32.
        terminator = CShort(IIf(terminator = -1, 0, IIf(terminator = 0, 32, terminator)))

        ' An empty string with arrLen 0 leaves BArray untouched; with arrLen > 0 it becomes arrLen
        ' terminator bytes.
        If Len(str_Renamed) = 0 Then

            If arrLen = 0 Then
                'not much to do here
                Exit Sub
            Else
                'what to do here

            End If
        End If

        If arrLen > 0 Then
            length = arrLen
            If Len(str_Renamed) > arrLen Then
                str_Renamed = Mid(str_Renamed, 1, arrLen)
            Else
                For holder = 1 To arrLen - Len(str_Renamed)
                    str_Renamed = str_Renamed & Chr(terminator)
                Next

            End If
        Else
            ' ReDim without Preserve replaces the caller's array with one sized to the non-empty
            ' string.
            ReDim BArray(Len(str_Renamed) - 1)
            length = Len(str_Renamed)
        End If
        For iii = 0 To length - 1
            BArray(iii) = Asc(Mid(str_Renamed, iii + 1, 1))
        Next

PROC_ERR_END:
        Exit Sub
PROC_ERR:
        pseudoMsgBox(Err.Number & vbCr & ErrorToString(), vbExclamation, "SetFixedPath", 1)
        Resume PROC_ERR_END

    End Sub

    Public Function mySQLBindParameter(ByRef hstmt As Integer, ByRef ColNo As Integer, ByRef InputOutputType As Integer, ByRef ValueType As Integer, ByRef ParameterType As Integer, ByRef ColumnSize As Integer, ByRef DecimalDigits As Integer, ByRef ParameterValuePtr As Integer, ByRef BufferLength As Integer, ByRef StrLen_or_IndPtr As Integer, ByRef szSQL As String) As Short

        Dim rv As Short
        Dim msg As String

        'THIS FUNCTION IS UNFINISHED

        mySQLBindParameter = rv

    End Function

    ''' <summary>
    ''' Path is ByRef, so the caller's string changes too. A trailing backslash is removed before
    ''' the full path is built, without opening the file; the result is cut to the given length.
    ''' </summary>
    Public Function parse_path(ByRef Path As String) As String
        Dim ofile As ApiDecs.OFSTRUCT
        Dim retstring As String
        Dim retval As Short 'returns -1 if path is invalid

        ofile = New ApiDecs.OFSTRUCT

        If Right(Path, 1) = "\" Then
            Path = Left(Path, Len(Path) - 1)
        End If

        Try
            ' GetFullPath resolves relative parts against the current directory. The bytes use the
            ' system default ANSI code page with a NUL terminator, and a failure only shows a
            ' message box.
            ofile.szPathName = System.Text.Encoding.Default.GetBytes(System.IO.Path.GetFullPath(Path) & vbNullChar)
        Catch exp As Exception
            System.Windows.Forms.MessageBox.Show(exp.Message)
        End Try


        If retval = -1 Then
            pseudoMsgBox("File " & UCase(Path) & " was not parsed.", vbCritical, "get_command_line", 1)

        Else
            Path = Left(System.Text.Encoding.Default.GetString(ofile.szPathName).Split(vbNullChar)(0), Len(Path))
            Path = Trim(Path)

        End If

        parse_path = Path

    End Function

    ''' <summary>
    ''' Resolves one setting, with the command line taking priority over the ini: the ini value, or
    ''' DEFAULT_Renamed, is read first and passed as the default to command_Line_Get. A differing
    ''' command-line value prompts an ini update unless suffix is NO_PROMPT or /NOINI was given.
    ''' Keys containing 'path' are normalized through parse_path, and the ini is rewritten when that
    ''' changes them. Finally suffix is appended to string results that lack it.
    ''' </summary>
    Public Function get_command_line_option( _
                        ByVal Section As String, _
                        ByVal Key As String, _
                        ByVal DEFAULT_Renamed As Object, _
                        ByVal suffix As String _
                        ) As Object

        On Error GoTo PROC_ERR

        Dim holder As Object
        Dim Result As Object
        Dim trimBack As Short
        Dim retval As Short
        Dim temp As String
        If InStr(1, Command(), "/NOINI", vbTextCompare) Then
            no_ini = True
        Else
            no_ini = False
        End If

        If InStr(Key, " ") <> 0 Then
            pseudoMsgBox("Commmand line option identifiers cannot have spaces!", vbExclamation, "get_command_line_options", 1)
            get_command_line_option = ""
            Exit Function
        End If

        ' Key is reduced to the bare name, so 'mdbpath', '/mdbpath' and 'mdbpath=' all name the
        ' same ini key and command-line option.
        If Right(Key, 1) = "=" Then
            Key = Left(Key, Len(Key) - 1)
        End If

        If Left(Key, 1) = "/" Then
            Key = Mid(Key, 2)
        End If

        ' In a developer build four known keys get fixed development defaults, which are passed to
        ' ini_get as its default.
        If develop = True Then

            If Key = "mdbpath" Then
                DEFAULT_Renamed = "p:\dev\dl\database\"
            ElseIf Key = "exepath" Then
                DEFAULT_Renamed = "p:\dev\dl\exe"
            ElseIf Key = "bitmap_path" Then
                DEFAULT_Renamed = "p:\dev\dl\bitmaps\"
            ElseIf Key = "helpfilepath" Then
                DEFAULT_Renamed = "p:\dev\dl\help\"
            End If
        End If

        holder = ini_get(Section, Key, CStr(DEFAULT_Renamed))


        'else take ini setting and put it on the command line
        Result = holder

        holder = command_Line_Get(Key, holder)

        ' command_Line_Get falls back to the ini result, so holder is empty only when that result
        ' is empty and the option is absent, or when the option has nothing after '='; the ini
        ' result is then written back. When the option is absent and the ini value is not empty,
        ' the else branch runs with holder equal to Result, so no prompt appears.
        If holder = "" Then

            'the option is not on the command line so put into the ini
            ini_write(Section, Key, CStr(Result))

        Else

            '       command line option is there

            'need to "sanity check to see if the path has a backslash at the end
            If InStr(1, Key, "path") Then
                ' The 'path' test is case-sensitive, since InStr compares in binary by default.
                temp = holder
                Dim szPath_holder As String
                szPath_holder = parse_path(temp)
                If UCase(holder) <> UCase(szPath_holder) Then
                    ini_write(Section, Key, szPath_holder)
                    holder = szPath_holder
                End If
            End If

            If UCase(holder) <> UCase(Result) And suffix <> "NO_PROMPT" And Not no_ini Then
                'ini file has one thing, user passed in something different
                Dim i As Short
                i = MsgBox("Value in Download32.ini file is different from what you specified on the command line" & vbCr & vbCr & "Section: [" & Section & "]" & vbCr & "You specified - " & Key & " = " & holder & Chr(13) & "Ini file has - " & Key & " = " & Result & vbCr & vbCr & "Update ini file?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo)
                If i = MsgBoxResult.Yes Then
                    ini_write(Section, Key, CStr(holder))
                End If
            End If
        End If
        'put the correct ending on the filename if the
        'option was not set in the ini
        If VarType(holder) = VariantType.String And suffix <> "NO_PROMPT" Then
            If Right(CStr(holder), Len(suffix)) <> suffix Then
                holder = holder & suffix
            End If
        End If
        get_command_line_option = holder

PROC_ERR_END:
        Exit Function
PROC_ERR:
        pseudoMsgBox(Err.Number & vbCr & ErrorToString(), vbExclamation, "get_command_line_option", 1)
        Resume PROC_ERR_END
    End Function

    ''' <summary>
    ''' Returns the directory to use for copyFileName. The source directory comes from the FixedPath
    ''' setting, with a trailing '\'. When it is on a different drive from CachePath, judged by the
    ''' first two characters, the file is copied into the cache if it is missing there or its
    ''' timestamp differs, and CachePath is returned instead. CachePath must end with a separator,
    ''' since the file name is appended to it directly.
    ''' </summary>
    Public Function SetFixedPath(ByVal CachePath As String, ByVal copyFileName As String) As String

        On Error GoTo PROC_ERR
        Dim testdate As Date
        Dim newFile As Short
        Dim fixedPath As String
        Dim fixedFileName As String

        ' Developer runs, or runs from the fixed working folder, get a development default;
        ' otherwise the default is an EXE folder beside the application's folder.
        If develop Or Left(My.Application.Info.DirectoryPath, Len("C:\WORKDIR\DL\")) = "C:\WORKDIR\DL\" Then
            fixedPath = get_command_line_option("database", "FixedPath", "p:\dev\dl\exe\", "\")
        Else
            fixedPath = My.Application.Info.DirectoryPath & "\..\EXE\"
            fixedPath = get_command_line_option("database", "FixedPath", fixedPath, "\")
        End If

        
1031:   If StrComp(copyFileName, "fixed.mdb", CompareMethod.Text) = 0 And StrComp(fixedPath, "p:\dev\dl\exe\", CompareMethod.Text) = 0 Then 'Special development case
            ' For fixed.mdb at the development default path the source is used where it is, with
            ' no caching.
            GoTo PROC_ERR_END
        ElseIf StrComp(Left(fixedPath, 2), Left(CachePath, 2), CompareMethod.Text) <> 0 Then 'Fixed.mdb is not on the same drive as the cache
            If My.Computer.FileSystem.FileExists(CachePath & copyFileName) Then 'Fixed.mdb in cache
                ' Any difference in modification time, older or newer, triggers a copy.
                If FileDateTime(fixedPath + copyFileName) <> FileDateTime(CachePath & copyFileName) Then 'source file date differs from the cached copy's date
                    newFile = vbTrue 'Copy the source file to the cache directory
                End If
            Else 'No file in the cache
                newFile = vbTrue 'Copy the source file to the cache directory
            End If
            If newFile Then
                FileCopy(fixedPath & copyFileName, CachePath & copyFileName)
            End If
            ' When no error occurs, every cross-drive case returns the cache path, whether or not
            ' a copy was made.
            fixedPath = CachePath 'set the path to the cache
        End If

PROC_ERR_END:
        SetFixedPath = fixedPath
        Exit Function
PROC_ERR:
        ' An error raised in the labeled path-comparison statement returns quietly; any other
        ' error is reported. In both cases the path as it stood is returned.
        If Erl() = 1031 Then
            Resume PROC_ERR_END
        End If
        pseudoMsgBox(Err.Number & vbCr & ErrorToString(), vbExclamation, "SetFixedPath", 1)
        GoTo PROC_ERR_END


    End Function
    ''' <summary>
    ''' Returns vbTrue (-1) when Dir finds a match for pathfilename and vbFalse (0) otherwise. An
    ''' empty name gives vbFalse, and an error from Dir also gives vbFalse, because On Error Resume
    ''' Next leaves temppath empty. Wildcards count as a match if any file fits, and calling Dir
    ''' resets any Dir listing the caller had in progress.
    ''' </summary>
    Public Function vbFileExists(ByVal pathfilename As String) As Short
        Dim temppath As String

        On Error Resume Next
        If Len(pathfilename) = 0 Then
            vbFileExists = vbFalse
            Exit Function
        End If


        temppath = Dir(pathfilename)
        If Len(temppath) Then
            vbFileExists = vbTrue
        Else
            vbFileExists = vbFalse
        End If
    End Function
End Module
