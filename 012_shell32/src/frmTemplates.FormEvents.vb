' Runs the template browser form: loading, closing, grid formatting, searching, search-box input
' and paging visibility. Load sets the icon, tooltips and help topics from an XML file, then
' fetches data, runs the first paged refresh and builds the grid columns. The search buttons build
' a new clsSort and run the same refresh, then enable or disable the action buttons from the
' resulting row count. A timer polls whether an external application launched from this form is
' still running; while it runs the form cannot close, because closing is refused while cmdclose is
' disabled. Once that application ends, the timer re-enables the buttons and stops itself. State
' is shared through module flags such as g_PA_Launched, mPanelTemplateApp, gno_access and
' m_bHideMsg.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Imports ADODB
Partial Friend Class frmTemplates
	Inherits System.Windows.Forms.Form
#Disable Warning BC42105 ' Function doesn't return a value on all code paths
#Disable Warning BC42105 ' Function doesn't return a value on all code paths
	
	
	''' <summary>
	''' The order of steps matters: help and strings first, then data loading before the first paged
	''' refresh, then template-ID mode, grid columns and GUI setup. On Error is only set after the
	''' icon is assigned, so the handler covers the later steps only.
	''' </summary>
	Private Sub frmTemplates_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		Dim sRecordPos As String
		Dim sIcoPath As String
		
		
		Const IconFile As String = "Customers_16x16.ico"
		'%%%%%%%%%%%%%%%%%%%%%%%
		Dim lCounter As Integer
		Dim loINI As SystemUtilityDNET.clsIniFile
		Dim xmlnode As System.Xml.XmlNode
		'%%%%%%%%%%%%%%%%%%%%%%%
		' In WinExplorer they don't assign a form icon, they just
		' show the containing folder icon.  For consistency I've
		' opted to just assign a reasonable, general Compass icon.
		' You can instead use some graphic from the relevant bitmap dir.

		sIcoPath = gBitmapPath & IconFile
		' The path is plain concatenation, so gBitmapPath must already end with a path separator.
		Me.Icon = New System.Drawing.Icon(sIcoPath)

		Me.ShowIcon = True
		
		On Error GoTo LoadErrorHandler

		ToolTip1.SetToolTip(CmdEdit, I18N("frmTemplates.CmdEdit.Tooltip", "Select to edit the highlighted template."))
		ToolTip1.SetToolTip(CmdExport, I18N("frmTemplates.CmdExport.Tooltip", "Select to export the highlighted template."))
		ToolTip1.SetToolTip(CmdImport, I18N("frmTemplates.CmdImport.Tooltip", "Select to import template."))
		ToolTip1.SetToolTip(txtPageNumber, I18N("frmTemplates.txtPageNumber.Tooltip", "Enter a valid Page Number."))
		ToolTip1.SetToolTip(cmdPrevPage_4, I18N("frmTemplates.cmdPrevPage_4.Tooltip", "Click on this button to see the results of the Page Number entered"))
		ToolTip1.SetToolTip(cmdPrevPage_0, I18N("frmTemplates.cmdPrevPage_0.Tooltip", "Click to view the First page of Templates."))
		ToolTip1.SetToolTip(cmdPrevPage_1, I18N("frmTemplates.cmdPrevPage_1.Tooltip", "Click to view Previous page of Templates."))
		ToolTip1.SetToolTip(cmdPrevPage_2, I18N("frmTemplates.cmdPrevPage_2.Tooltip", "Click to view Next page of Templates."))
		ToolTip1.SetToolTip(cmdPrevPage_3, I18N("frmTemplates.cmdPrevPage_3.Tooltip", "Click to view the Last page of Templates."))
		ToolTip1.SetToolTip(cmdaddTemplate, I18N("frmTemplates.cmdaddTemplate.Tooltip", "Select to enter a new template."))
		ToolTip1.SetToolTip(cmdTemplateModify, I18N("frmTemplates.cmdTemplateModify.Tooltip", "Select to add or update template data."))
		ToolTip1.SetToolTip(cmdCopyToTemplate, I18N("frmTemplates.cmdCopyToTemplate.Tooltip", "Select to choose a customer's data for a template."))
		ToolTip1.SetToolTip(cmddelete, I18N("frmTemplates.cmddelete.Tooltip", "Select to delete current template."))
		ToolTip1.SetToolTip(cmdclose, I18N("frmTemplates.cmdclose.Tooltip", "Select to exit template screen."))
		ToolTip1.SetToolTip(tg_templates, I18N("frmTemplates.tg_templates.Tooltip", "Click description to edit, or Select a template data entry."))
		ToolTip1.SetToolTip(txtTemplateNameBegin, I18N("frmTemplates.txtTemplateNameBegin.Tooltip", "Enter the first few letter of the Template name you would like to search."))
		ToolTip1.SetToolTip(chkAllRevisions, I18N("frmTemplates.chkAllRevisions.Tooltip", "Check to include all Revisions in search criteria."))
		ToolTip1.SetToolTip(cmdrefresh_0, I18N("frmTemplates.cmdrefresh_0.Tooltip", "Begins search using Template Name and Panel Name criteria."))
		ToolTip1.SetToolTip(cmdrefresh_1, I18N("frmTemplates.cmdrefresh_1.Tooltip", "Displays all valid Template Names."))

		GroupBox1.Text = I18N(501, "Available template")
		GroupBox2.Text = I18N(502, "Search")
		'declare an instance of shared INI file reader
		loINI = New SystemUtilityDNET.clsIniFile

		'get section helpfileinfo from compass.ini file
		Dim localStrINI As String = loINI.ini_get("helpfileinfo", "helpfilepath", "c:\compass")

		HelpProvider1.HelpNamespace = localStrINI & "\Compass20Help.chm"

		'Load an XmlDocument object with the contents of the xml help file
		xmlDoc.XmlResolver = Nothing
		' If this file cannot be loaded, LoadErrorHandler reports the error and resumes at
		' nextStep. That skips every remaining load step, including the data fetch and grid setup,
		' and only restores the cursor.
		xmlDoc.Load(localStrINI & "\compass2Help.xml")
		'Build an XmlNode object based on the ParentForm tag that contains the current form name
		xmlnode = xmlDoc.SelectSingleNode("Compass2Help/ParentForm[@Name='" & Me.Name & "']")
		' The XPath embeds Me.Name directly. The form-level topic is set only when both the
		' ParentForm node and its HelpTopicID attribute exist. Control topics are still applied
		' when the form itself has no topic.
		If xmlnode Is Nothing Then
			' No Form level help was defined in XML
		Else
			'Read the Default HelpTopicID for the form
			Dim localStrXMLform As String = If(xmlnode.Attributes("HelpTopicID") Is Nothing, Nothing, xmlnode.Attributes("HelpTopicID").Value)
			'Check if the form had a Default HelpTopicID value
			If localStrXMLform Is Nothing Then
				'No Form level Topic Id  was defined in XML
			Else
				'A Help Topic ID was defined in the XML
				'Set this Topic to this form in the HelpProvider
				HelpProvider1.SetHelpKeyword(Me, localStrXMLform)
				' With the TopicId navigator, the keyword set above is looked up as a topic id in
				' the CHM rather than as an index keyword.
				HelpProvider1.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.TopicId)

			End If

			'Assign the children control Topic Id's from the XML node
			ApplyHelpID(xmlnode, Me)

		End If

		'UPGRADE_WARNING: Screen property Screen.MousePointer has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
		If blnPriroza = False Then Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

		blnDelSubClick = False

		LoadInitStrings(Me, False)

		cmdrefresh_0.Text = I18N(467, "&Search")
		cmdrefresh_1.Text = I18N(189, "All accou&nts")

		HelpViewer.GenerateHelpIds(Me, 0)
		HelpViewer.SubClassingControlsKeyDown(Me)
		' The same blnPriroza flag also decides which record-position branch runs further down.
		If GLOBAL_Renamed.blnPriroza = False Then
			GetPA32()
		Else
			GetPA32_pri()
		End If
		
		getAllProducts()
		
		' m_bHideMsg is True only for this first refresh and cleared right after it, so later
		' refreshes from the search buttons run with it False. Paging starts at page 1.
		m_bHideMsg = True
		templatePageNo = 1
		RefreshTemplatesForPaging(mLastCriteria)
		m_bHideMsg = False
		
		' This mode is switched on after the first refresh, so that refresh runs with whatever
		' g_IsTemplateIDbased held before. In this mode the search box allows four characters, and
		' the KeyPress handler accepts only digits and backspace.
		g_IsTemplateIDbased = g_IsEvdario
		
		If g_IsTemplateIDbased Then
			Label1.Text = "Template ID begins with"
			cmdCopyToTemplate.Text = "Copy"
			txtTemplateNameBegin.MaxLength = 4
			g_bLaunch16bitUI = False
		End If
		
		' Columns are set up after the data is loaded; cmdRefresh_Click repeats the same
		' refresh-then-columns order.
		new_truegrid_setup_columns()
		
		setupGUI()
		
		' Each tag keeps its existing value, and the localized hint is appended wrapped in "|"
		' delimiters.
		cmdaddTemplate.Tag = cmdaddTemplate.Tag & "|" & I18N(88, "Select to enter a new template. ") & "|"
		cmddelete.Tag = cmddelete.Tag & "|" & I18N(89, "Select to delete current template. ") & "|"
		cmdTemplateModify.Tag = cmdTemplateModify.Tag & "|" & I18N(90, "Select to add or update template data. ") & "|"
		cmdCopyToTemplate.Tag = cmdCopyToTemplate.Tag & "|" & I18N(91, "Select to choose a customer's data for a template. ") & "|"
		cmdclose.Tag = cmdclose.Tag & "|" & I18N(92, "Select to exit template screen. ") & "|"
		CmdEdit.Tag = CmdEdit.Tag & "|" & I18N(93, "Select to edit the highlited template. ") & "|"
		tg_templates.Tag = tg_templates.Tag & "|" & I18N(94, "Click description to edit, or Select a template data entry. ") & "|"
		cmddelete.Tag = cmddelete.Tag & "|" & I18N(89, "Select to delete current template. ") & "|"
		cmdclose.Tag = cmdclose.Tag & "|" & I18N(92, "Select to exit template screen. ") & "|"
		CmdExport.Tag = CmdExport.Tag & "|" & I18N(95, "Select to export the highlighted template. ") & "|"
		CmdImport.Tag = CmdImport.Tag & "|" & I18N(96, "Select to import template. ") & "|"
		
		Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
		
		' -1 is the same value the double-click handler treats as having no modify rights. Here
		' the Modify button is disabled and the message text is kept in strResInfo.
		If gno_access = -1 Then
			cmdTemplateModify.Enabled = False
			
			strResInfo = mobjCompassErrRes.Description(651)
			
		End If

		cmdPrevPage_0.Tag = cmdPrevPage_0.Tag & "|" & I18N(97, "Click to view the First page of Templates..") & "|"
		cmdPrevPage_1.Tag = cmdPrevPage_1.Tag & "|" & I18N(98, "Click to view Previous page of Templates..") & "|"
		cmdPrevPage_2.Tag = cmdPrevPage_2.Tag & "|" & I18N(99, "Click to view Next page of Templates..") & "|"
		cmdPrevPage_3.Tag = cmdPrevPage_3.Tag & "|" & I18N(100, "Click to view the Last page of Templates..") & "|"
		
		ctlSingleList1.Tag = ctlSingleList1.Tag & "|" & I18N(101, "Select a Panel Name to search for") & "|"
		
		Dim iRet As Short
        Dim txtRecordPosHWNd As New System.IntPtr
        ' Reading Handle forces the text box's window to be created, so the message can be sent
        ' before the form is shown.
        txtRecordPosHWNd = txtRecordPos.Handle
        iRet = SendMessagebyNum(txtRecordPosHWNd.ToInt32, 1055, 1, 0)


        ' In this branch ADO AbsolutePosition is used, and only -1 is mapped to 0. For example,
        ' position 3 with mTemplateCount 20 gives "Record 3 of 20".
        If blnPriroza = False Then
			
			If Not mrecTemplateSubscribersCurrent Is Nothing Then
				lCounter = mrecTemplateSubscribersCurrent.AbsolutePosition
                If lCounter = -1 Then lCounter = 0

                Sprintf(sRecordPos, I18N(102, "Record %s of %s"), CStr(lCounter), CStr(mTemplateCount))
                txtRecordPos.Text = sRecordPos
            End If

		Else
			
			' Text is written only when Currentrow_tmp is 0, and both numbers are shifted by one.
			' For example, row 0 with mTemplateCount 9 shows "Record 1 of 10".
			lCounter = Currentrow_tmp
			If lCounter = 0 Then
				Sprintf(sRecordPos, I18N(9007, "Record %s of %s"), CStr(lCounter + 1), CStr(mTemplateCount + 1))
				txtRecordPos.Text = sRecordPos
			End If
		End If
		
		If tg_templates.Rows.Count > 0 Then
			If tg_templates.SelectedRows.Count > 0 Then
				' + binds tighter than &, so the row index is added to LowerBoundary before
				' concatenation. For example, index 4 with LowerBoundary 21 and UpperBoundary 40
				' shows "Record 25 of 40".
				lblrecodpos.Text = I18N(115, "Record ") & tg_templates.CurrentRow.Index + LowerBoundary & I18N(113, " of ") & UpperBoundary
			End If
		End If
		
nextStep: 
		
		'UPGRADE_WARNING: Screen property Screen.MousePointer has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
		Cursor.Current = System.Windows.Forms.Cursors.Default
		Exit Sub
		
LoadErrorHandler: 
		' Every error is reported under "FormTemplate_load" and resumes at nextStep, so the cursor
		' is always reset. The bare Resume after it is never reached.
		Select Case Err.Number
			Case Else
				DisplayErrorMsg(Err.Number, Err.Description, "FormTemplate_load")
				Resume nextStep
				Resume
		End Select
	End Sub
	''' <summary>
	''' Disposes the form and then stops the panel timer. Any error is reported, and the handler
	''' exits.
	''' </summary>
	Private Sub frmTemplates_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
		On Error GoTo frmTemplatesUnloadError

		Me.Dispose()
		
		timerPanelOpen.Enabled = False
		
nextStep: 
		
		Exit Sub
		
frmTemplatesUnloadError: 
		Select Case Err.Number
			Case Else
				DisplayErrorMsg(Err.Number, Err.Description, "frmTemplates_FormClosed")
				Resume nextStep
		End Select
	End Sub
	Private Sub frmTemplates_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
		On Error GoTo Form_QueryUnload_error

		' The timer disables nothing here but re-enables cmdclose when the external application
		' ends, so the form cannot be closed while cmdclose stays disabled.
		If cmdclose.Enabled = False Then eventArgs.Cancel = True
		
nextStep: 
		
		Exit Sub
		
Form_QueryUnload_error: 
		Select Case Err.Number
			Case Else
				DisplayErrorMsg(Err.Number, Err.Description, "frmTemplates_FormClosing")
				Resume nextStep
		End Select
	End Sub
	''' <summary>
	''' Only the "business" column is checked. Null and DBNull values are skipped, and any text
	''' containing "DISABLED" is painted red. The match is case-sensitive: "DISABLED - old" turns
	''' red, but "disabled" does not.
	''' </summary>
	Private Sub tg_templates_CellFormatting(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles tg_templates.CellFormatting
		Dim checkvalue As String = ""
		If tg_templates.Columns(e.ColumnIndex).Name = "business" Then
			If Not IsDBNull(e.Value) And Not e.Value Is Nothing Then
				checkvalue = e.Value
				If tg_templates.Rows.Count > 0 AndAlso (e.Value = "DISABLED" Or checkvalue.Contains("DISABLED")) Then
					e.CellStyle.ForeColor = Color.Red
				End If
			End If
		End If
	End Sub

	Private Sub tg_templates_DblClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tg_templates.DoubleClick

		On Error GoTo tg_templates_DblClick_err
		' Modify is disabled before its click handler is called. While it stays disabled, further
		' double-clicks reach only the message branch instead of starting the action again.
		If (cmdTemplateModify.Enabled = True) Then
			cmdTemplateModify.Enabled = False
			cmdTemplatemodify_Click(cmdTemplateModify, New System.EventArgs())
		Else
			' When blnHeader is set, no message is shown. Otherwise, a user without rights gets
			' error 651. With rows present, the message is 729 when gPanelExeOpen is -1, and 1009
			' otherwise.
			If Not blnHeader Then
				If gno_access = -1 Then

					'No access rights. Can not modify the template
					strResInfo = mobjCompassErrRes.Description(651)
					MsgBox(strResInfo, MsgBoxStyle.Critical, DOWNLOAD_CAPTION)

				Else
					If tg_templates.Rows.Count > 0 Then
						If gPanelExeOpen = -1 Then
							strResInfo = mobjCompassErrRes.Description(729)
						Else
							strResInfo = mobjCompassErrRes.Description(1009)
						End If
						MsgBox(strResInfo, MsgBoxStyle.Critical, DOWNLOAD_CAPTION)

					End If

				End If
			End If

		End If

nextStep:
		Exit Sub
tg_templates_DblClick_err:
        Select Case Err.Number
            Case Else
                DisplayErrorMsg(Err.Number, Err.Description, "tg_templates_DblClick")
                Resume nextStep
                Resume
        End Select
	End Sub
	''' <summary>
	''' Called on each tick while the launched application may still be running; returning early
	''' simply waits for the next tick.
	''' </summary>
	Private Sub timerPanelOpen_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles timerPanelOpen.Tick
		Dim bProcessActive As Boolean

		Dim lResult As Short

		On Error GoTo timerOpen_err


        lResult = IsPA32(lPtrId)

        LogTraceInfo(0, "Download32.exe ->frmTemplates->timerPanelOpen_Timer", "br check g_PA_Launched = " & g_PA_Launched)

        ' A value of 32 checks the process handle first and falls back to IsPanelApplExist. A
        ' value of 16 asks mPanelTemplateApp. Any other value leaves bProcessActive False, which
        ' is treated as the application having ended.
        If g_PA_Launched = 32 Then

            LogTraceInfo(0, "Download32.exe ->frmTemplates->timerPanelOpen_Timer", "If g_PA_Launched = PA_32BIT_LAUNCHED :: g_PA_Launched = " & g_PA_Launched)
            bProcessActive = (ProcessStillActive(gProcess(7)) <> 0)
            If bProcessActive = False Then
                'the only way to check for 32bit running
                'PA on Win95 is to
                'try connecting to PIPE
                'if PIPE does not exist, we know that
                'it is not running
                If IsPanelApplExist() Then
                    bProcessActive = True
                End If
            End If
        ElseIf g_PA_Launched = 16 Then

            LogTraceInfo(0, "Download32.exe ->frmTemplates->timerPanelOpen_Timer", "lseIf g_PA_Launched = PA_16BIT_LAUNCHED Then:: g_PA_Launched = " & g_PA_Launched)
            bProcessActive = (mPanelTemplateApp.StillActive() <> 0)
        End If

        LogTraceInfo(0, "Download32.exe ->frmTemplates->timerPanelOpen_Timer", "after check bProcessActive = " & bProcessActive)
        ' Once the application has ended, g_PA_Launched is reset to -1, so a later tick cannot
        ' test the old process again.
        If bProcessActive = False Then
            g_PA_Launched = -1
        ElseIf bProcessActive = True Then
            Exit Sub
        End If

		If Not mPanelTemplateApp Is Nothing Then
			mPanelTemplateApp = Nothing
		End If
		
		' Restores every action button that was blocked during the run, including cmdclose, so the
		' FormClosing check lets the form close again. The timer is then stopped.
		gTemplateExeOpen = 0
        CmdEdit.Enabled = True
        CmdImport.Enabled = True
        CmdExport.Enabled = True

        cmdaddTemplate.Enabled = True
        cmdTemplateModify.Enabled = True
        cmdCopyToTemplate.Enabled = True
        cmddelete.Enabled = True
        cmdclose.Enabled = True
        VseSearch.Enabled = True
        timerPanelOpen.Enabled = False
nextStep: 
		If Not mPanelTemplateApp Is Nothing Then
			mPanelTemplateApp = Nothing
		End If
		Exit Sub
' Errors skip the button restore and leave the timer running, so the check is retried on the next
' tick. For example, with g_PA_Launched 16 and mPanelTemplateApp Nothing, error 91 jumps here.
timerOpen_err: 
		GoTo nextStep
	End Sub
    ''' <summary>
    ''' Walks the control tree recursively. Only leaf controls get a topic, because a control with
    ''' children is recursed into and never looked up itself. The lookup always searches direct
    ''' Control children of the ParentForm node, whatever the control's nesting depth.
    ''' </summary>
    Private Sub ApplyHelpID(ByVal parentFormNode As System.Xml.XmlNode, ByVal ctrl As System.Windows.Forms.Control)
        Dim i As Integer
        Dim helpNode As System.Xml.XmlNode
        Dim helpTopicId As String

        For i = 0 To ctrl.Controls.Count - 1
            If ctrl.Controls(i).Controls.Count > 0 Then
                ApplyHelpID(parentFormNode, ctrl.Controls(i))
            Else
                helpNode = parentFormNode.SelectSingleNode("Control[@Name='" & ctrl.Controls(i).Name & "']")
                If Not helpNode Is Nothing Then
                    helpTopicId = Nothing
                    If Not helpNode.Attributes("HelpTopicID") Is Nothing Then
                        helpTopicId = helpNode.Attributes("HelpTopicID").Value
                    End If
                    If Not helpTopicId Is Nothing Then
                        HelpProvider1.SetHelpKeyword(ctrl.Controls(i), helpTopicId)
                        HelpProvider1.SetHelpNavigator(ctrl.Controls(i), System.Windows.Forms.HelpNavigator.TopicId)
                    End If
                End If
            End If
        Next
    End Sub
	''' <summary>
	''' Returns mSelectedTemplateAccountId, which is assigned outside this file.
	''' </summary>
	Public ReadOnly Property SelectedAccountId() As Integer
		Get
			
			SelectedAccountId = mSelectedTemplateAccountId
		End Get
	End Property
	
	''' <summary>
	''' Has no Handles clause, so no button is wired to it here; paging buttons are handled
	''' elsewhere.
	''' </summary>
	Private Sub cmdPrevPage_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
	End Sub
	Private Sub cmdRefresh_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdrefresh_0.Click, cmdrefresh_1.Click
		
		Dim sButtonName As String = CType(eventSender, System.Windows.Forms.Button).Name
		Dim Index As Short
		' The index is the button name's last character, so "cmdrefresh_1" gives 1 and
		' "cmdrefresh_0" gives 0. This runs before On Error is set.
		Index = CShort(Mid(sButtonName, sButtonName.Length, 1))
		Dim sFocusName As String
		
		On Error GoTo RefreshError
		
		'UPGRADE_WARNING: Screen property Screen.MousePointer has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
		Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
		
		' "All" (index 1) clears the name prefix and sets the panel revision id to 0 before the
		' criteria are built. Search (index 0) uses whatever is typed and selected.
		If Index = 1 Then
			txtTemplateNameBegin.Text = ""
            ctlSingleList1.panel_type_rev_id = 0
		End If
		
        Dim locsort As New clsSort
        With locsort
            .begin = txtTemplateNameBegin.Text
            .Index = 4
            .ptrid = ctlSingleList1.panel_type_rev_id
            .AllRevs = chkAllRevisions.Checked
        End With
        RefreshTemplatesForPaging(locsort)
		
		new_truegrid_setup_columns()
		
		'UPGRADE_WARNING: Screen property Screen.MousePointer has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
		Cursor.Current = System.Windows.Forms.Cursors.Default

		Me.Cursor = System.Windows.Forms.Cursors.Default
		
		' The grid takes focus only when the recordset is non-empty.
		If Not mrecTemplateSubscribersCurrent Is Nothing Then
			If mrecTemplateSubscribersCurrent.RecordCount > 0 Then tg_templates.Focus()
		End If
		
		'If no record then disble all the menu button.
		If tg_templates.Rows.Count <= 0 Then
			
			' With an empty grid, every action that needs a template is disabled, but Import stays
			' enabled.
			cmddelete.Enabled = False
			cmdTemplateModify.Enabled = False
			cmdCopyToTemplate.Enabled = False
			' If ActiveControl is Nothing, error 91 resumes at the next line with sFocusName still
			' Nothing. Then none of the names match, and Add becomes the default button.
			sFocusName = Me.ActiveControl.Name
			
			If sFocusName = "txtTemplateNameBegin" Or sFocusName = "ctlSingleList1" Or sFocusName = "chkAllRevisions" Then
				VB6.Support.SetDefault(cmdrefresh_0, True)
			Else
				'UPGRADE_WARNING: Couldn't resolve default property of object cmdaddTemplate.Default. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				VB6.Support.SetDefault(cmdaddTemplate, True)
			End If
			CmdEdit.Enabled = False
			CmdExport.Enabled = False
			CmdImport.Enabled = True
		Else
			' With rows present, the template actions are enabled, and Modify becomes the default
			' button, so Return opens the selected template.
			cmddelete.Enabled = True
			cmdTemplateModify.Enabled = True
			cmdCopyToTemplate.Enabled = True
			'UPGRADE_WARNING: Couldn't resolve default property of object cmdTemplateModify.Default. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			VB6.Support.SetDefault(cmdTemplateModify, True)
			
			CmdEdit.Enabled = True
			CmdExport.Enabled = True
			CmdImport.Enabled = True
		End If
		
nextStep: 
		Exit Sub
RefreshError: 
		
		Select Case Err.Number
			' Errors 5 and 91 continue with the next statement. Any other error is reported and
			' ends the handler.
			Case 5
				Resume Next
			Case 91
				Resume Next
			Case Else
				DisplayErrorMsg(Err.Number, Err.Description, "cmdrefresh_Click")
				Resume nextStep
				Resume
		End Select
	End Sub
	''' <summary>
	''' Enter fires when focus moves into the panel list. Making Search the default button means
	''' pressing Return there runs the search.
	''' </summary>
	Private Sub ctlSingleList1_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ctlSingleList1.Enter
		
		'When user select the enter(Return) key on this box, simulate the user
		'Having clicked the Search button
		On Error GoTo ErrorHandler
		
		'UPGRADE_WARNING: Couldn't resolve default property of object cmdrefresh_0.Default. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		VB6.Support.SetDefault(cmdrefresh_0, True)
		
nextStep: 
		Exit Sub
ErrorHandler: 
		GoTo nextStep
	End Sub
	
	Private Sub txtTemplateNameBegin_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtTemplateNameBegin.Enter
		'starts text at far left and selects all text
		txtTemplateNameBegin.SelectionStart = 0
		' Selecting the whole prefix means typing replaces it rather than appending to it.
		txtTemplateNameBegin.SelectionLength = Len(txtTemplateNameBegin.Text)
		
		If cmdrefresh_0.Enabled = True Then
			'UPGRADE_WARNING: Couldn't resolve default property of object cmdrefresh_0.Default. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			VB6.Support.SetDefault(cmdrefresh_0, True)
		End If
	End Sub
	
	Private Sub txtTemplateNameBegin_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtTemplateNameBegin.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		
		' The apostrophe (39) is always dropped from the search text, in both modes.
		If KeyAscii = 39 Then KeyAscii = 0
		
		
		' In template-ID mode, only digits 48–57 and backspace (8) pass through. For example, "a"
		' becomes "A" (65) and is rejected.
		If g_IsTemplateIDbased Then
			KeyAscii = Asc(UCase(Chr(KeyAscii)))
			If Not ((KeyAscii >= 48 And KeyAscii <= 57) Or KeyAscii = 8) Then KeyAscii = 0
		End If
		eventArgs.KeyChar = Chr(KeyAscii)
		' A zero code is written back as Chr(0) and marked Handled, so the key never reaches the
		' text box.
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
		
	End Sub
	
	''' <summary>
	''' Only hides the paging controls when there are zero or one pages; nothing here makes them
	''' visible again. Errors exit silently.
	''' </summary>
	Private Sub SetBrowsePage()
		On Error GoTo wflmBrowseSetBrowsePage_err
		
		'if one page then invisible all button and text box
		If g_nMaxPageNo <= 1 Then
			cmdPrevPage_0.Visible = False
			cmdPrevPage_1.Visible = False
			vsePageno.Visible = False
			cmdPrevPage_2.Visible = False
			cmdPrevPage_3.Visible = False
			cmdPrevPage_4.Visible = False
			txtPageNumber.Visible = False
		End If
		
wflmBrowseSetBrowsePage_exit: 
		Exit Sub
		
wflmBrowseSetBrowsePage_err: 
		GoTo wflmBrowseSetBrowsePage_exit
	End Sub
End Class
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
