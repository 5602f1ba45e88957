' Sets up the main MDI window when it loads: menu and tooltip text, help topics, INI-driven
' options, database connections, session globals, toolbar access, the panel revision list, and a
' default station record. blnMDILoad is True while this runs and is cleared at L1. Any runtime
' error jumps to L2, which logs and shows it and then resumes at L1, so the exit trace, the flag
' reset and the panel recordset cleanup always run. ApplyHelpID is called once with the form's
' help node and recurses through the control tree to attach help keywords.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility


Partial Friend Class frmMDI
	Inherits System.Windows.Forms.Form

	Private Sub frmMDI_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

		On Error GoTo L2
		Dim myHandle As Integer
		' An 11-character buffer created further down. GetClassName writes into it with a maximum
		' of 10, which is enough for "MDIClient" (9 characters).
		Dim strMDIClientName As VB6.FixedLengthString
		Dim result As Integer
		Dim Hwnd As Integer
		Dim ostmp As Short
        Dim logOutOption As Short
        Dim osclass As SystemUtilityDNET.CRegistry
        Dim helpIniFile, iniFile As SystemUtilityDNET.clsIniFile


		Dim xmlConfigNode As System.Xml.XmlNode
		Dim objPanelRS As ADODB.Recordset
        Dim strDBPath As String
        Dim strCurrentLanguageID As String

		Dim strDBVersion As String

        Dim objPanelTypeRevData As FIXEDDBCACHELib.PanelTypeRevData
        ' Despite its name, this holds the HelpTopicID attribute value read from the help XML, or
        ' Nothing when that attribute is absent.
        Dim availablePanelType As String

        LogTraceInfo(0, "Download32.exe - > frmMDI ->MDIForm_Load", "Function Entry")

        LogTraceInfo(7, "Download32.exe - > frmMDI ->MDIForm_Load", "Function Entry")

        mnuFile.DropDownDirection = ToolStripDropDownDirection.BelowRight
        mnuOption.DropDownDirection = ToolStripDropDownDirection.BelowRight
        mnuTools.DropDownDirection = ToolStripDropDownDirection.BelowRight
        mnuHelp.DropDownDirection = ToolStripDropDownDirection.BelowRight
        mnuLanguage.DropDownDirection = ToolStripDropDownDirection.BelowRight
        mnuWindow.DropDownDirection = ToolStripDropDownDirection.BelowRight
        mnuMDL.DropDownDirection = ToolStripDropDownDirection.BelowRight
        mnuRightClick_old.DropDownDirection = ToolStripDropDownDirection.BelowRight
        mnuMDLMoreInfo.DropDownDirection = ToolStripDropDownDirection.BelowRight


		'Setting Flag that MDI form is being loaded
		blnMDILoad = True

		' tooltip for Toolbar button
		ToolTip1.SetToolTip(toolbarCustomer, I18N("frmMDI.toolbarCustomer.Tooltip", "Select to view customer information."))
		ToolTip1.SetToolTip(ToolBarUnattendedJobs, I18N("frmMDI.ToolBarUnattendedJobs.Tooltip", "Select for PC scheduled batch unattended operations."))
		ToolTip1.SetToolTip(ToolBarScheduledJobs, I18N("frmMDI.ToolBarScheduledJobs.Tooltip", "Select a Mass download job."))
		ToolTip1.SetToolTip(ToolbarOperator, I18N("frmMDI.ToolbarOperator.Tooltip", "Select to view user information."))
		ToolTip1.SetToolTip(toolbarTemplates, I18N("frmMDI.toolbarTemplates.Tooltip", "Select to add a template for panel data."))
		ToolTip1.SetToolTip(ToolBarModem, I18N("frmMDI.ToolBarModem.Tooltip", "Select to setup your modem."))
		ToolTip1.SetToolTip(toolbarlogout, I18N("frmMDI.toolbarlogout.Tooltip", "Select to logon as a different operator."))
		ToolTip1.SetToolTip(ToolbarUnAttended, I18N("frmMDI.ToolbarUnAttended.Tooltip", "Select choose unattended operations"))
		ToolTip1.SetToolTip(toolbarexit, I18N("frmMDI.toolbarexit.Tooltip", "Select to exit Compass Windows Downloader."))
        ToolTip1.SetToolTip(BtnReports, I18N("frmMDI.BtnReports.Tooltip", "Select to Generate Reports."))


		'File Menu
		mnuViewLog.Text = I18N(487, "View log")
		mnuViewlog_0.Text = I18N(488, "Event Logs")
		mnuViewlog_1.Text = I18N(489, "ECP Reports")
		mnuViewlog_2.Text = I18N(490, "FireTestReports")
		mnuViewlog_3.Text = I18N(491, "Unsolicited Alarms")

		mnuTemplate.Text = I18N(492, "Template")
		mnuDefault.Text = I18N(493, "Defaults")
		mnuCopy.Text = I18N(494, "Copy")
		mnuModify.Text = I18N(495, "Modify")
		mnuSchedule.Text = I18N(496, "Schedule")
		mnuDetail.Text = I18N(497, "Detail")
		mnuDelete.Text = I18N(498, "Delete")
		mnuExportAccount.Text = I18N(499, "Export Account")

		Label1.Text = I18N(509, "COMPASS 2.0")

		mnuMigrateAccount.Text = I18N(553, "Migrate Account")

        helpIniFile = New SystemUtilityDNET.clsIniFile

        ' The help folder comes from helpfileinfo/helpfilepath in the INI, defaulting to
        ' c:\compass. The same folder supplies both the .chm and the compass2Help.xml map,
        ' although the variable is named strDBPath.
        strDBPath = helpIniFile.ini_get("helpfileinfo", "helpfilepath", "c:\compass")
        HelpProvider1.HelpNamespace = strDBPath + "\Compass20Help.chm"

        If System.IO.File.Exists(strDBPath & "\compass2Help.xml") Then xmlDoc.Load(strDBPath & "\compass2Help.xml")


        ' The XPath picks the ParentForm element whose Name equals this form's Name. For a form
        ' named frmMDI the query is Compass2Help/ParentForm[@Name='frmMDI'].
        xmlConfigNode = xmlDoc.SelectSingleNode("Compass2Help/ParentForm[@Name='" & Name & "']")

        If xmlConfigNode Is Nothing Then
        Else
            ' A missing HelpTopicID leaves no keyword on the form itself, but ApplyHelpID still
            ' runs for its controls.
            availablePanelType = If(xmlConfigNode.Attributes.GetNamedItem("HelpTopicID") Is Nothing, Nothing, xmlConfigNode.Attributes.GetNamedItem("HelpTopicID").Value)

            If availablePanelType Is Nothing Then
            Else
                'Default KeyWords
                HelpProvider1.SetHelpKeyword(Me, availablePanelType)
                ' With the TopicId navigator, the HelpTopicID string is used as a topic id in the
                ' CHM rather than as an index keyword.
                HelpProvider1.SetHelpNavigator(Me, Windows.Forms.HelpNavigator.TopicId)
            End If

            ApplyHelpID(xmlConfigNode, Me)
        End If

        ' end HelpID


		If (g_IsIntl) Then
			' INTL version dose not allow to import Compass2.0 Account Files
			mnuFileParser.Visible = False
			mnuMass.Visible = False
			mnuDSTUpdateDownloadIni.Visible = False
			mnuToolsImportSCSeriesAccount.Visible = True
			mnuToolsImportSCSeriesAccount.Enabled = True
		Else
			mnuLang.Visible = False
		End If
		'Pi-17
		If g_IsRENVENOR = True Then
			mnuZoneAlphaMapping.Visible = True
		End If

        iniFile = New SystemUtilityDNET.clsIniFile

		If Not blnSupport16BitApps Then
			' since we don't support Launch16BitUI on 64 bit Windows OS
			' hide this option to user
			g_bLaunch16bitUI = False
			' The flag is saved as 0 or 1: CInt(False) is 0 and CInt(True) is -1, which Abs turns
			' into 1.
			iniFile.ini_write("Download32", "Show16bitUI", System.Math.Abs(CInt(g_bLaunch16bitUI)))
			mnuLaunch16bit.Checked = False
			mnuLaunch16bit.Enabled = False
		Else
			' read INI
			g_bLaunch16bitUI = CBool(iniFile.ini_get("Download32", "Show16bitUI", CStr(System.Math.Abs(CInt(g_bLaunch16bitUI)))))
			mnuLaunch16bit.Enabled = True

			' While the 16-bit UI is on, the modem toolbar button stays disabled.
			If g_bLaunch16bitUI Then
				mnuLaunch16bit.Checked = True
				' disable toolbarModem
				ToolBarModem.Enabled = False
			Else
				mnuLaunch16bit.Checked = False
				ToolBarModem.Enabled = True
			End If
		End If

        ' retrieve the DSN used for Download Complete Status
        osclass = New SystemUtilityDNET.CRegistry
        ' GetSqlPath is passed the window handle of the first form in the open-forms collection.
        gStrDownloadRead = osclass.GetSqlPath(Application.OpenForms.Item(0).Handle.ToInt32)

		If Not osclass Is Nothing Then
			osclass = Nothing
		End If

		'Includes initial value  of the pre-configured toolstripmenuitems.
		HookForm(Me)

		'Show dynamic labels on Form load
		InitLocalizer()

		SetI8NModule("Shell32", "Shell")

		'ChangeLanguage
		strCurrentLanguageID = GetLanguageString()

		LoadInitStrings(Me, False)

		' init HelpViewer so to get the width and height of the EntryHelpBrowser
		' while load MDI
		' Make sure this call is before defaultToolbarMenu() since there is a
		' call in there
		HelpViewer_Initialize()

		' update control for EVDARIO operator
		UpdateControlsForEvdario()

		' if the OS is Windows 7, rename comm.dvr _16.dvr to comm.drv
		If Environment.OSVersion.Version.Major >= 6 Then ' .NET uses 6 for Windows 7
            ' Any OS reporting major version 6 or higher takes this branch, which also hides the
            ' 16-bit launch menu item.
            renameComm_16_in_Windows7()

            mnuLaunch16bit.Visible = False
		End If

		strMDIClientName = New VB6.FixedLengthString(11)

		blnEventOperatorCalled = False

        ' The INI text is converted implicitly to Short. A non-numeric value raises an error and
        ' goes to L2. A numeric value outside 1..4, such as "0" or "7", is reset to 1 and written
        ' back.
        ostmp = iniFile.ini_get("General", "TimeZone", "1")
		LogTraceInfo(0, "Download32.exe - > frmMDI ->MDIForm_Load", "TimeZoneOption =  " & CStr(ostmp))
		'Similar changes need to be added in the function set_setup(ByVal val As Long)

		If ostmp < 1 Or ostmp > 4 Then
			ostmp = 1
            iniFile.ini_write("General", "TimeZone", CStr(1))
		End If
		' The menu index is the option minus one; for example, TimeZone 3 checks
		' _mnuTimeZoneOption_2.
		Select Case ostmp
			Case 1
				_mnuTimeZoneOption_0.Checked = True
			Case 2
				_mnuTimeZoneOption_1.Checked = True
			Case 3
				_mnuTimeZoneOption_2.Checked = True
			Case 4
				_mnuTimeZoneOption_3.Checked = True
		End Select

		g_lHybridOption = GetHybridOption()
		LogTraceInfo(0, "Download32.exe - > frmMDI ->MDIForm_Load", "g_lHybridOption =  " & CStr(g_lHybridOption))


		m_objFixedCn = New ADODB.Connection

		m_objFixedRecSet = New ADODB.Recordset

		m_objE20001Cn = New ADODB.Connection

		m_objE20001RecSet = New ADODB.Recordset
		If m_objFixedCn Is Nothing Or m_objE20001RecSet Is Nothing Or _
		   m_objE20001RecSet Is Nothing Or m_objE20001Cn Is Nothing Then
		Else
			' This must run before either connection string is assigned below. Everything from
			' here through the station setup runs only in this Else branch.
			Call GetReadConnectionString()
            LogTraceInfo(0, "Download32.exe - > frmMDI ->MDIForm_Load", "gStrFixedRead =  " & gStrFixedRead)

			m_objFixedCn.ConnectionString = gStrFixedRead
			m_objFixedCn.Open("", "", "", -1)
			' A keyset cursor gives RecordCount a real row count; a forward-only cursor would
			' report -1.
			m_objFixedRecSet.Open(strIdleFixedQy, m_objFixedCn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic, -1)

			If Not m_objFixedRecSet Is Nothing Then
				If m_objFixedRecSet.RecordCount > 0 Then
					m_objFixedRecSet.MoveFirst()
					' Only the first row's Release_Revision is used. An empty value leaves the
					' AboutBox entry in the INI unchanged.
					strDBVersion = m_objFixedRecSet.Fields("Release_Revision").Value
					If Not strDBVersion = vbNullString Then
                        iniFile.ini_write("AboutBox", "DataBaseVersion", strDBVersion)
					End If
				End If
			End If
			' The fixed connection is closed right after the version is read, while the E20001
			' connection and recordset stay open in the form's fields.
			m_objFixedCn.Close()

			m_objE20001Cn.ConnectionString = gStrE20001Read
			m_objE20001Cn.Open("", "", "", -1)
			m_objE20001RecSet.Open(strIdleE20001Qy, m_objE20001Cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic, -1)

			'sometimes we need to turn off the error logger
			m_objErrLogger = New ERRORHANDLERLib.ErrorLoggerClass

			With gobjSession
				gDevelop = .Develop
				gEXEPath = .EXEpath
				gLanguage = .Language
                ' The session's bitmap path is used only when gBitmapPath has not already been
                ' set.
                If (Len((gBitmapPath)) <= 0) Then
                    gBitmapPath = .BitmapPath
                End If
			End With

			Dim strLaunch16BitPA As String

			Const cLaunch16BitPAAppName As String = "Launch16BitPA"
			Const cLaunch16BitPAKeyName As String = "Enable"

			strLaunch16BitPA = iniFile.ini_get(cLaunch16BitPAAppName, cLaunch16BitPAKeyName, "No")

            ' Only the exact text "Yes" sets the flag. Any other value leaves gLaunch16BitPA as it
            ' was.
            If strLaunch16BitPA = "Yes" Then
                gLaunch16BitPA = True
            End If

            Dim strImageSplash As String
            ' The file name is appended directly, so gBitmapPath must already end with a path
            ' separator.
            strImageSplash = gBitmapPath + "splash_2.jpg"

            'if file not exist, system will change to normal setup.
            If Dir(strImageSplash) <> "" Then
                Me.BackgroundImageLayout = ImageLayout.Stretch
                ' GDI+ needs the source stream to stay open for the image's lifetime, so the
                ' stream from OpenRead is not closed here.
                Me.BackgroundImage = Image.FromStream(IO.File.OpenRead(strImageSplash)) ' libgdiplus opens no backslash path
            End If
			gObjCurrentOperator = gobjSession.Operator_Renamed
			gSignonId = gObjCurrentOperator.id
			gSignonName = gObjCurrentOperator.Name
			mLogging_out = 0
			Call GetDbName()

			Me.Text = I18N(11, "Compass 2.0 Windows Downloader")
            If (Len((g_DbName)) <> 0) Then
                ' For example, with g_DbName "Main" the title becomes "Compass 2.0 Windows
                ' Downloader  -  Main".
                Me.Text = Me.Text & "  -  " & g_DbName
            End If

			mnuHelp.Text = I18N(12, "&Help")

			' Operator name in status bar.
            lbluser.Text = I18N(13, " Operator    :  ") & Trim(UCase(gObjCurrentOperator.Name))
            lbldate.Text = ":  " & Trim(VB6.Format(gobjSession.LoginDate, "Short Date"))

			'-----get current setting in the ini
			GetCurrentTimeZone()

            'to enable the Migrate Account for the given environment.
            mnuMigrate.Enabled = (SUB_MIGRATE_ACC <> 0)


            ' 0 checks the first logout action and 1 the second. Any other number, including
            ' negatives, checks the third.
            logOutOption = iniFile.ini_get("General", "Logout_Option", "0")
            If logOutOption = 0 Then
                _mnuLogoutOptionsAction_0.Checked = True
            ElseIf logOutOption = 1 Then
                _mnuLogoutOptionsAction_1.Checked = True
            Else
                _mnuLogoutOptionsAction_2.Checked = True
            End If

            LogTraceInfo(0, "Download32.exe - > frmMDI ->MDIForm_Load", "Call setupToolBar   ")


			'--- set up the Access Control
			setupToolBar()
            LogTraceInfo(0, "Download32.exe - > frmMDI ->MDIForm_Load", "get_security_access   ")

			get_security_access()

			' A zero SUB_RESTORE_DELETE disables the mass menu; any non-zero value enables it.
			If Not CBool(SUB_RESTORE_DELETE) Then
				mnuMass.Enabled = False
			Else
				mnuMass.Enabled = True
			End If

			'Check if the table  MACHINE_SESSION_ACCOUNT has been created on the database connected.
			If g_IsEvdario Then
				' If the procedure is missing, the user is told and loading continues without
				' creating session accounts.
				If Not DoesStoredProcedureExist("pCreateSessionAccounts", gStrDownloadRead) Then
					MessageBox.Show("The Stored Procedure pCreateSessionAccounts is not executed on this Database. Please execute it and relaunch Compass 2.0.", DOWNLOAD_CAPTION, MessageBoxButtons.OK, MessageBoxIcon.Information)
				Else
                    CreateSessionAccounts()
				End If
			End If
			'-----------------route error message to status bar in MDI page.
			myHandle = Me.Handle.ToInt32
			' In Win32, GetWindow with 5 (GW_CHILD) returns the first child, and with 2
			' (GW_HWNDNEXT) returns the next sibling. The loop stops at the first window whose
			' class name contains "MDIClient", compared case-insensitively, or when a zero handle
			' ends the sibling chain.
			Hwnd = GetWindow(myHandle, 5)
			Do While Hwnd
				result = GetClassName(Hwnd, strMDIClientName.Value, 10)
				If InStr(1, strMDIClientName.Value, "MDIClient", CompareMethod.Text) >= 1 Then
					Exit Do
				End If
				Hwnd = GetWindow(Hwnd, 2)
			Loop

            'For SetUp
            Dim strTmp As String
            ' The value is a list of panel numbers between # signs. "#84#152#" becomes "84#152"
            ' after the first and last # are stripped, then "84,152". The default "#84" becomes
            ' "84". A value of "###" ends as "," and is treated as no panels.
            strTmp = iniFile.ini_get("PanelSupported", "1", "#84")
            LogTraceInfo(0, "Download32.exe - > frmMDI ->MDIForm_Load", "strTmp =    " & strTmp)

            ' Remove the first #
            strTmp = strTmp.Remove(0, 1)

            ' Remove the last #
            If strTmp.LastIndexOf("#") >= 0 Then
                strTmp = strTmp.Remove(strTmp.LastIndexOf("#"), 1)
            End If
            strTmp = Replace(strTmp, "#", ",")
            If strTmp = "," Then strTmp = Nothing

            m_strAppendE2fileOption = ""
            ' In VB, comparing a string with Nothing treats Nothing as an empty string, so an
            ' empty list skips the lookup as well.
            If Not strTmp = Nothing Then
                ' 36701
                objPanelTypeRevData = New FIXEDDBCACHELib.PanelTypeRevData
                If Not objPanelTypeRevData Is Nothing Then
                    ' Each panel of the list is converted with CInt and looked up in turn, and
                    ' the revisions of all of them are joined. The last result recordset is left
                    ' in objPanelRS and closed at L1.
                    For Each strPanel As String In Split(strTmp, ",")
                        ' CInt raises an error on a non-numeric entry, which sends control to L2
                        ' and then to L1.
                        objPanelTypeRevData.GetRSFromPanelNameAndPanelrev(CInt(strPanel), -1, objPanelRS)
                        m_strAppendE2fileOption = m_strAppendE2fileOption & GetString(objPanelRS, "")
                    Next
                    objPanelTypeRevData = Nothing
                End If
            End If

			' When no panel revisions were collected, "152#" is used as the fallback.
			If m_strAppendE2fileOption = "" Then m_strAppendE2fileOption = "152#"


			'   Create All tables to save Default Settings
			Dim rsStn As ADODB.Recordset
            Dim objStation As CompassStationServer.clsStation
			Dim lresult As Integer


			rsStn = New ADODB.Recordset
            objStation = New CompassStationServer.clsStation()

            ' An empty corporate station recordset (EOF or BOF) makes AddNewStation create one, so
            ' later code finds at least one station row.
            rsStn = objStation.Detail_Corp
			'Guard against NOTHING for the Recordset
			If Not rsStn Is Nothing Then
				'Guard against EOF and BOF
				If rsStn.EOF Or rsStn.BOF Then
                    lresult = objStation.AddNewStation()
				End If
				rsStn.Close()
			End If
		End If
' L1 is reached both when the body finishes and through Resume from L2, so the code below must not
' assume the body completed.
L1:

		LogTraceInfo(0, "Download32.exe - > frmMDI ->MDIForm_Load", "Function Exit")
		LogTraceInfo(7, "Download32.exe - > frmMDI ->MDIForm_Load", "Function Exit")

		' Setting Flag that MDI form is loaded by now
		blnMDILoad = False

        ' Only the recordset from the last loop pass is still referenced here, so that is the one
        ' closed.
        If (Not objPanelRS Is Nothing) Then
            If (objPanelRS.State = ADODB.ObjectStateEnum.adStateOpen) Then
                objPanelRS.Close()
            End If
            objPanelRS = Nothing
        End If

        Exit Sub
L2:
		LogTraceInfo(0, "Download32.exe - > frmMDI ->mdiform_load_Err", "***********ERROR description*********" & VB.Err.Description)
		LogTraceInfo(0, "Download32.exe - > frmMDI ->mdiform_load_Err", "***********ERROR Source*********" & VB.Err.Source)
		LogTraceInfo(0, "Download32.exe - > frmMDI ->mdiform_load_Err", "***********ERROR Number*********" & VB.Err.Number)

        With VB.Err
            ' The only case is Case Else, so every error number is passed to DisplayErrorMsg.
            Select Case .Number
                Case Else
                    DisplayErrorMsg(.Number, .Description, "MDIForm_load")
            End Select
        End With

        ' Resume L1 clears the error and continues at the shared cleanup.
        Resume L1
        Resume

	End Sub


    ''' <summary>
    ''' Walks the control tree depth-first. A control that has children is only recursed into and
    ''' never looked up itself; only leaf controls get a help keyword. The lookup searches Control
    ''' elements directly under the form's ParentForm node, so a button nested inside a panel must
    ''' still be listed there by its own Name.
    ''' </summary>
    Private Sub ApplyHelpID(ByVal parentFormNode As System.Xml.XmlNode, ByVal ctrl As System.Windows.Forms.Control)
        Dim i As Integer
        Dim availablePanelType As String
        Dim xmlConfigNode As System.Xml.XmlNode

        For i = 0 To ctrl.Controls.Count - 1
            If ctrl.Controls.Item(i).Controls.Count > 0 Then
                ApplyHelpID(parentFormNode, ctrl.Controls.Item(i))
            Else
                xmlConfigNode = parentFormNode.SelectSingleNode("Control[@Name='" & ctrl.Controls.Item(i).Name & "']")

                If xmlConfigNode Is Nothing Then
                Else

                    ' An element without a HelpTopicID attribute gives Nothing, and that control
                    ' is skipped.
                    availablePanelType = If(xmlConfigNode.Attributes.GetNamedItem("HelpTopicID") Is Nothing, Nothing, xmlConfigNode.Attributes.GetNamedItem("HelpTopicID").Value)

                    If availablePanelType Is Nothing Then
                    Else
                        'Default KeyWords
                        HelpProvider1.SetHelpKeyword(ctrl.Controls.Item(i), availablePanelType)
                        HelpProvider1.SetHelpNavigator(ctrl.Controls.Item(i), Windows.Forms.HelpNavigator.TopicId)
                    End If
                End If
            End If
        Next i

    End Sub

End Class
