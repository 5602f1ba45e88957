' Wraps one subscriber account: its subscriber row, its panel, and the panel's stored E2 and
' non-E2 data, for a caller that holds a session object. Most database work is handed to a
' DBPanelServerDNET.DBSubscriber kept in mobjDBSubscriber, which many members create on first use.
' Load or LoadDBSession must run first so that mAccountId, mPanelId, mOperatorId and the cached
' status are set. Writing members check OKToWrite, which also needs the editing flag set by
' BeginEdit, setflgEdit, ImportFile or ChangePanelType. ImportFile parses an exported byte array
' and finds or creates the account before writing each piece, and ChangePanelType chooses between
' a plain type switch, a migration and a full default. Results follow the class's convention: -1
' (True) for success and other integers as status or error codes.
Option Strict Off
Option Explicit On

<System.Runtime.InteropServices.ProgId("clsSubscriber_NET.clsSubscriber")> Public Class clsSubscriber
	
	''' <summary>
	''' Account numbers of up to this many characters always pass check_acct_num_length; longer ones
	''' must match the panel's maximum exactly.
	''' </summary>
	Private Const DEFAULT_ACCT_LENGTH As Short = 4
	''' <summary>
	''' Compared both with the caller's lngImportType and with subscriber_status, whether read from
	''' the parsed file or from the database, so the same numbers describe what the caller asked for
	''' and what an account is.
	''' </summary>
	Private Const IMPORT_TYPE_CUSTOMER As Short = 1
	Private Const IMPORT_TYPE_TEMPLATE As Short = 2
	''' <summary>
	''' Status of the template kind whose stored name is the business name, Chr(128) and the last
	''' name joined; ImportFile builds that name in both its create path and its replace path.
	''' </summary>
	Private Const IMPORT_SL_TEMPLATE As Short = 5

	''' <summary>
	''' Returned by ImportFile when parsing yields nothing, or when a file with status
	''' IMPORT_SL_TEMPLATE does not match the requested import type.
	''' </summary>
	Private Const ERR_PARSING_IMPORT_FILE As Short = 724
	''' <summary>
	''' Returned by ImportFile when the file's status does not match the requested import type and
	''' the file is not an IMPORT_SL_TEMPLATE file.
	''' </summary>
	Private Const ERR_PARSING_IMPORT_TYPE As Short = 725
	
	''' <summary>
	''' Key for nearly every database call in the class. 0 means no account is loaded, and OKToView
	''' and OKToWrite refuse any value of 0 or below. Load, ImportFile and AddNewTemplate set it.
	''' </summary>
	Private mAccountId As Integer

    ''' <summary>
    ''' Found from the account through FindPanelID. Panel-level calls such as phone, address, purge
    ''' and in-use marking use it, and some of them skip the call when it is not above 0.
    ''' </summary>
    Private mPanelId As Integer '= current Panel Id

    ''' <summary>
    ''' Status cached by Load and ImportFile. ChangePanelType branches on this cached value, not on
    ''' a fresh read, so Load must have run for the account being changed.
    ''' </summary>
    Private msubscriberStatus As Short
	
	''' <summary>
	''' 0 means "not read yet", and PanelTypeRevID then fetches it. Load, ImportFile,
	''' ChangePanelType and TransferE2Data also overwrite it directly.
	''' </summary>
	Private mpanel_type_rev_id As Integer
	''' <summary>
	''' Holds a detail recordset only between the fetch and the clone in Detail and Details; both
	''' methods set it back to Nothing afterwards.
	''' </summary>
	Private MrecSubscriberDetail As ADODB.Recordset
	Private mobjDBSubscriber As DBPanelServerDNET.DBSubscriber
	''' <summary>
	''' -1 while an edit session is open, 0 otherwise. OKToWrite requires a non-zero value, and
	''' BeginEdit raises 781 if it is already -1. Only ImportFile's exit path sets it back to 0.
	''' </summary>
	Private mflgEditing As Short

    ''' <summary>
    ''' Supplies message text by number (916 and 918) for the dialogs in ChangePanelType.
    ''' </summary>
    Private mobjCompassErrRes As New CompassErrorsDNET.clsAppError
    ''' <summary>
    ''' Scratch text for the dialog messages in ImportFile and ChangePanelType.
    ''' </summary>
    Private strResInfo As String
	
    ''' <summary>
    ''' Untyped because Option Strict is off. It reads the revision from the database only while the
    ''' cache is 0; later reads return the cached value until another member overwrites it.
    ''' </summary>
    Public ReadOnly Property PanelTypeRevID()
		Get
			If mpanel_type_rev_id = 0 Then
				If mobjDBSubscriber Is Nothing Then mobjDBSubscriber = New DBPanelServerDNET.DBSubscriber
				mpanel_type_rev_id = mobjDBSubscriber.Panel_Type_rev_id(mAccountId)
			End If
            PanelTypeRevID = mpanel_type_rev_id
		End Get
	End Property
	
	Private mReceiverGroup As String
    ''' <summary>
    ''' Set by Load when it finds the account by number, by ImportFile, and by Detail and Details.
    ''' Check_new_rcvr_acct validates this cached value, not a fresh one.
    ''' </summary>
    Public ReadOnly Property receiverGroup() As String
		Get
            receiverGroup = mReceiverGroup
		End Get
	End Property
	
	Private mAccountNumber As String
	''' <summary>
	''' Filled in the same places as receiverGroup. Check_new_rcvr_acct tests it for being numeric
	''' and within the panel's maximum.
	''' </summary>
	Public ReadOnly Property accountNumber() As String
		Get
            accountNumber = mAccountNumber
		End Get
	End Property
	
	Private mTemplateName As String
	''' <summary>
	''' Set only by ImportFile, to the business field of the imported row, whether or not the file
	''' was a template.
	''' </summary>
	Public ReadOnly Property templateName() As String
		Get
            templateName = mTemplateName
		End Get
	End Property
	''' <summary>
	''' Returns the export bytes for the current account. Any error jumps to ErrSection, whose Case
	''' Else goes straight to ErrTrapExit, so the caller gets Nothing instead of an exception.
	''' </summary>
	Public Function ExportFile() As Byte()
		On Error GoTo ErrSection
		' The g_IsRenvenor flag is passed through so the exporter and ParseImportArray in
		' ImportFile see the same setting.
		Return ImportExport.ExportAccount(mAccountId, g_IsRenvenor)
ErrTrapExit: 
		
		Exit Function
ErrSection: 
		Select Case Err.Number
			Case Else
				GoTo ErrTrapExit
		End Select
		
		
		Err.Raise(Err.Number, Err.Source, Err.Description)
		Resume ErrTrapExit
		Resume 
	End Function
	
	Private mInUse As Short

	''' <summary>
	''' Queries current usage on every read, with no caching. The result is -1 only when a first row
	''' exists and its operator_id is neither null nor 0; no row, a null or a zero gives 0.
	''' ChangePanelType reads this to refuse changes to an account in use.
	''' </summary>
	Public ReadOnly Property InUse() As Short
		Get
            ' Replaces the shared mrecCurrentUseage, so a recordset handed out earlier by
            ' CurrentUseage is no longer the one held here.
            mrecCurrentUseage = New ADODB.RecordsetClass
            If mobjDBSubscriber Is Nothing Then
                mobjDBSubscriber = New DBPanelServerDNET.DBSubscriber
            End If
            mrecCurrentUseage = mobjDBSubscriber.CurrentUseage(mAccountId)
            ' Under Option Strict Off, False is stored as 0 in the Short, and -1 below stands for
            ' True.
            mInUse = False
            If Not mrecCurrentUseage Is Nothing Then
                If Not mrecCurrentUseage.EOF Then
                    If Not IsDBNull(mrecCurrentUseage.Fields("operator_id").Value) Then
                        If mrecCurrentUseage.Fields("operator_id").Value <> 0 Then
                            mInUse = -1
                        End If
                    End If
                End If
            End If
            InUse = mInUse
		End Get
	End Property
	
	''' <summary>
	''' Reading this property has a side effect. When the stored flag is non-zero it is cleared at
	''' once with NewUploadClear, so the first read returns the flag and a second read returns 0
	''' until a new upload sets it again.
	''' </summary>
	Public ReadOnly Property NewUpload() As Short
		Get
			Dim lngNewUpload As Short

			If mobjDBSubscriber Is Nothing Then
                mobjDBSubscriber = New DBPanelServerDNET.DBSubscriber
			End If
			' The flag is keyed by mPanelId, so Load must have set the panel id; with 0 the query
			' runs for panel 0.
			lngNewUpload = mobjDBSubscriber.NewUpload(mPanelId)
			NewUpload = lngNewUpload
			If lngNewUpload Then
				Dim lngResult As Short
				lngResult = mobjDBSubscriber.NewUploadClear(mPanelId)
			End If
		End Get
	End Property
	
	''' <summary>
	''' Always a fresh database read, unlike msubscriberStatus, which stays as Load or ImportFile
	''' left it.
	''' </summary>
	Public ReadOnly Property Status() As Short
		Get
			
			If mobjDBSubscriber Is Nothing Then
				mobjDBSubscriber = New DBPanelServerDNET.DBSubscriber
			End If
			
			Status = mobjDBSubscriber.SubscriberStatus(mAccountId)
		End Get
	End Property
	
	''' <summary>
	''' Untyped under Option Strict Off; it returns whatever mAccountId holds, 0 before any load.
	''' </summary>
	Public ReadOnly Property GetAccountID()
		Get
			GetAccountID = mAccountId
		End Get
	End Property
	
	Public ReadOnly Property GetPanelId()
		Get
			GetPanelId = mPanelId
		End Get
	End Property
	
	''' <summary>
	''' The assigned value is ignored. Any assignment, even 0, turns editing on, which lets
	''' OKToWrite pass once an account and an operator are set.
	''' </summary>
	Public WriteOnly Property setflgEdit() As Short
		Set(ByVal Value As Short)
			mflgEditing = -1
		End Set
	End Property

    Private mPrevPanelRevName As String
    ''' <summary>
    ''' Read by ChangePanelType when it builds its dialog text. If this name is blank, the generic
    ''' default warning is shown instead of the from/to wording.
    ''' </summary>
    Public WriteOnly Property PreviousPanelRevName() As Object
        Set(ByVal Value As Object)
            mPrevPanelRevName = Value
        End Set
    End Property
    Private mChangedPanelRevName As String
    ''' <summary>
    ''' Paired with PreviousPanelRevName. ChangePanelType shows the from/to revision question only
    ''' when both names are non-empty.
    ''' </summary>
    Public WriteOnly Property ChangedPanelRevName() As Object
        Set(ByVal Value As Object)
            mChangedPanelRevName = Value
        End Set
    End Property


    ''' <summary>
    ''' Read only by TransferE2Data, before it writes the raw source segment to the trace log.
    ''' </summary>
    Public blnPriroza As Boolean = True

    ''' <summary>
    ''' Copied onto the DBSubscriber in AddNew right before the insert, so it must be set before
    ''' AddNew is called.
    ''' </summary>
    Public g_IsPAc As Boolean = False
    ''' <summary>
    ''' Passed to ImportExport in both ExportFile and ImportFile, so an export and an import of the
    ''' same data use the same setting.
    ''' </summary>
    Public g_IsRenvenor As Boolean = False
    ''' <summary>
    ''' Hands the text and its delimiters to ImportExport.ImportAwk with import type 2. The function
    ''' returns True whatever that call returns; an error inside ImportAwk, with no handler here,
    ''' reaches the caller.
    ''' </summary>
    Public Function ImportSubscriberFile(ByRef Session As Object, ByRef ImportString As String, ByRef delimiters As String) As Integer
        Const IMPORTTYPE_XE As Short = 2
        Dim intResult As Short
        intResult = ImportExport.ImportAwk(ImportString, delimiters, IMPORTTYPE_XE)
        ImportSubscriberFile = True
    End Function
	
	''' <summary>
	''' Imports a parsed account or template file into the database. Return values: True on success,
	''' 0 when Session is Nothing or the import is refused or declined, 612 without security option
	''' 22, and 723, 724 or 725 for refused files. A negative value is passed through when adding
	''' the account fails, and the code of an account's subscriber row write or of an E2 segment
	''' write that does not return -1 ends the import as its result.
	''' </summary>
	Public Function ImportFile(ByRef Session As Object, ByRef ImportArray() As Byte, ByRef lngImportType As Integer) As Integer
		' Every runtime error ends up at cleanup through ErrSection, so the caller gets whatever
		' ImportFile last held: False at first, or a code set before the failure.
		On Error GoTo ErrSection
		Dim blnDuplicate As Boolean
        Dim StrBuilder As String
		Dim lngResult As Integer
		
		Dim vBuf1() As Byte
		Dim vBuf0() As Byte
		Dim vBuf2() As Byte
		Dim vBuf3() As Byte

        Dim vBuf00() As Byte
		
		Dim objE2Segment As DBPanelServerDNET.DBe2Segment
        Dim recPanel As ADODB.Recordset, recSubscriber As ADODB.Recordset
        Dim recNonE2Save As ADODB.Recordset
        Dim objImportE2 As clsPanelNonE2
		
		blnDuplicate = False
		' The editing flag stays on for the whole import and is cleared at JustExitThisFunction on
		' every path, including errors.
		mflgEditing = -1
        ' Each early exit that sets no code therefore returns 0, the "refused or declined" result.
        ImportFile = False
		
		If Session Is Nothing Then
			Exit Function
		End If
		
		' The operator id is stored before the permission check, so it stays set even when the
		' import is refused with 612.
		mOperatorId = CInt(Session.Operator_Renamed.id)
		
		If Session.Operator_Renamed.SecurityOption(IMPORT_EXPORT_PANELS) Then
            ' Empty recordsets with the layouts the parser fills. The clsPanelNonE2 instance is
            ' needed only to build the non-E2 layout and is released at once.
            recPanel = PanelMain.make_panel_recordset
            recSubscriber = PanelMain.make_subscriber_recordset
            recNonE2Save = New ADODB.Recordset
			objImportE2 = New clsPanelNonE2
            recNonE2Save = objImportE2.make_none2_save_recordset
            objImportE2 = Nothing

            Dim short_total As Short
            ' Fills the three recordsets and four byte buffers. The writes below show where each
            ' buffer goes: vBuf2 to e2_new, vBuf3 to e2_upload, vBuf1 to e2_dos and vBuf0 to
            ' e2_current. A return of 0 means nothing was parsed.
            short_total = ImportExport.ParseImportArray(ImportArray, _
            recSubscriber, recPanel, recNonE2Save, vBuf2, vBuf3, vBuf1, vBuf0, g_IsRenvenor)

            If short_total = 0 Then
                ImportFile = ERR_PARSING_IMPORT_FILE
                GoTo JustExitThisFunction
            End If
			
			Dim lngPanelTypeRevID As Integer
            Dim strRcvrGroup As String
            Dim strAcctNumber As String
            Dim intSubscriberstatus As Integer
            Dim strAcctName As String
            Dim strBusiness As String

            ' Reads the current (first) row of each parsed recordset. A null in any of these
            ' fields fails the conversion to String, which ends the import through ErrSection with
            ' the result still False.
            strRcvrGroup = recSubscriber.Fields("Receiver_Group").Value
            strAcctNumber = recSubscriber.Fields("account_number").Value
            lngPanelTypeRevID = recPanel.Fields("panel_type_rev_id").Value
            intSubscriberstatus = recSubscriber.Fields("subscriber_status").Value
            strBusiness = recSubscriber.Fields("business").Value
            strAcctName = recSubscriber.Fields("last_name").Value

            ' Decides whether the file is a template (blnDuplicate). With a blank receiver group
            ' or account number it is a template when business is filled, otherwise the import
            ' stops with 0. A panel type of 0 or below stops with 0. Receiver group "0" with a
            ' business is also a template. Example: group "", number "", business "Shop" gives a
            ' template.
            If (strRcvrGroup = "" Or strAcctNumber = "") Then
                If strBusiness <> "" Then
                    blnDuplicate = True
                Else
                    GoTo JustExitThisFunction
                End If

            ElseIf (lngPanelTypeRevID <= 0) Then
                GoTo JustExitThisFunction
            Else
                If strRcvrGroup = "0" And strBusiness <> "" Then
                    blnDuplicate = True
                End If
            End If

            ' A template file is accepted only when the caller asked for IMPORT_TYPE_TEMPLATE or
            ' IMPORT_SL_TEMPLATE; a customer file is accepted only when lngImportType equals its
            ' subscriber_status. Example: a file with status 5 imported as 1 returns 724, and a
            ' file with status 2 imported as 1 returns 725.
            If ((lngImportType = IMPORT_TYPE_TEMPLATE Or lngImportType = IMPORT_SL_TEMPLATE) And blnDuplicate) Then

            Else
                If lngImportType = intSubscriberstatus And Not blnDuplicate Then
                Else
                    If intSubscriberstatus = IMPORT_SL_TEMPLATE Then
                        ImportFile = ERR_PARSING_IMPORT_FILE
                    Else
                        ImportFile = ERR_PARSING_IMPORT_TYPE
                    End If
                    GoTo JustExitThisFunction
                End If
            End If

            Dim newTempName As String
            Dim resultVal As Integer
            Dim ANSWER As Short


            ' A new DBSubscriber is created for each import, replacing any held one. It is
            ' released again at exit.
            mobjDBSubscriber = New DBPanelServerDNET.DBSubscriber


            If Not mobjDBSubscriber Is Nothing Then
                If blnDuplicate = False Then
                    ' Customers are matched by receiver group and account number. Templates are
                    ' matched by business name and panel type revision, so the same name under
                    ' another revision counts as a new template.
                    mAccountId = mobjDBSubscriber.FindAccountID(strRcvrGroup, strAcctNumber)
                Else
                    mAccountId = mobjDBSubscriber.FindTemplateAccountID(strBusiness, lngPanelTypeRevID)
                End If

                ' 0 means no match, so a new row is added. mAccountId is passed as the last
                ' argument so the new id can come back in it; the writes below all use that id.
                If mAccountId = 0 Then
                    'Add a new account to the subscriber table
                    If blnDuplicate = False Then
                        resultVal = mobjDBSubscriber.AddNew(lngPanelTypeRevID, strRcvrGroup, strAcctNumber, mAccountId)
                    Else
                        If intSubscriberstatus = IMPORT_SL_TEMPLATE Then
                            ' Same name form as the replace path further down, so a later import
                            ' of the same template finds and replaces this row.
                            newTempName = strBusiness & Chr(128) & strAcctName
                            resultVal = mobjDBSubscriber.AddNewTemplate(newTempName, lngPanelTypeRevID, mAccountId)
                        Else
                            resultVal = mobjDBSubscriber.AddNewTemplate(strBusiness, lngPanelTypeRevID, mAccountId)
                        End If

                    End If
                    ' Only a negative result stops the import, and it is returned unchanged; 0 and
                    ' positive results carry on.
                    If (resultVal < 0) Then
                        ImportFile = resultVal
                        GoTo JustExitThisFunction
                    End If
                Else
                    'Replace existing account in subscriber table
                    msubscriberStatus = mobjDBSubscriber.SubscriberStatus(mAccountId)

                    ' An existing account whose stored status is 0 cannot be replaced, and the
                    ' import returns 723.
                    If msubscriberStatus = 0 Then
                        ImportFile = 723
                        GoTo JustExitThisFunction
                    End If

                    ' An existing customer account may be replaced only by a file with the same
                    ' panel type revision. On a mismatch both revision texts are shown in a
                    ' message box and the import returns 0 without asking anything more.
                    If msubscriberStatus = IMPORT_TYPE_CUSTOMER Then
                        mpanel_type_rev_id = mobjDBSubscriber.Panel_Type_rev_id(mAccountId)

                        If mpanel_type_rev_id <> lngPanelTypeRevID Then
                            Dim existPTR As Object
                            Dim impPanelType As String
                            Dim errorMessage As String

                            existPTR = GetPanelRevText(mpanel_type_rev_id)
                            impPanelType = GetPanelRevText(lngPanelTypeRevID)
                            errorMessage = "Account " & strRcvrGroup & "-" & strAcctNumber
                            errorMessage = errorMessage & " already exists as  " & existPTR
                            errorMessage = errorMessage & vbCrLf & "You tried to import " & impPanelType

                            errorMessage = errorMessage & vbCrLf & vbCrLf & _
                            "The panel types should be identical to update the account!"

                            ANSWER = MsgBox(errorMessage, , "Import")
                            GoTo JustExitThisFunction
                        End If

                        strResInfo = I18N(41, "Account ") & strRcvrGroup & "-" & strAcctNumber
                        strResInfo = strResInfo & I18N(42, " already exists. Do you want to replace the account?")
                        ' Answering No returns 0 and leaves the stored account untouched.
                        ANSWER = MsgBox(strResInfo, MsgBoxStyle.YesNo, DOWNLOAD_CAPTION)


                        If ANSWER = MsgBoxResult.No Then
                            GoTo JustExitThisFunction
                        Else
                            If mpanel_type_rev_id <> lngPanelTypeRevID Then
                                mpanel_type_rev_id = lngPanelTypeRevID
                            End If

                        End If
                    End If
                    'If the subscriber status is TEMPLATE
                    If msubscriberStatus = IMPORT_TYPE_TEMPLATE Or msubscriberStatus = IMPORT_SL_TEMPLATE Then
                        ' On OK the existing template row is deleted and added again under the
                        ' same name form as the create path, with mAccountId passed as in that
                        ' path. Only the result of adding it again decides whether the import
                        ' stops.
                        ANSWER = MsgBox(I18N(522, "Do you want to replace the existing Template ") & strBusiness, MsgBoxStyle.OkCancel, I18N(523, "Import Template"))


                        If ANSWER = MsgBoxResult.Cancel Then
                            GoTo JustExitThisFunction
                        Else

                            resultVal = mobjDBSubscriber.DeleteTemplate(mAccountId)

                            If msubscriberStatus = IMPORT_SL_TEMPLATE Then
                                newTempName = strBusiness & Chr(128) & strAcctName
                                resultVal = mobjDBSubscriber.AddNewTemplate(newTempName, lngPanelTypeRevID, mAccountId)
                            Else
                                resultVal = mobjDBSubscriber.AddNewTemplate(strBusiness, lngPanelTypeRevID, mAccountId)
                            End If

                            If (resultVal < 0) Then
                                ImportFile = resultVal
                                GoTo JustExitThisFunction

                            End If

                        End If

                    End If


                End If


                ' The cached names are updated before any write, so after a later failure they
                ' describe the file, not what is stored.
                mReceiverGroup = strRcvrGroup
                mAccountNumber = strAcctNumber
                mTemplateName = strBusiness

                ' Writes the account id found or created into the parsed row, so Update changes
                ' that account and not whatever id the file carried.
                recSubscriber.Fields("account_id").Value = mAccountId
                lngResult = mobjDBSubscriber.Update(mAccountId, recSubscriber)
                ' A refused account row ends the import with its code; a template's row result does not.
                If lngResult <> -1 And Not blnDuplicate Then
                    ImportFile = lngResult
                    GoTo JustExitThisFunction
                End If

                ' The panel id is looked up only after the account exists and is copied into the
                ' parsed panel row before PanelData is assigned, so the panel write targets the
                ' right panel.
                mPanelId = mobjDBSubscriber.FindPanelID(mAccountId)
                recPanel.Fields("panel_id").Value = mPanelId

                mobjDBSubscriber.PanelData(mAccountId) = recPanel


                ' Non-E2 rows are written only when the parser produced at least one. Write_Data's
                ' result is stored, but it does not end the import.
                If Not recNonE2Save.EOF Then
                    Dim objNonE2 As DBPanelServerDNET.DBNonE2Data
                    objNonE2 = New DBPanelServerDNET.DBNonE2Data
                    If Not objNonE2 Is Nothing Then
                        lngResult = objNonE2.Write_Data(mPanelId, recNonE2Save)
                    End If
                End If

                ' Each non-empty buffer is written in a fixed order: e2_new, e2_upload, e2_dos,
                ' e2_current. The first result other than -1 becomes the return value and stops
                ' the rest, so segments already written stay written.
                objE2Segment = New DBPanelServerDNET.DBe2Segment
                If Not objE2Segment Is Nothing Then
                    If array_length(vBuf2) > 0 Then

                        lngResult = objE2Segment.E2_Write_Data(mPanelId, vBuf2, "e2_new")
                        If lngResult <> -1 Then
                            ImportFile = lngResult
                            GoTo JustExitThisFunction
                        End If
                    End If
                    If array_length(vBuf3) > 0 Then

                        lngResult = objE2Segment.E2_Write_Data(mPanelId, vBuf3, "e2_upload")
                        If lngResult <> -1 Then
                            ImportFile = lngResult
                            GoTo JustExitThisFunction
                        End If
                    End If
                    If array_length(vBuf1) > 0 Then

                        lngResult = objE2Segment.E2_Write_Data(mPanelId, vBuf1, "e2_dos")
                        If lngResult <> -1 Then
                            ImportFile = lngResult
                            GoTo JustExitThisFunction
                        End If
                    End If

                    If array_length(vBuf0) > 0 Then

                        lngResult = objE2Segment.E2_Write_Data(mPanelId, vBuf0, "e2_current")
                        If lngResult <> -1 Then
                            ImportFile = lngResult
                            GoTo JustExitThisFunction
                        End If
                    End If
                End If
            End If
            ' -1 stored in the Integer result means success.
            ImportFile = True
        Else ' don't have permission
            ImportFile = 612
        End If

' Runs on every path. It clears the editing flag and releases the DBSubscriber and the recordsets.
' Members that later create a DBSubscriber on demand get one without the session recordset that
' LoadDBSession assigns, while Load reconnects because it tests for Nothing.
JustExitThisFunction:
        mflgEditing = 0
		If Not mobjDBSubscriber Is Nothing Then
			mobjDBSubscriber = Nothing
		End If
		
		If Not recSubscriber Is Nothing Then
			recSubscriber = Nothing
		End If
		
		If Not recPanel Is Nothing Then
			recPanel = Nothing
		End If
		
		If Not recNonE2Save Is Nothing Then
			recNonE2Save = Nothing
		End If
		
		If Not objE2Segment Is Nothing Then
			objE2Segment = Nothing
		End If
		
		If Not objImportE2 Is Nothing Then
			objImportE2 = Nothing
		End If
		
		Exit Function
		
ErrSection: 
		' Case Else sends every error to cleanup, so ImportFile never raises to its caller.
		Select Case Err.Number
			
			Case Else
				GoTo JustExitThisFunction
		End Select
		Err.Raise(Err.Number, Err.Source, Err.Description)
		Resume JustExitThisFunction
		Resume
	End Function
	
	''' <summary>
	''' Shared by InUse and CurrentUseage; each call replaces it with a fresh query result.
	''' </summary>
	Private mrecCurrentUseage As ADODB.Recordset
    ''' <summary>
    ''' Returns the recordset from the DBSubscriber as it is, not a clone, for the account in
    ''' mAccountId.
    ''' </summary>
    Public Function CurrentUseage() As ADODB.Recordset
        mrecCurrentUseage = New ADODB.RecordsetClass
        If mobjDBSubscriber Is Nothing Then
            mobjDBSubscriber = New DBPanelServerDNET.DBSubscriber
        End If
        mrecCurrentUseage = mobjDBSubscriber.CurrentUseage(mAccountId)
        CurrentUseage = mrecCurrentUseage
    End Function
	
	''' <summary>
	''' -1 after LoadDBSession succeeds, 0 after it fails or before it runs. Load, AddNew and the
	''' delete methods test it.
	''' </summary>
	Private mSessionLoaded As Short
	''' <summary>
	''' Set from Session.Operator_Renamed.id by ImportFile and LoadDBSession. OKToView and OKToWrite
	''' require it to be above 0.
	''' </summary>
	Private mOperatorId As Integer
	
    ''' <summary>
    ''' Does nothing unless OKToView passes, meaning an account and an operator are set. It records
    ''' the operator against mPanelId, which InUse later reads back as a non-zero operator_id. No
    ''' return value is assigned.
    ''' </summary>
    Public Function MarkAccountInUse()
        If OKToView() Then
            If mobjDBSubscriber Is Nothing Then
                mobjDBSubscriber = New DBPanelServerDNET.DBSubscriber
            End If
            mobjDBSubscriber.MarkAccountInUse(mOperatorId, mPanelId)
        End If

    End Function
    ''' <summary>
    ''' Same guard as MarkAccountInUse; it clears the in-use mark for mPanelId.
    ''' </summary>
    Public Function ResetAccountInUse()
        If OKToView() Then
            If mobjDBSubscriber Is Nothing Then
                mobjDBSubscriber = New DBPanelServerDNET.DBSubscriber
            End If
            mobjDBSubscriber.ResetAccountInUse(mPanelId)
        End If
    End Function

    ''' <summary>
    ''' Calls mobjDBSubscriber without creating it first, so an earlier call must have created it.
    ''' The current account id is passed along with the name and revision.
    ''' </summary>
    Public Function IsDuplicateTemplate(ByVal templateName As String, _
  ByVal panel_type_rev_id As Integer) As Integer

        Return mobjDBSubscriber.checkForDuplicateTemplate(mAccountId, templateName, _
        panel_type_rev_id)

    End Function

	''' <summary>
	''' Checks in a fixed order, raising 780 for no account, 781 when an edit is already open and
	''' 782 for no operator. The handler raises the same error again to the caller. On success it
	''' opens the edit and returns 0.
	''' </summary>
	Public Function BeginEdit() As Integer
		
		On Error GoTo ErrorHandler
		
		'========================================================================
		' BeginEdit allows the components to know that an edit session is
		' starting.  When a Subscriber object is instantiated but no BeginEdit
		' is performed, the subcomponents assume that all rights are given by
		' the user object.  A call to BeginEdit informs them that the permission
		' to change the values in the 'real' tables must be better understood
		' There are three conditions upon which BeginEdit can be invoked
		' 1) A new Subscriber has been added (Subscriber Table)
		' 2) The mAccountId of the subscriber object has been properly set
		' 3) The mOperatorId of the subscriber object has been properly set
		
        BeginEdit = 0
		' Fails before Load has set the account, so Load must run before BeginEdit.
		If mAccountId <= 0 Then
			Err.Raise(780)
		End If
		
		' Indicate whether this object is currently in an editing session
		If mflgEditing = -1 Then
			Err.Raise(781)
		End If
		
		If mOperatorId <= 0 Then
			Err.Raise(782)
		End If
		
		mflgEditing = -1
		
		Exit Function
		
ErrorHandler: 
		Err.Raise(Err.Number, Err.Source, Err.Description)
	End Function
	
	''' <summary>
	''' Returns 0 without touching the database when no panel id is loaded; otherwise it returns the
	''' DB object's result.
	''' </summary>
	Public Function UpdatePanelPhone(ByRef panel_phone As String) As Integer
        If mPanelId > 0 Then
            If mobjDBSubscriber Is Nothing Then
                mobjDBSubscriber = New DBPanelServerDNET.DBSubscriber
            End If
            UpdatePanelPhone = mobjDBSubscriber.UpdatePanelPhone(mPanelId, panel_phone)
        Else
            UpdatePanelPhone = 0
        End If

	End Function
	
	
	''' <summary>
	''' Same guard as UpdatePanelPhone. The address string is passed to the database unchanged.
	''' </summary>
	Public Function UpdateMACNetworkAddr(ByRef macNetAddress As String) As Integer
        If mPanelId > 0 Then
            If mobjDBSubscriber Is Nothing Then
                mobjDBSubscriber = New DBPanelServerDNET.DBSubscriber
            End If
            UpdateMACNetworkAddr = mobjDBSubscriber.UpdateMACNetworkAddr(mPanelId, macNetAddress)
        Else
            UpdateMACNetworkAddr = 0
        End If
    End Function
    ''' <summary>
    ''' Works on the panel id passed in, not on mPanelId. Ids of 0 or below skip the database call.
    ''' </summary>
    Public Function UpdatePanelData(ByRef PanelTypeRevID As Integer, ByRef panelID As Integer) As Integer
        Dim lngResult As Integer
        If panelID > 0 Then
            If mobjDBSubscriber Is Nothing Then
                mobjDBSubscriber = New DBPanelServerDNET.DBSubscriber
            End If
            lngResult = mobjDBSubscriber.UpdatePanelRevID(panelID, PanelTypeRevID)
        Else
            lngResult = 0
        End If
    End Function
    ''' <summary>
    ''' Loads by account_id when it is above 0, otherwise by receiver group and account number.
    ''' Returns the subscriber status; 0 means not found or failed. The panel id and panel type are
    ''' filled only when the status is above 0. The session is connected again only when it is not
    ''' loaded or the DB object was released.
    ''' </summary>
    Public Function Load(ByRef Session As Object, ByVal account_id As Integer, Optional ByVal Receiver_Group As String = "", Optional ByVal account_number As String = "") As Integer


		On Error GoTo ErrSection
		
        Dim lngResult As Integer
        Dim strAcctStatus As Short

		' Load Conditions .
		' 1 If account_id is > 0 the object is well connected
		'      and the account is to be loaded by account
		'   if account_id is 0 only the operator will be known
		'      and AccountId indicates that the account must be determined
		'      by Receiver_Group and account_number
		
		If mSessionLoaded = 0 Or mobjDBSubscriber Is Nothing Then
            lngResult = LoadDBSession(Session)
		End If
		
		' If LoadDBSession failed, this block is skipped and Load returns a status of 0.
		If mSessionLoaded <> 0 Then
            ' if account_id > 0 then
            ' find the account info so the status can be set
            ' and the panel_id can be searched for
            If account_id > 0 Then
                mAccountId = account_id
                strAcctStatus = mobjDBSubscriber.SubscriberStatus(mAccountId)
            Else
                mAccountId = mobjDBSubscriber.FindAccountID(Receiver_Group, account_number)
                If (mAccountId > 0) Then
                    strAcctStatus = mobjDBSubscriber.SubscriberStatus(mAccountId)
                    mReceiverGroup = Receiver_Group
                    mAccountNumber = account_number
                End If
            End If

            ' Panel id and type revision are refreshed only for a found account; otherwise they
            ' keep the values of any earlier load.
            If strAcctStatus > 0 Then
                ' Now Complete the identification of the subscriber
                mPanelId = mobjDBSubscriber.FindPanelID(mAccountId)
                mpanel_type_rev_id = mobjDBSubscriber.Panel_Type_rev_id(mAccountId)
            End If
        End If
' Reached on success and on error. The Load = False set in ErrSection is overwritten here by the
' status read so far. Example: a status of 1 is read, then FindPanelID fails, and Load still
' returns 1 while mPanelId keeps its old value.
ErrTrapExit:
        msubscriberStatus = strAcctStatus
        Load = strAcctStatus
		
		Exit Function
ErrSection: 
        Load = False

		Select Case Err.Number
			
			Case Else
				GoTo ErrTrapExit
		End Select
		
		
		Err.Raise(Err.Number, Err.Source, Err.Description)
		Resume ErrTrapExit
		Resume
	End Function
	
	''' <summary>
	''' A Nothing session returns 0 and leaves mSessionLoaded at 0. Otherwise it builds the session
	''' recordset through PanelMain, records the operator and creates a new DBSubscriber connected
	''' to that recordset. ErrTrapExit sets the result to True on both the normal and the error
	''' path, so mSessionLoaded is what shows success; AddNew, FindAndDelete and FindDeleteAndPurge
	''' test it.
	''' </summary>
	Public Function LoadDBSession(ByRef Session As Object) As Integer


		
		On Error GoTo ErrSection
		
		
		mSessionLoaded = 0
		If Session Is Nothing Then
			Exit Function
		End If
		
        ' The session is kept for the lifetime of the object.
        mCurrentSession = Session
		
        Dim recTemp As New ADODB.Recordset
		
        Dim lngResult As Integer
        lngResult = PanelMain.populate_session_recordset(recTemp, mCurrentSession)
        mOperatorId = CInt(mCurrentSession.Operator_Renamed.id)
        ' Always replaces any DBSubscriber already held, so earlier state on the old object is
        ' dropped.
        mobjDBSubscriber = New DBPanelServerDNET.DBSubscriber
        mobjDBSubscriber.SessionConnect = recTemp
        ' Set last, so any failure above leaves it at 0.
        mSessionLoaded = -1

ErrTrapExit:
        If Not recTemp Is Nothing Then
            recTemp = Nothing
        End If

        LoadDBSession = True
        
        Exit Function
        
ErrSection:
        LoadDBSession = 0
        mSessionLoaded = 0

        Select Case Err.Number
            Case Else
                GoTo ErrTrapExit
        End Select
        
        Err.Raise(Err.Number, Err.Source, Err.Description)
        Resume ErrTrapExit
        Resume
    End Function
    ''' <summary>
    ''' Uses a new DBSubscriber with no session recordset and purges for mPanelId. date_gate is
    ''' passed through unchanged, with 0 as the default. Any error number becomes the return value
    ''' instead of being raised.
    ''' </summary>
    Public Function PurgeAccountEventLog(Optional ByVal date_gate As Double = 0) As Integer

        On Error GoTo ErrSection

        Dim dbSubscriber As New DBPanelServerDNET.DBSubscriber
        Dim lngResult As Integer
        If Not dbSubscriber Is Nothing Then
            lngResult = dbSubscriber.PurgeAccountEventLogs(mPanelId, date_gate)
        End If

ErrTrapExit:
        PurgeAccountEventLog = lngResult

        If Not dbSubscriber Is Nothing Then
            dbSubscriber = Nothing
        End If

        Exit Function

ErrSection:
        lngResult = Err.Number
        GoTo ErrTrapExit
    End Function

    ''' <summary>
    ''' Purges across all accounts, not only the loaded one, and returns an error number the same
    ''' way PurgeAccountEventLog does.
    ''' </summary>
    Public Function PurgeAllAccountEventLogs(ByVal date_gate As Double) As Integer
        On Error GoTo ErrSection

        Dim dbSubscriber As DBPanelServerDNET.DBSubscriber
        Dim lngResult As Integer

        If dbSubscriber Is Nothing Then
            dbSubscriber = New DBPanelServerDNET.DBSubscriber
        End If
        lngResult = dbSubscriber.PurgeAllAccountEventLogs(date_gate)

ErrTrapExit:
        PurgeAllAccountEventLogs = lngResult

        If Not dbSubscriber Is Nothing Then
            dbSubscriber = Nothing
        End If

        Exit Function

ErrSection:
        lngResult = Err.Number
        GoTo ErrTrapExit
    End Function

    ''' <summary>
    ''' No error handler, so a failure in DBHistory reaches the caller. Purges for mPanelId with the
    ''' given date_gate.
    ''' </summary>
    Public Function PurgeAccountHistory(Optional ByVal date_gate As Double = 0) As Integer
        Dim dbHistory As New DBPanelServerDNET.DBHistory
        Dim lngResult As Integer

        If Not dbHistory Is Nothing Then
            lngResult = dbHistory.PurgeAccountHistory(mPanelId, date_gate)
        End If

        PurgeAccountHistory = lngResult

        If Not dbHistory Is Nothing Then
            dbHistory = Nothing
        End If

    End Function

    ''' <summary>
    ''' Builds a clsPanel and loads it by account id. On any error the partly built panel is dropped
    ''' and Nothing is returned instead of an error.
    ''' </summary>
    Private Function Load_Panel(ByVal account_id As Integer) As clsPanel
        On Error GoTo Errhand


        Load_Panel = New clsPanel
        With Load_Panel
            .Load(account_id)
        End With

        If Load_Panel Is Nothing Then
            Err.Raise(815)
        End If

ErrTrapExit:

        Exit Function
Errhand:
        If Not Load_Panel Is Nothing Then
            Load_Panel = Nothing
        End If
        Select Case Err.Number
        Case Else
            GoTo ErrTrapExit
        End Select


        Err.Raise(Err.Number, Err.Source, Err.Description)
        Resume ErrTrapExit
        Resume

    End Function
    ''' <summary>
    ''' Runs only when OKToWrite passes. When clsPanel.Migrate returns -1, DefaultMigratedAccount
    ''' runs next, which clears the new-upload flag. Errors are raised again to the caller.
    ''' </summary>
    Public Function Migrate(ByVal to_ptrid As Integer) As Short
        Dim objPanel As clsPanel
        Dim lngMigrateResult As Integer
        Dim lngResult As Short
        Dim fromPanelTypeRevId, toPanelTypeRevId As String
        On Error GoTo Errhand
        If OKToWrite() Then
            objPanel = Load_Panel(mAccountId)
            fromPanelTypeRevId = mpanel_type_rev_id
            lngMigrateResult = objPanel.Migrate(to_ptrid, mOperatorId)

            If lngMigrateResult = -1 Then
                toPanelTypeRevId = to_ptrid
                DefaultMigratedAccount()
            End If

        End If
ErrTrapExit:
        Migrate = lngResult
        Exit Function
Errhand:

        Err.Raise(Err.Number, Err.Source, Err.Description)
        Resume ErrTrapExit
        Resume
    End Function
    ''' <summary>
    ''' Needs OKToWrite. It clears the new-upload flag for mPanelId and returns True; when the check
    ''' fails it returns 0.
    ''' </summary>
    Public Function DefaultMigratedAccount() As Short
        Dim objPanel As clsPanel
        Dim lngResult As Short
        On Error GoTo Errhand
        If OKToWrite() Then
            objPanel = Load_Panel(mAccountId)

            If mobjDBSubscriber Is Nothing Then
                mobjDBSubscriber = New DBPanelServerDNET.DBSubscriber
            End If

            lngResult = mobjDBSubscriber.NewUploadClear(mPanelId)

            DefaultMigratedAccount = True

        End If
ErrTrapExit:

        If Not objPanel Is Nothing Then
            objPanel = Nothing
        End If
        Exit Function

Errhand:

        Err.Raise(Err.Number, Err.Source, Err.Description)
        Resume ErrTrapExit
        Resume
    End Function
    ''' <summary>
    ''' Needs OKToWrite. It erases all of the panel's data through clsPanel, then clears the
    ''' new-upload flag, so NewUpload reads 0 afterwards. ChangePanelType calls it on its default
    ''' path.
    ''' </summary>
    Public Function Default_Renamed() As Short
        On Error GoTo Errhand
        Dim objPanel As clsPanel
        Dim lngResult As Short
        If OKToWrite() Then
            objPanel = Load_Panel(mAccountId)
            objPanel.EraseAllData()
            If mobjDBSubscriber Is Nothing Then
                mobjDBSubscriber = New DBPanelServerDNET.DBSubscriber
            End If

            lngResult = mobjDBSubscriber.NewUploadClear(mPanelId)

            Default_Renamed = True
        End If
ErrTrapExit:

        If Not objPanel Is Nothing Then
            objPanel = Nothing
        End If
        Exit Function
Errhand:
        Err.Raise(Err.Number, Err.Source, Err.Description)
        Resume ErrTrapExit
        Resume

    End Function
    ''' <summary>
    ''' Panels whose PanelType is 1011 are reset through the DATASERVICESLib MigrateAccount call,
    ''' without communication; all others erase only their saved data. It returns True when
    ''' OKToWrite passed and 0 otherwise.
    ''' </summary>
    Public Function Default_SavedData() As Short
        On Error GoTo Errhand
        Dim objPanel As clsPanel
        Dim lngResult As Short
        Dim objImport As DATASERVICESLib.MigrateAccount

        objPanel = New clsPanel
        If OKToWrite() Then
            objPanel = Load_Panel(mAccountId)
            If objPanel.PanelType = 1011 Then
                objImport = New DATASERVICESLib.MigrateAccountClass
                Call objImport.DefaultL5100PCAccount_WithoutComm(objPanel.panel_id)
                objImport = Nothing
            Else
                Call objPanel.EraseSavedData()
            End If
            Default_SavedData = True
        End If
ErrTrapExit:

        If Not objPanel Is Nothing Then
            objPanel = Nothing
        End If
        Exit Function
Errhand:
        Err.Raise(Err.Number, Err.Source, Err.Description)
        Resume ErrTrapExit
        Resume
    End Function

    ''' <summary>
    ''' Returns -1 only when an account is loaded, an edit is open and an operator is known; any
    ''' missing piece gives 0.
    ''' </summary>
    Private Function OKToWrite() As Integer
        On Error GoTo Errhand
        OKToWrite = True
        If (mAccountId <= 0) Then
            OKToWrite = False
        ElseIf mflgEditing = 0 Then
            OKToWrite = False
        ElseIf mOperatorId <= 0 Then
            OKToWrite = False
        End If
ErrTrapExit:

        Exit Function

Errhand:

        OKToWrite = False
        Err.Raise(Err.Number, Err.Source, Err.Description)
        Resume ErrTrapExit
        Resume
    End Function


    ''' <summary>
    ''' Same as OKToWrite without the editing requirement. It guards the in-use marking calls.
    ''' </summary>
    Private Function OKToView() As Integer
        On Error GoTo Errhand
        OKToView = True
        If (mAccountId <= 0) Then
            OKToView = False
        ElseIf mOperatorId <= 0 Then
            OKToView = False
        End If

ErrTrapExit:

        Exit Function

Errhand:

        OKToView = False

        Err.Raise(Err.Number, Err.Source, Err.Description)
        Resume ErrTrapExit
        Resume
    End Function

    Public Function MigrateTest(ByVal new_panel_type_rev_id As Integer) As Integer

    End Function

    ''' <summary>
    ''' Fetches the current account's detail and returns a clone. It caches receiver group and
    ''' account number, where &amp; "" turns a null into an empty string. With no handler, errors
    ''' reach the caller.
    ''' </summary>
    Public Function Detail() As ADODB.Recordset
        If mobjDBSubscriber Is Nothing Then
            mobjDBSubscriber = New DBPanelServerDNET.DBSubscriber
        End If
        MrecSubscriberDetail = New ADODB.RecordsetClass
        MrecSubscriberDetail = mobjDBSubscriber.Detail(mAccountId)

        Detail = MrecSubscriberDetail.Clone(ADODB.LockTypeEnum.adLockUnspecified)
        If Not MrecSubscriberDetail Is Nothing Then
            mReceiverGroup = MrecSubscriberDetail.Fields("Receiver_Group").Value & ""
            mAccountNumber = MrecSubscriberDetail.Fields("account_number").Value & ""
            MrecSubscriberDetail = Nothing
        End If

    End Function
    ''' <summary>
    ''' Same as Detail for any account id. mAccountId is left alone, but mReceiverGroup and
    ''' mAccountNumber are overwritten with that account's values.
    ''' </summary>
    Public Function Details(ByRef nAccountId As Integer) As ADODB.Recordset
        On Error GoTo Errhand


        If mobjDBSubscriber Is Nothing Then
            mobjDBSubscriber = New DBPanelServerDNET.DBSubscriber
        End If
        MrecSubscriberDetail = New ADODB.RecordsetClass
        MrecSubscriberDetail = mobjDBSubscriber.Detail(nAccountId)

        Details = MrecSubscriberDetail.Clone(ADODB.LockTypeEnum.adLockUnspecified)
        If Not MrecSubscriberDetail Is Nothing Then
            mReceiverGroup = MrecSubscriberDetail.Fields("Receiver_Group").Value & ""
            mAccountNumber = MrecSubscriberDetail.Fields("account_number").Value & ""
            MrecSubscriberDetail = Nothing
        End If
ErrTrapExit:
        Exit Function
Errhand:
        ' Error 3021 ends the call quietly, returning Nothing; any other error is raised.
        Select Case Err.Number
            Case 3021
                ' this occurs during some error handing in the sub application
                Resume ErrTrapExit
            Case Else
                Err.Raise(Err.Number, Err.Source, Err.Description)
        End Select
    End Function

    ''' <summary>
    ''' Returns 0 when Session is Nothing. mAccountId, not the accountId argument, goes to the
    ''' database to receive the new id. On a result of 0 or above the new template is loaded, which
    ''' also connects the session, and the id is copied out. Example: a result of 0 with a new id of
    ''' 57 leaves accountId at 57.
    ''' </summary>
    Public Function AddNewTemplate(ByRef Session As Object, ByVal templateName As String, _
       ByVal panel_type_rev_id As Integer, ByRef accountId As Integer) As Integer

        If Session Is Nothing Then
            Exit Function
        End If

        Dim resultCode As Integer
        If mobjDBSubscriber Is Nothing Then
            mobjDBSubscriber = New DBPanelServerDNET.DBSubscriber
        End If
        resultCode = mobjDBSubscriber.AddNewTemplate(templateName, panel_type_rev_id, mAccountId)

        If (resultCode >= 0) Then
            Call Load(Session, mAccountId)
            accountId = mAccountId
        End If

        AddNewTemplate = resultCode

    End Function
    ''' <summary>
    ''' Only the name goes to CheckTemplateExists; the revision argument does not.
    ''' </summary>
    Public Function checkForDuplicateTemplate(ByRef templateName As String, _
    ByVal panel_type_rev_id As Integer) As Integer

        If mobjDBSubscriber Is Nothing Then
            mobjDBSubscriber = New DBPanelServerDNET.DBSubscriber
        End If
        checkForDuplicateTemplate = mobjDBSubscriber.CheckTemplateExists(templateName)
    End Function

    ''' <summary>
    ''' Copies from the given account into the account currently loaded in mAccountId.
    ''' </summary>
    Public Function Copy(ByVal accountId As Integer, Optional ByVal From_Receiver_Group As String = "", Optional ByVal From_account_number As String = "") As Short
        If mobjDBSubscriber Is Nothing Then
            mobjDBSubscriber = New DBPanelServerDNET.DBSubscriber
        End If
        Copy = mobjDBSubscriber.Copy(accountId, mAccountId)
    End Function
    ''' <summary>
    ''' Session kept by LoadDBSession.
    ''' </summary>
    Private mCurrentSession As Object

    ''' <summary>
    ''' Returns -ERR_USER_OBJECT_NULL for a Nothing session and 0 if the session cannot load.
    ''' Otherwise it inserts the account and, on success, reloads it and returns 0. When the
    ''' receiver group has a row in ReceiverGroups_With_Sec, it writes saved parameters 401, 390,
    ''' 391 and 2321 to the new panel from that row.
    ''' </summary>
    Public Function AddNew(ByRef Session As Object, ByVal panel_type_rev_id As Integer, ByVal Receiver_Group As String, ByVal account_number As String, ByRef accountId As Integer) As Integer

        Dim lngRetCode As Integer
        Dim rstNonE2Save As ADODB.Recordset
        Dim objStation As DBPanelServerDNET.DBStation
        On Error GoTo Errhand

        If Session Is Nothing Then
            AddNew = -DBPanelServerDNET.CompassError.ERR_USER_OBJECT_NULL
            Exit Function
        End If

        lngRetCode = LoadDBSession(Session)

        If mSessionLoaded = 0 Then
            Exit Function
        End If

        If mobjDBSubscriber Is Nothing Then
            mobjDBSubscriber = New DBPanelServerDNET.DBSubscriber
        End If
        ' Set before the insert, so the insert sees the caller's g_IsPAc setting.
        mobjDBSubscriber.g_IsPAc = g_IsPAc

        If Not mobjDBSubscriber Is Nothing Then
            lngRetCode = mobjDBSubscriber.AddNew(panel_type_rev_id, Receiver_Group, account_number, accountId)

            If lngRetCode >= 0 Then
                ' Reload the details
                Call Load(Session, accountId)
                lngRetCode = 0 'Alert tabPanel& not to activate the Signal Line tab but to apply/save values

                objStation = New DBPanelServerDNET.DBStation
                rstNonE2Save = New ADODB.Recordset
                rstNonE2Save = objStation.ReceiverGroups_With_Sec

                If (rstNonE2Save.RecordCount > 0) Then
                    ' Doubling single quotes keeps the filter valid. Example: a group O'B becomes
                    ' Receiver_Group='O''B'.
                    rstNonE2Save.Filter = "Receiver_Group='" & Replace(Receiver_Group, "'", "''") & "'"
                    If (rstNonE2Save.RecordCount > 0) Then
                        rstNonE2Save.MoveFirst()
                        Dim panel_id As Integer

                        panel_id = -1
                        panel_id = mobjDBSubscriber.FindPanelID(accountId)
                        If (panel_id > 0) Then
                            Dim objPanelParam As New DATASERVICESLib.MigrateAccount
                            ' Written whenever the panel is found. The value is objStation.CSID as
                            ' text.
                            objPanelParam.UpdateSavedAccNum(panel_id, panel_type_rev_id, 401, 0, objStation.CSID.ToString)
                            If Not IsDBNull(rstNonE2Save.Fields("CS_Phone").Value) Then

                                ' The primary phone and a "-1" at parameter 2321, index 0, are
                                ' written together, and only when CS_Phone is not null.
                                objPanelParam.UpdateSavedAccNum(panel_id, panel_type_rev_id, 390, 0, rstNonE2Save.Fields("CS_Phone").Value.ToString())
                                objPanelParam.UpdateSavedAccNum(panel_id, panel_type_rev_id, 2321, 0, "-1")

                            End If

                            If Not IsDBNull(rstNonE2Save.Fields("Secondary_phone").Value) Then
                                ' Object-based panels take the secondary phone at index 1 of
                                ' parameter 390. Others take it at parameter 391 with a "-1" at
                                ' index 1 of parameter 2321.
                                If (IsObjectBasedPanel(panel_type_rev_id)) Then
                                    objPanelParam.UpdateSavedAccNum(panel_id, panel_type_rev_id, 390, 1, rstNonE2Save.Fields("Secondary_phone").Value.ToString())
                                Else
                                    objPanelParam.UpdateSavedAccNum(panel_id, panel_type_rev_id, 391, 0, rstNonE2Save.Fields("Secondary_phone").Value.ToString())
                                    objPanelParam.UpdateSavedAccNum(panel_id, panel_type_rev_id, 2321, 1, "-1")

                                End If
                            End If

                            If Not (objPanelParam Is Nothing) Then
                                objPanelParam = Nothing
                            End If
                        End If
                    End If
                End If
                If Not (rstNonE2Save Is Nothing) Then
                    rstNonE2Save = Nothing
                End If
                If Not (objStation Is Nothing) Then
                    objStation = Nothing
                End If
            End If
        Else
            lngRetCode = -DBPanelServerDNET.CompassError.ERR_OBJ_CREATE
        End If

ErrTrapExit:
        AddNew = lngRetCode
        Exit Function
Errhand:
        ' Any error first sets the result to -ERR_INSERT_FAILED. DB_NOT_AVAILABLE then changes it
        ' to 0 and resumes at the next statement; every other error returns the negative code.
        lngRetCode = -DBPanelServerDNET.CompassError.ERR_INSERT_FAILED
        Select Case Err.Number
        Case DBPanelServerDNET.CompassError.DB_NOT_AVAILABLE
            lngRetCode = 0
            Resume Next
        Case Else
            GoTo ErrTrapExit
        End Select
        Err.Raise(Err.Number, Err.Source, Err.Description)
        Resume ErrTrapExit
    End Function
    Public Function Update(ByVal recSubscriberDetail As ADODB.Recordset) As Integer

        If mobjDBSubscriber Is Nothing Then
            mobjDBSubscriber = New DBPanelServerDNET.DBSubscriber
        End If
        ' Writes the recordset's row to the current account; the DB object's result is returned
        ' unchanged.
        Update = mobjDBSubscriber.Update(mAccountId, recSubscriberDetail)

    End Function

	''' <summary>
	''' Lengths of DEFAULT_ACCT_LENGTH or less pass. Longer ones pass only when equal to
	''' max_acct_length. Example: with a maximum of 6, length 5 returns 0 and length 6 returns True.
	''' Errors are swallowed and leave the result True.
	''' </summary>
	Private Function check_acct_num_length(ByRef max_acct_length As Short, ByRef acct_length As Short) As Short
		Dim strFormatted As String
		On Error GoTo ErrSection
		Dim strMessage As String
		
		' the comparisons only work for non-e2s
		
		check_acct_num_length = True
		
		If (max_acct_length <> DEFAULT_ACCT_LENGTH) Then
			strMessage = I18N(3, "Account number must be 3, 4 or %d digits (0-9,B-F)!")
			Sprintf(strFormatted, strMessage, max_acct_length)
		End If
		
		If (acct_length > DEFAULT_ACCT_LENGTH) Then
			
			If (acct_length <> max_acct_length) Then
				
				check_acct_num_length = False
				Exit Function
			End If
			
		End If
		
ErrTrapExit: 
		
		Exit Function
ErrSection: 
		Select Case Err.Number
			
			Case Else
				GoTo ErrTrapExit
		End Select
		
		
		Err.Raise(Err.Number, Err.Source, Err.Description)
		Resume ErrTrapExit
		Resume
	End Function
	
	Private Function SpecialFocusPanelChecks(ByRef new_panel_name_id As Integer) As Short


    End Function
    ''' <summary>
    ''' Returns -1 when, for one of the listed panel name ids (of the current revision), the current
    ''' revision id is at or above the threshold and the new one is below it. Example: for panel name
    ''' id 121, going from 325 to 320 returns -1, while going to 330 returns 0. Any other panel name id
    ''' returns 0.
    ''' </summary>
    Private Function check_default_norvibex(ByRef new_panel_type_rev_id As Integer) As Short


        ' An error during the panel type lookup jumps through ErrSection straight to exit, leaving
        ' the result 0.
        On Error GoTo ErrSection

        check_default_norvibex = 0

        Select Case GetNewPanelId(mpanel_type_rev_id)
            Case 79
                '7000 series
                If mpanel_type_rev_id >= 331 And new_panel_type_rev_id < 331 Then
                    check_default_norvibex = -1
                End If
            Case 121
                If mpanel_type_rev_id >= 323 And new_panel_type_rev_id < 323 Then
                    check_default_norvibex = -1
                End If
            Case 86
                If mpanel_type_rev_id >= 322 And new_panel_type_rev_id < 322 Then
                    check_default_norvibex = -1
                End If
            Case 63
                '3000 series
                If mpanel_type_rev_id >= 301 And new_panel_type_rev_id < 301 Then
                    check_default_norvibex = -1
                End If
        End Select

ErrTrapExit:

        Exit Function

ErrSection:

        Select Case Err.Number
            Case Else
                GoTo ErrTrapExit
        End Select

        Err.Raise(Err.Number, Err.Source, Err.Description)
        Resume ErrTrapExit
        Resume

    End Function
    Private Function UpdateChecks() As Short
        Dim temp_recordset As ADODB.Recordset
        Dim objNonE2 As clsPanelNonE2

        ' Make sure that there is no data left
        ' For example - why clear the EventGroups from Ender 4000's
        ' when switching to a Gen 1 panel.
        ' Need to check to see that all of the E2Data still meet
        ' the amended definition of the segments.   AETenBytes are the
        ' offending piece.
    End Function

    ''' <summary>
    ''' Applies only to panel name ids 146, 143, 144, 137 and 147; any other id returns True. Each
    ''' failed check raises an error that ErrSection swallows, so the caller sees 0. Example:
    ''' "A01234" with account "1023" passes for 143, while account "1024" returns 0.
    ''' </summary>
    Public Function check_new_rcvr_acct(ByRef new_panel_name_id As Integer) As Short
        On Error GoTo ErrSection
        Dim max_acct_length As Short
        Dim rcvr_grp_err_cnt As Short
        Dim err_msg, receiver_group As String
        Dim acct_num_str, subsys_id_str As String
        Dim receiver_group_first_letter As Short
        If (new_panel_name_id = 146 Or new_panel_name_id = 143 _
            Or new_panel_name_id = 144 Or new_panel_name_id = 137 _
            Or new_panel_name_id = 147) Then
            rcvr_grp_err_cnt = 0
            err_msg = ""
            ' Validates the cached mReceiverGroup, so Load or Detail must have run for the account
            ' being checked.
            receiver_group = Trim(mReceiverGroup)

            If Len(receiver_group) <> 6 Then
                rcvr_grp_err_cnt = rcvr_grp_err_cnt + 1
                err_msg = err_msg & CStr(rcvr_grp_err_cnt) & I18N(4, ". Length is not equal to 6;") & vbCr
            End If

            ' Subtracting Asc("A") maps A to Z onto 0 to 25 after upper-casing. Example: "b" gives
            ' 1 and "1" gives a negative number. An empty group makes Asc raise, which also ends
            ' with 0.
            receiver_group_first_letter = Asc(UCase(Left(receiver_group, 1))) - Asc("A")
            If receiver_group_first_letter < 0 Or receiver_group_first_letter > 25 Then
                rcvr_grp_err_cnt = rcvr_grp_err_cnt + 1
                err_msg = err_msg & CStr(rcvr_grp_err_cnt) & ". " & I18N(5, "First Character = UCS should range from A-Z;") & vbCr
            End If

            ' Characters 2 and 3 must be numeric, and so must characters 4 to 6. Example: "A01234"
            ' gives "01" and "234".
            subsys_id_str = Mid(receiver_group, 2, 2)
            acct_num_str = Mid(receiver_group, 4, 3)
            If IsNumeric(subsys_id_str) = False Then
                rcvr_grp_err_cnt = rcvr_grp_err_cnt + 1
                err_msg = err_msg & CStr(rcvr_grp_err_cnt) & ". " & I18N(6, "Second and third characters = subsystem id should range from 00-99;") & vbCr
            End If

            If IsNumeric(acct_num_str) = False Then
                rcvr_grp_err_cnt = rcvr_grp_err_cnt + 1
                err_msg = err_msg & CStr(rcvr_grp_err_cnt) & ". " & I18N(7, "Fourth, Fifth, and Sixth characters = subsystem id are not numeric;") & vbCr
            End If

            ' Any failed check raises 816. The numbered message text in err_msg stays local and is
            ' not returned.
            If rcvr_grp_err_cnt > 0 Then
                check_new_rcvr_acct = False
                Err.Raise(816)
            End If

            ' Panel name ids 144, 137 and 147 allow account numbers up to 9999; 143 and 146 allow
            ' up to 1023.
            If new_panel_name_id = 144 _
                Or new_panel_name_id = 137 Or new_panel_name_id = 147 Then
                max_acct_length = 9999
            Else
                max_acct_length = 1023
            End If
            ' Non-numeric numbers raise 817 and numbers over the limit raise 818; both end with a
            ' result of 0.
            If IsNumeric(mAccountNumber) = False Then
                check_new_rcvr_acct = False
                Err.Raise(817)
            ElseIf Val(mAccountNumber) > max_acct_length Then
                check_new_rcvr_acct = False
                Err.Raise(818)
            End If

        End If
        check_new_rcvr_acct = True

ErrTrapExit:

        Exit Function

ErrSection:

        Select Case Err.Number
            Case Else
                GoTo ErrTrapExit
        End Select

        Err.Raise(Err.Number, Err.Source, Err.Description)
        Resume ErrTrapExit
        Resume
    End Function

    Private Sub ChangeAccountNumber(ByRef new_receiver_group As String, ByRef new_account_number As String)
        Dim msg_response As Short
        Dim prior_acct_number As String
        Dim prior_receiver_group As String
        Dim is_duplicate As Short
        Dim error_msg As String
        Dim check_is_duplicate As Short

        If (new_account_number = prior_acct_number And new_receiver_group = prior_receiver_group) Then
            Exit Sub
        End If
        If new_receiver_group = "" Then
            Err.Raise(819)
        End If
        If is_duplicate <> -1 Then
            Exit Sub
        End If
        If is_duplicate = -1 Then
            If msg_response Then
                error_msg = new_receiver_group & "-" & new_account_number & vbCr & I18N(8, "already in use")
                MsgBox(error_msg, MsgBoxStyle.Critical)
            Else
                prior_acct_number = new_account_number
                prior_receiver_group = new_receiver_group
                check_is_duplicate = True
            End If
        End If

    End Sub
    ''' <summary>
    ''' Same revision returns True at once. Template statuses 2 and 5 switch the type directly. A
    ''' customer (status 1) is refused while in use; otherwise the code decides whether a default is
    ''' needed and asks OK/Cancel. Cancel returns True with nothing changed. Otherwise it defaults
    ''' and switches, or migrates where the listed pairs need it, then switches. Status 0 or below
    ''' returns 0.
    ''' </summary>
    Public Function ChangePanelType(ByVal new_panel_type_rev_id As Integer) As Integer

        On Error GoTo ErrSection
        Dim blnIsItOK As Boolean
        Dim intADTToNonADT As Short
        Dim changePTMessage As System.Drawing.Point

        Dim errCode, iFlag, result_code, ResultCode1, ResultCode2, ResultCode3 As Short

        Dim msg, strMSG As String
        Dim lstrWarning(3) As String

        Dim SavedSegment As Boolean

        Dim old_panel_type_rev_id, old_panel_name_id, old_panel_rev, old_panel_name_rev, CheckResult As Integer
        Dim new_panel_name_id, new_panel_name_rev As Integer
        Dim new_panel_rev, old_panel_company_id, previous_panel_type_rev_id As Integer

        Dim Log_message As String
        Dim src As String
        Dim intFlag As Integer
        intFlag = 0

        src = "PanelServer->clsSubscriber->ChangePanelType"
        Log_message = "Function Entry"
        LogTraceInfo(intFlag, src, Log_message)

        ' Set unconditionally, so the check below always passes. It also lets OKToWrite pass in
        ' Default_Renamed and Migrate, provided an account and an operator are loaded.
        mflgEditing = -1

        lstrWarning(0) = I18N(43, "Changing panel type from ") ' (from to, and the existing warning)
        lstrWarning(1) = I18N(44, " to ")
        lstrWarning(2) = I18N(45, " will DEFAULT this account. Do you want to DEFAULT this account in Compass?")
        lstrWarning(3) = I18N(46, "Changing panel type will DEFAULT this account. Do you want to DEFAULT this account in Compass?")

        blnIsItOK = False

        If mflgEditing <> 0 Then
            ' Compared against the cached revision, so the early True holds only if Load or an
            ' earlier change set that cache.
            If (mpanel_type_rev_id = new_panel_type_rev_id) Then
                ChangePanelType = True
                Exit Function
            End If

            If mpanel_type_rev_id <= 0 Then
                mpanel_type_rev_id = mobjDBSubscriber.Panel_Type_rev_id(mAccountId)
            End If
            'get the old panel_type_id
            Dim clsPanelTypeHist As New PTServerDNET.clsPanelType
            Dim clsPanelTypeOrig As New PTServerDNET.clsPanelType
            Dim clsPanelTypePrev As New PTServerDNET.clsPanelType
            Dim clsPanelTypeChanged As New PTServerDNET.clsPanelType


            ' Reads name id, revision number and company of the old type, and name id and revision
            ' of the new one; the rules below use these fields.
            clsPanelTypeOrig = clsPanelTypeHist.get_PanelType(mpanel_type_rev_id)
            clsPanelTypeChanged = clsPanelTypePrev.get_PanelType(new_panel_type_rev_id)

            old_panel_name_id = clsPanelTypeOrig.panel_name_id
            old_panel_rev = clsPanelTypeOrig.panel_rev
            old_panel_company_id = clsPanelTypeOrig.CompanyID

            new_panel_name_id = clsPanelTypeChanged.panel_name_id
            new_panel_rev = clsPanelTypeChanged.panel_rev

            clsPanelTypeHist = Nothing
            clsPanelTypeOrig = Nothing
            clsPanelTypePrev = Nothing
            clsPanelTypeChanged = Nothing

            If mobjDBSubscriber Is Nothing Then
                mobjDBSubscriber = New DBPanelServerDNET.DBSubscriber
            End If

            ' Branches on the cached status. If neither Load nor ImportFile ran, it is 0 and the
            ' function returns 0 with no change.
            If (msubscriberStatus <= 0) Then
                'not a customer account
                Exit Function
            ElseIf (msubscriberStatus = 2 Or msubscriberStatus = 5) Then
                If mPanelId > 0 Then
                    ChangePanelType = mobjDBSubscriber.ChangePanelType(mPanelId, new_panel_type_rev_id)
                End If
            ElseIf msubscriberStatus = 1 Then

                If mPanelId > 0 Then

                    ' InUse queries the database now, so another operator marking the account in
                    ' use is seen at this point.
                    If InUse Then
                        ChangePanelType = False
                    Else
                        ChangePanelType = True
                    End If
                    If ChangePanelType = False Then
                        'notify user account in use
                        strResInfo = mobjCompassErrRes.Description(916)
                        MsgBox(strResInfo, MsgBoxStyle.Information, DOWNLOAD_CAPTION)
                    Else

                        ' Set to True, so the company term below depends only on whether the old
                        ' type's company id is 3.
                        ResultCode1 = True
                        'verify the new panel-id E2 capacity
                        ResultCode2 = check_default_norvibex(new_panel_type_rev_id)
                        blnIsItOK = False
                        ' True when the name id changes to a pair not in check_change_panel_type's
                        ' list of compatible pairs. The revision lists below can only add reasons
                        ' to default.
                        ResultCode3 = check_change_panel_type(old_panel_name_id, new_panel_name_id, intADTToNonADT)
                        'conversions from the current panel type that require a default
                        Select Case mpanel_type_rev_id

                            Case 347, 472, 475, 544, 626, 628, 632, 672, 686, 772
                                ResultCode3 = True
                            Case 471
                                If (new_panel_type_rev_id <> 466) And (new_panel_type_rev_id <> 627) Then
                                    ResultCode3 = True
                                End If
                            Case 466
                                If (new_panel_type_rev_id <> 471) And (new_panel_type_rev_id <> 627) Then
                                    ResultCode3 = True
                                End If

                            Case 846
                                Select Case new_panel_type_rev_id
                                    Case 822
                                        ResultCode3 = True
                                End Select


                        End Select

                        'conversions to the new panel type that require a default
                        Select Case new_panel_type_rev_id
                            Case 472, 475, 544, 626, 628, 632, 672, 686, 772
                                ResultCode3 = True
                            Case 501, 456
                                ResultCode3 = True
                            Case 471
                                If (mpanel_type_rev_id <> 466) And (mpanel_type_rev_id <> 627) Then
                                    ResultCode3 = True
                                End If
                            Case 466
                                If (mpanel_type_rev_id <> 471) And (mpanel_type_rev_id <> 627) Then
                                    ResultCode3 = True
                                End If
                        End Select

                        'special focus panel checking
                        If old_panel_name_id = new_panel_name_id Then

                            Select Case old_panel_name_id

                                Case 406, 414, 415, 416, 422

                                    If (old_panel_rev <= 2 And new_panel_rev >= 3) Or (old_panel_rev >= 3 And new_panel_rev <= 2) Then
                                        ResultCode3 = True
                                    End If

                                Case 423, 424, 438

                                    If old_panel_rev > 5 And new_panel_rev = 5 Then
                                        ResultCode3 = True
                                    End If

                                Case 137, 147

                                    If new_panel_type_rev_id >= 502 Then
                                        ResultCode3 = True
                                    End If

                                Case 231, 344, 345
                                    ResultCode3 = True


                            End Select

                        ElseIf (old_panel_name_id = 425 And new_panel_name_id = 423 And new_panel_rev >= 6) Then
                            ResultCode3 = False
                        End If

                        ' Any single reason makes this non-zero. Example: ResultCode3 is 0,
                        ' ResultCode2 is 0 and the old company id is 3, so -1 And True gives -1
                        ' and the account is defaulted.
                        errCode = (ResultCode3 Or (ResultCode1 And (old_panel_company_id = 3)) Or ResultCode2)
                        If errCode Then

                            ' The default warning names both revisions only when the previous name
                            ' is set; otherwise it uses the generic warning text.
                            If Trim(mPrevPanelRevName) <> "" Then

                                msg = lstrWarning(0) & mPrevPanelRevName & lstrWarning(1) & mChangedPanelRevName & lstrWarning(2)
                            Else

                                msg = lstrWarning(3)
                            End If
                            blnIsItOK = True
                        Else

                            If (ResultCode1 <> 0) Then


                                ' The plain change question shows both revision names only when
                                ' both were set; otherwise it uses message 918.
                                If (mPrevPanelRevName <> "" And mChangedPanelRevName <> "") Then
                                    strMSG = I18N(33, "Change Panel Revision") & vbCr
                                    strMSG = strMSG & I18N(34, "FROM ") & mPrevPanelRevName & I18N(35, " TO ") & mChangedPanelRevName & "?"
                                    msg = strMSG
                                Else

                                    msg = mobjCompassErrRes.Description(918)
                                End If


                            End If
                            blnIsItOK = False
                        End If

                        ' OK carries on. Cancel returns True, and the account and its type stay
                        ' unchanged.
                        If MsgBox(msg, vbQuestion Or vbOKCancel, DOWNLOAD_CAPTION) = MsgBoxResult.Cancel Then
                            ChangePanelType = True
                            Exit Function
                        End If

                        ' Non-default path. Some name and revision moves set SavedSegment so that
                        ' Migrate runs before the switch. For name 158 going from revision 822 to
                        ' one of the listed revisions, the account is defaulted instead. Example:
                        ' name 178 from revision 9 to 10 migrates first.
                        If blnIsItOK = False Then
                            SavedSegment = False
                            Select Case old_panel_name_id
                                Case 158
                                    If mpanel_type_rev_id = 822 And (new_panel_type_rev_id = 349 Or new_panel_type_rev_id = 449 Or new_panel_type_rev_id = 529 Or new_panel_type_rev_id = 674 Or new_panel_type_rev_id = 866 Or new_panel_type_rev_id = 846) Then
                                        Default_Renamed()
                                    ElseIf new_panel_type_rev_id = 822 Then
                                        SavedSegment = True
                                    End If
                                Case 189
                                    If new_panel_type_rev_id = 869 Then
                                        SavedSegment = True
                                    End If

                                Case 289
                                    If new_panel_type_rev_id = 870 Then
                                        SavedSegment = True
                                    End If
                                Case 178
                                    If new_panel_type_rev_id = 925 Then
                                        SavedSegment = True
                                    ElseIf (old_panel_rev <= 9 And new_panel_rev >= 10) Or (old_panel_rev >= 10 And new_panel_rev <= 9) Then
                                        SavedSegment = True
                                    End If
                                Case 423, 424, 425, 427, 438
                                    If old_panel_rev = 5 And new_panel_rev >= 6 Then
                                        SavedSegment = True
                                    End If
                                Case 551
                                    If (old_panel_rev = 6 And new_panel_rev >= 8) Or (old_panel_rev >= 8 And new_panel_rev = 6) Then
                                        SavedSegment = True
                                    End If

                            End Select

                            If (SavedSegment = True) Then
                                Migrate(new_panel_type_rev_id)
                            End If

                            ' The type switch itself runs on every non-default path, whether or
                            ' not a migration or default ran before it.
                            ChangePanelType = mobjDBSubscriber.ChangePanelType(mPanelId, new_panel_type_rev_id)
                        Else

                            ' Default path: all panel data is erased first, then the type is
                            ' switched.
                            Default_Renamed()
                            ChangePanelType = mobjDBSubscriber.ChangePanelType(mPanelId, new_panel_type_rev_id)


                        End If
                    End If

                End If
            Else
                Exit Function
            End If
        End If

ErrTrapExit:
        ' Every exit, including errors, moves the mouse pointer to screen position 0,0 and logs
        ' the exit.
        changePTMessage = New System.Drawing.Point(0, 0)
        System.Windows.Forms.Cursor.Position = changePTMessage
        intFlag = 0
        src = "PanelServer->clsSubscriber->ChangePanelType"
        Log_message = "Function Exit"
        LogTraceInfo(intFlag, src, Log_message)
        Exit Function
ErrSection:
        ' Errors are logged and not raised again; ChangePanelType keeps whatever value it had when
        ' the failure happened.
        intFlag = 0
        src = "PanelServer->clsSubscriber->ChangePanelType"
        LogTraceError(intFlag, src, Err.Description, Err.Number)

        Resume ErrTrapExit
    End Function
    Public Sub WriteLogData(ByVal gfid As Integer, ByVal olddata As String, ByVal newdata As String, ByVal panelID As Integer)


    End Sub
    ''' <summary>
    ''' Copies the E2 and non-E2 data of one panel onto another. Before writing, it checks in order:
    ''' the source panel row, the source panel_e2 row, the destination panel row, the destination
    ''' subscriber, the source subscriber and the destination panel_e2 row. Any missing one raises
    ''' 779. A wait cursor shows until exit.
    ''' </summary>
    Public Function TransferE2Data(ByRef From_panel_id As Integer, ByRef To_Panel_id As Integer) As Short


        On Error GoTo ErrSection
        Dim msg_option, compare_option As Short

        Dim errcode As Short
        Dim e2_seg As Boolean
        Dim e2_old As Byte()
        Dim residual_value, errNumber As Short
        Dim rs As ADODB.Recordset
        Dim sql As String
        Dim clsPanel_e2 As DBE2001.clsPanelE2
        Dim objPanel As DBPanelServerDNET.DBPanel
        Dim objE2Segment As DBPanelServerDNET.DBe2Segment
        Dim objClsDBPanelE2 As DBPanelServerDNET.DBNonE2Data
        Dim lngResult As Integer
        Dim disconnectedRecordSet As DBPanelServerDNET.clsDisconnectedRecordset
        Dim dbSubscriber As DBPanelServerDNET.DBSubscriber

        Dim Log_message As String
        Dim src As String
        Dim intFlag As Integer
        intFlag = 0

        src = "PanelServer->clsSubscriber->TransferE2Data"
        Log_message = "Function Entry"
        LogTraceInfo(intFlag, src, Log_message)

        ' All helpers are created up front with new instances; none uses the object's session or
        ' mobjDBSubscriber.
        objPanel = New DBPanelServerDNET.DBPanel
        rs = New ADODB.Recordset
        disconnectedRecordSet = New DBPanelServerDNET.clsDisconnectedRecordset
        dbSubscriber = New DBPanelServerDNET.DBSubscriber
        objE2Segment = New DBPanelServerDNET.DBe2Segment
        clsPanel_e2 = New DBE2001.clsPanelE2
        objClsDBPanelE2 = New DBPanelServerDNET.DBNonE2Data

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        'get the E2-source data

        sql = "select * from panel where panel_id = " & From_panel_id

        intFlag = 0
        src = "PanelServer->clsSubscriber->TransferE2Data"
        Log_message = "sql = " & sql

        LogTraceInfo(intFlag, src, Log_message)

        rs = disconnectedRecordSet.Execute(sql)

        If (rs.RecordCount <= 0) Then
            Err.Raise(779)
        End If
        rs = Nothing

        rs = clsPanel_e2.GetPanelIdFromPanelE2(From_panel_id) 'do not delete any it!!!

        If (rs.RecordCount <= 0) Then
            Err.Raise(779)
        End If

        rs = Nothing
        'get the e2 source segment
        intFlag = 0
        src = "PanelServer->clsSubscriber->TransferE2Data"
        Log_message = "b4 e2 = objE2Segment.compressed_E2(From_panel_id"
        LogTraceInfo(intFlag, src, Log_message)

        ' The source's e2_new segment is read before the destination checks and written to the
        ' destination after them.
        e2_old = objE2Segment.compressed_E2(From_panel_id, "e2_new")
        ' Raw E2 bytes are logged as text only when blnPriroza is False. It defaults to True.
        If (blnPriroza = False) Then
            intFlag = 0
            src = "PanelServer->clsSubscriber->TransferE2Data"
            Log_message = "e2 = " & System.Text.Encoding.Unicode.GetString(e2_old)
            LogTraceInfo(intFlag, src, Log_message)
        End If
        'get the panel rev for the destination panel
        sql = "select * from panel where panel_id = " & To_Panel_id


        intFlag = 0
        src = "PanelServer->clsSubscriber->TransferE2Data"
        Log_message = "sql = " & sql
        LogTraceInfo(intFlag, src, Log_message)

        rs = disconnectedRecordSet.Execute(sql)
        If (rs.RecordCount <= 0) Then
            Err.Raise(779)
        End If

        errNumber = 1
        ' The destination's revision overwrites the cached mpanel_type_rev_id, so this object's
        ' cache afterwards describes the destination panel.
        mpanel_type_rev_id = rs.Fields("Panel_Type_Rev_ID").Value
        intFlag = 0
        src = "PanelServer->clsSubscriber->TransferE2Data"
        Log_message = "mpanel_type_rev_id = " & mpanel_type_rev_id
        LogTraceInfo(intFlag, src, Log_message)

        rs = Nothing
        'now validate that ending account_number is not already in use
        sql = "select account_number" & " from subscriber" & " where panel_id = " & To_Panel_id
        rs = disconnectedRecordSet.Execute(sql)
        If (rs.RecordCount <= 0) Then
            Err.Raise(779)
        End If
        errNumber = 2
        rs = Nothing

        'finally verify that the origination account number
        ' is still valid
        sql = "select account_number" & " from subscriber" & " where panel_id = " & From_panel_id

        intFlag = 0
        src = "PanelServer->clsSubscriber->TransferE2Data"
        Log_message = "sql = " & sql
        LogTraceInfo(intFlag, src, Log_message)

        rs = disconnectedRecordSet.Execute(sql)
        If (rs.RecordCount <= 0) Then
            Err.Raise(779)
        End If
        errNumber = 3
        rs = Nothing
        rs = clsPanel_e2.GetPanelIdFromPanelE2(To_Panel_id)

        If (rs.RecordCount <= 0) Then
            Err.Raise(779)
        End If
        intFlag = 0
        src = "PanelServer->clsSubscriber->TransferE2Data"
        Log_message = "b4 objE2Segment.E2_Write_Data"
        LogTraceInfo(intFlag, src, Log_message)

        ' The segment write and Copy_E2_New both put their results in errcode, but neither result
        ' stops the transfer.
        errcode = objE2Segment.E2_Write_Data(To_Panel_id, e2_old, "e2_new")
        intFlag = 0
        src = "PanelServer->clsSubscriber->TransferE2Data"
        Log_message = "b4 objE2Segment.Copy_E2_New(From_panel_id, To_Panel_id)"
        LogTraceInfo(intFlag, src, Log_message)

        errcode = objE2Segment.Copy_E2_New(From_panel_id, To_Panel_id)

        rs = Nothing

        intFlag = 0
        src = "PanelServer->clsSubscriber->TransferE2Data"
        Log_message = "b4 objClsDBPanelE2.Delete(To_Panel_id) to DELETE EXISTING NON-E2"
        LogTraceInfo(intFlag, src, Log_message)

        ' The destination's existing non-E2 rows are deleted before the copy, so old and copied
        ' rows are not mixed.
        residual_value = objClsDBPanelE2.Delete(To_Panel_id)

        intFlag = 0
        src = "PanelServer->clsSubscriber->TransferE2Data"
        Log_message = "b4 objClsDBPanelE2.Copy(From_panel_id, To_Panel_id) to INSERT NEW NON-E2"
        LogTraceInfo(intFlag, src, Log_message)

        lngResult = objClsDBPanelE2.Copy(From_panel_id, To_Panel_id)

ErrTrapExit:
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        intFlag = 0
        src = "PanelServer->clsSubscriber->TransferE2Data"
        Log_message = "Function Exit"
        LogTraceInfo(intFlag, src, Log_message)

        Exit Function
ErrSection:
        intFlag = 0
        src = "PanelServer->clsSubscriber->TransferE2Data"
        LogTraceError(intFlag, src, Err.Description, Err.Number)

        ' After logging, error 3197 re-runs the failing statement with Resume, errors 3186 and
        ' 3260 go quietly to exit, and all others are raised to the caller.
        Select Case Err.Number
            Case 3197
                Resume
            Case 3186, 3260
            Case Else
                Err.Raise(Err.Number, Err.Source, Err.Description)
        End Select
        Resume ErrTrapExit
    End Function

    ''' <summary>
    ''' Any error jumps to the exit label, so the caller gets 0 instead of an exception.
    ''' </summary>
    Public Function checkForDuplicatePNum(ByRef phoneNumber As Integer) As Short

        On Error GoTo ErrTrapExit

        If mobjDBSubscriber Is Nothing Then
            mobjDBSubscriber = New DBPanelServerDNET.DBSubscriber
        End If
        Return mobjDBSubscriber.CheckForDuplicatePNum(phoneNumber)

ErrTrapExit:

    End Function

    ''' <summary>
    ''' Same error handling as checkForDuplicatePNum: any failure returns 0.
    ''' </summary>
    Public Function CheckForDuplicateMacAddress(ByRef macNetAddress As String) As Short

        On Error GoTo ErrTrapExit

        If mobjDBSubscriber Is Nothing Then
            mobjDBSubscriber = New DBPanelServerDNET.DBSubscriber
        End If
        Return mobjDBSubscriber.CheckForDuplicateMacAddress(macNetAddress)

ErrTrapExit:

    End Function


    ''' <summary>
    ''' Returns the company id of a panel type revision; errors are raised to the caller.
    ''' </summary>
    Private Function GetCompanyId(ByRef lPanelTypeRevId As Integer) As Short
        Dim clsPanelTypeNew As PTServerDNET.clsPanelType
        Dim PanelTypeNew As PTServerDNET.clsPanelType
        Dim lCompanyId As Short

        On Error GoTo Errhand

        clsPanelTypeNew = New PTServerDNET.clsPanelType
        PanelTypeNew = New PTServerDNET.clsPanelType

        PanelTypeNew = clsPanelTypeNew.get_PanelType(lPanelTypeRevId)
        lCompanyId = PanelTypeNew.CompanyID

        If Not clsPanelTypeNew Is Nothing Then
            clsPanelTypeNew = Nothing
        End If

        If Not PanelTypeNew Is Nothing Then
            PanelTypeNew = Nothing
        End If

ErrTrapExit:
        GetCompanyId = lCompanyId
        Exit Function

Errhand:
        Err.Raise(Err.Number, Err.Source, Err.Description)
        Resume ErrTrapExit

    End Function
    ''' <summary>
    ''' Despite its name, returns the panel_name_id of the revision, not a panel id.
    ''' Check_default_norvibex uses it to pick its threshold.
    ''' </summary>
    Private Function GetNewPanelId(ByRef lPanelTypeRevId As Integer) As Integer
        Dim clsPanelTypeNew As PTServerDNET.clsPanelType
        Dim PanelTypeNew As PTServerDNET.clsPanelType
        Dim lPanelTypeId As Integer

        On Error GoTo Errhand

        clsPanelTypeNew = New PTServerDNET.clsPanelType
        PanelTypeNew = New PTServerDNET.clsPanelType

        PanelTypeNew = clsPanelTypeNew.get_PanelType(lPanelTypeRevId)
        lPanelTypeId = PanelTypeNew.panel_name_id

        If Not clsPanelTypeNew Is Nothing Then
            clsPanelTypeNew = Nothing
        End If

        If Not PanelTypeNew Is Nothing Then
            PanelTypeNew = Nothing
        End If

ErrTrapExit:
        GetNewPanelId = lPanelTypeId
        Exit Function

Errhand:
        Err.Raise(Err.Number, Err.Source, Err.Description)
        Resume ErrTrapExit

    End Function
    ''' <summary>
    ''' ImportFile uses this text in its mismatch message; errors are raised to the caller.
    ''' </summary>
    Private Function GetPanelRevText(ByRef lPanelTypeRevId As Integer) As String
        Dim clsPanelType As PTServerDNET.clsPanelType
        Dim PanelType As PTServerDNET.clsPanelType
        Dim PanelRevText As String

        On Error GoTo Errhand

        clsPanelType = New PTServerDNET.clsPanelType
        PanelType = New PTServerDNET.clsPanelType

        PanelType = clsPanelType.get_PanelType(lPanelTypeRevId)
        PanelRevText = PanelType.panel_name_rev_text

        If Not clsPanelType Is Nothing Then
            clsPanelType = Nothing
        End If

        If Not PanelType Is Nothing Then
            PanelType = Nothing
        End If

ErrTrapExit:
        GetPanelRevText = PanelRevText
        Exit Function

Errhand:
        Err.Raise(Err.Number, Err.Source, Err.Description)
        Resume ErrTrapExit
    End Function

    ''' <summary>
    ''' Returns 0 when the name ids are equal or the old one is 0. The listed pairs are accepted in
    ''' both directions; And binds tighter than Or, so each condition reads as two And pairs.
    ''' Example: 137 and 147 give 0, while 137 and 143 give True. 77 to 13 gives 0 but sets
    ''' intADTToNonADT.
    ''' </summary>
    Private Function check_change_panel_type(ByRef lOldPanelId As Integer, ByRef new_panel_name_id As Integer, ByRef intADTToNonADT As Short) As Short
        On Error GoTo ErrSection

        check_change_panel_type = 0

        If new_panel_name_id <> lOldPanelId And lOldPanelId <> 0 Then
            If new_panel_name_id = 17 And lOldPanelId = 21 Or new_panel_name_id = 21 And lOldPanelId = 17 Then
                'No defaulting required
            ElseIf new_panel_name_id = 32 And lOldPanelId = 60 Or new_panel_name_id = 60 And lOldPanelId = 32 Then
                'no defaulting required
            ElseIf new_panel_name_id = 15 And lOldPanelId = 106 Or new_panel_name_id = 106 And lOldPanelId = 15 Then
                'no defaulting required
            ElseIf new_panel_name_id = 31 And lOldPanelId = 132 Or new_panel_name_id = 132 And lOldPanelId = 31 Then
                'no defaulting required
            ElseIf new_panel_name_id = 42 And lOldPanelId = 129 Or new_panel_name_id = 129 And lOldPanelId = 42 Then
                'no defaulting required
            ElseIf new_panel_name_id = 146 And lOldPanelId = 137 Or new_panel_name_id = 137 And lOldPanelId = 146 Then
                'no defaulting required
            ElseIf new_panel_name_id = 146 And lOldPanelId = 147 Or new_panel_name_id = 147 And lOldPanelId = 146 Then
                'no defaulting required
            ElseIf new_panel_name_id = 137 And lOldPanelId = 147 Or new_panel_name_id = 147 And lOldPanelId = 137 Then
                'no defaulting required
            ElseIf new_panel_name_id = 146 And lOldPanelId = 217 Or new_panel_name_id = 217 And lOldPanelId = 146 Then
                'no defaulting required
            ElseIf new_panel_name_id = 137 And lOldPanelId = 217 Or new_panel_name_id = 217 And lOldPanelId = 137 Then
                'no defaulting required
            ElseIf new_panel_name_id = 56 And lOldPanelId = 59 Or new_panel_name_id = 59 And lOldPanelId = 56 Then
                'no defaulting required
            ElseIf new_panel_name_id = 13 And lOldPanelId = 77 Then
                intADTToNonADT = True
            Else
                check_change_panel_type = True
            End If
        End If

ErrTrapExit:

        Exit Function

ErrSection:
        Err.Raise(Err.Number, Err.Source, Err.Description)
        Resume ErrTrapExit
        Resume

    End Function
    ''' <summary>
    ''' Asks whether the receiver group and account number are in the deleted list; any error is
    ''' raised to the caller.
    ''' </summary>
    Public Function checkAccountInDeletedList(ByRef strRcvrGrp As String, ByRef strAcctNum As String) As Short
        On Error GoTo ErrSection

        If mobjDBSubscriber Is Nothing Then
            mobjDBSubscriber = New DBPanelServerDNET.DBSubscriber
        End If

        checkAccountInDeletedList = mobjDBSubscriber.checkAccountInDeletedList(strRcvrGrp, strAcctNum)

ErrTrapExit:

        Exit Function

ErrSection:
        Select Case Err.Number
            Case Else
        End Select
        Err.Raise(Err.Number, Err.Source, Err.Description)
        Resume ErrTrapExit
        Resume
    End Function

    ''' <summary>
    ''' rsRec is cleared first, so a caller reusing its recordset never sees stale rows. An empty or
    ''' Nothing list returns at once. A numeric strReserved becomes the account id passed with the
    ''' list; otherwise -1 is passed. Errors leave rsRec as it stands.
    ''' </summary>
    Public Function GetAccountDetails(ByVal strAcctList As String, ByRef rsRec As ADODB.Recordset, ByRef strReserved As String)
        On Error GoTo Errhand

        rsRec = Nothing
        If strAcctList = Nothing Then
            Exit Function
        End If
        Dim dbSub As New DBPanelServerDNET.DBSubscriber
        If dbSub Is Nothing Then
            Exit Function
        End If

        Dim lacctid As Integer
        lacctid = -1
        If IsNumeric(strReserved) = True Then
            lacctid = CInt(strReserved)
        End If

        rsRec = dbSub.Detail(lacctid, strAcctList)

ErrTrapExit:
        Exit Function
Errhand:
        GoTo ErrTrapExit

    End Function

    ''' <summary>
    ''' Any error jumps to the exit label, so the caller gets 0.
    ''' </summary>
    Public Function GetCountOfCustomerAccount() As Integer
        On Error GoTo ErrTrapExit

        Dim dbSub As New DBPanelServerDNET.DBSubscriber
        If dbSub Is Nothing Then
            Exit Function
        End If

        GetCountOfCustomerAccount = dbSub.GetCountOfCA

        If Not dbSub Is Nothing Then
            dbSub = Nothing
        End If
ErrTrapExit:

    End Function
    ''' <summary>
    ''' Returns a clone and closes the source recordset. An error before the clone returns Nothing.
    ''' </summary>
    Public Function CheckDuplicateMDLJob(ByVal strMDLJobName As String) As ADODB.Recordset
        On Error GoTo ErrTrapExit
        Dim dbSub As New DBPanelServerDNET.DBSubscriber
        Dim rec As New ADODB.Recordset
        If dbSub Is Nothing Then
            Exit Function
        End If

        rec = dbSub.ExecDupMDLJobQry(strMDLJobName)

        CheckDuplicateMDLJob = rec.Clone(ADODB.LockTypeEnum.adLockUnspecified)
        If Not dbSub Is Nothing Then
            dbSub = Nothing
        End If
        If rec.State = ADODB.ObjectStateEnum.adStateOpen Then
            rec.Close()
            rec = Nothing
        End If

ErrTrapExit:

    End Function
    ''' <summary>
    ''' The job name is passed to the insert query unchanged; an error returns 0.
    ''' </summary>
    Public Function InsertMDLJobName(ByVal strMDLJobName As String) As Integer
        On Error GoTo ErrTrapExit

        Dim dbSub As New DBPanelServerDNET.DBSubscriber
        If dbSub Is Nothing Then
            Exit Function
        End If

        InsertMDLJobName = dbSub.InsertMDLJobNameQry(strMDLJobName)
        If Not dbSub Is Nothing Then
            dbSub = Nothing
        End If
ErrTrapExit:
    End Function
    ''' <summary>
    ''' Looks up the group id for a job name; an error returns 0.
    ''' </summary>
    Public Function GetMDLGroupID(ByVal strMDLJobName As String) As Integer
        On Error GoTo ErrTrapExit

        Dim dbSub As New DBPanelServerDNET.DBSubscriber
        If dbSub Is Nothing Then
            Exit Function
        End If

        GetMDLGroupID = dbSub.GetMDLGroupIDQry(strMDLJobName)

        If Not dbSub Is Nothing Then
            dbSub = Nothing
        End If
ErrTrapExit:
    End Function

    ''' <summary>
    ''' The query text is passed through unchanged; an error returns 0.
    ''' </summary>
    Public Function GetCountOfMDLJobs(ByVal strQry As String) As Integer
        On Error GoTo ErrTrapExit

        Dim dbSub As New DBPanelServerDNET.DBSubscriber
        If dbSub Is Nothing Then
            Exit Function
        End If

        GetCountOfMDLJobs = dbSub.GetCountOfMDLJobsQry(strQry)

        If Not dbSub Is Nothing Then
            dbSub = Nothing
        End If
ErrTrapExit:
    End Function

    ''' <summary>
    ''' Same clone-then-close pattern as CheckDuplicateMDLJob.
    ''' </summary>
    Public Function GetMDLJobNames(ByVal strQry As String) As ADODB.Recordset
        On Error GoTo ErrTrapExit

        Dim rec As New ADODB.Recordset
        Dim dbSub As New DBPanelServerDNET.DBSubscriber
        If dbSub Is Nothing Then
            Exit Function
        End If

        rec = dbSub.GetMDLJobNamesQry(strQry)

        GetMDLJobNames = rec.Clone(ADODB.LockTypeEnum.adLockUnspecified)
        If Not dbSub Is Nothing Then
            dbSub = Nothing
        End If

        If rec.State = ADODB.ObjectStateEnum.adStateOpen Then
            rec.Close()
            rec = Nothing
        End If

ErrTrapExit:
    End Function

    ''' <summary>
    ''' Hands the panel id to clsPanelE2.Update and returns its result; an error returns 0.
    ''' </summary>
    Public Function UpdateDbE20001(ByVal panid As Integer) As Integer
        On Error GoTo ErrTrapExit
        Dim rtn As Integer
        Dim clsDB As New DBE2001.clsPanelE2

        UpdateDbE20001 = clsDB.Update(panid)
        If Not clsDB Is Nothing Then
            clsDB = Nothing
        End If
ErrTrapExit:
    End Function
    ''' <summary>
    ''' The SQL text is passed unchanged to GenralExecuteQry; an error returns 0.
    ''' </summary>
    Public Function GeExcDbE20001(ByVal sql As String) As Integer
        On Error GoTo ErrTrapExit
        Dim clsDB As New DBE2001.clsPanelE2

        GeExcDbE20001 = clsDB.GenralExecuteQry(sql)
        If Not clsDB Is Nothing Then
            clsDB = Nothing
        End If
ErrTrapExit:
    End Function
    ''' <summary>
    ''' Sets up the localizer and its module before the first I18N call, which fills
    ''' DOWNLOAD_CAPTION for the dialogs in this class.
    ''' </summary>
    Private Sub Class_Initialize_Renamed()
        Call InitLocalizer()
        Call SetI8NModule("Shell32", "PanelServer")
        DOWNLOAD_CAPTION = I18N(37, "Compass 2.0 Windows Downloader")
    End Sub
    ''' <summary>
    ''' Every instance runs the initializer, so the dialog caption is ready before any member shows
    ''' a message.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub

    ''' <summary>
    ''' For object-based panels, account numbers of 1 to 6 characters are padded with leading spaces
    ''' to 10 characters. Example: "1234" gets six spaces. Empty numbers and those of 7 or more
    ''' characters are left unchanged, and errors are swallowed.
    ''' </summary>
    Private Sub LynxV3_PadAccountNumber(ByVal ptrid As String, ByRef account_number As String)
        On Error GoTo ErrTrapExit
        Dim blnObjectBased As Boolean
        Dim intPos As Short

        blnObjectBased = False
        If IsObjectBasedPanel(CInt(ptrid)) Then
            blnObjectBased = True
            If Len(account_number) > 0 And Len(account_number) <= 6 Then
                For intPos = Len(account_number) + 1 To 10
                    account_number = " " & account_number
                Next
            End If
        End If
ErrTrapExit:
    End Sub

    ''' <summary>
    ''' Loads the rows of UI feature 40002 and filters them by revision. The result is True only
    ''' when a row exists with a non-null UIValue above 0. Any error returns False.
    ''' </summary>
    Public Function IsObjectBasedPanel(ByVal lPanelTypeRevId As Integer) As Boolean
        On Error GoTo Errhand
        Dim objProduct As PTDBServerDNET.clsDBProduct
        Dim objUIFeature As FIXEDDBCACHELib.UIFeatureData
        Dim rsFeature As New ADODB.Recordset

        objProduct = New PTDBServerDNET.clsDBProduct
        IsObjectBasedPanel = False
        objUIFeature = New FIXEDDBCACHELib.UIFeatureDataClass
        If Not objUIFeature Is Nothing Then
            objUIFeature.GetUIFeatureRSOnUIFeatureId(40002, rsFeature)
            objUIFeature = Nothing
        End If

        rsFeature.Filter = "PanelTypeRevId = " & lPanelTypeRevId
        ' And evaluates both of its sides; AndAlso guards only the final value comparison against
        ' a null.
        If rsFeature.RecordCount > 0 And Not IsDBNull(rsFeature.Fields("UIValue").Value) AndAlso rsFeature.Fields("UIValue").Value > 0 Then
            IsObjectBasedPanel = True
        End If
        rsFeature.Close()

ErrTrapExit:
        If Not objProduct Is Nothing Then
            objProduct = Nothing
        End If
        If Not rsFeature Is Nothing Then
            rsFeature = Nothing
        End If
        Exit Function

Errhand:
        GoTo ErrTrapExit
    End Function

    ''' <summary>
    ''' Uses a new DBSubscriber. It returns 0 when no account matches; otherwise it returns
    ''' RestoreDeletedAccount's result.
    ''' </summary>
    Public Function RestoreDeletedAccount(ByVal Receiver_Group As String, ByVal account_number As String) As Integer
        On Error GoTo ErrTrapExit
        Dim lngResult As Integer
        Dim lngAcctID As Integer
        Dim dbSubscriber As New DBPanelServerDNET.DBSubscriber
        If dbSubscriber Is Nothing Then
            Exit Function
        End If

        lngAcctID = dbSubscriber.FindAccountID(Receiver_Group, account_number)
        If lngAcctID <= 0 Then
            Exit Function
        End If

        lngResult = dbSubscriber.RestoreDeletedAccount(lngAcctID)
ErrTrapExit:
        RestoreDeletedAccount = lngResult
        If Not dbSubscriber Is Nothing Then
            dbSubscriber = Nothing
        End If
    End Function

    ''' <summary>
    ''' Returns -ERR_USER_OBJECT_NULL for a Nothing session. If the session fails to load it returns
    ''' 0. Otherwise the result starts as LoadDBSession's True; an unknown account sets it to 0, and
    ''' a found one is marked for deletion and keeps True. Errors give -ERR_INSERT_FAILED. The
    ''' DBSubscriber is released at exit.
    ''' </summary>
    Public Function FindAndDelete(ByRef Session As Object, ByVal Receiver_Group As String, ByVal account_number As String) As Integer
        On Error GoTo ErrSection

        Dim lngRetCode As Integer
        Dim lngAccountNumber As Integer

        If Session Is Nothing Then
            FindAndDelete = -DBPanelServerDNET.CompassError.ERR_USER_OBJECT_NULL
            Exit Function
        End If

        lngRetCode = LoadDBSession(Session)

        If mSessionLoaded = 0 Then
            Exit Function
        End If

        If Not mobjDBSubscriber Is Nothing Then
            lngAccountNumber = mobjDBSubscriber.FindAccountID(Receiver_Group, account_number)
            If lngAccountNumber <= 0 Then
                lngRetCode = 0
            Else
                mobjDBSubscriber.MarkForDeletion(lngAccountNumber)
            End If
        Else
            lngRetCode = -DBPanelServerDNET.CompassError.ERR_OBJ_CREATE
        End If

ErrTrapExit:
        FindAndDelete = lngRetCode
        If Not mobjDBSubscriber Is Nothing Then
            mobjDBSubscriber = Nothing
        End If

        Exit Function
ErrSection:
        lngRetCode = -DBPanelServerDNET.CompassError.ERR_INSERT_FAILED
        Select Case Err.Number
        Case Else
            GoTo ErrTrapExit
        End Select

        Err.Raise(Err.Number, Err.Source, Err.Description)
        Resume ErrTrapExit
        Resume
    End Function
    ''' <summary>
    ''' Same flow and results as FindAndDelete, except that a found account is marked and then
    ''' purged at once.
    ''' </summary>
    Public Function FindDeleteAndPurge(ByRef Session As Object, ByVal Receiver_Group As String, ByVal account_number As String) As Integer
        On Error GoTo ErrSection

        Dim lngRetCode As Integer
        Dim lngAccountNumber As Integer

        If Session Is Nothing Then
            FindDeleteAndPurge = -DBPanelServerDNET.CompassError.ERR_USER_OBJECT_NULL
            Exit Function
        End If

        lngRetCode = LoadDBSession(Session)

        If mSessionLoaded = 0 Then
            Exit Function
        End If

        If Not mobjDBSubscriber Is Nothing Then
            lngAccountNumber = mobjDBSubscriber.FindAccountID(Receiver_Group, account_number)
            If lngAccountNumber <= 0 Then
                lngRetCode = 0
            Else
                mobjDBSubscriber.MarkForDeletion(lngAccountNumber)
                mobjDBSubscriber.PurgeDeletedAccount(lngAccountNumber)
            End If
        Else
            lngRetCode = -DBPanelServerDNET.CompassError.ERR_OBJ_CREATE
        End If

ErrTrapExit:
        FindDeleteAndPurge = lngRetCode
        If Not mobjDBSubscriber Is Nothing Then
            mobjDBSubscriber = Nothing
        End If

        Exit Function
ErrSection:
        lngRetCode = -DBPanelServerDNET.CompassError.ERR_INSERT_FAILED
        Select Case Err.Number
        Case Else
            GoTo ErrTrapExit
        End Select

        Err.Raise(Err.Number, Err.Source, Err.Description)
        Resume ErrTrapExit
        Resume

    End Function

    ''' <summary>
    ''' Writes the revision id as text to migrate.txt in the folder given by the ini file's
    ''' Programs/exepath value, or by the default in the call. Any existing file is deleted first.
    ''' </summary>
    Private Sub WritePTRID(ByVal NEWPTRID As Long)
        Dim objInifile As SystemUtilityDNET.clsIniFile
        Dim strAPPath As String
        Dim fs As Object
        Dim af As System.IO.StreamWriter

        objInifile = New SystemUtilityDNET.clsIniFile
        strAPPath = objInifile.ini_get("Programs", "exepath", "c:\compass\exe")
        strAPPath = strAPPath & "\migrate.txt"
        fs = CreateObject("Scripting.FileSystemObject")
        If fs.FileExists(strAPPath) Then
            Kill(strAPPath)
        End If

        af = New System.IO.StreamWriter(strAPPath)
        af.Write(NEWPTRID)
        af.Close()

        If Not objInifile Is Nothing Then
            objInifile = Nothing
        End If
        If Not fs Is Nothing Then
            fs = Nothing
        End If
    End Sub


    ''' <summary>
    ''' Deletes the same migrate.txt that WritePTRID writes, if it exists.
    ''' </summary>
    Private Sub Deletefile()

        Dim objInifile As SystemUtilityDNET.clsIniFile
        Dim strAPPath As String
        Dim fs As Object

        objInifile = New SystemUtilityDNET.clsIniFile
        strAPPath = objInifile.ini_get("Programs", "exepath", "c:\compass\exe")
        strAPPath = strAPPath & "\migrate.txt"

        fs = CreateObject("Scripting.FileSystemObject")

        If fs.FileExists(strAPPath) Then
            Kill(strAPPath)
        End If

        If Not objInifile Is Nothing Then
            objInifile = Nothing
        End If
        If Not fs Is Nothing Then
            fs = Nothing
        End If
    End Sub
End Class
