Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports Microsoft.VisualBasic.Compatibility

Public Module Internationalization
   ''' <summary>
   ''' These are the type codes for Sprintf's nType and BuildFormat's nDataType; the code relies
   ''' only on their being distinct.
   ''' </summary>
   Private Const NONE As Short = 0 'no section
   Private Const STRINGTYPE As Short = 1 's or S
   Private Const INTEGERTYPE As Short = 2 'd, i, or u
   Private Const LONGTYPE As Short = 3 'ld
   Private Const FLOATTYPE As Short = 4 'f, e, or g
   Private Const CHARPERCENT As Short = 5 '%%
   Private Const HEXTYPE As Short = 6 'x or X

   '**********************************************************************************
   '*** COMMON MEMBERS
   '**********************************************************************************
   'used in Internationalization, UnLoadAllBrokenForms and MDIMain form
   Public m_objLocalizer As INTERNATIONALIZATIONLib.ILocalizer
   ''' <summary>
   ''' Bag of the current section's entries, replaced on each forced InitLocalData.
   ''' </summary>
   Private m_objCmnData As CM3000UTILITYCOMPONENTSLib.CommonData
   Friend m_strSpecificSection As String
   Friend m_strModuleName As String
   Private m_objCompassUtil As CompassUtil.Common

   ''' <summary>
   ''' This flag is used to prevent the intialization of Local Data when no language changes occured in the application so far
   ''' </summary>
   ''' <remarks></remarks>
   Private m_bLocalDataInitialized As Boolean

   '**********************************************************************************
   'Global Constants
   '**********************************************************************************
   Public Const LANGUAGEFILES_PATH As String = "\LanguageFiles\"
   ''' <summary>
   ''' Compared with the localizer's language in i18N_INI_Get, and returned by GetLanguageID when
   ''' the lookup fails.
   ''' </summary>
   Public Const DEFAULT_LANGUAGE As Integer = 9
   ''' <summary>
   ''' English text equal to this marks a resource-file id in I18N, and the key is then built with
   ''' I18N_RERSOURCE_PREFIX.
   ''' </summary>
   Public Const I18N_RERSOURCE_STRING As String = "_R"
   Public Const I18N_RERSOURCE_PREFIX As String = "R"

   ''' <summary>
   ''' Message ids that callers pass to I18N; each is looked up as "I18N_" &amp; its number, with the caller's English text as the fallback.
   ''' </summary>
   Public Enum I18N_MESSAGES
      IDS_MSG_OPERATOR_ALREADY_EXIST = 1
      IDS_MSG_2_0_ACD_COMM_CONN
      IDS_MSG_CANNOT_DEOP_LAST_OPERATOR
   End Enum

   '**********************************************************************************
   'external DLL used in GetLanguageString
   '**********************************************************************************
   Function GetPrivateProfileString(ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByRef lpReturnedString As String, ByVal nSize As Integer, ByVal lpFileName As String) As Integer
      Return SystemUtilityDNET.clsIniFile.GetPrivateProfileString(lpApplicationName, lpKeyName, lpDefault, lpReturnedString, nSize, lpFileName)
   End Function


   '**********************************************************************************
   '* Name:         ParseTag
   '* Purpose:      Extracts the control id enclosed between two "#" characters of a tag.
   '* Inputs:       strTag     - Tag to be parsed.
   '*               strCtrlId  - Receives the control id found in the tag.
   '**********************************************************************************
   Public Function ParseTag(ByRef strTag As Object, ByRef strCtrlId As Object) As Short
      On Error GoTo ErrHnd

      Dim nStartPos As Integer
      Dim nEndPos As Integer
      ParseTag = 0

      ' The id is the text between the first "#" and the next one, so "a#btn1#b" gives "btn1".
      ' With fewer than two "#", strCtrlId is not changed.
      nStartPos = InStr(CStr(strTag), "#")
      If nStartPos > 0 Then
         nEndPos = InStr(nStartPos + 1, CStr(strTag), "#")
         If nEndPos > nStartPos Then
            strCtrlId = Mid(CStr(strTag), nStartPos + 1, nEndPos - 1 - nStartPos)
         End If
      End If
      ' -1 is returned whether or not an id was found, and 0 only when an error occurs.
      ParseTag = -1
      Exit Function

ErrHnd:
      Exit Function
   End Function

   '**********************************************************************************
   '* Name:         SetI8NModule
   '* Purpose:      Sets the module name and the specific section used for translations.
   '**********************************************************************************
   Public Function SetI8NModule(ByRef strModule As String, ByRef strSection As String)
      ' These two values select the localizer section read by I18N and InitLocalData, so they must
      ' be set before strings are loaded.
      m_strSpecificSection = strSection
      m_strModuleName = strModule
   End Function

   '**********************************************************************************
   '* Name:         I18N
   '* Purpose:      This function attempts to retrieve the translated file denoted by
   '*               the parameter strId by searching in the following sections of the 
   '*               Winstall32.lan file.
   '* Inputs:       strId          - ID to denote the string to be translated.
   '*               strEnglishDescr - English description from dialog - ("_R" resource 
   '*               file's string is taken).
   '* Outputs:      Translation file name is returned and if no translated string is found 
   '*               then the English description is returned.
   '* Modifications 
   '* Date      Version   Description
   '* 10-22-98            Created.
   '* 11-07-2002 8.4.1.0  Changes done for new localizer 
   '**********************************************************************************
   Public Function I18N(ByVal strId As String, ByVal strEnglishDescr As String) As String
      On Error GoTo ErrHnd

      ' "_R" as the English text marks a numeric resource id, and the key becomes "R" & id;
      ' otherwise it is "I18N_" & id. For id "120" with "_R" the key is "R120".
      If Trim(strEnglishDescr) = I18N_RERSOURCE_STRING Then
         strId = I18N_RERSOURCE_PREFIX & strId
      Else
         strId = "I18N_" & strId
      End If
      Dim bGetResourceStr As Boolean = True
      Dim strTranslation As String
      'Get the String from the Local Bag
      strTranslation = GetLocalBagData(strId)
      'Get the String from the localization.dll
      If strTranslation <> vbNullString Then
         GoTo Clean_Exit
      End If
      If m_objLocalizer Is Nothing Then
         m_objLocalizer = New INTERNATIONALIZATIONLib.Localizer
         If m_objLocalizer Is Nothing Then
            GoTo Clean_Exit
         End If
      End If
      strTranslation = m_objLocalizer.GetLocalString(strId, _
                        m_strModuleName, m_strSpecificSection)
      If strTranslation = vbNullString Then
         If Trim(strEnglishDescr) <> I18N_RERSOURCE_STRING Then
            strTranslation = strEnglishDescr
         Else
            ' Mid$ removes the "R" prefix again, so "R120" asks the resource file for 120.
            strTranslation = GetResourceStr(Mid$(strId, 2))
         End If
         ' Fallback text is returned as it is, without the stripping below.
         bGetResourceStr = False
      Else
         bGetResourceStr = True
      End If

Clean_Exit:
      If bGetResourceStr = True Then
         If Not (strTranslation = vbNullString) Then
            ' Only the text after the first ">" is kept; with no ">" InStr gives 0 and the whole
            ' string stays. A trailing double quote (character code 34) is then removed.
            strTranslation = Mid$(strTranslation, InStr(strTranslation, _
                                 ">") + 1)
            If Asc(Mid$(strTranslation, Len(strTranslation), 1)) = 34 Then
               strTranslation = Mid$(strTranslation, 1, Len(strTranslation) - 1)
            End If
         End If
      End If
      I18N = strTranslation
      Exit Function

ErrHnd:
      ' Errors resume at the next statement, so I18N still returns whatever strTranslation holds
      ' at that point.
      Resume Next
   End Function

   '**********************************************************************************
   '* Name: GetResourceStr
   '* Purpose: This function looks in the '_R' resource file
   '*          string section in this project for the ID passed in
   '*          as the argument.  If that ID exists then the string is
   '*          returned.
   '* made a copy from is\src\Dll\Winstall32\Input2.bas and slightly 
   '* modified
   '* Modifications 
   '* Date     Version   Description
   '* 4/17/98   3.6      Modified to display logs in appropriate language. 
   '**********************************************************************************
   Private Function GetResourceStr(ByRef strId As String) As String
      On Error GoTo ErrHnd

      'If the ID is numeric then try to load it from the resource
      'file.  If not, then an empty string is returned.
      If IsNumeric(strId) Then
         ' Non-numeric ids, and ids that fail to convert or load, return Nothing.
         GetResourceStr = VB6.LoadResString(CInt(strId))
      End If

Clean_Exit:
      Exit Function
ErrHnd:
      Exit Function
   End Function

   '**********************************************************************************
   '* Name:         InitLocalData
   '* Purpose:      This function creates an instance of CommonData object if none is created. it
   '*               checks whether the localizer returns a valid localdata, if not, it will fill
   '*               the local bagdata with the localdata that it got from localizer.
   '*/ December 10, 2002, the following are the modifications. if 2nd param is true, we discard the existing
   '*/ comData object, create new one and fill with this information.
   '*               Message Catalog list which is used in error log processing only,
   '* Inputs:       None
   '* Outputs:      Int. failure value, if failure to create the commonData Object instance
   '* Modifications 
   '* Date      Version   Description
   '* 08-18-98            Moved from mdi.exe (form)
   '* 11-07-2002 8.4.1.0  Changes done for new localizer 
   '* 12-09-2002 8.4.1.0  Changes done to modify the local bagdata with every
   '*                     new language chage in highlander.
   '**********************************************************************************
   Private Function InitLocalData(ByRef bForceInit As Boolean) As Short
      ' Only create a new CommonData if it hasn't been created for this class module.
      'If the localizer is returning a valid Local data, fill to LocalBagData
      InitLocalData = 0
      Dim strLocalData As String
      'if the locabage is initialized and if the language has been changed in the application
      'then discard the existing local bagdata and create a new one and fill with the new info.
      If m_bLocalDataInitialized = True Then
         If bForceInit = True Then
            ' Forcing discards the old CommonData so entries of the previous language do not
            ' remain. If the localizer then returns an empty section, the new bag stays empty
            ' while the flag remains True.
            m_objCmnData = Nothing
            m_objCmnData = New CM3000UTILITYCOMPONENTSLib.CommonData
            If m_objCmnData Is Nothing Then
               GoTo Clean_Exit
            End If
            strLocalData = m_objLocalizer.GetLocalSection(m_strSpecificSection, m_strModuleName)
            If strLocalData = vbNullString Then
               GoTo Clean_Exit
            End If
            m_objCmnData.Store(strLocalData)
            m_bLocalDataInitialized = True
            InitLocalData = -1
         Else
            InitLocalData = -1
            GoTo Clean_Exit
         End If
      End If

      ' On the first-time path an existing CommonData object is reused.
      If m_objCmnData Is Nothing Then
         m_objCmnData = New CM3000UTILITYCOMPONENTSLib.CommonData
         If m_objCmnData Is Nothing Then
            GoTo Clean_Exit
         End If
      End If
      ' m_objLocalizer must already exist. This function has no error handler, so a failure here
      ' throws to the caller.
      strLocalData = m_objLocalizer.GetLocalSection(m_strSpecificSection, m_strModuleName)

      If strLocalData = vbNullString Then
         GoTo Clean_Exit
      End If
      m_objCmnData.Store(strLocalData)
      m_bLocalDataInitialized = True
      ' -1 is set here only when a non-empty section was stored.
      InitLocalData = -1
Clean_Exit:
   End Function
   ' Description : Translates the strings in a form that have a corresponding resource id

   ' Parameters  : frmRef - Reference to a form in the project

   'Returns     : True / False

   ' Modification history:

   '
   '-------------------------------------------------------------
   ' Date         Reason
   ' ----------   ------------------------------------
   '12/03/2001   Included ToolStrip in the form based on "menues.Add(Current)".
   '02/12/2005   Modified line to skip initialization when both frame and panel of VS Elastic Grid is found.
   '04/15/2015   Updated for debug error handling
   Public Function LoadInitStrings(ByRef frmRef As Form, Optional ByVal bForceInit As Boolean = False) As Short
      On Error GoTo ErrHnd

      Dim nTabIndex As Short
      Dim strTempVal As String
      Dim strComboSkipper As String
      Dim strNamedInCOmp As String
      Dim strKeyField As String
      Dim strCurrentVal As String
      Dim sCurrentVal As String
      'declare control info
      Dim Ctrl As Control

      Dim strSkipComboBoxText As String
      Dim strSkipVSEText As String
      Dim comToolBar As System.Windows.Forms.MenuStrip
      LoadInitStrings = 0

      'If the localizer object is not available then Create the object
      'New Version
      If m_objLocalizer Is Nothing Then
         m_objLocalizer = New INTERNATIONALIZATIONLib.Localizer
         If m_objLocalizer Is Nothing Then
            Exit Function
         End If
      End If

      Dim Current As ToolStripMenuItem
      Dim Item As ToolStripItem
      Dim menues As List(Of ToolStripMenuItem)
      Dim Item1 As Object
      Dim sForm, sFormOrig, s, strMenuName, strMenuCaption As String
      'if the local bag is intiliazed.. then initialize again
      If m_bLocalDataInitialized Then
         InitLocalData(True)

      Else
         'Initialise the Local Bag. The frist param should be false so that this call will just Init Not Force Init.
         InitLocalData(False)
      End If 'the local bag initialization .

#Region "Main Window"
      'load main window caption from localizer to control's text property
      If frmRef.Name <> vbNullString Then
         sFormOrig = frmRef.Name
         sForm = GetLocalBagData(sFormOrig)
         If Not sForm = vbNullString Then
            ' The entry's prefix up to the first ">" is removed, and the next line drops the last
            ' character without checking it. This differs from I18N, which removes it only if it
            ' is a double quote.
            sForm = Mid$(sForm, InStr(sForm, ">") + 1)
            sForm = Mid$(sForm, 1, Len(sForm) - 1)
         End If
         ' A blank or missing translation leaves the current title.
         If Trim(sForm) = vbNullString Then
            sForm = frmRef.Text
         End If
         frmRef.Text = sForm
      End If

#End Region


      'retreive any menu item's sub level items' info, and put on the stack

      menues = New List(Of ToolStripMenuItem)()
      ' GetChilds flattens the whole control tree, parent before children, so controls nested in
      ' containers are reached. MenuStrip items are not Controls and are gathered separately
      ' below.
      Dim al As New List(Of Control)() ' Summary of GetChilds()
      GetChilds(frmRef, al)
      For Each Ctrl In al

         sCurrentVal = Nothing
         'retrieve the control's type
         sCurrentVal = TypeName(Ctrl)
            If sCurrentVal = "MenuStrip" Then
               comToolBar = DirectCast(Ctrl, MenuStrip)
               ' Every top-level item is cast to ToolStripMenuItem. Any other item type raises a
               ' cast error, which the Resume Next handler steps over.
               For Each Item In comToolBar.Items
                  'call Nested sub function to retrieve all related lower level menu items
                  GetMenues(DirectCast(Item, ToolStripMenuItem), menues)
               Next
               For Each Current In menues
                  ' Menu keys are "FormName.ItemName", using the same form prefix as controls.
                  strNamedInCOmp = Trim(sFormOrig & "." & Current.Name)
                  strKeyField = ""
                  strKeyField = strNamedInCOmp
                  strCurrentVal = GetLocalBagData(strKeyField)
                  If Not strCurrentVal = vbNullString Then
                     'due to the fact that language file returns with nonsense string at beginning for menu control,
                     'to to retieve the caption trick is to find the first occurance of ">" sign. Which then the value behind
                     'the sign is the real caption.
                     'Note that the substring "strCurrentVal" is set is a MenuItems.Text
                     'under the menu control for each win32 control particular
                     strCurrentVal = Trim(Mid$(strCurrentVal, InStr(strCurrentVal, ">") + 1))
                     ' As for the form title, the last character is dropped without being checked.
                     strCurrentVal = Trim(Mid$(strCurrentVal, 1, Len(strCurrentVal) - 1))
                     Current.Text = strCurrentVal
                  End If
               Next
            Else

               strNamedInCOmp = Trim(sFormOrig & "." & Ctrl.Name)

               ' And binds tighter than Or. A control passes either when it has text and is not a
               ' "-" separator menu, or when it is a TextBox, ComboBox, Panel, or VideoSoftElastic
               ' with a Tag, even with empty text. The name test never fails, because the key
               ' always contains ".".
               If Not (strNamedInCOmp = vbNullString) And (Not ((sCurrentVal = "Menu") And (Ctrl.Text = "-")) And Not (Ctrl.Text = vbNullString)) Or ((sCurrentVal = "TextBox") Or (sCurrentVal = "ComboBox") Or (sCurrentVal = "Panel") Or ((sCurrentVal = "VideoSoftElastic") And (Ctrl.Tag <> Nothing))) Then
                  strKeyField = ""
                  ' nTabIndex is never assigned in this procedure, so the tab key is always
                  ' "Form.Control.TabCaption(0)".
                  If sCurrentVal = "SSTab" Then
                     strNamedInCOmp = Trim(strNamedInCOmp & ".TabCaption(" & nTabIndex & ")")
                     strKeyField = strNamedInCOmp
                     strCurrentVal = GetLocalBagData(strKeyField)
                     If Not strCurrentVal = vbNullString Then
                        strCurrentVal = Trim(Mid$(strCurrentVal, InStr(strCurrentVal, ">") + 1))
                        strCurrentVal = Trim(Mid$(strCurrentVal, 1, Len(strCurrentVal) - 1))
                     End If
                     
                     If Trim(strCurrentVal) = vbNullString Then
                        strCurrentVal = Ctrl.Text
                     End If
                     
                     Ctrl.Text = strCurrentVal
                     ' This strips "TabCaption(0)" and the dot before it (13 + 1 characters),
                     ' giving back the plain "Form.Control" key for the lookup below.
                     strNamedInCOmp = Left(strNamedInCOmp, Len(strNamedInCOmp) - Len("TabCaption(" & nTabIndex & ")") - 1)
                  End If
                  strKeyField = ""
                  strKeyField = strNamedInCOmp
                  strCurrentVal = GetLocalBagData(strKeyField)
                  If Not strCurrentVal = vbNullString Then
                     'due to the fact that language file returns with nonsense string at beginning for menu control,
                     'to to retieve the caption trick is to find the first occurance of ">" sign. Which then the value behind
                     'the sign is the real caption.
                     'Note that the substring "strCurrentVal" is set is a MenuItems.Text
                     'under the menu control for each win32 control particular
                     strCurrentVal = Trim(Mid$(strCurrentVal, InStr(strCurrentVal, ">") + 1))
                     strCurrentVal = Trim(Mid$(strCurrentVal, 1, Len(strCurrentVal) - 1))
                  End If
                  If sCurrentVal = "TextBox" Or sCurrentVal = "ComboBox" Then
                     strComboSkipper = Nothing
                  Else
                     strComboSkipper = Ctrl.Text
                  End If

                  ' TextBox and ComboBox translations are kept in Tag rather than Text, so with no
                  ' entry they fall back to their current Tag. A Panel without text does the same,
                  ' and every other control keeps its current Text.
                  If Trim(strCurrentVal) = vbNullString And ((sCurrentVal = "TextBox") Or (sCurrentVal = "ComboBox")) Then
                     strCurrentVal = Ctrl.Tag
                  ElseIf Trim(strCurrentVal) = vbNullString And (sCurrentVal = "Panel") And Ctrl.Text = vbNullString Then
                     strCurrentVal = Ctrl.Tag
                  ElseIf Trim(strCurrentVal) = vbNullString Then
                     strCurrentVal = Ctrl.Text
                  End If

                  If sCurrentVal = "Label" Then
                     Ctrl.Text = strCurrentVal
                  ElseIf sCurrentVal = "Menu" Then
                     Ctrl.Text = strCurrentVal ' Put the menuText in Caption for invisible menu items (windows use the caption not the text)
                  ElseIf sCurrentVal = "TabStrip" Then
                     Ctrl.Text = strCurrentVal
                     Ctrl.Text = strCurrentVal
                  ElseIf sCurrentVal = "Toolbar" Then
                     ' Get each button's tooltiptext from the parent button (the toolbar).
                     For Each Item1 In Ctrl.Controls
                        With Item1
                           ' The button's current tooltip text is itself the key into the bag.
                           .ToolTipText = GetBagData(CType(Item1.ToolTipText, String), m_objCmnData)
                        End With
                     Next
                  ElseIf (sCurrentVal = "TextBox") Or (sCurrentVal = "ComboBox") Then

                     Ctrl.Tag = strCurrentVal
                  ElseIf (sCurrentVal = "Panel") And Ctrl.Text = vbNullString Then
                     Ctrl.Tag = strCurrentVal
                  Else
                     Ctrl.Text = strCurrentVal
                  End If
               End If
            End If

      Next
      ' Because errors resume at the next statement, -1 is returned even when some controls
      ' failed.
      LoadInitStrings = -1

      Exit Function
ErrHnd:
      Resume Next
   End Function
   Public Sub GetMenues(ByVal Current As ToolStripMenuItem, ByRef menues As List(Of ToolStripMenuItem))
      ' A parent is added before its children. Only ToolStripMenuItem descendants are followed, so
      ' separators are skipped.
      menues.Add(Current)
      For Each Item As ToolStripItem In Current.DropDownItems
         If TypeOf Item Is ToolStripMenuItem Then
            GetMenues(DirectCast(Item, ToolStripMenuItem), menues)
         End If
      Next
   End Sub
   Public Sub GetChilds(ByVal container As Control, ByRef _list As List(Of Control))

      For Each ctrl As Control In container.Controls
         ' Appends to the caller's list without clearing it, each parent before its own children.
         _list.Add(ctrl)
         If ctrl.HasChildren Then
            GetChilds(ctrl, _list)
         End If
      Next
   End Sub
   '** This function is similar to LoadInitStrings() where instead of sending a form we send 
   '** UserControl name and its collection of child controls.
   '** Initially written for Node UserControl (Used in Chapter Manager)- But can be used anywhere
   '** Usage:
   '*    LoadInitStringsForUserControl CType(UserControl1, System.Windows.Forms.UserControl).Name, CType(UserControl1, System.Windows.Forms.UserControl).Controls


   'Description : Translates the strings in a user control that have a corresponding resource id
   '              Render dynamically created user controls localized
   'Parameters  : sUsrCtrlName - Usercontrol name 
   '              UsrCtrlColltern - Usercontrol child control collection
   'Returns     : True / False
   Public Function LoadInitStringsForUserControl(ByRef UsrCtrlName As String, ByRef UsrCtrlColltn As Object, Optional ByVal bForceInit As Boolean = False) As Short
      On Error GoTo ErrHnd

      Dim nTabIndex As Short
      Dim strTempVal As String
      Dim strComboSkipper As String
      Dim strNamedInCOmp As String
      Dim strKeyField As String
      Dim strCurrentVal As String
      Dim sCurrentVal As String
      'declare control info
      Dim Ctrl As System.Windows.Forms.Control

      Dim strSkipComboBoxText As String
      Dim strSkipVSEText As String

      LoadInitStringsForUserControl = 0

      'If the localizer object is not available then Create the object
      'New Version
      If m_objLocalizer Is Nothing Then
         m_objLocalizer = New INTERNATIONALIZATIONLib.Localizer
         If m_objLocalizer Is Nothing Then
            Exit Function
         End If
      End If

      Dim Item As Object
      Dim sform, sFormOrig, s, strMenuName, strMenuCaption As String

      'if the local bag is intiliazed.. then initialize again
      If m_bLocalDataInitialized Then
         InitLocalData(True)

      Else
         'Initialise the Local Bag. The frist param should be false so that this call will just Init Not Force Init.
         InitLocalData(False)
      End If 'the local bag initialization .

      'retrieve each Control from ctrlcolltn and test for correct object type
      For Each Ctrl In UsrCtrlColltn

         sCurrentVal = Nothing
         'retrieve the control's type
         sCurrentVal = TypeName(Ctrl)
         'retreive the control's name

            strNamedInCOmp = Trim(UsrCtrlName & "." & Ctrl.Name)

            ' Unlike the form version, only the given collection is walked, with no recursion into
            ' children, and keys use UsrCtrlName as prefix. Panels do not pass when empty. A
            ' ComboBox needs a Tag while a TextBox always passes.
            If Not (strNamedInCOmp = vbNullString) And (Not ((sCurrentVal = "Menu") And (Ctrl.Text = "-")) And Not (Ctrl.Text = vbNullString)) Or ((sCurrentVal = "TextBox") Or ((sCurrentVal = "ComboBox") And (Ctrl.Tag <> Nothing))) Then
               strKeyField = ""
               If sCurrentVal = "SSTab" Then
                  strNamedInCOmp = Trim(strNamedInCOmp & ".TabCaption(" & nTabIndex & ")")
                  strKeyField = strNamedInCOmp
                  strCurrentVal = GetLocalBagData(strKeyField)
                  If Not strCurrentVal = vbNullString Then
                     strCurrentVal = Trim(Mid$(strCurrentVal, InStr(strCurrentVal, ">") + 1))
                     strCurrentVal = Trim(Mid$(strCurrentVal, 1, Len(strCurrentVal) - 1))
                  End If
                  If Trim(strCurrentVal) = vbNullString Then
                     strCurrentVal = Ctrl.Text
                  End If
                  Ctrl.Text = strCurrentVal
                  strNamedInCOmp = Left(strNamedInCOmp, Len(strNamedInCOmp) - Len("TabCaption(" & nTabIndex & ")") - 1)
               End If
               strKeyField = ""
               strKeyField = strNamedInCOmp
               strCurrentVal = GetLocalBagData(strKeyField)
               If Not strCurrentVal = vbNullString Then
                  'due to the fact that language file returns with nonsense string at beginning for menu control,
                  'to to retieve the caption trick is to find the first occurance of ">" sign. Which then the value behind
                  'the sign is the real caption.
                  'Note that the substring "strCurrentVal" is set is a MenuItems.Text
                  'under the menu control for each win32 control particular
                  strCurrentVal = Trim(Mid$(strCurrentVal, InStr(strCurrentVal, ">") + 1))
                  strCurrentVal = Trim(Mid$(strCurrentVal, 1, Len(strCurrentVal) - 1))
               End If
               If Trim(strCurrentVal) = vbNullString And ((sCurrentVal = "TextBox") Or (sCurrentVal = "ComboBox")) Then
                  strCurrentVal = Ctrl.Tag
               ElseIf Trim(strCurrentVal) = vbNullString Then
                  strCurrentVal = Ctrl.Text
               End If

               If sCurrentVal = "Label" Then
                  Ctrl.Text = strCurrentVal
               ElseIf sCurrentVal = "Menu" Then
                  Ctrl.Text = strCurrentVal
                  '' Put the menuText in Caption for invisible menu items (windows use the caption not the text)
               ElseIf sCurrentVal = "TabStrip" Then
                  Ctrl.Text = strCurrentVal
                  Ctrl.Text = strCurrentVal
               ElseIf sCurrentVal = "Toolbar" Then
                  ' Get each button's tooltiptext from the parent button (the toolbar).
                  For Each Item In Ctrl.Controls
                     With Item
                        .ToolTipText = GetBagData(CType(Item.ToolTipText, String), m_objCmnData)

                     End With
                  Next
               ElseIf (sCurrentVal = "TextBox") Or (sCurrentVal = "ComboBox") Then
                  Ctrl.Tag = strCurrentVal
               Else
                  Ctrl.Text = strCurrentVal
               End If
            End If

      Next
      LoadInitStringsForUserControl = -1
      Exit Function
ErrHnd:
      Resume Next
   End Function
   '**********************************************************************************
   '* Name:         InitLocalizer
   '* Purpose:      This function creates an instance of the Localizer object if
   '*               none has been created for this class module.  The
   '*               Localizer object reads the appropriate configuration file and
   '*               sets the necessary track information for the given language.
   '* Inputs:       None
   '* Outputs:      Failure value if failure to create the Localizer object instance.
   '* Modifications
   '* Date       Version   Description
   '* 06-20-01   6.1.1.0   Created.
   '* 06/26/2006 2.7       SCR-708, replace AddRef()
   '**********************************************************************************
   Public Function InitLocalizer() As Short
      ' Any existing localizer is replaced. There is no error handler, so a failing constructor
      ' throws rather than returning 0.
      InitLocalizer = 0
      'New Version
      m_objLocalizer = New INTERNATIONALIZATIONLib.Localizer

      InitLocalizer = -1
   End Function

   '**********************************************************************************
   '* Name:         ReleaseLocalizer
   '* Purpose:      This function releases an instance of the Localizer, CommonData,
   '*               INTLWNT COM object and crit sec object.
   '* Inputs:       None
   '* Outputs:      None
   '* Modifications
   '* Date       Version   Description
   '* 06-20-01   6.1.1.0   Modified.
   '* 06-28-01   4.0       Changed the Common Data to COM relaese
   '**********************************************************************************
   Public Function ReleaseLocalizer()
      ' m_bLocalDataInitialized stays True, so the next LoadInitStrings takes the forced path and
      ' builds a fresh CommonData. The localizer is recreated on demand by I18N, LoadInitStrings
      ' and GetLanguageString.
      m_objLocalizer = Nothing
      m_objCmnData = Nothing
      m_objCompassUtil = Nothing
   End Function
   '**********************************************************************************
   '* Name:         GetLocalBagData
   '* Purpose:      this function retrieves a value from m_CmnData given an
   '*               identifier string.
   '* Inputs:       strId          - identifier for the desired string in m_objCmnData.
   '* Outputs:      The required string for the given ID is returned.
   '* Modifications
   '* Date      Version    Description
   '* 05-30-98   3.5FTR    Created
   '* 08-05-98   4.0A      Added GetPrivateProfilestring
   '**********************************************************************************
   Private Function GetLocalBagData(ByRef strId As String) As String

      On Error GoTo ErrHnd

      ' Returns Nothing when there is no bag or the id is empty.
      GetLocalBagData = Nothing

      'If the local DB object is not available then use the default string.
      If m_objCmnData Is Nothing Or strId = vbNullString Then
         Exit Function
      End If

      If strId = "Frmcustomer.VsElasticForm.-1" Then
         GetLocalBagData = m_objCmnData.GetData(strId)
      Else
         GetLocalBagData = m_objCmnData.GetData(strId)
      End If

Clean_Exit:
      Exit Function

ErrHnd:
      Exit Function
   End Function

    ''' <summary>
    ''' Gets the bag data.
    ''' </summary>
    ''' <param name="strId">String representing the unique identifier to the string to be translated.</param>
    ''' <param name="bagData">CommonData instance previously initialized.  
    ''' This instance contains the name value pairs from the .lan file.</param>
    ''' <returns>String.  The translated string or a default string if the translation is not 
    ''' found in the given bagData instance.</returns>
   Function GetBagData(ByRef strId As String, _
                    ByVal bagData As CM3000UTILITYCOMPONENTSLib.CommonData) As String
      On Error GoTo ErrHnd

      ' Returns Nothing when the bag is missing or the id is empty; otherwise it returns the bag's
      ' own result.
      GetBagData = Nothing

      'If the local DB object is not available then use the default string.
      If bagData Is Nothing Or strId = vbNullString Then
         Exit Function
      End If

      GetBagData = bagData.GetData(strId)

Clean_Exit:
      Exit Function

ErrHnd:
      Exit Function
   End Function

    ''' <summary>
    ''' This function does a GetPrivateProfileString like the WinNT function which
    ''' gets the string for the given key from the given section, from
    ''' the specified configuration file, sets the specified string and
    ''' returns the size of the retrieved string.  If it is not found,
    ''' it gets or displays the system error codes.
    ''' </summary>
    ''' <param name="strSection">IN String - Section name in the configuration file</param>
    ''' <param name="strKey">IN String - Keyword in the configuration section</param>
    ''' <param name="strDefault">IN String - Default string, if keyword is not found</param>
    ''' <returns>None</returns>
    ''' <remarks></remarks>
   Public Function i18N_INI_Get(ByRef strSection As String, ByRef strKey As String, ByRef strDefault As String) As String
      On Error GoTo ErrHnd

      Dim strOldModule As String
      Dim strOldSpecificSection As String
      Dim strNewSection As String
      Dim nLanguage As Integer
      ' Module and section are switched to "INI" and "Common" for the I18N call and restored at
      ' Clean_Exit, on every exit. Exits before that call return strDefault.
      strOldModule = m_strModuleName
      strOldSpecificSection = m_strSpecificSection
      m_strModuleName = "INI"
      m_strSpecificSection = "Common" 'this is hard coded. 

      i18N_INI_Get = strDefault

      'Create icuSetup object on the first time
      If m_objCompassUtil Is Nothing Then
         m_objCompassUtil = New CompassUtil.Common
         If m_objCompassUtil Is Nothing Then
            GoTo Clean_Exit
         End If
      End If

      'Create icompassutil object if it hasn't been created yet
      If m_objLocalizer Is Nothing Then
         If InitLocalizer() = 0 Then
            GoTo Clean_Exit
         End If
      End If

      'Look for an appropriate section depending on the current language
      nLanguage = m_objLocalizer.GetLanguage

      If nLanguage = DEFAULT_LANGUAGE Then
         strNewSection = strSection
      Else
         strNewSection = strSection & "_I18N_" & CStr(nLanguage)
      End If

      ' I18N prefixes the key, so the lookup is "I18N_" & strKey, or "R" & strKey when strDefault
      ' is "_R".
      i18N_INI_Get = I18N(strKey, strDefault)

Clean_Exit:
      m_strModuleName = strOldModule
      m_strSpecificSection = strOldSpecificSection
      Exit Function

ErrHnd:
      Resume Clean_Exit
   End Function

   '**********************************************************************************
   '* Name: GetDBFieldName
   '* Purpose: This function retrieves the localized field name of a column in a table.
   '*			  This is done by calling the GetLocalizedFieldName of the
   '*              Localizer object
   '* Inputs: strTableName						Name of the table
   '*				strFieldName							Name of the column
   '* Outputs: Translated filed name.
   '* Modifications (newest first)
   '* Date     Version   Description
   '* 4/23/98   3.5      Created.
   '**********************************************************************************
   Public Function GetDBFieldName(ByVal strTableName As String, ByVal strFieldName As String) As String
      On Error GoTo ErrHnd

      Dim strTranslation As String

      'Get the String
      GetDBFieldName = strFieldName

      'Can we get the correct caption from GetLocalizedFieldName()?
      If (strTableName = vbNullString) Or (strFieldName = vbNullString) Then
         Exit Function
      End If

      If m_objLocalizer Is Nothing Then
         If InitLocalizer() = 0 Then
            Exit Function
         End If
      End If

      strTranslation = m_objLocalizer.GetLocalizedFieldName(strTableName, strFieldName)

      If strTranslation = vbNullString Then
         GetDBFieldName = strFieldName
      Else
         GetDBFieldName = strTranslation
      End If

Clean_Exit:
      Exit Function

ErrHnd:
      Exit Function
   End Function

   '**********************************************************************************
   '* Name: GetLanguageString
   '* Purpose: This function retrieves the language name for the current language.
   '*          The appropriate language name is determined by getting the corresponding
   '*          language number from the Localizer object and getting the appropriate
   '*          language name from the general.ini.
   '* Inputs: None.
   '* Outputs: The current language name is returned.
   '* Modifications (newest first)
   '* Date      Version   Description
   '* 01-28-98   3.5FT1   Created.
   '**********************************************************************************
   Public Function GetLanguageString() As String
      On Error GoTo ErrHnd

      'Make sure we have a localizer object available.
      If m_objLocalizer Is Nothing Then
         m_objLocalizer = New INTERNATIONALIZATIONLib.Localizer
         If m_objLocalizer Is Nothing Then
            Exit Function
         End If
      End If

      Dim strLanguageID As String
      Dim strLanguageName As String
      Dim nRetLen As Short
      Dim nDefaultLen As Integer
      Dim sDefault As String
      Dim nLanguageID As Integer
      Dim strINIFile As String
      Dim strINIPath As String
      Dim lRC As Integer

      Dim strBuffer As String
      Dim strReturned As String

      'Get the default length.
      strLanguageName = New String(Chr(0), 255)
      nDefaultLen = Len(strLanguageName)

      'Get the language ID from the Localizer.
      nLanguageID = m_objLocalizer.GetLanguage()
      ' Str puts a leading space before non-negative numbers, so id 7 becomes " 7"; the profile
      ' reader ignores spaces around a key name.
      strLanguageID = Str(nLanguageID)

      'Retrieve the language name from the common file.
      ''- Added for searching the inifile not in Winstall32 but in InstalledPath
      strINIPath = "c:\compass" 'default path
      strBuffer = New String(Chr(0), 700)

      ' VB strings have no escapes, so "\\" here is two backslash characters. When InstalledPath
      ' is missing the API copies the default, so lRC is positive either way and strINIPath holds
      ' the file value or "c:\compass".
      lRC = GetPrivateProfileString("InstallationInfo", "InstalledPath", strINIPath, strBuffer, Len(strBuffer), "..\\Storage\\Download32.ini")

      If lRC > 0 Then
         strINIPath = Left$(strBuffer, lRC)
      End If

      strReturned = strINIPath & "\LanguageFiles\General.txt"

      ' A missing language id yields "English", and nRetLen is then its length.
      nRetLen = GetPrivateProfileString("LanguageNames", strLanguageID, "English", strLanguageName, nDefaultLen, strReturned)

      GetLanguageString = Left(strLanguageName, nRetLen)

Clean_Exit:
      Exit Function

ErrHnd:
      Exit Function
   End Function

   '********************************************************************************************************
   '* Name: Sprintf
   '*
   '* Purpose:          This function accepts a string of formats and an undefined number of parameters
   '*                   that match those formats as a minimum.  The formats string is in the format of
   '*                   C sprintf with a few additional formats as follows.
   '*                   %%: A percentage sign.
   '*                   %f: A Single or a Double.  The Double is defaulted to two decimal places to the right
   '*                       of the decimal place.
   '*                   %S: Upper case string.
   '*                   %X: Upper case Hex value.
   '*                   %lu: A Long value.
   '*                   %u: A Integer value.
   '*                   %s: A string.
   '*                   %d: An Integer value.
   '*                   %e: An Exponent value.
   '*                   %g: A General value.
   '*                   %G: An upper case G value.
   '*                   %ld: A long value.
   '*                   %x: A Hex value.
   '*                   %Other values:  Are supported as defined by the Pararms of the VB Format function.
   '*
   '* Parameters:       sFillString
   '*                   The resulting string from the passed in parameters.
   '*                   sFormats
   '*                   The formatting string to use to format the passsed in parameters.
   '*                   aArguments
   '*                   The array of parameters being passed.
   '*
   '* Dependencies:     None.
   '*
   '* Throws:           VBError 450:  Mismatch of parameters for this string.
   '*                   VBError 95:   Software Error code which should never happen.
   '*                   VBError 93:   Invalid % format in formats string.
   '*                   VBError 93:   Invalid StringFormat in formats string.
   '*
   '* Develop Date         : 02/25/97
   '*
   '* Modificaiton history
   '* Date         Porj      Reason                       Labtech number
   '* ====         ====      ====================         ===============
   '* 04/22/97     II20      To support vbNullString (no initial value!)
   '********************************************************************************************************
   Public Sub Sprintf(ByRef sFillString As String, ByRef sFormats As String, ByVal ParamArray aArguments() As Object)
      On Error GoTo ErrHnd

      Dim sTemp As String
      Dim sBuildFormat As String
      Dim bUpperCase As Boolean
      Dim bDone As Boolean
      Dim sHold As String
      Dim nLen As Short
      Dim nDontUseNext As Short
      Dim nStartPos As Short
      Dim nEndPos As Short
      Dim nArgs As Short
      Dim nCurrentArg As Short
      Dim nPercent As Short
      Dim nType As Short

      ' if passing an array (of correct type AND COUNT - i.e., a PARAMARRAY),
      ' then enumerate each member
      If (UBound(aArguments) >= LBound(aArguments)) Then
         If (IsArray(aArguments(0))) Then
            aArguments = CType(aArguments(0), Object())
         End If
      End If

      ' determine parameter count
      nArgs = UBound(aArguments) + 1

      nLen = Len(sFormats)

      bDone = False
      nStartPos = 1
      nDontUseNext = 0

      'First determine how many parameters are needed based on the formats passed in.
10:   nPercent = InStr(nStartPos, sFormats, "%")
      Do While nPercent > 0
         'if we have a %%, then skip it.
         If StrComp(Mid$(sFormats, nPercent + 1, 1), "%") <> 0 Then
            nCurrentArg = nCurrentArg + 1
            nStartPos = nPercent + 1
         Else
            nStartPos = nPercent + 2
         End If
         'Now past the % location, look for the next one.
         nPercent = InStr(nStartPos, sFormats, "%")
      Loop

      'Next, check to see if there are more parameters than needed.  If so, then the developer
      '   coded too many parameters for the formats string.  Flag this as an error.
      If (nCurrentArg <> nArgs) Then
         Err.Raise(450, , "Mismatch of parameters for string " & sFormats & ".  Expected " & CStr(nCurrentArg) & _
               " but received " & CStr(nArgs) & ".")
      End If

      'Next, proceed to build the format string.
      nStartPos = 1
      nDontUseNext = 0
      nCurrentArg = 0
      sHold = ""

      nPercent = InStr(nStartPos, sFormats, "%")
      Do While nPercent > 0
         ' if we encounter a %%, then skip it and do nothing.
         bDone = False
         nType = 0
         ' Scanning starts just after "%" and runs to the first recognised conversion letter.
         ' Flags, width digits and "." match no case and stay inside the unit. nDontUseNext ends
         ' one past the conversion letter.
         nEndPos = nPercent + 1

         ' loop for duration of format string, looking for all conversion characters
         ' except %%, which is handled already.
         Do While (Not bDone) And (nEndPos <= nLen)
            If Not bDone Then
               sTemp = Mid$(sFormats, nEndPos, 1)
               Select Case Mid$(sFormats, nEndPos, 1)
                  Case "%"
                     nType = CHARPERCENT
                     bUpperCase = False
                     bDone = True
                     nPercent = nPercent + 1
                     nDontUseNext = nEndPos + 2
                  Case "s"
                     nType = STRINGTYPE
                     bUpperCase = False
                     bDone = True
                     nDontUseNext = nEndPos + 1
                  Case "S"
                     nType = STRINGTYPE
                     bUpperCase = True
                     bDone = True
                     nDontUseNext = nEndPos + 1
                  Case "d", "i", "u"
                     nType = INTEGERTYPE
                     bUpperCase = False
                     bDone = True
                     nDontUseNext = nEndPos + 1

                  ' "l" is accepted only when followed by "d"; the two characters form one
                  ' conversion, hence the +2.
                  Case "l"
                     If Mid$(sFormats, nEndPos + 1, 1) = "d" Then
                        nType = LONGTYPE
                        bUpperCase = False
                        bDone = True
                        nDontUseNext = nEndPos + 2
                     Else
                        Err.Raise(93, , "Unrecognized pattern " & Mid$(sFormats, nEndPos - 1, 3) & " in " & sFormats)
                     End If
                  Case "f", "e", "g"
                     nType = FLOATTYPE
                     bUpperCase = False
                     bDone = True
                     nDontUseNext = nEndPos + 1
                  Case "E", "G"
                     nType = FLOATTYPE
                     bUpperCase = False
                     bDone = True
                     nDontUseNext = nEndPos + 1
                  Case "x"
                     nType = HEXTYPE
                     bUpperCase = False
                     bDone = True
                     nDontUseNext = nEndPos + 1
                  Case "X"
                     nType = HEXTYPE
                     bUpperCase = True
                     bDone = True
                     nDontUseNext = nEndPos + 1
               End Select
            End If

            If Not bDone Then
               nEndPos = nEndPos + 1
            End If
         Loop

         ' A "%" with no conversion letter anywhere after it raises error 93, which also ends in
         ' the handler and leaves sFillString unchanged.
         If Not bDone Then
            Err.Raise(93, , "Invalid % format in <" & sFormats & ">")
         End If

         'Build the specific format desired.
         sTemp = Mid$(sFormats, nPercent, nDontUseNext - nPercent)
         ' A "%%" pair arrives here with nPercent moved onto the second "%", so the text copied up
         ' to it ends with a single "%". nDontUseNext is pulled back by one so copying resumes
         ' right after the pair. For "5%%x", nPercent becomes 3, sHold gets "5%", and scanning
         ' resumes at 4, giving "5%x".
         If nType = CHARPERCENT Then
            sHold = sHold & Mid$(sFormats, nStartPos, nPercent - nStartPos)
            nDontUseNext = nDontUseNext - 1
         Else
            sBuildFormat = BuildFormat(sTemp, nType, bUpperCase, aArguments(nCurrentArg))

            'Concatenate the stuff between the nStartPos and the first % location together.
            sHold = sHold & Mid$(sFormats, nStartPos, nPercent - nStartPos) & sBuildFormat
            nCurrentArg = nCurrentArg + 1
         End If

         'Set the nStartPos to the next character after nDontUseNext.
         nStartPos = nDontUseNext

         'Keep searching.
         nPercent = InStr(nStartPos, sFormats, "%")
      Loop

      'Place the remaining string at the end of sHold
      sHold = sHold & Mid$(sFormats, nStartPos)

      'Finally return the required output string.
      sFillString = TreatBackSlash(sHold)

Clean_Exit:
      Exit Sub

ErrHnd:
      Exit Sub
   End Sub

   '********************************************************************************************************
   '* Name: BuildFormat
   '*
   '* Purpose:          The BuildFormat function is used to build the specific format string used by the
   '*                   VB Format function.  This function is called with the sFormat parameter set to one
   '*                   format unit, the nDataType parameter set to the data type of the value being
   '*                   formatted, the bUpperCase set to either true or false to denote upper case letters
   '*                   being used, and the vCurrentValue parameter is set to the value to be formatted.
   '*
   '* Parameters:       sFormat
   '*                   The format string to be used.  This string is modified as required to build the
   '*                   required format string.
   '*                   nDataType
   '*                   A Byte value denoting the data type of the value to be formatted.
   '*                   bUpperCase
   '*                   Set to True if upper case letters will be used else False is used.
   '*                   vCurrentValue
   '*                   Set to the value to be formatted according to the passed in parameters.
   '*
   '* Dependencies:     None.
   '*
   '* Throws:           None.
   '*
   '* Develop Date         : 02/25/97
   '**********************************************************************************************************
   Public Function BuildFormat(ByRef sFormat As String, _
                   ByRef nDataType As Short, _
                ByRef bUpperCase As Boolean, ByRef vCurrentValue As Object) As String
      On Error GoTo ErrHnd

      Dim sHold As String
      Dim sTemp As String
      Dim sFractionString As String
      Dim sFill As String
      Dim bLeftJust As Boolean
      Dim bZeroPad As Boolean
      Dim bFillBlanks As Boolean
      Dim bPutSign As Boolean
      Dim bUsePoundSign As Boolean

      Dim nStrLen As Integer
      Dim nPercent As Short
      Dim i As Integer
      Dim nFraction As Short
      Dim vHex As Object
      Dim vTemp As String
      Dim VB6FILLCHAR As New VB6.FixedLengthString(1)

      ' A unit shorter than two characters yields an empty result.
      If Len(sFormat) < 2 Then
         BuildFormat = ""
         Exit Function
      End If

      'Initialize some variables.
      sHold = ""
      bLeftJust = False
      bPutSign = False
      VB6FILLCHAR.Value = "@"
      bZeroPad = False
      bFillBlanks = False
      bUsePoundSign = False

      ' Only the single character right after "%" is checked as a flag, and a second flag
      ' character is not recognised as one. "0" switches the fill character from "@" to "0".
      Select Case Mid(sFormat, 2, 1)
         Case "-"
            bLeftJust = True
            sFormat = Mid(sFormat, 3)
         Case "+"
            bPutSign = True
            sFormat = Mid(sFormat, 3)
         Case "0"
            VB6FILLCHAR.Value = "0"
            sFormat = Mid(sFormat, 3)
         Case " "
            bFillBlanks = True
            sFormat = Mid(sFormat, 3)
         Case "#"
            bUsePoundSign = True
            sFormat = Mid(sFormat, 3)
         Case Else
            sFormat = Mid(sFormat, 2)
      End Select

      'Look for the fraction if any.
      If nDataType = LONGTYPE Then
         sTemp = Mid(sFormat, 1, Len(sFormat) - 2)
      Else
         sTemp = Mid(sFormat, 1, Len(sFormat) - 1)
      End If

      sFractionString = ""

      i = 1
      sHold = Mid$(sTemp, i, 1)
      Do While IsNumeric(sHold)
         sFractionString = sFractionString & sHold
         i = i + 1
         sHold = Mid$(sTemp, i, 1)
      Loop

      If Trim(sFractionString) = "" Then
         sFractionString = "0"
      End If

      ' The leading digits of the unit are the field width, and with no digits the width is 0. For
      ' "%5d" the pattern becomes "@@@@@", so 42 formats as "   42". For plain "%d" the pattern is
      ' empty and the value is returned unformatted by the branch at the end.
      nStrLen = CInt(sFractionString)
      nFraction = InStr(sTemp, ".")

      If nFraction = 0 Then
         sFill = VB6FILLCHAR.Value
         If Not bLeftJust Then
            sFormat = New String(sFill, nStrLen)
         Else
            If Len(CStr(vCurrentValue)) > nStrLen Then
               nStrLen = Len(CStr(vCurrentValue))
            End If
            sFormat = New String(sFill, Len(CStr(vCurrentValue))) & New String(" ", nStrLen - Len(CStr(vCurrentValue)))
         End If
      Else
         sHold = "0"
         i = nFraction + 1
         Do While IsNumeric(Mid(sTemp, i, 1))
            sHold = sHold & Mid(sTemp, i, 1)
            i = i + 1
         Loop
         nFraction = CShort(sHold)
         If nStrLen < nFraction Then
            nStrLen = nFraction
         End If

         Select Case nDataType
            Case INTEGERTYPE, LONGTYPE, HEXTYPE
               'Use the maximum nStrLen from the left of the decimal point plus one for
               'the decimal point itselt and the nFraction digits to the right of the
               'decimal point.
               sFormat = Right(VB6.Format(" ", New String(CChar(VB6FILLCHAR.Value), nStrLen - nFraction)) & New String("0", nFraction), nStrLen)
            Case FLOATTYPE
               ' Worked number for "%8.3f": width 8 and 3 decimals give 8 - 3 - 2 = 3 leading "#",
               ' so the pattern is "###0.000". The value 3.14159 formats as "3.142" and is later
               ' padded to "   3.142".
               If nStrLen < nFraction + 2 Then nStrLen = Len(VB6.Format(vCurrentValue, "0." & New String("0", nFraction)))
               sFormat = New String("#", nStrLen - nFraction - 2) & "0." & New String("0", nFraction)
         End Select
      End If

      ' Worked number for "%04x" with 255: the "0" flag makes the pattern "0000" and Hex gives
      ' "FF". Left("0000", 2) & "FF" is "00FF", the pattern is then cleared, and the case step
      ' below yields "00ff". If the hex digits are longer than the pattern, they are returned as
      ' they are.
      If nDataType = HEXTYPE Then
         vHex = Hex(vCurrentValue)
         If Len(sFormat) < Len(vHex) Then
            sFormat = vbNullString
         ElseIf Not (nFraction = 0) Or (VB6FILLCHAR.Value = "0") Then
            vHex = Left(sFormat, Len(sFormat) - Len(vHex)) & vHex
            sFormat = vbNullString
         End If
      Else
         vHex = vCurrentValue
      End If

      'Get the case translation.
      If STRINGTYPE <> nDataType Or bUpperCase Then
         If bUpperCase Then
            vHex = UCase(vHex)
         Else
            vHex = LCase(vHex)
         End If
      End If

      If sFormat = vbNullString Then
         BuildFormat = vHex
      Else
         'Get the final value.
         sHold = VB6.Format(vHex, sFormat)
         ' When the formatted text is longer than the width, the whole field is replaced by width
         ' "#" characters, so "%3d" with 12345 gives "###".
         nFraction = nStrLen - Len(sHold)
         If nFraction < 0 Then
            BuildFormat = New String("#", nStrLen)
         Else
            BuildFormat = New String(" ", nFraction) & sHold
         End If
      End If

Clean_Exit:
      Exit Function

ErrHnd:
      Exit Function
   End Function

   '**********************************************************************************
   '* Name: TreatBackSlash
   '*
   '* Purpose:  This function processes strings or files with backslash chars.
   '*           It translates legal \ sequences into their corresponding special
   '*           characters such as \n for as branch.  Illegal \ sequences such
   '*           as \q are changed to just q.
   '*
   '* Parameters: ByRef    sLine           An arbitrary string with no nulls.
   '*             In/Out
   '* Throws:
   '*           None.
   '* Develop Date         : 06/25/97
   '* 08-08-00 8.2.0    Modified function to treat double
   '*                   backslashes ("\\") correctly
   '******************************************************************************
   Public Function TreatBackSlash(ByRef sLine As String) As String
      On Error GoTo ErrHnd

      Dim nBpos As Short
      Dim n As Short
      Dim sUsed As New VB6.FixedLengthString(1)

      nBpos = 1
      n = InStr(nBpos, sLine, "\", CompareMethod.Binary)

      ' After each replacement n moves past the inserted character, so the backslash produced by
      ' "\\" is not read again. "a\\n" becomes a backslash followed by "n", not a line break.
      Do While n > 0
         sUsed.Value = Mid$(sLine, n + 1, 1)

         Select Case sUsed.Value
            Case "n" 'newline
               ' "\n" expands to two characters, CR then LF.
               sLine = Left(sLine, n - 1) & Chr(13) & Chr(10) & _
                       Right(sLine, Len(sLine) - n - 1)
               n = n + 1
            Case "r" 'return, return without linefeed
               sLine = Left(sLine, n - 1) & Chr(13) & _
                       Right(sLine, Len(sLine) - n - 1)
               n = n + 1
            Case "t" 'tab
               sLine = Left(sLine, n - 1) & Chr(9) & _
                       Right(sLine, Len(sLine) - n - 1)
               n = n + 1
            Case "\" 'backslash
               sLine = Left(sLine, n - 1) & "\" & _
                       Right(sLine, Len(sLine) - n - 1)
               n = n + 1
            ' Any other character keeps its text and loses the backslash, so "\q" becomes "q". A
            ' lone backslash at the very end is dropped.
            Case Else 'strip out any unreconized \ sequences
               sLine = Left(sLine, n - 1) & _
                       Right(sLine, Len(sLine) - n)
               n = n + 1
         End Select

         n = InStr(n, sLine, "\", CompareMethod.Binary)
      Loop

      TreatBackSlash = sLine

Clean_Exit:
      Exit Function

ErrHnd:
      Exit Function
   End Function

   '**********************************************************************************
   '* Name: ChkSuppAndSetLang
   '* Purpose: 'This method checks whether a selected language is supported for a given panel and
   '*              to set the language if that is supported.
   '*
   '* Inputs:
   '*   nPanelTypeRevId - Integer Id of the given panel.
   '*   nLangId - LangId to be set.

   '* Modifications 
   '* Date         Version  Description
   '* 01/05/1999   3.6.3    Renamed to version 3.6.3.
   '* 12/24/98     3.6      CR3614:  Added support for new language selection.  
   '*                       New method.
   Public Sub ChkSuppAndSetLang(ByRef lPanelTyperevId As Integer, ByRef lLangID As Integer)
      On Error GoTo ErrHnd

      ' The call is late-bound through CObj, so the method is resolved at run time. Any failure,
      ' including a localizer not yet created, is ignored. The bag is rebuilt on the next
      ' LoadInitStrings only if it was already initialised.
      CObj(m_objLocalizer).ChkSuppAndSetLang(lPanelTyperevId, lLangID)
      Exit Sub

ErrHnd:
   End Sub

    ''' <summary>
    ''' Gets the language ID of the current language of execution.
    ''' </summary>
    ''' <returns>Integer.  The language ID of the current language of translation.
    ''' See VSS 99 for list of Language IDs.  Default is 9 (EN).</returns>
   Public Function GetLanguageID() As Integer
      On Error GoTo ErrHnd

      Dim lCurLanguage As Integer

      ' No localizer is created here. When none exists the call fails and DEFAULT_LANGUAGE is
      ' returned.
      lCurLanguage = m_objLocalizer.GetLanguage()

      GetLanguageID = lCurLanguage
      Exit Function

ErrHnd:
      ' if upgrading because local bag fill Failed
      GetLanguageID = Internationalization.DEFAULT_LANGUAGE ' english
   End Function

End Module
