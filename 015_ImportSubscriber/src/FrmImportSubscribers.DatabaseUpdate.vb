' Applies one parsed import row to a subscriber's detail record and checks account numbers during
' import. GetImportSourceFields reads an import source's field layout into import_fields and has
' rsImport built from it. UpdateTheDatabase then pairs each rsImport column with the field ID at
' the next index of import_fields, writes the values into the subscriber detail recordset and
' saves it through MobjSubscriber. IsObjectBasedPanel and IsFocusPanel classify a panel type by
' filtering the shared m_rsRecordset, and both the update and IsValidAccountNum use that result to
' pad or check account numbers. The write-only properties store import settings in the form's
' fields.
#Region "Imports"

Imports Microsoft.VisualBasic.Compatibility
Imports Microsoft.Office.Interop

#End Region

Partial Friend Class FrmImportSubscribers
    Inherits System.Windows.Forms.Form
    Dim mdefault_extension As String
	Dim blnCr As Boolean
	Dim mImpSrcName As String
    ''' <summary>
    ''' Filled by GetImportSourceFields in Field_order order and read from index 1 upward, so entry
    ''' i+1 describes column i of rsImport.
    ''' </summary>
    Dim import_fields() As IMPORT.Import_fields_structure
	''' <summary>
	''' Holds the subscriber detail rows only while UpdateTheDatabase runs; every exit path sets it
	''' back to Nothing.
	''' </summary>
	Dim MrecSubscriberDetail As ADODB.Recordset
	Dim lSourceID As Integer
	Dim mFields As Short 'total number of Fields
	Dim mDelimiter As String
	Dim lPanelRevId As Integer
    Public WithEvents TxtReceiverGroup As System.Windows.Forms.TextBox

#Region "property set"

    ''' <summary>
    ''' rc is both input and output: a nonzero value on entry skips all work, and on exit -1 means
    ''' the detail save succeeded, while any other value is the failing call's code or 0 after an
    ''' unexpected error.
    ''' </summary>
    Public Sub UpdateTheDatabase(ByRef rc As Short)
        On Error GoTo L1

        Dim i As Short
        Dim iFieldId As Short
        Dim errmsg As String
        Dim tmp As Object
        Dim ipphone As String
        Dim lPanelId As Integer
        Dim lClassID As Short

        LogTraceInfo(0, "frmimpor.frm -> UpdateTheDatabase", "Function Entry")

        ' A caller that already holds a failure code passes it in, and it is returned unchanged.
        If rc <> 0 Then GoTo L0

        MrecSubscriberDetail = New ADODB.Recordset
        ' The New recordset is replaced at once by MobjSubscriber.Detail, so the edits go to the
        ' subscriber object's own detail rows.
        MrecSubscriberDetail = MobjSubscriber.Detail

        If MrecSubscriberDetail Is Nothing Then GoTo L0
        ' With no detail row there is nothing to update, so the method exits without saving.
        If MrecSubscriberDetail.RecordCount <= 0 Then GoTo L0
        MrecSubscriberDetail.MoveFirst()


        ' Panel id and panel type revision are read from the first row before the loop, because
        ' several cases below depend on them.
        lPanelId = MrecSubscriberDetail.Fields("panel_id").Value

        lClassID = MrecSubscriberDetail.Fields("panel_type_rev_id").Value


        If Not MrecSubscriberDetail Is Nothing Then
            ' Example: with three source fields, ReDim gives indices 0 to 3, UBound is 3, and the
            ' loop pairs columns 0 to 2 with entries 1 to 3.
            For i = 0 To UBound(import_fields) - 1
                iFieldId = import_fields(i + 1).Field_ID
                tmp = rsImport.Fields(i).Value
                Select Case iFieldId


                    Case 1 'Company
                        MrecSubscriberDetail.Fields("business").Value = tmp
                        LogTraceInfo(0, "frmimpor.frm -> UpdateTheDatabase", "Case 1  ::business " & tmp)
                    Case 2 'Last_name
                        MrecSubscriberDetail.Fields("last_name").Value = tmp
                        LogTraceInfo(0, "frmimpor.frm -> UpdateTheDatabase", "Case 1  ::last_name " & tmp)
                    Case 3 'first_name
                        MrecSubscriberDetail.Fields("first_name").Value = tmp
                        LogTraceInfo(0, "frmimpor.frm -> UpdateTheDatabase", "Case 1  ::first_name " & tmp)
                    Case 4 'address1
                        MrecSubscriberDetail.Fields("Address1").Value = tmp
                        LogTraceInfo(0, "frmimpor.frm -> UpdateTheDatabase", "Case 1  ::Address1 " & tmp)
                    Case 5 'address2
                        MrecSubscriberDetail.Fields("address2").Value = tmp
                        LogTraceInfo(0, "frmimpor.frm -> UpdateTheDatabase", "Case 1  ::address2 " & tmp)
                    Case 6 'city
                        MrecSubscriberDetail.Fields("city").Value = tmp
                        LogTraceInfo(0, "frmimpor.frm -> UpdateTheDatabase", "Case 1  ::city " & tmp)
                    Case 7 'state
                        MrecSubscriberDetail.Fields("State").Value = tmp
                        LogTraceInfo(0, "frmimpor.frm -> UpdateTheDatabase", "Case 1  ::State " & tmp)
                    Case 8 'zip
                        MrecSubscriberDetail.Fields("zip").Value = tmp
                        LogTraceInfo(0, "frmimpor.frm -> UpdateTheDatabase", "Case 1  ::zip " & tmp)
                    Case 9 'zip_ext
                        MrecSubscriberDetail.Fields("zip_ext").Value = tmp
                        LogTraceInfo(0, "frmimpor.frm -> UpdateTheDatabase", "Case 1  ::zip_ext " & tmp)
                    Case 10 'phone_voice
                        MrecSubscriberDetail.Fields("phone_voice").Value = tmp
                        LogTraceInfo(0, "frmimpor.frm -> UpdateTheDatabase", "Case 1  ::phone_voice " & tmp)
                    Case 11 'phone_fax
                        MrecSubscriberDetail.Fields("phone_fax").Value = tmp
                        LogTraceInfo(0, "frmimpor.frm -> UpdateTheDatabase", "Case 1  ::phone_fax " & tmp)
                    Case 12 'notes
                        MrecSubscriberDetail.Fields("notes").Value = tmp
                        LogTraceInfo(0, "frmimpor.frm -> UpdateTheDatabase", "Case 1  ::notes " & tmp)
                    Case 13 'user_field1
                        MrecSubscriberDetail.Fields("user_field1").Value = tmp
                        LogTraceInfo(0, "frmimpor.frm -> UpdateTheDatabase", "Case 1  ::user_field1 " & tmp)
                    Case 14 'user_field2
                        MrecSubscriberDetail.Fields("user_field2").Value = tmp
                        LogTraceInfo(0, "frmimpor.frm -> UpdateTheDatabase", "Case 1  ::user_field2 " & tmp)
                    Case 15 'Receiver group
                        MrecSubscriberDetail.Fields("Receiver_Group").Value = tmp
                        LogTraceInfo(0, "frmimpor.frm -> UpdateTheDatabase", "Case 1  ::Receiver_Group " & tmp)
                    Case 16 ' Account number
                        If IsObjectBasedPanel(lClassID) Then
                            ' For object-based panels a four-character number gets six leading
                            ' spaces, so "12AB" becomes "      12AB" (ten characters). Other
                            ' lengths are stored trimmed of nothing and only upper-cased.
                            If Trim(tmp).Length = 4 Then
                                tmp = "      " & Trim(tmp)
                            End If
                        End If

                        MrecSubscriberDetail.Fields("account_number").Value = UCase(tmp)
                        LogTraceInfo(0, "frmimpor.frm -> UpdateTheDatabase", "Case 1  ::account_number " & tmp)
                    Case 17 'Panel phone
                        ' For these panel type revisions the panel phone is discarded, so
                        ' UpdatePanelPhone is never called for them.
                        If lClassID = 984 Or lClassID = 985 Or lClassID = 986 Or lClassID = 987 Or lClassID = 1013 Then
                            ipphone = ""
                        Else
                            ' The phone is only captured here and written after the detail save
                            ' succeeds.
                            ipphone = tmp
                        End If
                        LogTraceInfo(0, "frmimpor.frm -> UpdateTheDatabase", "Case 1  ::panel_phone " & tmp)
                    Case 18 'panel_id
                        ' The return code of UpdatePanelData is kept in rc but is not checked
                        ' here; a later save overwrites it.
                        rc = MobjSubscriber.UpdatePanelData(lPanelRevId, lPanelId)
                        LogTraceInfo(0, "frmimpor.frm -> UpdateTheDatabase", "Case 1  ::lPanelRevId " & lPanelId)
                    Case 19 ' MACNetwork address
                        rc = MobjSubscriber.UpdateMACNetworkAddr(CStr(tmp))
                        LogTraceInfo(0, "frmimpor.frm -> UpdateTheDatabase", "Case 1  ::MACNetworkAddr " & tmp)
                        ' A MAC address failure shows the error text and exits before the detail
                        ' save, so none of the row's field edits are stored.
                        If rc <> -1 Then
                            errmsg = mobjCompassErrRes.Description(rc)
                            MsgBox(errmsg & vbCr & rc, MsgBoxStyle.Critical, DOWNLOAD_CAPTION)
                            GoTo L0
                        End If
                    Case 20 ' class id
                        ' Convert.ToInt32 throws on empty or non-numeric text, which sends control
                        ' to the error handler.
                        MrecSubscriberDetail.Fields("class_ID").Value = Convert.ToInt32(tmp)
                End Select
            Next i
            LogTraceInfo(0, "frmimpor.frm -> UpdateTheDatabase", "b4 calling rc = MobjSubscriber.Update(MrecSubscriberDetail)")

            ' All field edits reach the data source only through this single Update call, after
            ' the loop.
            rc = MobjSubscriber.Update(MrecSubscriberDetail)
            If rc <> -1 Then
                errmsg = mobjCompassErrRes.Description(rc)
                MsgBox(errmsg & vbCr & rc, MsgBoxStyle.Critical, DOWNLOAD_CAPTION)
                GoTo L0
            End If
        End If
        ' ipphone stays Nothing when no column maps to field 17, and VB treats Nothing as equal to
        ' "", so the phone update is skipped.
        If ipphone <> "" Then
            rc = MobjSubscriber.UpdatePanelPhone(ipphone)

            ' A phone failure is reported but does not undo the detail save; rc then holds the
            ' phone call's code, not -1.
            If rc <> -1 Then
                errmsg = mobjCompassErrRes.Description(rc)
                MsgBox(errmsg & vbCr & rc, MsgBoxStyle.Critical, "btnmodifyok_click")
            End If
        End If
L0:
        LogTraceInfo(0, "frmimpor.frm -> UpdateTheDatabase", "function Exit")
        MrecSubscriberDetail = Nothing
        Exit Sub

L1:
        ' Errors are logged first so they are recorded even when the user only sees a message.
        LogTraceError(0, "UpdateTheDatabase", Err.Description, Err.Number)
        Select Case Err.Number
            Case -2147217887
                ' i and tmp still describe the column that failed, so the message names that
                ' column and shows its value.
                errmsg = I18N(63, "Data too long for field ") & rsImport.Fields(i).Name & vbCr & "Data = " & """" & tmp & """"
                MsgBox(errmsg & vbCr & rsImport.Fields(i).Name & I18N(64, " field is not updated."), MsgBoxStyle.Information, "UpdateTheDatabase")
                ' Resume Next continues with the statement after the failed assignment, so only
                ' that field is left unchanged and the rest of the row is still applied.
                Resume Next
        End Select

        ' Any other error reports failure with rc = 0 and skips the save and the phone update.
        rc = 0
        MrecSubscriberDetail = Nothing

    End Sub
    ''' <summary>
    ''' Object-typed setters convert the assigned value implicitly to each field's declared type, so
    ''' a non-numeric value for an Integer field raises a conversion error in the caller.
    ''' </summary>
    Public WriteOnly Property SetImportSourceId() As Object
        Set(ByVal Value As Object)
            lSourceID = Value
        End Set
    End Property

    Public WriteOnly Property ImpSrcName() As Object
        Set(ByVal Value As Object)
            mImpSrcName = Value
        End Set
    End Property

	Public WriteOnly Property SetFileExtension() As Object
		Set(ByVal Value As Object)
			mdefault_extension = Value
		End Set
	End Property

	Public WriteOnly Property SetDelimiter() As Object
		Set(ByVal Value As Object)
			mDelimiter = Value
		End Set
	End Property

	Public WriteOnly Property SetIsPAC() As Object
		Set(ByVal Value As Object)
			bIsPAC = Value
		End Set
	End Property

#End Region

    ''' <summary>
    ''' Returns -1 when the number is acceptable and 0 otherwise; on most rejections strMessage
    ''' receives the localized reason. account_number is ByRef, so the six-space padding for
    ''' object-based panels is visible to the caller.
    ''' </summary>
    Private Function IsValidAccountNum(ByRef account_number As String, ByRef lPaneltypeRevId As String, ByRef strMessage As String) As Short
        On Error GoTo L1

        Dim iReturnCode As Short = 0
        ' The length is taken from the trimmed input before any padding, so a padded
        ' four-character number still counts as length 4 in the final size check.
        Dim iAccNumLength As Short = Len(Trim(account_number))
        Dim iCount As Short
        Dim iVal As Short
        Dim isize As Short
        Dim objDBPanel As New PTDBServerDNET.clsDBPanelType
        Dim strExMessage As String
        Dim strFormatted As String
        Dim rcvrGrp As String
        Dim iPanelCategory As Short 'current implemented for PanelTypeRevId 905 supports upto 10 digits

        If objDBPanel Is Nothing Then GoTo L0
        ' isize is the account number size the database gives for this panel type revision; the
        ' length check below accepts it in addition to 3 and 4.
        isize = objDBPanel.DBAccountNumberSize(lPaneltypeRevId)

        strFormatted = ""
        iPanelCategory = 0
        If IsObjectBasedPanel(lPaneltypeRevId) Then
            If Trim(account_number).Length = 4 Then
                account_number = "      " & Trim(account_number)
            End If
            iPanelCategory = 1
        End If
        ' A type that is both object-based and focus ends up in the focus category, because this
        ' test runs second.
        If IsFocusPanel(lPaneltypeRevId) Then
            iPanelCategory = 2
        End If

        Select Case iPanelCategory
            Case 1  ' for object-based GUI panels
                For iCount = 1 To Len(account_number)
                    'Get Account Digits
                    iVal = Asc(UCase(Mid(account_number, iCount, 1)))

                    ' Allowed codes are ASCII digits 48-57, upper-case B-F (66-70), backspace (8)
                    ' and space (32); the space lets padded numbers pass, and because of UCase a
                    ' lower-case "c" passes while "A" is rejected.
                    If Not ((((iVal >= 48) And (iVal <= 57)) Or ((iVal >= 66) And (iVal <= 70)) Or (iVal = 8) Or (iVal = 32))) Then
                        iReturnCode = 0
                        strExMessage = I18N(65, "Specified Account Number %s is Invalid !")
                        Sprintf(strFormatted, strExMessage, account_number)
                        strMessage = strFormatted & vbCrLf & I18N(66, "Account number can contain only Digits (0-9,B-F)!")
                        GoTo L0
                    End If
                Next iCount

            Case 2  ' for focus panel
                For iCount = 1 To Len(account_number)
                    'Get Account Digits
                    iVal = Asc(UCase(Mid(account_number, iCount, 1)))
                    If Not ((iVal >= 48) And (iVal <= 57)) Then
                        iReturnCode = 0
                        strExMessage = I18N(65, "Specified Account Number %s is Invalid !")
                        Sprintf(strFormatted, strExMessage, account_number)
                        strMessage = strFormatted & vbCrLf & I18N(66, "Account number can contain only Digits (0-9)!")
                        GoTo L0
                    End If
                Next iCount
                Dim iMaxAccnt As Short
                ' Example: for revision 283, "1024" fails with "should be less than 1024", while
                ' for other focus types values up to 9999 pass.
                If (lPaneltypeRevId = 283) Or (lPaneltypeRevId = 286) Or (lPaneltypeRevId = 533) Or (lPaneltypeRevId = 534) Or (lPaneltypeRevId = 535) Then
                    iMaxAccnt = 1023
                Else
                    iMaxAccnt = 9999
                End If
                'Checking account number for focus panels range.
                If Val(account_number) > iMaxAccnt Then
                    iReturnCode = 0
                    strExMessage = I18N(65, "Specified Account Number %s is Invalid !")
                    Sprintf(strFormatted, strExMessage, account_number)
                    strMessage = strFormatted & vbCrLf & "Account numbers for this type of Focus panel should be less than " & iMaxAccnt + 1
                    GoTo L0
                End If
                rcvrGrp = TxtReceiverGroup.Text
                ' A receiver group failure returns 0 without setting strMessage here.
                If ValidateFocusRcvGrp(lPaneltypeRevId, rcvrGrp, account_number) = 0 Then
                    iReturnCode = 0
                    GoTo L0
                End If
            Case Else

                For iCount = 1 To Len(account_number)
                    'Get Account Digits
                    iVal = Asc(UCase(Mid(account_number, iCount, 1)))
                    If Not ((((iVal >= 48) And (iVal <= 57)) Or ((iVal >= 66) And (iVal <= 70)) Or (iVal = 8) Or (iVal = 32))) Then
                        iReturnCode = 0
                        strExMessage = I18N(65, "Specified Account Number %s is Invalid !")
                        Sprintf(strFormatted, strExMessage, account_number)
                        strMessage = strFormatted & vbCrLf & I18N(66, "Account number can contain only Digits (0-9,B-F)!")
                        GoTo L0
                    End If
                Next iCount

        End Select
        ' Lengths of 3, 4 or isize always pass. Revision 905 also accepts any length from 1 to
        ' isize, while other types get a message listing the allowed sizes, e.g. "3 , 4 or 6
        ' Digits" when isize is 6.
        If iAccNumLength <> isize And iAccNumLength <> 3 And iAccNumLength <> 4 Then
            If (lPaneltypeRevId = 905) Then        'To check the account number digit count
                If iAccNumLength > isize Or iAccNumLength < 1 Then
                    strMessage = I18N(180, "Account number must be between 1 and 10") & I18N(181, " digits (0-9,B-F)!")
                    iReturnCode = 0
                    strExMessage = I18N(65, "Specified Account Number %s is Invalid !")
                    Sprintf(strFormatted, strExMessage, account_number)
                    strMessage = strMessage & vbCrLf & strFormatted
                    GoTo L0
                End If
            Else
                strMessage = I18N(67, "Account number must be of 3 ")
                ' When isize is 4 or 0 it adds no new choice, so only "3 or 4" is listed.
                If Not (isize = 4) And Not (isize = 0) Then
                    strMessage = strMessage & ", 4 or " & isize
                Else
                    strMessage = strMessage & " or 4"
                End If
                strMessage = strMessage & I18N(68, " Digits !") & vbCrLf
                strExMessage = I18N(69, "Account number specified  (%s) is having %d digits !")
                Sprintf(strFormatted, strExMessage, account_number, Len(account_number))
                strMessage = strMessage & strFormatted
                iReturnCode = 0
                GoTo L0
            End If
        End If
        iReturnCode = -1
        GoTo L0
L0:
        If Not objDBPanel Is Nothing Then
            objDBPanel = Nothing
        End If
        IsValidAccountNum = iReturnCode
        Exit Function
L1:
        ' Any runtime error returns the current iReturnCode, which is still 0 unless all checks
        ' had already passed.
        GoTo L0
    End Function

	' Function to check whether the panel is OBJECT-BASED IP-Panel
	Private Function IsObjectBasedPanel(ByVal lPaneltypeRevId As Long) As Boolean
		On Error GoTo L1

		LogTraceInfo(0, "IsObjectBasedPanel", "entered ")

		IsObjectBasedPanel = False
		LogTraceInfo(0, "IsFocusPanel", "entered ")

		' m_rsRecordset holds feature rows keyed by UIFeatureID and PanelTypeRevId; a filtered
		' RecordCount above zero means the panel type has the feature.
		If m_rsRecordset.RecordCount > 0 Then
			m_rsRecordset.Filter = "UIFeatureID=40002 AND PanelTypeRevId=" & CStr(lPaneltypeRevId)
			If m_rsRecordset.RecordCount > 0 Then
				IsObjectBasedPanel = True
			End If
		End If

		' Clearing the filter on the normal path leaves m_rsRecordset showing all rows for
		' IsFocusPanel and other readers.
		m_rsRecordset.Filter = 0
L0:
		LogTraceInfo(0, "IsObjectBasedPanel", "exit ")

		Exit Function
L1:
		Select Case Err.Number
			' The case compares Err.Number with itself, so every error returns True at once and
			' the message box below is not reached.
			Case Err.Number
				IsObjectBasedPanel = True
				Exit Function
		End Select

		MsgBox(Err.Number & vbCr & ErrorToString(), MsgBoxStyle.Critical, "IsBadFileName")
		GoTo L0
	End Function

	' Function to check whether the panel is FOCUS panel
	Private Function IsFocusPanel(ByVal lPaneltypeRevId As Long) As Boolean
		On Error GoTo L1

		IsFocusPanel = False
		LogTraceInfo(0, "IsFocusPanel", "entered ")

		If m_rsRecordset.RecordCount > 0 Then
			' Same lookup as IsObjectBasedPanel, filtered on a different feature ID.
			m_rsRecordset.Filter = "UIFeatureID=50014 AND PanelTypeRevId=" & CStr(lPaneltypeRevId)
			If m_rsRecordset.RecordCount > 0 Then
				IsFocusPanel = True
			End If
		End If

		m_rsRecordset.Filter = 0
L0:
		LogTraceInfo(0, "IsFocusPanel", "exit ")

		Exit Function
L1:
		Select Case Err.Number
			Case Err.Number
				IsFocusPanel = True
				Exit Function
		End Select

		MsgBox(Err.Number & vbCr & ErrorToString(), MsgBoxStyle.Critical, "IsBadFileName")
		GoTo L0
	End Function

	Private Sub GetImportSourceFields(ByVal Import_Source_ID As Integer, ByVal File_type As Short)
		On Error GoTo L1

        Dim rs1 As New ADODB.Recordset
        Dim strsql As String

        If Import_Source_ID <> 0 Then
            strsql = "Select * from Import_Sources_Fields where Import_source_id = " & Import_Source_ID
            ' In this export mode field 19, handled as the MAC network address in
            ' UpdateTheDatabase, is left out of the layout, so that value is never imported.
            If g_nExportMode = -1 Then
                strsql = strsql & " AND Field_ID NOT IN (" & 19 & ")"
            End If
            ' Ordering by Field_order keeps import_fields in the same order as the columns of
            ' rsImport.
            strsql = strsql & " order by Field_order"

            rs1 = rsEx.Execute(strsql)
            If rs1 Is Nothing Then
                Exit Sub
            End If

            If rs1.State = ADODB.ObjectStateEnum.adStateClosed Then
                MsgBox(I18N(70, "Unable to fetch data!"), MsgBoxStyle.Exclamation, DOWNLOAD_CAPTION)
                Exit Sub
            End If

            mFields = rs1.RecordCount
            ' With no field rows, import_fields and rsImport keep their earlier contents.
            If mFields = 0 Then
                rs1.Close()
                Exit Sub
            End If

            ' ReDim discards the old layout and allocates indices 0 to mFields; UpdateTheDatabase
            ' reads entries 1 to mFields.
            ReDim import_fields(mFields)
            FillRecToDat(rs1, import_fields)
            ' rsImport is rebuilt from the new layout, so its columns stay aligned with
            ' import_fields for the next update.
            CreateRecordSet(rsImport, import_fields, blnCr)
            rs1.Close()

        End If

L0:
        Exit Sub
L1:
        Select Case Err.Number
        End Select

        MsgBox(Err.Number & vbCr & ErrorToString(), MsgBoxStyle.Critical, "Show_import_source_fields_delimited")
        ' After showing the error, control resumes at L0 and the method exits, leaving whatever
        ' layout was already built.
        Resume L0
        Resume
    End Sub
End Class
