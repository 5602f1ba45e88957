' Creates subscriber and site-detail records through the PanelServer business objects and writes
' one imported row onto an existing site-detail record. Add_New_Subscriber and Add_New_SiteDetail
' create their object when the caller passes Nothing, call AddNew, and turn its return code into a
' result: 0 or -4 gives 0, while -13 and -8 show a message and pass back unchanged.
' UpdateTheSiteDatabase reads the current row of rsImport and matches each column to import_fields
' by position. It copies the values into the recordset from MobjSiteDetail.Detail(), then calls
' Update and, only if that succeeds, Add_UserFields. It relies on form state prepared elsewhere:
' rsImport positioned on a row, import_fields filled from index 1, and MobjSiteDetail and
' mobjCompassErrRes already created. PAC_Reciever_Validation checks the layout of a receiver group
' string.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Friend Class FrmImportSubscribers
	Inherits System.Windows.Forms.Form
	
	' Recordset for UNIMP file

	'''<summary>
	''' add new subscriber record in databases.
	'''</summary>
	'''<param name="account_number">account number</param>
	Function Add_New_Subscriber(ByRef session As Object, ByRef objSubscriber As PanelServer.clsSubscriber, ByVal panel_type_rev_id As Integer, ByVal Receiver_Group As String, ByVal account_number As String) As Integer
		' Any runtime error jumps to ErrHandler, which logs it and returns rc as it stood. An
		' error before AddNew returns therefore yields rc's default of 0.
		On Error GoTo ErrHandler
		
		' Starts at 0 and is passed to AddNew, so the trace line before the call always logs 0.
		Dim addnew_accountId As Integer
		Dim rc As Integer
        LogTraceInfo(0, "frmimpor.frm -> Add_New_Subscriber", "Function Entry")
		
		' objSubscriber is ByRef, so an instance created here goes back to the caller and can be
		' reused on later calls.
		If objSubscriber Is Nothing Then
            LogTraceInfo(0, "frmimpor.frm -> Add_New_Subscriber", "b4 Set objSubscriber = New PanelServer.clsSubscriber")
			objSubscriber = New PanelServer.clsSubscriber
		End If
		
		If Not (objSubscriber Is Nothing) Then
            LogTraceInfo(0, "frmimpor.frm -> Add_New_Subscriber", "b4 objSubscriber.AddNew(")

            LogTraceInfo(0, "frmimpor.frm -> Add_New_Subscriber", "panel_type_rev_id = " & panel_type_rev_id)

            LogTraceInfo(0, "frmimpor.frm -> Add_New_Subscriber", "Receiver_Group = " & Receiver_Group)

            LogTraceInfo(0, "frmimpor.frm -> Add_New_Subscriber", "account_number = " & account_number)

            LogTraceInfo(0, "frmimpor.frm -> Add_New_Subscriber", "addnew_accountId = " & addnew_accountId)
            LogTraceInfo(0, "frmimpor.frm -> Add_New_Subscriber", "b4 call to  objSubscriber.AddNew(")
			' AddNew's return code drives everything that follows; no other result of the call is
			' checked.
			rc = objSubscriber.AddNew(session, panel_type_rev_id, Receiver_Group, account_number, addnew_accountId)

            LogTraceInfo(0, "frmimpor.frm -> Add_New_Subscriber", "rc =  " & rc)
			
			' A zero code is returned as 0 whatever addnew_accountId holds afterwards.
			If rc = 0 Then
				If addnew_accountId > 0 Then
					rc = 0
				End If
			Else
				' -4 is treated as success, so the caller sees 0; for example, AddNew returning -4
				' makes this function return 0.
				If rc = -4 Then
					rc = 0
				Else
					' Only -13 and -8 reach the user as a message. Every other non-zero code is
					' just logged, and all of them, including -13 and -8, are returned unchanged
					' for the caller to act on.
					Select Case rc
						Case -13
                            LogTraceInfo(0, "frmimpor.frm -> Add_New_Subscriber", "Error in creating database object. :: rc = -13  " & rc)
							' ErrorToString with no argument gives the text of the current Err
							' state, which is appended below the translated message.
							MsgBox(I18N(46, "Error in creating database object.") & vbCr & ErrorToString, MsgBoxStyle.Critical, "Add_New_Subscriber")
						Case -8
                            LogTraceInfo(0, "frmimpor.frm -> Add_New_Subscriber", "Receiver Group and Account number combination already in use, please re-enter a Valid combination!  rc = -8  " & rc)
							' The message starts with the rejected pair, the receiver group then
							' the account number, and it is shown with DOWNLOAD_CAPTION as its
							' title.
							MsgBox(Receiver_Group & " - " & account_number & I18N(47, " Receiver Group and Account number combination already in use, please re-enter a Valid combination!"), MsgBoxStyle.Exclamation, DOWNLOAD_CAPTION)
						Case Else
                            LogTraceInfo(0, "frmimpor.frm -> Add_New_Subscriber", "Case Else " & rc)
					End Select
				End If
			End If
		Else
			MsgBox(I18N(62, "Error creating object PanelServer.clsSubscriber.") & vbCr & ErrorToString, MsgBoxStyle.Critical, "Add_New_Subscriber")
		End If
ExitPoint: 
        LogTraceInfo(0, "frmimpor.frm -> Add_New_Subscriber", "Function EXIT")
		' The function result is set only here, so both the normal path and the error path return
		' the same rc variable.
		Add_New_Subscriber = rc
		Exit Function
ErrHandler: 
		LogTraceError(0, "Add_New_Subscriber", Err.Description, Err.Number)
		Resume ExitPoint
		Resume
		
	End Function
	'''<summary>
	''' add new SiteDetail_Details record in databases.
	'''</summary>
	'''<param name="account_number">account number</param>
    Function Add_New_SiteDetail(ByRef session As Object, ByRef objSiteDetail As PanelServer.clsSiteDetails, ByVal panel_type_rev_id As Integer, ByVal Receiver_Group As String, ByVal account_number As String) As Integer
		' Follows the same steps and return-code rules as Add_New_Subscriber, but on a
		' clsSiteDetails object and with its own I18N message numbers.
		On Error GoTo ErrHandler
		
		Dim addnew_accountId As Integer
		Dim rc As Integer
        LogTraceInfo(0, "frmimpor.frm -> Add_New_SiteDetail", "Function Entry")
		
        If objSiteDetail Is Nothing Then
            LogTraceInfo(0, "frmimpor.frm -> Add_New_SiteDetail", "b4 Set objSiteDetail = New PanelServer.clsSubscriber")
            objSiteDetail = New PanelServer.clsSiteDetails
        End If

        If Not (objSiteDetail Is Nothing) Then
            LogTraceInfo(0, "frmimpor.frm -> Add_New_SiteDetail", "b4 objSiteDetail.AddNew(")

            LogTraceInfo(0, "frmimpor.frm -> Add_New_SiteDetail", "panel_type_rev_id = " & panel_type_rev_id)

            LogTraceInfo(0, "frmimpor.frm -> Add_New_SiteDetail", "Receiver_Group = " & Receiver_Group)

            LogTraceInfo(0, "frmimpor.frm -> Add_New_SiteDetail", "account_number = " & account_number)

            LogTraceInfo(0, "frmimpor.frm -> Add_New_SiteDetail", "addnew_accountId = " & addnew_accountId)
            LogTraceInfo(0, "frmimpor.frm -> Add_New_SiteDetail", "b4 call to  objSiteDetail.AddNew(")
            ' As in Add_New_Subscriber, only the return code from AddNew is used to decide the
            ' result.
            rc = objSiteDetail.AddNew(session, panel_type_rev_id, Receiver_Group, account_number, addnew_accountId)

            LogTraceInfo(0, "frmimpor.frm -> Add_New_SiteDetail", "rc =  " & rc)

            If rc = 0 Then
                If addnew_accountId > 0 Then
                    rc = 0
                End If
            Else
                ' -4 counts as success here too and is returned as 0.
                If rc = -4 Then
                    rc = 0
                Else
                    Select Case rc
                        Case -13
                            LogTraceInfo(0, "frmimpor.frm -> Add_New_SiteDetail", "Error in creating database object. :: rc = -13  " & rc)
                            MsgBox(I18N(60, "Error in creating database object.") & vbCr & ErrorToString, MsgBoxStyle.Critical, "Add_New_SiteDetail")
                        Case -8
                            LogTraceInfo(0, "frmimpor.frm -> Add_New_SiteDetail", "Receiver Group and Account number combination already in use, please re-enter a Valid combination!  rc = -8  " & rc)
                            MsgBox(Receiver_Group & " - " & account_number & I18N(61, " Receiver Group and Account number combination already in use, please re-enter a Valid combination!"), MsgBoxStyle.Exclamation, DOWNLOAD_CAPTION)
                        Case Else
                            LogTraceInfo(0, "frmimpor.frm -> Add_New_SiteDetail", "Case Else " & rc)
                    End Select
                End If
            End If
        Else
            MsgBox(I18N(62, "Error creating object PanelServer.clsSubscriber.") & vbCr & ErrorToString, MsgBoxStyle.Critical, "Add_New_SiteDetail")
        End If
ExitPoint:
        LogTraceInfo(0, "frmimpor.frm -> Add_New_SiteDetail", "Function EXIT")
        Add_New_SiteDetail = rc
        Exit Function

ErrHandler: 
        LogTraceError(0, "Add_New_SiteDetail", Err.Description, Err.Number)
        Resume ExitPoint
        Resume

    End Function

    '**********************************************************************************
    'Name       : UpdateTheSiteDatabase()
    'Inputs     : short rc
    'Outputs    : None
    'Return     : short rc
    'Description: Read from UNIMPORT.MDB and update the SITE_DETAILS table
    '           : in the multi-site SITEDATA.MDB
    'Limitations: None
    '**********************************************************************************
    Public Sub UpdateTheSiteDatabase( _
        ByRef rc As Short)


        ' rc is both input and output: nothing is read or written unless it is 0 on entry, and
        ' afterwards it holds the Update result, or the Add_UserFields result once Update succeeded.
        On Error GoTo ErrHandler

        Dim i As Short
        Dim ImportFieldID As Short
        Dim Account_num As Object
        Dim strErr As String
        Dim user_field1 As String
        Dim user_field2 As String
        Dim lPanelRevId As Integer
        LogTraceInfo(0, "frmimpor.frm -> UpdateTheSiteDatabase", "Function Entry")

        ' Open the Multi-Site Databases Site Details table

        If rc = 0 Then

            ' The new Recordset is replaced at once by the one Detail() returns. Its row after
            ' MoveFirst is the record this method overwrites.
            MrecSiteDetail = New ADODB.Recordset

            MrecSiteDetail = MobjSiteDetail.Detail()

            ' With no recordset, or with no rows on the next check, nothing is written and rc is
            ' left at 0.
            If MrecSiteDetail Is Nothing Then GoTo ExitPoint

            If MrecSiteDetail.RecordCount > 0 Then

                MrecSiteDetail.MoveFirst()

                If Not (MrecSiteDetail) Is Nothing Then
                    ' Recordset columns are 0-based and import_fields is used from index 1, so
                    ' column i pairs with import_fields(i + 1). With UBound 3, columns 0 to 2 pair
                    ' with entries 1 to 3.
                    For i = 0 To UBound(import_fields) - 1

                        ' Select Case field # in output file and
                        ' update the multi-site database
                        ImportFieldID = import_fields(i + 1).Field_ID

                        ' Account_num holds the value of whatever column is current, not only the
                        ' account number.
                        Account_num = rsImport.Fields(i).Value

                        ' IDs 1, 2, 7, 9, 11 and 18 are only logged and 19 and 20 do nothing, so
                        ' those columns never reach the site record.
                        Select Case ImportFieldID
                            Case 20

                            Case 1
                                LogTraceInfo(0, "frmimpor.frm -> UpdateTheSiteDatabase", "Case 1  ::business " & Account_num)

                            Case 2
                                LogTraceInfo(0, "frmimpor.frm -> UpdateTheSiteDatabase", "Case 1  ::last_name " & Account_num)

                            Case 3
                                MrecSiteDetail.Fields("Contact_Name").Value = Account_num
                                LogTraceInfo(0, "frmimpor.frm -> UpdateTheSiteDatabase", "Case 1  ::first_name " & Account_num)

                            Case 4
                                MrecSiteDetail.Fields("Address").Value = Account_num
                                LogTraceInfo(0, "frmimpor.frm -> UpdateTheSiteDatabase", "Case 1  ::Address1 " & Account_num)

                            Case 5
                                MrecSiteDetail.Fields("Area").Value = Account_num
                                LogTraceInfo(0, "frmimpor.frm -> UpdateTheSiteDatabase", "Case 1  ::address2 " & Account_num)

                            Case 6
                                MrecSiteDetail.Fields("Town").Value = Account_num
                                LogTraceInfo(0, "frmimpor.frm -> UpdateTheSiteDatabase", "Case 1  ::city " & Account_num)

                            Case 7
                                LogTraceInfo(0, "frmimpor.frm -> UpdateTheSiteDatabase", "Case 1  ::State " & Account_num)

                            Case 8
                                MrecSiteDetail.Fields("Post_Code").Value = Account_num
                                LogTraceInfo(0, "frmimpor.frm -> UpdateTheSiteDatabase", "Case 1  ::zip " & Account_num)

                            Case 9
                                LogTraceInfo(0, "frmimpor.frm -> UpdateTheSiteDatabase", "Case 1  ::zip_ext " & Account_num)

                            Case 10
                                MrecSiteDetail.Fields("Tel_Number").Value = Account_num
                                LogTraceInfo(0, "frmimpor.frm -> UpdateTheSiteDatabase", "Case 1  ::phone_voice " & Account_num)

                            Case 11
                                LogTraceInfo(0, "frmimpor.frm -> UpdateTheSiteDatabase", "Case 1  ::phone_fax " & Account_num)

                            Case 12
                                MrecSiteDetail.Fields("Site_Information").Value = Account_num
                                LogTraceInfo(0, "frmimpor.frm -> UpdateTheSiteDatabase", "Case 1  ::notes " & Account_num)

                            Case 13
                                ' Fields 13 and 14 are held back and written later through
                                ' Add_UserFields; if the file has no such column, the variable
                                ' stays unset.
                                user_field1 = CStr(Account_num)
                                LogTraceInfo(0, "frmimpor.frm -> UpdateTheSiteDatabase", "Case 1  ::user_field1 " & Account_num)

                            Case 14
                                user_field2 = CStr(Account_num)
                                LogTraceInfo(0, "frmimpor.frm -> UpdateTheSiteDatabase", "Case 1  ::user_field2 " & Account_num)

                            Case 15
                                MrecSiteDetail.Fields("Site_Name").Value = Account_num
                                LogTraceInfo(0, "frmimpor.frm -> UpdateTheSiteDatabase", "Case 1  ::Receiver_Group " & Account_num)

                            Case 16
                                ' The account number is stored upper-cased, so "ab12" is saved as
                                ' "AB12".
                                MrecSiteDetail.Fields("account_number").Value = VB.UCase(Account_num)
                                LogTraceInfo(0, "frmimpor.frm -> UpdateTheSiteDatabase", "Case 1  ::account_number " & Account_num)

                            Case 17
                                MrecSiteDetail.Fields("Remote_Tel_Number").Value = Account_num
                                LogTraceInfo(0, "frmimpor.frm -> UpdateTheSiteDatabase", "Case 1  ::panel_phone " & Account_num)

                            Case 18
                                LogTraceInfo(0, "frmimpor.frm -> UpdateTheSiteDatabase", "Case 1  ::lPanelRevId " & lPanelRevId)

                            Case 19

                        End Select
                    Next i
                    LogTraceInfo(0, "frmimpor.frm -> UpdateTheSiteDatabase", "b4 calling rc = MobjSiteDetail.Update(MrecSiteDetail)")
                    ' Update must run before Add_UserFields, which is called on the same site
                    ' detail object, and only an update that succeeded goes on to it.
                    rc = MobjSiteDetail.Update(MrecSiteDetail)

                    ' Add_UserFields runs only when Update returned -1, so a failed update leaves
                    ' the user fields untouched.
                    If rc = -1 Then rc = MobjSiteDetail.Add_UserFields(user_field1, user_field2)

                    ' -1 is the success value for Update and Add_UserFields; any other code is
                    ' looked up and shown.
                    If rc <> -1 Then
                        ' mobjCompassErrRes turns the numeric code into message text, and the code
                        ' itself is shown on the line after it.
                        strErr = mobjCompassErrRes.Description(rc)
                        Call MsgBox(strErr & vbCr & CStr(rc), MsgBoxStyle.Critical, DOWNLOAD_CAPTION)

                    End If

                End If
            End If ' recordcount
        End If 'rc

         
ExitPoint: 
        LogTraceInfo(0, "frmimpor.frm -> UpdateTheSiteDatabase", "function Exit")
        ' The recordset is released on every exit, including the early exits when Detail() returns
        ' nothing or no rows.
        MrecSiteDetail = Nothing
        Exit Sub
ErrHandler: 
        LogTraceError(0, "UpdateTheSiteDatabase", Err.Description, Err.Number)
        ' For error -2147217887 (data too long), the user is told which import column failed.
        ' Resume Next then continues with the statement after the failed assignment, so that field
        ' keeps its old value and the loop goes on to the next column.
        Select Case Err.Number

            Case -2147217887 'data too long
                ' i still holds the index of the column being processed when the error was raised,
                ' so the message names that rsImport field.
                strErr = I18N(63, "Data too long for field ") & rsImport.Fields(i).Name & vbCr & "Data = " & VB.Chr(34) & Account_num & VB.Chr(34)
                Call MsgBox(strErr & vbCr & rsImport.Fields(i).Name & I18N(64, " field is not updated."), 64, "UpdateTheSiteDatabase")
                Resume Next

            Case Else

        End Select
        ' Any other error is only logged; the Sub exits with rc holding whatever value it had when
        ' the error occurred.
        MrecSiteDetail = Nothing
        Exit Sub
        
    End Sub

    ''' <summary>
    ''' Returns True only for a string of at least 11 characters with "-" at zero-based positions 2
    ''' and 6. For example, "AB-CDE-FGHI" passes and "ABC-DE-FGHI" fails; Nothing has length 0 and
    ''' returns False.
    ''' </summary>
    Function PAC_Reciever_Validation(ByVal txtRcvrGroup As String) As Boolean

        ' If an error occurs, control jumps to the label at the end, so the function returns its
        ' default value of False.
        On Error GoTo PAC_ISA_ERROR

        ' The length check runs first so that Substring at position 6 never goes past the end of a
        ' short string.
        If Len(txtRcvrGroup) < 11 Then
            Return False
        End If
        If CStr(txtRcvrGroup.Substring(2, 1)) <> "-" Or CStr(txtRcvrGroup.Substring(6, 1)) <> "-" Then
            Return False
        Else
            Return True
        End If

        Exit Function

PAC_ISA_ERROR: 
    End Function
End Class
