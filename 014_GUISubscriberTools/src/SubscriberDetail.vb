' Gathers the shared state, constants and helpers that the subscriber screens use to check
' receiver groups and account numbers, to add or convert site and subscriber records through
' PanelServer objects, and to print subscriber details. A module-level recordset of UI feature
' rows (m_rsRecordset, filled by LoadUIValues) is filtered by panel type rev id in IsMTpanel,
' CheckforFocus and CheckForAccountLength. CheckForAccountLength also reads globals such as
' gMTPanel, gDealer, read_telco, IsFocus and gNew_panel_type_rev_id, which callers must set first.
' Printing is a three-step chain: AppendPrintFields defines the columns, CreatePrintRecordset
' copies and tidies each source row, and ShowPrintPreview binds report controls to those columns
' by position. Most routines write entry and exit lines through LogTraceInfo and report trapped
' errors through LogTraceError, which leaves Err intact for the caller's handler.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Imports SystemUtilityDNET.clsIniFile 'clsIniFile
Imports COMPASSCOMMONUTILLib.CompassCommonUtilClass
Imports Microsoft.VisualBasic.PowerPacks.Printing.Compatibility
Module SubscriberDetail
    'Public array of dimension 2 to hold rev_id and corresponding rev text.
    Public arrMapRevIDToText(,) As String
    'Int variable to hold total migratable count.

    Public nCountMigratableList As Short
    Public SUB_READ_ONLY As Short
    Public SUB_FOCUSPA_READ_ONLY As Short 'new
    Public SUB_PRINT As Short
    Public SUB_EDIT_SUBSCRIBER As Short
    'Const to be used for Tracelog.(Shell Default / User Interactio grid)
    Public Const SHELL_TRACE_LOG As Short = 0
    ''' <summary>
    ''' The nEnum value passed to the trace routines selects the log target; GetCurrentSystemFormat
    ''' passes SHELL_TRACE_LOG, and every other call here passes 0.
    ''' </summary>
    Public Const USER_INTERACTION_TRACE_LOG As Short = 7
    ''' <summary>
    ''' Read by CheckForAccountLength: when True, a dealer on an MT panel takes the same message
    ''' path as a non-dealer, whatever mCustomerAction holds.
    ''' </summary>
    Public blnPanelRevChanged As Boolean

    Private Const STR_MACADDRESS As String = "MAC Address"

    ''' <summary>
    ''' GetCurrentSystemFormat calls this ANSI kernel32 export to read the short date pattern.
    ''' lpReturnedString must be a preallocated buffer of nSize characters, and the return value is
    ''' the number of characters copied into it.
    ''' </summary>
    Private Declare Function GetProfileString Lib "kernel32" Alias "GetProfileStringA" (ByVal lpAppName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnedString As String, ByVal nSize As Integer) As Integer
    ''' <summary>Title length of the shown form at hWnd, 0 when no such form is shown (user32 is not there under Mono).</summary>
    Public Function GetWindowTextLength(ByVal hWnd As Integer) As Integer
        ' Control.FromHandle only resolves handles of controls created in this process, so any
        ' other window also yields 0. Len of the Text counts characters, e.g. a caption "Edit"
        ' gives 4.
        Dim f As System.Windows.Forms.Control = System.Windows.Forms.Control.FromHandle(New IntPtr(hWnd))
        If f Is Nothing OrElse Not f.Visible Then Return 0
        Return Len(f.Text)
    End Function
    Private Declare Function SendMessageLong Lib "user32" Alias "SendMessageA" (ByVal hWnd As Integer, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer
    Private Declare Function DrawText Lib "user32" Alias "DrawTextA" (ByVal hdc As Integer, ByVal lpStr As String, ByVal nCount As Integer, ByRef lpRect As RECT, ByVal wFormat As Integer) As Integer

    Private Const CB_GETDROPPEDWIDTH As Integer = 351
    Private Const CB_SETDROPPEDWIDTH As Integer = 352
    Private Const DT_CALCRECT As Integer = 1024

    'declaration of field names of Log file


    'Site fields
    Private Const HYPHEN As String = "-"
    ''' <summary>
    ''' Column names shared by the source subscriber recordset and the print recordset.
    ''' CreatePrintRecordset reads and writes each column under the same name, so renaming one here
    ''' changes both sides.
    ''' </summary>
    Private Const FLDRcvr As String = "Receiver_Group"
    Private Const FLDaccount As String = "account_number"
    Private Const fldAccountid As String = "account_id"


    'Fields Names from subscribers record set
    'Subscriber form fields
    Private Const FLDLastName As String = "last_name"
    Private Const FLDFirstName As String = "first_name"
    Private Const fldbusiness As String = "business"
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

    'Panel form fields
    Private Const PRNFLDPanel As String = "Panel"
    Private Const PRNFLDRevision As String = "Revision"
    Private Const FLDRevId As String = "panel_type_rev_id" 'used for storing rev_id form recordset to print preview
    Private Const FLDClass As String = "Class"
    ''' <summary>
    ''' CreatePrintRecordset reads FLDClassId from the source row and filters the station's class
    ''' recordset with it; that recordset's FLDClassText column becomes the printed FLDClass value.
    ''' </summary>
    Private Const FLDClassId As String = "Class_Id"
    Private Const FLDClassText As String = "class_text"
    Private Const FLDPanelPhoneNmber As String = "panel_phone"
    ''' <summary>
    ''' PRNFLDCallerID, PRNFLDPanel and PRNFLDRevision exist only in the print recordset.
    ''' CreatePrintRecordset composes them from the three caller-id columns and from the product
    ''' lookup on FLDRevId.
    ''' </summary>
    Private Const PRNFLDCallerID As String = "CallerID"
    Private Const FLDNotes As String = "notes"
    Private Const FLDCallerIdDate As String = "CallerID_DateTime"
    Private Const FLDCallerIdName As String = "CallerID_Name"
    Private Const FLDCallerIdPhone As String = "CallerID_Phone"
    Private Const FLDNetworkDeviceMACAddr As String = "NetworkDeviceMACAddr"
    ''' <summary>
    ''' Appended last by AppendPrintFields, so it is print column 22; ShowPrintPreview binds it to
    ''' control 50.
    ''' </summary>
    Private Const FLDMassDownload As String = "GroupName"

    ''''Panel form fields''''

    Private Const F200PLUS As Short = 137
    Private Const F200B As Short = 143
    Private Const CADETCN As Short = 144
    Private Const F200P As Short = 146
    Private Const CADET As Short = 147
    Private Const F200A As Short = 302
    Private Const F200 As Short = 303
    Private Const F100D As Short = 304
    Private Const FCADETSIA As Short = 344
    Private Const F200PLUSSIA As Short = 345

    ''' <summary>
    ''' When True and no feature-40002 row matches, the four-digit branch of CheckForAccountLength
    ''' rejects any length other than max_acct_length, e.g. 5 against 4, and uses a fixed message.
    ''' </summary>
    Public IsFocus As Boolean

    Public g_IsTemplateID As Boolean
    ''' <summary>
    ''' Add_New_Subscriber copies this onto the clsSubscriber object just before each AddNew call.
    ''' </summary>
    Public g_IsPAC As Boolean = False
    Public g_IsRenvenor As Boolean = False
    Public Const COMPONENT_NAME As String = "GUISubscriberTools"

    ''' <summary>
    ''' Title of most message boxes in this module; callers assign it.
    ''' </summary>
    Public DOWNLOAD_CAPTION As String

    '********************** compass error class instance *******************
    Public mobjCompassErrRes As New CompassErrorsDNET.clsAppError

    'error message IDs for different file type
    Public Const HISTORY_ACCOUNT_MIGRATED As String = "ACCOUNT MIGRATED"
    Public Const HISTORY_NONE As String = "----"
    Public Const HISTORY_DEFAULTED_DATA As String = "Defaulted Data"
    Public Const HISTORY_OLD_DATA As String = "Old Data"
    Public HISTORY_TEMPLATE_DATA As String


    ' Constants used to enable/disable some functionality when releing of different
    ' UIType's happens. Started with Piranha as the first one. encapsulated
    ' in these Constants. GID values different for different platform. so using feature_name
    ' and searching thru the feature_id reducing complexity. if feature_name is changed then need to
    ' change these Constants.
    Public Const PIRANHA_FEATURE As Integer = 1010  '1010 = "Piranha Feature"

    Public Const GID_ACCOUNT_TEMPLATED As Integer = 1339  '1339 = "account templated",
    Public Const GID_ACCOUNT_MIGRATED As Integer = 2638  '2638 = "account migrated",

    ''' <summary>
    ''' Equal to the UIFeatureID 31 that IsMTpanel filters on and that LoadUIValues requests.
    ''' ShowPrintPreview also uses it as control index 31 in Section1, between items 30 and 32.
    ''' </summary>
    Private Const UIFID_MTPANEL As Integer = 31
    Private Const UIFID_P1PANEL1 As Integer = 10025
    Private Const UIFID_P1PANEL2 As Integer = 10006

    'set of diagnostic variables and constants for tracing
    Public objTrace As TracesLib.Diagnose

    ''' <summary>
    ''' LogHistory creates this on first use and keeps it for later calls.
    ''' </summary>
    Private m_objErrLogger As ERRORHANDLERLib.ErrorLogger

    ''' <summary>
    ''' Cache of UI feature rows filled by LoadUIValues. IsMTpanel, CheckforFocus and
    ''' CheckForAccountLength each set a Filter on it and then reset the filter with Filter = 0, so
    ''' all of them share one cursor and one filter state.
    ''' </summary>
    Public m_rsRecordset As ADODB.Recordset
    ''' <summary>
    ''' gMTPanel, gDealer and gPanelTypeRevID are inputs to CheckForAccountLength. That routine
    ''' looks for the feature-40002 row by gPanelTypeRevID, not by gNew_panel_type_rev_id.
    ''' </summary>
    Public gMTPanel As Boolean
    Public gDealer As Boolean
    Public gPanelTypeRevID As Short

    ''' <summary>
    ''' get_panels_recordset passes this to clsProducts.get_ProductsList.
    ''' </summary>
    Public strCmdLineHybrid As String

    Public gP1Panel As Boolean
    Public gP1Dealer As Boolean

    Public Const MTPANEL As Short = 65
    Public Const P1PANEL As Short = 42

    ''' <summary>
    ''' Values of mCustomerAction tested in CheckForAccountLength. For dealers, ACTION_MIGRATE and
    ''' ACTION_SL_TEMPLATE take the length-message path, and ACTION_TEMPLATE gets the no-permission
    ''' message.
    ''' </summary>
    Public Const ACTION_COPY As Short = 0
    Public Const ACTION_TEMPLATE As Short = 1
    Public Const ACTION_MIGRATE As Short = 2
    Public Const ACTION_SL_TEMPLATE As Short = 3  ''
    Public Const SUBSCRIBER_ADD_NEW As Short = 2
    Public Const SUBSCRIBER_EDIT_EXISTING As Short = 1
    Public Const SUBSCRIBER_VIEW_EXISTING As Short = 0
    Public Const SUBSCRIBER_COPY As Short = 3
    ''' <summary>
    ''' These aliases keep both naming schemes on the same three values: add is 2, edit is 1, and
    ''' view or unknown is 0.
    ''' </summary>
    Public Const Acustomeradd As Short = SUBSCRIBER_ADD_NEW
    Public Const Amodifycustomer As Short = SUBSCRIBER_EDIT_EXISTING
    Public Const COMPASS_UNKNOWN As Short = SUBSCRIBER_VIEW_EXISTING
    Public Const COMPASS_EDIT As Short = SUBSCRIBER_EDIT_EXISTING
    Public Const COMPASS_ADD As Short = SUBSCRIBER_ADD_NEW
    Public Const COM_SUCCESS As Integer = -1 ' RC_SUCCESS of the data servers
    Public Const CMSISERVICE As Short = MTPANEL
    Public Const P1_COMPANY As Short = P1PANEL
    ''' <summary>
    ''' The value 2 matches the Ctrl bit of a VB6 Shift argument.
    ''' </summary>
    Public Const vbCtrlMask As Short = 2
    ''' <summary>
    ''' Numbering starts at 1, so 0 is not a member.
    ''' </summary>
    Public Enum CompassAction
        Insert = 1
        Update = 2
        Undelete = 3
    End Enum
    ''' <summary>Status written by frmTemplateAdd: a template edited by name stays a template (2), an ID-based one is 5.</summary>
    Public Enum SubscriberStatus
        active = 2
        Template = 5
    End Enum

    Public g_blnCancelPressed As Boolean ' bug 15802
    Public g_EditTextValue As String '
    Public g_EditTmpDescription As String '
    ''' <summary>
    ''' Add_New_Site and Add_New_Subscriber set this to the new site id when AddNew succeeds with an
    ''' id above 0. Otherwise it is left unchanged and may still hold an earlier id.
    ''' </summary>
    Public gNewAcct_ID As Integer
    ''' <summary>
    ''' ShowPrintPreview sets this to True after binding the report; this module only ever sets it
    ''' to True.
    ''' </summary>
    Public g_PrintFormOpened As Boolean ''bug15308
    ''' <summary>
    ''' CheckForAccountLength sets this to True on the MT paths that produce the "configured for N
    ''' digits" message, and forces it to False for revs 835 and 781.
    ''' </summary>
    Public g_blnPMTPanel_10digit As Boolean
    ''' <summary>
    ''' Drives special cases in CheckForAccountLength: rev 427 and revs 429, 430 and 460 accept only
    ''' 3 or 4 digits, and revs 781 and 835 cap max_acct_length at 4.
    ''' </summary>
    Public gNew_panel_type_rev_id As Integer

    ''' <summary>
    ''' Created on first use by PanelTypeActive, get_MaxAccountSize or get_panels_recordset, then
    ''' shared by all three.
    ''' </summary>
    Private MobjProducts As PTServerDNET.clsProducts
    Public gNew_company_id As Integer

    Public Const MAX_ACCOUNT_NUMBER_FOR_SITE As Short = 10
    Public Const DEFAULT_ACCOUNT_NUMBER_FOR_SITE As Short = 4
    Public Const DEFAULT_ACCOUNT_NUMBER_FOR_SITE2 As Short = 3
    Public Const DEFAULT_ACCOUNT_NUMBER_FOR_SITE_PIRANHA As Short = 1

    ' to override the 10 to 4 account defaul 10 to Pm line
    Public Const DEF_ACCT_SIZE_MTPANEL As Short = 10
    Public Const DEF_ACCT_SIZE_MTPANEL_HIGHER_REVS As Short = 4

    ''' <summary>
    ''' IsPiranhaPanel compares against the 100 and 110 values; this constant holds the same number
    ''' as the 100 one.
    ''' </summary>
    Public Const PIRANHA_PANEL_REV_ID As Short = 905
    Public Const PIRANHA_100_PANEL_REV_ID As Long = 905
    Public Const PIRANHA_110_PANEL_REV_ID As Long = 768

    Public strResInfo As String
    ''' <summary>
    ''' In CheckForAccountLength, 2 selects the 1-to-6-digit rule, and 0 or 1 select the 4-or-10
    ''' rule when a feature-40002 row exists.
    ''' </summary>
    Public read_telco As Short
    Public lADDFormHwnd As Integer
    ''' <summary>
    ''' Selects FocusP2 in CheckForAccountLength. Ids 239, 254, 256, 281, 295 and 315 let a 6-digit
    ''' account pass when the panel is not MT and max_acct_length is not 4.
    ''' </summary>
    Public g_panel_name_id As Short

    ''' <summary>
    ''' Reads or sets a combo box's dropped-down list width in pixels.
    ''' </summary>
    Public Property DropDownWidth(ByVal cboThis As System.Windows.Forms.ComboBox) As Integer
        Get
            ' DropDownWidthFromContents ends by writing through this setter; the value goes
            ' straight to ComboBox.DropDownWidth.
            DropDownWidth = cboThis.DropDownWidth
        End Get
        Set(ByVal Value As Integer)
            cboThis.DropDownWidth = Value
        End Set
    End Property

    ''' <summary>
    ''' Widens a combo's drop-down list to fit its longest item. Each item is measured in the
    ''' combo's font and 8 pixels are added. The result is capped at lMaxWidth, or at the screen
    ''' width less 16 when lMaxWidth is 0 or below, and is never narrower than the combo itself.
    ''' Example: a longest item of 120 px gives 128, which stays 128 with a 100 px combo on a 1920
    ''' px screen.
    ''' </summary>
    Public Sub DropDownWidthFromContents(ByRef cboThis As System.Windows.Forms.ComboBox, Optional ByVal lMaxWidth As Object = -1)
        Dim i As Integer
        Dim lHDC As Integer
        Dim lW As Integer
        Dim lWidth As Integer
        Dim tR As RECT
        Dim oFont As System.Drawing.Font

        ' The combo's font attributes are copied one by one onto the owning form's Font, which the
        ' measuring below uses. This changes the form's Font itself. FindForm must return a form
        ' here, so the combo has to be sited on one.
        oFont = cboThis.FindForm.Font
        cboThis.FindForm.Font = VB6.FontChangeName(cboThis.FindForm.Font, cboThis.Font.Name)
        cboThis.FindForm.Font = VB6.FontChangeSize(cboThis.FindForm.Font, cboThis.Font.SizeInPoints)
        cboThis.FindForm.Font = VB6.FontChangeBold(cboThis.FindForm.Font, cboThis.Font.Bold)
        cboThis.FindForm.Font = VB6.FontChangeItalic(cboThis.FindForm.Font, cboThis.Font.Italic)
        cboThis.FindForm.Font = VB6.FontChangeGdiCharSet(cboThis.FindForm.Font, cboThis.Font.GdiCharSet)
        oFont = Nothing

        ' tR starts zeroed, so Right_Renamed minus Left_Renamed is just the measured width. An
        ' empty list leaves lWidth at 0, and the combo-width floor below then replaces it.
        For i = 0 To cboThis.Items.Count - 1
            ' tR keeps its left edge and gets a new right edge for each item.
            tR.Right_Renamed = tR.Left_Renamed + System.Windows.Forms.TextRenderer.MeasureText(VB6.GetItemString(cboThis, i), cboThis.FindForm.Font).Width
            lW = tR.Right_Renamed - tR.Left_Renamed + 8
            If lW > lWidth Then
                lWidth = lW
            End If
        Next i

        ' PixelsToTwipsX followed by integer division by TwipsPerPixelX gives whole pixels again.
        ' For example, 1920 px at 15 twips per pixel is 28800 twips, \ 15 gives 1920, and minus 16
        ' gives 1904.
        If lMaxWidth <= 0 Then
            lMaxWidth = VB6.PixelsToTwipsX(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width) \ VB6.TwipsPerPixelX - 16
        End If
        If lWidth > lMaxWidth Then
            lWidth = lMaxWidth
        End If
        ' Floor: the list is never narrower than the combo box, whose width goes through the same
        ' pixel-twip-pixel round trip.
        If lWidth < VB6.PixelsToTwipsX(cboThis.Width) \ VB6.TwipsPerPixelX Then
            lWidth = VB6.PixelsToTwipsX(cboThis.Width) \ VB6.TwipsPerPixelX
        End If
        DropDownWidth(cboThis) = lWidth
    End Sub

    ''' <summary>
    ''' Checks a receiver group typed as AA-BBB-CCCC. Fewer than 11 characters, or anything other
    ''' than "-" at zero-based positions 2 and 6, shows a message and returns False. Only these are
    ''' tested, so "12-345-6789" passes, and so does a longer string with dashes in those two
    ''' places. An error jumps to L0 and returns the default False without the exit trace.
    ''' </summary>
    Public Function PAC_Reciever_Validation(ByVal txtRcvrGroup As String) As Boolean
        On Error GoTo L0

        Dim nEnum As Integer = 0
        Dim strContext As String
        Dim strMsg As String

        strContext = "GUIsubscriberTools->Frmcustad.vb->PAC_Reciever_Validation"
        strMsg = "Function ENTRY"
        LogTraceInfo(nEnum, strContext, strMsg)

        If txtRcvrGroup.Length < 11 Then
            MsgBox("Receiver group length is not equal to 11" & vbCr & "Receiver Field should be in AA-BBB-CCCC Format" & vbCr & "AA = Primary Subsystem " & vbCr & "BBB = Primary Group" & vbCr & "CCCC = Primary Subscriber ID", MsgBoxStyle.Critical, DOWNLOAD_CAPTION)
            PAC_Reciever_Validation = False
        Else
            Dim bRet As Boolean = False
            ' Length is at least 11 here, so both Substring calls are in range; Or, unlike OrElse,
            ' evaluates both.
            If txtRcvrGroup.Substring(2, 1).ToString <> "-" Or txtRcvrGroup.Substring(6, 1).ToString <> "-" Then
                MsgBox("Receiver Field should be in AA-BBB-CCCC Format" & vbCr & "AA = Primary Subsystem " & vbCr & "BBB = Primary Group" & vbCr & "CCCC = Primary Subscriber ID", MsgBoxStyle.Critical, DOWNLOAD_CAPTION)
                PAC_Reciever_Validation = False

            Else
                PAC_Reciever_Validation = True
            End If
        End If

        nEnum = 0
        strContext = "GUIsubscriberTools->Frmcustad.vb->PAC_Reciever_Validation"
        strMsg = "Function EXIT"
        LogTraceInfo(nEnum, strContext, strMsg)
        Exit Function

L0:
        Exit Function
    End Function

    ''' <summary>
    ''' Asks clsProducts.PanelTypeIsActive about the rev id, with the second argument fixed at 0,
    ''' and traces the answer. On an error the handler logs it and jumps back to L0. The function
    ''' then returns whatever was assigned, which is 0 if the call itself failed.
    ''' </summary>
    Public Function PanelTypeActive(ByVal panel_type_rev_id As Integer) As Short
        On Error GoTo L1

        Dim nEnum As Integer = 0
        Dim strContext As String
        Dim strMsg As String


        strContext = "GUIsubscriberTools->SubscriberDetail.bas->PanelTypeActive"
        strMsg = "Function ENTRY"
        LogTraceInfo(nEnum, strContext, strMsg)


        nEnum = 0
        strContext = "GUIsubscriberTools->SubscriberDetail.bas->PanelTypeActive"
        strMsg = "Input arg ::panel_type_rev_id = " & panel_type_rev_id
        LogTraceInfo(nEnum, strContext, strMsg)
        If MobjProducts Is Nothing Then
            MobjProducts = New PTServerDNET.clsProducts
        End If
        PanelTypeActive = MobjProducts.PanelTypeIsActive(panel_type_rev_id, 0)

        nEnum = 0
        strContext = "GUIsubscriberTools->SubscriberDetail.bas->PanelTypeActive"
        strMsg = "PanelTypeActive = " & PanelTypeActive
        LogTraceInfo(nEnum, strContext, strMsg)

L0:
        nEnum = 0
        strContext = "GUIsubscriberTools->SubscriberDetail.bas->PanelTypeActive"
        strMsg = "Function EXIT"
        LogTraceInfo(nEnum, strContext, strMsg)

        Exit Function


L1:
        nEnum = 0
        strContext = "GUISubscriberTools->SubscriberDetail.bas->PanelTypeActive"
        LogTraceError(nEnum, strContext, Err().Description, Err().Number)
        GoTo L0
    End Function


    'This function will return Account Size based on panel type rev id
    'passed as parameter
    'Returns VB Short data type.
    Public Function getDBAccountSize(ByRef lPanelTypeRevID As Integer) As Short

        On Error GoTo L1

        Dim nEnum As Integer = 0
        Dim strContext As String
        Dim strMsg As String


        strContext = "GUIsubscriberTools->SubscriberDetail.bas->getDBAccountSize"
        strMsg = "Function ENTRY"
        LogTraceInfo(nEnum, strContext, strMsg)

        Dim cls As New PTDBServerDNET.clsDBPanelType

        Select Case lPanelTypeRevID
            Case 359, 379, 418, 404
                getDBAccountSize = 4
            Case Else
                getDBAccountSize = cls.DBAccountNumberSize(lPanelTypeRevID)
        End Select

L0:

        nEnum = 0
        strContext = "GUIsubscriberTools->SubscriberDetail.bas->getDBAccountSize"
        strMsg = "Function EXIT"
        LogTraceInfo(nEnum, strContext, strMsg)

        Exit Function


L1:
        nEnum = 0
        strContext = "GUISubscriberTools->SubscriberDetail.bas->getDBAccountSize"
        LogTraceError(nEnum, strContext, Err().Description, Err().Number)
        On Error GoTo L0
        getDBAccountSize = get_MaxAccountSize()
        GoTo L0
    End Function

    'Purpose: Checks for the maximum account size
    'Returns: Short data type
    Public Function get_MaxAccountSize() As Short
        If MobjProducts Is Nothing Then
            MobjProducts = New PTServerDNET.clsProducts
        End If

        get_MaxAccountSize = MobjProducts.get_MaxAccountSize()
    End Function


    'Purpose: Retries the panel types present in the db.
    'Returns: Recordset.
    Public Function get_panels_recordset() As ADODB.Recordset
        Dim rstcomp As New ADODB.Recordset
        If MobjProducts Is Nothing Then
            MobjProducts = New PTServerDNET.clsProducts
        End If
        'Type No1 of hybrid applicatios
        Dim FuncCode As Integer
        rstcomp = MobjProducts.get_ProductsList(FuncCode, strCmdLineHybrid)
        get_panels_recordset = rstcomp
        If Not rstcomp Is Nothing Then
            rstcomp = Nothing
        End If
    End Function

    'Purpose: Adds new site to DB, depends on the subscribers flag.
    'Parameters:
    '   session: COM_P  Session Object containing username, sessionid
    '            & operator id.
    '   objSite: OUT_P  object variable for clsSiteDetails
    '   Panel_type_rev_id: IN_P  Panel type rev id to be passed to the
    '                            dll for adding new site.
    '   Receiver_Group: IN_P  variable contains the Receiver group.
    '   Account_number: IN_P  Variable to hold account number.
    'Returns: Long data type. (0 --> If successful, -ve values --> if error
    '             occurs).
    Public Function Add_New_Site(ByRef session As Object, ByRef objSite As PanelServer.clsSiteDetails, ByVal Panel_type_rev_id As Integer, ByVal Receiver_Group As String, ByVal account_number As String)
        On Error GoTo L2

        Dim nEnum As Integer = 0
        Dim strContext As String
        Dim strMsg As String

        strContext = "GUIsubscriberTools->SubscriberDetail.bas->Add_New_Subscriber"
        strMsg = "Function ENTRY"
        LogTraceInfo(nEnum, strContext, strMsg)

        Dim lRet As Integer
        Dim lsite_ID As Integer

        If objSite Is Nothing Then
            'create object only once if object is not existing.
            objSite = New PanelServer.clsSiteDetails
        End If
        If Not objSite Is Nothing Then
            lRet = objSite.AddNew(session, Panel_type_rev_id, Receiver_Group, account_number, lsite_ID)
            ' Comparing the Integer with False compares it with 0, so this is the success branch.
            If lRet = False Then
                If lsite_ID > 0 Then
                    gNewAcct_ID = lsite_ID
                    lRet = 0 'global_ID
                End If
            Else
                Select Case lRet
                    Case -14 'session / operator error
                        MsgBox(I18N(106, "Session/Operator error.") & vbCr & ErrorToString, MsgBoxStyle.Critical, "Add_New_Site")

                    Case -13 'error creating database object
                        MsgBox(I18N(107, "Error in creating database object.") & vbCr & ErrorToString, MsgBoxStyle.Critical, "Add_New_Site")

                    Case -8 'receiver / account combination in use
                        MsgBox(Receiver_Group & " - " & account_number & vbCr & I18N(23, "Receiver Group and Account number combination already in use, please re-enter a Valid combination!"), MsgBoxStyle.Exclamation, DOWNLOAD_CAPTION)

                    Case -16 'deleted account using the combination
                        Dim msg As String = I18N(108, "There is a deleted panel to be purged that is already using the selected Receiver group and Account Number combination. ") & vbCrLf & I18N(109, "Please re-enter a valid combination or purge the deleted account.") & vbCrLf & I18N(110, "(selecting 'Tools' from the menu) before adding a new one with the same combination!")
                        MsgBox(msg, MsgBoxStyle.Information, DOWNLOAD_CAPTION)

                    Case Else
                        MsgBox(lRet & vbCr & ErrorToString, MsgBoxStyle.Critical, "Add_New_Site")

                End Select

            End If

        Else
            MsgBox(I18N(111, "Error creating object PanelServer.clsSiteDetails.") & vbCr & ErrorToString, MsgBoxStyle.Critical, "Add_New_Subscriber")
        End If

L1:

        nEnum = 0
        strContext = "GUIsubscriberTools->SubscriberDetail.bas->Add_New_Site"
        strMsg = "Function EXIT"
        LogTraceInfo(nEnum, strContext, strMsg)

        Add_New_Site = lRet

        Exit Function

L2:
        nEnum = 0
        strContext = "GUISubscriberTools->SubscriberDetail.bas->Add_New_Site"
        LogTraceError(nEnum, strContext, Err().Description, Err().Number)

        ' Every trapped error goes to DisplayErrorMsg. Resume L1 then returns lRet as it stood,
        ' which is 0 if AddNew had not yet returned.
        Select Case Err.Number
            Case Else
                Call DisplayErrorMsg(Err.Number, Err.Description, "Add_New_Site")
        End Select
        Resume L1
    End Function

    ''' <summary>
    ''' Deletes the site row for the receiver/account pair through FindAndDelete, then checks the
    ''' subscriber side. Codes 0, -13, -14 and -4 from FindAndDelete are returned unchanged after a
    ''' message. Otherwise checkAccountInDeletedList decides: -8 reports an active duplicate and is
    ''' returned, -10 restores the deleted account and returns the restore result, and any other
    ''' code returns 1. There is no error handler, so exceptions reach the caller.
    ''' </summary>
    Public Function ChangeAccFrmPiranhaToCompass(ByRef session As Object, ByRef objSubscriber As PanelServer.clsSubscriber, ByRef objSite As PanelServer.clsSiteDetails, ByVal Panel_type_rev_id As Integer, ByVal Receiver_Group As String, ByVal account_number As String) As Integer
        Dim lRet As Integer
        lRet = objSite.FindAndDelete(session, Receiver_Group, account_number)

        If (lRet = 0) Then
            'not found in site table
            MsgBox("Error: Record not found in Site_Details")
        ElseIf (lRet = -13) Or (lRet = -14) Then
            MsgBox(I18N(106, "Session/Operator error.") & vbCr & ErrorToString, MsgBoxStyle.Critical, "ChangeAccFrmPiranhaToCompass")
        ElseIf (lRet = -4) Then
            MsgBox("Internal problem: unknown")
        Else
            lRet = 0
            lRet = objSubscriber.checkAccountInDeletedList(Receiver_Group, account_number)
            'check for active account and restore account
            If lRet = -8 Then
                MsgBox("Error: An active account with the same receiver group and account number found")
            ElseIf lRet = -10 Then
                lRet = objSubscriber.RestoreDeletedAccount(Receiver_Group, account_number)
                ' Comparing an Integer with Nothing tests for 0, so a restore that returns 0 is
                ' reported as -1.
                If lRet = Nothing Then
                    lRet = -1
                End If
            Else
                lRet = 1
            End If
        End If

        ChangeAccFrmPiranhaToCompass = lRet
    End Function
    ''' <summary>
    ''' Calls FindDeleteAndPurge for the pair and returns 1 for any code other than 0, -13, -14 or
    ''' -4; for example, 5 gives 1. Those four codes fall through to L1, which writes a trace error
    ''' entry and returns the code unchanged, so "not found" returns 0. Codes -13 and -14 also show
    ''' the session message first.
    ''' </summary>
    Public Function ChangeAccFrmCompassToPiranha(ByRef session As Object, ByRef objSubscriber As PanelServer.clsSubscriber, ByRef objSite As PanelServer.clsSiteDetails, ByVal Panel_type_rev_id As Integer, ByVal Receiver_Group As String, ByVal account_number As String) As Integer

        On Error GoTo L1

        Dim nEnum As Integer = 0
        Dim strContext As String
        Dim strMsg As String


        strContext = "ChangeAccFrmCompassToPiranha"
        strMsg = "Function Entry"
        LogTraceInfo(nEnum, strContext, strMsg)
        Dim lRet As Integer
        lRet = objSubscriber.FindDeleteAndPurge(session, Receiver_Group, account_number)

        If (lRet = 0) Then
            'not found in site table
        ElseIf (lRet = -13) Or (lRet = -14) Then
            MsgBox(I18N(106, "Session/Operator error.") & vbCr & ErrorToString, MsgBoxStyle.Critical, "ChangeAccFrmCompassToPiranha")
        ElseIf (lRet = -4) Then
            GoTo L1

        Else
            lRet = 1
            ChangeAccFrmCompassToPiranha = lRet
            nEnum = 0
            strContext = "ChangeAccFrmCompassToPiranha"
            strMsg = "Function exit"
            LogTraceInfo(nEnum, strContext, strMsg)
            Exit Function
        End If

L1:

        nEnum = 0
        strContext = "ChangeAccFrmCompassToPiranha"
        LogTraceError(nEnum, strContext, Err().Description, Err().Number)

        ChangeAccFrmCompassToPiranha = lRet

    End Function

    'Purpose: Adds new subscriber to DB.
    'Parameters:
    '   session: COM_P  Session Object containing username, sessionid
    '            & operator id.
    '   objSubscriber: OUT_P  object variable for clsSubscriber
    '   Panel_type_rev_id: IN_P  Panel type rev id to be passed to the
    '                            dll for adding new subscriber.
    '   Receiver_Group: IN_P  variable contains the Receiver group.
    '   Account_number: IN_P  Variable to hold account number.
    'Returns: Long data type. (0 --> If successful, -ve values --> if error
    '             occurs).
    Public Function Add_New_Subscriber(ByRef session As Object, ByRef objSubscriber As PanelServer.clsSubscriber,
                                     ByVal Panel_type_rev_id As Integer, ByVal Receiver_Group As String,
                                     ByVal account_number As String) As Integer
        On Error GoTo L2

        Dim nEnum As Integer = 0
        Dim strContext As String
        Dim strMsg As String

        strContext = "GUIsubscriberTools->SubscriberDetail.bas->Add_New_Subscriber"
        strMsg = "Function ENTRY"
        LogTraceInfo(nEnum, strContext, strMsg)

        Dim lRet As Integer
        Dim lsite_ID As Integer

        If objSubscriber Is Nothing Then
            'create object only once if object is not existing.
            objSubscriber = New PanelServer.clsSubscriber
        End If
        ' Runs on every call, so a clsSubscriber passed in by the caller also carries the current
        ' g_IsPAC value into this AddNew.
        objSubscriber.g_IsPAc = g_IsPAC

        If Not objSubscriber Is Nothing Then
            lRet = objSubscriber.AddNew(session, Panel_type_rev_id, Receiver_Group, account_number, lsite_ID)

            If lRet = 0 Then
                If lsite_ID > 0 Then
                    gNewAcct_ID = lsite_ID
                    lRet = 0 'global_ID
                End If
            Else
                Select Case lRet
                    Case -14 'session / operator error
                        MsgBox(I18N(106, "Session/Operator error.") & vbCr & ErrorToString, MsgBoxStyle.Critical, "Add_New_Subscriber")

                    Case -13 'error creating database object
                        MsgBox(I18N(107, "Error in creating database object.") & vbCr & ErrorToString, MsgBoxStyle.Critical, "Add_New_Subscriber")

                    Case -8 'receiver / account combination in use
                        MsgBox(Receiver_Group & " - " & account_number & vbCr & I18N(23, "Receiver Group and Account number combination already in use, please re-enter a Valid combination!"), MsgBoxStyle.Exclamation, DOWNLOAD_CAPTION)

                    Case -16 'deleted account using the combination
                        Dim msg As String = I18N(108, "There is a deleted panel to be purged that is already using the selected Receiver group and Account Number combination. ") & vbCrLf & I18N(109, "Please re-enter a valid combination or purge the deleted account.") & vbCrLf & I18N(110, "(selecting 'Tools' from the menu) before adding a new one with the same combination!")
                        MsgBox(msg, MsgBoxStyle.Information, DOWNLOAD_CAPTION)

                    Case Else
                        MsgBox(lRet & vbCr & ErrorToString, MsgBoxStyle.Critical, "Add_New_Subscriber")

                End Select

            End If

        Else
            MsgBox(I18N(112, "Error creating object PanelServer.clsSubscriber.") & vbCr & ErrorToString, MsgBoxStyle.Critical, "Add_New_Subscriber")
        End If

L1:

        nEnum = 0
        strContext = "GUIsubscriberTools->SubscriberDetail.bas->Add_New_Subscriber"
        strMsg = "Function EXIT"
        LogTraceInfo(nEnum, strContext, strMsg)

        Add_New_Subscriber = lRet

        Exit Function

L2:
        nEnum = 0
        strContext = "GUISubscriberTools->SubscriberDetail.bas->Add_New_Subscriber"
        LogTraceError(nEnum, strContext, Err().Description, Err().Number)

        ' Every trapped error is shown through DisplayErrorMsg; Resume L1 returns lRet, which is 0
        ' if AddNew never returned.
        Select Case Err.Number
            Case Else
                Call DisplayErrorMsg(Err.Number, Err.Description, "Add_New_Subscriber")
        End Select
        Resume L1
    End Function

    ''' <summary>
    ''' Accepts any length from 1 to max_acct_length and returns 1; otherwise it returns 0 and
    ''' writes the message into strerr. Example with max 10: length 7 gives 1, while lengths 11 and
    ''' 0 both give 0. mCustomerAction is not read.
    ''' </summary>
    Public Function CheckForAccountLengthPiranha(ByRef intLength As Short, ByRef max_acct_length As Short, ByRef strerr As String, ByRef mCustomerAction As Short) As Short
        On Error GoTo L1

        Dim nEnum As Integer = 0
        Dim strContext As String
        Dim strMsg As String


        strContext = "GUIsubscriberTools->SubscriberDetail.bas->CheckForAccountLengthPiranha"
        strMsg = "Function ENTRY"
        LogTraceInfo(nEnum, strContext, strMsg)

        nEnum = 0
        strContext = "GUIsubscriberTools->SubscriberDetail.bas->CheckForAccountLengthPiranha"
        strMsg = "DEFAULT_ACCOUNT_NUMBER_FOR_SITE_PIRANHA = " & DEFAULT_ACCOUNT_NUMBER_FOR_SITE_PIRANHA
        LogTraceInfo(nEnum, strContext, strMsg)

        nEnum = 0
        strContext = "GUIsubscriberTools->SubscriberDetail.bas->CheckForAccountLengthPiranha"
        strMsg = "max_acct_length = " & max_acct_length
        LogTraceInfo(nEnum, strContext, strMsg)

        Dim strerrText As String
        CheckForAccountLengthPiranha = 1
        If (intLength > max_acct_length) Or (intLength < 1) Then
            strerrText = I18N(130, "Account number must be between 1 and 10") & I18N(117, " digits (0-9,B-F)!")
            strerr = strerrText
            CheckForAccountLengthPiranha = 0
        End If

L0:
        nEnum = 0
        strContext = "GUIsubscriberTools->SubscriberDetail.bas->CheckForAccountLengthPiranha"
        strMsg = "Function EXIT"
        LogTraceInfo(nEnum, strContext, strMsg)

        Exit Function

L1:
        nEnum = 0
        strContext = "GUIsubscriberTools->SubscriberDetail.bas->CheckForAccountLengthPiranha"
        LogTraceError(nEnum, strContext, Err().Description, Err().Number)
        GoTo L0

    End Function
    'Purpose: Checks account size based on the input parameter
    Public Function CheckForAccountLength(ByRef intLength As Short, ByRef max_acct_length As Short, ByRef strerr As String, ByRef mCustomerAction As Short) As Short
        On Error GoTo L1

        Dim nEnum As Integer = 0
        Dim strContext As String
        Dim strMsg As String

        strContext = "GUIsubscriberTools->SubscriberDetail.bas->CheckForAccountLength"
        strMsg = "Function ENTRY"
        LogTraceInfo(nEnum, strContext, strMsg)

        nEnum = 0
        strContext = "GUIsubscriberTools->SubscriberDetail.bas->CheckForAccountLength"
        strMsg = "DEFAULT_ACCOUNT_NUMBER_FOR_SITE = " & DEFAULT_ACCOUNT_NUMBER_FOR_SITE
        LogTraceInfo(nEnum, strContext, strMsg)

        nEnum = 0
        strContext = "GUIsubscriberTools->SubscriberDetail.bas->CheckForAccountLength"
        strMsg = "max_acct_length = " & max_acct_length
        LogTraceInfo(nEnum, strContext, strMsg)

        Dim strerrText As String
        Dim FocusP2 As Short
        ' Rev 427 bypasses everything else: only 3 or 4 digits pass, and the early Return skips
        ' the exit trace.
        If gNew_panel_type_rev_id = 427 Then
            If Not intLength = 3 And Not intLength = 4 Then
                strerr = I18N(119, "Account number must be 3, or 4 digits (0-9,B-F)!")
                Return 0
            Else
                Return 1
            End If

        End If

        ' FocusP2 is -1 (True) for these panel name ids. It matters only when max_acct_length is
        ' not 4 and the panel is not MT.
        Select Case g_panel_name_id
            Case 239, 295, 315, 281, 256, 295, 254
                FocusP2 = -1
            Case Else
                FocusP2 = 0
        End Select

        '// 781 = VISTA 20P, 835 = VISTA 20P v2 '16760
        If gNew_panel_type_rev_id = 835 Or gNew_panel_type_rev_id = 781 Or gNew_panel_type_rev_id = 781 Then
            max_acct_length = 4
        End If

        'Bug 16968 PAC is the exception for focus panel to permit 10 digit
        Dim bRet As Boolean
        bRet = False
        ' bRet becomes True when the shared feature cache has a 40002 row for gPanelTypeRevID.
        ' m_rsRecordset must already be loaded: if it is Nothing, the handler runs before lRet is
        ' set to 1, so the function returns 0.
        With m_rsRecordset
            If .RecordCount > 0 Then
                .Filter = "UIFeatureID=40002 AND PanelTypeRevId=" & CStr(gPanelTypeRevID)
                If .RecordCount > 0 Then
                    bRet = True
                End If
            End If
        End With
        ' Filter = 0 means no filter, so other users of the cache see all rows again.
        m_rsRecordset.Filter = 0

        Dim lRet As Short
        ' lRet stays 1 to the end; every rejection below leaves through Return 0 instead.
        lRet = 1


        ' First phase, which only sets the message. Nothing in it rejects except the IsFocus case,
        ' and only the FocusP2 six-digit case accepts early.
        If max_acct_length <> 4 Then 'newly added condition for XR150, 500, 1000
            If gMTPanel Then

                nEnum = 0
                strContext = "GUIsubscriberTools->SubscriberDetail.bas->CheckForAccountLength"
                strMsg = "gMTPanel = " & gMTPanel
                LogTraceInfo(nEnum, strContext, strMsg)

                'this check is required for XR350N and XR550N panels as
                'they don't support 10 digit account numbers but it has to be
                'treated as MT panel only because of the MT logic and
                'due to panel api functionality.
                If gDealer = False Or gDealer = True And (mCustomerAction = ACTION_MIGRATE Or mCustomerAction = ACTION_SL_TEMPLATE Or blnPanelRevChanged = True) Then
                    'copy or templating action
                    If intLength = 4 Or intLength = 3 Then
                        strerrText = I18N(113, "By default panel is configured for ") & max_acct_length & I18N(114, " digit account number.") & _
                        I18N(115, "Please enter ") & max_acct_length & I18N(114, " digit account number.")
                        g_blnPMTPanel_10digit = True
                    Else
                        strerrText = I18N(116, "Account number must be 3, 4 or ") & max_acct_length & I18N(117, " digits (0-9,B-F)!")
                    End If
                ElseIf gDealer = True And mCustomerAction = ACTION_TEMPLATE Then  'repair action

                    strerrText = I18N(22, "Sorry, you do not have permissions to change the Account number for this panel")
                End If
            ElseIf FocusP2 Then
                If intLength = 6 Then
                    Return 1
                Else
                    strerrText = I18N(148, "Account number must be 3, 4, 6 or ") & max_acct_length & I18N(117, " digits (0-9,B-F)!")

                End If
            Else
                If Not bRet Then
                    strerrText = I18N(116, "Account number must be 3, 4 or ") & max_acct_length & I18N(117, " digits (0-9,B-F)!")
                End If
            End If
        ElseIf (gMTPanel And Not bRet) Then
            'special case: 10 digit account + very old MT panels < rev AG
            'MT 10, >= rev AG MT 4
            If intLength = 10 And max_acct_length <> intLength Then
                strerrText = I18N(113, "By default panel is configured for ") & max_acct_length & _
                I18N(150, " digit account number.") & I18N(149, "Please enter ") & max_acct_length & _
                I18N(150, " digit account number.")
                g_blnPMTPanel_10digit = True
            Else
                strerrText = I18N(118, "Account number must be 3, 4 or 10 ") & I18N(117, " digits (0-9,B-F)!")
            End If

        Else
            If Not bRet Then
                'Bug#16611; IF ACCOUNT NUMBER DELETE FROM ACCOUNT (EMPTYING ENTRY WHICH IS OF 4 CHARACTER
                'PROBLEM CAUSED BY: when IsFocus = True then after the AccountNumber.Delete, automatically
                'account number text is being changed to XXXXX; thereby length of account number seems to be 5;
                'to avoid this if the length > 4 return is done
                If IsFocus And Not intLength = max_acct_length Then
                    strerrText = "Account number must be 4 digits (0-9)!"
                    strerr = strerrText
                    Return 0
                End If

                'New FOCUS(DLS version 6.2 rev AB) panels account numbers supported is 4 digits
                'See New Panel button in DLS.
                strerrText = I18N(119, "Account number must be 3, or 4 digits (0-9,B-F)!")
            End If

        End If

        ' A 40002 row replaces the message by telco format. Format 2 allows 1 to 6 digits, and
        ' formats 0 and 1 allow 4 or 10. The text changes only when the length falls outside
        ' those.
        If bRet Then
            Select Case read_telco
                Case 2 'SIA
                    If (intLength > 6) Or (intLength < 1) Then
                        strerrText = I18N(147, "Account number must be  between 1 to 6 digits (0-9) for SIA telco format!")
                    End If
                Case 0, 1
                    If (Not intLength = 4) And (Not intLength = 10) Then '// pm8k_v2
                        If max_acct_length = 4 Then
                            strerrText = I18N(145, "Account number must be 4") & I18N(117, " digits (0-9,B-F)!") '// pm8k_v2 & xr150
                        Else
                            strerrText = I18N(146, "Account number must be 4 or ") & max_acct_length & I18N(117, " digits (0-9,B-F)!") '// pm8k_v2 & xr150
                        End If
                    End If
            End Select
        End If

        If (gNew_panel_type_rev_id = 835) Or (gNew_panel_type_rev_id = 781) Then
            g_blnPMTPanel_10digit = False
        End If

        ' Second phase, which decides acceptance. Revs 429, 430 and 460 take only 3 or 4 digits,
        ' with their own message.
        If (gNew_panel_type_rev_id = 429) Or (gNew_panel_type_rev_id = 430) Or (gNew_panel_type_rev_id = 460) Then
            'SR10 focus panel rev alphanumeric accounts
            If Not intLength = 3 And Not intLength = 4 Then
                strerr = I18N(119, "Account number must be 3, or 4 digits (0-9,B-F)!")
                Return 0
            End If
        ElseIf intLength > 4 And read_telco <> 2 Then
            If intLength <> max_acct_length Then
                strerr = strerrText
                Return 0
            End If
        ElseIf intLength < DEF_ACCT_SIZE_MTPANEL And gMTPanel Then

            'this clause has been added because of the MT logic were short will be
            'forced on MT panel not separate wait for resolution from defect
            If intLength <> max_acct_length And ((max_acct_length = DEF_ACCT_SIZE_MTPANEL) Or (max_acct_length = DEF_ACCT_SIZE_MTPANEL_HIGHER_REVS)) _
                And Not (intLength = DEF_ACCT_SIZE_MTPANEL_HIGHER_REVS And bRet) And Not (read_telco = 2 And (intLength > 0 And intLength <= 6)) Then
                strerr = strerrText
                Return 0
            End If
        Else

            ' In the remaining cases, under 3 digits is rejected except on telco 2. With a 40002
            ' row the minimum rises to 4, or on telco 2 only an empty entry is rejected. Example:
            ' a non-MT panel with max 10 and 4 digits gets here and returns 1.
            If intLength < 3 And read_telco <> 2 Then
                strerr = strerrText
                Return 0
            End If

            If bRet Then
                If read_telco <> 2 Then
                    If intLength < 4 Then 'do not allow 3 digit account for A407 S408 XR75 XR100n
                        strerr = strerrText
                        Return 0
                    End If
                ElseIf (read_telco = 2) Then
                    If intLength = 0 Then
                        strerr = strerrText
                        Return 0
                    End If
                End If
            End If
        End If
L11:

        nEnum = 0
        strContext = "GUIsubscriberTools->SubscriberDetail.bas->CheckForAccountLength"
        strMsg = "Function EXIT"
        LogTraceInfo(nEnum, strContext, strMsg)

        Return lRet

' The error is traced and the function returns lRet: 0 if the failure came before lRet was set, 1
' after.
L1:
        nEnum = 0
        strContext = "GUIsubscriberTools->SubscriberDetail.bas->CheckForAccountLength"
        LogTraceError(nEnum, strContext, Err().Description, Err().Number)
        GoTo L11

    End Function


    Public Sub Transfer_E2(ByVal From_Panel_ID As Integer, ByVal To_Panel_id As Integer)

    End Sub

    '**********************************************************
    '*  Purpose:          Display error message
    '*  Inputs:           Error Code
    '**********************************************************
    Public Sub DisplayErrorMsg(ByRef lErrNumber As Integer, ByRef strErrDescription As String, ByRef strErrSource As String)
        On Error GoTo L2

        Dim nEnum As Integer = 0
        Dim strContext As String
        Dim strMsg As String

        strContext = "GUIsubscriberTools->SubscriberDetail.bas->DisplayErrorMsg"
        strMsg = "Function ENTRY"
        LogTraceInfo(nEnum, strContext, strMsg)

        Dim strMsgtoDisplay As String
        Select Case lErrNumber
            Case 100 To 1100

                strMsgtoDisplay = mobjCompassErrRes.Description(lErrNumber)

                strMsgtoDisplay = strMsgtoDisplay & vbCr & strErrSource

                MsgBox(strMsgtoDisplay, MsgBoxStyle.Exclamation, DOWNLOAD_CAPTION)
            Case 0
            Case Else
100:
                strErrDescription = strErrDescription & vbCr & strErrSource
                MsgBox(strErrDescription, MsgBoxStyle.Critical, DOWNLOAD_CAPTION)
        End Select


L1:

        nEnum = 0
        strContext = "GUIsubscriberTools->SubscriberDetail.bas->DisplayErrorMsg"
        strMsg = "Function EXIT"
        LogTraceInfo(nEnum, strContext, strMsg)

        Exit Sub

L2:
        nEnum = 0
        strContext = "GUISubscriberTools->SubscriberDetail.bas->DisplayErrorMsg"
        LogTraceError(nEnum, strContext, Err().Description, Err().Number)

        Select Case Err.Number
            ' If the lookup fails with error 326, control jumps back into the Case Else block and
            ' shows the raw description instead. Any other failure shows the new error's own
            ' description.
            Case 326
                GoTo 100
            Case Else
                MsgBox(Err().Description, MsgBoxStyle.Critical, DOWNLOAD_CAPTION)
        End Select
    End Sub


    ''' <summary>
    ''' Validates a six-character receiver group (a letter, a two-digit subsystem and a three-digit
    ''' GG), then the account number; returns 1 when both pass and 0 otherwise. Receiver problems
    ''' are collected as numbered lines in AllErrors and shown in one message box. The account check
    ''' runs only when there are none.
    ''' </summary>
    Public Function Receiver_Account_Validation_FocusPanels(ByRef new_panel_name_id As Integer, ByRef receivergroup As String, ByRef accountnumber As String) As Short
        'Purpose: Checks the length and format of Account no. entered in the
        '         Edit mode for FOCUS type panels.
        'Inputs: ReceiverGroup & AccountNumber
        'Arguments passed ByRef       : ByVal
        'Arguments passed ByVal but Not changed
        '   new_panel_name_id  :integer :VariablepanelnameId
        '   receivergroup      :string  :Variable rr_gg
        '   accountnumber      :string  :Variable acctnumber
        '       2.161-2.166 itv-tmr 1-3 allow for 3 digit acct numbers on focus panels
        On Error GoTo L2

        Dim nEnum As Integer = 0
        Dim strContext As String
        Dim strMsg As String

        strContext = "GUIsubscriberTools->SubscriberDetail.bas->check_new_rcvr_acct"
        strMsg = "Function ENTRY"
        LogTraceInfo(nEnum, strContext, strMsg)

        Dim strReceiverGroup As String
        Dim strAccountNumber As String
        Dim strGGValue As String
        Dim nIndex As Integer
        Dim acctnumint As Short
        Dim ErrFlag As Boolean

        Const Length As Short = 6
        Dim Chrx As Short
        Dim AcctChr As Short
        Dim Errors As Short
        Dim AllErrors As String
        Dim GG As String

        ' If he doesn't enter anything we consider the search finished, therefore
        ' return
        Errors = 0 'track the checks we run on this data
        AllErrors = "" 'Var to store error messages in and also to determine length of grid row and  width of grace
        strReceiverGroup = Trim(receivergroup) 'deleting spaces
        strAccountNumber = Trim(accountnumber)
        ' The length error is counted first, but an empty receiver still returns 1 just below,
        ' before any message is shown.
        If Len(strReceiverGroup) <> Length Then
            Errors = Errors + 1
            AllErrors = AllErrors & Errors & ". Length is not equal to 6;" & VB.Chr(13)
        End If

        ' An empty or all-blank receiver counts as nothing to check: the result is 1 and the
        ' account number is not examined.
        If Len(strReceiverGroup) = 0 Then
            Receiver_Account_Validation_FocusPanels = 1
            GoTo L3
        End If

        ' Receiver: rr_gg
        '1 digit (upper case) UCS
        '2 digit subsystem id
        '3 digit GG
        Chrx = Asc(UCase(VB.Left(strReceiverGroup, 1))) - 65 'Store first character of subscriber in chrx
        If Chrx < 0 Or Chrx > 25 Then
            Errors = Errors + 1
            AllErrors = AllErrors & Errors & ". First Character = UCS should range from A-Z;" & vbCr
        End If

        ' Mid is 1-based, so GG holds the characters at positions 2 and 3, and strGGValue those at
        ' positions 4 to 6. A receiver of 1 to 5 characters leaves these strings short, so a
        ' Substring call below can raise; the handler then shows DisplayErrorMsg and the result
        ' stays 0.
        GG = Mid(strReceiverGroup, 2, 2)

        strGGValue = Mid(strReceiverGroup, 4, 3)

        ' Each loop stops at the first non-digit, so each field adds at most one numbered error.
        For nIndex = 0 To 1
            If Not (Char.IsDigit(CChar(GG.Substring(nIndex, 1)))) Then
                Errors = Errors + 1
                AllErrors = AllErrors & Errors & ". Second and third characters = subsystem id should range from 00-99;" & VB.Chr(13)
                Exit For
            End If
        Next nIndex

        Dim GGNumeric As Boolean
        GGNumeric = True
        For nIndex = 0 To 2
            If Not (Char.IsDigit(CChar(strGGValue.Substring(nIndex, 1)))) Then
                GGNumeric = False
                Errors = Errors + 1
                AllErrors = AllErrors & Errors & ". Fourth, Fifth, and Sixth characters = GG value is not numeric;" & VB.Chr(13)
                Exit For
            End If
        Next nIndex

        ' Runs only when all three GG characters are digits. For these rev ids a GG above 255 is
        ' an error; for example, "A01300" gives 300.
        If GGNumeric Then
            Select Case new_panel_name_id
                Case 304, 303, 302, 143 ''F100d, F200, F200A and F200B
                    If CInt(strGGValue) > 255 Then
                        Errors = Errors + 1
                        AllErrors = AllErrors & Errors & ". Fourth, Fifth, and Sixth characters = GG value is greater than 255;" & VB.Chr(13)
                    End If
            End Select
        End If

        If Errors > 0 Then

            'Report any errors back to the user and exit the proc
            MsgBox(I18N(120, "Receiver Group for Focus type panels is defined as follows: ") & vbCr & I18N(121, "1st Character = UCS ranges from A-Z") & vbCr & I18N(122, "2nd and 3rd characters = subsystem id ranges from 00-99") & vbCr & I18N(123, "4th, 5th, and 6th characters = GG ranges from 000-999") & vbCr & vbCr & I18N(124, "Following problem(s) occurred: ") & vbCr & AllErrors, MsgBoxStyle.Information, DOWNLOAD_CAPTION)
            Receiver_Account_Validation_FocusPanels = 0
        Else
            ' The account ceiling is 1023 for ids 304, 303, 302, 143 and 146, and 9999 for all
            ' others.
            If new_panel_name_id = 304 Or new_panel_name_id = 303 Or new_panel_name_id = 302 Or new_panel_name_id = 143 Or new_panel_name_id = 146 Then
                'FS20BFS20 FS100D F200A F200P
                acctnumint = 1023
            Else
                acctnumint = 9999
            End If

            ErrFlag = False

            ' Every character must be "0" to "9" (codes 48 to 57), so signs, spaces or decimal
            ' points set ErrFlag even where IsNumeric would accept them. An empty account skips
            ' the loop and fails through IsNumeric.
            For AcctChr = 1 To Len(strAccountNumber)
                Select Case (Asc(Mid(strAccountNumber, AcctChr, 1)))
                    Case 48 To 57
                    Case Else
                        ErrFlag = True
                        Exit For
                End Select
            Next

            If Not IsNumeric(strAccountNumber) Or ErrFlag = True Then
                MsgBox("Account numbers for this type of Focus panel should be in the range of 0 to " & acctnumint & Chr(13), MsgBoxStyle.Information, DOWNLOAD_CAPTION)
                Receiver_Account_Validation_FocusPanels = 0
            Else
                ' With ceiling 1023, "1023" passes, while "1024" gets the "less than 1024" message
                ' and 0.
                If Val(strAccountNumber) > acctnumint Then
                    MsgBox("Account numbers for this type of Focus panel should be less than " & acctnumint + 1 & Chr(13), MsgBoxStyle.Information, DOWNLOAD_CAPTION)
                    Receiver_Account_Validation_FocusPanels = 0
                Else
                    Receiver_Account_Validation_FocusPanels = 1
                End If
            End If
        End If

L3:
        nEnum = 0
        strContext = "GUIsubscriberTools->SubscriberDetail.bas->check_new_rcvr_acct"
        strMsg = "Function EXIT"
        LogTraceInfo(nEnum, strContext, strMsg)
        Exit Function

L2:

        nEnum = 0
        strContext = "GUISubscriberTools->SubscriberDetail.bas->check_new_rcvr_acct"
        LogTraceError(nEnum, strContext, Err().Description, Err().Number)

        Select Case Err.Number
            Case Else

                Call DisplayErrorMsg(Err.Number, Err.Description, "Receiver_Account_Validation_FocusPanels")

        End Select

        Resume L3

    End Function

    'Purpose: Generate Print Recordset
    'Inputs: Recordset with data
    'Outputs: PrintRecordset, OK = -1 false=0
    Public Function CreatePrintRecordset(ByRef rstLog As ADODB.Recordset, ByRef rstPrintlog As ADODB.Recordset, ByRef nPrintMode As Short, ByRef currentsession As SessionServer.clsSession, ByRef rsAllProducts As ADODB.Recordset) As Short

        On Error GoTo L1

        Dim rstTmp As ADODB.Recordset
        Dim cnt As Integer
        Dim nPos As Short
        Dim strCallerIdDate As String
        Dim strCallerIdName As String
        Dim strCallerIdPhone As String
        Dim strCallerIdAll As String
        Dim strDateFormat As String

        Dim nEnum As Integer = 0
        Dim strContext As String
        Dim strMsg As String


        strContext = "GUIsubscriberTools->SubscriberDetail.bas->CreatePrintRecordset"
        strMsg = "Function ENTRY"
        LogTraceInfo(nEnum, strContext, strMsg)

        'Declare and initialize Local variables.
        Dim strClassID As String
        Dim Criteria As String
        Dim RevID As Integer
        Dim RevText As String

900:
        ' Label 900 and labels 910 to 915 are line numbers that Erl reports in the handler, which
        ' narrows down the column that failed.
        CreatePrintRecordset = 0

        If (Not rstLog Is Nothing) And (Not currentsession Is Nothing) Then

            ' The loop is driven by RecordCount, not EOF. A count of -1, which ADO uses for
            ' "unknown", is treated like 0, so nothing is printed.
            cnt = rstLog.RecordCount

            If (cnt <= 0) Then
                GoTo L0
            End If
            ' The station's class table is filtered per row below; a missing table ends the
            ' function with 0.
            rstTmp = currentsession.Station.Class_Renamed
            If rstTmp Is Nothing Then
                GoTo L0
            End If
            ' rstPrintlog is ByRef, so the caller's reference is replaced by this new recordset,
            ' even when later steps fail.
            rstPrintlog = New ADODB.Recordset

            If (rstPrintlog Is Nothing) Then
                GoTo L0
            End If

            ' Columns have to be appended while the recordset is still unopened, which is why this
            ' comes before Open.
            If AppendPrintFields(rstPrintlog, nPrintMode) = 0 Then
                GoTo L0
            End If
            ' A client cursor with static, optimistic settings and no connection gives an
            ' in-memory recordset that accepts AddNew.
            rstPrintlog.CursorLocation = ADODB.CursorLocationEnum.adUseClient
            rstPrintlog.CursorType = ADODB.CursorTypeEnum.adOpenStatic
            rstPrintlog.LockType = ADODB.LockTypeEnum.adLockOptimistic

            rstPrintlog.Open()
            ' The source is rewound once and then walked forward with MoveNext, one row per pass.
            rstLog.MoveFirst()

            'Bgh 13919 Change centralize Date format - as this will be used to create msg in various languages
            strDateFormat = GetCurrentSystemFormat()

            While (cnt > 0)
                cnt = cnt - 1
                rstPrintlog.AddNew()

                strCallerIdDate = ""
                strCallerIdName = ""
                strCallerIdPhone = ""
                strCallerIdAll = ""
                RevText = ""

910:
                rstPrintlog.Fields(FLDRcvr).Value = "-"
                ' A DBNull or Nothing value keeps "-". The <> Nothing test also keeps "-" for an
                ' empty string, because Nothing compares as "" against a string.
                If Not (IsDBNull(rstLog.Fields(FLDRcvr).Value) Or IsNothing(rstLog.Fields(FLDRcvr).Value)) Then
                    If (rstLog.Fields(FLDRcvr).Value <> Nothing) Then
                        rstPrintlog.Fields(FLDRcvr).Value = rstLog.Fields(FLDRcvr).Value
                    End If
                End If

911:
                rstPrintlog.Fields(FLDaccount).Value = "-"
                If Not (IsDBNull(rstLog.Fields(FLDaccount).Value) Or IsNothing(rstLog.Fields(FLDaccount).Value)) Then
                    If (rstLog.Fields(FLDaccount).Value <> Nothing) Then
                        rstPrintlog.Fields(FLDaccount).Value = rstLog.Fields(FLDaccount).Value
                    End If
                End If

912:
                rstPrintlog.Fields(FLDLastName).Value = "-"
                If Not (IsDBNull(rstLog.Fields(FLDLastName).Value) Or IsNothing(rstLog.Fields(FLDLastName).Value)) Then
                    If (rstLog.Fields(FLDLastName).Value <> Nothing) Then
                        rstPrintlog.Fields(FLDLastName).Value = rstLog.Fields(FLDLastName).Value
                    End If
                End If
913:
                rstPrintlog.Fields(FLDFirstName).Value = "-"
                If Not (IsDBNull(rstLog.Fields(FLDFirstName).Value) Or IsNothing(rstLog.Fields(FLDFirstName).Value)) Then
                    If (rstLog.Fields(FLDFirstName).Value <> Nothing) Then
                        rstPrintlog.Fields(FLDFirstName).Value = rstLog.Fields(FLDFirstName).Value
                    End If
                End If

                rstPrintlog.Fields(fldbusiness).Value = "-"
914:
                If Not (IsDBNull(rstLog.Fields(fldbusiness).Value) Or IsNothing(rstLog.Fields(fldbusiness).Value)) Then
                    If (rstLog.Fields(fldbusiness).Value <> Nothing) Then
                        rstPrintlog.Fields(fldbusiness).Value = rstLog.Fields(fldbusiness).Value
                    End If
                End If

915:
                rstPrintlog.Fields(FLDVoicePhone).Value = "-"
                If Not (IsDBNull(rstLog.Fields(FLDVoicePhone).Value) Or IsNothing(rstLog.Fields(FLDVoicePhone).Value)) Then
                    If rstLog.Fields(FLDVoicePhone).Value <> Nothing Then
                        rstPrintlog.Fields(FLDVoicePhone).Value = rstLog.Fields(FLDVoicePhone).Value
                    End If
                End If
                rstPrintlog.Fields(FLDfax).Value = "-"
                If Not (IsDBNull(rstLog.Fields(FLDfax).Value) Or IsNothing(rstLog.Fields(FLDfax).Value)) Then
                    If (rstLog.Fields(FLDfax).Value <> Nothing) Then
                        rstPrintlog.Fields(FLDfax).Value = rstLog.Fields(FLDfax).Value
                    End If
                End If


                rstPrintlog.Fields(FLDAddress1).Value = "-"
                If Not (IsDBNull(rstLog.Fields(FLDAddress1).Value) Or IsNothing(rstLog.Fields(FLDAddress1).Value)) Then
                    If rstLog.Fields(FLDAddress1).Value <> Nothing Then
                        rstPrintlog.Fields(FLDAddress1).Value = rstLog.Fields(FLDAddress1).Value
                    End If
                End If
                rstPrintlog.Fields(FLDAddress2).Value = "-"
                If Not (IsDBNull(rstLog.Fields(FLDAddress2).Value) Or IsNothing(rstLog.Fields(FLDAddress2).Value)) Then
                    If rstLog.Fields(FLDAddress2).Value <> Nothing Then
                        rstPrintlog.Fields(FLDAddress2).Value = rstLog.Fields(FLDAddress2).Value
                    End If
                End If
                rstPrintlog.Fields(FLDCity).Value = "-"
                If Not (IsDBNull(rstLog.Fields(FLDCity).Value) Or IsNothing(rstLog.Fields(FLDCity).Value)) Then
                    If (rstLog.Fields(FLDCity).Value <> Nothing) Then
                        rstPrintlog.Fields(FLDCity).Value = rstLog.Fields(FLDCity).Value
                    End If
                End If
                rstPrintlog.Fields(FLDState).Value = "-"
                If Not (IsDBNull(rstLog.Fields(FLDState).Value) Or IsNothing(rstLog.Fields(FLDState).Value)) Then
                    If rstLog.Fields(FLDState).Value <> Nothing Then
                        rstPrintlog.Fields(FLDState).Value = rstLog.Fields(FLDState).Value
                    End If
                End If
                rstPrintlog.Fields(FLDZipCode).Value = "-"
                If Not (IsDBNull(rstLog.Fields(FLDZipCode).Value) Or IsNothing(rstLog.Fields(FLDZipCode).Value)) Then
                    If (rstLog.Fields(FLDZipCode).Value <> Nothing) Then
                        rstPrintlog.Fields(FLDZipCode).Value = rstLog.Fields(FLDZipCode).Value
                    End If
                End If
                rstPrintlog.Fields(FLDZipExt).Value = "-"
                If Not (IsDBNull(rstLog.Fields(FLDZipExt).Value) Or IsNothing(rstLog.Fields(FLDZipExt).Value)) Then
                    If (rstLog.Fields(FLDZipExt).Value <> Nothing) Then
                        rstPrintlog.Fields(FLDZipExt).Value = rstLog.Fields(FLDZipExt).Value
                    End If
                End If

                rstPrintlog.Fields(FLDuserfld1).Value = "-"
                If Not (IsDBNull(rstLog.Fields(FLDuserfld1).Value) Or IsNothing(rstLog.Fields(FLDuserfld1).Value)) Then
                    If (rstLog.Fields(FLDuserfld1).Value <> Nothing) Then
                        rstPrintlog.Fields(FLDuserfld1).Value = rstLog.Fields(FLDuserfld1).Value
                    End If
                End If
                rstPrintlog.Fields(FLDuserfld2).Value = "-"
                If Not (IsDBNull(rstLog.Fields(FLDuserfld2).Value) Or IsNothing(rstLog.Fields(FLDuserfld2).Value)) Then
                    If (rstLog.Fields(FLDuserfld2).Value <> Nothing) Then
                        rstPrintlog.Fields(FLDuserfld2).Value = rstLog.Fields(FLDuserfld2).Value
                    End If
                End If
                rstPrintlog.Fields(FLDClass).Value = "-"
                If Not (IsDBNull(rstLog.Fields(FLDClassId).Value) Or IsNothing(rstLog.Fields(FLDClassId).Value)) Then
                    If (rstLog.Fields(FLDClassId).Value <> Nothing) Then
                        strClassID = rstLog.Fields(FLDClassId).Value
                        ' Filters the class table by id; with no match, "-" stays. The filter
                        ' remains on the table between rows, and each row sets a new one.
                        rstTmp.Filter = "Class_Id=" & strClassID
                        If rstTmp.RecordCount > 0 Then
                            rstTmp.MoveFirst()
                            rstPrintlog.Fields(FLDClass).Value = rstTmp.Fields(FLDClassText).Value
                        End If
                    End If
                End If

                rstPrintlog.Fields(FLDPanelPhoneNmber).Value = "-"
                If Not (IsDBNull(rstLog.Fields(FLDPanelPhoneNmber).Value) Or IsNothing(rstLog.Fields(FLDPanelPhoneNmber).Value)) Then
                    If (rstLog.Fields(FLDPanelPhoneNmber).Value <> Nothing) Then
                        rstPrintlog.Fields(FLDPanelPhoneNmber).Value = rstLog.Fields(FLDPanelPhoneNmber).Value
                    End If
                End If
                rstPrintlog.Fields(FLDNetworkDeviceMACAddr).Value = "-"
                If Not (IsDBNull(rstLog.Fields(FLDNetworkDeviceMACAddr).Value) Or IsNothing(rstLog.Fields(FLDNetworkDeviceMACAddr).Value)) Then
                    If (rstLog.Fields(FLDNetworkDeviceMACAddr).Value <> Nothing) Then
                        rstPrintlog.Fields(FLDNetworkDeviceMACAddr).Value = rstLog.Fields(FLDNetworkDeviceMACAddr).Value
                    End If
                Else
                    ' Only the MAC column tells missing from empty apart: DBNull or Nothing prints
                    ' "NA", and an empty value prints "-".
                    rstPrintlog.Fields(FLDNetworkDeviceMACAddr).Value = "NA"
                End If

                rstPrintlog.Fields(FLDNotes).Value = "-"
                If Not (IsDBNull(rstLog.Fields(FLDNotes).Value) Or IsNothing(rstLog.Fields(FLDNotes).Value)) Then
                    If (rstLog.Fields(FLDNotes).Value <> Nothing) Then
                        rstPrintlog.Fields(FLDNotes).Value = rstLog.Fields(FLDNotes).Value
                    End If
                End If

                ' The product lookup rewinds rsAllProducts and searches forward. A rev id with no
                ' product gives "ptrid=" plus the id. Without rsAllProducts, RevText stays empty
                ' and both panel columns print "NONE".
                If Not (IsDBNull(rstLog.Fields(FLDRevId).Value) Or IsNothing(rstLog.Fields(FLDRevId).Value)) Then
                    RevID = rstLog.Fields(FLDRevId).Value 'Collecting rev_id

                    Criteria = "panel_type_rev_id=" & RevID
                    If rsAllProducts Is Nothing = False Then
                        rsAllProducts.MoveFirst()
                        rsAllProducts.Find(Criteria, 0, ADODB.SearchDirectionEnum.adSearchForward)
                        If rsAllProducts.EOF = False Then
                            RevText = "" & rsAllProducts.Fields("panel_name_used").Value

                        Else
                            RevText = I18N(13, "ptrid=") & RevID

                        End If
                    End If
                End If
                If Not (IsDBNull(rstLog.Fields(FLDCallerIdDate).Value) Or IsNothing(rstLog.Fields(FLDCallerIdDate).Value)) Then
                    strCallerIdDate = rstLog.Fields(FLDCallerIdDate).Value
                End If
                If Not (IsDBNull(rstLog.Fields(FLDCallerIdName).Value) Or IsNothing(rstLog.Fields(FLDCallerIdName).Value)) Then
                    strCallerIdName = rstLog.Fields(FLDCallerIdName).Value
                End If
                If Not (IsDBNull(rstLog.Fields(FLDCallerIdPhone).Value) Or IsNothing(rstLog.Fields(FLDCallerIdPhone).Value)) Then
                    strCallerIdPhone = rstLog.Fields(FLDCallerIdPhone).Value
                End If

                ' The caller-id cell holds the formatted date and time (regional short date plus
                ' HH:NN), then the name, then the phone, each on its own line. With no date the
                ' cell starts at the name. If all three are empty the text is just vbCrLf, which
                ' the check below prints as "-".
                If strCallerIdDate <> Nothing Then
                    strCallerIdAll = VB6.Format(strCallerIdDate, strDateFormat & " HH:NN") ''13919
                    strCallerIdAll = strCallerIdAll & vbCrLf
                End If
                strCallerIdAll = strCallerIdAll & strCallerIdName
                strCallerIdAll = strCallerIdAll & vbCrLf
                strCallerIdAll = strCallerIdAll & strCallerIdPhone


                If (strCallerIdAll <> "") And (strCallerIdAll <> (vbCrLf)) Then
                    rstPrintlog.Fields(PRNFLDCallerID).Value = strCallerIdAll
                Else
                    rstPrintlog.Fields(PRNFLDCallerID).Value = "-"
                End If

                If RevText <> Nothing Then
                    rstPrintlog.Fields(PRNFLDPanel).Value = RevText
                    ' The revision is the panel text before the first hyphen: "AB-C1" prints panel
                    ' "AB-C1" and revision "AB". Panel text without a hyphen prints revision
                    ' "None".
                    nPos = InStr(1, RevText, HYPHEN, CompareMethod.Binary)
                    If nPos > 0 Then
                        RevText = Mid(RevText, 1, nPos - 1)
                    Else
                        RevText = I18N(151, "None")

                    End If

                    rstPrintlog.Fields(PRNFLDRevision).Value = RevText
                Else
                    rstPrintlog.Fields(PRNFLDPanel).Value = I18N(151, "NONE")
                    rstPrintlog.Fields(PRNFLDRevision).Value = I18N(151, "NONE")

                End If

                rstLog.MoveNext()
            End While
            CreatePrintRecordset = -1
        End If
L0:

        nEnum = 0
        strContext = "GUIsubscriberTools->SubscriberDetail.bas->CreatePrintRecordset"
        strMsg = "Function EXIT1"
        LogTraceInfo(nEnum, strContext, strMsg)

        ' Cleanup closes and releases rstLog and rsAllProducts through their ByRef parameters, so
        ' the caller's references are Nothing afterwards; rstTmp is closed and released as well.
        If (Not rstLog Is Nothing) Then
            If (rstLog.State = ADODB.ObjectStateEnum.adStateOpen) Then
                rstLog.Close()
            End If
            rstLog = Nothing
        End If
        If (Not rstTmp Is Nothing) Then
            If rstTmp.State = ADODB.ObjectStateEnum.adStateOpen Then
                rstTmp.Close()
            End If
            rstTmp = Nothing
        End If

        If (Not rsAllProducts Is Nothing) Then
            If (rsAllProducts.State = ADODB.ObjectStateEnum.adStateOpen) Then
                rsAllProducts.Close()
            End If
            rsAllProducts = Nothing
        End If

        nEnum = 0
        strContext = "GUIsubscriberTools->SubscriberDetail.bas->CreatePrintRecordset"
        strMsg = "Function EXIT2"
        LogTraceInfo(nEnum, strContext, strMsg)

        Exit Function

L1:
        nEnum = 0
        strContext = "GUISubscriberTools->SubscriberDetail.bas->CreatePrintRecordset"
        LogTraceError(nEnum, strContext, Err().Description, Err().Number)
        ' Erl gives the last numbered label passed (900 or 910 to 915), which DisplayErrorMsg
        ' receives as its source text. Resume Next skips only the failing statement, so one bad
        ' column does not stop the remaining columns and rows.
        Call DisplayErrorMsg(Err.Number, Err.Description, Erl)

        Resume Next
    End Function


    ''' <summary>
    ''' For every adBSTR column, filters rstLog to the rows whose trimmed value is empty and writes
    ''' strToReplace (default "-") into that column on each of them, then clears the filter. Columns
    ''' of other types keep their blanks.
    ''' </summary>
    Private Sub RemoveNull(ByRef rstLog As ADODB.Recordset, Optional ByVal strToReplace As String = HYPHEN)
        On Error GoTo L1

        Dim nEnum As Integer = 0
        Dim strContext As String
        Dim strMsg As String

        strContext = "GUIsubscriberTools->SubscriberDetail.bas->RemoveNull"
        strMsg = "Function ENTRY"
        LogTraceInfo(nEnum, strContext, strMsg)
        Dim cnt As Short
        Dim ptr As Short
        Dim NullString As String

        cnt = rstLog.Fields.Count


        For ptr = 0 To cnt - 1
            If rstLog.Fields(ptr).Type = ADODB.DataTypeEnum.adBSTR Then
                'Filtering the recordset for Empty Fields.
                NullString = rstLog.Fields(ptr).Name
                NullString = "Trim(" & NullString & ")=''"
                rstLog.Filter = NullString
                If rstLog.RecordCount > 0 Then
                    'Replacing the Field Values by "-", for records filtered out.
                    While (Not rstLog.EOF)
                        rstLog.Fields(ptr).Value = strToReplace
                        rstLog.MoveNext()
                    End While
                End If

            End If
        Next ptr

        rstLog.Filter = Nothing

L0:
        nEnum = 0
        strContext = "GUIsubscriberTools->SubscriberDetail.bas->RemoveNull"
        strMsg = "Function EXIT"
        LogTraceInfo(nEnum, strContext, strMsg)

        Exit Sub

L1:
        nEnum = 0
        strContext = "GUISubscriberTools->SubscriberDetail.bas->RemoveNull"
        LogTraceError(nEnum, strContext, Err().Description, Err().Number)
        GoTo L0
    End Sub

    'Purpose: appends all the print fields to the recordset.
    'Returns: OK/NOK.
    Public Function AppendPrintFields(ByRef rstPrintlog As ADODB.Recordset, Optional ByRef nPrintMode As Short = 0) As Short

        On Error GoTo L1

        Dim nEnum As Integer = 0
        Dim strContext As String
        Dim strMsg As String

        strContext = "GUIsubscriberTools->SubscriberDetail.bas->AppendPrintFields"
        strMsg = "Function ENTRY"
        LogTraceInfo(nEnum, strContext, strMsg)

        AppendPrintFields = 0
        If (rstPrintlog Is Nothing) Then
            rstPrintlog = New ADODB.Recordset
            If (rstPrintlog Is Nothing) Then
                GoTo L0
            End If
        End If

        'appending the fields to the recordset.
        rstPrintlog.Fields.Append(FLDRcvr, ADODB.DataTypeEnum.adBSTR, 0, ADODB.FieldAttributeEnum.adFldIsNullable)
        rstPrintlog.Fields.Append(FLDaccount, ADODB.DataTypeEnum.adBSTR, 0, ADODB.FieldAttributeEnum.adFldIsNullable)
        rstPrintlog.Fields.Append(FLDLastName, ADODB.DataTypeEnum.adBSTR, 0, ADODB.FieldAttributeEnum.adFldIsNullable)
        rstPrintlog.Fields.Append(FLDFirstName, ADODB.DataTypeEnum.adBSTR, 0, ADODB.FieldAttributeEnum.adFldIsNullable)
        rstPrintlog.Fields.Append(fldbusiness, ADODB.DataTypeEnum.adBSTR, 0, ADODB.FieldAttributeEnum.adFldIsNullable)
        rstPrintlog.Fields.Append(FLDVoicePhone, ADODB.DataTypeEnum.adBSTR, 0, ADODB.FieldAttributeEnum.adFldIsNullable)
        rstPrintlog.Fields.Append(FLDfax, ADODB.DataTypeEnum.adBSTR, 0, ADODB.FieldAttributeEnum.adFldIsNullable)
        rstPrintlog.Fields.Append(FLDAddress1, ADODB.DataTypeEnum.adBSTR, 0, ADODB.FieldAttributeEnum.adFldIsNullable)
        rstPrintlog.Fields.Append(FLDAddress2, ADODB.DataTypeEnum.adBSTR, 0, ADODB.FieldAttributeEnum.adFldIsNullable)
        rstPrintlog.Fields.Append(FLDCity, ADODB.DataTypeEnum.adBSTR, 0, ADODB.FieldAttributeEnum.adFldIsNullable)
        rstPrintlog.Fields.Append(FLDState, ADODB.DataTypeEnum.adBSTR, 0, ADODB.FieldAttributeEnum.adFldIsNullable)
        rstPrintlog.Fields.Append(FLDZipCode, ADODB.DataTypeEnum.adBSTR, 0, ADODB.FieldAttributeEnum.adFldIsNullable)
        rstPrintlog.Fields.Append(FLDZipExt, ADODB.DataTypeEnum.adBSTR, 0, ADODB.FieldAttributeEnum.adFldIsNullable)
        rstPrintlog.Fields.Append(FLDuserfld1, ADODB.DataTypeEnum.adBSTR, 0, ADODB.FieldAttributeEnum.adFldIsNullable)
        rstPrintlog.Fields.Append(FLDuserfld2, ADODB.DataTypeEnum.adBSTR, 0, ADODB.FieldAttributeEnum.adFldIsNullable)
        rstPrintlog.Fields.Append(PRNFLDPanel, ADODB.DataTypeEnum.adBSTR, 0, ADODB.FieldAttributeEnum.adFldIsNullable)
        rstPrintlog.Fields.Append(PRNFLDRevision, ADODB.DataTypeEnum.adBSTR, 0, ADODB.FieldAttributeEnum.adFldIsNullable)
        rstPrintlog.Fields.Append(FLDClass, ADODB.DataTypeEnum.adBSTR, 0, ADODB.FieldAttributeEnum.adFldIsNullable)
        rstPrintlog.Fields.Append(FLDPanelPhoneNmber, ADODB.DataTypeEnum.adBSTR, 0, ADODB.FieldAttributeEnum.adFldIsNullable)
        rstPrintlog.Fields.Append(PRNFLDCallerID, ADODB.DataTypeEnum.adBSTR, 0, ADODB.FieldAttributeEnum.adFldIsNullable)
        rstPrintlog.Fields.Append(FLDNotes, ADODB.DataTypeEnum.adBSTR, 0, ADODB.FieldAttributeEnum.adFldIsNullable)
        rstPrintlog.Fields.Append(FLDNetworkDeviceMACAddr, ADODB.DataTypeEnum.adBSTR, 0, ADODB.FieldAttributeEnum.adFldIsNullable)

        ' Index 22, bound to control 50; CreatePrintRecordset writes no value into it.
        rstPrintlog.Fields.Append(FLDMassDownload, ADODB.DataTypeEnum.adBSTR, 0, ADODB.FieldAttributeEnum.adFldIsNullable)

        AppendPrintFields = -1

L0:
        nEnum = 0
        strContext = "GUIsubscriberTools->SubscriberDetail.bas->AppendPrintFields"
        strMsg = "Function EXIT"
        LogTraceInfo(nEnum, strContext, strMsg)

        Exit Function

L1:
        nEnum = 0
        strContext = "GUISubscriberTools->SubscriberDetail.bas->AppendPrintFields"
        LogTraceError(nEnum, strContext, Err().Description, Err().Number)
        GoTo L0
    End Function

    '*******************************************************
    '*  Purpose:         Show the Print Preview Output
    '*  Inputs:
    '*          .        currentsession:  Session Object
    '*                   rs:          Recordset
    '*  Returns:         ok/not-ok
    '*  Description:     Binds the print form to the recordset .rs
    '*                   and prints it
    '*******************************************************
    Public Function ShowPrintPreview(ByVal currentsession As SessionServer.clsSession, ByRef rstPrintlog As ADODB.Recordset, Optional ByVal nPrintMode As Short = 0) As Short
        Dim PrintFormObject As Object
        Dim objProductForm As Object
        Dim printer As New Microsoft.VisualBasic.PowerPacks.Printing.Compatibility.VB6.Printer
        Dim objSelectedPrinter As COMPASSCOMMONUTILLib.CompassCommonUtilClass
        Dim objFileINIClient As SystemUtilityDNET.clsIniFile
        Dim strPrinterName As String
        Dim strCurrDefPrnName As String

        Dim DateCaption As String
        Dim ModeCaption As String

        On Error GoTo L1

        Dim nEnum As Integer = 0
        Dim strContext As String
        Dim strMsg As String


        strContext = "GUIsubscriberTools->SubscriberDetail.bas->ShowPrintPreview"
        strMsg = "Function ENTRY"
        LogTraceInfo(nEnum, strContext, strMsg)
        ShowPrintPreview = 0

        objSelectedPrinter = New COMPASSCOMMONUTILLib.CompassCommonUtilClass
        objFileINIClient = New SystemUtilityDNET.clsIniFile
        objProductForm = PrintFormObject

        If Not rstPrintlog Is Nothing Then
            objProductForm.DataSource = rstPrintlog
        End If
        PrintFormObject.DataMember = ""

        With objProductForm.Sections("Section4").Controls
        End With

        Call UserDefinedCaptions(currentsession, DateCaption, ModeCaption)

        ' Control index to column: 2 to 0 (Receiver_Group), 4 to 1, 18 to 30 to columns 2 to 14,
        ' 31 to 15 (Panel), 32 to 36 to columns 16 to 20, 48 to 21 (MAC) and 50 to 22.
        With objProductForm.Sections("Section1").Controls

            .Item(2).DataMember = ""
            .Item(2).DataField = rstPrintlog.Fields(0).Name

            .Item(4).DataMember = ""
            .Item(4).DataField = rstPrintlog.Fields(1).Name

            .Item(18).DataMember = ""
            .Item(18).DataField = rstPrintlog.Fields(2).Name

            .Item(19).DataMember = ""
            .Item(19).DataField = rstPrintlog.Fields(3).Name

            .Item(20).DataMember = ""
            .Item(20).DataField = rstPrintlog.Fields(4).Name

            .Item(21).DataMember = ""
            .Item(21).DataField = rstPrintlog.Fields(5).Name

            .Item(22).DataMember = ""
            .Item(22).DataField = rstPrintlog.Fields(6).Name

            .Item(23).DataMember = ""
            .Item(23).DataField = rstPrintlog.Fields(7).Name


            .Item(24).DataMember = ""
            .Item(24).DataField = rstPrintlog.Fields(8).Name

            .Item(25).DataMember = ""
            .Item(25).DataField = rstPrintlog.Fields(9).Name

            .Item(26).DataMember = ""
            .Item(26).DataField = rstPrintlog.Fields(10).Name

            .Item(27).DataMember = ""
            .Item(27).DataField = rstPrintlog.Fields(11).Name

            .Item(28).DataMember = ""
            .Item(28).DataField = rstPrintlog.Fields(12).Name


            .Item(29).DataMember = ""
            .Item(29).DataField = rstPrintlog.Fields(13).Name

            .Item(30).DataMember = ""
            .Item(30).DataField = rstPrintlog.Fields(14).Name

            .Item(UIFID_MTPANEL).DataMember = ""
            .Item(UIFID_MTPANEL).DataField = rstPrintlog.Fields(15).Name

            .Item(32).DataMember = ""
            .Item(32).DataField = rstPrintlog.Fields(16).Name
            .Item(33).DataMember = ""
            .Item(33).DataField = rstPrintlog.Fields(17).Name

            .Item(34).DataMember = ""
            .Item(34).DataField = rstPrintlog.Fields(18).Name

            .Item(35).DataMember = ""
            .Item(35).DataField = rstPrintlog.Fields(19).Name

            .Item(36).DataMember = ""
            .Item(36).DataField = rstPrintlog.Fields(20).Name

            .Item(48).DataMember = ""
            .Item(48).DataField = rstPrintlog.Fields(21).Name

            .Item(50).DataMember = ""
            .Item(50).DataField = rstPrintlog.Fields(22).Name

            ' Item 16 shows the first caption from UserDefinedCaptions and item 17 the second.
            .Item(16).Caption = DateCaption
            .Item(17).Caption = ModeCaption

        End With ' .sections("Section1").Controls
        'bug 10191
        objProductForm.Refresh()

        objProductForm.WindowState = System.Windows.Forms.FormWindowState.Maximized

        g_PrintFormOpened = True

        'Bug# 9983 : Added code for getting the Default Printer Name from the
        'Compass Configuration.
        'set effective printer for printing
        strCurrDefPrnName = Trim(objFileINIClient.ini_get("PrinterInfo", "CompassDefaultPrinter", printer.DeviceName))

        ' An empty name compares equal to Nothing, so the default printer changes only when a name
        ' was found. In that case strPrinterName holds the previous default for the call after
        ' PrintReport.
        If strCurrDefPrnName <> Nothing Then
            'Store this Printer Name and set this as the default printer.
            objSelectedPrinter.GetDefaultPrinterName(strPrinterName)
            objSelectedPrinter.SetDefaultPrinter(strCurrDefPrnName)
        End If

        'Bug# 9983, 'Print' is done in 'PrintReport' event of the report.
        objProductForm.PrintReport()
        'Bug# 9983: Reverting to previous default printer
        objSelectedPrinter.SetDefaultPrinter(strPrinterName)

        If Not objSelectedPrinter Is Nothing Then
            objSelectedPrinter = Nothing
        End If
        If Not objFileINIClient Is Nothing Then
            objFileINIClient = Nothing
        End If
        objProductForm = Nothing
        ShowPrintPreview = -1
L0:

        nEnum = 0
        strContext = "GUIsubscriberTools->SubscriberDetail.bas->ShowPrintPreview"
        strMsg = "Function EXIT"
        LogTraceInfo(nEnum, strContext, strMsg)

        Exit Function

L1:
        nEnum = 0
        strContext = "GUISubscriberTools->SubscriberDetail.bas->ShowPrintPreview"
        LogTraceError(nEnum, strContext, Err().Description, Err().Number)
        MsgBox(Err().Description)

        GoTo L0
    End Function
    ''' <summary>
    ''' Takes entries 1 and 2 of the station's caption array; entry 0 is not used here. The array
    ''' must reach index 2, or the second assignment raises. The assignment from CopyArray replaces
    ''' the three-element array declared on the line above.
    ''' </summary>
    Sub UserDefinedCaptions(ByVal currentsession As SessionServer.clsSession, ByRef caption1 As String, ByRef caption2 As String)
        Dim arrCaption(2) As String
        arrCaption = VB6.CopyArray(currentsession.Station.UserDefinedFieldCaptions)
        caption1 = arrCaption(1)
        caption2 = arrCaption(2)
    End Sub

    ''' <summary>
    ''' Writes one history entry through ErrorLogger at level 8 as the comma-joined line
    ''' "panel,user,global,old,new,feature". For example, panel 12, user 3, global 45, "A" to "B"
    ''' and feature 1010 give "12,3,45,A,B,1010". Returns -1 once LogError has returned, and 0 if
    ''' the logger could not be created or an error was trapped.
    ''' </summary>
    Public Function LogHistory(ByRef lGlobalID As Integer, ByRef strOldValue As String, ByRef strNewValue As String, ByRef lPanelId As Integer, ByRef lUserId As Integer, ByRef lFeatureIndex As Integer) As Short
        On Error GoTo L1
        Dim nEnum As Integer = 0
        Dim strContext As String
        Dim strMsg As String
        Dim strTmp As String

        strContext = "GUIsubscriberTools->SubscriberDetail.bas->LogHistory"
        strMsg = "Function ENTRY"
        LogTraceInfo(nEnum, strContext, strMsg)
        LogHistory = 0
        'Construct the string
        If m_objErrLogger Is Nothing Then
            'create ren-com object
            m_objErrLogger = New ERRORHANDLERLib.ErrorLogger
            If m_objErrLogger Is Nothing Then
                GoTo L0
            End If
        End If

        strTmp = lPanelId & "," & lUserId & "," & lGlobalID & ","
        strTmp = strTmp & strOldValue & "," & strNewValue & "," & lFeatureIndex

        nEnum = 0
        strContext = "GUIsubscriberTools->SubscriberDetail.bas->LogHistory"
        strMsg = "strTmp = " & strTmp
        LogTraceInfo(nEnum, strContext, strMsg)

        m_objErrLogger.LogError(CType(8, ERRORHANDLERLib.ERROR_LEVEL), strTmp, Nothing)
        LogHistory = -1

L0:
        nEnum = 0
        strContext = "GUIsubscriberTools->SubscriberDetail.bas->LogHistory"
        strMsg = "Function EXIT"
        LogTraceInfo(nEnum, strContext, strMsg)

        Exit Function

L1:
        nEnum = 0
        strContext = "GUISubscriberTools->SubscriberDetail.bas->LogHistory"
        LogTraceError(nEnum, strContext, Err().Description, Err().Number)
        GoTo L0
    End Function

    'checks for company active as true
    Public Function IsCorporate(ByVal panel_company_id As Object) As Short
        Dim objDB As PTDBServerDNET.clsDBProduct
        Dim rstCompany As ADODB.Recordset
        Dim strSql As String
        Dim strresult As String

        On Error GoTo L1

        Dim nEnum As Integer = 0
        Dim strContext As String
        Dim strMsg As String


        strContext = "GUIsubscriberTools->SubscriberDetail.bas->IsCorporate"
        strMsg = "Function ENTRY"
        LogTraceInfo(nEnum, strContext, strMsg)


        IsCorporate = 1
        objDB = New PTDBServerDNET.clsDBProduct

        If objDB Is Nothing Then
            GoTo L0
        End If
        strSql = "SELECT Company_Active FROM Companies WHERE ( Company_Id = " & Val(panel_company_id) & ")"

        nEnum = 0
        strContext = "GUIsubscriberTools->SubscriberDetail.bas->IsCorporate"
        strMsg = "strSql = " & strSql
        LogTraceInfo(nEnum, strContext, strMsg)


        rstCompany = objDB.Execute(strSql)

        If Not (rstCompany Is Nothing) Then
            If Not objDB Is Nothing Then
                objDB = Nothing
            End If

            If rstCompany.RecordCount > 0 Then

                ' A DBNull Company_Active cannot be assigned to the String and raises; the handler
                ' then leaves the default 1.
                strresult = rstCompany.Fields("Company_Active").Value

                If LCase(strresult) = "true" Then
                    IsCorporate = 0
                Else
                    IsCorporate = 1
                End If

                nEnum = 0
                strContext = "GUIsubscriberTools->SubscriberDetail.bas->IsCorporate"
                strMsg = "IsCorporate = " & IsCorporate
                LogTraceInfo(nEnum, strContext, strMsg)
            End If
        End If


L0:
        nEnum = 0
        strContext = "GUIsubscriberTools->SubscriberDetail.bas->IsCorporate"
        strMsg = "Function EXIT1"
        LogTraceInfo(nEnum, strContext, strMsg)
        If Not (rstCompany Is Nothing) Then
            rstCompany = Nothing
        End If

        nEnum = 0
        strContext = "GUIsubscriberTools->SubscriberDetail.bas->IsCorporate"
        strMsg = "Function EXIT2"
        LogTraceInfo(nEnum, strContext, strMsg)

        Exit Function

L1:
        nEnum = 0
        strContext = "GUISubscriberTools->SubscriberDetail.bas->IsCorporate"
        LogTraceError(nEnum, strContext, Err().Description, Err().Number)
        GoTo L0
    End Function
    ''' <summary>
    ''' Loads the UI feature cache on first use, then returns True when a feature-31 row for the rev
    ''' id has a UIValue above 0. A null UIValue counts as 0, and no matching row gives False. On a
    ''' match, GoTo L0 passes over the Filter reset, so the feature-31 filter stays on the shared
    ''' cache until the next filter is set.
    ''' </summary>
    Public Function IsMTpanel(ByRef lPanelTypeRevID As Integer) As Boolean
        'Checks against the data in the db for the selected panel type rev id.
        On Error GoTo L1

        Dim nEnum As Integer = 0
        Dim strContext As String
        Dim strMsg As String
        Dim nTemp As Integer

        strContext = "GUIsubscriberTools->SubscriberDetail.bas->IsMTpanel"
        strMsg = "Function ENTRY"
        LogTraceInfo(nEnum, strContext, strMsg)

        IsMTpanel = False

        If (m_rsRecordset Is Nothing) Then
            Call LoadUIValues()
        End If

        'check if  is MT panel.
        With m_rsRecordset
            If .RecordCount > 0 Then
                .Filter = "UIFeatureID=31 AND PanelTypeRevId=" & lPanelTypeRevID
                If .RecordCount > 0 Then
                    'found panel
                    If Not IsDBNull(.Fields("UIValue").Value) Then
                        nTemp = CShort(.Fields("UIValue").Value)
                    End If
                    If nTemp > 0 Then
                        IsMTpanel = True
                    End If
                    'exit if the panel is found.
                    GoTo L0
                End If
            End If
        End With
        m_rsRecordset.Filter = 0

L0:
        nEnum = 0
        strContext = "GUIsubscriberTools->SubscriberDetail.bas->IsMTpanel"
        strMsg = "Function EXIT1"
        LogTraceInfo(nEnum, strContext, strMsg)
        nEnum = 0
        strContext = "GUIsubscriberTools->SubscriberDetail.bas->IsMTpanel"
        strMsg = "Function EXIT2"
        LogTraceInfo(nEnum, strContext, strMsg)

        Exit Function

L1:
        nEnum = 0
        strContext = "GUISubscriberTools->SubscriberDetail.bas->IsMTpanel"
        LogTraceError(nEnum, strContext, Err().Description, Err().Number)
        GoTo L0

    End Function

    ''' <summary>
    ''' Registers the string module that I18N reads, using "Shell32" and COMPONENT_NAME, before any
    ''' message text is looked up. A failure is raised again to the caller with its original number,
    ''' source and description.
    ''' </summary>
    Public Sub Main()
        On Error GoTo L1
        Dim str As String

        str = "Shell32"
        SetI8NModule(str, COMPONENT_NAME)

L0:
        Exit Sub

L1:
        ' Display error information
        Err.Raise(Err.Number, Err.Source, Err.Description)
        GoTo L0
    End Sub

    ''' <summary>
    ''' Requests the UI feature rows for ids 40002, 50014, 31, 10025 and 10038 into m_rsRecordset.
    ''' Of these, 40002, 50014 and 31 are the ids filtered by CheckForAccountLength, CheckforFocus
    ''' and IsMTpanel. Only IsMTpanel calls this on demand; the other two expect the cache to be
    ''' loaded already.
    ''' </summary>
    Public Sub LoadUIValues()
        Dim obj As FIXEDDBCACHELib.UIFeatureData
        Dim strUIFIDS As String
        obj = New FIXEDDBCACHELib.UIFeatureDataClass

        strUIFIDS = "40002,50014,31,10025,10038"
        If Not obj Is Nothing Then
            obj.GetUIFeatureRSOnUIFeatureId(strUIFIDS, m_rsRecordset)
            obj = Nothing
        End If
    End Sub

    ''' <summary>
    ''' The layout matches the Win32 RECT that DrawText takes ByRef. DropDownWidthFromContents uses
    ''' only its left and right edges, as a holder for the measured width.
    ''' </summary>
    Private Structure RECT
        Dim Left_Renamed As Integer
        Dim Top As Integer
        Dim Right_Renamed As Integer
        Dim Bottom As Integer
    End Structure

    ''' <summary>
    ''' Creates the TracesLib.Diagnose object on first use and forwards the entry to it. Any
    ''' failure, including one during creation, just clears objTrace so the next call builds a new
    ''' object. Nothing is raised to the caller, so tracing cannot interrupt the routine being
    ''' traced.
    ''' </summary>
    Public Sub LogTraceInfo(ByRef nEnum As Integer, ByRef strContext As String, ByRef strMsg As String)
        On Error GoTo L1

        If objTrace Is Nothing Then
            objTrace = New TracesLib.Diagnose
        End If
        If Not objTrace Is Nothing Then
            objTrace.Trace_Info(nEnum, strContext, strMsg)
        End If
L0:
        Exit Sub
L1:
        Select Case Err.Number
            Case 462
                objTrace = Nothing
            Case Else
                objTrace = Nothing
        End Select

        GoTo L0
    End Sub

    ''' <summary>
    ''' Called from error handlers, so it copies the Err properties before its own On Error
    ''' statement, which clears Err, and writes them back at L0. Callers such as Add_New_Site read
    ''' Err.Number and Err.Description after this call to choose their message.
    ''' </summary>
    Public Sub LogTraceError(ByRef nEnum As Integer, ByRef strContext As String, ByRef strErrMsg As String, ByRef strErrCode As Integer)

        Dim lNumber As Integer
        Dim strDesc As String, strSrcFile As String, strSource As String
        Dim lHelpCont As Integer
        strDesc = Err.Description
        lNumber = Err.Number
        strSrcFile = Err.HelpFile
        strSource = Err.Source
        lHelpCont = Err.HelpContext

        On Error GoTo L1

        If objTrace Is Nothing Then
            objTrace = New TracesLib.Diagnose
        End If
        If Not objTrace Is Nothing Then
            objTrace.Trace_Err(nEnum, strContext, strErrMsg, strErrCode)
        End If

L0:
        Err.Description = strDesc
        Err.Number = lNumber
        Err.HelpFile = strSrcFile
        Err.Source = strSource
        Err.HelpContext = lHelpCont

        Exit Sub
L1:
        Select Case Err.Number
            Case 462
                objTrace = Nothing
            Case Else
                objTrace = Nothing
        End Select
        GoTo L0
    End Sub

    ''' <summary>
    ''' True when the UI feature cache has a 50014 row for revid, and False when the cache is empty
    ''' or has no such row; the filter is cleared afterwards. There is no handler, so m_rsRecordset
    ''' must already be loaded.
    ''' </summary>
    Public Function CheckforFocus(ByVal revid As Integer) As Boolean
        With m_rsRecordset
            If .RecordCount > 0 Then
                .Filter = "UIFeatureID=50014 AND PanelTypeRevId=" & revid
                If .RecordCount > 0 Then
                    CheckforFocus = True
                Else
                    CheckforFocus = False
                End If
            End If
        End With
        m_rsRecordset.Filter = 0
    End Function

    ''' <summary>
    ''' True only when the id equals PIRANHA_100_PANEL_REV_ID or PIRANHA_110_PANEL_REV_ID, so 768
    ''' gives True and 906 gives False.
    ''' </summary>
    Public Function IsPiranhaPanel(ByVal Panel_Type_Rev_Id As Long) As Boolean
        On Error GoTo L1

        Dim nEnum As Integer = 0
        Dim strContext As String
        Dim strMsg As String


        strContext = "Download32.exe->Subscribers.bas->IsPiranhaPanel"
        strMsg = "Function Entry"
        LogTraceInfo(nEnum, strContext, strMsg)

        IsPiranhaPanel = False

        If (Panel_Type_Rev_Id = PIRANHA_100_PANEL_REV_ID) Or (Panel_Type_Rev_Id = PIRANHA_110_PANEL_REV_ID) Then
            IsPiranhaPanel = True
        Else
            IsPiranhaPanel = False
        End If
L0:

        nEnum = 0
        strContext = "Download32.exe->Subscribers.bas->IsPiranhaPanel"
        strMsg = "Function Exit"
        LogTraceInfo(nEnum, strContext, strMsg)

        Exit Function

L1:
        nEnum = 0
        strContext = "Download32.exe->Subscribers.bas->IsPiranhaPanel"
        strMsg = "Error in function"
        LogTraceInfo(nEnum, strContext, strMsg)

        Select Case Err.Number
            Case Else
                nEnum = 0
                strContext = "Subscribers->IsPiranhaPanel"
                LogTraceError(nEnum, strContext, Err().Description, Err().Number)
        End Select
        Resume L0

    End Function

    'Purpose: To get the short date format from Regional settings & further used to create the format of date string for messages used in various languages.
    'Parameters: Nil
    'Returns: Short Date Format from Regional Settings
    Private Function GetCurrentSystemFormat() As String
        On Error GoTo L0
        Dim strDateFormat As String

        'Replace the default initialization of format, if invalid date format is present in Regional Settings
        strDateFormat = "mmm/dd/yyyy"

        Dim strBuffer As String = Space(256)
        Dim returnLen As Integer
        returnLen = GetProfileString("Intl", "sShortDate", "", strBuffer, 256)

        If returnLen <= 0 Then strDateFormat = "mmm/dd/yyyy" Else strDateFormat = VB.Left(strBuffer, returnLen) 'Replace the default initialization of format, if invalid date format is present in Regional Settings

        GetCurrentSystemFormat = strDateFormat
        Exit Function
L0:
        LogTraceInfo(SHELL_TRACE_LOG, "GetCurrentSystemFormat:", Err.Description)
        GetCurrentSystemFormat = "mmm/dd/yyyy" 'Replace the default initialization of format, if invalid date format is present in Regional Settings
    End Function

End Module
