' Sets up the operator-privilege form when it loads and refreshes the selected operator whenever
' the list selection changes. Load first works out the active product release and keeps it in
' nActiveRelease. That value decides whether the ADT-only panel is shown and, later in the
' selection handler, whether the user type is forced to "Super User". Load then wires tooltips,
' help topics and localized text, fills the operator list, and turns off editing buttons when the
' session operator lacks the update-operator security option. The selection handler builds a fresh
' clsOperator from the chosen list item's data and loads it.
Option Compare Text
Option Strict Off
Option Explicit On

Imports System.Xml
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6


Partial Friend Class frmOperators
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Steps run in a fixed order. The release check comes before the panel visibility test that
    ''' reads its result. The help block runs under On Error Resume Next. Everything after it runs
    ''' under the Form_Load_err handler, which reports the error and leaves the sub.
    ''' </summary>
    Private Sub frmOperators_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        '********************************************
        '* Cache the active release for use in the form
        '* (Previously called each time an account loaded.)
        Dim _productRelease As New FIXEDDBCACHELib.ProductRelease

        If Not _productRelease Is Nothing Then
            ' Each IsCurrentRelease call is treated as writing its answer into nIsCurrent, where 1
            ' means current. The variable is reset to 0 before each call, so a call that leaves it
            ' untouched reads as "not current".
            Dim nIsCurrent As Short

            'Check for International Release
            'If the account is new default value is international (??)
            nIsCurrent = 0
            _productRelease.IsCurrentRelease("International", nIsCurrent)
            ' Releases are tried in a fixed order: International gives 1, ADT gives 2, Generic
            ' gives 3, and the first match wins. If none reports 1, nActiveRelease keeps whatever
            ' value it already held.
            If nIsCurrent = 1 Then
                nActiveRelease = 1
            Else
                'Check for ADT release
                nIsCurrent = 0
                _productRelease.IsCurrentRelease("ADT", nIsCurrent)
                If nIsCurrent = 1 Then
                    nActiveRelease = 2
                Else
                    'Check for Generic release (D-TEC?)
                    nIsCurrent = 0
                    _productRelease.IsCurrentRelease("Generic", nIsCurrent)
                    If nIsCurrent = 1 Then
                        nActiveRelease = 3
                    End If
                End If
            End If

            ' Drops the release object once the result is cached, because nothing later in the
            ' form queries it again.
            _productRelease = Nothing

        End If

        'This tab is only for the ADT release
        If nActiveRelease = 2 Then
            ' Only release 2 (ADT) shows this panel; releases 1 and 3, or no match, hide it.
            VSEPanelApplication.Visible = True
        Else
            VSEPanelApplication.Visible = False
        End If

        'tooltip initialization
        ToolTip1.SetToolTip(lstOperators, Internationalization.I18N("frmOperators.lstOperators.Tooltip", "View or update information for selected operator."))
        ' Each tooltip passes a string key, built from the form name, control name and ".Tooltip",
        ' together with English text to I18N.
        ToolTip1.SetToolTip(TxtName, Internationalization.I18N("frmOperators.TxtName.Tooltip", "Update current operator's name."))
        ToolTip1.SetToolTip(TxtBxUserType, Internationalization.I18N("frmOperators.TxtBxUserType.Tooltip", "Displays User type of the slected operator."))
        ToolTip1.SetToolTip(CmdExport, Internationalization.I18N("frmOperators.CmdExport.Tooltip", "Export an operator."))
        ToolTip1.SetToolTip(CmdImport, Internationalization.I18N("frmOperators.CmdImport.Tooltip", "Import an operator."))
        ToolTip1.SetToolTip(chkuser_enabled, Internationalization.I18N("frmOperators.chkuser_enabled.Tooltip", "Allow selected operator to view panel user screen."))
        ToolTip1.SetToolTip(chkuser_code_view, Internationalization.I18N("frmOperators.chkuser_code_view.Tooltip", "Allows selected operator to review panel users access codes."))
        ToolTip1.SetToolTip(chkuser_code_modify, Internationalization.I18N("frmOperators.chkuser_code_modify.Tooltip", "Allows selected operator to update/delete panel user information. View User Code has to be enabled in order to enable this option."))
        ToolTip1.SetToolTip(chkuser_code_add, Internationalization.I18N("frmOperators.chkuser_code_add.Tooltip", "Allows selected operator to add panel users information."))
        ToolTip1.SetToolTip(chkuser_code_add_modify_without_view, Internationalization.I18N("frmOperators.chkuser_code_add_modify_without_view.Tooltip", "Allows selected operator to add/update/delete panel users information.(Without View User Code)"))
        ToolTip1.SetToolTip(_chkSubAccess_0, Internationalization.I18N("frmOperators._chkSubAccess_0.Tooltip", "Allows selected operator to add new customer information."))
        ToolTip1.SetToolTip(_chkSubAccess_3, Internationalization.I18N("frmOperators._chkSubAccess_3.Tooltip", "Allsows selected operator to access panel information."))
        ToolTip1.SetToolTip(_chkSubAccess_1, Internationalization.I18N("frmOperators._chkSubAccess_1.Tooltip", "Allows selected operator to edit customer information."))
        ToolTip1.SetToolTip(_chkSubAccess_5, Internationalization.I18N("frmOperators._chkSubAccess_5.Tooltip", "Allows selected operator to Import/Export panel data."))
        ToolTip1.SetToolTip(_chkSubAccess_2, Internationalization.I18N("frmOperators._chkSubAccess_2.Tooltip", "Allows selected operator to delete customer account."))
        ToolTip1.SetToolTip(_chkSubAccess_4, Internationalization.I18N("frmOperators._chkSubAccess_4.Tooltip", "Allows selected operator to migrate customer account."))
        ToolTip1.SetToolTip(_chkOtherAccess_0, Internationalization.I18N("frmOperators._chkOtherAccess_0.Tooltip", "Allows selected operator to have administrative privileges (add/update/delete operators)."))
        ToolTip1.SetToolTip(_chkOtherAccess_2, Internationalization.I18N("frmOperators._chkOtherAccess_2.Tooltip", "Allows selected operator to restore / delete customer information marked for deletion."))
        ToolTip1.SetToolTip(_chkOtherAccess_3, Internationalization.I18N("frmOperators._chkOtherAccess_3.Tooltip", "Allows selected operator to print a customer's data."))
        ToolTip1.SetToolTip(_chkOtherAccess_4, Internationalization.I18N("frmOperators._chkOtherAccess_4.Tooltip", "Allows selected operator to view zone screen."))
        ToolTip1.SetToolTip(_chkOtherAccess_5, Internationalization.I18N("frmOperators._chkOtherAccess_5.Tooltip", "Allows selected operator to view history of panel changes."))
        ToolTip1.SetToolTip(_chkOtherAccess_6, Internationalization.I18N("frmOperators._chkOtherAccess_6.Tooltip", "Allows selected operator to update panel template values."))
        ToolTip1.SetToolTip(_chkOtherAccess_7, Internationalization.I18N("frmOperators._chkOtherAccess_7.Tooltip", "Allows selected operator to view the CSID while editing panel information."))
        ToolTip1.SetToolTip(_chkOtherAccess_8, Internationalization.I18N("frmOperators._chkOtherAccess_8.Tooltip", "Allows selected operator to change the CSID while editing panel information"))
        ToolTip1.SetToolTip(_chkOtherAccess_9, Internationalization.I18N("frmOperators._chkOtherAccess_9.Tooltip", "Allows selected operator to edit Import Subscriber definitions"))
        ToolTip1.SetToolTip(_chkOtherAccess_10, Internationalization.I18N("frmOperators._chkOtherAccess_10.Tooltip", " Allows selected operator to communicate with panels"))
        ToolTip1.SetToolTip(_chkOtherAccess_11, Internationalization.I18N("frmOperators._chkOtherAccess_11.Tooltip", "Allows selected operator to see the various Reports."))
        ToolTip1.SetToolTip(_chkOtherAccess_12, Internationalization.I18N("frmOperators._chkOtherAccess_12.Tooltip", "Allows selected operator to see the Device IP Address"))
        ToolTip1.SetToolTip(_chkOtherAccess_13, Internationalization.I18N("frmOperators._chkOtherAccess_13.Tooltip", "Allows selected operator to Migrate Account"))
        ToolTip1.SetToolTip(_chkOtherAccess_14, Internationalization.I18N("frmOperators._chkOtherAccess_14.Tooltip", "Allows selected operator to view Focus Panels as Read only."))
        ToolTip1.SetToolTip(btnpassword, Internationalization.I18N("frmOperators.btnpassword.Tooltip", "Select to update current operator's password."))
        ToolTip1.SetToolTip(btnupdate, Internationalization.I18N("frmOperators.btnupdate.Tooltip", "Select to save current operator's changes."))
        ToolTip1.SetToolTip(btnAdd, Internationalization.I18N("frmOperators.btnAdd.Tooltip", "Select to add a new operator."))
        ToolTip1.SetToolTip(btndelete, Internationalization.I18N("frmOperators.btndelete.Tooltip", "Select to delete the current operator."))
        ToolTip1.SetToolTip(btnclose, Internationalization.I18N("frmOperators.btnclose.Tooltip", "Select to exit operator privilege screen."))
        ToolTip1.SetToolTip(txtnewuser, Internationalization.I18N("frmOperators.txtnewuser.Tooltip", "Enter new operator's name."))
        ToolTip1.SetToolTip(txtnewuserpassword, Internationalization.I18N("frmOperators.txtnewuserpassword.Tooltip", "Enter a new password for the current operator."))
        ToolTip1.SetToolTip(txtnewuserpassword2, Internationalization.I18N("frmOperators.txtnewuserpassword2.Tooltip", "Retype new password for validation."))
        ToolTip1.SetToolTip(CmbBxUserType, Internationalization.I18N("frmOperators.CmbBxUserType.Tooltip", "Select a new User type for the current operator."))

        ' From here, a failing statement is skipped and execution continues. A missing ini entry,
        ' help file or XML file therefore leaves the form without help instead of stopping the
        ' load.
        On Error Resume Next
        Dim objSystemUtilityDNET As SystemUtilityDNET.clsIniFile = New SystemUtilityDNET.clsIniFile
        ' Reads helpfilepath from the helpfileinfo section, with "c:\compass" passed as the
        ' default. Both the .chm and the XML map are expected in that folder.
        Dim HelpFilePath As String = objSystemUtilityDNET.ini_get("helpfileinfo", "helpfilepath", "c:\compass")
        HelpProvider1.HelpNamespace = HelpFilePath & "\Compass20Help.chm"
        ' A null XmlResolver stops the XmlDocument from fetching external resources such as DTDs
        ' or external entities while it loads.
        xmlDoc.XmlResolver = Nothing
        xmlDoc.Load(HelpFilePath & "\compass2Help.xml")
        ' Picks the ParentForm element whose Name attribute equals this form's Name. For a form
        ' named frmOperators the path is Compass2Help/ParentForm[@Name='frmOperators'].
        Dim helpNode As XmlNode = xmlDoc.SelectSingleNode("Compass2Help/ParentForm[@Name='" & Me.Name & "']")
        If helpNode Is Nothing Then
        Else
            ' If the node has no HelpTopicID attribute, value stays Nothing and no form-level
            ' keyword or TopicId navigator is set.
            Dim value As String = If(helpNode.Attributes.GetNamedItem("HelpTopicID") Is Nothing, Nothing, helpNode.Attributes.GetNamedItem("HelpTopicID").Value)
            If value Is Nothing Then
            Else
                HelpProvider1.SetHelpKeyword(Me, value)
                HelpProvider1.SetHelpNavigator(Me, HelpNavigator.TopicId)
            End If

            ' Runs whenever a matching node was found, even when the form itself has no
            ' HelpTopicID.
            ApplyHelpID(helpNode, Me)
        End If


        ' Errors from here on go to Form_Load_err. Errors in the release check and tooltips above
        ' are not routed there; the help XML loading above skips its errors.
        On Error GoTo Form_Load_err

        Me.btnCancel.Visible = False

        ' The localizer is initialised and pointed at the Shell32/GUIStation module before the
        ' numeric-ID I18N lookups below. LoadInitStrings is then applied to the whole form.
        Internationalization.InitLocalizer()
        Internationalization.SetI8NModule("Shell32", "GUIStation")
        Internationalization.LoadInitStrings(Me, False)

        'Localizing the form
        Me._chkOtherAccess_2.Text = Internationalization.I18N(110, "Restore / Purge customer")

        ' Both labels share string ID 113, so they always show the same text.
        Me.Label8.Text = Internationalization.I18N(113, "Name")
        Me.Label4.Text = Internationalization.I18N(113, "Name")

        ' Both station captions share string ID 35. They live on the station module rather than on
        ' this form.
        station.DOWNLOAD_CAPTION = Internationalization.I18N(35, "Compass 2.0 Windows Downloader")
        station.MY_CAPTION = Internationalization.I18N(35, "Compass 2.0 Windows Downloader")

        ' Help IDs are generated for the controls after the viewer is initialised. Key-down
        ' subclassing is installed last, once the controls have their IDs.
        HelpViewer.HelpViewer_Initialize()
        HelpViewer.GenerateHelpIds(Me, 0)
        HelpViewer.SubClassingControlsKeyDown(Me)

        ' The GUI utility object is created only if it does not exist yet, and is reused after
        ' that.
        If mobjGUI Is Nothing Then
            mobjGUI = New GUIUtility.clsGUIUtils
        End If

        'making the form be in the center of the screen
        mobjGUI.centerform(Me)

        ' Fills the operator list. Each entry's item data is what the selection handler passes to
        ' Load_New as the operator to load.
        lstOperators_fill()

        Me.vseAdd.Visible = False
        ' Resets the pending-change counter and the password-screen flag, so the form starts with
        ' no unsaved privilege changes.
        Privilig_changes_made = 0

        bIsInPasswordScreen = False

        ' The option is held as a Short, so the Not below is bitwise and its result is then tested
        ' as a Boolean. A value of 0 gives -1, which runs the branch and locks editing; -1 gives
        ' 0, which skips the branch.
        Dim cAllowedStrings As Short = mSessionOperator.SecurityOption(SecurityOptionEnum.SECURITY_OPTION_ALLOW_UPDATE_OPERATOR)
        ' Update starts disabled even for operators who are allowed to update.
        Me.btnupdate.Enabled = False
        If Not ((cAllowedStrings)) Then
            Me.btnAdd.Enabled = False
            Me.btndelete.Enabled = False
            Me.LblSaveChanges.Visible = False
            Me.btnupdate.Enabled = False
            Me.btnpassword.Enabled = False
        End If

        ' Each Tag keeps its existing content and gets "|text|" appended. For example, an empty
        ' Tag becomes "|View or update information for selected operator.|", so the localized help
        ' text sits between pipe delimiters.
        lstOperators.Tag = lstOperators.Tag & "|" & Internationalization.I18N(36, "View or update information for selected operator.") & "|"
        TxtName.Tag = TxtName.Tag & "|" & Internationalization.I18N(37, "Update current operator's name.") & "|"
        txtnewuser.Tag = txtnewuser.Tag & "|" & Internationalization.I18N(38, "Enter new operator's name.") & "|"
        txtnewuserpassword.Tag = txtnewuserpassword.Tag & "|" & Internationalization.I18N(39, "Enter a new password for the current operator.") & "|"
        txtnewuserpassword2.Tag = txtnewuserpassword2.Tag & "|" & Internationalization.I18N(40, "Retype new password for validation.") & "|"
        _chkOtherAccess_0.Tag = _chkOtherAccess_0.Tag & "|" & Internationalization.I18N(41, "Allows selected operator to have administrative privileges (add/update/delete operators).") & "|"
        _chkOtherAccess_1.Tag = _chkOtherAccess_1.Tag & "|" & Internationalization.I18N(42, "Allows selected operator to convert accounts.") & "|"
        _chkOtherAccess_2.Tag = _chkOtherAccess_2.Tag & "|" & Internationalization.I18N(43, "Allows selected operator to restore / delete customer information marked for deletion.") & "|"
        _chkOtherAccess_3.Tag = _chkOtherAccess_3.Tag & "|" & Internationalization.I18N(44, "Allows selected operator to print a customer's data.") & "|"
        _chkOtherAccess_4.Tag = _chkOtherAccess_4.Tag & "|" & Internationalization.I18N(45, "Allows selected operator to view zone screen.") & "|"
        _chkOtherAccess_5.Tag = _chkOtherAccess_5.Tag & "|" & Internationalization.I18N(46, "Allows selected operator to view history of panel changes.") & "|"
        _chkOtherAccess_6.Tag = _chkOtherAccess_6.Tag & "|" & Internationalization.I18N(47, "Allows selected operator to update panel template values.") & "|"
        _chkOtherAccess_7.Tag = _chkOtherAccess_7.Tag & "|" & Internationalization.I18N(48, "Allows selected operator to view the CSID while editing panel information") & "|"
        _chkOtherAccess_8.Tag = _chkOtherAccess_8.Tag & "|" & Internationalization.I18N(49, "Allows selected operator to change the CSID while editing panel information") & "|"
        _chkOtherAccess_9.Tag = _chkOtherAccess_9.Tag & "|" & Internationalization.I18N(50, "Allows selected operator to edit Import Subscriber definitions") & "|"
        _chkOtherAccess_10.Tag = _chkOtherAccess_10.Tag & "|" & Internationalization.I18N(51, "Allows selected operator to communicate with panels") & "|"
        _chkSubAccess_0.Tag = _chkSubAccess_0.Tag & "|" & Internationalization.I18N(52, "Allows selected operator to add new customer information.") & "|"
        _chkSubAccess_1.Tag = _chkSubAccess_1.Tag & "|" & Internationalization.I18N(53, "Allows selected operator to edit customer information.") & "|"
        _chkSubAccess_2.Tag = _chkSubAccess_2.Tag & "|" & Internationalization.I18N(54, "Allows selected operator to delete customer account.") & "|"
        _chkSubAccess_3.Tag = _chkSubAccess_3.Tag & "|" & Internationalization.I18N(55, "Allows selected operator to access panel information.") & "|"
        _chkSubAccess_4.Tag = _chkSubAccess_4.Tag & "|" & Internationalization.I18N(56, "Allows selected operator to migrate panel data.") & "|"
        _chkSubAccess_5.Tag = _chkSubAccess_5.Tag & "|" & Internationalization.I18N(57, "Allows selected operator to Import/Export panel data.") & "|"
        chkuser_enabled.Tag = chkuser_enabled.Tag & "|" & Internationalization.I18N(58, "Allows selected operator to view panel user screen.") & "|"
        chkuser_code_view.Tag = chkuser_code_view.Tag & "|" & Internationalization.I18N(59, "Allows selected operator to review panel users access codes.") & "|"
        chkuser_code_add.Tag = chkuser_code_add.Tag & "|" & Internationalization.I18N(60, "Allows selected operator to add panel users information.") & "|"
        chkuser_code_modify.Tag = chkuser_code_modify.Tag & "|" & Internationalization.I18N(61, "Allows selected operator to update/delete panel user information.  View User Code has to be enabled in order to enable this option.") & "|"
        ' This entry reuses string ID 61, the same ID as the line above it.
        chkuser_code_add_modify_without_view.Tag = chkuser_code_add_modify_without_view.Tag & "|" & Internationalization.I18N(61, "Allows selected operator to Add/update/delete panel user information.(Without View User Code") & "|"
        btnpassword.Tag = btnpassword.Tag & "|" & Internationalization.I18N(62, "Select to update current operator's password.") & "|"
        btnupdate.Tag = btnupdate.Tag & "|" & Internationalization.I18N(63, "Select to save current operator's changes.") & "|"
        btnAdd.Tag = btnAdd.Tag & "|" & Internationalization.I18N(4, "Select to add a new operator.") & "|"
        btndelete.Tag = btndelete.Tag & "|" & Internationalization.I18N(64, "Select to delete the current operator.") & "|"
        btnclose.Tag = btnclose.Tag & "|" & Internationalization.I18N(10, "Select to exit operator privilege screen.") & "|"

        ' AutoSize lets each panel grow to fit its contents after localization changes the text
        ' lengths.
        Me.VSESecure.AutoSize = True : Me.VSEOther.AutoSize = True : Me.vseAdd.AutoSize = True
        Me.VSESubscriber.AutoSize = True : Me.VSEUser.AutoSize = True : Me.vseForm.AutoSize = True
        ' The secure panel is both hidden and disabled, so its controls can neither be seen nor
        ' reached by keyboard.
        VSESecure.Visible = False
        VSESecure.Enabled = False

        ' Runs last, after the list is filled and the permission gating is done.
        UpdateCysavexOperatorFeatures()

' Normal exit point. The error handler also returns here through Resume.
Form_Load_exit:
        Exit Sub
' Reports the error number, description and location through station.DisplayErrorMsg, then resumes
' at Form_Load_exit so the sub ends cleanly.
Form_Load_err:
        station.DisplayErrorMsg(Err.Number, Err.Description, "frmOperators.Form_Load")
        Resume Form_Load_exit
        Resume

    End Sub


    ''' <summary>
    ''' Swaps in a fresh operator object for the chosen list entry and adjusts controls that depend
    ''' on the release and user type. The wait cursor stays on until the load finishes.
    ''' </summary>
    Private Sub lstOperators_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lstOperators.SelectedIndexChanged
        '   get selected operator
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

        ' Turning the timer off and on again restarts its interval, so its Tick comes one interval
        ' after the most recent selection change.
        timerLstOperators.Enabled = False
        timerLstOperators.Enabled = True

        Dim lItem As Integer

        ' Export, Import and Delete stay disabled while the new operator loads and are re-enabled
        ' once Load_New returns.
        CmdExport.Enabled = False
        CmdImport.Enabled = False
        btndelete.Enabled = False

        ' Releases the previously displayed operator before a new one is created, so only one is
        ' held at a time.
        If Not (mDisplayOperator Is Nothing) Then
            mDisplayOperator = Nothing
        End If

        mDisplayOperator = New CompassStationServer.clsOperator
        ' With no selection (SelectedIndex -1), the first list entry's item data is used instead.
        If (lstOperators.SelectedIndex = -1) Then
            lItem = VB6.GetItemData(lstOperators, 0)
        Else
            lItem = VB6.GetItemData(lstOperators, lstOperators.SelectedIndex)
        End If

        ' Item data 1 marks the master operator, and that fact is recorded globally in
        ' station.MasterOrNot.
        If lItem = 1 Then
            station.MasterOrNot = True
        Else
            station.MasterOrNot = False
        End If
        ' Loads the operator by its item-data ID, with two empty strings and 0 passed as the
        ' remaining arguments.
        mDisplayOperator.Load_New(lItem, "", "", 0)

        CmdExport.Enabled = True
        CmdImport.Enabled = True
        btndelete.Enabled = True
        ' Outside the ADT release, the user type is always shown as "Super User", with
        ' station.SELECTED_USER_TYPE set to 1. As a result, the "Normal User" test below can only
        ' match under release 2.
        If (nActiveRelease <> 2) Then
            TxtBxUserType.Text = "Super User"
            station.SELECTED_USER_TYPE = 1
        End If
        ' Option Compare Text makes this comparison case-insensitive, so "normal user" also
        ' disables _chkSubAccess_2, the delete-customer-account permission.
        If TxtBxUserType.Text.ToString = "Normal User" Then
            Me._chkSubAccess_2.Enabled = False
        Else
            Me._chkSubAccess_2.Enabled = True
        End If

        'if cursor clicked on a window...set back to the default arrow
        Me.Cursor = System.Windows.Forms.Cursors.Default
    End Sub


End Class
