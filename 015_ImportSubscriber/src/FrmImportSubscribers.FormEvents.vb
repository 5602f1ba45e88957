' Event handlers for the subscriber import form. Load localizes captions, tooltips and help,
' centres the form, and then calls SetInitialValues. SetInitialValues fills the import-source
' combo from gIS and selects the entry whose ID equals lSourceID, which raises
' SelectedIndexChanged to copy that source's file type, delimiters and receiver group into form
' state. BtnImport asks for a file and parses it into rsImport, either fixed-width or delimited.
' It passes a non-empty result to StartAddingToDatabase and closes and releases rsImport on the
' way out through Finished. While blnIsProcessing is set, Close requests cancellation instead of
' closing, and import, clear and source changes do nothing.
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Partial Class FrmImportSubscribers
	Inherits System.Windows.Forms.Form

	Private Sub SetInitialValues()
		Dim idx As Short
		Dim rv As ADODB.Recordset
		Dim uifdata As FIXEDDBCACHELib.UIFeatureData
		Dim Feature_IDs As String
		Dim item As Integer
		Dim IDX_Default As Short

		On Error GoTo ErrHandler

		' Each combo item stores its Import_Source_ID as item data, so the selection maps back to
		' a source by ID rather than by list position.
		For idx = 0 To UBound(gIS)
			item = CmbImportSources.Items.Add(gIS(idx).Description)
			VB6.SetItemData(CmbImportSources, item, gIS(idx).Import_Source_ID)
		Next idx
		' If no item matches lSourceID, IDX_Default keeps its default of 0 and the first source is
		' selected.
		For idx = 0 To CmbImportSources.Items.Count - 1
			If VB6.GetItemData(CmbImportSources, idx) = lSourceID Then
				IDX_Default = idx
				Exit For
			End If
		Next
		If bIsPAC Then
			txtAcct.Enabled = False
		End If
		' Setting SelectedIndex raises SelectedIndexChanged, which loads that source's settings.
		' For example, if item 2 holds lSourceID, source 2's file type and delimiters become
		' current.
		CmbImportSources.SelectedIndex = IDX_Default

		rv = New ADODB.Recordset
		uifdata = New FIXEDDBCACHELib.UIFeatureData

		Feature_IDs = "40002,50014"

		If Not (uifdata Is Nothing) Then
			' The comma-separated feature IDs are sent as one string, and the results land in
			' m_rsRecordset.
			uifdata.GetUIFeatureRSOnUIFeatureId(Feature_IDs, m_rsRecordset)
			uifdata = Nothing
		End If

		Exit Sub

ErrHandler:
		' The error is logged and shown, and the combo keeps whatever items were added before the
		' failure.
		Call LogTraceError(0, "SetInitialValues", Err.Description, Err.Number)
		MsgBox(Err.Number & vbCr & ErrorToString(), MsgBoxStyle.Critical, "SetInitialValues")
		Exit Sub
	End Sub

	Private Sub BtnClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BtnClose.Click
		' During an import this button only sets blnCancelProcessing and leaves the form open.
		If blnIsProcessing = True Then
			blnCancelProcessing = True
		Else
			Me.Close()
		End If
	End Sub

	Private Sub BtnImport_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BtnImport.Click
		Dim sImportSubtitle As String
		Dim sFiletoImport As String
		Dim result As Integer
		Dim sFileData(,) As String
		Dim sDialogFilter As String
		Dim objIniFile As SystemUtilityDNET.clsIniFile

		On Error GoTo ErrHandler
		Call LogTraceInfo(0, "ImportSubscriber.dll->frmimpor.frm -> BtnImport_Click", "Function Entry")
		' This guard exits before Finished, so a running import's rsImport is not closed here.
		If blnIsProcessing = True Then
			Call LogTraceInfo(0, "ImportSubscriber.dll->frmimpor.frm -> BtnImport_Click", "blnIsProcessing = true :: exiting")
			Exit Sub
		End If
		objIniFile = New SystemUtilityDNET.clsIniFile
		Windows.Forms.Cursor.Current = Cursors.WaitCursor
		Initial_directory = objIniFile.ini_get("Import Subscribers", "Source Directory", "C:\DOWNLOAD")
		Call LogTraceInfo(0, "frmimpor.frm -> BtnImport_Click", "Initial_directory =  " & Initial_directory)
		Internationalization.Sprintf(sImportSubtitle, Internationalization.I18N(12, "Import Subscribers From %s "), mImpSrcName)
		CMDialog1Open.Title = sImportSubtitle
		CMDialog1Open.DefaultExt = mdefault_extension
		CMDialog1Open.CheckFileExists = True
		CMDialog1Open.CheckPathExists = True

		' For example, mdefault_extension "csv" gives the filter "Delimited (*.csv)|*.csv|All
		' files|*.*".
		If Trim(mdefault_extension) <> "" Then
			sDialogFilter = "*." & Trim(mdefault_extension)
			CMDialog1Open.Filter = "Delimited (" & sDialogFilter & ")|" & sDialogFilter & "|All files|*.*"
		Else
			CMDialog1Open.Filter = "All Files (*.*)|*.*"
		End If

		Call LogTraceInfo(0, "frmimpor.frm -> BtnImport_Click", "CMDialog1.Filter =  " & CMDialog1Open.Filter)

		CMDialog1Open.InitialDirectory = Initial_directory
		Windows.Forms.Cursor.Current = Cursors.Default

		' Cancel still passes through Finished, so the cursor is restored and rsImport is
		' released.
		If CMDialog1Open.ShowDialog = System.Windows.Forms.DialogResult.Cancel Then
			GoTo Finished
		End If
		sFiletoImport = CMDialog1Open.FileName
		Call LogTraceInfo(0, "frmimpor.frm -> BtnImport_Click", "FileName =  " & sFiletoImport)
		mFileName = sFiletoImport

		Call objIniFile.ini_write("Import Subscribers", "Source Directory", FilePath(sFiletoImport))
		' rsImport is rebuilt from the current source's field list, and mFields keeps the upper
		' bound of import_fields. SelectedIndexChanged assigns a new unconnected recordset, so the
		' ActiveConnection test below rebuilds it in the same way.
		If rsImport Is Nothing Then
			rsImport = New ADODB.Recordset
			Call GetImportSourceFields(lSourceID, mFileType)
			mFields = CShort(UBound(import_fields))
			blnCr = False
			Call CreateRecordSet(rsImport, import_fields, blnCr)
		End If

		If rsImport.ActiveConnection Is Nothing Then
			rsImport = New ADODB.Recordset
			Call GetImportSourceFields(lSourceID, mFileType)
			mFields = CShort(UBound(import_fields))
			blnCr = False
			Call CreateRecordSet(rsImport, import_fields, blnCr)
		End If

		If chkIgnoreFirst.CheckState = System.Windows.Forms.CheckState.Checked Then
			blnFirstRecord_Ignore = True
		End If
		' File type 1 is parsed as fixed-width by Parse_fixed_File, and a negative result stops
		' with a message. Any other type is scanned as delimited text using mDelimiter.
		If mFileType <> 1 Then
			ScanFile(mFileName, mDelimiter)
		Else
			result = Parse_fixed_File(sFiletoImport, sFileData, import_fields, -1, 30)
			intNoFields = mFields
			If result < 0 Then
				MsgBox(Internationalization.I18N(13, "There are no valid records to Import!"), MsgBoxStyle.Information, DOWNLOAD_CAPTION)
				GoTo Finished
			End If
		End If

		' Success is judged by rsImport.RecordCount. The "no records" message is skipped when
		' blnVsAwkScanFailedMsgboxPopped shows that a scan failure was already reported.
		If rsImport.RecordCount <= 0 Then
			If blnVsAwkScanFailedMsgboxPopped = True Then
			Else
				MsgBox(Internationalization.I18N(38, "There are no records to import !"), MsgBoxStyle.Information, DOWNLOAD_CAPTION)
			End If
		Else
			StartAddingToDatabase(False, False, "")
		End If
		BtnClose.Text = Internationalization.I18N(14, "Close")

' State 1 is the ADO open state. Releasing rsImport afterwards forces the next import to build a
' fresh recordset.
Finished:
		Call LogTraceInfo(0, "ImportSubscriber.dll->frmimpor.frm -> BtnImport_Click", "Function EXIT")
		If Not rsImport Is Nothing Then
			If rsImport.State = 1 Then
				rsImport.Close()
			End If
		End If
		rsImport = Nothing
		If Not objIniFile Is Nothing Then
			objIniFile = Nothing
		End If
		Windows.Forms.Cursor.Current = Cursors.Default
		Exit Sub

ErrHandler:
		Call LogTraceError(0, "BtnImport_Click", Err.Description, Err.Number)
		Select Case Err.Number
			Case 32755 'Cancel was Selected
				Resume Finished
			' For this error code the error source is logged as well, and a generic localized
			' failure message is shown.
			Case -2147417848
				Call LogTraceError(0, "BtnImport_Click", Err.Description & Err.Source, Err.Number)
				MsgBox(Internationalization.I18N(15, "Unable to import the file!"), , )
				GoTo Finished
			Case Else
				MsgBox(Err.Number & vbCr & ErrorToString(), MsgBoxStyle.Critical, "BtnImport_Click")
				Resume Finished
		End Select
	End Sub

	Private Sub CmbImportSources_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmbImportSources.SelectedIndexChanged

		Dim vItemSelected As Integer
		Dim iIndex As Short
		Dim iCounter As Short
		Dim sDefaultReceiver As String

		On Error GoTo ErrHandler
		' Ignoring changes while processing keeps lSourceID, mFileType and mDelimiter fixed during
		' an import.
		If blnIsProcessing = True Then
			Exit Sub
		End If
		iIndex = CmbImportSources.SelectedIndex
		vItemSelected = VB6.GetItemData(CmbImportSources, iIndex)
		lSourceID = vItemSelected

		' The loop stops before the last gIS entry. If no match is found, iIndex keeps the combo's
		' selected index, which equals the gIS position while items remain in the order
		' SetInitialValues added them.
		For iCounter = 0 To UBound(gIS) - 1
			If gIS(iCounter).Import_Source_ID = vItemSelected Then
				iIndex = iCounter
				Exit For
			End If
		Next iCounter
		blnCr = False
		' A new empty recordset replaces rsImport, so BtnImport rebuilds it with this source's
		' fields.
		rsImport = New ADODB.Recordset
		lSourceID = gIS(iIndex).Import_Source_ID
		mFileType = gIS(iIndex).File_type
		sDefaultReceiver = gIS(iIndex).Default_receiver_group
		mDelimiter = gIS(iIndex).Delimiters
		TxtReceiverGroup.Text = sDefaultReceiver
		' The receiver group can be edited only when the source allows an override.
		TxtReceiverGroup.Enabled = gIS(iIndex).Allow_Override_receiver_group
		' The field list is loaded by the selected item's ID and this source's file type.
		Call GetImportSourceFields(vItemSelected, mFileType)

		Exit Sub

ErrHandler:
		Call LogTraceError(0, "ImportSourcesClick", Err.Description, Err.Number)
		MsgBox(Err.Number & vbCr & ErrorToString(), MsgBoxStyle.Critical, "ImportSoucres_Click")
		Exit Sub
	End Sub

	Private Sub cmdAdvOptions_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAdvOptions.Click
		On Error GoTo ErrHandler

Finished:
		Exit Sub

ErrHandler:
		Call LogTraceError(0, "Function", Err.Description, Err.Number)
		GoTo Finished
	End Sub

	''' <summary>
	''' Blanks the per-record display and counters and resets the progress bar. It does nothing
	''' while an import runs.
	''' </summary>
	Private Sub cmdClear_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClear.Click
		If blnIsProcessing = True Then
			Exit Sub
		End If
		LblRecord.Text = ""
		LblReceiverGroup.Text = ""
		LblAccountNumber.Text = ""
		LblAdded.Text = ""
		LblUpdated.Text = ""
		lblDeleted.Text = ""
		cmdClear.Enabled = False
		ImportProgressBar.Value = 0

	End Sub

	Private Sub FrmImportSubscribers_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

		On Error GoTo ErrHandler

		' The module has to be set before LoadInitStrings and the I18N lookups below, so that they
		' read this module's strings.
		Call Internationalization.SetI8NModule("Shell32", "ImportSubscriber")

		Call Internationalization.LoadInitStrings(Me, False)

		' These tags must be set before Set_help_tags runs, because it appends "|help text|" to
		' most of them. For example, LblAdded.Tag becomes "Added|The number of records added so
		' far.|".
		LblUpdated.Tag = Internationalization.I18N(183, "Updated")
		LblRecord.Tag = Internationalization.I18N(184, "Record #")
		LblReceiverGroup.Tag = Internationalization.I18N(169, "Receiver Group")
		LblAccountNumber.Tag = Internationalization.I18N(170, "Account Number")
		LblAdded.Tag = Internationalization.I18N(185, "Added")
		lblDeleted.Tag = Internationalization.I18N(186, "Deleted")

		ToolTip1.SetToolTip(BtnClose, Internationalization.I18N("FrmImportSubscribers.BtnClose.Tooltip", "Close import subscribers."))
		ToolTip1.SetToolTip(BtnImport, Internationalization.I18N("FrmImportSubscribers.BtnImport.Tooltip", "Select a delimited file from which to import subscribers."))
		ToolTip1.SetToolTip(CmbImportSources, Internationalization.I18N("FrmImportSubscribers.CmbImportSources.Tooltip", "Select an import source."))
		ToolTip1.SetToolTip(TxtReceiverGroup, Internationalization.I18N("FrmImportSubscribers.TxtReceiverGroup.Tooltip", "Manually enter a receiver group."))
		ToolTip1.SetToolTip(txtAcct, Internationalization.I18N("FrmImportSubscribers.txtAcct.Tooltip", "Manually enter an account number."))
		ToolTip1.SetToolTip(LblReceiverGroup, Internationalization.I18N("FrmImportSubscribers.LblReceiverGroup.Tooltip", "The receiver group for the record currently being processed."))
		ToolTip1.SetToolTip(LblAccountNumber, Internationalization.I18N("FrmImportSubscribers.LblAccountNumber.Tooltip", "The account number of the record currently being processed."))
		ToolTip1.SetToolTip(LblAdded, Internationalization.I18N("FrmImportSubscribers.LblAdded.Tooltip", "The number of records added so far."))
		ToolTip1.SetToolTip(LblUpdated, Internationalization.I18N("FrmImportSubscribers.LblUpdated.Tooltip", "The number of records updated so far."))
		ToolTip1.SetToolTip(lblDeleted, Internationalization.I18N("FrmImportSubscribers.lblDeleted.Tooltip", "The number of records deleted so far."))
		ToolTip1.SetToolTip(LblRecord, Internationalization.I18N("FrmImportSubscribers.LblRecord.Tooltip", "The record number being processed."))

		Dim objIniFile As SystemUtilityDNET.clsIniFile
		objIniFile = New SystemUtilityDNET.clsIniFile
		Dim path As String
		path = objIniFile.ini_get("helpfileinfo", "helpfilepath", "c:\compass")
		HelpProvider1.HelpNamespace = path & "\Compass20Help.chm"
		' With no resolver, loading the XML resolves no external resources.
		xmlDoc.XmlResolver = Nothing
		On Error Resume Next
		' A missing or bad help XML is ignored here. SelectSingleNode then finds nothing and the
		' help setup is skipped.
		xmlDoc.Load(path & "\compass2Help.xml")
		On Error GoTo ErrHandler
		Dim helpNode As Xml.XmlNode = xmlDoc.SelectSingleNode("Compass2Help/ParentForm[@Name='" & Me.Name & "']")
		If Not helpNode Is Nothing Then
			Dim topicID As String
			' The topic keyword is set only when the node has a HelpTopicID attribute.
			topicID = If(helpNode.Attributes("HelpTopicID") Is Nothing, Nothing, helpNode.Attributes("HelpTopicID").Value)
			If Not topicID Is Nothing Then
				HelpProvider1.SetHelpKeyword(Me, topicID)
				HelpProvider1.SetHelpNavigator(Me, Windows.Forms.HelpNavigator.TopicId)
			End If

			Call ApplyHelpID(helpNode, Me)
		End If

		m_nDefaultImportAction = 3

		tempRec = -1S

		Windows.Forms.Cursor.Current = Cursors.WaitCursor
		' Centres on the primary screen using integer halving. For example, a 1920-pixel screen
		' and an 800-pixel form give a left edge near 560, allowing for rounding in the twip
		' conversion.
		Me.Left = VB6.TwipsToPixelsX((VB6.PixelsToTwipsX(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width) - VB6.PixelsToTwipsX(Me.Width)) \ 2)
		Me.Top = VB6.TwipsToPixelsY((VB6.PixelsToTwipsY(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height) - VB6.PixelsToTwipsY(Me.Height)) \ 2)
		VSEProgress.AutoSize = True
		VSEForm.AutoSize = True

		' These counters are reset before SetInitialValues, whose combo selection runs
		' SelectedIndexChanged.
		InProgress = 0
		last_panel_name_id = 0
		Last_Panel_type_rev_ID = 0

		cmdClear.Enabled = False
		Call SetInitialValues()

		Call Set_help_tags()

Finished:
		Windows.Forms.Cursor.Current = Cursors.Default
		Exit Sub

ErrHandler:
		Call LogTraceError(0, "Form_Load", Err.Description, Err.Number)
		' Errors 364 and 5 are only logged, other errors are also shown, and every case resumes at
		' Finished to restore the cursor.
		Select Case Err.Number
			Case 364

			Case 5

			Case Else
				MsgBox(Err.Number & vbCr & ErrorToString(), MsgBoxStyle.Critical, "Form_Load")
		End Select
		Resume Finished
		Resume
	End Sub

	''' <summary>
	''' Appends "|text|" help markers to the controls' existing Tag values. Error 364 jumps to
	''' Finished, and any other error exits, leaving the tags set so far already changed.
	''' </summary>
	Private Sub Set_help_tags()
		On Error GoTo ErrHandler
		BtnClose.Tag = BtnClose.Tag & "|" & Internationalization.I18N(16, "Close import subscribers.") & "|"
		BtnImport.Tag = BtnImport.Tag & "|" & Internationalization.I18N(17, "Select a delimited file from which to import subscribers.") & "|"
		CmbImportSources.Tag = CmbImportSources.Tag & "|" & Internationalization.I18N(18, "Select an import source.") & "|"
		TxtReceiverGroup.Tag = TxtReceiverGroup.Tag & "|" & Internationalization.I18N(19, "Manually enter a receiver group.") & "|"
		LblReceiverGroup.Tag = LblReceiverGroup.Tag & "|" & Internationalization.I18N(20, "The receiver group for the record currently being processed.") & "|"
		LblAccountNumber.Tag = LblAccountNumber.Tag & "|" & Internationalization.I18N(21, "The account number of the record currently being processed.") & "|"
		LblAdded.Tag = LblAdded.Tag & "|" & Internationalization.I18N(22, "The number of records added so far.") & "|"
		LblUpdated.Tag = LblUpdated.Tag & "|" & Internationalization.I18N(23, "The number of records updated so far.") & "|"
		LblRecord.Tag = LblRecord.Tag & "|" & Internationalization.I18N(24, "The record number being processed.") & "|"
Finished:
		Exit Sub

ErrHandler:
		Call LogTraceError(0, "Set_help_tags", Err.Description, Err.Number)
		Select Case Err.Number
			Case 364
				Resume Finished
			Case 5
				Exit Sub
			Case Else
				MsgBox(Err.Number & vbCr & ErrorToString(), MsgBoxStyle.Critical, "Set_help_tags")
				Exit Sub
		End Select
		Resume
	End Sub

	Private Sub FrmImportSubscribers_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
		' Cancel is a local copy that is written back at Finished. The exits for error 5 and other
		' errors skip that, so eventArgs.Cancel keeps its incoming value.
		Dim Cancel As Boolean = eventArgs.Cancel
		Dim UnloadMode As System.Windows.Forms.CloseReason = eventArgs.CloseReason

		On Error GoTo ErrHandler

		' Cancel_flag is set on every close attempt, including refused ones.
		Cancel_flag = -1
		' Closing is refused while InProgress is nonzero. Otherwise the form drops its references
		' to the subscriber, site-detail and import objects.
		If InProgress <> 0 Then
			Cancel = True
		Else
			If Not MobjSubscriber Is Nothing Then
				MobjSubscriber = Nothing
			End If
			If Not MobjSiteDetail Is Nothing Then
				MobjSiteDetail = Nothing
			End If
			rsEx = Nothing
			objClsImport = Nothing
		End If

Finished:
		eventArgs.Cancel = Cancel
		Exit Sub

ErrHandler:
		Call LogTraceError(0, "Form_QueryUnload", Err.Description, Err.Number)
		Select Case Err.Number
			Case 364
				Resume Finished
			Case 5
				Exit Sub
			Case Else
				MsgBox(Err.Number & vbCr & ErrorToString(), MsgBoxStyle.Critical, "Form_QueryUnload")
				Exit Sub
		End Select
		Resume
	End Sub
End Class
