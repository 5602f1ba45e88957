' Holds program-wide state (account, company, language, mode and error-log globals) and helpers
' that report messages and read the active companies. pseudoMsgBox shows a message box only in
' interactive mode. In every other mode it splits the text into chunks of at most 80 characters
' and writes each one, time-stamped, into the circular gErrLogArray. get_active_companies reads
' active companies from the FIXEDDBCACHELib CompaniesData object into a comma-separated ID list,
' retrying failed reads after a random pause. After repeated failures it asks through
' CheckUserInput whether to continue. communication_mode should be set before these helpers run,
' since each branches on it.
Option Compare Text
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports GUIUtility
Module UTILITY
	
	
	Public gAccount_Number As String
	Public gReceiver_group As String
	Public gAccount_ID As Integer
	Public gCompanyID As Integer
	Public gCompanyID_Parent As Integer
    ''' <summary>
    ''' get_active_companies adds NORVIBEX to the list whenever it meets a child of company 2.
    ''' </summary>
    Public Const NORVIBEX As Short = 1
    Public Const FBII As Short = 3
    Public Const FOCUS As Short = 40
	Public gLanguage As String
	Public switching_lang As Short
	Public lang_count As Short
    Public Declare Function GetTickCount Lib "kernel32" () As Integer
    ''' <summary>
    ''' One log line as written by pseudoMsgBox, which fills only ErrMSg and puts the time stamp
    ''' inside that text; the date fields stay unset.
    ''' </summary>
    Public Structure ErrlogStructure
        Dim ErrMSg As String
        Dim Month_Renamed As Short
        Dim Day_Renamed As Short
        Dim hour_Renamed As Short
        Dim minute_Renamed As Short
        Dim year_Renamed As Short
        Dim seconds As Short
    End Structure
    ''' <summary>
    ''' Grown one slot at a time up to 500 entries; gErrLogArrayIndex is the next slot to write.
    ''' </summary>
    Public gErrLogArray() As ErrlogStructure
    Public gErrLogArrayIndex As Short
	Public gActivationByte As Short
    Public gWaitForEventToComplete As Short
    Public gADTPanel As Short
    Public gPanel_type_rev_id As Integer
	Public gSQLServerIsBusy As Short
	Public gDownload_Batch_ID As Integer
	
    ''' <summary>
    ''' iconDisplay and titleText matter only in interactive mode. For a 100-character message, j
    ''' starts at 80 and steps back until the character at i+j is a space. The first chunk then ends
    ''' just before that space, and the next chunk begins with it. A chunk with no space keeps 80
    ''' characters. The last chunk sets j to the whole message length, which Mid clamps to what
    ''' remains and which ends the loop.
    ''' </summary>
    Public Sub pseudoMsgBox(ByVal msg As String, ByRef iconDisplay As Short, ByVal titleText As String, ByVal action As Object)
        On Error GoTo ErrorHandler
        Dim i, j, l As Short
        Dim posBuffer As String
        Dim alternator As Short
        Dim len_hold As Short
        Dim pos As Short
        Dim k As Short


        If (communication_mode = INTERACTIVE_MODE) Then
            MsgBox(msg, iconDisplay, titleText)
            Exit Sub
        End If

        l = UBound(gErrLogArray)
        l = l + 1
        ' Adds one slot per call while the array is below 500, on top of the growth inside the
        ' loop.
        If l < 500 Then ReDim Preserve gErrLogArray(l)

        i = 1
        Do While i <= Len(msg)
            posBuffer = Mid(msg, i, 80)
            If i + 80 > Len(msg) Then
                j = Len(msg)
            Else
                j = 80
            End If
            len_hold = j
            If (Len(msg) > 80 And (j + i) < Len(msg)) Then
                Do Until (Mid(msg, j + i, 1) = " ") Or j <= 1
                    j = j - 1
                Loop
            End If
            If 1 = j Then j = len_hold
            posBuffer = Mid(msg, i, j)
            gErrLogArray(gErrLogArrayIndex).ErrMSg = Now & " " & posBuffer

            If (action <> 0 And gSQLServerIsBusy <> True) Then
            End If

            i = i + j
            gErrLogArrayIndex = gErrLogArrayIndex + 1

            ' Keeps a slot ready for the next chunk while the index is under 500.
            If gErrLogArrayIndex < 500 AndAlso gErrLogArrayIndex > UBound(gErrLogArray) Then ReDim Preserve gErrLogArray(gErrLogArrayIndex)

            ' Wraps before index 499 is written, so once the log is full it overwrites entries 0
            ' to 498 in turn.
            If gErrLogArrayIndex >= 499 Then gErrLogArrayIndex = 0
        Loop
CleanExit:
        Exit Sub

ErrorHandler:
        ' Error 9 (subscript out of range) resumes at the next statement, so logging carries on
        ' past a failed UBound or index.
        Select Case Err.Number
        Case 9
            Resume Next
        Case Else
        End Select
        ' Any other error is shown in a message box titled Form_Load, even outside interactive
        ' mode, and the sub exits.
        MsgBox(CStr(Err.Number) & Chr(13) & ErrorToString(), MsgBoxStyle.Information, "Form_Load")
        Resume CleanExit
        Resume
    End Sub
    '********************************************************************    development note *************************
    '   If database is busy, increment a counter.  If the counter
    '   reaches a certain point, then give the user the option to discontinue.
    '   The desired option is to just exit this function and program.  The next
    '   choice is to wait until the session server quits being busy.
    '********************************************************************************************************************************************
    Public Function CheckUserInput() As Short
        Dim result As Short

        ' Returns 1 only when the user picks Retry. Cancel returns 0, and so does every
        ' non-interactive call, after the message has been logged through pseudoMsgBox.
        If communication_mode = INTERACTIVE_MODE Then
            result = MsgBox("Database busy, could not save, try again?", MsgBoxStyle.RetryCancel + MsgBoxStyle.Exclamation, "")

            If (result = MsgBoxResult.Retry) Then
                CheckUserInput = 1
            Else
                CheckUserInput = False
            End If

        Else
            Call pseudoMsgBox("Database busy, could not save.", 0, "", 1)
            CheckUserInput = False

        End If
    End Function

    ''' <summary>
    ''' Returns IDs without outer commas, e.g. rows (company 5, parent 2) and (company 7, no parent)
    ''' build ",1,2,5,7," and return "1,2,5,7"; no rows return an empty string. An exit through the
    ''' error path leaves the result unassigned.
    ''' </summary>
    Function get_active_companies() As String
        On Error GoTo ErrorHandler
        Dim return_string As String
        Dim tmp_companies As ADODB.Recordset
        Dim trys As Short
        Dim whatUserWantsToDo As Short
        Dim MyCompanyData As FIXEDDBCACHELib.CompaniesData
        Dim rand As Double

        return_string = ","
        tmp_companies = New ADODB.Recordset
        MyCompanyData = New FIXEDDBCACHELib.CompaniesData

        If Not MyCompanyData Is Nothing Then
            ' The cache object fills the recordset and is released right after.
            MyCompanyData.GetActiveCompanyRecordset(tmp_companies)
            MyCompanyData = Nothing
        End If

        Do While Not tmp_companies.EOF
            ' Children add their parent and themselves only if they are not already listed. Each
            ' check searches for the ID wrapped in commas, so 1 does not match 12. Companies
            ' without a parent are appended without that check.
            If Not IsDBNull(tmp_companies.Fields("parent_company_id").Value) Then
                ' Children of company 2 also bring in NORVIBEX.
                If tmp_companies.Fields("parent_company_id").Value = 2 Then
                    If InStr(1, return_string, "," & NORVIBEX & ",", vbTextCompare) = 0 Then
                        return_string = return_string & NORVIBEX & ","
                    End If
                    If (InStr(1, return_string, "," & tmp_companies.Fields("parent_company_id").Value & ",", vbTextCompare) = 0) Then
                        return_string = return_string & tmp_companies.Fields("parent_company_id").Value & ","
                    End If
                    If (InStr(1, return_string, "," & tmp_companies.Fields("company_id").Value & ",", vbTextCompare) = 0) Then
                        return_string = return_string & tmp_companies.Fields("company_id").Value & ","
                    End If
                Else
                    If (InStr(1, return_string, "," & tmp_companies.Fields("parent_company_id").Value & ",", vbTextCompare) = 0) Then
                        return_string = return_string & tmp_companies.Fields("parent_company_id").Value & ","
                    End If
                    If (InStr(1, return_string, "," & tmp_companies.Fields("company_id").Value & ",", vbTextCompare) = 0) Then
                        return_string = return_string & tmp_companies.Fields("company_id").Value & ","
                    End If
                End If
            Else
                return_string = return_string & tmp_companies.Fields("company_id").Value & ","
            End If

            tmp_companies.MoveNext()
        Loop
        tmp_companies.Close()
        tmp_companies = Nothing

        ' Drops the trailing comma; with no rows the lone "," becomes empty here.
        If Len(return_string) Then
            return_string = Left(return_string, Len(return_string) - 1)
        Else
            MsgBox("No active companies", MsgBoxStyle.Information)
        End If

        If Len(return_string) Then
            ' Drops the leading comma that seeded the list.
            return_string = Right(return_string, Len(return_string) - 1)
        End If

        get_active_companies = return_string

CleanExit:
        On Error Resume Next
        ' Errors are ignored here, so an exit through the error path still closes a recordset that
        ' is left open.
        If Not tmp_companies Is Nothing Then
            If tmp_companies.State <> ADODB.ObjectStateEnum.adStateClosed Then tmp_companies.Close()
        End If
        Exit Function


ErrorHandler:
        Select Case Err.Number
        ' Error 3197 retries the failing statement at once, with no count and no pause.
        Case 3197
            Resume
        Case 3186, 3260
            ' Errors 3186 and 3260 count attempts. After the sixth, the user decides: Retry resets
            ' the count to 1 and anything else exits.
            trys = trys + 1
            If trys > 5 Then
                whatUserWantsToDo = CheckUserInput()
                If whatUserWantsToDo = 1 Then
                    trys = 1
                Else
                    Resume CleanExit
                End If

            End If
            System.Windows.Forms.Application.DoEvents()
            ' Waits a random 1 to 4 seconds, since 3*Rnd()+1 seconds divided by 86400 seconds per
            ' day gives an OLE date offset. The loop keeps the UI responsive until that time
            ' passes, then Resume retries the statement.
            rand = VB.Now.ToOADate + (3 * Rnd() + 1) / (60# * 60 * 24)
            Do While VB.Now <= Date.FromOADate(rand)
                System.Windows.Forms.Application.DoEvents()
            Loop

            Resume
        Case Else
            ' Other errors go through pseudoMsgBox with MsgBoxStyle.Information as the icon, so
            ' they are logged unless the program is interactive.
            Call pseudoMsgBox(CStr(Err.Number) & Chr(13) & ErrorToString(), MsgBoxStyle.Information, "get_active_companies", 1)
            Resume CleanExit
            Resume
        End Select

    End Function

    ''' <summary>
    ''' pseudoMsgBox, CheckUserInput and get_active_companies (through those two) branch on this
    ''' value against interactive_mode; VB names ignore case, so INTERACTIVE_MODE refers to that
    ''' constant.
    ''' </summary>
    Public communication_mode As Short
    ' 1 = batch, 2 =  interactive 4 = server
    Public Const BATCH_MODE As Short = 1
    Public Const interactive_mode As Short = 2
    Public Const SERVER_MODE As Short = 4
    ''' <summary>
    ''' CLIENT_MODE has the same value as BATCH_MODE, so communication_mode cannot tell the two
    ''' apart.
    ''' </summary>
    Public Const CLIENT_MODE As Short = 1


    Public Structure tagVBLM_VS_English
        Dim StringEnglish As String
    End Structure
    Public Strings_count As Integer
    Public Strings_English() As tagVBLM_VS_English
    Public Const UE_RETRY As Short = 1
    Public Const UE_NOT_TRIED As Short = 2
    Public Const UE_FAILBATCH As Short = 4
    Public Const UE_PASS As Short = 5
    Public Const UE_FAIL_COMMAND As Short = 6
End Module
