' Exports subscriber account details to a file in one of two formats: tab-separated output saved
' with an .xls filter, or text with a chosen delimiter. The caller first passes a subscriber
' recordset, a product recordset and two user-field labels through SetSubscriberData. The OK
' handler then asks for a path, confirms any overwrite and calls WriteToFile. WriteToFile collects
' the account ids, fetches full details through clsSubscriber, writes a header from
' AppendPrintFields and writes one delimited line per account. The header and the rows use the
' same option checks, so their columns line up, and the radio handlers enable or disable the group
' checkboxes and delimiter controls to match.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Imports System.Data.SqlClient
Imports ADODB
Imports PanelServer
Imports GUISubscriberTools
Friend Class frmExportOptions
	Inherits System.Windows.Forms.Form
	
    Private Enum FILE_OPTION
        EXCEL = 0
        TEXTFILE = 1
    End Enum
    Private Enum DELIMITER_OPTION
        comma = 0
        Space_chr = 1
        tab_chr = 2
        others = 3
    End Enum
    Private Enum SELECTED_FIELDS
        RECVR_ACCT = 0
        Address = 1
        Panel = 2
        USER_DEFINED_FIELDS = 3
    End Enum
    Private Enum EXPORT_FIELD_OPTION
        EXPORTSELECTED = 0
        EXPORTALL = 1
    End Enum
    Private m_lFileType As Integer
    Private m_strDelim As String
    ''' <summary>
    ''' Set by SetSubscriberData. WriteToFile receives these fields ByRef, replaces its recordset
    ''' parameter and releases both, so after an export these fields are Nothing.
    ''' </summary>
    Private m_rsSubscribers As ADODB.Recordset
    Private m_rsProducts As ADODB.Recordset
    ''' <summary>
    ''' Header labels for the two user-defined columns. Load puts the raw column names in place of
    ''' any label that is still empty when Load runs.
    ''' </summary>
    Private m_strUserField1 As String
    Private m_strUserField2 As String
    ''' <summary>
    ''' Reads a key from the Windows profile (win.ini). It returns the number of characters copied
    ''' into lpReturnedString, not counting the terminating null.
    ''' </summary>
    Private Declare Function GetProfileString Lib "kernel32" Alias "GetProfileStringA" (ByVal lpAppName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnedString As String, ByVal nSize As Integer) As Integer
    ''' <summary>
    ''' Used to cut the panel name at its first hyphen for the last panel column, e.g. "ABC-200"
    ''' becomes "ABC".
    ''' </summary>
    Private Const HYPHEN As String = "-"
    ''' <summary>
    ''' Header labels for the panel block. In the header they stand where the raw column names would
    ''' otherwise appear.
    ''' </summary>
    Private Const PRNFLDPanel As String = "Panel"
    Private Const PRNFLDRevision As String = "Revision"
    Private Const PRNFLDCallerID As String = "CallerID"

    ''' <summary>
    ''' Recordset column names. The same strings are also written as header text, so renaming one
    ''' changes both the field lookup and the exported header.
    ''' </summary>
    Private Const fldRcvr As String = "Receiver_Group"
    Private Const FLDaccount As String = "account_number"
    Private Const fldAccountid As String = "account_id"
    Private Const FLDLastName As String = "last_name"
    Private Const FLDFirstName As String = "first_name"
    Private Const fldBusiness As String = "business"
    Private Const FLDVoicePhone As String = "phone_voice"
    Private Const FLDfax As String = "phone_fax"
    Private Const FLDAddress1 As String = "Address1"
    Private Const FLDAddress2 As String = "Address2"
    Private Const FLDCity As String = "city"
    Private Const FLDState As String = "state"
    Private Const FLDZipCode As String = "zip"
    Private Const FLDZipExt As String = "zip_ext"
    Private Const FLDuserfld1 As String = "user_field1"
    Private Const FLDuserfld2 As String = "user_field2"
    Private Const FLDRevId As String = "panel_type_rev_id"
    Private Const FLDClass As String = "Class"
    Private Const FLDClassId As String = "Class_Id"
    Private Const FLDClassText As String = "class_text"
    Private Const FLDPanelPhoneNmber As String = "panel_phone"
    Private Const FLDNotes As String = "notes"
    Private Const FLDCallerIdDate As String = "CallerID_DateTime"
    Private Const FLDCallerIdName As String = "CallerID_Name"
    Private Const FLDCallerIdPhone As String = "CallerID_Phone"

    ''' <summary>
    ''' While this is True, the CheckedChanged handlers return at once, so setting control defaults
    ''' does not run their enable and disable logic.
    ''' </summary>
    Private IsInitializing As Boolean = True
    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Every export attempt ends at L0 and releases both recordsets, so SetSubscriberData must be
    ''' called again before another export. The missing-delimiter message, a cancelled dialog and a
    ''' declined overwrite skip L0 and keep them.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        On Error GoTo L1
        Dim sFileName As String
        Me.Cursor = Cursors.WaitCursor
        ' A custom delimiter is needed only for text output with Other selected. The Excel choice
        ' always writes tabs, so an empty box does not matter then.
        If _optFile_1.Checked = True AndAlso (_optDelim_3.Checked = True And txtDelim.Text = vbNullString) Then
            MsgBox(I18N(228, "Please Enter a Delimiter!"), MsgBoxStyle.Information, DOWNLOAD_CAPTION)
            GoTo L2
        Else
            ' Cancel in the dialog returns Nothing, which compares equal to vbNullString.
            ' ValidateFileName then finds no file, and the empty-name check below exits.
            sFileName = Me.GetFilePath()
            If ValidateFileName(sFileName) Then
                ' The prompt appears only when the chosen file already exists. Answering No goes
                ' to L2, which keeps the recordsets for another attempt.
                If MsgBox(sFileName & I18N(31, " already exists.") & vbNewLine & I18N(32, "Do you want to replace it?"), MsgBoxStyle.Information Or MsgBoxStyle.YesNo, DOWNLOAD_CAPTION) = MsgBoxResult.No Then GoTo L2
            End If
            If sFileName = vbNullString Then GoTo L2
            ' The fields are passed ByRef so WriteToFile can replace and release them. On success
            ' (-1) the form closes, and control still falls through into L0 below.
            If Me.WriteToFile(m_rsSubscribers, m_rsProducts, sFileName) = 0 Then
                GoTo L0
            Else
                Me.Close()
            End If
        End If
L0:
        ' A recordset is closed only if it is open, then the field is set to Nothing to mark it as
        ' used.
        If Not m_rsSubscribers Is Nothing Then
            If m_rsSubscribers.State = ADODB.ObjectStateEnum.adStateOpen Then m_rsSubscribers.Close()
            m_rsSubscribers = Nothing
        End If
        If Not m_rsProducts Is Nothing Then
            If m_rsProducts.State = ADODB.ObjectStateEnum.adStateOpen Then m_rsProducts.Close()
            m_rsProducts = Nothing
        End If

L2:
        Me.Cursor = Cursors.Default
        Exit Sub
' Any runtime error in this handler still releases the recordsets and restores the cursor.
L1:
        GoTo L0


    End Sub
    ''' <summary>
    ''' Stores the data for the next export and returns -1, or 0 if an error occurs. A recordset
    ''' argument that is Nothing leaves the earlier field value in place, while both labels are
    ''' overwritten on every call.
    ''' </summary>
    Public Function SetSubscriberData(ByRef rsSubscribers As ADODB.Recordset, ByRef rsProducts As ADODB.Recordset, ByRef strUserField1 As String, ByRef strUserField2 As String) As Short
        On Error GoTo L1

        SetSubscriberData = CShort(0)
        If rsSubscribers IsNot Nothing Then m_rsSubscribers = rsSubscribers
        If rsProducts IsNot Nothing Then m_rsProducts = rsProducts
        m_strUserField1 = strUserField1
        m_strUserField2 = strUserField2
        SetSubscriberData = CShort(-1)
L0:
        Exit Function
L1:
        GoTo L0
    End Function
    ''' <summary>
    ''' Returns -1 after writing every row and 0 on any early exit or error. rstLog must contain
    ''' account_id. It is used only to build the list of ids and is then replaced, through ByRef, by
    ''' the detail recordset from clsSubscriber. rsAllproducts is searched for panel names.
    ''' </summary>
    Public Function WriteToFile(ByRef rstLog As ADODB.Recordset, ByRef rsAllproducts As ADODB.Recordset, ByRef strFile As String) As Short
        On Error GoTo L1
900:
        Dim iFileNum As Integer
        Dim strDateFormat As String
        Dim lNumOfRows As Integer
        Dim strtemp As String
        Dim strDatetime As String
        Dim strCallerIDName As String
        Dim strCallerIDPhone As String
        Dim strOutput As String
        Dim strTitle As String
        Dim strSelectPanel As String
        Dim strDelim As String
        Dim lPanelId As Integer
        Dim strsearch As String
        Dim strClassId As String
        Dim objClassrset As Recordset
        Dim strAccId As String
        Dim lRet As Short
        Dim objSubscriber As clsSubscriber

        WriteToFile = CShort(0)
        If rstLog Is Nothing Or gobjSession Is Nothing Then GoTo L0
        ' MoveLast runs before RecordCount is read so that the count covers every row.
        rstLog.MoveLast()
        lNumOfRows = rstLog.RecordCount - 1
        If lNumOfRows < 0 Then GoTo L0
        rstLog.MoveFirst()
        ' Builds a comma-separated id list. With three rows holding ids 5, 7 and 9, lNumOfRows
        ' starts at 2, the first id is read here, and the loop runs twice to give "5,7,9".
        strAccId = rstLog.Fields(fldAccountid).Value
        rstLog.MoveNext()
        Do While lNumOfRows > 0
            lNumOfRows = lNumOfRows - 1
            strAccId = strAccId & "," & rstLog.Fields(fldAccountid).Value
            rstLog.MoveNext()
        Loop
        ' Lookup table for class text. Each row below filters it by Class_Id.
        objClassrset = gobjSession.Station.Class_Renamed
        If objClassrset Is Nothing Then GoTo L0
        objSubscriber = New clsSubscriber
        If objSubscriber Is Nothing Then GoTo L0
        ' The id recordset is closed before the call because GetAccountDetails fills this same
        ' variable, which through ByRef is also the caller's field.
        If Not rstLog Is Nothing Then
            If rstLog.State = ADODB.ObjectStateEnum.adStateOpen Then rstLog.Close()
            rstLog = Nothing
        End If
        objSubscriber.GetAccountDetails(strAccId, rstLog, "")
        If rstLog Is Nothing Then GoTo L0
        ' OpenMode.Output creates the file or truncates an existing one, which matches the
        ' overwrite the user has already confirmed.
        iFileNum = FreeFile
        FileOpen(iFileNum, strFile, OpenMode.Output)
        strTitle = ""
        ' The Excel choice writes tabs whatever delimiter option is set. Otherwise the selected
        ' delimiter is used, or the typed text when Other is selected.
        If _optFile_0.Checked = True Then
            strDelim = vbTab
        ElseIf _optDelim_0.Checked = True Then
            strDelim = ","
        ElseIf _optDelim_1.Checked = True Then
            strDelim = " "
        ElseIf _optDelim_2.Checked = True Then
            strDelim = vbTab
        Else
            strDelim = txtDelim.Text
        End If
		'Print the Title Fiels
		If AppendPrintFields(strTitle, strDelim) = 0 Then GoTo L0
        ' The header comes from AppendPrintFields, which uses the same option checks and block
        ' order as the row code below. Changing one side without the other shifts the columns.
        PrintLine(iFileNum, strTitle)
        'Read Fields
        lNumOfRows = rstLog.RecordCount
        ' Counts down from the detail recordset's RecordCount, writing one line and moving to the
        ' next record on each pass.
        If lNumOfRows <= 0 Then GoTo L0
        rstLog.MoveFirst()

        ' Read once and used to format the caller-ID timestamp in every row.
        strDateFormat = GetCurrentSystemFormat()
        strSelectPanel = ""
        strOutput = ""
        strtemp = ""
        strDatetime = ""
        strCallerIDName = ""
        strCallerIDPhone = ""
        Do While lNumOfRows > 0

            lNumOfRows = lNumOfRows - 1
            ' Per-row buffers are cleared so that values from the previous account do not carry
            ' into this line.
            strOutput = ""
            strtemp = ""
            strDatetime = ""
            strCallerIDName = ""
            strCallerIDPhone = ""
            strSelectPanel = ""

            'Fill the Recv-Sub & Account number
            If _optExportFields_1.Checked Or _chkOptFields_0.CheckState = CheckState.Checked Then
                If Not (IsDBNull(rstLog.Fields(fldRcvr).Value) Or IsNothing(rstLog.Fields(fldRcvr).Value)) Then If rstLog.Fields(fldRcvr).Value <> Nothing Then strOutput = rstLog.Fields(fldRcvr).Value
                strOutput = strOutput & strDelim
                If Not (IsDBNull(rstLog.Fields(FLDaccount).Value) Or IsNothing(rstLog.Fields(FLDaccount).Value)) Then If rstLog.Fields(FLDaccount).Value <> Nothing Then strOutput = strOutput & rstLog.Fields(FLDaccount).Value
                strOutput = strOutput & strDelim
            End If
            'Fille the Subscriber info if checked or ExportAll is 
            If _optExportFields_1.Checked Or _chkOptFields_1.CheckState = CheckState.Checked Then
                If Not (IsDBNull(rstLog.Fields(FLDLastName).Value) Or IsNothing(rstLog.Fields(FLDLastName).Value)) Then If rstLog.Fields(FLDLastName).Value <> Nothing Then strOutput = strOutput & rstLog.Fields(FLDLastName).Value
                strOutput = strOutput & strDelim
                If Not (IsDBNull(rstLog.Fields(FLDFirstName).Value) Or IsNothing(rstLog.Fields(FLDFirstName).Value)) Then If rstLog.Fields(FLDFirstName).Value <> Nothing Then strOutput = strOutput & rstLog.Fields(FLDFirstName).Value
                strOutput = strOutput & strDelim
                If Not (IsDBNull(rstLog.Fields(fldBusiness).Value) Or IsNothing(rstLog.Fields(fldBusiness).Value)) Then If rstLog.Fields(fldBusiness).Value <> Nothing Then strOutput = strOutput & rstLog.Fields(fldBusiness).Value
                strOutput = strOutput & strDelim
                If Not (IsDBNull(rstLog.Fields(FLDVoicePhone).Value) Or IsNothing(rstLog.Fields(FLDVoicePhone).Value)) Then If rstLog.Fields(FLDVoicePhone).Value <> Nothing Then strOutput = strOutput & rstLog.Fields(FLDVoicePhone).Value
                strOutput = strOutput & strDelim
                If Not (IsDBNull(rstLog.Fields(FLDfax).Value) Or IsNothing(rstLog.Fields(FLDfax).Value)) Then If rstLog.Fields(FLDfax).Value <> Nothing Then strOutput = strOutput & rstLog.Fields(FLDfax).Value
                strOutput = strOutput & strDelim
                If Not (IsDBNull(rstLog.Fields(FLDAddress1).Value) Or IsNothing(rstLog.Fields(FLDAddress1).Value)) Then If rstLog.Fields(FLDAddress1).Value <> Nothing Then strOutput = strOutput & rstLog.Fields(FLDAddress1).Value
                strOutput = strOutput & strDelim
                If Not (IsDBNull(rstLog.Fields(FLDAddress2).Value) Or IsNothing(rstLog.Fields(FLDAddress2).Value)) Then If rstLog.Fields(FLDAddress2).Value <> Nothing Then strOutput = strOutput & rstLog.Fields(FLDAddress2).Value
                strOutput = strOutput & strDelim
                If Not (IsDBNull(rstLog.Fields(FLDCity).Value) Or IsNothing(rstLog.Fields(FLDCity).Value)) Then If rstLog.Fields(FLDCity).Value <> Nothing Then strOutput = strOutput & rstLog.Fields(FLDCity).Value
                strOutput = strOutput & strDelim
                If Not (IsDBNull(rstLog.Fields(FLDState).Value) Or IsNothing(rstLog.Fields(FLDState).Value)) Then If rstLog.Fields(FLDState).Value <> Nothing Then strOutput = strOutput & rstLog.Fields(FLDState).Value
                strOutput = strOutput & strDelim
                If Not (IsDBNull(rstLog.Fields(FLDZipCode).Value) Or IsNothing(rstLog.Fields(FLDZipCode).Value)) Then If rstLog.Fields(FLDZipCode).Value <> Nothing Then strOutput = strOutput & rstLog.Fields(FLDZipCode).Value
                strOutput = strOutput & strDelim
                If Not (IsDBNull(rstLog.Fields(FLDZipExt).Value) Or IsNothing(rstLog.Fields(FLDZipExt).Value)) Then If rstLog.Fields(FLDZipExt).Value <> Nothing Then strOutput = strOutput & rstLog.Fields(FLDZipExt).Value
                strOutput = strOutput & strDelim
            End If

            'Fille the User Defined fields if checked or ExportAll is 
            If _optExportFields_1.Checked Or _chkOptFields_3.CheckState = CheckState.Checked Then
                If Not (IsDBNull(rstLog.Fields(FLDuserfld1).Value) Or IsNothing(rstLog.Fields(FLDuserfld1).Value)) Then If rstLog.Fields(FLDuserfld1).Value <> Nothing Then strOutput = strOutput & rstLog.Fields(FLDuserfld1).Value
                strOutput = strOutput & strDelim
                If Not (IsDBNull(rstLog.Fields(FLDuserfld2).Value) Or IsNothing(rstLog.Fields(FLDuserfld2).Value)) Then If rstLog.Fields(FLDuserfld2).Value <> Nothing Then strOutput = strOutput & rstLog.Fields(FLDuserfld2).Value
                strOutput = strOutput & strDelim
            End If

            ' The panel block writes class text, panel phone, caller ID, full panel name, panel
            ' name prefix and then notes, in the order of the header labels for this block.
            If _optExportFields_1.Checked Or _chkOptFields_2.CheckState = CheckState.Checked Then
                If Not (IsDBNull(rstLog.Fields(FLDClassId).Value) Or IsNothing(rstLog.Fields(FLDClassId).Value)) Then
                    If rstLog.Fields(FLDClassId).Value <> Nothing Then
                        strClassId = rstLog.Fields(FLDClassId).Value
                        ' Filter narrows the class recordset to the matching class. When no record
                        ' matches, only the delimiter is written for this column.
                        objClassrset.Filter = "Class_Id=" & strClassId
                        If objClassrset.RecordCount > 0 Then
                            objClassrset.MoveFirst()
                            strOutput = strOutput & objClassrset.Fields(FLDClassText).Value
                        End If
                    End If
                End If
                strOutput = strOutput & strDelim
                If Not (IsDBNull(rstLog.Fields(FLDPanelPhoneNmber).Value) Or IsNothing(rstLog.Fields(FLDPanelPhoneNmber).Value)) Then If rstLog.Fields(FLDPanelPhoneNmber).Value <> Nothing Then strOutput = strOutput & rstLog.Fields(FLDPanelPhoneNmber).Value
                strOutput = strOutput & strDelim
                If Not (IsDBNull(rstLog.Fields(FLDRevId).Value) Or IsNothing(rstLog.Fields(FLDRevId).Value)) Then
                    lPanelId = rstLog.Fields(FLDRevId).Value
                    strsearch = "panel_type_rev_id=" & CStr(lPanelId)
                    ' When no product recordset was supplied, strSelectPanel stays empty and both
                    ' panel columns come out blank.
                    If Not rsAllproducts Is Nothing Then
                        ' Find searches forward from the current record, so MoveFirst makes each
                        ' lookup cover the whole product list. EOF after Find means no product has
                        ' this revision id, and the row shows "DISABLED".
                        rsAllproducts.MoveFirst()
                        rsAllproducts.Find(strsearch)
                        If rsAllproducts.EOF = False Then
                            strSelectPanel = "" & rsAllproducts.Fields("panel_name_used").Value
                        Else
                            strSelectPanel = "DISABLED"
                        End If
                    End If
                End If
                ' The caller-ID date, name and phone are gathered first and written together as
                ' one column.
                If Not (IsDBNull(rstLog.Fields(FLDCallerIdDate).Value) Or IsNothing(rstLog.Fields(FLDCallerIdDate).Value)) Then strDatetime = rstLog.Fields(FLDCallerIdDate).Value
                If Not (IsDBNull(rstLog.Fields(FLDCallerIdName).Value) Or IsNothing(rstLog.Fields(FLDCallerIdName).Value)) Then strCallerIDName = rstLog.Fields(FLDCallerIdName).Value
                If Not (IsDBNull(rstLog.Fields(FLDCallerIdPhone).Value) Or IsNothing(rstLog.Fields(FLDCallerIdPhone).Value)) Then strCallerIDPhone = rstLog.Fields(FLDCallerIdPhone).Value
                ' The date uses the system short date plus " HH:NN", e.g. "mmm/dd/yyyy HH:NN",
                ' then a space, then name and phone joined with no separator.
                If strDatetime <> Nothing Then strtemp = VB6.Format(strDatetime, strDateFormat & " HH:NN") & " "
                strtemp = strtemp & strCallerIDName & strCallerIDPhone
                ' The column stays empty when there is no caller-ID data.
                If Not (strtemp = "") And Not (strtemp = vbNewLine) Then strOutput = strOutput & strtemp
                strOutput = strOutput & strDelim
                ' Example: "ABC-200" writes "ABC-200" and then "ABC", the text before the first
                ' hyphen. "DISABLED" has no hyphen, so the second column gets the localized
                ' "None".
                If strSelectPanel <> Nothing Then
                    strOutput = strOutput & strSelectPanel
                    strOutput = strOutput & strDelim
                    lRet = InStr(1, strSelectPanel, HYPHEN)
                    If lRet > 0 Then
                        strSelectPanel = Mid(strSelectPanel, 1, lRet - 1)
                    Else
                        strSelectPanel = I18N(187, "None")
                    End If
                    strOutput = strOutput & strSelectPanel
                    strOutput = strOutput & strDelim
                Else
                    ' Two delimiters keep both panel columns in place when there is no panel name.
                    strOutput = strOutput & strDelim
                    strOutput = strOutput & strDelim
                End If
                ' Notes is the last column and gets no trailing delimiter, like the final FLDNotes
                ' entry in the header.
                If Not (IsDBNull(rstLog.Fields(FLDNotes).Value) Or IsNothing(rstLog.Fields(FLDNotes).Value)) Then If rstLog.Fields(FLDNotes).Value <> Nothing Then strOutput = strOutput & rstLog.Fields(FLDNotes).Value
            End If

            ' PrintLine writes the row followed by a line break.
            PrintLine(iFileNum, strOutput)
            rstLog.MoveNext()
        Loop
        ' Closed here on success. L0 below also closes the file number on every exit path.
        FileClose(iFileNum)
        WriteToFile = CShort(-1)

L0:
        ' iFileNum stays 0 when the exit happens before FreeFile runs, so no file number is closed
        ' then.
        If iFileNum <> 0 Then FileClose(iFileNum)
        ' Setting rstLog and rsAllproducts to Nothing through ByRef clears the caller's
        ' references, which is why cmdOK_Click checks for Nothing before closing them.
        If Not rstLog Is Nothing Then
            If rstLog.State = ADODB.ObjectStateEnum.adStateOpen Then rstLog.Close()
            rstLog = Nothing
        End If
        If Not objClassrset Is Nothing Then
            If objClassrset.State = ADODB.ObjectStateEnum.adStateOpen Then objClassrset.Close()
            objClassrset = Nothing
        End If

        If Not rsAllproducts Is Nothing Then rsAllproducts = Nothing
        If Not objSubscriber Is Nothing Then objSubscriber = Nothing
        Exit Function
L1:
        ' Resume L0 skips the remaining steps and runs the cleanup, so an error returns 0. Erl
        ' reports the nearest preceding numbered label, 900, for any line in this function.
        DisplayErrorMsg(Err.Number, Err.Description, Erl())
        Resume L0
    End Function

    ''' <summary>
    ''' Appends header names to strTitleString, which is ByRef so a caller may pass a prefix, and
    ''' returns -1, or 0 on error. Each group is included when Export All is selected or its
    ''' checkbox is checked. Every name is followed by strDelim except the final notes label.
    ''' </summary>
    Public Function AppendPrintFields(ByRef strTitleString As String, Optional ByRef strDelim As String = vbTab) As Short
        On Error GoTo L1
        AppendPrintFields = CShort(0)
        If _optExportFields_1.Checked Or _chkOptFields_0.CheckState = CheckState.Checked Then
            strTitleString = strTitleString & fldRcvr & strDelim
            strTitleString = strTitleString & FLDaccount & strDelim
        End If
        If _optExportFields_1.Checked Or _chkOptFields_1.CheckState = CheckState.Checked Then
            strTitleString = strTitleString & FLDLastName & strDelim
            strTitleString = strTitleString & FLDFirstName & strDelim
            strTitleString = strTitleString & fldBusiness & strDelim
            strTitleString = strTitleString & FLDVoicePhone & strDelim
            strTitleString = strTitleString & FLDfax & strDelim
            strTitleString = strTitleString & FLDAddress1 & strDelim
            strTitleString = strTitleString & FLDAddress2 & strDelim
            strTitleString = strTitleString & FLDCity & strDelim
            strTitleString = strTitleString & FLDState & strDelim
            strTitleString = strTitleString & FLDZipCode & strDelim
            strTitleString = strTitleString & FLDZipExt & strDelim
        End If
        If _optExportFields_1.Checked Or _chkOptFields_3.CheckState = CheckState.Checked Then
            ' These are the labels supplied by the caller, or the raw column names if Load found
            ' them empty.
            strTitleString = strTitleString & m_strUserField1 & strDelim
            strTitleString = strTitleString & m_strUserField2 & strDelim
        End If

        If _optExportFields_1.Checked Or _chkOptFields_2.CheckState = CheckState.Checked Then
            strTitleString = strTitleString & FLDClass & strDelim
            strTitleString = strTitleString & FLDPanelPhoneNmber & strDelim
            strTitleString = strTitleString & PRNFLDCallerID & strDelim
            strTitleString = strTitleString & PRNFLDRevision & strDelim
            strTitleString = strTitleString & PRNFLDPanel & strDelim
        End If

        strTitleString = strTitleString & FLDNotes

        AppendPrintFields = CShort(-1)
L0:
        Exit Function
L1:
        GoTo L0
    End Function

    ''' <summary>
    ''' Sets the starting state: Export All with the group checkboxes disabled, and Excel output
    ''' with the delimiter frame disabled. This is the same state the CheckedChanged handlers would
    ''' produce for those choices.
    ''' </summary>
    Private Sub frmExportOptions_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim img As String
        Dim imginfobar As String
        img = "Customers_16x16.ico"
        imginfobar = gBitmapPath & img
        Me.Icon = New Icon(imginfobar)
        Me.ShowIcon = True
        On Error GoTo L1

        LoadInitStrings(Me, False)
        GenerateHelpIds(Me, 0)
        SubClassingControlsKeyDown(Me)
        _optExportFields_1.Checked = True
        _chkOptFields_0.Enabled = False
        _chkOptFields_1.Enabled = False
        _chkOptFields_2.Enabled = False
        _chkOptFields_3.Enabled = False
        _optFile_0.Checked = True
        fraSelDelim.Enabled = False
        If m_strUserField1 = vbNullString Then m_strUserField1 = FLDuserfld1
        If m_strUserField2 = vbNullString Then m_strUserField2 = FLDuserfld2
L0:
        Exit Sub
L1:
        GoTo L0

    End Sub

    ''' <summary>
    ''' Shows the save dialog with a filter for the chosen format and returns the selected path, or
    ''' Nothing on Cancel. If an error occurs, its description is shown and Nothing is also
    ''' returned.
    ''' </summary>
    Private Function GetFilePath() As String
        On Error GoTo L1
        Dim fd As Integer
        Dim rslt As DialogResult

        fd = FreeFile

        If _optFile_0.Checked Then
            cmnSaveSave.Filter = "Excel Documents(*.xls)|*.xls"
        Else
            cmnSaveSave.Filter = "Text Documents(*.txt)|*.txt"
        End If

        rslt = cmnSaveSave.ShowDialog()

        If rslt = DialogResult.Cancel Then
            Exit Function
        Else
            GetFilePath = cmnSaveSave.FileName
        End If

L0:
        Exit Function
L1:
        MsgBox(Err.Description)
        GoTo L0
    End Function

	Private Sub frmExportOptions_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
	End Sub

    ''' <summary>
    ''' With Export All selected, WriteToFile and AppendPrintFields include every group whatever the
    ''' checkboxes say, so the checkboxes are disabled. Export Selected enables them.
    ''' </summary>
    Private Sub optExportFields_CheckedChanged()
        If IsInitializing Then Exit Sub
        ' CheckedChanged fires both for the button being cleared and for the button being set. In
        ' either case the state is taken from the current checked values.
        If _optExportFields_1.Checked Or _optExportFields_0.Checked Then
            On Error GoTo L1

            If _optExportFields_1.Checked Then
                _chkOptFields_0.Enabled = False
                _chkOptFields_1.Enabled = False
                _chkOptFields_2.Enabled = False
                _chkOptFields_3.Enabled = False
            Else
                _chkOptFields_0.Enabled = True
                _chkOptFields_1.Enabled = True
                _chkOptFields_2.Enabled = True
                _chkOptFields_3.Enabled = True
            End If


L0:
            Exit Sub
L1:
            GoTo L0
        End If
    End Sub

    ''' <summary>
    ''' Excel output forces a tab delimiter in WriteToFile, so the delimiter choices are disabled.
    ''' Text output enables them, while txtDelim itself is switched only by _optDelim_3.
    ''' </summary>
    Private Sub optFile_CheckedChanged()
        If IsInitializing Then Exit Sub
        If _optFile_0.Checked Or _optFile_1.Checked Then
            On Error GoTo L1

            If _optFile_0.Checked Then
                fraSelDelim.Enabled = False
                _optDelim_0.Enabled = False
                _optDelim_1.Enabled = False
                _optDelim_2.Enabled = False
                _optDelim_3.Enabled = False
            Else
                fraSelDelim.Enabled = True
                _optDelim_0.Enabled = True
                _optDelim_1.Enabled = True
                _optDelim_2.Enabled = True
                _optDelim_3.Enabled = True
            End If

L0:
            Exit Sub
L1:
            GoTo L0
        End If

    End Sub

    ''' <summary>
    ''' Returns True when the file already exists, using the Scripting.FileSystemObject COM object.
    ''' Any error yields False, and then no overwrite prompt is shown.
    ''' </summary>
    Private Function ValidateFileName(ByRef strFileName As String) As Boolean
        On Error GoTo L1
        Dim oFSO As Object
        oFSO = CreateObject("Scripting.FileSystemObject")
        ValidateFileName = oFSO.FileExists(strFileName)
        If Not oFSO Is Nothing Then oFSO = Nothing

L0:
        Exit Function
L1:
        GoTo L0


    End Function

    ''' <summary>
    ''' The custom delimiter box can be used only while Other is selected.
    ''' </summary>
    Private Sub _optDelim_3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _optDelim_3.CheckedChanged
        If IsInitializing Then Exit Sub
        If Me._optDelim_3.Checked = True Then
            Me.txtDelim.Enabled = True
        Else
            Me.txtDelim.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Both file-type buttons call one shared routine, so the result depends only on which button
    ''' is checked.
    ''' </summary>
    Private Sub _optFile_0_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _optFile_0.CheckedChanged
        optFile_CheckedChanged()
    End Sub

    Private Sub _optFile_1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _optFile_1.CheckedChanged
        optFile_CheckedChanged()
    End Sub

    Private Sub _optExportFields_1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _optExportFields_1.CheckedChanged
        optExportFields_CheckedChanged()
    End Sub

    Private Sub _optExportFields_0_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _optExportFields_0.CheckedChanged
        optExportFields_CheckedChanged()
    End Sub

    ''' <summary>
    ''' Reads the short date pattern from the [Intl] section of the Windows profile. It returns
    ''' "mmm/dd/yyyy" when nothing is returned or an error occurs.
    ''' </summary>
    Private Function GetCurrentSystemFormat() As String
        Const Section As String = "Intl"
        Const Key As String = "sShortDate"
        Dim Result As Long
        Dim strBuffer As String
        On Error GoTo L0

        GetCurrentSystemFormat = "mmm/dd/yyyy"
        ' A 256-character buffer of nulls receives the string. Left keeps only the Result
        ' characters that were copied and drops the trailing nulls; for example, a copy of 8
        ' characters returns the first 8.
        strBuffer = New String(Chr(0), 256)
        Result = GetProfileString(Section, Key, "", strBuffer, 256)
        If Result <= 0 Then
            GetCurrentSystemFormat = "mmm/dd/yyyy"
        Else
            GetCurrentSystemFormat = VB.Left(strBuffer, CInt(Result))
        End If
        Exit Function
L0:
        ' The error is logged and the default pattern is returned, so the caller still gets a
        ' format string after a failure.
        LogTraceInfo(0, "GetCurrentSystemFormat:", Err.Description)
        GetCurrentSystemFormat = "mmm/dd/yyyy"
    End Function
End Class
