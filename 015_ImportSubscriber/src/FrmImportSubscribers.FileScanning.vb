Option Strict Off
Option Explicit On

Imports TracesLib.ilTraceClass
Imports System.Data
Imports Microsoft.Office.Interop
Imports Microsoft.VisualBasic.FileIO

Partial Friend Class FrmImportSubscribers
	Inherits System.Windows.Forms.Form
	
    Private Enum ImportAction
        ACTIONADD = 1
        ACTIONADDUPDATE = 3
        ACTIONUPDATE = 2
        ACTIONDELETE = 4
        ACTIONIGNORE = 0
    End Enum

    'SR00002
    Private Function Increment(ByRef strNo As String) As String
        Dim blnNotANo As Boolean
        Dim lngReturn As Integer
        Dim strTemp As String
        Dim strPara As String
        Dim lPower As Integer
        Dim lDec As Integer
        Dim lCurrentDec As Integer

        On Error GoTo ErrorHandler


        ' Up to 7 hex digits always fits in a positive Integer, so a plain +1 is enough. For
        ' example "1F" gives "20" and "FFFFFFF" gives "10000000".
        If Len(strNo) <= 7 Then
            'Just increment the number
            If IsNumeric("&H" & strNo) Then
                lngReturn = "&H" & strNo
                lngReturn = lngReturn + 1
                Increment = Hex(lngReturn)
                Exit Function
            Else
                blnNotANo = True
            End If

        End If

        If IsNumeric("&H" & strNo) Then
            ' An eight-digit hex string of 80000000 or more converts to a negative Integer. Any
            ' positive value whose +1 is not positive is about to wrap. Both cases move on to the
            ' split path below.
            lngReturn = "&H" & strNo
            'Now we want to Check that it is not about to go past the max integer size!
            If lngReturn < 0 Then
                'Already too high, have a new Dec place!
                blnNotANo = True
            ElseIf lngReturn > 0 And lngReturn + 1 <= 0 Then
                'About so wrap round, have a new dec place!
                blnNotANo = True
            End If
        Else
            blnNotANo = True
        End If

        If blnNotANo = False Then
            'Just increment the number
            lngReturn = "&H" & strNo
            lngReturn = lngReturn + 1
            Increment = Hex(lngReturn)
            Exit Function
        End If

        'Ok, We are now in the position where we need to add an extra HEX placking,
        'increment it and then reset the first place, back to 0000001

        'Ok, Get the current power of the number
        lPower = Len(strNo) - 7
        'Max length that the Value can be is 7 Hex Digits ie FFFFFFF (8 digits and the 28th Bit could easily be confused with a sign bit!)
        If lPower > 0 Then
            strPara = Mid(strNo, lPower + 1, 7)
        Else
            strPara = strNo
        End If

        'lReturn is now density of Current decimal Placking! ie 00010 or a FFF1F0 etc...
        lDec = "&H" & strPara

        'Now Find the Para
        If lPower > 0 Then
            strPara = Mid(strNo, 1, lPower)
            lCurrentDec = "&H" & strPara
        Else
            lCurrentDec = 0
        End If

        ' When the low part is full, the high part goes up by one and the low part restarts at
        ' "0000000".
        If lDec < 0 Or lDec >= &HFFFFFFF Then
            'Lower Hex limit reached on this decimal place!
            'Which is why we are in the first function, This should never happen
            lCurrentDec = lCurrentDec + 1
            strPara = CStr(lCurrentDec)
            If Len(strPara) > 3 Then
                'Any bets that we will hit 1000 Decimal Density AGAIN.. urrrrr should I check?
                ' if we do, an Error will happen anyway because we have run out of #'s
            End If
            If lCurrentDec > 0 Then strTemp = Hex(lCurrentDec)
            Increment = strTemp & "0000000"
        Else
            'Just Increment the digit and return it
            lDec = lDec + 1
            If lCurrentDec > 0 Then strTemp = Hex(lCurrentDec) 'Set to 1
            ' The high part is written in hex ahead of the incremented low part, which is
            ' zero-padded to 7 hex digits.
            Increment = strTemp & Microsoft.VisualBasic.Right("0000000" & Hex(lDec), 7)
        End If
       
        Exit Function
' Any conversion error ends here with the error cleared, so the caller gets Nothing instead of a
' number.
ErrorHandler: 
        Err.Clear()
    End Function

    '
    '   Execute a subsriber-related sql and return a recordset.
    '
    '   Args:
    '       strSql              The sql to be executed
    '       rsOut               Recordset returned from the sql
    '
    '   Returns:  True  -   if passed;    False -   if failed
    '
    Private Function GetFixedRecords(ByRef strsql As String, ByRef rsOut As ADODB.Recordset) As Short

        On Error GoTo ErrorHandler

        ' The result is Short, so True is stored as -1 and False as 0.
        GetFixedRecords = False

        If m_objFixedApp Is Nothing Then
            m_objFixedApp = New FIXEDOSLib.Application
            If m_objFixedApp Is Nothing Then
                Exit Function
            End If
        End If

        m_objFixedApp.Execute(strsql, rsOut)

        ' A missing recordset goes to the same message as a failed Execute, so the caller only
        ' sees False.
        If rsOut Is Nothing Then GoTo ErrorHandler

        GetFixedRecords = True

        Exit Function

ErrorHandler:
        MsgBox(I18N(71, "Unable to complete fixed.mdb operation!"), MsgBoxStyle.Critical, DOWNLOAD_CAPTION)

    End Function
    Private Function ExtractFromPureExcelFile() As Boolean
        Dim xlAp As Microsoft.Office.Interop.Excel.Application
        Dim xlWrkBk As Microsoft.Office.Interop.Excel.Workbook
        Dim xlWrkSht As Microsoft.Office.Interop.Excel.Worksheet
        Dim xlUsgRng As Microsoft.Office.Interop.Excel.Range
        Dim i As Integer
        Dim l As Integer, col As Integer
        Dim lIndex As Short
        Dim strCell As String

        On Error GoTo ErrorHandler

        LogTraceInfo(0, "frmimpor.frm -> ExtractFromPureExcelFile", "Function Entry")

        xlAp = New Microsoft.Office.Interop.Excel.Application
        ExtractFromPureExcelFile = False

        LogTraceInfo(0, "frmimpor.frm -> ExtractFromPureExcelFile", "ExtractFromPureExcelFile = " & ExtractFromPureExcelFile)

        'check the filename -- it must end with .xls so that we
        'can use the excel OLE object to extract the data.
        If InStr(mFileName, ".xls") = 0 Then
            LogTraceInfo(0, "frmimpor.frm -> ExtractFromPureExcelFile", "InStr(mFileName, .xls) = 0")
            GoTo EXIT_FUNCTION
        End If

        LogTraceInfo(0, "frmimpor.frm -> ExtractFromPureExcelFile", "b4 Set xlwbook = xl.Workbooks.Open(mFileName)")
        'Load the excel file
        xlWrkBk = xlAp.Workbooks.Open(mFileName)
        xlWrkSht = xlWrkBk.Worksheets(1)

        xlUsgRng = xlWrkSht.UsedRange

        'Incorrect number of fields - exit here !
        If mFields <> xlUsgRng.Columns.Count Then
            MsgBox(I18N(29, "Incorrect number of fields ! Unable to Import ! "), MsgBoxStyle.Exclamation, DOWNLOAD_CAPTION)
            GoTo EXIT_FUNCTION
        End If

        intNoFields = mFields

        ' Spreadsheet rows and columns start at 1, and the row number is passed on as the record
        ' index.
        For l = 1 To xlUsgRng.Rows.Count
            For col = 1 To xlUsgRng.Columns.Count
                ' Any error in this loop jumps to ErrorHandler, so the result stays False.
                strCell = System.Convert.ToString(xlUsgRng.Cells(l, col).Value)
                lIndex = import_Fields(col).Field_order
                fillDataToRecSet(lIndex, l, strCell)
            Next col
        Next l

        ExtractFromPureExcelFile = True
EXIT_FUNCTION:
        xlUsgRng = Nothing
        xlWrkSht = Nothing
        ' Excel is only closed and quit once a workbook has been opened.
        If Not xlWrkBk Is Nothing Then
            xlWrkBk.Close()
            xlWrkBk = Nothing
            xlAp.Application.Quit()
            xlAp = Nothing
        End If
        LogTraceInfo(0, "frmimpor.frm -> ExtractFromPureExcelFile", "Function EXIT")
        Exit Function
ErrorHandler: 
        LogTraceError(0, "frmimpor.frm -> ExtractFromPureExcelFile", Err.Description, Err.Number)
        GoTo EXIT_FUNCTION
    End Function

    Private Function GetTCPValue(ByRef lPanelRevId As Integer) As String
        Dim strSQL As String
        Dim objAppFix As FIXEDOSLib.Application
        Dim objRs As ADODB.Recordset
        Dim objFldTCP As ADODB.Field
        Dim fldValue As Object

        On Error GoTo Error_Default

        ' A non-positive ID returns before the default is set, so the result is Nothing rather
        ' than "".
        If lPanelRevId <= 0 Then Exit Function

        'Default value is off
        GetTCPValue = ""

        If objAppFix Is Nothing Then
            objAppFix = New FIXEDOSLib.Application
            If objAppFix Is Nothing Then Exit Function
        End If

        strSQL = "SELECT tcp_ip_value FROM panel_type_revision" & " WHERE panel_type_rev_id = " & lPanelRevId

        objAppFix.Execute(strSQL, objRs)

        fldValue = objRs.Fields("tcp_ip_value").Value

        If Not (IsDBNull(fldValue) Or IsNothing(fldValue)) Then
            GetTCPValue = fldValue
        End If

' A successful read falls through to this label as well, so the recordset is closed on every path.
ErrorHandler:

        If Not objRs Is Nothing Then
            If objRs.State = ADODB.ObjectStateEnum.adStateOpen Then objRs.Close()
            objRs = Nothing
        End If

        objAppFix = Nothing
        Exit Function
' On any error, including a missing row or field, the result is reset to "" and cleanup still
' runs.
Error_Default:

        GetTCPValue = ""
        GoTo ErrorHandler

    End Function

    '   Purpose:
    '       Scan the file and determine whether the file has the
    '       correct number of fields before importing the file into
    '       the ilTrace database.
    '
    '   Return:
    '
    '   History:
    '       4/18/2003: Code derived from FrmServerList::ScanFile.
    '                  Used to check that the no. of fields in file are correct.
    '
    Private Sub ScanFile(ByVal strPath As String, ByVal mDelimiter As String)

        Dim l As Short
        Dim View As Hashtable
        Dim rs As ADODB.Recordset
        Dim recDisconnected As DBPanelServerDNET.clsDisconnectedRecordset
        Dim sqlstr As String
        Dim data As String
        Dim strName As String
        Dim fields() As String

        On Error GoTo ErrorHandler

        LogTraceInfo(0, "frmimpor.frm -> ScanFile", "Function Entry")

        recDisconnected = New DBPanelServerDNET.clsDisconnectedRecordset

        View = New Hashtable

        ' The name-to-ID map is only filled for PAC. Otherwise it stays empty and every class name
        ' takes the insert path below.
        If (bIsPAC) Then
            rs = recDisconnected.Execute("Select [Class_ID], [Class_text] FROM [Class]")
            If rs.RecordCount > 0 Then
                rs.MoveFirst()
                Do While rs.EOF = False
                    View.Add(rs.Fields("Class_text").Value, rs.Fields("Class_ID").Value)
                    rs.MoveNext()
                Loop
            End If
            If Not rs Is Nothing Then
                If (rs.State = ADODB.ObjectStateEnum.adStateOpen) Then
                    rs.Close()
                End If
                rs = Nothing
            End If
        End If

        'Using TextFieldParser to read the values from CSV file since it deals with delimeters like ""
        'which is different from simple splitting since in previous case fields which should be taken as 
        'together are taken as separate

        Using stream As New TextFieldParser(strPath)
            stream.TextFieldType = FieldType.Delimited
            stream.Delimiters = New String() {mDelimiter}
            stream.HasFieldsEnclosedInQuotes = True
            stream.TrimWhiteSpace = False
            While stream.EndOfData = False
                ' The header line is skipped once and the flag is cleared, so later scans read
                ' every line unless the flag is set again.
                If blnFirstRecord_Ignore = True Then
                    blnFirstRecord_Ignore = False
                    stream.ReadLine()
                    LogTraceInfo(0, "ImportSubscriber.dll->frmimpor.frm -> ScanFile", "blnFirstRecord_Ignore = true reset to false :- First Record Ignored")
                End If
                fields = stream.ReadFields()
                If fields Is Nothing Then GoTo CONTINUE_LOOP
                data = String.Join(mDelimiter, fields)

                LogTraceInfo(0, "frmimpor.frm -> ScanFile", "strFileLineValue = " & data)

                'Skip over any empty lines
                If data = "" Then GoTo CONTINUE_LOOP
                ' The field count is one more than the top array index. "a,b,c" gives 3.
                intNoFields = UBound(fields) + 1

                LogTraceInfo(0, "frmimpor.frm -> ScanFile", "intNoFields = " & intNoFields & "        " & "mFields = " & mFields)

                'Check the number of fields.
                If intNoFields <> mFields Then
                    MsgBox(I18N(182, "Incorrect number of fields !") & vbCrLf & I18N(176, "Expected : ") & mFields & I18N(177, " fields") & vbCrLf & I18N(178, "Read  : ") & intNoFields & I18N(177, " fields") & vbCrLf & I18N(76, "Unable to Import !"), MsgBoxStyle.Exclamation, DOWNLOAD_CAPTION)
                    ' This records that the user has already been told about the failure. Rows
                    ' filled before the bad line stay in the record set.
                    blnVsAwkScanFailedMsgboxPopped = True
                    GoTo EXIT_FUNCTION
                End If

                ' Fields from the file start at 0 while import_fields starts at 1, hence l + 1.
                For l = 0 To CShort(mFields - 1)
                    data = fields(l)
                    ' For a field with ID 20, the class text is replaced by its Class_ID before it
                    ' is stored.
                    If import_fields(l + 1).Field_ID = 20 Then
                        ' The Hashtable returns Nothing for an unknown key, which sends new class
                        ' names to the insert path.
                        If View(data) <> Nothing Then
                            data = View(data)
                        Else
                            strName = data
                            ' Single quotes are doubled so the name is a valid SQL literal.
                            sqlstr = "INSERT INTO Class (Class_text) VALUES ('" & Replace(data, "'", "''") & "')"
                            rs = recDisconnected.Execute(sqlstr)
                            If Not rs Is Nothing Then
                                If (rs.State = ADODB.ObjectStateEnum.adStateOpen) Then
                                    rs.Close()
                                End If
                                rs = Nothing
                            End If
                            ' The new ID is read back by its text and cached, so later rows with
                            ' the same name reuse it without another insert.
                            sqlstr = "SELECT Class_ID FROM Class WHERE Class_text = '" & Replace(data, "'", "''") & "'"
                            rs = recDisconnected.Execute(sqlstr)
                            If rs.RecordCount > 0 Then
                                rs.MoveFirst()
                                data = rs.Fields("Class_ID").Value
                                View.Add(strName, data)
                            End If
                            If Not rs Is Nothing Then
                                If (rs.State = ADODB.ObjectStateEnum.adStateOpen) Then
                                    rs.Close()
                                End If
                                rs = Nothing
                            End If
                        End If
                    End If
                    ' recCount is a form field and is not reset here, so rows from one scan follow
                    ' on from rows already filled.
                    fillDataToRecSet(CShort(import_fields(l + 1).Field_order), recCount, data)
                Next l
                ' The row index only moves on for non-empty lines with the right field count.
                recCount = recCount + 1
                LogTraceInfo(0, "ImportSubscriber.dll->frmimpor.frm -> ScanFile", "recCount = " & recCount)
CONTINUE_LOOP:
            End While
        End Using

EXIT_FUNCTION:
        LogTraceInfo(0, "ImportSubscriber.dll->frmimpor.frm -> ScanFile", "Function Exit")
        Exit Sub
ErrorHandler: 
        LogTraceError(0, "ImportSubscriber.dll->frmimpor.frm -> ScanFile", Err.Description, Err.Number)
        MsgBox(Err.Number & vbCr & ErrorToString(), MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "ScanFile")
    End Sub

    '   Purpose:
    '       Make the control help document ID accessible from this form
    '   Input:
    '       parentFormNode - the form node in the XML helpfile
    '       ctrl - the control to apply help Id (call with form to apply help topid
    '       to all child control on this form)
    Private Sub ApplyHelpID(ByVal parentFormNode As System.Xml.XmlNode, ByVal ctrl As Windows.Forms.Control)
        Dim i As Integer

        For i = 0 To ctrl.Controls.Count - 1
            ' Containers are searched recursively, and only leaf controls get a help topic.
            If ctrl.Controls.Item(i).Controls.Count > 0 Then
                ApplyHelpID(parentFormNode, ctrl.Controls.Item(i))
            Else
                Dim controlNode As System.Xml.XmlNode
                ' The help file is matched on the control's Name attribute under the form node.
                controlNode = parentFormNode.SelectSingleNode("Control[@Name='" & ctrl.Controls.Item(i).Name & "']")
                If Not controlNode Is Nothing Then
                    Dim HelpTopicID As String
                    HelpTopicID = If(controlNode.Attributes("HelpTopicID") Is Nothing, Nothing, controlNode.Attributes("HelpTopicID").Value)
                    If Not HelpTopicID Is Nothing Then
                        HelpProvider1.SetHelpKeyword(ctrl.Controls.Item(i), HelpTopicID)
                        HelpProvider1.SetHelpNavigator(ctrl.Controls.Item(i), HelpNavigator.TopicId)
                    End If
                End If
            End If
        Next i
    End Sub
    'SR2863
    ' Validate focus receiver group 
    ' Returns 
    '     1  = Valid 
    '     0  = Invalid 
    '
    Public Function ValidateFocusRcvGrp(ByRef new_panel_type_rev_id As Integer, ByRef receivergroup As String, ByRef accountnumber As String) As Short

        Dim strAccountNumberOld As String
        Dim strReceiverGroupOld As String
        Dim intSubsystemIdOld As String
        Dim bContinue As Boolean
        Dim w As Integer
        Dim iErrCnt As Short, iRet As Short
        Dim strMsg As String, strErr As String, strTmp As String, strErrTooLong As String, strSubsystemId As String, strAccountNumber As String

        On Error GoTo ErrorHandler

        LogTraceInfo(0, "ImportSubscriber.dll->frmimpor.frm ->ValidateFocusRcvGrp", "Function ENTRY")

        iErrCnt = 0
        strMsg = ""

        strReceiverGroupOld = Trim(receivergroup)
        strAccountNumberOld = Trim(accountnumber)


        ' check if length == 6 
        If Len(strReceiverGroupOld) <> 6 Then
            iErrCnt = iErrCnt + 1
            strMsg = strMsg & iErrCnt & ". " & "Length is not equal to 6" & ";" & vbCr
        End If

        ' check if 1st char == UCS = A-Z
        w = Asc(UCase(Microsoft.VisualBasic.Left(strReceiverGroupOld, 1))) - Asc("A")
        If w < 0 Or w > 25 Then
            iErrCnt = iErrCnt + 1
            strMsg = strMsg & iErrCnt & ". " & "First Character = UCS should range from A-Z" & ";" & vbCr
        End If

        ' check if 2nd & 3rd char == subsystem id = 00-99
        strSubsystemId = Mid(strReceiverGroupOld, 2, 2)
        strAccountNumber = Mid(strReceiverGroupOld, 4, 3)
        ' With fewer than 3 characters, Substring raises an error. The handler shows it and
        ' returns 0.
        For w = 0 To 1
            If Not Char.IsDigit(strSubsystemId.Substring(w, 1)) Then
                iErrCnt = iErrCnt + 1
                strMsg = strMsg & iErrCnt & ". " & "Second and third characters = subsystem id should range from 00-99" & ";" & vbCr
                Exit For
            End If
        Next
        ' check if 4,5,6 = GG is numeric
        bContinue = True
        For w = 0 To 2
            If Not Char.IsDigit(strAccountNumber.Substring(w, 1)) Then
                bContinue = False
                iErrCnt = iErrCnt + 1
                strMsg = strMsg & iErrCnt & ". Fourth, Fifth, and Sixth characters = GG value is not numeric" & ";" & vbCr
                Exit For
            End If

        Next

        ' The range check only runs when all three GG characters are digits, so CInt cannot fail
        ' here.
        If bContinue Then
            ' check if 4,5,6 = GG is numeric and of range 000-999
            Select Case new_panel_type_rev_id
                ' For these panel revision IDs GG must not be above 255. Other revisions accept up
                ' to 999.
                Case 533, 534, 535, 283
                    If CInt(strAccountNumber) > 255 Then
                        iErrCnt = iErrCnt + 1
                        strMsg = strMsg & iErrCnt & ". Fourth, Fifth, and Sixth characters = GG value is greater than 255" & ";" & vbCr
                    End If
            End Select
        End If

        ' All problems found are listed together with their numbers, and then 0 is returned.
        If iErrCnt > 0 Then
            ' show summary 
            MsgBox(I18N(120, "Receiver Group for Focus type panels is defined as follows: ") & vbCr & I18N(121, "1st Character = UCS ranges from A-Z") & vbCr & I18N(122, "2nd and 3rd characters = subsystem id ranges from 00-99") & vbCr & I18N(123, "4th, 5th, and 6th characters = GG ranges from 000-999") & vbCr & vbCr & I18N(124, "Following problem(s) occurred: ") & vbCr & strMsg, MsgBoxStyle.Information, DOWNLOAD_CAPTION)
            iRet = 0
        Else
            iRet = 1
        End If
EXIT_FUNCTION:
        LogTraceInfo(0, "ImportSubscriber.dll->frmimpor.frm ->ValidateFocusRcvGrp", "Function EXIT")
        ' Return 
        ValidateFocusRcvGrp = iRet
        Exit Function
ErrorHandler:
        LogTraceError(0, "ImportSubscriber.dll->frmimpor.frm ->ValidateFocusRcvGrp", Err.Description, Err.Number)

        Select Case Err.Number


            Case Else
                MsgBox(Err.Number & vbCr & Err.Description, MsgBoxStyle.Critical, "ValidateFocusRcvGrp")
                Resume EXIT_FUNCTION
                Resume
        End Select
        ValidateFocusRcvGrp = iRet
    End Function
End Class
