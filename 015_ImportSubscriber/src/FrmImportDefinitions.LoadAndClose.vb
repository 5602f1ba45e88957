' Sets up and tears down the import/export source definitions form and saves one source record. On
' load it shows the format frames for the checked format, switches captions, tooltips and help
' between export mode (g_nExportMode = -1) and import mode, fills the field array, and clears the
' dirty flags around screen setup. It selects the first source and disables the spreadsheet format
' when Excel cannot be started. On closing it matches the list selection to a gIS entry by
' description and offers to save pending changes. On closed it empties the shared gIS array and
' releases the recordsets and helper objects.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Imports System.Runtime.InteropServices
Imports System.IO
Imports ADODB
Imports System.Windows.Forms
Imports System.Reflection
Partial Friend Class FrmImportDefinitions
	Inherits System.Windows.Forms.Form

	'List of subscribers for test import

	Private Sub FrmImportDefinitions_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		' Any error jumps to eh, which logs it, shows it and resumes at Finished, so the cursor is
		' still restored and the dirty flags cleared even when setup fails part way.
		On Error GoTo eh
		
		' Used only by the Excel probe at the end of the load.
		Dim objMSExcel As Object

        LogTraceInfo(0, "frmims->Form_Load", "Function ENTRY")

        Call Internationalization.SetI8NModule("Shell32", "ImportSubscriber")

        Call Internationalization.LoadInitStrings(Me, False)

        '***Form resource***
        If _optFormat_1.Checked Then
            ' With Option Strict Off, 0 and -1 convert to False and True. The fixed-length format
            ' shows only the fixed-length frame.
            FraFieldDelimiter.Visible = 0
            fraFixedLength.Visible = -1

        ElseIf _optFormat_0.Checked Then
            ' The delimited format shows the delimiter frame and preselects the comma option. Any
            ' other format hides both frames.
            FraFieldDelimiter.Visible = -1
            _cmbDelimiter_0.Checked = 1
            fraFixedLength.Visible = 0

        Else
            FraFieldDelimiter.Visible = 0
            fraFixedLength.Visible = 0
        End If

        m_nODBC = GetOdbc()

        ' Resets the shared source array to a single element at index 0; the closing handler loops
        ' over its full bounds.
        ReDim gIS(0)
        nl.Value = vbCrLf

        ' Set the cursor to the hourglass (cursor value 11).

        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor


		'Centre window on the screen.
		Me.Left = VB6.TwipsToPixelsX((VB6.PixelsToTwipsX(Screen.PrimaryScreen.Bounds.Width) - VB6.PixelsToTwipsX(Me.Width)) \ 2)
		' Centres the form by halving the free space in twips and converting back. For example, a
		' 1920-pixel screen and an 800-pixel form give a left edge near (1920 - 800) \ 2 = 560
		' pixels.
		Me.Top = VB6.TwipsToPixelsY((VB6.PixelsToTwipsY(Screen.PrimaryScreen.Bounds.Height) - VB6.PixelsToTwipsY(Me.Height)) \ 2)
		' Limits the default file extension to three characters.
		TxtDefaultExtension.MaxLength = 3
		Last_Import_source_ID = 0

		' Set the globalised caption and labels translated out
		
		' Localise text on the  form
		' find what mode define or export sources the form is in and set to that mode.
		If g_nExportMode = -1 Then
			' Export mode is chosen only when g_nExportMode is -1; any other value takes the
			' import branch below.
			Me.BtnImport.Text = I18N(92, "&Export")
			FraImpSrc.Text = I18N(93, "Export Sources")
			'UPGRADE_WARNING: Change FrmImportDefinitions.Caption has a new behavior. Click for more: 'ms-help://MS.VSCC.10.0/commoner/redir/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
			Me.Text = I18N(94, "Define Export Sources")
			Me._optFormat_0.Text = I18N(95, "Text File (Delimited)")
			'This is necessary because these options are invisible in PAC
			Me.FraRcvrGrp.Visible = False
			' Receiver group settings do not apply to export, so they are hidden and disabled
			' here.
			Me.TxtReceiverGroup.Enabled = False
			Me.ChkAllowOverride.Enabled = False
			' 'Added for Missing options under Subscriber Import
			Me.ChkCRBetweenRecords.Visible = False
			' LoadImportAction is called only in export mode.
			Call LoadImportAction()
            ' Without a Test button, Import and Close take over the horizontal positions of Save
            ' and Cancel.
            Me.BtnTest.Visible = False
            Me.BtnImport.Left = Me.BtnSave.Left
            Me.BtnClose.Left = Me.BtnCancel.Left
            Me.Tag = "#c2#"
            ' Each tooltip passes I18N a resource key and English default text. The export keys
            ' are the plain control names. The import branch uses the same names with an _Import
            ' suffix, so the two modes can be translated separately.
            Me.ToolTip1.SetToolTip(Me.BtnAdd, I18N("FrmImportDefinitions.BtnAdd.Tooltip", "Add a new export source description."))
            Me.ToolTip1.SetToolTip(Me.BtnEdit, I18N("FrmImportDefinitions.BtnEdit.Tooltip", "Edit the currently selected export source description."))
            Me.ToolTip1.SetToolTip(Me.BtnDelete, I18N("FrmImportDefinitions.BtnDelete.Tooltip", "Delete one or more export sources."))
            Me.ToolTip1.SetToolTip(Me.BtnClear, I18N("FrmImportDefinitions.BtnClear.Tooltip", "Clear the current multiple export source selection."))
            Me.ToolTip1.SetToolTip(Me.BtnImport, I18N("FrmImportDefinitions.BtnImport.Tooltip", "Export subscribers to a file."))
            Me.ToolTip1.SetToolTip(Me.BtnCancel, I18N("FrmImportDefinitions.BtnCancel.Tooltip", "Restore previous values for this export source."))
            Me.ToolTip1.SetToolTip(Me.BtnSave, I18N("FrmImportDefinitions.BtnSave.Tooltip", "Save values for this export source."))
            Me.ToolTip1.SetToolTip(Me.BtnTest, I18N("FrmImportDefinitions.BtnTest.Tooltip", "Test current export definition against a real file."))
            Me.ToolTip1.SetToolTip(Me.LstImportFields, I18N("FrmImportDefinitions.LstImportFields.Tooltip", "All available export fields."))
            Me.ToolTip1.SetToolTip(Me.LstSelectedFields, I18N("FrmImportDefinitions.LstSelectedFields.Tooltip", "The selected fields for this export source."))
            Me.ToolTip1.SetToolTip(Me.Button1, I18N("FrmImportDefinitions.Button1.Tooltip", "Move the current selected field."))
            Me.ToolTip1.SetToolTip(Me.Button2, I18N("FrmImportDefinitions.Button2.Tooltip", "Move the current selected field."))
            Me.ToolTip1.SetToolTip(Me._btnInsert_1, I18N("FrmImportDefinitions._btnInsert_1.Tooltip", "Append the selected available field to the fields selection."))
            Me.ToolTip1.SetToolTip(Me._btnInsert_0, I18N("FrmImportDefinitions._btnInsert_0.Tooltip", "Insert the selected available field into the fields selection."))
            Me.ToolTip1.SetToolTip(Me._btnInsert_2, I18N("FrmImportDefinitions._btnInsert_2.Tooltip", "Insert all fields from the field into the fields selection."))
            Me.ToolTip1.SetToolTip(Me.BtnRemove, I18N("FrmImportDefinitions.BtnRemove.Tooltip", "Remove the selected field from the fields selection."))
            Me.ToolTip1.SetToolTip(Me.BtnRemoveAll, I18N("FrmImportDefinitions.BtnRemoveAll.Tooltip", "Remove all fields from the fields selection."))
            Me.ToolTip1.SetToolTip(Me.TxtReceiverGroup, I18N("FrmImportDefinitions.TxtReceiverGroup.Tooltip", "The receiver group to be used for all subscribers in this export source.  (If blank, choose in selected fields)"))
            Me.ToolTip1.SetToolTip(Me.ChkAllowOverride, I18N("FrmImportDefinitions.ChkAllowOverride.Tooltip", "Allow the receiver group to be overridden at export time."))
            Me.ToolTip1.SetToolTip(Me.TxtDefaultExtension, I18N("FrmImportDefinitions.TxtDefaultExtension.Tooltip", "Enter the default filename extension for this export source."))
            Me.ToolTip1.SetToolTip(Me.BtnClose, I18N("FrmImportDefinitions.BtnClose.Tooltip", "Close export Source Definitions."))
            Me.ToolTip1.SetToolTip(Me.ChkCRBetweenRecords, I18N("FrmImportDefinitions.ChkCRBetweenRecords.Tooltip", "Indicates whether there is a carriage return between fixed length records."))
            Me.ToolTip1.SetToolTip(Me._cmbDelimiter_2, I18N("FrmImportDefinitions._cmbDelimiter_2.Tooltip", "Fields delimited by a space."))
            Me.ToolTip1.SetToolTip(Me._cmbDelimiter_0, I18N("FrmImportDefinitions._cmbDelimiter_0.Tooltip", "Fields delimited by a comma."))
            Me.ToolTip1.SetToolTip(Me._cmbDelimiter_1, I18N("FrmImportDefinitions._cmbDelimiter_1.Tooltip", "Fields delimited by a tab."))
            Me.ToolTip1.SetToolTip(Me._cmbDelimiter_3, I18N("FrmImportDefinitions._cmbDelimiter_3.Tooltip", "Fields delimited by the specified ASCII character."))
            Me.ToolTip1.SetToolTip(Me.TxtAsciiValue, I18N("FrmImportDefinitions.TxtAsciiValue.Tooltip", "Enter the Ascii value to use as a delimiter."))


            ' Context sensitive help
            Dim objclsini As New SystemUtilityDNET.clsIniFile
            ' Reads the help folder from section helpfileinfo, key helpfilepath, passing
            ' c:\compass as the third argument. Both the .chm and the help XML are looked up in
            ' that folder.
            Dim strFilePath As String = objclsini.ini_get("helpfileinfo", _
                                                           "helpfilepath", _
                                                           "c:\compass")
            Me.HelpProvider1.HelpNamespace = strFilePath & "\" & "Compass20Help.chm"
            ' Resume Next covers only the XML load, so a missing or unreadable help file does not
            ' stop the form from opening. The normal handler is restored straight after.
            On Error Resume Next
            xmlDoc.Load(strFilePath & "\" & "compass2Help.xml")
            On Error GoTo eh
            ' The XPath picks the ParentForm element whose Name attribute equals this form's Name.
            ' When there is no match, form-level help setup is skipped.
            Dim xmlNode As System.Xml.XmlNode = xmlDoc.SelectSingleNode("Compass2Help/ParentForm[@Name='" & Me.Name & "']")
            If xmlNode IsNot Nothing Then
                ' Export mode uses the fixed topic ID 2 instead of the node's HelpTopicID
                ' attribute.
                Dim strHelpTopicID As String = "2"
                If strHelpTopicID IsNot Nothing Then
                    HelpProvider1.SetHelpKeyword(Me, strHelpTopicID)
                    HelpProvider1.SetHelpNavigator(Me, HelpNavigator.TopicId)
                End If
                ' Export mode applies help IDs through ApplyHelpIDExport, while import mode uses
                ' ApplyHelpID.
                ApplyHelpIDExport(xmlNode, Me)
            End If
            '----------------------------------------------------
        Else
            Me.ToolTip1.SetToolTip(Me.BtnAdd, I18N("FrmImportDefinitions.BtnAdd_Import.Tooltip", "Add a new import source description."))
            Me.ToolTip1.SetToolTip(Me.BtnEdit, I18N("FrmImportDefinitions.BtnEdit_Import.Tooltip", "Edit the currently selected import source description."))
            Me.ToolTip1.SetToolTip(Me.BtnDelete, I18N("FrmImportDefinitions.BtnDelete_Import.Tooltip", "Delete one or more import sources."))
            Me.ToolTip1.SetToolTip(Me.BtnClear, I18N("FrmImportDefinitions.BtnClear_Import.Tooltip", "Clear the current multiple import source selection."))
            Me.ToolTip1.SetToolTip(Me.BtnImport, I18N("FrmImportDefinitions.BtnImport_Import.Tooltip", "Import subscribers from a file."))
            Me.ToolTip1.SetToolTip(Me.BtnCancel, I18N("FrmImportDefinitions.BtnCancel_Import.Tooltip", "Restore previous values for this import source."))
            Me.ToolTip1.SetToolTip(Me.BtnSave, I18N("FrmImportDefinitions.BtnSave_Import.Tooltip", "Save values for this import source."))
            Me.ToolTip1.SetToolTip(Me.BtnTest, I18N("FrmImportDefinitions.BtnTest_Import.Tooltip", "Test current import definition against a real file."))
            Me.ToolTip1.SetToolTip(Me.LstImportFields, I18N("FrmImportDefinitions.LstImportFields_Import.Tooltip", "All available import fields."))
            Me.ToolTip1.SetToolTip(Me.LstSelectedFields, I18N("FrmImportDefinitions.LstSelectedFields_Import.Tooltip", "The selected fields for this import source."))
            Me.ToolTip1.SetToolTip(Me.Button1, I18N("FrmImportDefinitions.Button1_Import.Tooltip", "Move the current selected field."))
            Me.ToolTip1.SetToolTip(Me.Button2, I18N("FrmImportDefinitions.Button2_Import.Tooltip", "Move the current selected field."))
            Me.ToolTip1.SetToolTip(Me._btnInsert_1, I18N("FrmImportDefinitions._btnInsert_1_Import.Tooltip", "Append the selected available field to the fields selection."))
            Me.ToolTip1.SetToolTip(Me._btnInsert_0, I18N("FrmImportDefinitions._btnInsert_0_Import.Tooltip", "Insert the selected available field into the fields selection."))
            Me.ToolTip1.SetToolTip(Me._btnInsert_2, I18N("FrmImportDefinitions._btnInsert_2_Import.Tooltip", "Insert all fields from the field into the fields selection."))
            Me.ToolTip1.SetToolTip(Me.BtnRemove, I18N("FrmImportDefinitions.BtnRemove_Import.Tooltip", "Remove the selected field from the fields selection."))
            Me.ToolTip1.SetToolTip(Me.BtnRemoveAll, I18N("FrmImportDefinitions.BtnRemoveAll_Import.Tooltip", "Remove all fields from the fields selection."))
            Me.ToolTip1.SetToolTip(Me.TxtReceiverGroup, I18N("FrmImportDefinitions.TxtReceiverGroup_Import.Tooltip", "The receiver group to be used for all subscribers in this import source.  (If blank, choose in selected fields)"))
            Me.ToolTip1.SetToolTip(Me.ChkAllowOverride, I18N("FrmImportDefinitions.ChkAllowOverride_Import.Tooltip", "Allow the receiver group to be overridden at import time."))
            Me.ToolTip1.SetToolTip(Me.TxtDefaultExtension, I18N("FrmImportDefinitions.TxtDefaultExtension_Import.Tooltip", "Enter the default filename extension for this import source."))
            Me.ToolTip1.SetToolTip(Me.BtnClose, I18N("FrmImportDefinitions.BtnClose_Import.Tooltip", "Close Import Source Definitions."))
            Me.ToolTip1.SetToolTip(Me.ChkCRBetweenRecords, I18N("FrmImportDefinitions.ChkCRBetweenRecords_Import.Tooltip", "Indicates whether there is a carriage return between fixed length records."))
            Me.ToolTip1.SetToolTip(Me._cmbDelimiter_2, I18N("FrmImportDefinitions._cmbDelimiter_2_Import.Tooltip", "Fields delimited by a space."))
            Me.ToolTip1.SetToolTip(Me._cmbDelimiter_0, I18N("FrmImportDefinitions._cmbDelimiter_0_Import.Tooltip", "Fields delimited by a comma."))
            Me.ToolTip1.SetToolTip(Me._cmbDelimiter_1, I18N("FrmImportDefinitions._cmbDelimiter_1_Import.Tooltip", "Fields delimited by a tab."))
            Me.ToolTip1.SetToolTip(Me._cmbDelimiter_3, I18N("FrmImportDefinitions._cmbDelimiter_3_Import.Tooltip", "Fields delimited by the specified ASCII character."))
            Me.ToolTip1.SetToolTip(Me.TxtAsciiValue, I18N("FrmImportDefinitions.TxtAsciiValue_Import.Tooltip", "Enter the Ascii value to use as a delimiter."))

            ' Context sensitive help
            Dim objclsINI As New SystemUtilityDNET.clsIniFile
            Dim strFilePathCSH As String = objclsINI.ini_get("helpfileinfo", _
                                                           "helpfilepath", _
                                                           "c:\compass")
            Me.HelpProvider1.HelpNamespace = strFilePathCSH & "\" & "Compass20Help.chm"
            On Error Resume Next
            xmlDoc.Load(strFilePathCSH & "\" & "compass2Help.xml")
            On Error GoTo eh
            Dim xmlNodeCSH As System.Xml.XmlNode = xmlDoc.SelectSingleNode("Compass2Help/ParentForm[@Name='" & Me.Name & "']")
            If xmlNodeCSH IsNot Nothing Then
                ' A node without a HelpTopicID attribute gives Nothing. Then no form-level keyword
                ' is set, but control help IDs are still applied.
                Dim strHelpTopicIDCSH As String = If(xmlNodeCSH.Attributes("HelpTopicID") Is Nothing, Nothing, xmlNodeCSH.Attributes("HelpTopicID").Value)
                If strHelpTopicIDCSH IsNot Nothing Then
                    HelpProvider1.SetHelpKeyword(Me, strHelpTopicIDCSH)
                    HelpProvider1.SetHelpNavigator(Me, HelpNavigator.TopicId)
                End If
                ApplyHelpID(xmlNodeCSH, Me)
            End If
            '----------------------------------------------------

            If m_bIsPAC Then
                ' In PAC the receiver group frame is hidden in import mode as well.
                Me.FraRcvrGrp.Visible = False
            End If
        End If

        ' The viewer is initialised before IDs are generated and key handling is hooked to the
        ' form's controls.
        HelpViewer.HelpViewer_Initialize()
        HelpViewer.GenerateHelpIds(Me, 0)
        HelpViewer.SubClassingControlsKeyDown(Me)

        ' Fills import_fields, passing the PAC flag. The setup calls below run after this.
        Initialize_fields_array(import_fields, m_bIsPAC)

		' Ignore_changes is 0 while the dirty flags are cleared and -1 during screen setup.
		' Finished sets it back to 0 and clears the flags again, so any setup step that marks the
		' form dirty leaves no trace.
		Ignore_GotFocus = 0
		Ignore_changes = 0
		
		' Restore the dirty bits to false.
		Call Clear_Dirty_flags()
		
		Ignore_changes = -1
		
		' Set up the screen based on the required scenario.
		Call Setup_Scenarios()
		
		' Find the receiver group field ID
		Receiver_group_field_ID = Find_receiver_group_field_ID()
		' A zero ID means the receiver group field was not found. The user is warned and the
		' receiver group controls are disabled, but loading continues.
		If Receiver_group_field_ID = 0 Then
			'UPGRADE_WARNING: Couldn't resolve default property of object DOWNLOAD_CAPTION. Click for more: 'ms-help://MS.VSCC.10.0/commoner/redir/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			MsgBox(I18N(96, "Couldn't find receiver group field.") & vbCr & vbCr & I18N(97, "Please contact Norvibex Technical Support."), MsgBoxStyle.Critical, DOWNLOAD_CAPTION)
			ChkAllowOverride.Enabled = False
			TxtReceiverGroup.Enabled = False
		End If
		
		' Set up the help tags.
		Call Set_help_tags()
		
		Call SetInitialValues()
		
		' Setting SelectedIndex raises the list's SelectedIndexChanged event for the first source.
		' With no sources, both format frames stay hidden.
		If lstImpSources.Items.Count > 0 Then
			lstImpSources.SelectedIndex = 0
		Else
			FraFieldDelimiter.Visible = 0
			fraFixedLength.Visible = 0
		End If

        ' Because sTemp3 is the constant "-1", IsNumeric passes and CShort gives -1. So
        ' mEdit_definitions is set to -1 and the Add button below is enabled.
        Dim sTemp3 As String
        sTemp3 = "-1"
        If IsNumeric(sTemp3) Then
            If CShort(sTemp3) <> 0 Then
                mEdit_definitions = -1
            End If
        End If
        BtnAdd.Enabled = mEdit_definitions
        Call Check_Controls(3)

        Call SetListboxScrollbar(lstImpSources)
        Call SetListboxScrollbar(LstSelectedFields)


		' Check for Excel
		On Error Resume Next
		' GetObject attaches to an Excel instance that is already running. If that fails,
		' CreateObject tries to start one. Only when both fail are the spreadsheet format option
		' and its label disabled. Resume Next stays active from here through Finished.
		objMSExcel = GetObject(, "Excel.Application")
		If Err.Number <> 0 Then
			Err.Clear()
			objMSExcel = CreateObject("Excel.Application")
			If Err.Number <> 0 Then
				
				_optFormat_2.Enabled = False
				Label2.Enabled = False
			End If
			' Only whether Excel could be reached matters; the created reference is dropped at
			' once.
			objMSExcel = Nothing
		End If

' Reached both after a normal load and by Resume from eh.
Finished:

		'--------------------------------------------------
		Ignore_changes = 0
		Call Clear_Dirty_flags()
        ' Restores the cursor to the normal pointer (0).
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

        LogTraceInfo(0, "frmims->Form_Load", "Function EXIT")

        Exit Sub

' Every error takes the Case Else branch: it is logged, shown with its number and text, and
' control resumes at Finished.
eh:
        LogTraceError(0, "Form_Load", Err.Description, Err.Number)
        Select Case Err.Number
            Case Else
                MsgBox(Err.Number & Chr(13) & ErrorToString, MsgBoxStyle.Critical, "Form_Load")
        End Select

        Resume Finished

	End Sub
	
	''' <summary>
	''' Offers to save the selected source before closing. Cancel is a local copy of
	''' eventArgs.Cancel and is written back at Finished.
	''' </summary>
	Private Sub FrmImportDefinitions_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim Cancel As Boolean = eventArgs.Cancel
        Dim UnloadMode As System.Windows.Forms.CloseReason = eventArgs.CloseReason
        Dim Answer As Short
		Dim Import_Source_index As Short
		Dim Import_Source_ID As Integer
		Dim qi As Short
		Dim Import_Source_Description As String

        On Error GoTo eh

        LogTraceInfo(0, "frmims->Form_QueryUnload", "Function ENTRY")

        ' Save the current definition by default.
        Import_Source_index = CShort(Me.lstImpSources.SelectedIndex)
        ' With no source selected the form closes without a prompt. This early exit also skips the
        ' write-back, so eventArgs.Cancel stays as it came in.
        If Import_Source_index < 0 Then
            Exit Sub
        End If

        Import_Source_Description = VB6.GetItemString(Me.lstImpSources, Import_Source_index)
        ' Replaces the list position with the matching gIS position, so the ID comes from the
        ' shared array and not from list order. If descriptions repeat, the last match wins.
        For qi = LBound(gIS, 1) To UBound(gIS, 1)
            If gIS(qi).Description = Import_Source_Description Then
                Import_Source_ID = gIS(qi).Import_Source_ID
                Import_Source_index = qi
            End If
        Next qi
        If Import_Source_index < 0 Then
            Exit Sub
        End If

        Import_Source_ID = gIS(Import_Source_index).Import_Source_ID

        If Dirty_flag_OneSide Or Dirty_flag_Manyside Then
            ' AbortRetryIgnore (2) Or OkCancel (1) gives 3, which is YesNoCancel, and Question
            ' adds 32 for a total of 35. The box therefore offers Yes, No and Cancel.
            Answer = MsgBox(I18N(98, "Do you want to save the changes?"), _
                               MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.Question Or MsgBoxStyle.OkCancel, _
                               DOWNLOAD_CAPTION)
            If Answer = MsgBoxResult.Yes Then
                ' The -1 argument is passed through to Save_data_if_necessary unchanged.
                Call Save_data_if_necessary(Import_Source_ID, -1)
                ' Processes window messages until LblWait is hidden again, so the close goes on
                ' only after the save has cleared its wait label.
                Do Until Not Me.LblWait.Visible
                    System.Windows.Forms.Application.DoEvents()
                Loop
            ElseIf Answer <> MsgBoxResult.No Then
                ' Cancel, or any result other than Yes or No, keeps the form open. With Option
                ' Strict Off, -1 becomes True.
                Cancel = -1
            End If
        End If

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

Finished:

        LogTraceInfo(0, "frmims->Form_QueryUnload", "Function EXIT")
        ' Runs on both the normal and the error path. After an error, the close goes ahead unless
        ' Cancel was already set.
        eventArgs.Cancel = Cancel
        Exit Sub

eh:
        LogTraceError(0, "Form_QueryUnload", Err.Description, Err.Number)
        Select Case Err.Number
            Case Else
                MsgBox(Err.Number & Chr(13) & ErrorToString, MsgBoxStyle.Critical, "Form_QueryUnload")
        End Select
        Resume Finished
    End Sub

    ' Cleaning Up all the memory used by the form 5-4-2000
    Private Sub FrmImportDefinitions_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        On Error GoTo eh

        ' Runs after the close is final. It empties the shared source list, which the next load
        ' rebuilds from ReDim gIS(0).
        LogTraceInfo(0, "frmims->Form_Unload", "Function ENTRY")

        Erase gIS
        gISCount = 0


        ' Releases the form's references to these helper objects.
        objDisRs = Nothing
        objClsImport = Nothing

        '********************************************
        'Release Recordset object and its buffers.
        '********************************************
        If m_rsSubscribers IsNot Nothing Then
            ' Each recordset is closed only while open, because ADO raises an error when Close is
            ' called on a closed Recordset. The reference is then set to Nothing.
            If m_rsSubscribers.State = ObjectStateEnum.adStateOpen Then
                m_rsSubscribers.Close()
            End If
            m_rsSubscribers = Nothing
        End If

        '********************************************


        If m_rsFeatures IsNot Nothing Then
            If m_rsFeatures.State = ObjectStateEnum.adStateOpen Then
                m_rsFeatures.Close()
            End If
            m_rsFeatures = Nothing

        End If

        If m_rsProducts IsNot Nothing Then
            If m_rsProducts.State = ObjectStateEnum.adStateOpen Then
                m_rsProducts.Close()
            End If
            m_rsProducts = Nothing
        End If

        m_objDecodeUtil = Nothing

        ' destroy the object
        m_objFixedApp = Nothing

Finished:

        LogTraceInfo(0, "frmims->Form_Unload", "Function EXIT")

        Exit Sub

' Errors are logged and shown, and cleanup resumes at Finished, so one failed release stops the
' rest of the cleanup.
eh:
        LogTraceError(0, "Form_Unload", Err.Description, Err.Number)
        Select Case Err.Number
            Case Else
                MsgBox(Err.Number & Chr(13) & ErrorToString, MsgBoxStyle.Critical, "Form_Unload")
        End Select
        Resume Finished

    End Sub
	
	' DESCRIPTION:
	'   Save one Import source to data.
	'EN_Revision: 1.000
	'----------------------------------------------------------------------------------
	Private Sub Import_sources_data_save(ByVal Import_Source_ID As Integer, Optional ByVal index As Integer = -1)
		
		' Saves one source record. A negative index means the current list selection, and the list
		' position is used directly as the gIS index.
		On Error GoTo eh
		
		' index - Array index of record to be saved.
		Dim lngImpSrcID As Integer
		Dim m_objsrc As DBPanelServerDNET.DBImportDefinition
		Dim rsImportSource As ADODB.Recordset
		
        LogTraceInfo(0, "frmims->Import_sources_data_save", "Function ENTRY")

        m_objsrc = New DBPanelServerDNET.DBImportDefinition

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        ' With nothing selected, SelectedIndex is -1, so gIS(-1) raises an error and control goes
        ' to eh.
        If index < 0 Then
            index = lstImpSources.SelectedIndex
        End If
        lngImpSrcID = gIS(index).Import_Source_ID
        ' Builds the recordset from the form's current values, then writes it through
        ' DBImportDefinition.Update under the ID taken from gIS.
        Call CreateImportRecordSet(rsImportSource)
        Call m_objsrc.Update(lngImpSrcID, rsImportSource)

' Reached both after a successful update and after an error, so m_objsrc is always released. The
' wait cursor set above is not reset here.
Finished:

        LogTraceInfo(0, "frmims->Import_sources_data_save", "Function EXIT")

        '-------------------------------------------------------

        m_objsrc = Nothing

        Exit Sub

eh:
        LogTraceError(0, "Import_sources_data_save", Err.Description, Err.Number)
        Select Case Err.Number
            Case Else

                ' The message box is titled with the procedure name, and control then resumes at
                ' Finished.
                MsgBox(Err.Number & Chr(13) & ErrorToString, MsgBoxStyle.Critical, "Import_sources_data_save")
        End Select
        Resume Finished
    End Sub
End Class
