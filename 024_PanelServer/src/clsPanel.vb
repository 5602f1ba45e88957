Option Strict Off
Option Explicit On
Imports E2Utility.clsE2Utility
Imports PTServerDNET.clsPanelTypeUtility

<System.Runtime.InteropServices.ProgId("clsPanel_NET.clsPanel")>
Partial Public Class clsPanel
    Private Declare Function CallWindowProc Lib "user32" Alias "CallWindowProcA" (ByVal wndProc As VarPtrCallbackDelegate, ByRef var As Byte, ByVal unused1 As Integer, ByVal unused2 As Integer, ByVal unused3 As Integer) As Integer
    Public Declare Function GetDesktopWindow Lib "user32.dll" () As Integer
    Public Declare Function EtUnCompress32 Lib "COMPPL32.DLL" Alias "EtUnCompress" (ByVal SrcPtr As Integer, ByVal SrcLen As Integer, ByVal DestPtr As Integer, ByVal DestLen As Integer) As Integer


    Private mflgEditing As Boolean
    Private mCurrentView As String
    Public account_number As String
    Private OriginalAccountNumber As String 'used to keep track of account number for Activity Log purposes
    Public Receiver_Group As String
    Public last_name As String
    Public first_name As String

    Private mAccountId As Integer
    Public subscriber_status As Short
    Public panel_id As Integer
    Private mPanelTypeRevId As Integer
    Private pf_panel_type_rev_id As Integer
    Public pv_Renamed As clsPanelValues
    Public mE2_current As E2Utility.clsE2 'the current CSAT panel object
    Public mE2_upload As E2Utility.clsE2 'the CSAT panel object after an upload from a Sonitrol CS 5000 panel
    Private mtemp_currentE2 As E2Utility.clsE2
    Private mCompare_E2_Has_Error As Short 'Initialized to Zero when class_initialize called (more) or when program tries to decode
    'UPGRADE_WARNING: Event validationError may need to be declared with the WithEvents keyword in order to be handled. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Public Event validationError As validationErrorEventHandler
    Public PT As PTServerDNET.clsPanelType
    Private mRecPanelFeatures As ADODB.Recordset
    Private mRecSubscriber As ADODB.Recordset
    Private mRecOriginalNonE2Values As ADODB.Recordset
    Private mRecGUINonE2Values As ADODB.Recordset
    Private MobjNonE2 As clsPanelNonE2
    Private ME2Descriptions As ADODB.Recordset
    Private MCorrectDisplay As ADODB.Recordset
    Private data_exists() As Boolean
    Private rstWords As ADODB.Recordset
    Private objDtWords As System.Data.DataTable
    'UPGRADE_WARNING: New PanelSpecifics.IPanelSpecifics may be required. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="73EB8852-DB6D-4BAD-A229-5FC7BC5D99AC"'
    Public PTSpecific As PanelSpecifics.IPanelSpecifics
    'To capture messages to be shown to the user from server classes
    Private gServerMsgBox As String

    Public Event NewDecode As NewDecodeEventHandler

    Private strResInfo As String

    ''' <summary>
    ''' Returns the first argument as given; the other three are ignored.
    ''' </summary>
    Private Function VarPtrCallback(ByVal address As Integer, ByVal unused1 As Integer, ByVal unused2 As Integer, ByVal unused3 As Integer) As Integer
        VarPtrCallback = address
    End Function

    ''' <summary>
    ''' The Byte goes ByRef through CallWindowProc, so VarPtrCallback receives its address as the
    ''' first argument and hands it back unchanged.
    ''' </summary>
    Public Function VarPtr(ByRef var As Byte) As Integer
        VarPtr = CallWindowProc(AddressOf VarPtrCallback, var, 0, 0, 0)
    End Function

#Region "Class Initialize and Terminate"

#End Region

    Public Property PanelType() As Integer
        Get
            PanelType = mPanelTypeRevId
        End Get
        Set(ByVal Value As Integer)
            'do not allow anyone to set the panel_type value to zero
            'For example, when using GetRows, if rows > returned, newId will be set to Zero, so ignore it
            If Value <= 0 Then Exit Property

            If Value = mPanelTypeRevId Then
                'do nothing
            Else
                mPanelTypeRevId = Value
            End If
        End Set
    End Property


    Public ReadOnly Property account_id() As Integer
        Get
            'This has been replaced with PF.get_ID
            account_id = mAccountId
        End Get
        'UPGRADE_NOTE: Property account_id.Set was removed. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="84EFAE91-A8EF-46FC-B7AE-3F1EAFC07E93"'
    End Property

    Public ReadOnly Property currentView() As String
        Get
            currentView = mCurrentView
        End Get
    End Property

    Public Property messageBox() As String
        'This is for displaying any information related to the items in a clsReceiver.
        'It is checked before the list is filled and an information window is opened if information is present.
        Get
            messageBox = gServerMsgBox
        End Get
        Set(ByVal Value As String)
            ' Messages accumulate rather than replace. Setting "A" then "B" gives "A" & Cr & "B",
            ' and reading does not clear the text.
            If gServerMsgBox = "" Then
                gServerMsgBox = Value
            Else
                gServerMsgBox = gServerMsgBox & ControlChars.Cr & Value
            End If
        End Set
    End Property


    Public ReadOnly Property Caption() As String
        Get
            Dim c_name As String
            Dim c_account As String

            ' Trailing spaces are trimmed from both names. With panel name "P", group "1", account
            ' "100", names "Ann" and "Lee" and view "Edit", the caption is "P  1-100 Ann Lee - *
            ' Edit *". PT must already be set.
            c_name = RTrim(first_name) & " " & RTrim(last_name)
            c_account = PT.panel_name_rev_text & "  " & Receiver_Group & "-" & account_number & " "
            Caption = c_account & c_name & " - * " & mCurrentView & " *"
        End Get
    End Property

    'This is the bridge between E2 and the portions of this that are specific to DDE ActiveZones
    Default Public ReadOnly Property DDEActiveZones(ByVal recPanelvalues As ADODB.Recordset, ByVal recNorvibexWords As ADODB.Recordset) As String
        Get
            Dim E As ErrObject

            On Error GoTo PROC_ERR

            ' The panel-specific object is created on first use and reused afterwards.
            If PTSpecific Is Nothing Then PTSpecific = InitializePanelSpecifics()

            ' The parentheses pass the recordset reference by value, so the callee cannot replace
            ' the caller's variable.
            DDEActiveZones = PTSpecific.get_DDEActiveZones(recPanelvalues, CorrectDisplay, (recNorvibexWords))

PROC_EXIT:
            Exit Property

PROC_ERR:
            ' Every error is re-raised with its original number, source and description.
            Select Case Err.Number
                Case Else
                    E = Err
                    Err.Raise(E.Number, E.Source, E.Description)
            End Select
            Resume PROC_EXIT
            Resume
        End Get
    End Property


    'New History method, parameter date
    Public ReadOnly Property History(ByVal date_to As Double, ByVal date_from As Double, ByVal recPanelvalues As ADODB.Recordset) As ADODB.Recordset
        Get
            Dim rstOriginal As New ADODB.Recordset
            Dim lclsHistory As New DBPanelServerDNET.DBHistory

            ' The dates are passed on in the same order, date_to first.
            rstOriginal = lclsHistory.HistoryRec(panel_id, date_to, date_from)

            ' When no history recordset comes back, Nothing is returned instead of a translated
            ' one.
            If Not rstOriginal Is Nothing Then 'don't know if this is really needed
                History = TranslatedHistory(rstOriginal, recPanelvalues)
            Else
                History = rstOriginal
            End If

            lclsHistory = Nothing
            rstOriginal = Nothing
        End Get
    End Property

    Public ReadOnly Property HistoryDates() As ADODB.Recordset
        Get
            Dim rstDates As New ADODB.Recordset
            Dim lclsHistory As New DBPanelServerDNET.DBHistory

            rstDates = lclsHistory.Headings(panel_id)
            HistoryDates = rstDates

            lclsHistory = Nothing
            rstDates = Nothing
        End Get
    End Property

    Public ReadOnly Property SubscriberInfo() As ADODB.Recordset
        Get
            Dim CSfName, CSlName As String
            Dim E As ErrObject

            On Error GoTo ReadErr
            'UPGRADE_WARNING: Couldn't resolve default property of object SubscriberInfo. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            If Not mRecSubscriber Is Nothing Then GoTo GetInfo
            mRecSubscriber = New ADODB.Recordset
            CSfName = ""
            CSlName = ""
            mRecSubscriber = get_DBSubscriber(mAccountId, CSfName, CSlName)
GetInfo:
            'UPGRADE_WARNING: Couldn't resolve default property of object SubscriberInfo. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            'UPGRADE_WARNING: Couldn't resolve default property of object mRecSubscriber. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            SubscriberInfo = mRecSubscriber

ReadOR:
            Exit Property
ReadErr:
            Select Case Err.Number
                Case Else
                    E = Err
                    Err.Raise(E.Number, E.Source, E.Description)
            End Select
            Resume ReadOR
            Resume
        End Get
    End Property

    'Decode the E2 for the specific panel type installed so that readable values
    'can be displayed for the GUI

    '****** get panelvalues () ******
    Public ReadOnly Property PanelValues() As ADODB.Recordset
        Get
            Dim rlcsdv As ADODB.Recordset
            Dim lclsPanelValues As New clsPanelValues

            rlcsdv = New ADODB.Recordset

            'This will set mRecPanelFeatures to the appropriate panel feature record.
            'When decoding the "current" panel, you can use the panel type currently
            'set for this object if you have not selected an alternate with a SetPanelType call.
            If mRecPanelFeatures Is Nothing Then mRecPanelFeatures = New ADODB.Recordset

            'Think this is only needed when first used
            If PT Is Nothing Then
                PT = New PTServerDNET.clsPanelType
                mRecPanelFeatures = PT.panelFeatures(0)
            End If

            ' mE2_current must be set before this property is read.
            rlcsdv = mE2_current.decode(mRecPanelFeatures)              'INBOUNDS 21 126 added fld 138

            ' Adjustments are applied before NewDecode is raised, so handlers see the adjusted
            ' values.
            adjustPanelValues(rlcsdv)

            PanelValues = rlcsdv
            ' NewDecode is raised on every read of this property, because each read decodes again.
            RaiseEvent NewDecode()
        End Get
    End Property

    Public Property NonE2PanelValues() As ADODB.Recordset
        Get
            Dim Cvis_GUINonE2 As New ADODB.Recordset

            ' The non-E2 values are decoded only once. Assigning the property replaces the cached
            ' recordset, and assigning Nothing makes the next read decode again.
            If mRecGUINonE2Values Is Nothing Then
                MobjNonE2 = New clsPanelNonE2
                MobjNonE2.Parent = Me
                mRecGUINonE2Values = MobjNonE2.recValues(PT)
            End If
            NonE2PanelValues = mRecGUINonE2Values
        End Get
        Set(ByVal Value As ADODB.Recordset)
            mRecGUINonE2Values = Value
        End Set
    End Property

    'Display a list of the correct datafields that users should modify to change
    ' the corresponding used fields. This is most often used for customer
    ' support.
    Public ReadOnly Property CorrectDisplay() As ADODB.Recordset
        Get
            Dim lobjCorrectDisplay As E2Utility.clsCorrectDisplay
            Dim e As ErrObject

            On Error GoTo PropErr

            'create the correct display recordset
            If MCorrectDisplay Is Nothing Then
                MCorrectDisplay = New ADODB.Recordset
                lobjCorrectDisplay = New E2Utility.clsCorrectDisplay
                MCorrectDisplay = lobjCorrectDisplay.All(PT.panelFeatures(0))
                lobjCorrectDisplay = Nothing
            End If
            'return the correct display recordset
            CorrectDisplay = MCorrectDisplay

PropOK:
            Exit Property
PropErr:
            Select Case Err.Number
                Case Else
                    e = Err
                    Err.Raise(e.Number, e.Source, e.Description)
            End Select

            Resume PropOK
            Resume
        End Get
    End Property

    ''' <summary>
    ''' Returns -1 when the value is accepted and 0 when it is rejected, raising validationError
    ''' only on rejection. Checks run in order: E2 validation, size, numeric type, then
    ''' panel-specific. The first failure skips every later check, so panel-specific validation
    ''' cannot override an earlier failure. A value that passes the first three checks is still
    ''' rejected unless PanelSpecificValidate returns -1.
    ''' </summary>
    Public Function ValidateValue(ByVal gfid As Integer, ByVal repeat As Short, ByVal newValue As Object) As Short
        Dim panel_info As ADODB.Recordset
        Dim E As Short

        panel_info = PT.panelFeatures(0)

        If Not mE2_current Is Nothing Then
            E = mE2_current.Validate(gfid, panel_info, newValue)
            ' Any nonzero result from the E2 check counts as a failure.
            If E Then GoTo RaiseEEvent
        End If

        'By default, test that the field is not too large
        If Len(newValue) > PT.PF.Size(gfid) Then
            GoTo RaiseEEvent
        End If

        'test if value is a number if appropriate
        If PT.PF.VarType_Renamed(gfid) = -2 Then
            If Not IsNumeric(newValue) Then
                GoTo RaiseEEvent
            End If
        End If

        'Allow any specific panel validation to over ride other errors
        E = PanelSpecificValidate(gfid, repeat, newValue)
        If E = -1 Then GoTo NoEError

RaiseEEvent:
        RaiseEvent validationError()
        ValidateValue = 0
        Exit Function

NoEError:
        ValidateValue = -1
    End Function

End Class
