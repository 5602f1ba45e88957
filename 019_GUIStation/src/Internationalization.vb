Option Compare Text
Option Explicit On

Imports System.IO
Imports Microsoft.VisualBasic.Compatibility

''' <summary>
''' Module-level state is shared by every form: one localizer, one bag holding the last loaded
''' section, and the current module and section pair.
''' </summary>
Public Module Internationalization

    ''' <summary>
    ''' Parameter type codes that Sprintf sets and BuildFormat reads.
    ''' </summary>
    Private Const NONE As Short = 0
    Private Const STRINGTYPE As Short = 1
    Private Const INTEGERTYPE As Short = 2
    Private Const LONGTYPE As Short = 3
    Private Const FLOATTYPE As Short = 4
    Private Const CHARPERCENT As Short = 5
    Private Const HEXTYPE As Short = 6
    Public Const LANGUAGEFILES_PATH As String = "\LanguageFiles\"

    Public Const DEFAULT_LANGUAGE As Integer = 9

    Public m_objLocalizer As INTERNATIONALIZATIONLib.ILocalizer ' Localizer COM object.

    ' Initialize strings.
    Private m_objCmnData As CM3000UTILITYCOMPONENTSLib.CommonData ' Bag of initialization names and values
    Private m_strSpecificSection As String
    Private m_strModuleName As String

    Private m_objCompassUtil As CompassUtil.Common

    Private m_bLocalDataInitialized As Boolean

    ''' <summary>
    ''' Passing "_R" as the English description requests a resource-id lookup, and "R" then replaces
    ''' "I18N_" as the key prefix.
    ''' </summary>
    Public Const I18N_RERSOURCE_STRING As String = "_R"
    Public Const I18N_RERSOURCE_PREFIX As String = "R"

    ''' <summary>
    ''' ANSI entry point. The caller must pass a preallocated string buffer and its size.
    ''' </summary>
    Public Declare Function GetPrivateProfileString Lib "kernel32" Alias "GetPrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnedString As String, ByVal nSize As Integer, ByVal lpFileName As String) As Integer

    ''' <summary>
    ''' Copies the text between the first two '#' of the tag into strCtrlId, e.g. "x#42#y" gives
    ''' "42". Without two '#', strCtrlId is left unchanged. Returns -1 whenever no error occurs,
    ''' found or not, and 0 only after an error.
    ''' </summary>
    Public Function ParseTag(ByRef strTag As Object, ByRef strCtrlId As Object) As Short
        On Error GoTo Errhandler

        Dim iFirstPos As Integer
        Dim iSecondPos As Integer

        ' Find the '#' sign in the Tag string.
        ParseTag = 0
        iFirstPos = InStr(CStr(strTag), "#", CompareMethod.Text)
        If iFirstPos > 0 Then
            iSecondPos = InStr(iFirstPos + 1, CStr(strTag), "#", CompareMethod.Text)
            If iSecondPos > iFirstPos Then
                Dim strHardTraceControlId As String
                strHardTraceControlId = Mid(CStr(strTag), iFirstPos + 1, (iSecondPos - 1) - iFirstPos)
                strCtrlId = strHardTraceControlId
            End If
        End If
        ParseTag = -1

Leave:
        Exit Function

Errhandler:
        GoTo Leave
    End Function

    ''' <summary>
    ''' Sets the module and section that I18N, InitLocalData and the load routines pass to the
    ''' localizer. Call it before a form's strings are loaded.
    ''' </summary>
    Public Function SetI8NModule(ByRef strModule As String, ByRef strSection As String)
        m_strSpecificSection = strSection
        m_strModuleName = strModule
    End Function

    ' ----------------------------------------------------------------------------------
    ' Function name	:I18N
    ' Purpose			: Use this function to prepend 'I18N_' to all constant
    '					  names. Setting a constant name is critical to the Localizer
    '					  since the constant is the one that resolves to the string
    '                     stored in the language file.
    ' ----------------------------------------------------------------------------------
    Public Function I18N(ByVal strId As String, ByVal strEnglishDescr As String) As String
        Dim bLangStrAvailable As Boolean
        Dim strLangStr As String

        ' Prepend the constant name with 'I18N_' to allow the localizer find the
        ' id in the respective language file.
        On Error GoTo Errhandler

        ' A description of exactly "_R" (surrounding spaces ignored) marks a resource id: the key
        ' gets the prefix "R" instead of "I18N_". Example: I18N("105", "_R") looks up "R105".
        If Trim(strEnglishDescr) = I18N_RERSOURCE_STRING Then
            strId = I18N_RERSOURCE_PREFIX & strId
        Else
            strId = "I18N_" & strId
        End If

        bLangStrAvailable = True

        ' Confirm if the structure is already in memory
        strLangStr = GetLocalBagData(strId)

        ' The bag is consulted first. Only on a miss is the localizer asked, with the module and
        ' section set by SetI8NModule.
        If strLangStr = Nothing Then
            If m_objLocalizer Is Nothing Then
                m_objLocalizer = New INTERNATIONALIZATIONLib.LocalizerClass
            End If
            ' Without a localizer strLangStr stays Nothing and the English text below is used.
            If Not m_objLocalizer Is Nothing Then strLangStr = m_objLocalizer.GetLocalString(strId, m_strModuleName, m_strSpecificSection)

            If strLangStr = Nothing Then
                ' No local string was found. Use the English string.
                If Trim(strEnglishDescr) <> I18N_RERSOURCE_STRING Then
                    strLangStr = strEnglishDescr
                Else
                    ' Mid drops the "R" prefix again, so "R105" falls back to resource string 105.
                    strLangStr = GetResourceStr(Mid(strId, 2))
                End If
                bLangStrAvailable = False
            Else
                bLangStrAvailable = True
            End If
        End If

Leave:
        ' Strip off the versioning.
        If bLangStrAvailable Then
            ' Localized values (from the bag or the localizer) lose everything up to the first '>'
            ' plus one trailing double quote; fallback text is returned untouched. Example:
            ' x>Open" becomes Open. With no '>', only the quote is removed.
            If strLangStr <> Nothing Then
                strLangStr = Mid(strLangStr, InStr(strLangStr, ">", CompareMethod.Text) + 1)
                If Mid(strLangStr, Len(strLangStr), 1) = Chr(34) Then
                    strLangStr = Mid(strLangStr, 1, Len(strLangStr) - 1)
                End If
            End If
        End If

        I18N = strLangStr
        Exit Function

Errhandler:
        ' Errors resume at the next statement, so a failure returns whatever strLangStr held,
        ' possibly Nothing.
        Resume Next
    End Function

    ' ----------------------------------------------------------------------------------
    ' Procedure name	:GetResourceStr
    ' Purpose			:Add a _ as a prefix to the ids that needs to be resolved
    '                    from the VB resource table.
    ' ----------------------------------------------------------------------------------
    Private Function GetResourceStr(ByRef strId As String) As String
        On Error GoTo Errhandler

        ' Only numeric ids are loaded; any other id, or a failed load, returns Nothing.
        If IsNumeric(strId) Then
            GetResourceStr = VB6.LoadResString(CInt(strId))
        End If

Leave:
        Exit Function

Errhandler:
        GoTo Leave
    End Function

    ' ----------------------------------------------------------------------------------
    ' Procedure name	:InitLocalData
    ' Purpose			:Initialize data available in m_strSpecificSection section of the
    '					 P_openxxx.ini file. This information is created as a bag to make
    '					 minimizes the reading of the P_Openxxx.ini file for each
    '					 string required from the form.
    ' ----------------------------------------------------------------------------------
    Private Function InitLocalData(ByRef bForceInit As Boolean) As Short
        ' Requires m_objLocalizer to exist; the callers create it first. Returns True (-1) once a
        ' section is stored in the bag, and 0 when no bag or no section text is available.
        Dim strLocalSection As String

        InitLocalData = 0

        ' Without bForceInit, an already loaded bag is kept and the section is not read again.
        If m_bLocalDataInitialized Then
            If bForceInit Then

                ' Allocate m_objCmdData. This object is used to retrieved the data set from the
                ' CompassData
                m_objCmnData = Nothing
                ' A forced reload starts from a new bag. If the section below comes back empty,
                ' lookups find nothing until the next successful load.
                m_objCmnData = New CM3000UTILITYCOMPONENTSLib.CommonData
                If m_objCmnData Is Nothing Then
                    GoTo Leave
                End If

                strLocalSection = m_objLocalizer.GetLocalSection(m_strSpecificSection, m_strModuleName)

                If strLocalSection = Nothing Then
                    GoTo Leave
                End If

                m_objCmnData.Store(strLocalSection)
                m_bLocalDataInitialized = True
                InitLocalData = True
            Else
                InitLocalData = True
                GoTo Leave
            End If
        End If

        ' Allocate m_objCmdData. This object is used to retrieved the data set from the
        ' CompassData
        If m_objCmnData Is Nothing Then
            m_objCmnData = New CM3000UTILITYCOMPONENTSLib.CommonData
            If m_objCmnData Is Nothing Then
                GoTo Leave
            End If
        End If

        strLocalSection = m_objLocalizer.GetLocalSection(m_strSpecificSection, m_strModuleName)


        If strLocalSection = Nothing Then
            GoTo Leave
        End If

        m_objCmnData.Store(strLocalSection)
        m_bLocalDataInitialized = True
        InitLocalData = True
Leave:

    End Function

    ' ----------------------------------------------------------------------------------
    ' Procedure name	:LoadInitStrings
    ' Purpose			:Initialize (main load) each control in the form with either
    '					 the language correspondent to the Defined Language code or
    '                    with the Original name of the control (English)
    ' ----------------------------------------------------------------------------------
    Function LoadInitStrings(ByRef frmRef As System.Windows.Forms.Form, Optional ByVal bForceInit As Boolean = False) As Short
        On Error GoTo Errhandler

        Dim k As Short

        Dim lstMenusTmp As List(Of System.Windows.Forms.ToolStripMenuItem)

        ' Used by Setting of .text control subproperty.
        Dim oCtrlItem As Object

        Dim strCtrlData As String
        Dim strOrigText As String

        Dim strKey As String

        ' The SSTab control is a special case. For this reason has 2 key variables.
        Dim strTempCtrlId As String

        Dim uMenu As System.Windows.Forms.ToolStripMenuItem

        ' Initialize function name.
        LoadInitStrings = 0

        ' Instantiate the Localizer COM object.
        If m_objLocalizer Is Nothing Then
            ' The localizer must exist before InitLocalData, which reads the section through it.
            m_objLocalizer = New INTERNATIONALIZATIONLib.LocalizerClass
            If m_objLocalizer Is Nothing Then
                Exit Function
            End If
        End If

        ' Retrieve and store the original form list.
        InitLocalData(True)

        Dim strFormName As String

        ' Loads the Form Title
        If frmRef.Name <> Nothing Then
            ' Update the form title if the resource language file was found for the form.
            strFormName = frmRef.Name
            ' The form title key is the bare form name. Controls and menu items use
            ' "FormName.Name".
            strTempCtrlId = GetLocalBagData(strFormName)

            If strTempCtrlId <> Nothing Then
                strTempCtrlId = Mid(strTempCtrlId, InStr(strTempCtrlId, ">", CompareMethod.Text) + 1)
                ' Drops the text up to the first '>' and then the last character, taken as the
                ' closing quote. Example: x>Orders" gives Orders.
                strTempCtrlId = Mid(strTempCtrlId, 1, Len(strTempCtrlId) - 1)
            End If
            ' An empty or missing translation keeps the current English text.
            If Trim(strTempCtrlId) = Nothing Then
                strTempCtrlId = frmRef.Text ' Preserve the English text.
            End If
            frmRef.Text = strTempCtrlId
        End If


        ' Load CTRLS.
        Dim obCtrlColCtrls As List(Of System.Windows.Forms.Control)


        Dim oCtrl As System.Windows.Forms.Control
        Dim strCtrlName As String
        Dim strCtrlType As String
        Dim oMic As System.Windows.Forms.MenuStrip

        lstMenusTmp = New List(Of System.Windows.Forms.ToolStripMenuItem)
        obCtrlColCtrls = New List(Of System.Windows.Forms.Control)
        ' GetChilds flattens nested containers. Each control's key is built from the form name and
        ' the control's own Name only, without its parent path.
        GetChilds(frmRef, obCtrlColCtrls)

        For Each oCtrl In obCtrlColCtrls

            strCtrlType = vbNullString
            strCtrlType = TypeName(oCtrl)
            ' TypeName gives the control's class name. Under Option Compare Text, these tests
            ' ignore case.
            If strCtrlType = "MenuStrip" Then
                oMic = CType(oCtrl, System.Windows.Forms.MenuStrip)

                For Each Current As System.Windows.Forms.ToolStripItem In oMic.Items
                    ' Every menu item is collected, nested drop-down items included, and each is
                    ' keyed by its own Name.
                    GetMenues(CType(Current, System.Windows.Forms.ToolStripMenuItem), lstMenusTmp)
                Next

                For Each uMenu In lstMenusTmp
                    strCtrlName = Trim(strFormName & "." & uMenu.Name)
                    strKey = ""
                    strKey = strCtrlName

                    strCtrlData = GetLocalBagData(strKey)
                    If strCtrlData <> Nothing Then
                        strCtrlData = Trim(Mid(strCtrlData, InStr(strCtrlData, ">", CompareMethod.Text) + 1))
                        strCtrlData = Trim(Mid(strCtrlData, 1, Len(strCtrlData) - 1))
                        uMenu.Text = strCtrlData
                    End If
                Next
            Else
                strCtrlName = Trim(strFormName & "." & oCtrl.Name)
                ' VB's And binds tighter than Or, so this reads as (non-empty name And not a "-"
                ' Menu And non-empty Text) Or TextBox Or ComboBox Or Panel Or (VideoSoftElastic
                ' with a Tag). The three listed types are processed even when their Text is empty.
                If Not strCtrlName = Nothing And _
                (Not (strCtrlType = "Menu" And oCtrl.Text = "-") And Not oCtrl.Text = Nothing) Or _
                ((strCtrlType = "TextBox" Or strCtrlType = "ComboBox" Or strCtrlType = "Panel") Or _
                (strCtrlType = "VideoSoftElastic" And oCtrl.Tag <> Nothing)) Then
                    ' Extract the control's  .label only subproperty.
                    strKey = ""

                    ' If the control is an SSTab control, then the text can not be assigned as tabstrip.tabs(index).<property>
                    ' SSTab has a special subproperty <tabcaption> will be used instead.
                    If strCtrlType = "SSTab" Then
                        ' k is never assigned here, so the key looked up is always
                        ' "Form.Ctrl.TabCaption(0)".
                        strCtrlName = Trim(strCtrlName & ".TabCaption(" & k & ")")
                        strKey = strCtrlName
                        strTempCtrlId = GetLocalBagData(strKey)
                        If strTempCtrlId <> Nothing Then
                            strTempCtrlId = Trim(Mid(strTempCtrlId, InStr(strTempCtrlId, ">", CompareMethod.Text) + 1))
                            strTempCtrlId = Trim(Mid(strTempCtrlId, 1, Len(strTempCtrlId) - 1))
                        End If
                        If Trim(strTempCtrlId) = Nothing Then
                            strTempCtrlId = oCtrl.Text
                        End If
                        ' Afterwards the name is cut back by "TabCaption(0)" and its dot, e.g.
                        ' "frmA.tab1.TabCaption(0)" becomes "frmA.tab1", for the general lookup
                        ' below.
                        oCtrl.Text = strTempCtrlId

                        ' Restore the control name to common tabstrip.tabs(index).
                        strCtrlName = Left(strCtrlName, Len(strCtrlName) - _
                        Len("TabCaption(" & k & ")") - 1)
                    End If

                    strKey = ""
                    ' Use the control name to retrieve the value from the Internationalizer.
                    strKey = strCtrlName
                    strCtrlData = GetLocalBagData(strKey)
                    If strCtrlData <> Nothing Then
                        strCtrlData = Trim(Mid(strCtrlData, InStr(strCtrlData, ">", CompareMethod.Text) + 1))
                        strCtrlData = Trim(Mid(strCtrlData, 1, Len(strCtrlData) - 1))
                    End If
                    If strCtrlType = "TextBox" Or strCtrlType = "ComboBox" Then
                        strOrigText = Nothing
                    Else
                        strOrigText = oCtrl.Text
                    End If
                    ' TextBox and ComboBox get their translation in Tag, which leaves the
                    ' user-editable Text alone; with no translation, the existing Tag is kept. A
                    ' Panel with empty Text is handled the same way.
                    If (Trim(strCtrlData) = Nothing And (strCtrlType = "TextBox" Or strCtrlType = "ComboBox")) Then

                        strCtrlData = CType(oCtrl.Tag, String)
                    ElseIf (Trim(strCtrlData) = Nothing And strCtrlType = "Panel") And oCtrl.Text = Nothing Then
                        strCtrlData = CType(oCtrl.Tag, String)
                    ElseIf Trim(strCtrlData) = Nothing Then
                        strCtrlData = oCtrl.Text
                    End If

                    'Update Text Property's
                    If strCtrlType = "Label" Then

                        oCtrl.Text = strCtrlData
                    ElseIf strCtrlType = "Menu" Then

                        oCtrl.Text = strCtrlData
                    ElseIf strCtrlType = "TabStrip" Then

                        oCtrl.Text = strCtrlData
                        oCtrl.Text = strCtrlData
                    ElseIf strCtrlType = "Toolbar" Then


                        ' Toolbar items hold a numeric id in ToolTipText. It is looked up directly
                        ' in the bag, without the '>' stripping.
                        For Each oCtrlItem In oCtrl.Controls
                            oCtrlItem.ToolTipText = GetBagData(CShort(oCtrlItem.ToolTipText), m_objCmnData)
                        Next oCtrlItem
                    ElseIf strCtrlType = "TextBox" Or strCtrlType = "ComboBox" Then

                        oCtrl.Tag = strCtrlData
                    ElseIf strCtrlType = "Panel" And oCtrl.Text = Nothing Then

                        oCtrl.Tag = strCtrlData
                    Else

                        oCtrl.Text = strCtrlData

                    End If
                End If
            End If
        Next


        LoadInitStrings = True
Leave:
        Exit Function

Errhandler:
        ' Resume Next keeps one failing control from stopping the rest; the function still returns
        ' True.
        Resume Next
    End Function
    Public Sub GetMenues(ByVal Current As System.Windows.Forms.ToolStripMenuItem, ByRef menues As List(Of System.Windows.Forms.ToolStripMenuItem))
        menues.Add(Current)
        For Each uMenues As System.Windows.Forms.ToolStripItem In Current.DropDownItems
            If TypeOf (uMenues) Is System.Windows.Forms.ToolStripMenuItem Then
                GetMenues(CType(uMenues, System.Windows.Forms.ToolStripMenuItem), menues)
            End If
        Next

    End Sub


    Public Sub GetChilds(ByVal container As System.Windows.Forms.Control, ByRef _list As List(Of System.Windows.Forms.Control))

        For Each child As System.Windows.Forms.Control In container.Controls
            _list.Add(child)
            If child.HasChildren Then
                GetChilds(child, _list)
            End If
        Next

    End Sub

    ' ----------------------------------------------------------------------------------
    ' Procedure name	:LoadInitStringsForUserControl
    ' Purpose			:Initialize (main load) each control in the form with either
    '					 the language correspondent to the BUILT_LANGUAGE constant value
    '					 or with the Original name of the control (English)
    ' ----------------------------------------------------------------------------------
    Public Function LoadInitStringsForUserControl(ByRef UsrCtrlName As String, ByRef UsrCtrlColltn As Object, Optional ByVal bForceInit As Boolean = False) As Short
        On Error GoTo Errhandler

        Dim k As Short

        ' Used by Setting of .text control subproperty.
        Dim oCtrlItem As Object
        Dim strCtrlData As String
        Dim strCtrlName As String
        Dim strCtrlType As String

        Dim strKey As String

        ' The SSTab control is a special case. For this reason has 2 key variables.
        Dim strTempCtrlId As String

        ' Initialize function name.
        LoadInitStringsForUserControl = 0

        ' Instantiate the Localizer COM object.
        If m_objLocalizer Is Nothing Then
            m_objLocalizer = New INTERNATIONALIZATIONLib.LocalizerClass
            If m_objLocalizer Is Nothing Then
                Exit Function
            End If
        End If

        ' retrieve and store the original form list
        InitLocalData(True)

        ' Only the given collection is walked, not nested children. Keys are
        ' "UsrCtrlName.ControlName".
        For Each oCtrl As System.Windows.Forms.Control In UsrCtrlColltn

            strCtrlType = vbNullString
            strCtrlType = TypeName(oCtrl)

            strCtrlName = Trim(UsrCtrlName & "." & oCtrl.Name)
            ' And binds tighter than Or, so a control qualifies by having a name and non-empty
            ' Text (and not being a "-" Menu), or by being a TextBox, or by being a ComboBox with
            ' a Tag. Unlike the form version, Panel gets no special case here.
            If Not strCtrlName = Nothing And _
            (Not (strCtrlType = "Menu" And oCtrl.Text = "-") And Not oCtrl.Text = Nothing) Or _
            (strCtrlType = "TextBox" Or _
            (strCtrlType = "ComboBox" And oCtrl.Tag <> Nothing)) Then
                ' Extract the control's  .label only subproperty.
                strKey = ""
                ' If the control is an SSTab control, then the text can not be assigned as tabstrip.tabs(index).<property>
                ' SSTab has a special subproperty <tabcaption> will be used instead.
                If strCtrlType = "SSTab" Then
                    strCtrlName = Trim(strCtrlName & ".TabCaption(" & k & ")")
                    strKey = strCtrlName
                    strTempCtrlId = GetLocalBagData(strKey)
                    If strTempCtrlId <> Nothing Then
                        strTempCtrlId = Trim(Mid(strTempCtrlId, InStr(strTempCtrlId, ">", CompareMethod.Text) + 1))
                        strTempCtrlId = Trim(Mid(strTempCtrlId, 1, Len(strTempCtrlId) - 1))
                    End If

                    If Trim(strTempCtrlId) = Nothing Then
                        strTempCtrlId = oCtrl.Text
                    End If

                    oCtrl.Text = strTempCtrlId

                    ' Restore the control name to common tabstrip.tabs(index).
                    strCtrlName = Left(strCtrlName, Len(strCtrlName) - _
                    Len("TabCaption(" & k & ")") - 1)
                End If
                strKey = ""

                ' Use the control name to retrieve the value from the Internationalizer.
                strKey = strCtrlName
                strCtrlData = GetLocalBagData(strKey)
                If strCtrlData <> Nothing Then
                    strCtrlData = Trim(Mid(strCtrlData, InStr(strCtrlData, ">", CompareMethod.Text) + 1))
                    strCtrlData = Trim(Mid(strCtrlData, 1, Len(strCtrlData) - 1))
                End If
                If Trim(strCtrlData) = Nothing And (strCtrlType = "TextBox" Or _
                strCtrlType = "ComboBox") Then

                    strCtrlData = CType(oCtrl.Tag, String)
                ElseIf Trim(strCtrlData) = Nothing Then

                    strCtrlData = oCtrl.Text
                End If

                'Update Text Property's

                If strCtrlType = "Label" Then
                    oCtrl.Text = strCtrlData
                ElseIf strCtrlType = "Menu" Then
                    oCtrl.Text = strCtrlData
                ElseIf strCtrlType = "TabStrip" Then
                    oCtrl.Text = strCtrlData
                    oCtrl.Text = strCtrlData
                ElseIf strCtrlType = "Toolbar" Then

                    For Each oCtrlItem In oCtrl.Controls
                        oCtrlItem.ToolTipText = GetBagData(CShort(oCtrlItem.ToolTipText), m_objCmnData)
                    Next oCtrlItem
                ElseIf strCtrlType = "TextBox" Or strCtrlType = "ComboBox" Then
                    oCtrl.Tag = strCtrlData
                Else
                    oCtrl.Text = strCtrlData
                End If
            End If
        Next
        LoadInitStringsForUserControl = True
Leave:
        Exit Function

Errhandler:
        Resume Next
    End Function

    ' ----------------------------------------------------------------------------------
    ' Procedure name	:InitLocalizer
    ' Purpose			: Allocates Localizer object.
    ' ----------------------------------------------------------------------------------
    Public Function InitLocalizer() As Short
        ' Always replaces any existing localizer and returns True (-1). An exception from creation
        ' is not caught here.
        InitLocalizer = 0
        m_objLocalizer = New INTERNATIONALIZATIONLib.LocalizerClass
        InitLocalizer = True
    End Function

    ' ----------------------------------------------------------------------------------
    ' Procedure name	:ReleaseLocalizer
    ' Purpose			: Deallocates form level Localizer and bag data.
    ' ----------------------------------------------------------------------------------
    Public Function ReleaseLocalizer()
        ' Release the local m_objLocalizer.

        m_objLocalizer = Nothing
        ' After release, only a load call rebuilds the bag. Until then, I18N goes to the localizer
        ' for every string.
        m_objCmnData = Nothing
        m_objCompassUtil = Nothing
    End Function

    ' ----------------------------------------------------------------------------------
    ' Procedure name	: GetLocalBagData
    ' Purpose			: Returns the data by passing strId through the ctrlref's key 
    '					  property and it bag object.
    '---------------------------------------------------------------------
    Private Function GetLocalBagData(ByRef strId As String) As String
        Dim strData As String

        On Error GoTo Errhandler

        strData = Nothing
        ' Returns Nothing for an empty id, a missing bag or a failing lookup; callers treat
        ' Nothing as "not translated".
        If m_objCmnData Is Nothing Or strId = Nothing Then
            Exit Function
        End If

        If strId = "Frmcustomer.VsElasticForm.-1" Then
            strData = CType(m_objCmnData.GetData(strId), String)
            GoTo Leave
        Else
            strData = CType(m_objCmnData.GetData(strId), String)
        End If

Leave:
        GetLocalBagData = strData
        Exit Function
Errhandler:
        GoTo Leave
    End Function

    Public Function GetBagData(ByRef strId As String, ByVal bagData As CM3000UTILITYCOMPONENTSLib.CommonData) As String
        Dim strData As String
        On Error GoTo Errhandler

        strData = Nothing
        ' Same contract as GetLocalBagData, with the bag passed in explicitly.
        If bagData Is Nothing Or strId = Nothing Then
            Exit Function
        End If

        strData = CType(bagData.GetData(strId), String)
Leave:
        GetBagData = strData
        Exit Function
Errhandler:
        GoTo Leave
    End Function

    ' Function name	:i18N_INI_Get
    ' Purpose			: Used to override the standard INI_Get function.
    ' ----------------------------------------------------------------------------------
    Public Function i18N_INI_Get(ByRef strSection As String, _
        ByRef strKey As String, _
        ByRef strDefault As String) As String
        Dim iLangID As Integer
        Dim strSectionWithLangId As String
        Dim strOriginalModule As String
        Dim strOriginalSpecificSection As String

        On Error GoTo Errhandler

        ' Construct the language dependent section.
        strOriginalModule = m_strModuleName
        strOriginalSpecificSection = m_strSpecificSection

        ' I18N reads m_strModuleName and m_strSpecificSection, so they are switched to
        ' "INI"/"Common" for this lookup and restored afterwards. The early exits and the error
        ' path also pass through the restore.
        m_strModuleName = "INI"
        m_strSpecificSection = "Common"

        ' Set the default value.
        i18N_INI_Get = strDefault

        If m_objCompassUtil Is Nothing Then
            m_objCompassUtil = New CompassUtil.CommonClass
            If m_objCompassUtil Is Nothing Then
                GoTo Leave
            End If
        End If

        If m_objLocalizer Is Nothing Then
            If InitLocalizer() = 0 Then
                GoTo Leave
            End If
        End If

        iLangID = m_objLocalizer.GetLanguage()
        If iLangID = DEFAULT_LANGUAGE Then
            strSectionWithLangId = strSection
        Else
            strSectionWithLangId = strSection & "_I18N_" & CStr(iLangID)
        End If

        ' Retrieve the data from the section
        i18N_INI_Get = I18N(strKey, strDefault)


Leave:
        ' Restore the original modulename and specificsection variables.
        m_strModuleName = strOriginalModule
        m_strSpecificSection = strOriginalSpecificSection
        Exit Function

Errhandler:
        GoTo Leave
    End Function


    ' ----------------------------------------------------------------------------------
    ' Function name	:GetDBFieldName
    ' Purpose			:Returns the translated value of a table/field name received in 
    '                   the parameters.
    ' ----------------------------------------------------------------------------------
    Public Function GetDBFieldName(ByVal strTableName As String, _
    ByVal strFieldName As String) As String
        On Error GoTo Errhandler

        ' The untranslated field name is returned for empty input, when the localizer cannot be
        ' created, on error, or when the translation is empty.
        GetDBFieldName = strFieldName

        If strTableName = Nothing Or strFieldName = Nothing Then
            Exit Function
        End If

        If m_objLocalizer Is Nothing Then
            If InitLocalizer() = 0 Then
                GoTo Leave
            End If
        End If
        GetDBFieldName = m_objLocalizer.GetLocalizedFieldName(strTableName, strFieldName)

        ' If the language string is null, then assume the English string is being
        ' passed.
        If GetDBFieldName = Nothing Then
            GetDBFieldName = strFieldName
            GoTo Leave
        End If
Leave:
        Exit Function

Errhandler:
        GoTo Leave
    End Function

    ' ----------------------------------------------------------------------------------
    ' Function name	:GetLanguageString
    ' Purpose			:Returns the language selected to be used at the moment.
    '                   This is the selected language to initialize the 2 bytes needed
    '                   to identify the suffix use for every section/resource loaded.
    '                   Except for BUILT_LANGUAGE standard with no suffix.
    ' ----------------------------------------------------------------------------------
    Public Function GetLanguageString() As String
        Dim uRegCompN As String
        Dim outA As String
        Dim outl As Integer
        Dim inLA As Integer
        Dim defL As Integer
        Dim IL As Short
        Dim InIDA As String
        Dim DLA As String

        Dim OutLan As String
        Dim OutLanFlA As String

        On Error GoTo Errhandler

        If m_objLocalizer Is Nothing Then

            m_objLocalizer = New INTERNATIONALIZATIONLib.LocalizerClass
            If m_objLocalizer Is Nothing Then
                Exit Function
            End If
        End If

        ' GetPrivateProfileString writes into a preallocated buffer and returns the number of
        ' characters copied. Left trims off the unused null padding.
        outA = New String(vbNullChar, 255)
        outl = Len(outA)
        inLA = m_objLocalizer.GetLanguage()
        ' Str puts a leading space before a non-negative number, so for id 9 the key is " 9" and
        ' not "9".
        InIDA = Str(inLA)



        DLA = "c:\compass"     ' default path.

        uRegCompN = New String(vbNullChar, 700)

        Const uWinN As String = "InstallationInfo"
        Const uPKeyN As String = "InstalledPath"

        ' The installation root comes from Download32.ini; "c:\compass" is used when no value is
        ' returned.
        defL = GetPrivateProfileString(uWinN, uPKeyN, DLA, uRegCompN, Len(uRegCompN), "..\\Storage\\Download32.ini")
        ' verify defL
        If defL <= 0 Then
            OutLanFlA = DLA
        Else
            OutLanFlA = Left(uRegCompN, defL)
        End If

        OutLan = OutLanFlA & LANGUAGEFILES_PATH & "General.txt"
        ' The name is read from section LanguageNames of General.txt in the language files folder,
        ' with "English" when the key is not found.
        IL = CShort(GetPrivateProfileString("LanguageNames", InIDA, "English", outA, outl, OutLan))
        GetLanguageString = Left(outA, IL)
Leave:
        Exit Function

Errhandler:
        GoTo Leave
    End Function


    ' ----------------------------------------------------------------------------------
    ' Sub name	:Sprintf
    ' Purpose			:Fill the output string passed as the first parameter with the
    '								  the list of parameters passed in pList starting at the
    '                   first parameter. Use sFormats passed as the second parameter as the
    '                   pattern to be used. It holds the pattern in a row format. For
    '                   example: Item was % sold to %. The % is used to let the routine
    '                   know the place were the parameter should be inserted. Only the
    '                   first characters after the '%' symbol will be read to identify
    '                   the type of data being passed. If more than a character is used
    '                   with a format type, then the resultant string could be incorrect.
    '
    '                   Use: Call Sprintf (sString, "Item was %s sold to %s", "book", "Paul")
    '                   Results: "Item was book sold to Paul"
    ' ----------------------------------------------------------------------------------
    Public Sub Sprintf(ByRef sFillString As String, ByRef sFormats As String, ByVal ParamArray aArguments() As Object)
        Dim bFound As Boolean
        Dim bUpperCase As Boolean
        Dim iArg As Short
        Dim iStartPos As Short
        Dim iEndPos As Short
        Dim iParamType As Short
        Dim iLenFormats As Short
        Dim iPos As Short
        Dim iArgs As Short
        Dim iArgsPassed As Short
        Dim sCurFormat As String
        Dim sAuxString As String
        Dim sVariable As String

        On Error GoTo Errhandler

        ' Check if the array was passed as argument to the function
        If UBound(aArguments) >= LBound(aArguments) Then
            ' A single array argument is unwrapped, so callers can forward an argument list as one
            ' array.
            If IsArray(aArguments(0)) Then ' If contained array then
                aArguments = aArguments(0) ' redefine argument list
            End If
        End If

        iArgsPassed = CShort(UBound(aArguments) + 1)
        iLenFormats = CShort(Len(sFormats))

        iArg = 1
        iPos = 0
        iArgs = 0
        ' The first pass counts placeholders, so a count mismatch is reported before any output is
        ' built. "%%" is skipped and not counted.
        iStartPos = InStr(iArg, sFormats, "%", CompareMethod.Text)

        Do While iStartPos > 0
            If Mid(sFormats, iStartPos + 1, 1) <> "%" Then
                iArgs += 1
                iArg = iStartPos + 1
            Else
                iArg = iStartPos + 2
            End If
            iStartPos = InStr(iArg, sFormats, "%", CompareMethod.Text)
        Loop

        ' Raised errors go to Errhandler, which exits without assigning sFillString. On any
        ' failure, the caller's string keeps its previous value.
        If iArgs <> iArgsPassed Then
            Err.Raise(450, , "Mismatch of parameters for string " & sFormats & _
            ".  Expected " & CStr(iArgs) & " but received " & CStr(iArgsPassed) & ".")
        End If

        iArg = 1
        iPos = 0
        iArgs = 0
        sAuxString = ""

        iStartPos = InStr(iArg, sFormats, "%", CompareMethod.Text)
        Do While iStartPos > 0
            bFound = False

            iParamType = NONE
            iEndPos = iStartPos + 1

            ' The scan runs forward to the first type letter. The characters in between (flags,
            ' width, precision) stay in the spec passed to BuildFormat, e.g. "%-8.2f".
            Do While Not bFound And iEndPos <= iLenFormats
                If Not bFound Then
                    sCurFormat = Mid(sFormats, iEndPos, 1)
                    Select Case Mid(sFormats, iEndPos, 1)

                        ' "%%" emits a single '%'. iStartPos is moved onto the second '%' so the
                        ' text copied below ends with one '%', and iPos is pulled back by one
                        ' afterwards. Example: "a%%b" gives "a%b".
                        Case "%"
                            iParamType = CHARPERCENT
                            bUpperCase = False
                            bFound = True
                            iStartPos = iStartPos + 1
                            iPos = iEndPos + 2


                        Case "s"
                            iParamType = STRINGTYPE
                            bUpperCase = False
                            bFound = True
                            iPos = iEndPos + 1


                        Case "S"
                            iParamType = STRINGTYPE
                            bUpperCase = True
                            bFound = True
                            iPos = iEndPos + 1


                        Case "d", "i", "u"
                            iParamType = INTEGERTYPE
                            bUpperCase = False
                            bFound = True
                            iPos = iEndPos + 1


                        ' "l" is accepted only as "ld"; anything else raises error 93.
                        Case "l"
                            If Mid(sFormats, iEndPos + 1, 1) = "d" Then
                                iParamType = LONGTYPE
                                bUpperCase = False
                                bFound = True
                                iPos = iEndPos + 2
                            Else
                                Err.Raise(93, , "Unrecognized pattern " & _
                                Mid(sFormats, iEndPos - 1, 3) & " in " & sFormats)
                            End If


                        Case "f", "e", "g"
                            iParamType = FLOATTYPE
                            bUpperCase = False
                            bFound = True
                            iPos = iEndPos + 1


                        Case "E", "G"
                            iParamType = FLOATTYPE
                            bUpperCase = False
                            bFound = True
                            iPos = iEndPos + 1


                        Case "x"
                            iParamType = HEXTYPE
                            bUpperCase = False
                            bFound = True
                            iPos = iEndPos + 1


                        Case "X"
                            iParamType = HEXTYPE
                            bUpperCase = True
                            bFound = True
                            iPos = iEndPos + 1
                    End Select
                End If
                If Not bFound Then
                    iEndPos = iEndPos + 1
                End If
            Loop
            If Not bFound Then
                Err.Raise(93, , "Invalid % format in <" & sFormats & ">")
            End If

            sCurFormat = Mid(sFormats, iStartPos, iPos - iStartPos)
            If iParamType = CHARPERCENT Then
                sAuxString = sAuxString & Mid(sFormats, iArg, iStartPos - iArg)
                iPos = iPos - 1
            Else
                ' Arguments are consumed in order; the count check above guarantees that
                ' aArguments(iArgs) exists.
                sVariable = BuildFormat(sCurFormat, iParamType, bUpperCase, aArguments(iArgs))
                sAuxString = sAuxString & Mid(sFormats, iArg, iStartPos - iArg) & sVariable
                iArgs = iArgs + 1
            End If

            iArg = iPos
            iStartPos = InStr(iArg, sFormats, "%", CompareMethod.Text)
        Loop
        ' Text after the last placeholder is appended unchanged. Escapes are converted only after
        ' substitution, so backslashes inside arguments are converted too.
        sAuxString = sAuxString & Mid(sFormats, iArg)


        ' Check for end of line characters denoted by \ to replace them with
        ' the special characters \n (New line), \t (tabulation) and \r (carriage
        ' return).
        sFillString = TreatBackSlash(sAuxString)

Leave:
        Exit Sub

Errhandler:
        GoTo Leave
    End Sub

    ' ----------------------------------------------------------------------------------
    ' Function name	:BuildFormat
    ' Purpose			: Used to build a pattern to be used by Format (Function)
    '                   This function allow to use the C format for padding.
    '                   Format((0.9), "0000.00") --> Loosing resolution
    '                   This function will build the format required in this case as
    '                   "@0000.00" --> BuildFormat ("@0000.00", 0.9) =>"0000.90"
    ' ----------------------------------------------------------------------------------
    Public Function BuildFormat(ByRef sFormat As String, _
        ByRef nDataType As Short, _
        ByRef bUpperCase As Boolean, _
        ByRef vCurrentValue As Object) As String
        Dim bLeftJustify As Boolean
        Dim bAddSign As Boolean
        Dim bTruncate As Boolean
        Dim bAddSpace As Boolean
        Dim sNewFormat As String
        Dim iLenNew As Short
        Dim sAux As String
        Dim sDigits As String
        Dim sFill As String
        Dim sResult As String
        Dim iVar As Integer
        Dim iDotPos As Short
        Dim iLenBeforeDot As Short
        Dim vValue As Object
        Dim vRet As String
        Dim cFillChar As New VB6.FixedLengthString(1)

        On Error GoTo Errhandler

        ' A spec shorter than two characters yields an empty string.
        If Len(sFormat) < 2 Then
            BuildFormat = ""
            Exit Function
        End If

        vRet = ""

        ' Only the single character after '%' is checked as a flag. A second flag character is
        ' read as part of the width: "%-05d" gives width 5.
        bLeftJustify = False
        bAddSign = False
        cFillChar.Value = "@"
        bAddSpace = False
        bTruncate = False

        ' Check modifier
        Select Case Mid(sFormat, 2, 1)
            Case "-"
                bLeftJustify = True
                sFormat = Mid(sFormat, 3)

            Case "+"
                bAddSign = True
                sFormat = Mid(sFormat, 3)

            Case "0"
                cFillChar.Value = "0"
                sFormat = Mid(sFormat, 3)

            Case " "
                bAddSpace = True
                sFormat = Mid(sFormat, 3)

            Case "#"
                bTruncate = True
                sFormat = Mid(sFormat, 3)
            Case Else
                sFormat = Mid(sFormat, 2)
        End Select
        ' Find the fixed size
        If nDataType = LONGTYPE Then
            ' The type letters are dropped from the end: two for "ld", one otherwise. What remains
            ' is the width and an optional ".precision".
            sNewFormat = Mid(sFormat, 1, Len(sFormat) - 2)
        Else
            sNewFormat = Mid(sFormat, 1, Len(sFormat) - 1)
        End If

        sAux = ""
        iLenNew = 1
        sDigits = Mid(sNewFormat, iLenNew, 1)


        ' The leading digits form the width; if there are none, the width is 0.
        Do While IsNumeric(sDigits)
            sAux = sAux & sDigits
            iLenNew = iLenNew + 1
            sDigits = Mid(sNewFormat, iLenNew, 1)
        Loop

        If Trim(sAux) = "" Then
            sAux = "0"
        End If
        iVar = CInt(sAux)

        ' Format it as in Cstring
        ' Check for decimals
        iDotPos = CShort(InStr(sNewFormat, ".", CompareMethod.Text))
        If iDotPos = 0 Then
            sFill = CChar(cFillChar.Value)
            If Not bLeftJustify Then

                ' Without a dot, the pattern is the fill character repeated to the width. "%5d"
                ' gives "@@@@@" and "%05d" gives "00000", so 42 becomes "   42" or "00042".
                sFormat = New String(CChar(sFill), iVar)
            Else
                If Len(CStr(vCurrentValue)) > iVar Then
                    iVar = Len(CStr(vCurrentValue))
                End If
                sFormat = New String(CChar(cFillChar.Value), Len(CStr(vCurrentValue))) & _
                    New String(" ", iVar - Len(CStr(vCurrentValue)))
            End If
        Else
            'Compute number of decimals
            sDigits = "0"
            iLenNew = iDotPos + 1
            Do While IsNumeric(Mid(sNewFormat, iLenNew, 1))
                sDigits = sDigits & Mid(sNewFormat, iLenNew, 1)
                iLenNew = iLenNew + 1
            Loop
            iLenBeforeDot = CShort(CInt(sDigits))
            If iVar < iLenBeforeDot Then
                iVar = iLenBeforeDot
            End If
            ' For float types adjust the format to include decimals
            Select Case nDataType
                Case INTEGERTYPE, LONGTYPE, HEXTYPE
                    sFormat = Microsoft.VisualBasic.Right(VB6.Format(" ", New String(CChar(cFillChar.Value), iVar - iLenBeforeDot)) _
                        & New String("0", iLenBeforeDot), iVar)
                Case FLOATTYPE
                    ' iLenBeforeDot holds the precision here. Example: "%08.3f" gives width 8 and
                    ' precision 3, so the pattern becomes "###0.000" (8 - 3 - 2 = 3 leading '#').
                    If iVar < iLenBeforeDot + 2 Then
                        iVar = Len(VB6.Format(vCurrentValue, "0." & New String("0", iLenBeforeDot)))
                    End If
                    sFormat = New String("#", iVar - iLenBeforeDot - 2) & "0." & New String("0", iLenBeforeDot)
                Case Else
            End Select
        End If

        ' Special case when dataype = HEXTYPE
        If nDataType = HEXTYPE Then
            vValue = Hex(vCurrentValue)
            ' Verify if the resulting lengths is shorter than the value (string) hex
            If Len(sFormat) < Len(vValue) Then
                ' A hex value longer than the pattern is returned unpadded and is never cut.
                sFormat = Nothing
            Else
                If iDotPos <> 0 Or cFillChar.Value = "0" Then
                    ' Zero fill or a precision pads the hex digits with the left part of the
                    ' pattern. Example: "%04x" with 255 gives pattern "0000" and Hex "FF", so the
                    ' value is "00FF", which is lowercased to "00ff" below.
                    vValue = Left(sFormat, Len(sFormat) - Len(vValue)) & vValue
                    sFormat = Nothing
                End If
            End If
        Else
            vValue = vCurrentValue
        End If

        ' Case is forced only for non-string types, so %x gives lowercase hex and %X uppercase
        ' hex. %S output is not uppercased.
        If nDataType <> STRINGTYPE Then
            If bUpperCase Then
                vValue = UCase(vValue)
            Else
                vValue = LCase(vValue)
            End If
        End If

        If sFormat = Nothing Then
            ' An empty pattern (no width given, as in "%d" or "%s") means the value is returned as
            ' is.
            BuildFormat = vValue
        Else
            sResult = VB6.Format(vValue, sFormat)
            If iVar - Len(sResult) < 0 Then
                ' A formatted value wider than the width does not overflow the field; the field is
                ' filled with '#' instead. Example: width 3 and "1234" give "###".
                BuildFormat = New String("#", iVar)
            Else
                ' The result is right-aligned by padding spaces up to the width. Example: 3.14159
                ' under "###0.000" gives "3.142", padded to "   3.142".
                BuildFormat = New String(" ", iVar - Len(sResult)) & sResult
            End If
        End If

        Exit Function


Leave:
        ' On any error, the partial sResult is returned, which is often Nothing.
        BuildFormat = sResult
        Exit Function

Errhandler:
        GoTo Leave
    End Function

    ' ----------------------------------------------------------------------------------
    ' Function name	:TreatBackSlash
    ' Purpose			:Used to optimize string for CR/LF, etc (visual label purposes)
    '                   This function checks for \n, \r, etc to change the slash for
    '                   ASCII control characters to be displayed at VB5
    ' ----------------------------------------------------------------------------------
    Public Function TreatBackSlash(ByRef sLine As String) As String
        Dim iPosOfSlash As Short
        Dim iCurrPos As Short
        Dim sChar As New VB6.FixedLengthString(1)

        On Error GoTo Errhandler

        ' Escapes: \n becomes CR+LF, \r becomes CR, \t becomes a tab and \\ becomes a single
        ' backslash. Any other backslash is dropped and the character after it is kept; a trailing
        ' lone backslash is removed.
        iCurrPos = 1
        iPosOfSlash = CShort(InStr(iCurrPos, sLine, "\", CompareMethod.Text))
        Do While iPosOfSlash > 0
            ' Get the character related to the backslash previously found
            sChar.Value = Mid(sLine, iPosOfSlash + 1, 1)
            Select Case sChar.Value
                Case "n"
                    ' New-line character (CR/LF)
                    sLine = Left(sLine, iPosOfSlash - 1) & vbCrLf & _
                    Right(sLine, Len(sLine) - iPosOfSlash - 1)
                    ' The search resumes after the inserted character, so a backslash produced
                    ' from "\\" is not read as a new escape. Example: "a\\n" gives the literal
                    ' "a\n".
                    iPosOfSlash = iPosOfSlash + 1

                Case "r"
                    ' Carriage Return (CR)
                    sLine = Left(sLine, iPosOfSlash - 1) & vbCr & _
                    Right(sLine, Len(sLine) - iPosOfSlash - 1)
                    iPosOfSlash = iPosOfSlash + 1

                Case "t"
                    ' Horizontal tabulator
                    sLine = Left(sLine, iPosOfSlash - 1) & vbTab & _
                    Right(sLine, Len(sLine) - iPosOfSlash - 1)
                    iPosOfSlash = iPosOfSlash + 1

                Case "\"
                    ' Backslash character
                    sLine = Left(sLine, iPosOfSlash - 1) & _
                    "\" & Right(sLine, Len(sLine) - iPosOfSlash - 1)
                    iPosOfSlash = iPosOfSlash + 1

                Case Else
                    sLine = Left(sLine, iPosOfSlash - 1) & _
                    Right(sLine, Len(sLine) - iPosOfSlash)
                    iPosOfSlash = iPosOfSlash + 1
            End Select

            ' Search for another occurrence
            iPosOfSlash = CShort(InStr(iPosOfSlash, sLine, "\", CompareMethod.Text))
        Loop

        ' Return the string with the changes
        TreatBackSlash = sLine

Leave:
        Exit Function

Errhandler:
        GoTo Leave
    End Function
    Public Sub ChkSuppAndSetLang(ByRef lPanelTyperevId As Integer, ByRef lLangID As Integer)
        On Error GoTo Leave

        ' Late-bound call. Any error, including a missing localizer, is silently ignored.
        CObj(m_objLocalizer).ChkSuppAndSetLang(lPanelTyperevId, lLangID)

Leave:
        Exit Sub
    End Sub

    Public Function GetLanguageID() As Integer
        On Error GoTo Leave

        ' A missing localizer or a failing call yields DEFAULT_LANGUAGE.
        GetLanguageID = m_objLocalizer.GetLanguage()
        Exit Function
Leave:
        GetLanguageID = DEFAULT_LANGUAGE
    End Function
    
End Module
