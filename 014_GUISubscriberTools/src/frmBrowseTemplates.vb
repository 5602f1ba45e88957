' Lets an operator copy panel data from a template subscriber onto the current subscriber's panel.
' The caller must first pass the session, account id and revision text to SetComponent, then call
' IsTemplateExists, and only then show the form. IsTemplateExists loads the current subscriber,
' checks the panel type and fetches the template subscribers for that panel type revision. The
' form's Load event binds those templates to the grid and fills the labels. A row selection then
' feeds CmdOK_Click, which transfers the template's panel data to the current panel and logs the
' change. When IsTemplateExists finds nothing, it sets a flag that closes the form on its first
' activation.
Imports ADODB


Friend Class frmBrowseTemplates
	Inherits System.Windows.Forms.Form
	''' <summary>
	''' Chooses the data path: True uses the DataSet from LoadSubscribers_Pri, and False uses the
	''' ADODB recordset from LoadSubscribers. It is never changed in this form, so the DataSet path
	''' is the one that runs.
	''' </summary>
	Private blnpriroza As Boolean = True

	Private mCurrentSession As SessionServer.clsSession
	''' <summary>
	''' Created in SetComponent. IsTemplateExists loads the current subscriber through it, and
	''' CmdOK_Click calls the transfer on it.
	''' </summary>
	Private MobjSubscriber As PanelServer.clsSubscriber
	Private MrecSubscriberDetail As ADODB.Recordset
	Private Maccount_id As Integer
	''' <summary>
	''' Panel id of the current subscriber, set by IsTemplateExists. CmdOK_Click uses it as the
	''' target panel of the data transfer and the history entry.
	''' </summary>
	Private mPanel_Id As Integer
	Private mobjGUI As GUIUtility.clsGUIUtils
	Private mrecTemplateSubscribers As ADODB.Recordset
	Private mrecTemplateSubscribers_pri As DataSet
	''' <summary>
	''' Account id of the template under the grid's current row, set by tgTemplates_RowEnter. It
	''' stays 0 until a row is entered.
	''' </summary>
	Private mselectedTemplateAccountId As Integer
	Private mSelectedTemplatePanelId As Integer
	''' <summary>
	''' A nonzero value makes the Activated handler close the form. IsTemplateExists assigns True,
	''' which is stored as -1 in this Short, and FormClosed resets it to 0.
	''' </summary>
	Private mUnloadInActivate As Short

	Private mSelectedTemplateName As String


	''' <summary>
	''' Holds the help-mapping XML that is loaded in frmBrowseTemplates_Load.
	''' </summary>
	Dim xmlDoc As New System.Xml.XmlDocument
	Dim first_name As String
	Dim last_name As String
	Dim Receiver_Group As String
	Dim account_number As String
	Private panel_name_used As String
	Private MPanel_name_used As String
	Private fldbusiness As ADODB.Field
	Private fldPanelId As ADODB.Field
	Private fldAccountid As ADODB.Field
	Private fldPTRID As ADODB.Field


	Private Const COL_TEMPLATENAME As Short = 0
	Private Const COL_PANELTYPE As Short = 1

	'- Setting the objects coming from the previos forms
	Public Sub SetComponent(ByRef currentsession As SessionServer.clsSession, ByVal Account_ID As Integer, ByVal panel_Rev_Text As String)
		' Must run before IsTemplateExists, because it creates the subscriber object that
		' IsTemplateExists loads. A Nothing session leaves any session already stored in place.
		On Error GoTo Err_SetComponent

		Maccount_id = Account_ID
		MobjSubscriber = New PanelServer.clsSubscriber

		MPanel_name_used = panel_Rev_Text

		If Not currentsession Is Nothing Then
			mCurrentSession = currentsession
		End If

		Exit Sub
Err_SetComponent:
		Call DisplayErrorMsg(Err.Number, Err.Description, Err.Source)
	End Sub

	Private Sub CmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdcancel.Click
		On Error GoTo Err_CmdCancel_Click_Renamed
		Me.Close()
Exit_CmdCancel_Click:
		Exit Sub

Err_CmdCancel_Click_Renamed:
		' Error 5 resumes at the next statement. Every other error is reported before the handler
		' leaves.
		Select Case Err.Number
			Case 5
				Resume Next
		End Select
		Call DisplayErrorMsg(Err.Number, Err.Description, "cmdcanel_click")
		Resume Exit_CmdCancel_Click
	End Sub

	Private Sub CmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdok.Click
		On Error GoTo Err_CmdOK_Click_Renamed

		Dim mStrprompt As String
		Dim mOldreciever As String
		Dim rsselectedTemplateData As ADODB.Recordset
        Dim objSubscriber As PanelServer.clsSubscriber
		Dim lngret As Integer
		Dim lngretStatus As Short

		Dim objPanel As PanelServer.clsPanel
		Dim istatus As Integer
		Dim fldPanelStatus As ADODB.Field
        ' The wait cursor is restored at LABEL_EXIT on every path, including when the user answers
        ' No.
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
		rsselectedTemplateData = New ADODB.Recordset
		objSubscriber = New PanelServer.clsSubscriber
        With objSubscriber
            ' Loads the template chosen in the grid, not the current subscriber. Its Detail
            ' recordset gives the source Panel_ID and the name shown in the prompt.
            lngretStatus = .Load(mCurrentSession, mselectedTemplateAccountId, "", "")
            rsselectedTemplateData = .Detail
            ' The template's last_name labels it in the prompt and in the history text. A null
            ' value becomes an empty string.
            mOldreciever = If(IsDBNull(rsselectedTemplateData.Fields("last_name").Value), "", CStr(rsselectedTemplateData.Fields("last_name").Value))
            Call Sprintf(mStrprompt, I18N(2, "Do you want to update Panel data from the Template- %s"), mOldreciever)
            mStrprompt = mStrprompt & vbCrLf
            mStrprompt = mStrprompt & I18N(3, "(Existing data will be replaced.)")
        End With

		' Answering No jumps past Close, so the form stays open and the user can choose another
		' template.
		If MsgBox(mStrprompt, MsgBoxStyle.Question + MsgBoxStyle.YesNo, DOWNLOAD_CAPTION) = MsgBoxResult.No Then
			GoTo LABEL_EXIT
		End If

		' Copies from the template's Panel_ID (first argument) into mPanel_Id, the current
		' subscriber's panel, then records a history entry that names the template.
		If Not MobjSubscriber Is Nothing Then
			'Call transfer update data  from Template to E2
			Call MobjSubscriber.TransferE2Data(rsselectedTemplateData.Fields("Panel_ID").Value, mPanel_Id)
            'Added the method call to track History for the change 
            Call LogHistory(1339, "Old Data", HISTORY_TEMPLATE_DATA & " - " & mOldreciever, mPanel_Id, mCurrentSession.Operator_Renamed.id, 1)
		End If
		' After closing, control falls through into LABEL_EXIT, which releases the local objects
		' and restores the cursor.
		Me.Close()
LABEL_EXIT:
		If Not rsselectedTemplateData Is Nothing Then
			'UPGRADE_NOTE: Object rsselectedTemplateData may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
			rsselectedTemplateData = Nothing
		End If
		If Not objSubscriber Is Nothing Then
			'UPGRADE_NOTE: Object objSubscriber may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
			objSubscriber = Nothing
		End If
        System.Windows.Forms.Cursor.Current = Cursors.Default
		Exit Sub

Err_CmdOK_Click_Renamed:
		' Error 5 resumes at the next statement. Other errors are reported and then jump to
		' LABEL_EXIT, so the cleanup and the cursor reset still run.
		Select Case Err.Number
			Case 5
				Resume Next
		End Select
		Call DisplayErrorMsg(Err.Number, Err.Description, "frmBrowseTemplates_cmdok_Click")
		Resume LABEL_EXIT
		Resume
	End Sub

	Private Sub frmBrowseTemplates_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Activated
		On Error GoTo frmBrowseTemplates_Form_Activate_Error

		' The flag is set by IsTemplateExists when no template or panel type was found. The form
		' is hidden and closed here because the caller shows it regardless of the result.
		If mUnloadInActivate Then
			'UPGRADE_WARNING: Form method frmBrowseTemplates.Hide may need to be removed or replaced. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="67ED73D7-6A12-451E-82D0-55F256AA57C6"'
            Me.Hide()
            'UPGRADE_WARNING: Form property frmBrowseTemplates.Visible has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
            Me.Visible = False
            System.Windows.Forms.Cursor.Current = Cursors.Default
            Me.Close()
        End If
frmBrowseTemplates_Form_Activate_Exit:
		Exit Sub

frmBrowseTemplates_Form_Activate_Error:
		Select Case Err.Number
			Case 5
				Resume Next
		End Select
		Call DisplayErrorMsg(Err.Number, Err.Description, "frmBrowseTemplates_Form_Activate")
		Resume frmBrowseTemplates_Form_Activate_Exit
		Resume
	End Sub

	Private Sub frmBrowseTemplates_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		On Error GoTo frmBrowseTemplates_Form_Load_Error


		Dim myElem As System.Xml.XmlNode
		Dim strhelpfilePath As String
		Dim strtopicId As String
        Dim objIniFile As SystemUtilityDNET.clsIniFile

		' The I18N module must be set before the strings below are looked up.
		Call SetI8NModule("Shell32", "GUISubscriberTools")
        Call LoadInitStrings(Me, False)
		'
		'- Variables initializations
		DOWNLOAD_CAPTION = I18N(4, "Compass 2.0 Windows Downloader")
		HISTORY_TEMPLATE_DATA = I18N(5, "Template Data")

		Call HelpViewer_Initialize()
		Call GenerateHelpIds(Me, 0)
		Call SubClassingControlsKeyDown(Me)

		' Clearing the binding before the labels and columns are set up keeps stale data from
		' showing.
		tgTemplates.DataSource = Nothing

		'-- Displaying the text holding the Templates panel data
		lblName.Text = I18N(6, "Name:  ") & first_name & " " & last_name
        ' The labels use values cached by IsTemplateExists. For example, Receiver_Group 3 and
        ' account_number 1001 display as "Rcvr - Acct #:  3-1001".
        lblacct.Text = I18N(7, "Rcvr - Acct #:  ") & Receiver_Group & "-" & account_number
        lblrevision.Text = I18N(8, "Revision:  ") & panel_name_used


        ToolTip1.SetToolTip(tgTemplates, I18N("frmBrowseTemplates.tgTemplates.Tooltip", "Select desired template."))
        ToolTip1.SetToolTip(cmdok, I18N("frmBrowseTemplates.cmdok.Tooltip", "Click to use selected template vaues."))
        ToolTip1.SetToolTip(cmdcancel, I18N("frmBrowseTemplates.cmdcancel.Tooltip", "Click to cancel, and return to customer screen."))
        'new HelpProvider Code START
        objIniFile = New SystemUtilityDNET.clsIniFile
        strhelpfilePath = objIniFile.ini_get("helpfileinfo", "helpfilepath", "c:\compass")
        Me.HelpProvider1.HelpNamespace = strhelpfilePath & "\Compass20Help.chm"

        ' Setting the resolver to Nothing stops the XML load from fetching external resources such
        ' as DTDs or entities.
        xmlDoc.XmlResolver = Nothing
        ' When the file is missing, myElem stays Nothing and no help topics are set.
        If System.IO.File.Exists(strhelpfilePath & "\compass2Help.xml") Then
            xmlDoc.Load(strhelpfilePath & "\compass2Help.xml")
            'Try to get the ParentForm Node based on the forms name.
            myElem = xmlDoc.SelectSingleNode("Compass2Help/ParentForm[@Name='" & Me.Name & "']")
        End If

        ' myElem is found by matching the form's Name in the XPath, so renaming the form cuts it
        ' off from its help entry.
        If Not myElem Is Nothing Then
            'myElem holds the ParentForm Node. Now get the ParentForm's HelpTopicID for the form.
            strtopicId = If(myElem.Attributes("HelpTopicID") Is Nothing, Nothing, myElem.Attributes("HelpTopicID").Value)

            If Not strtopicId Is Nothing Then
                Me.HelpProvider1.SetHelpKeyword(Me, strtopicId)
                Me.HelpProvider1.SetHelpNavigator(Me, HelpNavigator.TopicId)
            End If

            Call ApplyHelpID(myElem, Me)  'Give all other controls on the form a HelpTopicID.
        End If

        ' On the recordset path, an empty recordset leaves the grid unbound. On the DataSet path,
        ' the grid binds to the first table directly.
        If blnpriroza = False Then
            If Not mrecTemplateSubscribers.EOF Then
                mrecTemplateSubscribers.MoveFirst()
                tgTemplates.DataSource = mrecTemplateSubscribers
                bind_template_grid()
            End If
        Else
            tgTemplates.DataSource = mrecTemplateSubscribers_pri.Tables(0)
        End If
        ' The columns are rebuilt after binding, so only the Business column shows, whatever
        ' fields the data source has.
        new_truegrid_setup_columns()


		' mobjGUI is created in IsTemplateExists, so Load depends on that call having run first.
		Call mobjGUI.centerform(Me)
        System.Windows.Forms.Cursor.Current = Cursors.Default

        ' The hint text is appended between "|" delimiters after any Tag value that is already
        ' there.
        cmdok.Tag = cmdok.Tag & "|" & I18N(9, "Click to use selected template values.") & "|"
        cmdcancel.Tag = cmdcancel.Tag & "|" & I18N(10, "Click to cancel, and return to customer screen.") & "|"
        tgTemplates.Tag = tgTemplates.Tag & "|" & I18N(11, "Select desired template.") & "|"

        vseForm.AutoSize = True
frmBrowseTemplates_Form_Load_Exit:
        Exit Sub

frmBrowseTemplates_Form_Load_Error:
        Select Case Err.Number
        End Select
        Call DisplayErrorMsg(Err.Number, Err.Description, "frmBrowseTemplates_Form_Load")
        Resume frmBrowseTemplates_Form_Load_Exit
        Resume
    End Sub

    Private Sub new_truegrid_setup_columns()
        On Error GoTo new_truegrid_setup_columns_Error
        Dim column As DataGridViewTextBoxColumn

        ' The loop repeats Clear until the count reaches zero.
        While (tgTemplates.Columns.Count <> 0)
            tgTemplates.Columns.Clear()
        End While

        ' Mono would add a column of each field again once the dialog is shown.
        tgTemplates.AutoGenerateColumns = False
        'define the column object to be a text     
        column = New DataGridViewTextBoxColumn

        'use a 'With' statement in order to set the properties of the column 
        With column
            .Visible = True
            .HeaderText = I18N(154, "Template Name")
            ' DataGridView column widths are measured in pixels.
            .Width = 2100
            ' Binds the column by name to the "Business" field of the bound table or recordset.
            .DataPropertyName = "Business"
        End With

        'add the column
        tgTemplates.Columns.Add(column)

new_truegrid_setup_columns_Exit:
        Exit Sub

new_truegrid_setup_columns_Error:  'if an error happens, report the error instead of crashing
        Select Case Err.Number
        End Select
        Call DisplayErrorMsg(Err.Number, Err.Description, "new_truegrid_setup_columns")
        Resume new_truegrid_setup_columns_Exit
        Resume
    End Sub

    ''' <summary>
    ''' Caches Field objects taken from a clone of the template recordset. An ADODB clone shares the
    ''' data but keeps its own current-record position, so these fields do not move with the grid's
    ''' binding.
    ''' </summary>
    Private Sub bind_template_grid()
        ' Called only on the recordset path, when blnpriroza is False.
        Dim rsclone As New ADODB.Recordset
        rsclone = mrecTemplateSubscribers.Clone()
        fldPTRID = rsclone.Fields("panel_type_rev_id")
        fldAccountid = rsclone.Fields("account_id")
        fldbusiness = rsclone.Fields("business")
        fldPanelId = rsclone.Fields("panel_id")

    End Sub

    ''' <summary>
    ''' Releases the help viewer and the form's COM references when the form closes.
    ''' </summary>
    Private Sub frmBrowseTemplates_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Call HelpViewer_ShutDown()

        '- Object cleanings
        If Not MobjSubscriber Is Nothing Then
            '   UPGRADE_NOTE: Object MobjSubscriber may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
            MobjSubscriber = Nothing
        End If
        If Not MrecSubscriberDetail Is Nothing Then
            'UPGRADE_NOTE: Object MrecSubscriberDetail may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
            MrecSubscriberDetail = Nothing
        End If
        If Not mobjGUI Is Nothing Then
            'UPGRADE_NOTE: Object mobjGUI may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
            mobjGUI = Nothing
        End If
        If Not mrecTemplateSubscribers Is Nothing Then
            'UPGRADE_NOTE: Object mrecTemplateSubscribers may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
            mrecTemplateSubscribers = Nothing
        End If
        ' The reset keeps a later activation of the same instance from closing it straight away.
        mUnloadInActivate = 0
    End Sub

    Private Sub tgTemplates_Fetch(ByRef row As Integer, ByRef Col As Short, ByRef Value As String)
    End Sub

    ''' <summary>
    ''' Returns -1 when at least one template subscriber exists for the current subscriber's panel
    ''' type revision. Otherwise it returns 0 and usually sets mUnloadInActivate after showing a
    ''' message. It also caches the name, account and panel fields that the Load event displays.
    ''' </summary>
    Public Function IsTemplateExists() As Short
        Dim mpanel_type_revision_id As Integer
        Dim objPanelType As Object
        Dim objRes As PTServerDNET.clsPanelType
        Dim aStartingSelectionArray() As Integer
        Dim iPanelTypeRevID As Integer
        Dim mlngParamsArray() As Integer
        Dim intPanelType As Integer
        Dim iRetstatus As Short
        On Error GoTo Err_IsTempleteExists

        IsTemplateExists = 0
        iPanelTypeRevID = 0

        Dim strSelect As String
        Dim intRecordCount As Integer
        Dim strGroup As String
        Dim strOrderBy As String

        ' Creates the GUI helper here because Load later uses it to center the form.
        If mobjGUI Is Nothing Then
            mobjGUI = New GUIUtility.clsGUIUtils
        End If

        Cursor.Current = Cursors.WaitCursor
        DOWNLOAD_CAPTION = I18N(4, "Compass 2.0 Windows Downloader")


        ' When Maccount_id is zero or negative, iRetstatus stays 0. In that case no subscriber
        ' fields are read, and the revision id passed on below remains 0.
        If Maccount_id > 0 Then
            iRetstatus = MobjSubscriber.Load(mCurrentSession, Maccount_id, "", "")  ' load customer attributes into clsSubscriber object. 
        End If
        If iRetstatus > 0 Then
            MrecSubscriberDetail = New ADODB.Recordset
            MrecSubscriberDetail = MobjSubscriber.Detail

            If IsDBNull(MrecSubscriberDetail.Fields("first_name").Value) Then
                first_name = ""
            Else
                first_name = MrecSubscriberDetail.Fields("first_name").Value
            End If
            If IsDBNull(MrecSubscriberDetail.Fields("last_name").Value) Then
                last_name = ""
            Else
                last_name = MrecSubscriberDetail.Fields("last_name").Value
            End If
            ' Unlike the name fields, these fields have no DBNull check.
            Receiver_Group = MrecSubscriberDetail.Fields("Receiver_Group").Value
            mpanel_type_revision_id = MrecSubscriberDetail.Fields("panel_type_rev_id").Value

            account_number = MrecSubscriberDetail.Fields("account_number").Value
            mPanel_Id = MrecSubscriberDetail.Fields("Panel_ID").Value
        End If
        'Fetch the panel name
        objPanelType = New PTServerDNET.clsPanelType
        ' A Nothing result means the panel type revision was not found. The function then shows
        ' the error-resource message with the revision text and exits with 0.
        objRes = objPanelType.get_PanelType(mpanel_type_revision_id)
        objPanelType = Nothing
        If Not objRes Is Nothing Then
            panel_name_used = MPanel_name_used
        Else
            strResInfo = mobjCompassErrRes.Description(759)
            MsgBox(strResInfo & " " & MPanel_name_used & " !", MsgBoxStyle.Exclamation, DOWNLOAD_CAPTION)
            mUnloadInActivate = True
            Exit Function
        End If

        ' The one-element selection array holds the current revision id. For example, revision 57
        ' gives the array {57}, so only subscribers of that revision are requested.
        ReDim aStartingSelectionArray(0)
        aStartingSelectionArray(0) = mpanel_type_revision_id

        If Not mrecTemplateSubscribers Is Nothing Then
            'UPGRADE_NOTE: Object mrecTemplateSubscribers may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
            mrecTemplateSubscribers = Nothing
        End If

        mrecTemplateSubscribers = New ADODB.Recordset
        mrecTemplateSubscribers_pri = New DataSet
        ' The DataSet call also passes an order by receiver group and account number, and
        ' iPanelTypeRevID, which is 0 here.
        If blnpriroza = False Then
            mrecTemplateSubscribers = mCurrentSession.Station.LoadSubscribers(0, "", "", aStartingSelectionArray, 2, 1)
        Else
            mrecTemplateSubscribers_pri = mCurrentSession.Station.LoadSubscribers_Pri(0, "", "", aStartingSelectionArray, 2, 1, "CompiranhaView.Receiver_Group, CompiranhaView.account_number", Nothing, Nothing, iPanelTypeRevID)
        End If

        ' On the recordset path, either a Nothing or an empty recordset leads to the "template not
        ' found" message.
        If blnpriroza = False Then
            If Not (mrecTemplateSubscribers Is Nothing) Then
                If mrecTemplateSubscribers.EOF Then
                    GoTo Label_Template_Exists
                End If
            Else
                GoTo Label_Template_Exists
            End If
        Else
            If Not mrecTemplateSubscribers_pri Is Nothing Then
                ' Only a DataSet that has a first table with zero rows counts as empty here. A
                ' Nothing DataSet goes to Label_Template_Pri instead.
                If mrecTemplateSubscribers_pri.Tables.Count > 0 AndAlso mrecTemplateSubscribers_pri.Tables(0).Rows.Count <= 0 Then
                    strResInfo = mobjCompassErrRes.Description(759)
                    MsgBox(strResInfo & " " & panel_name_used, MsgBoxStyle.Critical, DOWNLOAD_CAPTION)
                    mUnloadInActivate = True
                    Exit Function
                End If
            Else
                GoTo Label_Template_Pri
            End If
        End If

        ' -1 is returned only when all the checks above pass.
        IsTemplateExists = -1
        Exit Function

' A runtime error is reported and returns 0 without setting mUnloadInActivate.
Err_IsTempleteExists:
        Call DisplayErrorMsg(Err.Number, Err.Description & I18N(68, " (in Checking Existing template)"), "")
        Exit Function
Label_Template_Exists:
        strResInfo = mobjCompassErrRes.Description(759)
        MsgBox((strResInfo & " " & panel_name_used), MsgBoxStyle.Exclamation, DOWNLOAD_CAPTION)
        mUnloadInActivate = True
        Exit Function
Label_Template_Pri:
        strResInfo = mobjCompassErrRes.Description(759)
        MsgBox(strResInfo, MsgBoxStyle.Critical, DOWNLOAD_CAPTION)
        mUnloadInActivate = True
        Exit Function
    End Function
    ''' <summary>
    ''' The row's DataBoundItem is read as a DataRowView, which matches the DataTable binding used
    ''' on the DataSet path.
    ''' </summary>
    Private Sub tgTemplates_RowEnter(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles tgTemplates.RowEnter
        ' Reads the account id from the data row bound to the grid row, so a sort or filter
        ' applied to the grid keeps the mapping.
        mselectedTemplateAccountId = CInt(CType(tgTemplates.Rows(e.RowIndex).DataBoundItem, DataRowView).Item("Account_ID"))
    End Sub

    'Assigning help topic id to the form controls(buttnons, textbox and comboboxes) for context senstive help

    Private Sub ApplyHelpID(ByVal parentFormNode As System.Xml.XmlNode, ByVal ctrl As Control)
        Dim i As Integer
        Dim myElem As System.Xml.XmlNode
        Dim TopicId As String

        ' Walks the control tree recursively. A container is only recursed into and gets no topic
        ' itself, while each leaf control gets the HelpTopicID of a Control node with the same
        ' Name.
        For i = 0 To ctrl.Controls.Count - 1

            If ctrl.Controls.Item(i).Controls.Count > 0 Then
                ApplyHelpID(parentFormNode, ctrl.Controls.Item(i))
            Else
                ' The XPath is relative, so only Control elements directly under this form's
                ' ParentForm node are matched.
                myElem = parentFormNode.SelectSingleNode("Control[@Name='" & ctrl.Controls.Item(i).Name & "']")
                If myElem Is Nothing Then
                    Continue For
                Else
                    TopicId = If(myElem.Attributes("HelpTopicID") Is Nothing, Nothing, myElem.Attributes("HelpTopicID").Value)

                    If TopicId Is Nothing Then
                        Continue For
                    Else
                        Me.HelpProvider1.SetHelpKeyword(ctrl.Controls.Item(i), TopicId)
                        Me.HelpProvider1.SetHelpNavigator(ctrl.Controls.Item(i), HelpNavigator.TopicId)
                    End If
                End If
            End If

        Next
    End Sub


End Class
