' Wraps one site account, identified by the integer key mAMSiteID, around a DBSiteDetails data
' object. Nearly every member creates that object when it is first needed and passes the key to it
' for status, detail, usage, update and in-use marking. The key is set by Load (given directly, or
' looked up by receiver group and account number), by AddNew through Load, or by ImportFile once
' it finds or adds the account, so one of these must run before members that read the key.
' LoadDBSession binds the data object to the caller's session through SessionConnect and records
' the operator id that OKToView later requires. ImportFile and FindAndDelete release the data
' object when they finish, so later calls build a fresh one. check_new_rcvr_acct and
' check_acct_num_length check account-number formats; the first does so by raising numbered
' errors.
Option Strict Off
Option Explicit On
Imports DBPanelServerDNET
Imports DBPanelServerDNET.DBSiteDetails
Imports System.Runtime.InteropServices

<ProgId("clsSiteDetails_NET.clsSiteDetails")> Public Class clsSiteDetails
    ''' <summary>
    ''' Compared with max_acct_length in check_acct_num_length.
    ''' </summary>
    Const DEFAULT_ACCT_LENGTH As Short = 4
    Const IMPORT_TYPE_CUSTOMER As Short = 1
    Const IMPORT_TYPE_TEMPLATE As Short = 2

    ''' <summary>
    ''' Returned by ImportFile as its result code when it stops at the parse check.
    ''' </summary>
    Const ERR_PARSING_IMPORT_FILE As Short = 724
    Const ERR_PARSING_IMPORT_TYPE As Short = 725

    ''' <summary>
    ''' Key passed to every DBSiteDetails call in this class. A value of 0 means no account is
    ''' loaded, and OKToView then blocks the in-use calls.
    ''' </summary>
    Private mAMSiteID As Integer
    Private mSiteName As String
    Private mPanelFamily As Short
    Private mAccountNumber As String
    Private msubscriberStatus As Short
    Private mSiteDetailStatus As Short 'Active or Deleted etc

    Private mpanel_type_rev_id As Integer
    Private MrecSubscriberDetail As ADODB.Recordset
    ''' <summary>
    ''' Created lazily with New by most members. Only LoadDBSession also assigns SessionConnect, and
    ''' ImportFile and FindAndDelete set it back to Nothing on their normal exit.
    ''' </summary>
    Private mobjDBSiteDetails As DBSiteDetails
    ''' <summary>
    ''' Set True while ImportFile runs and cleared at its normal exit.
    ''' </summary>
    Private mflgEditing As Short
    Private mTemplateName As String
    Private mInUse As Short
    Private mrecCurrentUseage As ADODB.Recordset

    Private mCurrentSession As Object
    ''' <summary>
    ''' Set True only after LoadDBSession has connected the data object. Load and AddNew test it
    ''' before using mobjDBSiteDetails.
    ''' </summary>
    Private mSessionLoaded As Short

    ''' <summary>
    ''' Taken from Session.Operator_Renamed.id by LoadDBSession and ImportFile. MarkAccountInUse
    ''' sends it to the data layer, and OKToView requires it to be positive.
    ''' </summary>
    Private mOperatorId As Integer

    Private mobjCompassErrRes As CompassErrorsDNET.clsAppError
    Private strResInfo As String 'IN002582
    Private mPrevPanelRevName As String 'IN004467
    Private mChangedPanelRevName As String  'IN004467

    'IN002582 - Added property PanelTypeRevID
    Public ReadOnly Property PanelTypeRevID()
        Get
            ' A value of 0 means the revision has not been fetched yet. Once it is non-zero it
            ' stays cached for the object's life, and only ImportFile also assigns the field.
            If mpanel_type_rev_id = 0 Then
                If mobjDBSiteDetails Is Nothing Then
                    mobjDBSiteDetails = New DBSiteDetails
                End If
                mpanel_type_rev_id = mobjDBSiteDetails.Panel_Type_rev_id(mAMSiteID)
            End If
            PanelTypeRevID = mpanel_type_rev_id
        End Get
    End Property

    Public ReadOnly Property receiverGroup() As String
        Get
            ' The site name serves as the receiver group. Load stores its Receiver_Group argument
            ' in mSiteName, and Detail refreshes it from the Site_Name field.
            receiverGroup = mSiteName
        End Get
    End Property

    Public ReadOnly Property accountNumber() As String
        Get
            accountNumber = mAccountNumber
        End Get
    End Property

    Public ReadOnly Property templateName() As String
        Get
            templateName = mTemplateName
        End Get
    End Property

    Public ReadOnly Property ExportFile() As Byte()
        Get
            On Error GoTo Err_ExportFile
            ExportFile = ImportExport.ExportSiteDetailAccount(mAMSiteID)
Exit_ExportFile:
            Exit Property

' The error is raised again with its original number, source and description, so the caller sees
' it unchanged. The same pattern recurs in the other handlers of this class.
Err_ExportFile:
            Dim lErr As Integer = Err.Number
            Select Case lErr
                Case Else
                    Err.Raise(Err.Number, Err.Source, Err.Description)
            End Select
            Resume Exit_ExportFile
            Resume
        End Get
    End Property

    Public ReadOnly Property InUse() As Short
        Get
            ' Queries the data layer on every read, so the answer reflects current usage rather
            ' than a cached state.
            mrecCurrentUseage = New ADODB.Recordset
            If mobjDBSiteDetails Is Nothing Then
                mobjDBSiteDetails = New DBSiteDetails
            End If
            mrecCurrentUseage = mobjDBSiteDetails.CurrentUseage(mAMSiteID)
            ' mInUse is a Short, so False and True are stored as 0 and -1. The property therefore
            ' returns -1 when in use, for example when operator_name holds any non-empty name, and
            ' 0 when there is no row, a DBNull value or an empty string.
            mInUse = False
            If Not mrecCurrentUseage Is Nothing AndAlso Not mrecCurrentUseage.EOF Then
                If Not IsDBNull(mrecCurrentUseage.Fields("operator_name").Value) Then
                    If mrecCurrentUseage.Fields("operator_name").Value <> "" Then
                        mInUse = True
                    End If
                End If
            End If
            InUse = mInUse
        End Get
    End Property

    Public ReadOnly Property NewUpload() As Short
        Get
            NewUpload = False
        End Get
    End Property

    Public ReadOnly Property Status() As Short
        Get
            If mobjDBSiteDetails Is Nothing Then
                mobjDBSiteDetails = New DBSiteDetails
            End If
            ' Not cached: each read asks the data layer for the current status of mAMSiteID.
            Status = mobjDBSiteDetails.SiteStatus(mAMSiteID)
        End Get
    End Property

    Public ReadOnly Property GetAccountID()
        Get
            GetAccountID = mAMSiteID
        End Get
    End Property

    Public ReadOnly Property GetPanelId()
        Get
            GetPanelId = mPanelFamily
        End Get
    End Property
    Public WriteOnly Property PreviousPanelRevName()
        Set(ByVal Value)

        End Set
    End Property

    Public WriteOnly Property ChangedPanelRevName()
        Set(ByVal Value)

        End Set
    End Property

    Public Function ImportSubscriberFile(ByRef Session As Object, ByRef ImportString As String, ByRef delimiters As String) As Integer

    End Function
    ''' <summary>
    ''' Imports a site record under the caller's session. It requires the IMPORT_EXPORT_PANELS
    ''' security option, finds the account by site name and account number (or as a template), adds
    ''' it when no match exists, and asks the operator before replacing an existing active account.
    ''' The record is finally written with Update.
    ''' </summary>
    Public Function ImportFile(ByRef Session As Object, ByRef ImportArray() As Byte, ByRef lngImportType As Integer) As Integer

        On Error GoTo Error_Handler

        Dim ret As Short
        Dim lngAddResult As Integer
        Dim site_name, account_number, contact_name As String
        Dim strPostCode As String
        Dim blnIsTemplate As Boolean
        Dim lngPanelTypeRevId As Integer
        Dim templateName As String
        Dim lngReturn As Object
        Dim lngNoAccessReturn As Object
        Dim SiteDetails As ADODB.Recordset

        ' Marks the object as editing until the exit block runs.
        mflgEditing = True
        If Session Is Nothing Then
            Exit Function
        End If

        ' Stored so later in-use marking and OKToView have an operator id even without a
        ' LoadDBSession call.
        mOperatorId = Session.Operator_Renamed.id

        Dim objSecurity As Object = Session.Operator
        ' the secutyOption enum is defined in the dbpanelserver, but can not be commen access
        ' from VB.net due to p_get_value
        If objSecurity.SecurityOption(IMPORT_EXPORT_PANELS) Then
            SiteDetails = make_sitedetail_recordset()

            If ret = 0 Then
                ImportFile = ERR_PARSING_IMPORT_FILE
                GoTo Exit_ImportFile
            End If
            ' Values from the built recordset drive both the account lookup and the wording of the
            ' messages shown below.
            site_name = SiteDetails.Fields("Site_Name").Value
            account_number = SiteDetails.Fields("account_number").Value
            contact_name = SiteDetails.Fields("Contact_Name").Value

            strPostCode = SiteDetails.Fields("Post_Code").Value
            ' The same fixed revision is used for the template lookup, for AddNew and
            ' AddNewTemplate, and for the comparison with the stored revision of an existing
            ' account.
            lngPanelTypeRevId = 861

            ' A record lacking a site name or an account number is handled as a template, which
            ' also needs a template name. Without one, the import ends with no write.
            If site_name = "" Or account_number = "" Then
                If templateName = "" Then
                    GoTo Exit_ImportFile
                End If
                blnIsTemplate = True
            End If

            ''MM - IN002500
            mobjDBSiteDetails = New DBSiteDetails

            If Not mobjDBSiteDetails Is Nothing Then
                If Not blnIsTemplate Then
                    ' Both lookups return 0 when nothing matches, which selects the add branch
                    ' below.
                    mAMSiteID = mobjDBSiteDetails.FindAccountID(site_name, account_number)
                Else
                    mAMSiteID = mobjDBSiteDetails.FindTemplateAccountID(templateName, lngPanelTypeRevId)
                End If

                'Add new account if search finds no matches
                'Note FindAnID resets the SiteStatus.Status field every call
                If mAMSiteID = 0 Then
                    If Not blnIsTemplate Then
                        lngAddResult = mobjDBSiteDetails.AddNew(lngPanelTypeRevId, site_name, account_number, mAMSiteID)
                    Else
                        lngAddResult = mobjDBSiteDetails.AddNewTemplate(templateName, lngPanelTypeRevId, mAMSiteID)
                    End If

                    ' A negative result from the add is passed straight back as the import's
                    ' result, and nothing is updated.
                    If lngAddResult < 0 Then
                        ImportFile = lngAddResult
                        GoTo Exit_ImportFile
                    End If
                Else
                    ' A status of 1 ends the import, and a status of 0 goes through the panel-type
                    ' check and the replace prompt. Any other status value falls through directly
                    ' to Update with no prompt.
                    mSiteDetailStatus = mobjDBSiteDetails.SiteStatus(mAMSiteID)
                    If mSiteDetailStatus = 1 Then
                        ImportFile = lngReturn
                        GoTo Exit_ImportFile
                    ElseIf mSiteDetailStatus = 0 Then
                        Dim objCurPanelRevType As Object
                        Dim objNewPanelRevType As String
                        Dim strMsg As String
                        Dim selVal_1 As Short

                        mpanel_type_rev_id = mobjDBSiteDetails.Panel_Type_rev_id(mAMSiteID)

                        ' IN 96251 start. Make sure that if same panel type, account will be updated
                        If mpanel_type_rev_id <> lngPanelTypeRevId Then
                            objCurPanelRevType = GetPanelRevText(mpanel_type_rev_id)
                            objNewPanelRevType = GetPanelRevText(lngPanelTypeRevId) 'New panel

                            strMsg = "Account " & site_name & "-" & account_number
                            strMsg = strMsg & " already exists as  " & objCurPanelRevType
                            strMsg = strMsg & vbCrLf & "You tried to import " & objNewPanelRevType
                            strMsg = strMsg & vbCrLf & vbCrLf & "The panel types should be identical to " & _
                                            "update the account!"
                            selVal_1 = MsgBox(strMsg, MsgBoxStyle.OkOnly, DOWNLOAD_CAPTION)
                            GoTo Exit_ImportFile
                        End If
                        ' IN 96251 end.
                        'If the site exists, ask the user if they really want to replace it

                        strResInfo = "Account " & site_name & "-" & account_number
                        strResInfo = strResInfo & " already exists. " & _
                                        "Do you want to replace the account?"
                        ' Answering No ends the import. Answering Yes continues to Update, which
                        ' overwrites the existing account.
                        selVal_1 = MsgBox(strResInfo, MsgBoxStyle.YesNo, DOWNLOAD_CAPTION)

                        If selVal_1 = MsgBoxResult.No Then
                            GoTo Exit_ImportFile
                        Else
                            If mpanel_type_rev_id = lngPanelTypeRevId Then ' IN 96251
                                GoTo skip_change_panel
                            End If
                            mpanel_type_rev_id = lngPanelTypeRevId
                        End If
skip_change_panel:
                    End If
                End If
                ' Runs for a newly added account as well as for a confirmed replacement, writing
                ' the built recordset under mAMSiteID.
                ret = mobjDBSiteDetails.Update(mAMSiteID, SiteDetails)
            End If
        Else
            ImportFile = lngNoAccessReturn
        End If
' Normal exit: clears the editing flag and drops the data object, so the next member call creates
' a new, unconnected one.
Exit_ImportFile:
        mflgEditing = False
        If Not mobjDBSiteDetails Is Nothing Then
            mobjDBSiteDetails = Nothing
        End If
        Exit Function

Error_Handler:
        Dim lErr As Integer = Err.Number
        Select Case lErr
            Case Else
                Err.Raise(Err.Number, Err.Source, Err.Description)
        End Select
        Resume Exit_ImportFile
        Resume
    End Function

    Public Function CurrentUseage() As ADODB.Recordset
        ' Runs the same query as InUse but hands the raw recordset to the caller, also keeping it
        ' in mrecCurrentUseage.
        mrecCurrentUseage = New ADODB.Recordset
        If mobjDBSiteDetails Is Nothing Then
            mobjDBSiteDetails = New DBSiteDetails
        End If
        mrecCurrentUseage = mobjDBSiteDetails.CurrentUseage(mAMSiteID)
        CurrentUseage = mrecCurrentUseage
    End Function

    Public Function MarkAccountInUse()
        ' Does nothing unless both the account key and the operator id are positive. The
        ' function's return value is left unset either way.
        If OKToView = False Then
            Exit Function
        End If

        If mobjDBSiteDetails Is Nothing Then
            mobjDBSiteDetails = New DBSiteDetails
        End If
        mobjDBSiteDetails.MarkAccountInUse(mOperatorId, mAMSiteID)
    End Function

    Public Function ResetAccountInUse()
        ' Guarded by the same check as MarkAccountInUse, so an unloaded object never clears a
        ' usage mark.
        If OKToView = False Then
            Exit Function
        End If

        If mobjDBSiteDetails Is Nothing Then
            mobjDBSiteDetails = New DBSiteDetails
        End If
        mobjDBSiteDetails.ResetAccountInUse(mAMSiteID)
    End Function

    Public Function IsDuplicateTemplate(ByVal templateName As String, ByVal panel_type_rev_id As Integer) As Integer
        IsDuplicateTemplate = 1
    End Function

    Public Function BeginEdit() As Integer

    End Function

    Public Function UpdatePanelPhone(ByRef panel_phone As String) As Integer
        UpdatePanelPhone = 1
    End Function

    Public Function UpdateMACNetworkAddr(ByRef macNetAddress As String) As Integer
        UpdateMACNetworkAddr = 1
    End Function

    Public Function UpdatePanelData(ByRef PanelTypeRevID As Integer, ByRef panelID As Integer) As Integer
        UpdatePanelData = 0
    End Function

    ''' <summary>
    ''' Returns the SiteStatus value of the account, narrowed to Short, or 0 when the lookup finds
    ''' nothing. A database session is set up while none is loaded or the data object was released.
    ''' </summary>
    Public Function Load(ByRef Session As Object, ByVal account_id As Integer, Optional ByVal Receiver_Group As String = "", Optional ByVal account_number As String = "") As Integer
        Dim lngReturn As Integer
        Dim lngP_Type_Rev_Id As Short

        On Error GoTo Error_Handler

        ' Reconnects when no session has been loaded, or when ImportFile or FindAndDelete has
        ' dropped the data object since the last load.
        If Not mSessionLoaded OrElse mobjDBSiteDetails Is Nothing Then
            lngReturn = LoadDBSession(Session)
        End If
        If mSessionLoaded Then
            ' A positive account_id is trusted as given, and the cached name and number are left
            ' unchanged. Otherwise the receiver group and account number are looked up, and they
            ' are cached only when a match is found.
            If account_id > 0 Then
                mAMSiteID = account_id
                ' Despite the variable's name, it receives the site status. If no session is
                ' loaded, it stays 0 and so does the result.
                lngP_Type_Rev_Id = mobjDBSiteDetails.SiteStatus(mAMSiteID)
            Else
                mAMSiteID = mobjDBSiteDetails.FindAccountID(Receiver_Group, account_number)
                If mAMSiteID > 0 Then
                    lngP_Type_Rev_Id = mobjDBSiteDetails.SiteStatus(mAMSiteID)
                    mSiteName = Receiver_Group
                    mAccountNumber = account_number
                End If
            End If
        End If
Exit_Load:
        ' The status is kept in msubscriberStatus on every normal exit.
        msubscriberStatus = lngP_Type_Rev_Id
        Load = lngP_Type_Rev_Id
        Exit Function

Error_Handler:
        Load = False
        Dim lErr As Integer = Err.Number
        Select Case lErr
            Case Else
                Err.Raise(Err.Number, Err.Source, Err.Description)
        End Select
        Resume Exit_Load
        Resume
    End Function
    Public Function LoadDBSession(ByRef Session As Object) As Integer

        On Error GoTo Error_Handler

        Dim ret As Integer
        Dim NewSession As ADODB.Recordset

        ' Cleared first so that a Nothing session or any error leaves the object marked as not
        ' loaded.
        mSessionLoaded = False

        ' A Nothing session returns 0 without touching the existing data object.
        If Session Is Nothing Then
            Exit Function
        End If

        mCurrentSession = Session

        NewSession = New ADODB.Recordset

        ' Builds the recordset that is handed to the data object below as its session connection.
        ret = populate_session_recordset(NewSession, mCurrentSession)
        mOperatorId = mCurrentSession.Operator_Renamed.id

        ' Always replaces any existing data object, so the connection set next is the one all
        ' later calls use.
        mobjDBSiteDetails = New DBSiteDetails

        mobjDBSiteDetails.SessionConnect = NewSession

        mSessionLoaded = True
Exit_LoadDBSession:
        If Not NewSession Is Nothing Then
            NewSession = Nothing
        End If

        ' On the normal path this returns True, which is -1 as an Integer. AddNew and
        ' FindAndDelete start from that value.
        LoadDBSession = True
        Exit Function

Error_Handler:
        LoadDBSession = 0
        mSessionLoaded = False
        Dim lErr As Integer = Err.Number
        Select Case lErr
            Case Else
                Err.Raise(Err.Number, Err.Source, Err.Description)
        End Select
        Resume Exit_LoadDBSession
        Resume
    End Function

    Public Function PurgeAccountEventLog(Optional ByVal date_gate As Double = 0) As Integer

    End Function

    Public Function PurgeAllAccountEventLogs(ByVal date_gate As Double) As Integer

    End Function

    Public Function PurgeAccountHistory(Optional ByVal date_gate As Double = 0) As Integer

    End Function

    Private Function Load_Panel(ByVal account_id As Integer) As clsPanel

    End Function

    Public Function Migrate(ByVal to_ptrid As Integer) As Short

    End Function

    Public Function Default_Renamed() As Short

    End Function

    Private Function OKToWrite() As Integer

    End Function

    Private Function OKToView() As Integer

        Dim ReturnVal As Integer
        ReturnVal = True
        ' Returns True (-1) only when both mAMSiteID and mOperatorId are positive. For example, a
        ' key of 12 with operator 0 gives False.
        If mAMSiteID <= 0 Then
            ReturnVal = False
        ElseIf mOperatorId <= 0 Then
            ReturnVal = False
        End If

Exit_OKToView:
        OKToView = ReturnVal
        Exit Function

Error_Handler:
        Dim lErr As Integer = Err.Number
        ReturnVal = False
        Select Case lErr
            Case Else
                Err.Raise(Err.Number, Err.Source, Err.Description)
        End Select
        Resume Exit_OKToView
        Resume
    End Function

    Public Function MigrateTest(ByVal new_panel_type_rev_id As Integer) As Integer

    End Function

    Public Function Detail() As ADODB.Recordset

        If mobjDBSiteDetails Is Nothing Then
            mobjDBSiteDetails = New DBSiteDetails
        End If

        'Do NOT perform a lock check since local name recordsets
        '   do not need to lock this record
        MrecSubscriberDetail = New ADODB.Recordset
        ' Fetches the current row for mAMSiteID each time. Detail is not cached.
        MrecSubscriberDetail = mobjDBSiteDetails.Detail(mAMSiteID)
        ' The caller receives a clone, a separate cursor over the same rows, so the local
        ' reference can be released below.
        Detail = MrecSubscriberDetail.Clone
        If Not MrecSubscriberDetail Is Nothing Then
            ' Concatenating with an empty string turns a DBNull field into an empty string before
            ' it is cached.
            mSiteName = MrecSubscriberDetail.Fields("Site_Name").Value & ""
            mAccountNumber = MrecSubscriberDetail.Fields("account_number").Value & ""
            MrecSubscriberDetail = Nothing
        End If
    End Function

    Public Function AddNewTemplate(ByRef Session As Object, ByVal templateName As String, ByVal panel_type_rev_id As Integer, ByRef accountId As Integer) As Integer

    End Function
    Public Function checkForDuplicateTemplate(ByRef templateName As String, ByVal panel_type_rev_id As Integer) As Integer

    End Function

    Public Function Copy(ByVal accountId As Integer, Optional ByVal From_Receiver_Group As String = "", Optional ByVal From_account_number As String = "") As Short

    End Function

    ''' <summary>
    ''' Returns -14 for a Nothing session, a negative code from the data layer, or 0 once the
    ''' account is added and loaded. An error sets -4 and is raised again.
    ''' </summary>
    Public Function AddNew(ByRef Session As Object, ByVal panel_type_rev_id As Integer, ByVal Receiver_Group As String, ByVal account_number As String, ByRef accountId As Integer) As Integer

        On Error GoTo Error_Handler

        If Session Is Nothing Then
            AddNew = -14
            Exit Function
        End If

        ' On success this connects the data object and sets a provisional result of -1.
        AddNew = LoadDBSession(Session)
        If mobjDBSiteDetails Is Nothing Then
            mobjDBSiteDetails = New DBSiteDetails
        End If

        If mSessionLoaded Then
            If Not mobjDBSiteDetails Is Nothing Then
                AddNew = mobjDBSiteDetails.AddNew(panel_type_rev_id, Receiver_Group, account_number, accountId)
                ' After a successful add, Load makes the new account current and caches its
                ' status, and the result is normalised to 0.
                If AddNew >= 0 Then
                    Load(Session, accountId)
                    AddNew = 0
                End If
            Else
                AddNew = -13
            End If
        End If


Exit_AddNew:
        Exit Function

Error_Handler:
        AddNew = -4
        Dim lErr As Integer = Err.Number
        Select Case lErr
            Case Else
                Err.Raise(Err.Number, Err.Source, Err.Description)
        End Select
        Resume Exit_AddNew
        Resume
    End Function

    Public Function Update(ByVal recSubscriberDetail As ADODB.Recordset) As Integer
        If mobjDBSiteDetails Is Nothing Then
            mobjDBSiteDetails = New DBSiteDetails
        End If
        ' Writes the given recordset over the account currently held in mAMSiteID. One of Load,
        ' AddNew or ImportFile must have set the key first.
        Update = mobjDBSiteDetails.Update(mAMSiteID, recSubscriberDetail)
    End Function
    ' Start: for storing user-fields
    Public Function Add_UserFields(ByRef strUF1 As String, ByRef strUF2 As String) As Integer
        If mobjDBSiteDetails Is Nothing Then
            mobjDBSiteDetails = New DBSiteDetails
        End If
        ' Stores the two user fields against the current account key.
        Add_UserFields = mobjDBSiteDetails.Add_UserFields(mAMSiteID, strUF1, strUF2)

    End Function
    Private Function check_acct_num_length(ByRef max_acct_length As Short, ByRef acct_length As Short) As Short

        On Error GoTo Error_Handler
        Dim strAlarmMsg As String
        Dim strMsg As String

        ' Lengths of 4 or less always pass. Longer lengths pass only if they equal
        ' max_acct_length. Example: with a maximum of 6, lengths 3, 4 and 6 return True and length
        ' 5 returns False.
        check_acct_num_length = True
        If max_acct_length <> DEFAULT_ACCT_LENGTH Then
            strMsg = I18N(3, "Account number must be 3, 4 or %d digits (0-9,B-F)!")
            Sprintf(strAlarmMsg, strMsg, max_acct_length)
        End If
        If acct_length > 4 Then
            If acct_length <> max_acct_length Then
                check_acct_num_length = False
                Exit Function
            End If
        End If
Exit_check_acct_num_length:
        Exit Function

Error_Handler:
        Dim lErr As Integer = Err.Number
        Select Case lErr
            Case Else
                Err.Raise(Err.Number, Err.Source, Err.Description)
        End Select
        Resume Exit_check_acct_num_length
        Resume
    End Function

    Private Function SpecialFocusPanelChecks(ByRef new_panel_name_id As Integer) As Short

    End Function

    Private Function check_default_norvibex(ByRef new_panel_type_rev_id As Integer) As Short

    End Function

    Private Function UpdateChecks() As Short

    End Function


    ''' <summary>
    ''' Applies only to the listed panel name ids. For any other id it returns True without
    ''' checking.
    ''' </summary>
    Public Function check_new_rcvr_acct(ByRef new_panel_name_id As Integer) As Short

        On Error GoTo Error_Handler
        Dim cnt1 As Short
        Dim first_chr As Short
        Dim account_number As String

        Dim second_three As String
        Dim str_mesg As String
        Dim last_three As String
        Dim valid_val As Short


        ' The site name must be six characters: a letter, then a two-character numeric part, then
        ' a three-character numeric part. Each failure adds a numbered line to str_mesg, and any
        ' failure raises error 816.
        If new_panel_name_id = 146 Or new_panel_name_id = 143 Or _
            new_panel_name_id = 144 Or _
            new_panel_name_id = 137 Or _
            new_panel_name_id = 147 Then

            cnt1 = 0
            str_mesg = ""
            account_number = Trim(mSiteName)
            'Validate the site name, the site's receiver group (see receiverGroup)
            If Len(account_number) <> 6 Then
                cnt1 = cnt1 + 1
                str_mesg = str_mesg & CStr(cnt1) & I18N(4, ". Length is not equal to 6;") & vbCr
            End If

            'First character is a 'Universal Customer Set'(UCS)
            'An uppercase letter in the range of A - Z
            first_chr = Asc(UCase(Left(account_number, 1))) - &H41
            If first_chr < 0 Or first_chr > 25 Then
                cnt1 = cnt1 + 1

                str_mesg = str_mesg & CStr(cnt1) & ". " & I18N(5, _
                    "First Character = UCS should range from A-Z;") & vbCr
            End If

            'Next two characters are the 'Subsystem Id' and range from 00-99
            ' and must be numeic and FOUR-D must allow 4 digits in central station which ranges from 0000-9999
            second_three = Mid(account_number, 2, 2)
            last_three = Mid(account_number, 4, 3)

            If Not IsNumeric(second_three) Then
                cnt1 = cnt1 + 1

                str_mesg = str_mesg & CStr(cnt1) & ". " & I18N(6, _
                    "Second and third characters = subsystem id should range from 00-99;") & vbCr
            End If

            If Not IsNumeric(last_three) Then
                cnt1 = cnt1 + 1

                str_mesg = str_mesg & CStr(cnt1) & ". " & I18N(7, _
                    "Fourth, Fifth, and Sixth characters = subsystem id are not numeric;") & vbCr
            End If

            If cnt1 > 0 Then
                check_new_rcvr_acct = False
                Err.Raise(816)
            End If

            ' Sets the upper limit for the account number: 9999 for ids 144, 137 and 147, and 1023
            ' for 146 and 143.
            If new_panel_name_id = 144 _
                    Or new_panel_name_id = 137 _
                    Or new_panel_name_id = 147 Then
                valid_val = 9999
            Else
                valid_val = 1023
            End If

            ' A non-numeric account number raises 817, and one above the limit raises 818.
            ' Example: "2000" with id 146 exceeds 1023 and raises 818.
            If Not IsNumeric(mAccountNumber) Then
                check_new_rcvr_acct = False
                Err.Raise(817)
            ElseIf Val(mAccountNumber) > valid_val Then
                check_new_rcvr_acct = False
                Err.Raise(818)
            End If
        End If

        check_new_rcvr_acct = True
Exit_check_new_rcvr_acct:
        Exit Function

Error_Handler:
        Dim lErr As Integer = Err.Number
        Select Case lErr
            Case Else
                Err.Raise(Err.Number, Err.Source, Err.Description)
        End Select
        Resume Exit_check_new_rcvr_acct
        Resume
    End Function


    Private Sub ChangeAccountNumber(ByRef new_receiver_group As String, ByRef new_account_number As String)

        Dim sInUse As Short
        Dim strOldAcct As String
        Dim strOldGrp As String
        Dim sOK As Short
        Dim sResult As Short
        Dim strTemp1 As String
        If new_account_number = strOldAcct And new_receiver_group = strOldGrp Then
            Exit Sub
        End If

        ' An empty receiver group is rejected by raising 819.
        If new_receiver_group = "" Then
            Err.Raise(819)
        End If

        If sOK <> -1 Then Exit Sub
        If sOK <> -1 Then Exit Sub

        If sInUse <> 0 Then
            strTemp1 = new_receiver_group & "-" & new_account_number & vbCr & I18N(8, "already in use")

            MsgBox(strTemp1, MsgBoxStyle.Critical)
        Else
            strOldAcct = (new_account_number)
            strOldGrp = (new_receiver_group)
            sResult = True
        End If

    End Sub

    Public Function ChangePanelType(ByVal new_panel_type_rev_id As Integer) As Integer

    End Function

    Public Sub WriteLogData(ByVal gfid As Integer, ByVal olddata As String, ByVal newdata As String, ByVal panelID As Integer)

    End Sub

    Public Function TransferE2Data(ByRef From_panel_id As Integer, ByRef To_Panel_id As Integer) As Short

    End Function

    Public Function checkForDuplicatePNum(ByRef phoneNumber As Integer) As Short

    End Function
    Public Function CheckForDuplicateMacAddress(ByRef macNetAddress As String) As Short

    End Function
    Private Function GetCompanyId(ByRef lPanelTypeRevId As Integer) As Short

    End Function


    Private Function GetNewPanelId(ByRef lPanelTypeRevId As Integer) As Integer

    End Function

    Private Function GetPanelRevText(ByRef lPanelTypeRevId As Integer) As String

    End Function
    Private Function check_change_panel_type(ByRef lOldPanelId As Integer, ByRef new_panel_name_id As Integer, ByRef intBRARANIXToNonBRARANIX As Short) As Short
    End Function

    '   Checks to see whether an account exist in the deleted accnt list
    Public Function checkAccountInDeletedList(ByRef strRcvrGrp As String, ByRef strAcctNum As String) As Short
        On Error GoTo Error_Handler
        If mobjDBSiteDetails Is Nothing Then
            mobjDBSiteDetails = New DBSiteDetails
        End If

        ' Delegates to the data layer by receiver group and account number, and any error is
        ' raised again.
        checkAccountInDeletedList = mobjDBSiteDetails.checkAccountInDeletedList(strRcvrGrp, strAcctNum)
Exit_CheckAccountInDeletedList:
        Exit Function

Error_Handler:

        Dim lErr As Integer = Err.Number
        Select Case lErr
            Case Else
                Err.Raise(Err.Number, Err.Source, Err.Description)
        End Select
        Resume Exit_CheckAccountInDeletedList
        Resume
    End Function

    Public Function GetAccountDetails(ByVal strAcctList As String, ByRef rsRec As ADODB.Recordset, ByRef strReserved As String)
        On Error GoTo Error_Handler

        Dim lngReserved As Integer
        Dim objSGDB As DBPanelServerDNET.DBSiteDetails

        ' Cleared first, so the caller sees Nothing when the list is empty or when any error
        ' occurs. The handler swallows errors instead of raising them.
        rsRec = Nothing
        If strAcctList = vbNullString Then
            Exit Function
        End If

        ' Uses its own data object rather than mobjDBSiteDetails, so it never calls
        ' SessionConnect.
        objSGDB = New DBPanelServerDNET.DBSiteDetails
        If objSGDB Is Nothing Then
            Exit Function
        End If

        ' A numeric strReserved is passed through, and anything else becomes -1. Example: "12"
        ' gives 12, while "abc" or an empty string gives -1.
        lngReserved = -1
        If IsNumeric(strReserved) Then
            lngReserved = strReserved
        End If

        rsRec = objSGDB.Detail(lngReserved, strAcctList)

Exit_GetAccountDetails:
        Exit Function

Error_Handler:
        GoTo Exit_GetAccountDetails

    End Function

    Public Function GetCountOfCustomerAccount() As Integer
        ' Any error jumps to the end, so the count returned is 0.
        On Error GoTo Exit_GetCountOfCustomerAccount
        Dim objSGDB As DBPanelServerDNET.DBSiteDetails

        ' A separate data object is used, so the class's own object and session are left
        ' untouched.
        objSGDB = New DBPanelServerDNET.DBSiteDetails()
        If objSGDB Is Nothing Then
            Exit Function
        End If

        GetCountOfCustomerAccount = objSGDB.GetCountOfCA()
        If Not (objSGDB Is Nothing) Then
            objSGDB = Nothing
        End If
Exit_GetCountOfCustomerAccount:
    End Function

    Public Function CheckDuplicateMDLJob(ByVal strMDLJobName As String) As ADODB.Recordset

    End Function

    Public Function InsertMDLJobName(ByVal strMDLJobName As String) As Integer

    End Function

    Public Function GetMDLGroupID(ByVal strMDLJobName As String) As Integer

    End Function

    Public Function GetCountOfMDLJobs(ByVal strQry As String) As Integer

    End Function

    Public Function GetMDLJobNames(ByVal strQry As String) As ADODB.Recordset

    End Function

    Public Function UpdateDbE20001(ByVal panid As Integer) As Integer

    End Function
    Public Function GeExcDbE20001(ByVal sql As String) As Integer

    End Function

    Private Sub Class_Initialize_Renamed()
        ' Sets up the localizer and its module before I18N looks up the caption.
        InitLocalizer()
        SetI8NModule("Shell32", "PanelServer")

        ' DOWNLOAD_CAPTION titles the message boxes ImportFile shows.
        DOWNLOAD_CAPTION = I18N(37, "Compass 2.0 Windows Downloader")
    End Sub
    Public Sub New()
        MyBase.New()
        ' Creates the error resource object before the localizer setup runs.
        mobjCompassErrRes = New CompassErrorsDNET.clsAppError
        Class_Initialize_Renamed()
    End Sub

    ''' <summary>
    ''' Marks an account for deletion by receiver group and account number. It returns -14 for a
    ''' Nothing session, 0 when no account matches, and -13 if no data object exists. An error sets
    ''' -4 and is raised again.
    ''' </summary>
    Public Function FindAndDelete(ByRef Session As Object, ByVal Receiver_Group As String, ByVal account_number As String) As Integer

        On Error GoTo Error_Handler

        Dim sitenum As Integer

        If Session Is Nothing Then
            FindAndDelete = -14
            GoTo Exit_FindAndDelete
        End If

        ' Starts the result at LoadDBSession's -1. When the account is found and marked for
        ' deletion, that -1 is what the caller receives.
        FindAndDelete = LoadDBSession(Session)
        If mSessionLoaded Then
            If Not mobjDBSiteDetails Is Nothing Then
                sitenum = mobjDBSiteDetails.FindAccountID(Receiver_Group, account_number)
                ' Zero or negative ids mean no match, which gives a result of 0 with nothing
                ' marked.
                If sitenum <= 0 Then
                    FindAndDelete = 0
                    GoTo Exit_FindAndDelete
                End If
                mobjDBSiteDetails.MarkForDeletion(sitenum)
            Else
                FindAndDelete = -13
            End If
        End If
Exit_FindAndDelete:
        ' Drops the data object on the normal exit, so a later Load reconnects because of its
        ' Nothing check.
        If Not mobjDBSiteDetails Is Nothing Then
            mobjDBSiteDetails = Nothing
        End If

        Exit Function

Error_Handler:
        FindAndDelete = -4
        Dim lErr As Integer = Err.Number
        Select Case lErr
            Case Else
                Err.Raise(Err.Number, Err.Source, Err.Description)
        End Select
        Resume Exit_FindAndDelete
        Resume
    End Function

    ''' <summary>
    ''' Uses its own data object. It returns 0 when the account is not found or any error occurs,
    ''' since errors are swallowed, and otherwise returns the data layer's result.
    ''' </summary>
    Public Function RestoreDeletedAccount(ByVal Receiver_Group As String, ByVal account_number As String) As Integer
        On Error GoTo Error_Handler

        Dim sitenum As Integer
        Dim objSGDB As DBPanelServerDNET.DBSiteDetails

        objSGDB = New DBPanelServerDNET.DBSiteDetails()
        If objSGDB Is Nothing Then
            Exit Function
        End If

        sitenum = objSGDB.FindAccountID(Receiver_Group, account_number)
        If sitenum <= 0 Then
            GoTo Exit_RestoreDeletedAccount
        End If
        RestoreDeletedAccount = objSGDB.RestoreDeletedAccount(sitenum)
Exit_RestoreDeletedAccount:
        Exit Function

Error_Handler:
        GoTo Exit_RestoreDeletedAccount

    End Function

End Class
