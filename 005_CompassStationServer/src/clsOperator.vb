' Holds one operator account for the server: id, name, password, user type and a security-option
' array, read through DBOperator and merged with the site's default options, which are fetched
' once and cached per instance. Edits follow a set order: Load or Load_New (or AddNew for a new
' account), then BeginEdit to snapshot values and record the session operator, then setters, then
' ApplyEdit to validate and save or CancelEdit to restore. ApplyEdit and Delete require option 1
' on the session operator and refuse to remove the last master. Preference properties skip this
' cycle and hit the database on each call.
Option Strict Off
Option Explicit On
Imports ADODB
Imports PTServerDNET
Imports SystemUtilityDNET
Imports EncryptDecrypt.EncryptDecryptEngine
Imports DBPanelServerDNET
Imports System.IO
'************************************************************************************
'
'    Class Name:  clsOperator
'
'    Description: Operator Methods and Properties for PT_Server
'************************************************************************************

<System.Runtime.InteropServices.ProgId("clsOperator_NET.clsOperator")> Public Class clsOperator
    ''' <summary>
    ''' Edit-in-progress flag kept as a Short, so True is stored as -1 and False as 0; AddNew and
    ''' BeginEdit set it, CancelEdit and a successful ApplyEdit clear it, and ApplyEdit returns 611
    ''' while it is 0.
    ''' </summary>
    Private mflgEditing As Short
    ''' <summary>
    ''' Set True only at the end of a successful ApplyEdit; the refusal paths in ApplyEdit and
    ''' LastMaster and ApplyEdit's error handler set it False, and IsEditValid exposes it.
    ''' </summary>
    Private mIsValid As Boolean
    ''' <summary>
    ''' True from AddNew until the next successful ApplyEdit; while it is set, ApplyEdit inserts a
    ''' new row instead of updating, but only when the name and password both changed.
    ''' </summary>
    Private mIsNew As Boolean
    ''' <summary>
    ''' Set by Delete once DBOperator.Delete has been called for this operator.
    ''' </summary>
    Private mIsDeleted As Boolean
    ''' <summary>
    ''' Site default option list, filled once by get_DefaultSecurityOptions and used as the template
    ''' for new operators and to fill in options an operator's own rows lack.
    ''' </summary>
    Private mDefaultSecurityOptions() As DBPanelServerDNET.Operator_Renamed.SecurityOptionProps
    ''' <summary>
    ''' Length of the cached default list; 0 means the cache is empty, so get_DefaultSecurityOptions
    ''' and NumAvailableOptions load it again whenever they see 0.
    ''' </summary>
    Private mAvailableOptionsCount As Short

    ''' <summary>
    ''' Property record read from the database; its operator_id is the key used by Refresh and by
    ''' ApplyEdit's SaveName, SavePassword, SaveUser_Type and SaveSecurityOptions calls, and
    ''' LetProperties can overwrite it without touching the working fields.
    ''' </summary>
    Private mProperties As DBPanelServerDNET.Operator_Renamed.OperatorProps
    Private mSavedProperties As DBPanelServerDNET.Operator_Renamed.OperatorProps
    ''' <summary>
    ''' Live option array, indexed from 0, that the loaders build, LetSecurityOptions and
    ''' Let_SecurityOption change, and ApplyEdit saves.
    ''' </summary>
    Private mSecurityOptions() As DBPanelServerDNET.Operator_Renamed.SecurityOptionProps
    ''' <summary>
    ''' Copy of mSecurityOptions taken by BeginEdit; CancelEdit restores from it and LastMaster
    ''' compares option 1 against it.
    ''' </summary>
    Private mSavedSecurityOptions() As DBPanelServerDNET.Operator_Renamed.SecurityOptionProps
    ''' <summary>
    ''' Working name, password and user type; ApplyEdit compares each with its mSaved copy from
    ''' BeginEdit to decide which database writes to make.
    ''' </summary>
    Private mName As String
    ''' <summary>
    ''' After Load this holds the password as stored in the database; ApplyEdit replaces a changed
    ''' password with its encrypted form before saving when encryption is on, which is why
    ''' GetPassWord decrypts it.
    ''' </summary>
    Private mPassword As String
    ''' <summary>
    ''' Values captured by BeginEdit; a field counts as changed only when its working value differs
    ''' from these.
    ''' </summary>
    Private mSavedName As String
    Private mSavedPassword As String
    ''' <summary>
    ''' Operator id from the User_ID column (Load, Load_New) or from the new row (ApplyEdit); the
    ''' preference properties read or write nothing while it is 0 or less.
    ''' </summary>
    Private moperatorId As Integer
    ''' <summary>
    ''' Operator performing the edit, set by AddNew and BeginEdit; ApplyEdit and Delete read its
    ''' option 1 and Delete compares its id, so it must be set before either runs. CancelEdit and
    ''' Delete after a deletion clear it.
    ''' </summary>
    Private mSessionOperator As clsOperator
    Private mUser_Type As String
    Private mSavedUser_Type As String
    ''' <summary>
    ''' Created on first use by the preference properties and reused afterwards; the other methods
    ''' each make their own DBOperator.
    ''' </summary>
    Private mobjDBOperator As DBOperator
    '************************************************************************************
    '
    '    Routine:  PreferenceReceiverGroup
    '
    '    Description: “Get/Set” value of operator receiver group (for initial gui filter)
    '************************************************************************************
    Public Property PreferenceReceiverGroup() As String
        Get
            ' Reads preference key 4 for the loaded operator; with moperatorId 0 or less nothing
            ' is read and the unassigned strPref comes back as Nothing.
            Dim strPref As String
            If moperatorId > 0 Then
                If mobjDBOperator Is Nothing Then
                    mobjDBOperator = New DBOperator
                End If
                If Not mobjDBOperator Is Nothing Then
                    strPref = mobjDBOperator.Preference(4, moperatorId)

                End If
            End If
            Return strPref

        End Get
        Set(ByVal Value As String)
            ' Writes key 4 with an empty default; a SavePreference result of -1 counts as saved,
            ' any other result shows a localized message box, and with no operator loaded a
            ' message is shown instead of a write.
            Dim strDefault As String = ""
            Dim intRetVal As Short
            If moperatorId > 0 Then
                If mobjDBOperator Is Nothing Then
                    mobjDBOperator = New DBPanelServerDNET.DBOperator
                End If
                If Not mobjDBOperator Is Nothing Then
                    intRetVal = mobjDBOperator.SavePreference(4, moperatorId, Value, strDefault)
                    If intRetVal <> -1 Then
                        MsgBox(I18N(1, "operator preference not saved"))
                    End If
                End If
            Else
                MsgBox(I18N(2, "operator not loaded"))
            End If

        End Set
    End Property
    '************************************************************************************
    '
    '    Routine:  PreferenceSubscriberGridLayout
    '
    '    Description: “Get/Set” value of operator subscriber grid layout
    '************************************************************************************
    Public Property PreferenceSubscriberGridLayout() As String
        Get
            ' Uses the separate LayoutPreference call with key 8; Nothing is returned when no
            ' operator is loaded.
            Dim strPref As String
            If moperatorId > 0 Then
                If mobjDBOperator Is Nothing Then
                    mobjDBOperator = New DBOperator
                End If
                If Not mobjDBOperator Is Nothing Then
                    strPref = mobjDBOperator.LayoutPreference(8, moperatorId)

                End If
            End If
            Return strPref

        End Get
        Set(ByVal Value As String)
            ' Saves key 8 through SaveLayoutPreference; unlike the other preference setters, an
            ' unloaded operator (id 0 or less) is skipped without any message.
            Dim strDefault As String = ""
            Dim intRetVal As Short
            If moperatorId > 0 Then
                If mobjDBOperator Is Nothing Then
                    mobjDBOperator = New DBPanelServerDNET.DBOperator
                End If
                If Not mobjDBOperator Is Nothing Then
                    intRetVal = mobjDBOperator.SaveLayoutPreference(8, moperatorId, Value, strDefault)
                    If intRetVal <> -1 Then
                        MsgBox(I18N(1, "operator preference not saved"))
                    End If
                End If
            End If

        End Set
    End Property
    '************************************************************************************
    '
    '    Routine:  PreferenceSort
    '
    '    Description: “Get/Set” value of operator sort order (for initial gui sort order)
    '************************************************************************************
    Public Property PreferenceSort() As Short
        Get
            ' Reads key 1 as text and converts it: a numeric string such as "3" gives 3, while
            ' Nothing, an empty string or non-numeric text gives 0.
            Dim strPref As String
            Dim intPref As Short
            If moperatorId > 0 Then
                If mobjDBOperator Is Nothing Then
                    mobjDBOperator = New DBOperator
                End If
                If Not mobjDBOperator Is Nothing Then
                    strPref = mobjDBOperator.Preference(1, moperatorId)

                End If
            End If
            If IsNumeric(strPref) Then
                ' Option Strict Off lets the numeric string convert implicitly to Short here.
                intPref = strPref
            Else
                intPref = 0
            End If
            Return intPref

        End Get
        Set(ByVal Value As Short)
            ' The Short is turned into text implicitly, so 3 becomes "3", because SavePreference
            ' takes a string value.
            Dim strValue As String = Value
            Dim strDefault As String = ""
            Dim intRetVal As Short
            If moperatorId > 0 Then
                If mobjDBOperator Is Nothing Then
                    mobjDBOperator = New DBPanelServerDNET.DBOperator
                End If
                If Not mobjDBOperator Is Nothing Then
                    intRetVal = mobjDBOperator.SavePreference(1, moperatorId, strValue, strDefault)
                    If intRetVal <> -1 Then
                        MsgBox(I18N(1, "operator preference not saved"))
                    End If
                End If
            Else
                MsgBox(I18N(2, "operator not loaded"))
            End If

        End Set
    End Property
    '************************************************************************************
    '
    '    Routine:  PreferenceSave
    '
    '    Description: “Get/Set” value of operator save preference
    '************************************************************************************
    Public Property PreferenceSave() As Short
        Get
            ' Same read-and-convert path as PreferenceSort but for key 5; a missing or non-numeric
            ' value yields 0.
            Dim strPref As String
            Dim intPref As Short
            If moperatorId > 0 Then
                If mobjDBOperator Is Nothing Then
                    mobjDBOperator = New DBOperator
                End If
                If Not mobjDBOperator Is Nothing Then
                    strPref = mobjDBOperator.Preference(5, moperatorId)

                End If
            End If
            If IsNumeric(strPref) Then
                intPref = strPref
            Else
                intPref = 0
            End If
            Return intPref

        End Get
        Set(ByVal Value As Short)
            ' Stores key 5 as text; -1 from SavePreference means saved, anything else raises a
            ' message box.
            Dim strValue As String = Value
            Dim strDefault As String = ""
            Dim intRetVal As Short
            If moperatorId > 0 Then
                If mobjDBOperator Is Nothing Then
                    mobjDBOperator = New DBPanelServerDNET.DBOperator
                End If
                If Not mobjDBOperator Is Nothing Then
                    intRetVal = mobjDBOperator.SavePreference(5, moperatorId, strValue, strDefault)
                    If intRetVal <> -1 Then
                        MsgBox(I18N(1, "operator preference not saved"))
                    End If
                End If
            Else
                MsgBox(I18N(2, "operator not loaded"))
            End If

        End Set
    End Property
    '************************************************************************************
    '
    '    Routine:  PreferenceBeginsWith
    '
    '    Description: “Get/Set” value of operator beginswith filter
    '************************************************************************************
    Public Property PreferenceBeginsWith() As String
        Get
            ' Reads key 2 and returns the stored text unchanged, with no numeric conversion;
            ' Nothing when no operator is loaded.
            Dim strPref As String
            If moperatorId > 0 Then
                If mobjDBOperator Is Nothing Then
                    mobjDBOperator = New DBOperator
                End If
                If Not mobjDBOperator Is Nothing Then
                    strPref = mobjDBOperator.Preference(2, moperatorId)

                End If
            End If

            Return strPref

        End Get
        Set(ByVal Value As String)
            ' Writes key 2 with an empty default, using the same success test and messages as the
            ' other string preferences.
            Dim strDefault As String = ""
            Dim intRetVal As Short
            If moperatorId > 0 Then
                If mobjDBOperator Is Nothing Then
                    mobjDBOperator = New DBPanelServerDNET.DBOperator
                End If
                If Not mobjDBOperator Is Nothing Then
                    intRetVal = mobjDBOperator.SavePreference(2, moperatorId, Value, strDefault)
                    If intRetVal <> -1 Then
                        MsgBox(I18N(1, "operator preference not saved"))
                    End If
                End If
            Else
                MsgBox(I18N(2, "operator not loaded"))
            End If

        End Set
    End Property
    '************************************************************************************
    '
    '    Property:  Name
    '
    '    Description: “Get/Set” value of operator Name
    '************************************************************************************
    Public Property Name() As String
        Get
            Name = mName
        End Get
        Set(ByVal Value As String)
            mName = Value
        End Set
    End Property
    '************************************************************************************
    '
    '    Routine:  id
    '
    '    Description: value of operator id
    '************************************************************************************
    Public ReadOnly Property id() As Integer
        Get
            id = moperatorId
        End Get
    End Property
    '************************************************************************************
    '
    '    Routine:  NumAvailableOptions
    '
    '    Description: returns number of available securityoptions
    '************************************************************************************
    Public ReadOnly Property NumAvailableOptions() As Short
        Get
            ' Starts at -1 so that a filled cache (count above 0) skips the load and still returns
            ' the count; on an empty cache get_DefaultSecurityOptions returns -1 after loading, so
            ' both paths return mAvailableOptionsCount. If the site has no default options the
            ' count stays 0 and every read loads again.
            Dim lngRetStatus As Short = -1
            If mAvailableOptionsCount = 0 Then
                lngRetStatus = get_DefaultSecurityOptions()
            End If
            If Not lngRetStatus = 0 Then
                NumAvailableOptions = mAvailableOptionsCount
            End If

        End Get
    End Property
    '************************************************************************************
    '
    '    Routine:  IsEditValid
    '
    '    Description: "get" .valid(operator edit has been applied)
    '************************************************************************************
    Public ReadOnly Property IsEditValid() As Boolean
        Get
            ' Reports whether the last ApplyEdit finished; refusals and errors leave it False.
            IsEditValid = mIsValid
        End Get
    End Property
    '************************************************************************************
    '
    '    Property:  SecurityOption(option_id)
    '
    '    Description: “Get” value for a specific option_id
    '************************************************************************************
    Default Public ReadOnly Property SecurityOption(ByVal option_id As Integer) As Short
        Get
            ' Looks the id up in the live option array through getOptionValue; the loaders treat a
            ' result of 610 from that call as the id not being present, so callers can receive 610
            ' for an unknown id.
            SecurityOption = Operator_Renamed.getOptionValue(option_id, mSecurityOptions)
        End Get
    End Property
    '************************************************************************************
    '
    '    Routine:  .password
    '
    '    Description: operator password -set value
    '************************************************************************************
    Public WriteOnly Property password() As String
        Set(ByVal Value As String)
            ' The value is stored exactly as given; ApplyEdit encrypts it only when it differs
            ' from the saved password and encryption is enabled.
            mPassword = Value
        End Set
    End Property
    ''' <summary>
    ''' Each read asks the database whether encryption is on and decrypts mPassword when it is,
    ''' relying on mPassword holding the stored form, as it does after Load and ApplyEdit.
    ''' </summary>
    Public ReadOnly Property GetPassWord() As Object
        Get

            If isPasswordEncrypted() Then
                Return Decrypt(mPassword, True)
            Else
                Return mPassword
            End If
        End Get

    End Property

    '************************************************************************************
    '
    '    Property:  User_Type
    '
    '    Description: operator user_Type
    '************************************************************************************
    Public WriteOnly Property user_Type() As String
        Set(ByVal Value As String)
            ' Stored as text; ApplyEdit compares it to mSavedUser_Type to decide whether
            ' SaveUser_Type runs.
            mUser_Type = Value
        End Set
    End Property
    ''' <summary>
    ''' Returns the working user type, which Load_New fills from User_type_id and sets to "0" when
    ''' that column is null.
    ''' </summary>
    Public ReadOnly Property GetUser_Type() As Object
        Get
            Return mUser_Type
        End Get

    End Property
    '************************************************************************************
    '
    '    Routine:  ExportFile
    '
    '    Description:calls export function in siteserver
    '************************************************************************************
    Public ReadOnly Property ExportFile(ByVal operatorId As Integer) As Byte()
        Get
            ' Exports by the operatorId argument, not the loaded id; any error from ExportOperator
            ' is raised again with its original number, source and description.
            On Error GoTo ErrorHandler
            Dim ExportString() As Byte = ImportExportOperator.ExportOperator(operatorId)
Done:
            Return ExportString
ErrorHandler:
            Select Case Err.Number
                Case Else
                    Err.Raise(Err.Number, Err.Source, Err.Description)
            End Select
            Resume Done
        End Get
    End Property
    '************************************************************************************
    '
    '    Routine:  Refresh
    '
    '    Description: Refreshs the operator security options and properties
    '************************************************************************************
    Public Function Refresh() As Short

        ' Reloads by mProperties.operator_id: Load fills properties and options, then Load_New
        ' repeats the read and adds the user type, so the final state is Load_New's. Returns -1
        ' whether or not a row was found; a missing row leaves the earlier values in place.
        Load(mProperties.operator_id)
        Load_New(mProperties.operator_id)

        Refresh = -1
    End Function
    '************************************************************************************
    '
    '    Routine:  CheckNameAlreadyExists
    '
    '    Description: Checks if operator name already exists in database
    '************************************************************************************
    Private Function CheckNameAlreadyExists(ByVal Name As String) As Short
        ' Returns 606 when DBnameExists gives -1 and 0 for any other result; ApplyEdit calls it
        ' only after seeing that the trimmed, upper-cased name differs from the saved one.
        Dim objDBOperator As DBOperator = New DBOperator

        Dim intTempArray As Short
        Dim lngRetStatus As Short

        intTempArray = objDBOperator.DBnameExists(Name)
        If intTempArray = -1 Then
            lngRetStatus = 606
        Else
            lngRetStatus = 0
        End If
        If Not objDBOperator Is Nothing Then
            objDBOperator = Nothing
        End If

        CheckNameAlreadyExists = lngRetStatus
    End Function
    '************************************************************************************
    '
    '    Routine:  get_DefaultSecurityOptions
    '
    '    Description: returns the generic Security Options
    '************************************************************************************
    Public Function get_DefaultSecurityOptions() As Short
        ' Loads the site defaults once per instance: with a filled cache it exits at once and
        ' returns 0, otherwise it converts clsSite's recordset through SetDefaultPropsFromRec,
        ' records the length and returns -1. Load, Load_New, AddNew, SyncOperator and ApplyEdit
        ' call it before reading mDefaultSecurityOptions.
        Dim objSite As clsSite
        Dim lngRetStatus As Short


        If mAvailableOptionsCount > 0 Then
            Exit Function
        End If

        objSite = New clsSite
        Dim rsTempRecordset As Recordset = New Recordset

        rsTempRecordset = objSite.OperatorDefaultSecurityOptions

        lngRetStatus = Operator_Renamed.SetDefaultPropsFromRec(rsTempRecordset, mDefaultSecurityOptions)
        mAvailableOptionsCount = mDefaultSecurityOptions.Length
        get_DefaultSecurityOptions = -1

        If Not objSite Is Nothing Then
            objSite = Nothing
        End If
        If Not rsTempRecordset Is Nothing Then
            rsTempRecordset = Nothing
        End If
    End Function

    '************************************************************************************
    '
    '    Routine:  GetDBPassword
    '
    '    Description: returns the password for a given name.
    '************************************************************************************
    Public Function GetDBPassword(ByRef Name As String) As String
        ' Looks up the stored password for a name through DBOperator.password; the name is passed
        ' with whatever case the caller gives, which is why Validate upper-cases it first. Errors
        ' are raised again unchanged.
        On Error GoTo ErrorHandler

        Dim objDBOperator As DBOperator = New DBOperator

        GetDBPassword = objDBOperator.password(Name)
Done:
        If Not objDBOperator Is Nothing Then
            objDBOperator = Nothing
        End If
        Exit Function
ErrorHandler:
        Select Case Err.Number
            Case Else
                Err.Raise(Err.Number, Err.Source, Err.Description)
        End Select
        Resume Done

    End Function
    '************************************************************************************
    '
    '    Routine:  isPasswordEncrypted
    '
    '    Description: returns a bool value determining if the system has password encrypted on or of
    '************************************************************************************
    Public Function isPasswordEncrypted() As Boolean
        ' Queried afresh on every call through a new DBOperator; nothing about the setting is kept
        ' on this instance.
        On Error GoTo ErrorHandler

        Dim objDBOperator As DBOperator = New DBOperator

        isPasswordEncrypted = objDBOperator.ispasswordEncrypted
Done:
        If Not objDBOperator Is Nothing Then
            objDBOperator = Nothing
        End If
        Exit Function
ErrorHandler:
        Select Case Err.Number
            Case Else
                Err.Raise(Err.Number, Err.Source, Err.Description)
        End Select
        Resume Done

    End Function

    '************************************************************************************
    '
    '    Property:  Validate
    '
    '    Description: compares name and password against database
    '                 Returns True if the values are identicle
    '                 Useful for find name and validating the password
    '************************************************************************************
    Public Function Validate(ByRef Name As String, ByRef password As String) As Boolean
        ' Compares without regard to case: the name is upper-cased for the lookup, the stored
        ' password is decrypted when encryption is on, then both sides are upper-cased. Example:
        ' stored text "Secret" and input "SECRET" give True; a Nothing or empty stored password
        ' gives False.
        On Error GoTo ErrorHandler
        Dim strTempPassword As String
        Dim blnRetVal As Boolean
        blnRetVal = False
        strTempPassword = GetDBPassword(UCase(Name)) 'make sure it is upper case !
        ' Exit Function here returns the function's default value, False.
        If IsNothing(strTempPassword) Then
            Exit Function
        End If
        If strTempPassword.Length > 0 Then
            If isPasswordEncrypted() Then
                strTempPassword = Decrypt(strTempPassword, True)
            End If
            If Not UCase(password) = UCase(strTempPassword) Then
                blnRetVal = False
            Else
                blnRetVal = True
            End If
        End If
Done:
        Return blnRetVal
ErrorHandler:
        Select Case Err.Number
            Case Else
                Err.Raise(Err.Number, Err.Source, Err.Description)
        End Select
        Resume Done
    End Function
    '************************************************************************************
    '
    '    Routine:  Load
    '
    '    Description: Load the savedOperator thus creating SavedProperties and savedSecurityoptions
    ' Also loads inmemory parameters
    '************************************************************************************
    Public Sub Load(ByVal operator_id As Integer, Optional ByRef Name As String = "", Optional ByRef password As String = "")
        ' Reads the operator row for the given id with the upper-cased, right-trimmed name and
        ' password, copies it into both mProperties and the working fields, then builds
        ' mSecurityOptions from the operator's option rows and adds any default options they lack.
        ' When no row comes back the instance keeps its earlier values.
        On Error GoTo ErrorHandler
        Dim intRowCount As Short
        Dim tempOperatorSecurityOptionIdFld As Field
        Dim tempOperatorSecurityOptionValueFld As Field
        Dim counter As Short
        Dim strName As String
        Dim strPassword As String
        Dim objDBOperator As DBOperator
        Dim lngRetStatus As Short
        Dim strDefaultOperatorProperties As String
        Dim tempOperatorProperties As DBPanelServerDNET.Operator_Renamed.OperatorProps

        lngRetStatus = Operator_Renamed.Map_OperatorProperties_to_str(tempOperatorProperties, strDefaultOperatorProperties)
        strName = UCase$(RTrim(Name))
        strPassword = UCase$(RTrim(password))

        tempOperatorProperties.operator_id = operator_id
        tempOperatorProperties.Name = strName
        tempOperatorProperties.password = strPassword


        objDBOperator = New DBOperator

        Dim rsOperatorProperties As Recordset = New Recordset

        rsOperatorProperties = objDBOperator.DBOperatorProperties(tempOperatorProperties)
        If Not rsOperatorProperties Is Nothing Then
            If Not rsOperatorProperties.EOF Then
                mProperties.operator_id = rsOperatorProperties.Fields("User_ID").Value
                mProperties.Name = "" & rsOperatorProperties.Fields("Name").Value
                mProperties.password = "" & rsOperatorProperties.Fields("password").Value

                moperatorId = rsOperatorProperties.Fields("User_ID").Value
                mName = "" & rsOperatorProperties.Fields("Name").Value
                mPassword = "" & rsOperatorProperties.Fields("password").Value
                ' The recordset variable is reused for the option rows; the property columns have
                ' already been copied out, so replacing it loses nothing.
                rsOperatorProperties = objDBOperator.DBOperatorSecurityOptions(mProperties.operator_id)

                If Not rsOperatorProperties.EOF Then
                    ' Field objects are taken once and read again after each MoveNext, since an
                    ' ADO Field's Value follows the current row.
                    tempOperatorSecurityOptionIdFld = rsOperatorProperties.Fields("Global_Option_Id")
                    tempOperatorSecurityOptionValueFld = rsOperatorProperties.Fields("Value")

                    ' The array is sized from RecordCount, and counter starts at -1, so rows fill
                    ' indexes 0 to RecordCount-1 in order.
                    intRowCount = rsOperatorProperties.RecordCount
                    ReDim mSecurityOptions(intRowCount - 1)

                    rsOperatorProperties.MoveFirst()
                    counter = -1
                    While Not rsOperatorProperties.EOF
                        counter = counter + 1
                        With mSecurityOptions(counter)
                            .option_id = tempOperatorSecurityOptionIdFld.Value
                            .Value = tempOperatorSecurityOptionValueFld.Value
                        End With
                        rsOperatorProperties.MoveNext()
                    End While     'MoveNext
                End If

                ' Defaults must be loaded before the merge below, which reads
                ' mDefaultSecurityOptions.Length.
                lngRetStatus = get_DefaultSecurityOptions()
                Dim defaultoptions_count As Short = mDefaultSecurityOptions.Length
                Dim x As Integer
                If intRowCount = 0 Then 'The operator has no options in the OperatorSecurityTable
                    ' With no option rows, intRowCount is still 0 and every default is copied over
                    ' one for one.
                    x = defaultoptions_count - 1
                    ReDim Preserve mSecurityOptions(x)
                    For counter = 0 To x
                        mSecurityOptions(counter).option_id = mDefaultSecurityOptions(counter).option_id
                        mSecurityOptions(counter).Value = mDefaultSecurityOptions(counter).Value
                    Next
                ElseIf intRowCount <> defaultoptions_count Then
                    ' When the row count differs from the default count, the array grows to the
                    ' default count and each default id that getOptionValue reports as 610 goes
                    ' into the next slot after the loaded rows. Example: rows for ids 1, 2, 4 with
                    ' defaults 1 to 5 give five slots ending with ids 3 and 5 at indexes 3 and 4.
                    ' Equal counts skip the merge.
                    ReDim Preserve mSecurityOptions(defaultoptions_count - 1)

                    For counter = 0 To defaultoptions_count - 1
                        Dim optionID As Integer = mDefaultSecurityOptions(counter).option_id

                        lngRetStatus = Operator_Renamed.getOptionValue(optionID, mSecurityOptions)
                        If lngRetStatus = 610 Then
                            intRowCount = intRowCount + 1
                            Dim x2 As Integer = intRowCount - 1
                            mSecurityOptions(x2).option_id = mDefaultSecurityOptions(counter).option_id
                            mSecurityOptions(x2).Value = mDefaultSecurityOptions(counter).Value
                        End If
                    Next
                End If
            End If
        End If
Done:
        ' Cleanup and the dump below also run when no operator row was found, since both paths
        ' reach Done.
        rsOperatorProperties = Nothing
        objDBOperator = Nothing

        'check operator values to make sure they are good
        Dim objIniFile As New clsIniFile
        ' Both arrays must exist before dumping; the install folder comes from the ini key, with
        ' c:\compass used when the key is absent.
        If Not objIniFile Is Nothing And Not mDefaultSecurityOptions Is Nothing And Not mSecurityOptions Is Nothing Then
            Dim strInstallFolderPath As String
            strInstallFolderPath = objIniFile.ini_get("InstallationInfo", "InstalledPath", "c:\compass")
            ' Writes one tab-separated line per default option (index, option_id, value),
            ' replacing any earlier file of that name.
            Dim sOut As New StreamWriter(strInstallFolderPath & "\Storage\VBNet_clsOpLoad.txt")

            For counter = 0 To mDefaultSecurityOptions.Length - 1
                sOut.WriteLine(counter & vbTab & _
                    mDefaultSecurityOptions(counter).option_id & vbTab & _
                    mDefaultSecurityOptions(counter).Value)
            Next
            sOut.Close()
            sOut.Dispose()
            ' A second file gets the merged option array in the same three-column form, so the two
            ' files line up index by index.
            sOut = New StreamWriter(strInstallFolderPath & "\Storage\VBNet_clsOp_Load_Final.txt")
            For counter = 0 To mSecurityOptions.Length - 1
                sOut.WriteLine(counter & vbTab & _
                    mSecurityOptions(counter).option_id & vbTab & _
                    mSecurityOptions(counter).Value)
            Next
            sOut.Close()
            sOut.Dispose()
        End If


        Exit Sub

ErrorHandler:
        ' Every error number, 9 included, is raised again with its original number, source and
        ' description.
        Select Case Err.Number
            Case 9
                Err.Raise(Err.Number, Err.Source, Err.Description)
            Case Else
                Err.Raise(Err.Number, Err.Source, Err.Description)
        End Select
        Resume Done
    End Sub

    '************************************************************************************
    '
    '    Routine:  Load_New
    '
    '    Description: Load the savedOperator thus creating SavedProperties and savedSecurityoptions
    ' Also loads inmemory parameters
    '************************************************************************************
    Public Sub Load_New(ByVal operator_id As Integer, Optional ByRef Name As String = "", Optional ByRef password As String = "", Optional ByVal user_Type As Integer = 0)
        ' Follows Load step for step but queries DBOperatorProperties1 with the user type as well,
        ' and also reads User_type_id into mProperties and mUser_Type.
        On Error GoTo ErrorHandler
        Dim intRowCount As Short
        Dim tempOperatorSecurityOptionIdFld As Field
        Dim tempOperatorSecurityOptionValueFld As Field
        Dim counter As Short
        Dim strName As String
        Dim strPassword As String
        Dim strUserType As String
        Dim objDBOperator As DBOperator
        Dim lngRetStatus As Short
        Dim strDefaultOperatorProperties As String
        Dim tempOperatorProperties As DBPanelServerDNET.Operator_Renamed.OperatorProps

        lngRetStatus = Operator_Renamed.Map_OperatorProperties_to_str(tempOperatorProperties, strDefaultOperatorProperties)
        strName = UCase$(RTrim(Name))
        strPassword = UCase$(RTrim(password))
        strUserType = user_Type
        tempOperatorProperties.operator_id = operator_id
        tempOperatorProperties.Name = strName
        tempOperatorProperties.password = strPassword
        tempOperatorProperties.User_type_id = user_Type


        objDBOperator = New DBOperator

        Dim rsOperatorProperties As Recordset = New Recordset

        rsOperatorProperties = objDBOperator.DBOperatorProperties1(tempOperatorProperties)
        If Not rsOperatorProperties Is Nothing Then
            If Not rsOperatorProperties.EOF Then
                mProperties.operator_id = rsOperatorProperties.Fields("User_ID").Value
                mProperties.Name = "" & rsOperatorProperties.Fields("Name").Value
                mProperties.password = "" & rsOperatorProperties.Fields("password").Value
                ' The null test avoids assigning DBNull to the record; a null type becomes "0".
                If rsOperatorProperties.Fields("User_type_id").Value IsNot DBNull.Value Then
                    mProperties.User_type_id = rsOperatorProperties.Fields("User_type_id").Value

                Else
                    mProperties.User_type_id = "0"
                End If

                moperatorId = rsOperatorProperties.Fields("User_ID").Value
                mName = "" & rsOperatorProperties.Fields("Name").Value
                mPassword = "" & rsOperatorProperties.Fields("password").Value
                ' mUser_Type gets the text form, so 3 becomes "3" and ApplyEdit's comparison with
                ' mSavedUser_Type is a string comparison.
                If rsOperatorProperties.Fields("User_type_id").Value IsNot DBNull.Value Then
                    mUser_Type = "" & rsOperatorProperties.Fields("User_type_id").Value
                Else
                    mUser_Type = "0"
                End If

                ' Option rows are read into mSecurityOptions from index 0 exactly as in Load.
                rsOperatorProperties = objDBOperator.DBOperatorSecurityOptions(mProperties.operator_id)

                If Not rsOperatorProperties.EOF Then
                    tempOperatorSecurityOptionIdFld = rsOperatorProperties.Fields("Global_Option_Id")
                    tempOperatorSecurityOptionValueFld = rsOperatorProperties.Fields("Value")

                    intRowCount = rsOperatorProperties.RecordCount
                    ReDim mSecurityOptions(intRowCount - 1)

                    rsOperatorProperties.MoveFirst()
                    counter = -1
                    While Not rsOperatorProperties.EOF
                        counter = counter + 1
                        With mSecurityOptions(counter)
                            .option_id = tempOperatorSecurityOptionIdFld.Value
                            .Value = tempOperatorSecurityOptionValueFld.Value
                        End With
                        rsOperatorProperties.MoveNext()
                    End While     'MoveNext
                End If

                lngRetStatus = get_DefaultSecurityOptions()
                Dim defaultoptions_count As Short = mDefaultSecurityOptions.Length
                Dim x As Integer
                If intRowCount = 0 Then 'The operator has no options in the OperatorSecurityTable
                    x = defaultoptions_count - 1
                    ReDim Preserve mSecurityOptions(x)
                    For counter = 0 To x
                        mSecurityOptions(counter).option_id = mDefaultSecurityOptions(counter).option_id
                        mSecurityOptions(counter).Value = mDefaultSecurityOptions(counter).Value
                    Next
                ElseIf intRowCount <> defaultoptions_count Then
                    ' Grows to the default count and appends each default id that getOptionValue
                    ' reports as 610 after the loaded rows, as Load does.
                    ReDim Preserve mSecurityOptions(defaultoptions_count - 1)

                    For counter = 0 To defaultoptions_count - 1
                        Dim optionID As Integer = mDefaultSecurityOptions(counter).option_id

                        lngRetStatus = Operator_Renamed.getOptionValue(optionID, mSecurityOptions)
                        If lngRetStatus = 610 Then
                            intRowCount = intRowCount + 1
                            Dim x2 As Integer = intRowCount - 1
                            mSecurityOptions(x2).option_id = mDefaultSecurityOptions(counter).option_id
                            mSecurityOptions(x2).Value = mDefaultSecurityOptions(counter).Value
                        End If
                    Next
                End If
            End If
        End If
' As in Load, the dump files are rewritten whether or not a row was found, and since the file
' names are the same, Refresh ends with Load_New's output.
Done:
        rsOperatorProperties = Nothing
        objDBOperator = Nothing

        'check operator values to make sure they are good
        Dim objIniFile As New clsIniFile
        If Not objIniFile Is Nothing And Not mDefaultSecurityOptions Is Nothing And Not mSecurityOptions Is Nothing Then
            Dim strInstallFolderPath As String
            strInstallFolderPath = objIniFile.ini_get("InstallationInfo", "InstalledPath", "c:\compass")
            Dim sOut As New StreamWriter(strInstallFolderPath & "\Storage\VBNet_clsOpLoad.txt")

            For counter = 0 To mDefaultSecurityOptions.Length - 1
                sOut.WriteLine(counter & vbTab & _
                    mDefaultSecurityOptions(counter).option_id & vbTab & _
                    mDefaultSecurityOptions(counter).Value)
            Next
            sOut.Close()
            sOut.Dispose()
            sOut = New StreamWriter(strInstallFolderPath & "\Storage\VBNet_clsOp_Load_Final.txt")
            For counter = 0 To mSecurityOptions.Length - 1
                sOut.WriteLine(counter & vbTab & _
                    mSecurityOptions(counter).option_id & vbTab & _
                    mSecurityOptions(counter).Value)
            Next
            sOut.Close()
            sOut.Dispose()
        End If


        Exit Sub

ErrorHandler:
        ' All error numbers are raised again unchanged.
        Select Case Err.Number
            Case 9
                Err.Raise(Err.Number, Err.Source, Err.Description)
            Case Else
                Err.Raise(Err.Number, Err.Source, Err.Description)
        End Select
        Resume Done
    End Sub
    '************************************************************************************
    '
    '    Routine:  Add
    '
    '    Description: allows for the addition a New Operator Record
    '************************************************************************************
    Public Function AddNew(ByRef SessionOperator As clsOperator) As Short
        ' Prepares a new, unsaved operator: sets the editing and new flags, records the session
        ' operator, blanks name, password and type, and copies the defaults into mSecurityOptions.
        ' Nothing is written until ApplyEdit, which inserts the row only when both name and
        ' password differ from the saved copies.
        LogTraceInfo(0, "CompassStationServer->clsOperator->AddNew", "Function Entry")
        Dim default_options_count, counter As Short
        Dim lngRetStatus As Short

        mIsValid = False
        mSessionOperator = SessionOperator
        mflgEditing = True
        mIsNew = True
        mName = ""
        mPassword = ""
        mUser_Type = ""
        lngRetStatus = get_DefaultSecurityOptions()
        ' UBound gives the last index, not the count, so the inclusive loop copies every default;
        ' with 30 defaults it is 29 and indexes 0 to 29 are filled.
        default_options_count = UBound(mDefaultSecurityOptions)
        LogTraceInfo(0, "CompassStationServer->clsOperator->AddNew", "available_options_count=" & default_options_count)

        ReDim mSecurityOptions(default_options_count)
        For counter = 0 To default_options_count
            mSecurityOptions(counter).option_id = mDefaultSecurityOptions(counter).option_id
            mSecurityOptions(counter).Value = mDefaultSecurityOptions(counter).Value
        Next
        ' Returns -1 (VB True) every time.
        lngRetStatus = -1
        LogTraceInfo(0, "CompassStationServer->clsOperator->AddNew", "Function Exit")
        AddNew = lngRetStatus
    End Function
    '************************************************************************************
    '
    '    Routine:  Delete
    '
    '    Description: Flags the operator to be deleted
    '                 when the site database is next updated
    '************************************************************************************
    Public Function Delete() As Short
        ' Checks run in order: the session operator must have option 1 (else 612), may not delete
        ' itself (613), the change must not remove the last master (608 from LastMaster), and the
        ' target must not be logged in (614). Only then is the row deleted, mIsDeleted set and
        ' DBOperator.Delete's status returned.
        On Error GoTo ErrorHandler

        Dim objDBOperator As DBOperator
        Dim lngRetStatus As Short

        LogTraceInfo(0, "CompassStationServer->clsOperator->Delete", "Function Entry")
        ' SecurityOption returns a Short, so any non-zero value passes; mSessionOperator must
        ' already have been set by AddNew or BeginEdit.
        If mSessionOperator.SecurityOption(1) Then

            If mSessionOperator.id = moperatorId Then
                lngRetStatus = 613
                GoTo Done
            End If
            ' LastMaster returns 0 when a master remains, so only 608 stops the delete; otherwise
            ' its status is replaced by the delete result.
            lngRetStatus = LastMaster()
            If Not (lngRetStatus = 608) Then
                objDBOperator = New DBOperator

                If Not objDBOperator.CheckIfOperatorIsLoggedIn(moperatorId) Then
                    lngRetStatus = objDBOperator.Delete(moperatorId)
                    mIsDeleted = True
                Else
                    lngRetStatus = 614
                    GoTo Done
                End If
                mSessionOperator = Nothing
            End If
        Else
            lngRetStatus = 612
        End If
Done:
        LogTraceInfo(0, "CompassStationServer->clsOperator->Delete", "Function Exit")
        Delete = lngRetStatus
        If Not objDBOperator Is Nothing Then
            objDBOperator = Nothing
        End If
        Exit Function
ErrorHandler:
        ' Errors are logged and raised again with their original number.
        LogTraceError(0, "CompassStationServer->clsOperator->Delete", Err.Description, Err.Number)
        Select Case Err.Number
            Case Else
                Err.Raise(Err.Number, Err.Source, Err.Description)
        End Select
        Resume Done

    End Function
    '************************************************************************************
    '
    '    Routine:  BeginEdit
    '
    '    Description: Begins editing the operator
    '************************************************************************************
    Public Sub BeginEdit(ByVal SessionOperator As clsOperator)
        ' Copies the working name, password, type and option array into the saved fields, then
        ' records the session operator and sets the edit flag. mSecurityOptions must already exist
        ' from Load, Load_New or AddNew, because its Length is read with no error handler in
        ' place.
        Dim counter, options_Count As Short
        mSavedName = mName
        mSavedPassword = mPassword
        mSavedUser_Type = mUser_Type
        LogTraceInfo(0, "CompassStationServer->clsOperator->BeginEdit", "Function Entry")
        'SAVED SECURITY OPTIONS
        options_Count = mSecurityOptions.Length
        LogTraceInfo(0, "CompassStationServer->clsOperator->BeginEdit", "options_count=" & CStr(options_Count))
        ' An empty option array leaves mSavedSecurityOptions as it was.
        If options_Count > 0 Then
            ReDim mSavedSecurityOptions(options_Count - 1)
            For counter = 0 To options_Count - 1 'Must save all options (except defaults)
                mSavedSecurityOptions(counter).option_id = mSecurityOptions(counter).option_id
                mSavedSecurityOptions(counter).Value = mSecurityOptions(counter).Value
            Next counter
        End If

        ' Kept for ApplyEdit and Delete, which check this operator's option 1 and id.
        mSessionOperator = SessionOperator
        mflgEditing = True
        LogTraceInfo(0, "CompassStationServer->clsOperator->BeginEdit", "mflgEditing=" & CStr(mflgEditing))
        LogTraceInfo(0, "CompassStationServer->clsOperator->BeginEdit", "Function Exit")

    End Sub
    '************************************************************************************
    '
    '    Routine:  CancelEdit
    '
    '    Description: clears the variables if an edit containing Operator properties
    '                 has been canceled
    '************************************************************************************
    Public Sub CancelEdit()
        ' Acts only while mflgEditing is set: puts back the saved name, password and type,
        ' rebuilds mSecurityOptions from the snapshot, releases the session operator and clears
        ' the flag.
        Dim options_count, counter As Short
        On Error GoTo ErrorHandler
        LogTraceInfo(0, "CompassStationServer->clsOperator->CancelEdit", "Function Entry")
        If mflgEditing Then

            'restore The Operator Properties Before Edit
            mName = mSavedName
            mPassword = mSavedPassword
            mUser_Type = mSavedUser_Type
            LogTraceInfo(0, "CompassStationServer->clsOperator->CancelEdit", "Name=" & mName)
            LogTraceInfo(0, "CompassStationServer->clsOperator->CancelEdit", "Password=*****")

            'RESTORE SECURITY OPTIONS
            options_count = UBound(mSavedSecurityOptions) + 1
            LogTraceInfo(0, "CompassStationServer->clsOperator->CancelEdit", "options_Count=" & CStr(options_count))
            ' UBound plus one is the snapshot length; the array is rebuilt element by element, so
            ' later changes to mSecurityOptions leave the snapshot untouched.
            If options_count > 0 Then
                ReDim mSecurityOptions(options_count - 1)
                For counter = 0 To options_count - 1
                    mSecurityOptions(counter).option_id = mSavedSecurityOptions(counter).option_id
                    mSecurityOptions(counter).Value = mSavedSecurityOptions(counter).Value
                Next
            End If
            mSessionOperator = Nothing
            mflgEditing = False
            LogTraceInfo(0, "CompassStationServer->clsOperator->CancelEdit", "mflgEditing=" & CStr(mflgEditing))
        End If
        LogTraceInfo(0, "CompassStationServer->clsOperator->CancelEdit", "Function Exit")
        Exit Sub
' Errors are logged but not raised again; an error before the flag is cleared leaves mflgEditing
' set and mSessionOperator in place.
ErrorHandler:
        LogTraceError(0, "CompassStationServer->clsOperator->CancelEdit", Err.Description, Err.Number)
        Select Case Err.Number
            Case 9
                'Subscript out of range happens when attempting
                'to restore a non-existent security_options array.
            Case Else
        End Select
    End Sub
    '************************************************************************************
    '
    '    Routine:  ApplyEdit
    '
    '    Description: all edits changed to the Operator Add their processing to string
    '********************************************************************************
    Public Function ApplyEdit() As Short
        ' Validates and saves in a set order, returning the first refusal: 611 with no edit open,
        ' 612 when the session operator lacks option 1, 607 for a blank new name, 606 when
        ' CheckNameAlreadyExists reports the name, 609 for an empty new password, 608 when option
        ' 1 would leave no master. On success it inserts or updates the row, saves options and
        ' clears the editing and new flags.
        On Error GoTo ErrorHandler
        Dim actionNameChanged As Short
        Dim actionPasswordChanged As Short
        Dim actionSaveOptions As Short
        Dim actionSaveUser_Type As Short
        Dim strTempArrayA As String
        Dim strTempArrayC As String
        Dim SecOpCount As Short
        Dim objDBOperator As DBOperator
        Dim lngRetStatus As Short

        LogTraceInfo(0, "CompassStationServer->clsOperator.cls->ApplyEdit", "Function Entry")
        If mflgEditing = False Then
            lngRetStatus = 611
        ElseIf mSessionOperator.SecurityOption(1) Then
            LogTraceInfo(0, "CompassStationServer->clsOperator.cls->ApplyEdit", "b4 setting Set objDBOperator")
            objDBOperator = New DBPanelServerDNET.DBOperator

            LogTraceInfo(0, "CompassStationServer->clsOperator.cls->ApplyEdit", "mName = " & mName)
            LogTraceInfo(0, "CompassStationServer->clsOperator.cls->ApplyEdit", "mSavedName = " & mSavedName)

            '... Check for the case where someone is trying to change
            '    operator names, but the name already exists in the database,
            '    If so, then send back an error message.
            If Not Trim(UCase(mName)) = Trim(UCase(mSavedName)) Then
                'name was changed
                If Trim(mName) = "" Then
                    ' A name that differs from the saved one only by case or outer spaces is not a
                    ' change; a changed name that trims to empty is refused here.
                    lngRetStatus = 607
                    mIsValid = False
                    GoTo Done
                Else
                    ' The duplicate check receives mName with its own case and spaces.
                    lngRetStatus = CheckNameAlreadyExists(mName)
                    If lngRetStatus = 606 Then
                        mIsValid = False
                        GoTo Done
                    Else
                        ' True becomes -1 in this Short flag, which the And test below still
                        ' treats as true.
                        actionNameChanged = True
                    End If
                End If
            End If

            ' A user-type change alone must not rewrite the password: an empty new password is
            ' replaced by the saved one, so the password check below sees no change.
            If Not mUser_Type = mSavedUser_Type Then
                actionSaveUser_Type = True
                If Not mPassword = "" Then
                Else
                    mPassword = mSavedPassword
                End If

            End If
            ' The comparison runs twice: first on the entered text, then, after encryption when
            ' enabled, on the stored form, because mSavedPassword holds what Load read from the
            ' database.
            If Not mPassword = mSavedPassword Then

                Dim isPasswordEncrypted As DBPanelServerDNET.DBOperator = New DBPanelServerDNET.DBOperator

                If isPasswordEncrypted.ispasswordEncrypted Then
                    mPassword = Encrypt(mPassword, True)
                End If
                If Not mPassword = mSavedPassword Then
                    ' An empty result is refused with 609 before anything has been written.
                    If mPassword = "" Then
                        lngRetStatus = 609
                        mIsValid = False
                        GoTo Done
                    Else
                        actionPasswordChanged = True
                    End If
                End If
            End If

            ' LastMaster runs before any write; 608 returns with nothing saved and mflgEditing
            ' still set, so the caller can change the options and apply again.
            lngRetStatus = LastMaster()
            If lngRetStatus = 608 Then
                mIsValid = False
            Else
                actionSaveOptions = True
                LogTraceInfo(0, "CompassStationServer->clsOperator.cls->ApplyEdit", "b4 get_DefaultSecurityOptions")
                lngRetStatus = get_DefaultSecurityOptions()
                LogTraceInfo(0, "CompassStationServer->clsOperator.cls->ApplyEdit", "b4 Map_SecurityOptions_to_Str")
                lngRetStatus = Operator_Renamed.Map_SecurityOptions_to_Str(mDefaultSecurityOptions, strTempArrayA)
                LogTraceInfo(0, "CompassStationServer->clsOperator.cls->ApplyEdit", "b4 Map_SecurityOptions_to_Str")
                lngRetStatus = Operator_Renamed.Map_SecurityOptions_to_Str(mSecurityOptions, strTempArrayC)

                ' A row is inserted only when the operator is new and both name and password
                ' changed, and the id Add returns becomes the key for the option save below. A new
                ' operator lacking either change takes the update branch, which uses the current
                ' mProperties.operator_id.
                If mIsNew And actionPasswordChanged And actionNameChanged Then
                    mProperties.operator_id = objDBOperator.Add(mName, mPassword, mUser_Type)
                    moperatorId = mProperties.operator_id
                Else
                    If actionNameChanged Then
                        lngRetStatus = objDBOperator.SaveName(mProperties.operator_id, mName)
                    End If
                    If actionPasswordChanged Then
                        lngRetStatus = objDBOperator.SavePassword(mProperties.operator_id, mPassword)
                    End If
                    If actionSaveUser_Type Then
                        lngRetStatus = objDBOperator.SaveUser_Type(mProperties.operator_id, mUser_Type)
                    End If
                End If

                LogTraceInfo(0, "CompassStationServer->clsOperator.cls->ApplyEdit", "actionsaveOptions = " & CStr(actionSaveOptions))
                If actionSaveOptions Then
                    ' SaveSecurityOptions runs only when UBound is above 0, that is, when the
                    ' array has at least two entries; a one-entry array is not saved.
                    SecOpCount = UBound(mSecurityOptions)
                    If SecOpCount > 0 Then
                        LogTraceInfo(0, "CompassStationServer->clsOperator.cls->ApplyEdit", "b4 objDBOperator.SaveSecurityOptions")
                        lngRetStatus = objDBOperator.SaveSecurityOptions(mProperties.operator_id, mSecurityOptions, mDefaultSecurityOptions)
                        Dim intZoneEnabled As Integer
                        intZoneEnabled = Operator_Renamed.getOptionValue(2, mSecurityOptions)
                        Dim intCommEnabled As Integer
                        intCommEnabled = Operator_Renamed.getOptionValue(23, mSecurityOptions)
                        Dim intAddUserEnabled As Integer
                        intAddUserEnabled = Operator_Renamed.getOptionValue(5, mSecurityOptions)
                        Dim intModifyUserEnabled As Integer
                        intModifyUserEnabled = Operator_Renamed.getOptionValue(6, mSecurityOptions)
                        Dim intAccessUserEnabled As Integer
                        intAccessUserEnabled = Operator_Renamed.getOptionValue(13, mSecurityOptions)
                        'set add and modify to 1 if option 29 is on.
                        If Operator_Renamed.getOptionValue(29, mSecurityOptions) = 1 Then
                            intAddUserEnabled = 1
                            intModifyUserEnabled = 1
                        End If

                    End If
                End If

                ' Reaching here closes the edit; the returned status is whatever the last database
                ' call assigned, not a fixed success value.
                mflgEditing = False
                mIsValid = True
                mIsNew = False
            End If
        Else
            'operator does not have permission to add_users (option 1)
            LogTraceInfo(0, "CompassStationServer->clsOperator.cls->ApplyEdit", "ERR_OPERATOR_DOES_NOT_HAVE_PERMISSION")
            lngRetStatus = 612
        End If
Done:
        objDBOperator = Nothing
        ApplyEdit = lngRetStatus
        LogTraceInfo(0, "CompassStationServer->clsOperator.cls->ApplyEdit", "Function exit")
        Exit Function
ErrorHandler:
        ' Any runtime error marks the edit invalid and is raised again as 605, keeping the
        ' original source and description.
        mIsValid = False
        LogTraceError(0, "CompassStationServer->clsOperator.cls->ApplyEdit", Err.Description, Err.Number)
        Select Case Err.Number
            Case Else
                lngRetStatus = 605
                Err.Number = lngRetStatus
                Err.Raise(Err.Number, Err.Source, Err.Description)
        End Select
        Resume Done

    End Function
    '************************************************************************************
    '
    '    Routine:  LastMaster
    '
    '    Description: Checks that there is at least one master
    '************************************************************************************
    Public Function LastMaster() As Short
        ' Returns 608 only when option 1 is being switched off (current value 0, saved value
        ' present and different) and MasterCount reports at most one; otherwise 0. Example: saved
        ' 1, current 0 and MasterCount 1 give 608; with MasterCount 3 the result is 0. A saved
        ' value of 610, the id not being in the snapshot, skips the count.
        On Error GoTo ErrorHandler
        Dim objDBOperator As DBOperator = New DBOperator
        Dim mastercount, MasterOption, SavedMasterOption As Short
        Dim lngRetStatus As Short

        LogTraceInfo(0, "CompassStationServer->clsOperator->LastMaster", "Function Entry")
        MasterOption = Operator_Renamed.getOptionValue(1, mSecurityOptions)
        LogTraceInfo(0, "CompassStationServer->clsOperator->LastMaster", "MasterOption=" & CStr(MasterOption))
        ' A non-zero current value keeps master rights, so no database count is needed.
        If MasterOption = 0 Then
            SavedMasterOption = Operator_Renamed.getOptionValue(1, mSavedSecurityOptions)
            LogTraceInfo(0, "CompassStationServer->clsOperator->LastMaster", "SavedMasterOption=" & CStr(SavedMasterOption))
            If SavedMasterOption = 610 Then
                GoTo Done
            End If
            If SavedMasterOption = MasterOption Then 'is there a way to trip this condition???
                GoTo Done
            End If

            mastercount = objDBOperator.MasterCount
            LogTraceInfo(0, "CompassStationServer->clsOperator->LastMaster", "Mastercount=" & CStr(mastercount))
            If mastercount <= 1 Then
                lngRetStatus = 608
                mIsValid = False
            End If
        End If
Done:
        LastMaster = lngRetStatus
        LogTraceInfo(0, "CompassStationServer->clsOperator->LastMaster", "Function Exit")
        If Not objDBOperator Is Nothing Then
            objDBOperator = Nothing
        End If
        Exit Function
ErrorHandler:
        LogTraceError(0, "CompassStationServer->clsOperator->LastMaster", Err.Description, Err.Number)
        Select Case Err.Number
            Case Else
                Err.Raise(Err.Number, Err.Source, Err.Description)
        End Select
        Resume Done

    End Function
    '************************************************************************************
    '
    '    Routine:  GetProperties
    '
    '    Description: retrieves the current property values for the operator
    '******************************************************************************
    Public Function GetProperties() As String
        ' Serializes mProperties through Map_OperatorProperties_to_str and returns the string
        ' whatever status the mapping reports; the string also goes to the trace log.
        LogTraceInfo(0, "CompassStationServer->clsOperator->GetProperties", "Function Entry")
        Dim lngRetStatus As Short
        Dim strRetVal As String

        lngRetStatus = Operator_Renamed.Map_OperatorProperties_to_str(mProperties, strRetVal)
        If lngRetStatus <> -1 Then
        End If
        GetProperties = strRetVal
        LogTraceInfo(0, "CompassStationServer->clsOperator->GetProperties", "OperatorProperty=" & strRetVal)
        LogTraceInfo(0, "CompassStationServer->clsOperator->GetProperties", "Function Exit")
    End Function
    '************************************************************************************
    '
    '    Routine:  GetSecurityOptions
    '
    '    Description: retrieves the current Security options array as a string for operator
    '**********************************************************************************
    Public Function GetSecurityOptions() As String
        ' Serializes the live option array through Map_SecurityOptions_to_Str, logging the result;
        ' errors are logged and raised again.
        On Error GoTo ErrorHandler

        LogTraceInfo(0, "CompassStationServer->clsOperator->GetSecurityOptions", "Function Entry")
        Dim lngRetStatus As Short
        Dim strRetVal As String

        lngRetStatus = Operator_Renamed.Map_SecurityOptions_to_Str(mSecurityOptions, strRetVal)
        If lngRetStatus <> -1 Then
        End If
        GetSecurityOptions = strRetVal
        LogTraceInfo(0, "CompassStationServer->clsOperator->GetSecurityOptions", "OptionSummary=" & strRetVal)
Done:
        LogTraceInfo(0, "CompassStationServer->clsOperator->GetSecurityOptions", "Function Exit")
        Exit Function
ErrorHandler:
        LogTraceError(0, "CompassStationServer->clsOperator->GetSecurityOptions", Err.Description, Err.Number)
        Select Case Err.Number
            Case Else
                Err.Raise(Err.Number, Err.Source, Err.Description)
        End Select
        Resume Done
    End Function
    '************************************************************************************
    '
    '    Routine:  let_SecurityOptions
    '
    '    Description: Passes all SecurityOptions
    ' NOTE: Does not validate the options !!!!!
    '********************************************
    Public Sub LetSecurityOptions(ByRef str_SecurityOptions As String)
        ' Replaces the live option array from the string through Map_Str_to_SecurityOptions and
        ' writes the full string to the trace log; CancelEdit can undo the change only if
        ' BeginEdit took a snapshot first.
        On Error GoTo ErrorHandler

        Dim lngRetStatus As Short

        LogTraceInfo(0, "CompassStationServer->clsOperator->LetSecurityOptions", "Function Entry")
        LogTraceInfo(0, "CompassStationServer->clsOperator->LetSecurityOptions", "Security Option=" & str_SecurityOptions)
        lngRetStatus = Operator_Renamed.Map_Str_to_SecurityOptions(str_SecurityOptions, mSecurityOptions)
        If lngRetStatus <> -1 Then
            Exit Sub
        End If
Done:
        LogTraceInfo(0, "CompassStationServer->clsOperator->LetSecurityOptions", "Function Exit")
        Exit Sub
ErrorHandler:
        LogTraceError(0, "CompassStationServer->clsOperator->LetSecurityOptions", Err.Description, Err.Number)
        Select Case Err.Number
            Case Else
                Err.Raise(Err.Number, Err.Source, Err.Description)
        End Select
        Resume Done

    End Sub
    '************************************************************************************
    '
    '    Routine:  let_SecurityOption
    '
    '    Description: pass one SecurityOption
    '                 Does not require "Begin_Edit" procedure
    '************************************************************************************
    Public Sub Let_SecurityOption(ByVal option_id As Integer, ByVal Value As Short)
        ' Wraps the id and value in a SecurityOptionProps and passes it with the live array to
        ' setOptionValue; no edit flag is checked, so the change reaches the database only through
        ' a later successful ApplyEdit.
        On Error GoTo ErrorHandler

        Dim newSecurityOptions As DBPanelServerDNET.Operator_Renamed.SecurityOptionProps
        Dim lngRetStatus As Short

        LogTraceInfo(0, "CompassStationServer->clsOperator->LetSecurityOption", "Function Entry")
        With newSecurityOptions
            .option_id = option_id
            .Value = Value
        End With

        lngRetStatus = Operator_Renamed.setOptionValue(newSecurityOptions, mSecurityOptions)

Done:
        LogTraceInfo(0, "CompassStationServer->clsOperator->LetSecurityOption", "Function Exit")
        Exit Sub
ErrorHandler:
        LogTraceError(0, "CompassStationServer->clsOperator->LetSecurityOption", Err.Description, Err.Number)
        Select Case Err.Number
            Case Else
                Err.Raise(Err.Number, Err.Source, Err.Description)
        End Select
        Resume Done
    End Sub
    '************************************************************************************
    '
    '    Routine:  LetProperties
    '
    '    Description: sets the current property values
    '              NOTE does not validate the SecurityOption-Only sets !!!!!
    '************************************************************************************
    Public Sub LetProperties(ByRef properties As String)
        ' Parses the string into mProperties only; mName, mPassword, mUser_Type and moperatorId
        ' stay as they were, but the parsed operator_id becomes the key that ApplyEdit and Refresh
        ' use.
        Dim lngRetStatus As Short

        lngRetStatus = Operator_Renamed.Map_str_to_OperatorProperties(properties, mProperties)
        If Not lngRetStatus Then
        End If

    End Sub
    Private Sub Class_Initialize_Renamed()

        ' Prepares the localizer used by the I18N calls in the preference setters, then starts
        ' with no edit open and no valid edit.
        InitLocalizer()
        SetI8NModule("Shell32", "CompassStationServer")
        mflgEditing = False
        mIsValid = False

    End Sub

    ''' <summary>
    ''' Runs the initialization above for every new instance.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub
    ''' <summary>
    ''' Passes the bytes to ImportOperator_New only when a session object is given; with Nothing it
    ''' returns 0 and logs the exit. The success path returns before the exit trace line is written.
    ''' </summary>
    Public Function ImportFile(ByRef Session As Object, ByRef ImportArray() As Byte) As Integer
        LogTraceInfo(0, "CompassStationServer->clsOperator->ImportFile", "Function Entry")
        On Error GoTo errorHandler
        If Not Session Is Nothing Then
            ImportFile = ImportExportOperator.ImportOperator_New(Session, ImportArray)
            Exit Function
        End If
Done:
        LogTraceInfo(0, "CompassStationServer->clsOperator->ImportFile", "Function Exit")
        Exit Function
errorHandler:
        LogTraceError(0, "CompassStationServer->clsOperator->ImportFile", Err.Description, Err.Number)
        Select Case Err.Number
            Case Else
                Err.Raise(Err.Number, Err.Source, Err.Description)
        End Select
        Resume Done
    End Function
    ''' <summary>
    ''' Forwards the status, user id, date and optional system name and login time to
    ''' DBOperator.LogOperatorHistory between entry and exit trace lines; the returned status goes
    ''' nowhere.
    ''' </summary>
    Public Sub LogOperatorHistory(ByRef LogStatus As Short, ByRef User_ID As Integer, ByRef LogDate As Object, Optional ByRef SystemName As String = "", Optional ByRef UserLoginDateTime As Object = Nothing)

        Dim objDBoperator As DBOperator = New DBOperator
        Dim lngRetStatus As Short
        objDBoperator = New DBPanelServerDNET.DBOperator

        LogTraceInfo(0, "CompassStationServer->clsOperator->LogOperatorHistory", "Function Entry")
        lngRetStatus = objDBoperator.LogOperatorHistory(LogStatus, User_ID, LogDate, SystemName, UserLoginDateTime)
        LogTraceInfo(0, "CompassStationServer->clsOperator->LogOperatorHistory", "Function Exit")

    End Sub
    ''' <summary>
    ''' Reads an operator and its option rows into local variables, merges them with the defaults
    ''' and writes the values of option ids 2, 23, 5, 6 and 13 to the trace log. Apart from the
    ''' default-option cache, no field of the instance changes.
    ''' </summary>
    Public Sub SyncOperator(ByVal operator_id As Integer, Optional ByVal Name As String = "", Optional ByVal password As String = "")
        On Error GoTo errorHandler

        Dim strname As String
        Dim strPassword As String
        Dim lngRetStatus As Short
        Dim lngOptionValue As Short
        Dim intAddUserEnabled As Short
        Dim intAccessUserEnabled As Short
        Dim inCommEnabled As Short
        Dim intZoneEnabled As Short
        Dim objDBOperator As DBOperator
        Dim intOperatorSecurityOptionsCount As Short
        Dim intOptionID As Integer
        Dim intDefaultOptionsCount As Short
        Dim rsTempOperatorProperties As Recordset
        Dim rsOperatorSecurityOptions As Recordset = New Recordset
        Dim intTempOperatorId As Integer
        Dim i As Short
        Dim strTempName As String
        Dim strTempPassword As String
        Dim tempOperatorProperties As DBPanelServerDNET.Operator_Renamed.OperatorProps
        Dim tempSecurityOptions() As DBPanelServerDNET.Operator_Renamed.SecurityOptionProps

        LogTraceInfo(0, "CompassStationServer->clsOperator->SyncOperator", "Function Entry")
        strname = UCase$(RTrim(Name))
        strPassword = UCase$(RTrim(password))
        LogTraceInfo(0, "CompassStationServer->clsOperator->SyncOperator", "name=" & strname)
        LogTraceInfo(0, "CompassStationServer->clsOperator->SyncOperator", "password=*****")

        tempOperatorProperties.operator_id = operator_id
        tempOperatorProperties.Name = strname
        tempOperatorProperties.password = strPassword

        objDBOperator = New DBOperator

        rsTempOperatorProperties = New Recordset
        rsTempOperatorProperties = objDBOperator.DBOperatorProperties(tempOperatorProperties)

        ' These fields are read ahead of the EOF test below, so a query with no row ends in the
        ' error handler, which raises the error again.
        intTempOperatorId = rsTempOperatorProperties.Fields("User_ID").Value
        strTempName = "" & rsTempOperatorProperties.Fields("Name").Value
        strTempPassword = "" & rsTempOperatorProperties.Fields("password").Value


        LogTraceInfo(0, "CompassStationServer->clsOperator->SyncOperator", "OperatorId=" & CStr(intTempOperatorId))
        LogTraceInfo(0, "CompassStationServer->clsOperator->SyncOperator", "strName=" & strTempName)
        LogTraceInfo(0, "CompassStationServer->clsOperator->SyncOperator", "strPassword=*****")

        If Not rsTempOperatorProperties Is Nothing Then
            If Not rsTempOperatorProperties.EOF Then
                rsOperatorSecurityOptions = objDBOperator.DBOperatorSecurityOptions(intTempOperatorId)

                If Not rsOperatorSecurityOptions.EOF Then
                    intOperatorSecurityOptionsCount = rsOperatorSecurityOptions.RecordCount

                    LogTraceInfo(0, "CompassStationServer->clsOperator->SyncOperator", "OperatorOptionsCount=" & CStr(intOperatorSecurityOptionsCount))
                    ' Sized one larger than the row count and filled from index 1, so index 0
                    ' stays empty; this local array is 1-based, unlike mSecurityOptions.
                    ReDim tempSecurityOptions(intOperatorSecurityOptionsCount)

                    rsOperatorSecurityOptions.MoveFirst()

                    i = 0
                    While Not rsOperatorSecurityOptions.EOF
                        i = i + 1       'always the first pass before the loop starts
                        With tempSecurityOptions(i)
                            .option_id = rsOperatorSecurityOptions.Fields("Global_Option_Id").Value
                            .Value = rsOperatorSecurityOptions.Fields("Value").Value
                        End With
                        rsOperatorSecurityOptions.MoveNext()
                    End While     'MoveNext

                End If

                lngRetStatus = get_DefaultSecurityOptions()

                intDefaultOptionsCount = mDefaultSecurityOptions.Length

                LogTraceInfo(0, "CompassStationServer->clsOperator->SyncOperator", "AvailableOptionsCount=" & CStr(intDefaultOptionsCount))

                If intOperatorSecurityOptionsCount = 0 Then        'mSecurityopionsarray is empty - use default options
                    ' With no option rows the defaults are copied in, default i-1 landing at slot
                    ' i.
                    ReDim tempSecurityOptions(intDefaultOptionsCount)
                    For i = 1 To intDefaultOptionsCount
                        tempSecurityOptions(i).option_id = mDefaultSecurityOptions(i - 1).option_id
                        tempSecurityOptions(i).Value = mDefaultSecurityOptions(i - 1).Value
                    Next
                ElseIf Not intOperatorSecurityOptionsCount = intDefaultOptionsCount Then
                    ' Grows to the default count plus the empty slot 0, then appends each missing
                    ' default id after the loaded rows. Example: rows at 1 to 3 with five defaults
                    ' put two missing ids at slots 4 and 5.
                    ReDim Preserve tempSecurityOptions(intDefaultOptionsCount)

                    For i = 1 To intDefaultOptionsCount
                        'When does this section runs ???          'When number of securityoptions changes....upgrade scenario
                        intOptionID = mDefaultSecurityOptions(i - 1).option_id
                        lngOptionValue = Operator_Renamed.getOptionValue(intOptionID, tempSecurityOptions)

                        If lngOptionValue = 610 Then
                            intOperatorSecurityOptionsCount = intOperatorSecurityOptionsCount + 1
                            tempSecurityOptions(intOperatorSecurityOptionsCount) = mDefaultSecurityOptions(i - 1)
                        End If
                    Next
                End If

                'Zone Control:(option_id = 2)
                intZoneEnabled = Operator_Renamed.getOptionValue(2, tempSecurityOptions)
                'Field Communications:(option_id = 23)
                inCommEnabled = Operator_Renamed.getOptionValue(23, tempSecurityOptions)

                'Add    User:(option_id = 5)
                intAddUserEnabled = Operator_Renamed.getOptionValue(5, tempSecurityOptions)
                'Modify User:(option_id = 6)
                Dim intModifyUserEnabled As Short
                intModifyUserEnabled = Operator_Renamed.getOptionValue(6, tempSecurityOptions)

                'Users:       (option_id = 13)
                intAccessUserEnabled = Operator_Renamed.getOptionValue(13, tempSecurityOptions)

                'set add and modify to 1 if option 29 is on.
                If Operator_Renamed.getOptionValue(29, tempSecurityOptions) = 1 Then
                    ' Option 29 equal to 1 forces the logged add and modify values to 1, whatever
                    ' options 5 and 6 hold.
                    intAddUserEnabled = 1
                    intModifyUserEnabled = 1
                End If
                LogTraceInfo(0, "CompassStationServer->clsOperator->SyncOperator", "ZoneEnabled=" & CStr(intZoneEnabled))
                LogTraceInfo(0, "CompassStationServer->clsOperator->SyncOperator", "CommEnabled=" & CStr(inCommEnabled))
                LogTraceInfo(0, "CompassStationServer->clsOperator->SyncOperator", "AddUserEnabled=" & CStr(intAddUserEnabled))
                LogTraceInfo(0, "CompassStationServer->clsOperator->SyncOperator", "ModifyUserEnabled=" & CStr(intModifyUserEnabled))
                LogTraceInfo(0, "CompassStationServer->clsOperator->SyncOperator", "AccessUserEnabled=" & CStr(intAccessUserEnabled))

            End If
        End If
Done:
        rsTempOperatorProperties = Nothing
        rsOperatorSecurityOptions = Nothing
        objDBOperator = Nothing
        LogTraceInfo(0, "CompassStationServer->clsOperator->SyncOperator", "Function Exit")
        Exit Sub
errorHandler:
        ' Errors are logged and raised again unchanged.
        LogTraceError(0, "CompassStationServer->clsOperator->SyncOperator", Err.Description, Err.Number)
        Select Case Err.Number
            Case Else
                Err.Raise(Err.Number, Err.Source, Err.Description)
        End Select
        Resume Done
    End Sub
End Class
