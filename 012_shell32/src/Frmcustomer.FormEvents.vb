' Handles the customer form's lifecycle events. Load sets up tooltips, F1 help and the icon,
' restores the operator's saved sort, fills the sort combo and runs the first customer query.
' Activated recolors the MDI toolbar, runs a one-time operator sync on international builds and
' refreshes the grid. FormClosing can refuse to close, and otherwise saves the sort preferences
' that the next Load reads back. FormClosed clears the counts and cached recordsets so a reopened
' form starts fresh. Load and Activated both build the cmbsort list only while it is empty.
Option Strict Off
Option Explicit On
Imports System.Xml
Imports UpdateDB
Imports rsscompsuplib
Partial Friend Class Frmcustomer
	Inherits System.Windows.Forms.Form
	''' <summary>
	''' Appends thirteen column names in a fixed order, from "Rcvr - Acct #" to
	''' "NetworkDeviceMACAddr"; Activated calls it only while listSortColumns is empty, so the names
	''' are never added twice.
	''' </summary>
	Private Sub UpdateSortColumsWithDataPropertyName()

		listSortColumns.Add("Rcvr - Acct #")
		listSortColumns.Add("last_name")

		listSortColumns.Add("first_name")

		listSortColumns.Add("zip")
		listSortColumns.Add("Business")
		listSortColumns.Add("panel_phone")
		listSortColumns.Add("User_Field1")
		listSortColumns.Add("User_Field2")
		listSortColumns.Add("create_date")
		listSortColumns.Add("date_modify")
		listSortColumns.Add("Date_Order")
		listSortColumns.Add("Groupname") 'mass download job
		listSortColumns.Add("NetworkDeviceMACAddr")
	End Sub
	''' <summary>
	''' Runs each time the form gains focus: it recolors the toolbar, builds the sort data and combo
	''' on the first pass, refreshes the controls, then enables them by the panel count.
	''' </summary>
	Private Sub Frmcustomer_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Activated
		' Exactly one of the customer and scheduled-jobs buttons gets 42,149,218 and the other
		' gets 39,101,163, chosen by blnCheckButtonClicked; every other toolbar button below gets
		' 39,101,163.
		If blnCheckButtonClicked Then
			frmMDI.toolbarCustomer.BackColor = System.Drawing.Color.FromArgb((CType(42, Byte)), (CType(149, Byte)), (CType(218, Byte)))
			frmMDI.ToolBarScheduledJobs.BackColor = System.Drawing.Color.FromArgb((CType(39, Byte)), (CType(101, Byte)), (CType(163, Byte)))

		Else
			frmMDI.toolbarCustomer.BackColor = System.Drawing.Color.FromArgb((CType(39, Byte)), (CType(101, Byte)), (CType(163, Byte)))
			frmMDI.ToolBarScheduledJobs.BackColor = System.Drawing.Color.FromArgb((CType(42, Byte)), (CType(149, Byte)), (CType(218, Byte)))
		End If

		frmMDI.ToolBarModem.BackColor = System.Drawing.Color.FromArgb((CType(39, Byte)), (CType(101, Byte)), (CType(163, Byte)))
		frmMDI.ToolbarOperator.BackColor = System.Drawing.Color.FromArgb((CType(39, Byte)), (CType(101, Byte)), (CType(163, Byte)))
		frmMDI.toolbarTemplates.BackColor = System.Drawing.Color.FromArgb((CType(39, Byte)), (CType(101, Byte)), (CType(163, Byte)))
		frmMDI.ToolbarUnAttended.BackColor = System.Drawing.Color.FromArgb((CType(39, Byte)), (CType(101, Byte)), (CType(163, Byte)))
		frmMDI.ToolBarUnattendedJobs.BackColor = System.Drawing.Color.FromArgb((CType(39, Byte)), (CType(101, Byte)), (CType(163, Byte)))
		frmMDI.BtnReports.BackColor = System.Drawing.Color.FromArgb((CType(39, Byte)), (CType(101, Byte)), (CType(163, Byte)))
		' Only statements from here on are covered by the handler. Error 5 resumes at the
		' statement after the failing one, error 381 jumps to the enable step and skips the
		' refreshes, and anything else is reported before the method exits.
		On Error GoTo Form_Activate_Error
		If listSortColumns.Count = 0 Then
			Call UpdateSortColumsWithDataPropertyName()
		End If

		If g_IsIntl Then
			Dim inifile As New SystemUtilityDNET.clsIniFile
			Dim operatorsynced As Boolean

			' The default is CStr(Math.Abs(CInt(False))), that is "0", which CBool reads as False,
			' so a missing key counts as not yet synced and the sync runs.
			operatorsynced = CBool(inifile.ini_get("Options", "OperatorSync", CStr(Math.Abs(CInt(False)))))

			If Not operatorsynced Then
				' After one sync the flag is written as Math.Abs(CInt(True)) = 1, so later
				' activations read True and skip the sync unless the ini entry is changed.
				Call SyncOpertorsToPiranha()
				operatorsynced = True

				Call inifile.ini_write("Options", "OperatorSync", Math.Abs(CInt(operatorsynced)))
			End If


			If Not inifile Is Nothing Then
				inifile = Nothing
			End If
		End If


		' Load builds this same list when it is empty, so whichever handler runs first fills the
		' combo and the other skips. PAC plus international gives 13 entries, international alone
		' gives 12, and non-international gives 13.
		If cmbsort.Items.Count = 0 Then 'make sure the sort criteria is added only once.
			cmbsort.Items.Add(I18N(154, "1 - Rcvr - Acct #"))
			If g_IsPAC Then
				cmbsort.Items.Add("2 - Owner Name") 'comma removed from Last, First name is here
				cmbsort.Items.Add("3 - Tenant Name")

			Else
				cmbsort.Items.Add(I18N(429, "2 - Last Name"))
				cmbsort.Items.Add(I18N(155, "3 - First Name"))

			End If
			cmbsort.Items.Add(I18N(156, "4 - Zip Code"))
			If g_IsPAC Then
				cmbsort.Items.Add("5 - 24X7 Subscriber ID")
			Else
				cmbsort.Items.Add(I18N(430, "5 - Business"))
			End If
			cmbsort.Items.Add(I18N(157, "6 - Panel Phone"))
			' Entries 7 and 8 take their text from muser_field1 and muser_field2, which Load fills
			' through UserDefinedCaptions; if this block runs first, they show whatever those
			' fields hold at that moment.
			cmbsort.Items.Add("7 - " & muser_field1)
			cmbsort.Items.Add("8 - " & muser_field2)
			cmbsort.Items.Add(I18N(185, "9 - Create Date"))
			cmbsort.Items.Add(I18N(186, "10 - Modified Date"))
			cmbsort.Items.Add(I18N(187, "11 - Last Communication Date"))
			If g_IsIntl Then
				cmbsort.Items.Add(I18N(550, "12 - MAC Address"))
				If g_IsPAC Then
					cmbsort.Items.Add("13 - Class Name")
				End If
			Else
				cmbsort.Items.Add(I18N(188, "12 - Mass Download Job Name"))
				cmbsort.Items.Add(I18N(447, "13 - MAC Address"))
			End If
			cmbsort.Focus()
			' Index 0 is selected only when the combo was just built here, so a selection already
			' made by Load is not overwritten.
			cmbsort.SelectedIndex = 0
		End If

		' While blnSchedulerOpen is set, the user fields and customer grid are left alone; the
		' other refreshes still happen.
		If Not blnSchedulerOpen Then
			UpdateUserFields()
			tg_customer.Refresh()
		End If
		VsePanel.Refresh()
		cmbsort.Refresh()
		VseSearch.Refresh()

		' DoEvents lets queued paint and input messages run before the form re-activates and grid
		' focus is set.
		System.Windows.Forms.Application.DoEvents()
		Activate()

Form_Activate_InvalidEnableControl:
		' The argument is 0 when mSubscriberPanelCount > 0 and -1 when it is 0. True becomes -1 as
		' a Short and Not -1 is 0, while False becomes 0 and Not 0 is -1. FormClosed resets the
		' count to 0.
		Call enable_customer_controls(Not CShort(mSubscriberPanelCount > 0), False)
		If tg_customer.Enabled Then
			tg_customer.Focus()
		End If

Form_Activate_Exit:
		Exit Sub
Form_Activate_Error:
		'enhancements: since for very first p load customer screen fires two times we will come here on second time
		'and it will error out. since panels exe is running we dont want to reenable tg 
		'we push it to activae invalid enable control and tg will be disabled which is right thing
		Select Case Err.Number
			Case 5
				Resume Next
			Case 381
				Resume Form_Activate_InvalidEnableControl
		End Select
		Call DisplayErrorMsg(Err().Number, Err().Description, "Form_Activate")
		Resume Form_Activate_Exit
		Resume
	End Sub
	''' <summary>
	''' Sets up tooltips, F1 help and the icon. Then, inside the Try, it restores the saved sort,
	''' fills the sort combo, arranges the controls for the current view and runs the first customer
	''' query, all while layout is suspended.
	''' </summary>
	Private Sub Frmcustomer_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

		' TBC #TS00011158 - [Printing screens does't match the contets of the screen]
		AddHandler PrintDocument1.PrintPage, AddressOf CustomerGridDetail_PrintInformation

		' TBC [#TS00011198] - Tooltip Phase 2 - Start

		ToolTip1.SetToolTip(cmbsort, Internationalization.I18N("Frmcustomer.cmbsort.Tooltip", "Select criteria to sort by."))
		If g_IsPAC Then
			ToolTip1.SetToolTip(txtrcvr, "Enter upto 11 characters to search for Receiver group.")
		Else
			ToolTip1.SetToolTip(txtrcvr, Internationalization.I18N("Frmcustomer.txtrcvr.Tooltip", "Enter upto six characters to search for Receiver group."))
		End If
		ToolTip1.SetToolTip(CSDate_0, Internationalization.I18N("Frmcustomer.CSDate_0.Tooltip", "Enter an  start date to view the customer data"))
		ToolTip1.SetToolTip(CSDate_1, Internationalization.I18N("Frmcustomer.CSDate_1.Tooltip", "Enter an end date to view customer data"))
		ToolTip1.SetToolTip(ctlSingleList1_old, Internationalization.I18N("Frmcustomer.ctlSingleList1_old.Tooltip", "Select a Panel Name to search for"))
		ToolTip1.SetToolTip(chkAllRevisions, Internationalization.I18N("Frmcustomer.chkAllRevisions.Tooltip", "Check to include all revisions in search criteria"))
		ToolTip1.SetToolTip(txtPageNumber, Internationalization.I18N("Frmcustomer.txtPageNumber.Tooltip", "Enter a valid page number."))
		ToolTip1.SetToolTip(cmdPrevPage_4, Internationalization.I18N("Frmcustomer.cmdPrevPage_4.Tooltip", "Click on this button to see the results of page number entered."))
		ToolTip1.SetToolTip(cmdFirstRecordSet, Internationalization.I18N("Frmcustomer.cmdFirstRecordSet.Tooltip", "Click ot view First page of Customers."))
		ToolTip1.SetToolTip(cmdPrevRecordSet, Internationalization.I18N("Frmcustomer.cmdPrevRecordSet.Tooltip", "Click ot view Previous page of Customers."))
		ToolTip1.SetToolTip(cmdNextRecordSet, Internationalization.I18N("Frmcustomer.cmdNextRecordSet.Tooltip", "Click ot view Next page of Customers"))
		ToolTip1.SetToolTip(cmdLastRecordSet, Internationalization.I18N("Frmcustomer.cmdLastRecordSet.Tooltip", "Click ot view Last page of Customers"))
		ToolTip1.SetToolTip(btndefaultTG, Internationalization.I18N("Frmcustomer.btndefaultTG.Tooltip", "Puts grid back to default display."))
		ToolTip1.SetToolTip(CmbSwitchDB, Internationalization.I18N("Frmcustomer.CmbSwitchDB.Tooltip", "Select a database."))
		ToolTip1.SetToolTip(cmdDbRefresh, Internationalization.I18N("Frmcustomer.cmdDbRefresh.Tooltip", "Selected database records are displayed on the screen"))
		ToolTip1.SetToolTip(tg_customer, Internationalization.I18N("Frmcustomer.tg_customer.Tooltip", "Select a customer. Right click to gets the Panel options and Customer options."))
		ToolTip1.SetToolTip(cmdViewLog, Internationalization.I18N("Frmcustomer.cmdViewLog.Tooltip", "Select to view Activity Log."))
		ToolTip1.SetToolTip(cmdTemplateSubscriber, Internationalization.I18N("Frmcustomer.cmdTemplateSubscriber.Tooltip", "Updates current panel information with template data"))
		ToolTip1.SetToolTip(cmddefault, Internationalization.I18N("Frmcustomer.cmddefault.Tooltip", "Select to update current panel inforamtion with panel defaults."))
		ToolTip1.SetToolTip(CmdCopySubscriber, Internationalization.I18N("Frmcustomer.CmdCopySubscriber.Tooltip", "Select to copy information from a 'source' panel to a 'target' panel."))
		ToolTip1.SetToolTip(cmdPanelModify, Internationalization.I18N("Frmcustomer.cmdPanelModify.Tooltip", "Updates current panel information."))
		ToolTip1.SetToolTip(CmdSchedule, Internationalization.I18N("Frmcustomer.CmdSchedule.Tooltip", "Brings up Scheduling Screen"))
		ToolTip1.SetToolTip(cmdSubscriberDetail, Internationalization.I18N("Frmcustomer.cmdSubscriberDetail.Tooltip", "Select to view customer information."))
		ToolTip1.SetToolTip(cmdAddSubscriber, Internationalization.I18N("Frmcustomer.cmdAddSubscriber.Tooltip", "Select to add a new customer information."))
		ToolTip1.SetToolTip(btndelete, Internationalization.I18N("Frmcustomer.btndelete.Tooltip", "Select to delete current customer information."))
		ToolTip1.SetToolTip(txtgroup, Internationalization.I18N("Frmcustomer.txtgroup.Tooltip", "Enter the first few letter of the MassDownload Job name you would like to search."))
		ToolTip1.SetToolTip(txtPageNumberMDll, Internationalization.I18N("Frmcustomer.txtPageNumberMDll.Tooltip", "Enter a valid page number."))
		ToolTip1.SetToolTip(cmdGoMDll, Internationalization.I18N("Frmcustomer.cmdGoMDll.Tooltip", "Click on this button to see the results of page number entered."))
		ToolTip1.SetToolTip(cmdFirstMDll, Internationalization.I18N("Frmcustomer.cmdFirstMDll.Tooltip", "Click ot view First page of MassDownloadJobs"))
		ToolTip1.SetToolTip(cmdPreviousMDll, Internationalization.I18N("Frmcustomer.cmdPreviousMDll.Tooltip", "Click ot view Previous page of MassDownloadJobs"))
		ToolTip1.SetToolTip(cmdNextMDll, Internationalization.I18N("Frmcustomer.cmdNextMDll.Tooltip", "Click ot view Next page of MassDownloadJobs"))
		ToolTip1.SetToolTip(cmdLastMDll, Internationalization.I18N("Frmcustomer.cmdLastMDll.Tooltip", "Click ot view Last page of MassDownloadJobs"))
		ToolTip1.SetToolTip(btnMDLAdd, Internationalization.I18N("Frmcustomer.btnMDLAdd.Tooltip", "Creates a new Mass Download Job."))
		ToolTip1.SetToolTip(btndelete1, Internationalization.I18N("Frmcustomer.btndelete1.Tooltip", "Deletes a Mass download Job."))
		ToolTip1.SetToolTip(cmdEdit, Internationalization.I18N("Frmcustomer.cmdEdit.Tooltip", "Edit the Mass download job name."))
		ToolTip1.SetToolTip(cmdmodify, Internationalization.I18N("Frmcustomer.cmdmodify.Tooltip", "Launch Mass Download Job screen for the highlighted Massdownload name"))
		' SetToolTip replaces the text given to cmddefault earlier, so this later text is the one
		' shown.
		ToolTip1.SetToolTip(cmddefault, Internationalization.I18N("Frmcustomer.cmddefault.Tooltip", "Select to update current panel information with panel defaults."))
		ToolTip1.SetToolTip(cmdMigrate, Internationalization.I18N("Frmcustomer.cmdMigrateSubscriber.Tooltip", "Select to migrate customer panel data between panels."))
		ToolTip1.SetToolTip(cmdrefresh_0, Internationalization.I18N("Frmcustomer.cmdrefresh_0.Tooltip", "Begins search using Receiver group and Acct # criteria."))

		' TBC [#TS00011198] - Tooltip - End

		Me.SuspendLayout()
		' With blnCheckButtonClicked clear, the customer grid and its panels stay hidden; with it
		' set, the grid is shown further down and the group and mass download controls are hidden
		' instead.
		If Not blnCheckButtonClicked Then
			VseCustomer.Visible = False
			VsePanel.Visible = False
			tg_customer.Visible = False
		End If
		Dim tmpSortClass As clsSort
		Dim strBegin As String
		Dim strRcvr As String

		'Context sensitive help for F1
		Dim pFullPath As String
		Dim inifile As New SystemUtilityDNET.clsIniFile

		' The help folder comes from the helpfileinfo section, with c:\compass passed as the
		' default; both the .chm and the XML map are looked up in that folder.
		pFullPath = inifile.ini_get("helpfileinfo", "helpfilepath", "c:\compass")

		HelpProvider1.HelpNamespace = pFullPath & "\Compass20Help.chm"
		' With no resolver set, external resources referenced from the help XML are not fetched
		' while it loads.
		xmlDoc.XmlResolver = Nothing
		' The icon file below is read before the Try, so a missing icon throws out of Load
		' uncaught, with layout still suspended. A missing help XML is passed over.
		If System.IO.File.Exists(pFullPath & "\compass2Help.xml") Then xmlDoc.Load(pFullPath & "\compass2Help.xml")
		' Looks for the ParentForm element whose Name matches this form; when none exists, no
		' keyword is set and ApplyHelpID is not called.
		Dim xmlnode As XmlNode = xmlDoc.SelectSingleNode("Compass2Help/ParentForm[@Name='" & Me.Name & "']")
		Dim HelpTopicID As String
		Dim referenceName As String
		If xmlnode Is Nothing Then
			'Do nothing as we dont have an entry in the XML. 
		Else
			' A node without HelpTopicID leaves the form with no help keyword, yet ApplyHelpID
			' still runs for that node.
			HelpTopicID = If(xmlnode.Attributes("HelpTopicID") Is Nothing, Nothing, xmlnode.Attributes("HelpTopicID").Value)
			If HelpTopicID Is Nothing Then
				'do nothing as there is no help topic ID
			Else
				HelpProvider1.SetHelpKeyword(Me, HelpTopicID)
				HelpProvider1.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.TopicId)
			End If

			ApplyHelpID(xmlnode, Me)
		End If

		' Changes for Bug(#1308086)
		referenceName = "Customers_16x16.ico"
		' gBitmapPath is joined to the file name with no separator, so it must already end in one.
		Dim iconpath = gBitmapPath & referenceName
		Me.Icon = New System.Drawing.Icon(iconpath)
		Me.ShowIcon = True
		' Changes for Bug(#1308086) ends

		strBegin = ""
		strRcvr = ""
		Dim intSort As Short
		Try
			blnAfterLoad = True
			mflag = 0
			nCountPA = 0

			Call LoadInitStrings(Me, False)
			Call SubClassingControlsKeyDown(Me)

			If Not blnPriroza Then
				System.Windows.Forms.Application.DoEvents()
				Call GenerateHelpIds(Me, 0)

				' This replaces the icon loaded from gBitmapPath above, whenever blnPriroza is
				' False.
				Me.Icon = New System.Drawing.Icon(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream(frmMDI.toolbarCustomer.Image.ToString))
			End If

			' IndexView stays -1 for the whole load and becomes 0 only after the first refresh
			' below.
			IndexView = -1
			blnDelSubClick = False
			cmdrefresh_0.Text = I18N(467, "&Search")
			System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
			'added for template subscriber
			nCustomersLoaded = -1
			Call UserDefinedCaptions(muser_field1, muser_field2)

			' mLoadingForm is True from here until just after the combo message is sent; the sort
			' selection further down is made after it is cleared.
			mLoadingForm = True
			frmMDI.mnuOption.Enabled = True
			frmMDI.mnuOption.Visible = True
			' The product list is fetched only when grecAllProducts is Nothing, so it is kept
			' across later loads of the form.
			If grecAllProducts Is Nothing Then
				Call getAllProducts()
			End If
			Call getPA32()
			Dim temp As String = CStr(gObjCurrentOperator.PreferenceSave)
			Dim tmpPreviousSavedSort As Boolean
			tmpPreviousSavedSort = False
			' Saved settings are restored only when PreferenceSave is non-empty, numeric and equal
			' to True. As a Short, True is -1, so only text that converts to -1 counts. In every
			' other case the save option is unchecked, intSort stays 0 and both search boxes stay
			' empty.
			If Len(temp) > 0 Then
				'chk if specific numberic sort
				If IsNumeric(temp) Then
					If CShort(temp) = True Then 'save option is checked
						frmMDI.mnuOptionSave.Checked = True
						intSort = gObjCurrentOperator.PreferenceSort
						' A saved index above 8 falls back to 0, so a saved 11 restores the first
						' sort choice, while values from 0 to 8 are kept.
						If intSort > 8 Then
							'in case when picklist had got changed
							intSort = 0
						End If
						strBegin = gObjCurrentOperator.PreferenceBeginsWith
						strRcvr = gObjCurrentOperator.PreferenceReceiverGroup
						mValidLayout = True
						tmpPreviousSavedSort = True
					Else
						frmMDI.mnuOptionSave.Checked = False
					End If
				Else
					frmMDI.mnuOptionSave.Checked = False
				End If
			Else
				frmMDI.mnuOptionSave.Checked = False
			End If
			Dim strPGroup As String
			strPGroup = ""
			If Not blnPriroza Then
				' The date range starts two days before now and ends one day after it; with
				' blnPriroza set, the pickers keep their values.
				Me._CSDate_0.Value = DateAdd(Microsoft.VisualBasic.DateInterval.Day, -2, Microsoft.VisualBasic.DateAndTime.Now)
				Me._CSDate_1.Value = DateAdd(Microsoft.VisualBasic.DateInterval.Day, +1, Microsoft.VisualBasic.DateAndTime.Now)
			End If
			If blnCheckButtonClicked Then
				tg_customer.Visible = True

				tg_group.Visible = False

				txtstatusgrp.Visible = False

				CSDate_0.Visible = False

				CSDate_1.Visible = False

				txtgroup.Visible = False

				cmbBatchStatusMI.Visible = False

				vsElastic5.Visible = False

				vseButtonsMDLL.Visible = False

			End If

			'added for template subscriber
			If Not blnSchedulerOpen Then
				Call UpdateUserFields()
			End If

			' changes for  Bug 1925339
			If cmbsort.Items.Count < 1 Then 'make sure the sort criteria is added only once.
				cmbsort.Items.Add(I18N(154, "1 - Rcvr - Acct #"))
				If g_IsPAC Then
					cmbsort.Items.Add("2 - Owner Name") 'comma removed from Last, First name is here
					cmbsort.Items.Add("3 - Tenant Name")

				Else
					cmbsort.Items.Add(I18N(429, "2 - Last Name"))
					cmbsort.Items.Add(I18N(155, "3 - First Name"))

				End If
				cmbsort.Items.Add(I18N(156, "4 - Zip Code"))
				If g_IsPAC Then
					cmbsort.Items.Add("5 - 24X7 Subscriber ID")
				Else
					cmbsort.Items.Add(I18N(430, "5 - Business"))
				End If
				cmbsort.Items.Add(I18N(157, "6 - Panel Phone"))
				cmbsort.Items.Add("7 - " & muser_field1)
				cmbsort.Items.Add("8 - " & muser_field2)
				cmbsort.Items.Add(I18N(185, "9 - Create Date"))
				cmbsort.Items.Add(I18N(186, "10 - Modified Date"))
				cmbsort.Items.Add(I18N(187, "11 - Last Communication Date"))
				If g_IsIntl Then
					cmbsort.Items.Add(I18N(550, "12 - MAC Address"))
					If g_IsPAC Then
						cmbsort.Items.Add("13 - Class Name")
					End If
				Else
					cmbsort.Items.Add(I18N(188, "12 - Mass Download Job Name"))
					cmbsort.Items.Add(I18N(447, "13 - MAC Address"))
				End If
			End If
			intLIndex = 0

			' changes for  Bug 1925339

			If blnCheckButtonClicked Then

				groupflag = False
			End If

			' Places CmdSchedule as far to the right of cmdPanelModify as cmdPanelModify is from
			' CmdCopySubscriber, with the same top and size. For example, CmdCopySubscriber at 100
			' and cmdPanelModify at 180 put CmdSchedule at 260, computed in twips and converted
			' back.
			CmdSchedule.SetBounds(Microsoft.VisualBasic.Compatibility.VB6.Support.TwipsToPixelsX(Microsoft.VisualBasic.Compatibility.VB6.Support.PixelsToTwipsX(cmdPanelModify.Left) + Microsoft.VisualBasic.Compatibility.VB6.Support.PixelsToTwipsX(cmdPanelModify.Left) - Microsoft.VisualBasic.Compatibility.VB6.Support.PixelsToTwipsX(CmdCopySubscriber.Left)), cmdPanelModify.Top, cmdPanelModify.Width, cmdPanelModify.Height)

			Dim lHwnd As Integer
			Dim rtn As Integer
			lHwnd = cmbsort.Handle.ToInt32
			rtn = SendMessagebyNum(lHwnd, 1045, 1, 0)
			System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

			mLoadingForm = False
			lHwnd = txtLastCommunication.Handle.ToInt32
			rtn = SendMessagebyNum(lHwnd, 1055, 1, 0)

			lHwnd = txtRecordPos.Handle.ToInt32
			rtn = SendMessagebyNum(lHwnd, 1055, 1, 0)

			If g_IsIntl Then
				optView_2.Visible = True
				optView_2.Enabled = True
			Else
				optView_2.Visible = False
				optView_2.Enabled = False
			End If



			' With blnPriroza set, the combo keeps its current selection, and that selection
			' becomes clsSort.Index below.
			If Not blnPriroza Then
				cmbsort.SelectedIndex = intSort
			End If
			txtbegin.Text = strBegin
			txtrcvr.Text = strRcvr
			' The clsSort gathers the restored or default criteria: begins-with text, receiver
			' group, sort index, ctlSingleList1_old.panel_type_rev_id and the all-revisions flag.
			' It is passed to RefreshSubscribers with both page numbers reset to 1.
			tmpSortClass = New clsSort
			With tmpSortClass
				.Begin = strBegin
				.rcvr = strRcvr
				.Index = CShort(cmbsort.SelectedIndex)
				.ptrid = ctlSingleList1_old.panel_type_rev_id
				If chkAllRevisions.Checked = False Then
					.AllRevs = False
				Else
					.AllRevs = True
				End If
			End With
			'enter in panel type and id
			g_nPGrpPageNo = 1
			g_nPageNo = 1
			' m_bHideMsg is True only around this first refresh and is cleared right after it.
			m_bHideMsg = True
			' The grid columns are reset unless the save option is checked and a saved sort was
			' restored. A restored sort always checks the option, so this resets whenever nothing
			' was restored.
			If Not frmMDI.mnuOptionSave.Checked Or Not tmpPreviousSavedSort Then
				mValidLayout = False
				Call new_truegrid_setup_columns(False) 'reset the layout incase of no files or for a noob user
			End If

			Call RefreshSubscribers(tmpSortClass, 0) ' Made the refresh to filter down to the direct call. 
			m_bHideMsg = False
			btndefaultTG.BringToFront()
			If blnCheckButtonClicked Then
				Me.Show()
			End If
			IndexView = 0

			' Outside the customer view, the customer paging controls stay hidden along with the
			' grid hidden earlier.
			If Not blnCheckButtonClicked Then
				txtPageNumber.Visible = False
				cmdPrevPage_4.Visible = False
				vsePageno.Visible = False
				cmdLastRecordSet.Visible = False
				cmdNextRecordSet.Visible = False
				cmdPrevRecordSet.Visible = False
				cmdFirstRecordSet.Visible = False
			End If

		Catch ex As Exception
			' Shows the inner exception's message when there is one; the exception is then
			' swallowed and ResumeLayout still runs.
			If ex.InnerException IsNot Nothing Then
				MessageBox.Show(ex.InnerException.Message)
			Else
				MessageBox.Show(ex.Message)
			End If
		End Try
		Me.ResumeLayout()

	End Sub
	''' <summary>
	''' Refuses to close while gPanelExeOpen is set and the close reason is None or WindowsShutDown.
	''' Otherwise it saves preferences if the save option is checked and updates the MDI controls.
	''' </summary>
	Private Sub Frmcustomer_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
		On Error GoTo Form_QueryUnload_Error
		' Cancel starts as the value already in the event args, so a cancel set before this
		' handler is written back unchanged at the end.
		Dim Cancel As Boolean = eventArgs.Cancel
		Dim UnloadMode As CloseReason = eventArgs.CloseReason

		' Changed for issue id 00001640
		' It was not possible for Compass 2.0 operator to refresh and display the grid.
		If gPanelExeOpen And (UnloadMode = System.Windows.Forms.CloseReason.None Or UnloadMode = System.Windows.Forms.CloseReason.WindowsShutDown) Then
			strResInfo = (mobjCompassErrRes.Description(734))
			MsgBox(strResInfo, MsgBoxStyle.Exclamation, DOWNLOAD_CAPTION)
			Cancel = True
			eventArgs.Cancel = Cancel
			Exit Sub
		End If

		' The sort index, begins-with text and receiver group saved here are what Load reads back
		' on the next open when PreferenceSave allows it. An unselected index of -1 is saved as
		' is, and Load's above-8 check does not reset it.
		If frmMDI.mnuOptionSave.Checked Then
			'16132
			gObjCurrentOperator.PreferenceSort = CShort(CStr(cmbsort.SelectedIndex))
			gObjCurrentOperator.PreferenceBeginsWith = txtbegin.Text
			gObjCurrentOperator.PreferenceReceiverGroup = txtrcvr.Text

			Call LogTraceInfo(0, "Download32.exe->frmCustomer.frm->Form_QueryUnload", "b4 calling Call SaveLayoutName")
			Call SaveLayoutName()
		End If
		Call UpdateMDIControlsForPiranha(True)
		eventArgs.Cancel = Cancel
Form_QueryUnload_Exit:
		Exit Sub
Form_QueryUnload_Error:
		Select Case Err.Number
			Case Else
				MsgBox((Err().Number & vbCr & ErrorToString()), MsgBoxStyle.Information, "Frmcustomer_FormClosing")
		End Select
		Resume Form_QueryUnload_Exit
	End Sub
	''' <summary>
	''' Resets the form-level counts and drops the cached subscriber recordsets so a reopened form
	''' starts from fresh state; Load sets nCustomersLoaded to -1 again.
	''' </summary>
	Private Sub Frmcustomer_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
		On Error GoTo FORM_UNLOAD_Error

		groupflag = 1
		nCustomersLoaded = 0
		'added for template subscriber
		If Not mRecSubscriberList Is Nothing Then
			mRecSubscriberList = Nothing
		End If
		If Not recsubscribersClone Is Nothing Then
			recsubscribersClone = Nothing
		End If
		mSubscriberPanelCount = 0
Form_Unload_Exit:
		' Sits after the exit label, so the timer is stopped both on the normal path and after an
		' error is reported by the handler below.
		timerPanelOpen.Enabled = False
		Exit Sub
FORM_UNLOAD_Error:
		Select Case Err.Number
			Case Else
				Call DisplayErrorMsg(Err().Number, Err().Description, "Form_Unload")
		End Select
		Resume Form_Unload_Exit
	End Sub
End Class
