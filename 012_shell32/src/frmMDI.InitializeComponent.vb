Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic.Compatibility
Partial Friend Class frmMDI
    Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code"
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMDI))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.MainMenu1 = New System.Windows.Forms.MenuStrip()
        Me.mnuFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCustomers = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuUsers = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTemplates = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSecurity = New System.Windows.Forms.ToolStripMenuItem()
        Me.separator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuSetTimeZone = New System.Windows.Forms.ToolStripMenuItem()
        Me._mnuTimeZoneOption_0 = New System.Windows.Forms.ToolStripMenuItem()
        Me._mnuTimeZoneOption_1 = New System.Windows.Forms.ToolStripMenuItem()
        Me._mnuTimeZoneOption_2 = New System.Windows.Forms.ToolStripMenuItem()
        Me._mnuTimeZoneOption_3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuStation = New System.Windows.Forms.ToolStripMenuItem()
        Me.Seperator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuFileReceiverGroup = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileIPAddress = New System.Windows.Forms.ToolStripMenuItem()
        Me.seperator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuFilePrint = New System.Windows.Forms.ToolStripMenuItem()
        Me._mnuPrnCustDetails_0 = New System.Windows.Forms.ToolStripMenuItem()
        Me._mnuPrnCustList_1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPrintSetup = New System.Windows.Forms.ToolStripMenuItem()
        Me.Seperator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuLogout = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileLogoutOptions = New System.Windows.Forms.ToolStripMenuItem()
        Me._mnuLogoutOptionsAction_0 = New System.Windows.Forms.ToolStripMenuItem()
        Me._mnuLogoutOptionsAction_1 = New System.Windows.Forms.ToolStripMenuItem()
        Me._mnuLogoutOptionsAction_2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.seperator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuFileExit = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuOption = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuOptionSave = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuLaunch16bit = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuLanguage1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuReleaseDB = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuOptionDefault = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTools = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRestore = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMass = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuConvert = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileParser = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuToolsExportAccount = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuToolsImportAccount = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuToolsImportSCSeriesAccount = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuToolsSep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuToolsExportSubscribers = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuToolsDefineImportSources = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuToolsSep3 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuToolsRecordCount = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuToolsSep4 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuDSTUpdateDownloadIni = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuToolsRenameReceiver = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuReports = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPanelDetails = New System.Windows.Forms.ToolStripMenuItem()
        Me.UsersReportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuUnJobReports = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuUsrCdUpReport = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMigrate = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuToolsSep5 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuFilePurgeHistory = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPurgeEventLogs = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.ConfigureDataserverToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuConfigureRFJamming = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuZoneAlphaMapping = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelp = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelpAbout = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCompassHelp = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuIndex = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuContents = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSearch = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelpSessionInfo = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuLang = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuLogManager = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuLanguage = New System.Windows.Forms.ToolStripMenuItem()
        Me._mnuSetLanguage_0 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWindow = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWindowCascade = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWindowArrangeIcons = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMDL = New System.Windows.Forms.ToolStripMenuItem()
        Me._mnuInformation_0 = New System.Windows.Forms.ToolStripMenuItem()
        Me._mnuDel_1 = New System.Windows.Forms.ToolStripMenuItem()
        Me._mnuBack_2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRightClick_old = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuMDLMoreInfo = New System.Windows.Forms.ToolStripMenuItem()
        Me._mnuMoreInfo_0 = New System.Windows.Forms.ToolStripMenuItem()
        Me._mnuMoreInfoDel_1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTemplate = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDefault = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuModify = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSchedule = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDetail = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDelete = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuExportAccount = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuViewLog = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuViewlog_0 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuViewlog_1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuViewlog_2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuViewlog_3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuViewlog_4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuViewlog_5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuViewlog_6 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuViewlog_7 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Pictoolbar = New System.Windows.Forms.Panel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.lbluser = New System.Windows.Forms.Label()
        Me.lblGMT = New System.Windows.Forms.Label()
        Me.LblDate1 = New System.Windows.Forms.Label()
        Me.lbldate = New System.Windows.Forms.Label()
        Me.toolbarlogout = New System.Windows.Forms.LinkLabel()
        Me.toolbarexit = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.VSEtool = New System.Windows.Forms.Panel()
        Me.polling_server = New System.Windows.Forms.Button()
        Me.BtnReports = New System.Windows.Forms.Button()
        Me.ToolBarUnattendedJobs = New System.Windows.Forms.Button()
        Me.ToolBarScheduledJobs = New System.Windows.Forms.Button()
        Me.ToolBarModem = New System.Windows.Forms.Button()
        Me.ToolbarUnAttended = New System.Windows.Forms.Button()
        Me.ToolbarOperator = New System.Windows.Forms.Button()
        Me.toolbarTemplates = New System.Windows.Forms.Button()
        Me.toolbarCustomer = New System.Windows.Forms.Button()
        Me.ToolBarDummyModem = New System.Windows.Forms.Button()
        Me.toolbarBugReporter = New System.Windows.Forms.Button()
        Me.CMDialog1Open = New System.Windows.Forms.OpenFileDialog()
        Me.CMDialog1Save = New System.Windows.Forms.SaveFileDialog()
        Me.cmnSaveSave = New System.Windows.Forms.SaveFileDialog()
        Me.mnuRightClick = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuMigrateAccount = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider()
        Me.MainMenu1.SuspendLayout()
        Me.Pictoolbar.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.VSEtool.SuspendLayout()
        Me.mnuRightClick.SuspendLayout()
        Me.SuspendLayout()
        '
        'MainMenu1
        '
        Me.MainMenu1.BackColor = System.Drawing.Color.Transparent
        Me.MainMenu1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.MainMenu1.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.MainMenu1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFile, Me.mnuOption, Me.mnuTools, Me.mnuHelp, Me.mnuLanguage, Me.mnuWindow, Me.mnuMDL, Me.mnuRightClick_old, Me.mnuMDLMoreInfo})
        Me.MainMenu1.Location = New System.Drawing.Point(0, 60)
        Me.MainMenu1.Name = "MainMenu1"
        Me.MainMenu1.Size = New System.Drawing.Size(1086, 24)
        Me.MainMenu1.TabIndex = 9
        '
        'mnuFile
        '
        Me.mnuFile.BackColor = System.Drawing.Color.Transparent
        Me.mnuFile.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.mnuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuCustomers, Me.mnuUsers, Me.mnuTemplates, Me.mnuSecurity, Me.separator1, Me.mnuSetTimeZone, Me.mnuStation, Me.Seperator4, Me.mnuFileReceiverGroup, Me.mnuFileIPAddress, Me.seperator5, Me.mnuFilePrint, Me._mnuPrnCustDetails_0, Me._mnuPrnCustList_1, Me.mnuPrintSetup, Me.Seperator6, Me.mnuLogout, Me.mnuFileLogoutOptions, Me.seperator7, Me.mnuFileExit})
        Me.mnuFile.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.mnuFile.ForeColor = System.Drawing.Color.Black
        Me.mnuFile.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.mnuFile.MergeAction = System.Windows.Forms.MergeAction.Remove
        Me.mnuFile.Name = "mnuFile"
        Me.mnuFile.Size = New System.Drawing.Size(37, 20)
        Me.mnuFile.Tag = "#c224#"
        Me.mnuFile.Text = "&File"
        '
        'mnuCustomers
        '
        Me.mnuCustomers.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.mnuCustomers.Name = "mnuCustomers"
        Me.mnuCustomers.Size = New System.Drawing.Size(302, 22)
        Me.mnuCustomers.Tag = "#c225#"
        Me.mnuCustomers.Text = "&Customers"
        '
        'mnuUsers
        '
        Me.mnuUsers.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.mnuUsers.Name = "mnuUsers"
        Me.mnuUsers.Size = New System.Drawing.Size(302, 22)
        Me.mnuUsers.Tag = "#c226#"
        Me.mnuUsers.Text = "&Operators"
        '
        'mnuTemplates
        '
        Me.mnuTemplates.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.mnuTemplates.Name = "mnuTemplates"
        Me.mnuTemplates.Size = New System.Drawing.Size(302, 22)
        Me.mnuTemplates.Tag = "#c227#"
        Me.mnuTemplates.Text = "&Templates"
        '
        'mnuSecurity
        '
        Me.mnuSecurity.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.mnuSecurity.Name = "mnuSecurity"
        Me.mnuSecurity.Size = New System.Drawing.Size(302, 22)
        Me.mnuSecurity.Tag = "#c228#"
        Me.mnuSecurity.Text = "&Security"
        Me.mnuSecurity.Visible = False
        '
        'separator1
        '
        Me.separator1.Name = "separator1"
        Me.separator1.Size = New System.Drawing.Size(299, 6)
        Me.separator1.Tag = "#c229#"
        '
        'mnuSetTimeZone
        '
        Me.mnuSetTimeZone.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me._mnuTimeZoneOption_0, Me._mnuTimeZoneOption_1, Me._mnuTimeZoneOption_2, Me._mnuTimeZoneOption_3})
        Me.mnuSetTimeZone.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.mnuSetTimeZone.Name = "mnuSetTimeZone"
        Me.mnuSetTimeZone.Size = New System.Drawing.Size(302, 22)
        Me.mnuSetTimeZone.Tag = "#c230#"
        Me.mnuSetTimeZone.Text = "Set Time &Zone"
        '
        '_mnuTimeZoneOption_0
        '
        Me._mnuTimeZoneOption_0.Name = "_mnuTimeZoneOption_0"
        Me._mnuTimeZoneOption_0.Size = New System.Drawing.Size(156, 22)
        Me._mnuTimeZoneOption_0.Tag = "#c230#"
        Me._mnuTimeZoneOption_0.Text = "Eastern Time"
        '
        '_mnuTimeZoneOption_1
        '
        Me._mnuTimeZoneOption_1.Name = "_mnuTimeZoneOption_1"
        Me._mnuTimeZoneOption_1.Size = New System.Drawing.Size(156, 22)
        Me._mnuTimeZoneOption_1.Tag = "#c230#"
        Me._mnuTimeZoneOption_1.Text = "Central Time"
        '
        '_mnuTimeZoneOption_2
        '
        Me._mnuTimeZoneOption_2.Name = "_mnuTimeZoneOption_2"
        Me._mnuTimeZoneOption_2.Size = New System.Drawing.Size(156, 22)
        Me._mnuTimeZoneOption_2.Tag = "#c230#"
        Me._mnuTimeZoneOption_2.Text = "Mountain Time"
        '
        '_mnuTimeZoneOption_3
        '
        Me._mnuTimeZoneOption_3.Name = "_mnuTimeZoneOption_3"
        Me._mnuTimeZoneOption_3.Size = New System.Drawing.Size(156, 22)
        Me._mnuTimeZoneOption_3.Tag = "#c230#"
        Me._mnuTimeZoneOption_3.Text = "Pacific Time"
        '
        'mnuStation
        '
        Me.mnuStation.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.mnuStation.Name = "mnuStation"
        Me.mnuStation.Size = New System.Drawing.Size(302, 22)
        Me.mnuStation.Tag = "#c230#"
        Me.mnuStation.Text = "Station &Data"
        '
        'Seperator4
        '
        Me.Seperator4.Name = "Seperator4"
        Me.Seperator4.Size = New System.Drawing.Size(299, 6)
        Me.Seperator4.Tag = "#c232#"
        '
        'mnuFileReceiverGroup
        '
        Me.mnuFileReceiverGroup.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.mnuFileReceiverGroup.Name = "mnuFileReceiverGroup"
        Me.mnuFileReceiverGroup.Size = New System.Drawing.Size(302, 22)
        Me.mnuFileReceiverGroup.Tag = "#c233#"
        Me.mnuFileReceiverGroup.Text = "Receiver &Group / CS Phone #"
        '
        'mnuFileIPAddress
        '
        Me.mnuFileIPAddress.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.mnuFileIPAddress.Name = "mnuFileIPAddress"
        Me.mnuFileIPAddress.Size = New System.Drawing.Size(302, 22)
        Me.mnuFileIPAddress.Text = "Device or Computer IP Name (7810IR Addr)"
        '
        'seperator5
        '
        Me.seperator5.Name = "seperator5"
        Me.seperator5.Size = New System.Drawing.Size(299, 6)
        Me.seperator5.Tag = "#c234#"
        '
        'mnuFilePrint
        '
        Me.mnuFilePrint.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.mnuFilePrint.Name = "mnuFilePrint"
        Me.mnuFilePrint.Size = New System.Drawing.Size(302, 22)
        Me.mnuFilePrint.Tag = "#c235#"
        Me.mnuFilePrint.Text = "&Print"
        Me.mnuFilePrint.Visible = False
        '
        '_mnuPrnCustDetails_0
        '
        Me._mnuPrnCustDetails_0.Enabled = False
        Me._mnuPrnCustDetails_0.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me._mnuPrnCustDetails_0.Name = "_mnuPrnCustDetails_0"
        Me._mnuPrnCustDetails_0.Size = New System.Drawing.Size(302, 22)
        Me._mnuPrnCustDetails_0.Tag = "#c236#"
        Me._mnuPrnCustDetails_0.Text = "Customer Details"
        Me._mnuPrnCustDetails_0.Visible = False
        '
        '_mnuPrnCustList_1
        '
        Me._mnuPrnCustList_1.Enabled = False
        Me._mnuPrnCustList_1.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me._mnuPrnCustList_1.Name = "_mnuPrnCustList_1"
        Me._mnuPrnCustList_1.Size = New System.Drawing.Size(302, 22)
        Me._mnuPrnCustList_1.Tag = "#c237#"
        Me._mnuPrnCustList_1.Text = "Customer List"
        Me._mnuPrnCustList_1.Visible = False
        '
        'mnuPrintSetup
        '
        Me.mnuPrintSetup.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.mnuPrintSetup.Name = "mnuPrintSetup"
        Me.mnuPrintSetup.Size = New System.Drawing.Size(302, 22)
        Me.mnuPrintSetup.Tag = "#c238#"
        Me.mnuPrintSetup.Text = "P&rint Setup..."
        '
        'Seperator6
        '
        Me.Seperator6.Name = "Seperator6"
        Me.Seperator6.Size = New System.Drawing.Size(299, 6)
        Me.Seperator6.Tag = "#c239#"
        '
        'mnuLogout
        '
        Me.mnuLogout.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.mnuLogout.Name = "mnuLogout"
        Me.mnuLogout.Size = New System.Drawing.Size(302, 22)
        Me.mnuLogout.Tag = "#c240#"
        Me.mnuLogout.Text = "&Logout"
        '
        'mnuFileLogoutOptions
        '
        Me.mnuFileLogoutOptions.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me._mnuLogoutOptionsAction_0, Me._mnuLogoutOptionsAction_1, Me._mnuLogoutOptionsAction_2})
        Me.mnuFileLogoutOptions.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.mnuFileLogoutOptions.Name = "mnuFileLogoutOptions"
        Me.mnuFileLogoutOptions.Size = New System.Drawing.Size(302, 22)
        Me.mnuFileLogoutOptions.Tag = "#c241#"
        Me.mnuFileLogoutOptions.Text = "Logout Options"
        '
        '_mnuLogoutOptionsAction_0
        '
        Me._mnuLogoutOptionsAction_0.Name = "_mnuLogoutOptionsAction_0"
        Me._mnuLogoutOptionsAction_0.Size = New System.Drawing.Size(271, 22)
        Me._mnuLogoutOptionsAction_0.Tag = "#c242#"
        Me._mnuLogoutOptionsAction_0.Text = "Clear Operator Name and Password"
        '
        '_mnuLogoutOptionsAction_1
        '
        Me._mnuLogoutOptionsAction_1.Name = "_mnuLogoutOptionsAction_1"
        Me._mnuLogoutOptionsAction_1.Size = New System.Drawing.Size(271, 22)
        Me._mnuLogoutOptionsAction_1.Tag = "#c243#"
        Me._mnuLogoutOptionsAction_1.Text = "Keep Operator Name, Clear Password"
        '
        '_mnuLogoutOptionsAction_2
        '
        Me._mnuLogoutOptionsAction_2.Name = "_mnuLogoutOptionsAction_2"
        Me._mnuLogoutOptionsAction_2.Size = New System.Drawing.Size(271, 22)
        Me._mnuLogoutOptionsAction_2.Tag = "#c244#"
        Me._mnuLogoutOptionsAction_2.Text = "Keep Operator Name and Password"
        '
        'seperator7
        '
        Me.seperator7.Name = "seperator7"
        Me.seperator7.Size = New System.Drawing.Size(299, 6)
        Me.seperator7.Tag = "#c245#"
        '
        'mnuFileExit
        '
        Me.mnuFileExit.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.mnuFileExit.Name = "mnuFileExit"
        Me.mnuFileExit.Size = New System.Drawing.Size(302, 22)
        Me.mnuFileExit.Tag = "#c246#"
        Me.mnuFileExit.Text = "E&xit"
        '
        'mnuOption
        '
        Me.mnuOption.BackColor = System.Drawing.Color.Transparent
        Me.mnuOption.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuOptionSave, Me.mnuLaunch16bit, Me.mnuLanguage1, Me.mnuReleaseDB, Me.mnuOptionDefault})
        Me.mnuOption.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.mnuOption.ForeColor = System.Drawing.Color.Black
        Me.mnuOption.MergeAction = System.Windows.Forms.MergeAction.Remove
        Me.mnuOption.Name = "mnuOption"
        Me.mnuOption.Size = New System.Drawing.Size(61, 20)
        Me.mnuOption.Tag = "#c247#"
        Me.mnuOption.Text = "&Options"
        '
        'mnuOptionSave
        '
        Me.mnuOptionSave.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.mnuOptionSave.Name = "mnuOptionSave"
        Me.mnuOptionSave.Size = New System.Drawing.Size(381, 22)
        Me.mnuOptionSave.Tag = "#c248#"
        Me.mnuOptionSave.Text = "&Save && Use Layout"
        '
        'mnuLaunch16bit
        '
        Me.mnuLaunch16bit.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.mnuLaunch16bit.Name = "mnuLaunch16bit"
        Me.mnuLaunch16bit.Size = New System.Drawing.Size(381, 22)
        Me.mnuLaunch16bit.Tag = "#c249#"
        Me.mnuLaunch16bit.Text = "&Always launch 16bit User Interface"
        '
        'mnuLanguage1
        '
        Me.mnuLanguage1.Enabled = False
        Me.mnuLanguage1.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.mnuLanguage1.Name = "mnuLanguage1"
        Me.mnuLanguage1.Size = New System.Drawing.Size(381, 22)
        Me.mnuLanguage1.Text = "Language Selection"
        Me.mnuLanguage1.Visible = False
        '
        'mnuReleaseDB
        '
        Me.mnuReleaseDB.Enabled = False
        Me.mnuReleaseDB.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.mnuReleaseDB.Name = "mnuReleaseDB"
        Me.mnuReleaseDB.Size = New System.Drawing.Size(381, 22)
        Me.mnuReleaseDB.Text = "R&elease database connections upon Exiting from Compass"
        Me.mnuReleaseDB.Visible = False
        '
        'mnuOptionDefault
        '
        Me.mnuOptionDefault.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.mnuOptionDefault.Name = "mnuOptionDefault"
        Me.mnuOptionDefault.Size = New System.Drawing.Size(381, 22)
        Me.mnuOptionDefault.Tag = "#c250#"
        Me.mnuOptionDefault.Text = "&Default Settings"
        Me.mnuOptionDefault.Visible = False
        '
        'mnuTools
        '
        Me.mnuTools.BackColor = System.Drawing.Color.Transparent
        Me.mnuTools.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuRestore, Me.mnuMass, Me.mnuConvert, Me.mnuFileParser, Me.ToolStripSeparator1, Me.mnuToolsExportAccount, Me.mnuToolsImportAccount, Me.mnuToolsImportSCSeriesAccount, Me.mnuToolsSep2, Me.mnuToolsExportSubscribers, Me.mnuToolsDefineImportSources, Me.mnuToolsSep3, Me.mnuToolsRecordCount, Me.mnuToolsSep4, Me.mnuDSTUpdateDownloadIni, Me.ToolStripSeparator2, Me.mnuToolsRenameReceiver, Me.mnuReports, Me.mnuMigrate, Me.mnuToolsSep5, Me.mnuFilePurgeHistory, Me.mnuPurgeEventLogs, Me.ToolStripSeparator7, Me.ConfigureDataserverToolStripMenuItem, Me.mnuConfigureRFJamming, Me.mnuZoneAlphaMapping})
        Me.mnuTools.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.mnuTools.ForeColor = System.Drawing.Color.Black
        Me.mnuTools.MergeAction = System.Windows.Forms.MergeAction.Remove
        Me.mnuTools.Name = "mnuTools"
        Me.mnuTools.Size = New System.Drawing.Size(48, 20)
        Me.mnuTools.Tag = "#c251#"
        Me.mnuTools.Text = "&Tools"
        '
        'mnuRestore
        '
        Me.mnuRestore.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.mnuRestore.Name = "mnuRestore"
        Me.mnuRestore.Size = New System.Drawing.Size(262, 22)
        Me.mnuRestore.Tag = "#c252#"
        Me.mnuRestore.Text = "&Restore/Purge Customer"
        '
        'mnuMass
        '
        Me.mnuMass.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.mnuMass.Name = "mnuMass"
        Me.mnuMass.Size = New System.Drawing.Size(262, 22)
        Me.mnuMass.Text = "Restore/Purge &Mass Download Jobs"
        '
        'mnuConvert
        '
        Me.mnuConvert.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.mnuConvert.Name = "mnuConvert"
        Me.mnuConvert.Size = New System.Drawing.Size(262, 22)
        Me.mnuConvert.Tag = "#c253#"
        Me.mnuConvert.Text = "&Convert Dos Accounts"
        '
        'mnuFileParser
        '
        Me.mnuFileParser.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.mnuFileParser.Name = "mnuFileParser"
        Me.mnuFileParser.Size = New System.Drawing.Size(262, 22)
        Me.mnuFileParser.Text = "Import Firmware /Image Files"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(259, 6)
        '
        'mnuToolsExportAccount
        '
        Me.mnuToolsExportAccount.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.mnuToolsExportAccount.Name = "mnuToolsExportAccount"
        Me.mnuToolsExportAccount.Size = New System.Drawing.Size(262, 22)
        Me.mnuToolsExportAccount.Tag = "#c255#"
        Me.mnuToolsExportAccount.Text = "&Export Account"
        '
        'mnuToolsImportAccount
        '
        Me.mnuToolsImportAccount.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.mnuToolsImportAccount.Name = "mnuToolsImportAccount"
        Me.mnuToolsImportAccount.Size = New System.Drawing.Size(262, 22)
        Me.mnuToolsImportAccount.Tag = "#c256#"
        Me.mnuToolsImportAccount.Text = "&Import Account"
        '
        'mnuToolsImportSCSeriesAccount
        '
        Me.mnuToolsImportSCSeriesAccount.Enabled = False
        Me.mnuToolsImportSCSeriesAccount.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.mnuToolsImportSCSeriesAccount.Name = "mnuToolsImportSCSeriesAccount"
        Me.mnuToolsImportSCSeriesAccount.Size = New System.Drawing.Size(262, 22)
        Me.mnuToolsImportSCSeriesAccount.Text = "Import SCSeries Account"
        Me.mnuToolsImportSCSeriesAccount.Visible = False
        '
        'mnuToolsSep2
        '
        Me.mnuToolsSep2.Name = "mnuToolsSep2"
        Me.mnuToolsSep2.Size = New System.Drawing.Size(259, 6)
        Me.mnuToolsSep2.Tag = "#c257#"
        '
        'mnuToolsExportSubscribers
        '
        Me.mnuToolsExportSubscribers.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.mnuToolsExportSubscribers.Name = "mnuToolsExportSubscribers"
        Me.mnuToolsExportSubscribers.Size = New System.Drawing.Size(262, 22)
        Me.mnuToolsExportSubscribers.Tag = "#c258#"
        Me.mnuToolsExportSubscribers.Text = "Export &Subscribers"
        '
        'mnuToolsDefineImportSources
        '
        Me.mnuToolsDefineImportSources.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.mnuToolsDefineImportSources.Name = "mnuToolsDefineImportSources"
        Me.mnuToolsDefineImportSources.Size = New System.Drawing.Size(262, 22)
        Me.mnuToolsDefineImportSources.Tag = "#c259#"
        Me.mnuToolsDefineImportSources.Text = "Import &Subscribers"
        '
        'mnuToolsSep3
        '
        Me.mnuToolsSep3.Name = "mnuToolsSep3"
        Me.mnuToolsSep3.Size = New System.Drawing.Size(259, 6)
        Me.mnuToolsSep3.Tag = "#c260#"
        '
        'mnuToolsRecordCount
        '
        Me.mnuToolsRecordCount.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.mnuToolsRecordCount.Name = "mnuToolsRecordCount"
        Me.mnuToolsRecordCount.Size = New System.Drawing.Size(262, 22)
        Me.mnuToolsRecordCount.Tag = "#c261#"
        Me.mnuToolsRecordCount.Text = "&Total Record Count"
        '
        'mnuToolsSep4
        '
        Me.mnuToolsSep4.Name = "mnuToolsSep4"
        Me.mnuToolsSep4.Size = New System.Drawing.Size(259, 6)
        Me.mnuToolsSep4.Tag = "#c262#"
        Me.mnuToolsSep4.Visible = False
        '
        'mnuDSTUpdateDownloadIni
        '
        Me.mnuDSTUpdateDownloadIni.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.mnuDSTUpdateDownloadIni.Name = "mnuDSTUpdateDownloadIni"
        Me.mnuDSTUpdateDownloadIni.Size = New System.Drawing.Size(262, 22)
        Me.mnuDSTUpdateDownloadIni.Text = "Update DST to Download32.ini"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(259, 6)
        '
        'mnuToolsRenameReceiver
        '
        Me.mnuToolsRenameReceiver.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.mnuToolsRenameReceiver.Name = "mnuToolsRenameReceiver"
        Me.mnuToolsRenameReceiver.Size = New System.Drawing.Size(262, 22)
        Me.mnuToolsRenameReceiver.Tag = "#c263#"
        Me.mnuToolsRenameReceiver.Text = "Rename Receiver &Group"
        '
        'mnuReports
        '
        Me.mnuReports.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuPanelDetails, Me.UsersReportToolStripMenuItem, Me.mnuUnJobReports, Me.mnuUsrCdUpReport})
        Me.mnuReports.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.mnuReports.Name = "mnuReports"
        Me.mnuReports.Size = New System.Drawing.Size(262, 22)
        Me.mnuReports.Text = "Reports"
        Me.mnuReports.Visible = False
        '
        'mnuPanelDetails
        '
        Me.mnuPanelDetails.Name = "mnuPanelDetails"
        Me.mnuPanelDetails.Size = New System.Drawing.Size(212, 22)
        Me.mnuPanelDetails.Text = "Panels Details"
        '
        'UsersReportToolStripMenuItem
        '
        Me.UsersReportToolStripMenuItem.Name = "UsersReportToolStripMenuItem"
        Me.UsersReportToolStripMenuItem.Size = New System.Drawing.Size(212, 22)
        Me.UsersReportToolStripMenuItem.Text = "Users Report"
        '
        'mnuUnJobReports
        '
        Me.mnuUnJobReports.Name = "mnuUnJobReports"
        Me.mnuUnJobReports.Size = New System.Drawing.Size(212, 22)
        Me.mnuUnJobReports.Text = "Unattended Job Reports"
        '
        'mnuUsrCdUpReport
        '
        Me.mnuUsrCdUpReport.Name = "mnuUsrCdUpReport"
        Me.mnuUsrCdUpReport.Size = New System.Drawing.Size(212, 22)
        Me.mnuUsrCdUpReport.Text = "UserCodeUpdation Report"
        '
        'mnuMigrate
        '
        Me.mnuMigrate.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.mnuMigrate.Name = "mnuMigrate"
        Me.mnuMigrate.Size = New System.Drawing.Size(262, 22)
        Me.mnuMigrate.Tag = "#c265#"
        Me.mnuMigrate.Text = "Migrate Account"
        Me.mnuMigrate.Visible = False
        '
        'mnuToolsSep5
        '
        Me.mnuToolsSep5.Name = "mnuToolsSep5"
        Me.mnuToolsSep5.Size = New System.Drawing.Size(259, 6)
        '
        'mnuFilePurgeHistory
        '
        Me.mnuFilePurgeHistory.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.mnuFilePurgeHistory.Name = "mnuFilePurgeHistory"
        Me.mnuFilePurgeHistory.Size = New System.Drawing.Size(262, 22)
        Me.mnuFilePurgeHistory.Text = "Purge &History"
        '
        'mnuPurgeEventLogs
        '
        Me.mnuPurgeEventLogs.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.mnuPurgeEventLogs.Name = "mnuPurgeEventLogs"
        Me.mnuPurgeEventLogs.Size = New System.Drawing.Size(262, 22)
        Me.mnuPurgeEventLogs.Text = "Purge Event&Logs"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(259, 6)
        Me.ToolStripSeparator7.Visible = False
        '
        'ConfigureDataserverToolStripMenuItem
        '
        Me.ConfigureDataserverToolStripMenuItem.Name = "ConfigureDataserverToolStripMenuItem"
        Me.ConfigureDataserverToolStripMenuItem.Size = New System.Drawing.Size(262, 22)
        Me.ConfigureDataserverToolStripMenuItem.Text = "Compass Server Configuration"
        Me.ConfigureDataserverToolStripMenuItem.Visible = False
        '
        'mnuConfigureRFJamming
        '
        Me.mnuConfigureRFJamming.Name = "mnuConfigureRFJamming"
        Me.mnuConfigureRFJamming.Size = New System.Drawing.Size(262, 22)
        Me.mnuConfigureRFJamming.Text = "Update RF Jamming"
        '
        'mnuZoneAlphaMapping
        '
        Me.mnuZoneAlphaMapping.Name = "mnuZoneAlphaMapping"
        Me.mnuZoneAlphaMapping.Size = New System.Drawing.Size(262, 22)
        Me.mnuZoneAlphaMapping.Text = "Zone Alpha Word Mapping"
        Me.mnuZoneAlphaMapping.Visible = False
        '
        'mnuHelp
        '
        Me.mnuHelp.BackColor = System.Drawing.Color.Transparent
        Me.mnuHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuHelpAbout, Me.mnuCompassHelp, Me.mnuHelpSessionInfo, Me.mnuLang, Me.mnuLogManager})
        Me.mnuHelp.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.mnuHelp.ForeColor = System.Drawing.Color.Black
        Me.mnuHelp.MergeAction = System.Windows.Forms.MergeAction.Remove
        Me.mnuHelp.Name = "mnuHelp"
        Me.mnuHelp.Size = New System.Drawing.Size(44, 20)
        Me.mnuHelp.Tag = "#c271#"
        Me.mnuHelp.Text = "&Help"
        '
        'mnuHelpAbout
        '
        Me.mnuHelpAbout.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.mnuHelpAbout.Name = "mnuHelpAbout"
        Me.mnuHelpAbout.Size = New System.Drawing.Size(169, 22)
        Me.mnuHelpAbout.Tag = "#c272#"
        Me.mnuHelpAbout.Text = "&About"
        '
        'mnuCompassHelp
        '
        Me.mnuCompassHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuIndex, Me.mnuContents, Me.mnuSearch})
        Me.mnuCompassHelp.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.mnuCompassHelp.Name = "mnuCompassHelp"
        Me.mnuCompassHelp.Size = New System.Drawing.Size(169, 22)
        Me.mnuCompassHelp.Text = "&Compass 2.0 Help"
        '
        'mnuIndex
        '
        Me.mnuIndex.Name = "mnuIndex"
        Me.mnuIndex.Size = New System.Drawing.Size(122, 22)
        Me.mnuIndex.Text = "&Index"
        '
        'mnuContents
        '
        Me.mnuContents.Name = "mnuContents"
        Me.mnuContents.Size = New System.Drawing.Size(122, 22)
        Me.mnuContents.Text = "&Contents"
        '
        'mnuSearch
        '
        Me.mnuSearch.Name = "mnuSearch"
        Me.mnuSearch.Size = New System.Drawing.Size(122, 22)
        Me.mnuSearch.Text = "&Search"
        '
        'mnuHelpSessionInfo
        '
        Me.mnuHelpSessionInfo.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.mnuHelpSessionInfo.Name = "mnuHelpSessionInfo"
        Me.mnuHelpSessionInfo.Size = New System.Drawing.Size(169, 22)
        Me.mnuHelpSessionInfo.Tag = "#c273#"
        Me.mnuHelpSessionInfo.Text = "Session Info"
        Me.mnuHelpSessionInfo.Visible = False
        '
        'mnuLang
        '
        Me.mnuLang.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.mnuLang.Name = "mnuLang"
        Me.mnuLang.Size = New System.Drawing.Size(169, 22)
        Me.mnuLang.Tag = "#c274#"
        Me.mnuLang.Text = "&Language"
        '
        'mnuLogManager
        '
        Me.mnuLogManager.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.mnuLogManager.Name = "mnuLogManager"
        Me.mnuLogManager.Size = New System.Drawing.Size(169, 22)
        Me.mnuLogManager.Text = "Report a Bug"
        '
        'mnuLanguage
        '
        Me.mnuLanguage.BackColor = System.Drawing.Color.Transparent
        Me.mnuLanguage.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me._mnuSetLanguage_0})
        Me.mnuLanguage.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.mnuLanguage.ForeColor = System.Drawing.Color.Black
        Me.mnuLanguage.MergeAction = System.Windows.Forms.MergeAction.Remove
        Me.mnuLanguage.Name = "mnuLanguage"
        Me.mnuLanguage.Size = New System.Drawing.Size(71, 20)
        Me.mnuLanguage.Tag = "#c266#"
        Me.mnuLanguage.Text = "&Language"
        Me.mnuLanguage.Visible = False
        '
        '_mnuSetLanguage_0
        '
        Me._mnuSetLanguage_0.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me._mnuSetLanguage_0.Name = "_mnuSetLanguage_0"
        Me._mnuSetLanguage_0.Size = New System.Drawing.Size(145, 22)
        Me._mnuSetLanguage_0.Tag = "#c267#"
        Me._mnuSetLanguage_0.Text = "Set &Language"
        '
        'mnuWindow
        '
        Me.mnuWindow.BackColor = System.Drawing.Color.Transparent
        Me.mnuWindow.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuWindowCascade, Me.mnuWindowArrangeIcons})
        Me.mnuWindow.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.mnuWindow.ForeColor = System.Drawing.Color.Black
        Me.mnuWindow.MergeAction = System.Windows.Forms.MergeAction.Remove
        Me.mnuWindow.Name = "mnuWindow"
        Me.mnuWindow.Size = New System.Drawing.Size(63, 20)
        Me.mnuWindow.Tag = "#c268#"
        Me.mnuWindow.Text = "&Window"
        '
        'mnuWindowCascade
        '
        Me.mnuWindowCascade.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.mnuWindowCascade.Name = "mnuWindowCascade"
        Me.mnuWindowCascade.Size = New System.Drawing.Size(147, 22)
        Me.mnuWindowCascade.Tag = "#c269#"
        Me.mnuWindowCascade.Text = "&Cascade"
        '
        'mnuWindowArrangeIcons
        '
        Me.mnuWindowArrangeIcons.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.mnuWindowArrangeIcons.Name = "mnuWindowArrangeIcons"
        Me.mnuWindowArrangeIcons.Size = New System.Drawing.Size(147, 22)
        Me.mnuWindowArrangeIcons.Tag = "#c270#"
        Me.mnuWindowArrangeIcons.Text = "&Arrange Icons"
        '
        'mnuMDL
        '
        Me.mnuMDL.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me._mnuInformation_0, Me._mnuDel_1, Me._mnuBack_2})
        Me.mnuMDL.MergeAction = System.Windows.Forms.MergeAction.Remove
        Me.mnuMDL.Name = "mnuMDL"
        Me.mnuMDL.Size = New System.Drawing.Size(12, 20)
        Me.mnuMDL.Visible = False
        '
        '_mnuInformation_0
        '
        Me._mnuInformation_0.Name = "_mnuInformation_0"
        Me._mnuInformation_0.Size = New System.Drawing.Size(137, 22)
        Me._mnuInformation_0.Text = "Information"
        '
        '_mnuDel_1
        '
        Me._mnuDel_1.Name = "_mnuDel_1"
        Me._mnuDel_1.Size = New System.Drawing.Size(137, 22)
        Me._mnuDel_1.Text = "Delete"
        '
        '_mnuBack_2
        '
        Me._mnuBack_2.Name = "_mnuBack_2"
        Me._mnuBack_2.Size = New System.Drawing.Size(137, 22)
        Me._mnuBack_2.Text = "Back"
        '
        'mnuRightClick_old
        '
        Me.mnuRightClick_old.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSeparator1, Me.mnuSeparator2, Me.mnuSeparator3})
        Me.mnuRightClick_old.MergeAction = System.Windows.Forms.MergeAction.Remove
        Me.mnuRightClick_old.Name = "mnuRightClick_old"
        Me.mnuRightClick_old.Size = New System.Drawing.Size(12, 20)
        Me.mnuRightClick_old.Visible = False
        '
        'mnuSeparator1
        '
        Me.mnuSeparator1.Name = "mnuSeparator1"
        Me.mnuSeparator1.Size = New System.Drawing.Size(57, 6)
        '
        'mnuSeparator2
        '
        Me.mnuSeparator2.Name = "mnuSeparator2"
        Me.mnuSeparator2.Size = New System.Drawing.Size(57, 6)
        '
        'mnuSeparator3
        '
        Me.mnuSeparator3.Name = "mnuSeparator3"
        Me.mnuSeparator3.Size = New System.Drawing.Size(57, 6)
        '
        'mnuMDLMoreInfo
        '
        Me.mnuMDLMoreInfo.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me._mnuMoreInfo_0, Me._mnuMoreInfoDel_1})
        Me.mnuMDLMoreInfo.MergeAction = System.Windows.Forms.MergeAction.Remove
        Me.mnuMDLMoreInfo.Name = "mnuMDLMoreInfo"
        Me.mnuMDLMoreInfo.Size = New System.Drawing.Size(12, 20)
        Me.mnuMDLMoreInfo.Visible = False
        '
        '_mnuMoreInfo_0
        '
        Me._mnuMoreInfo_0.Name = "_mnuMoreInfo_0"
        Me._mnuMoreInfo_0.Size = New System.Drawing.Size(123, 22)
        Me._mnuMoreInfo_0.Text = "MoreInfo"
        '
        '_mnuMoreInfoDel_1
        '
        Me._mnuMoreInfoDel_1.Name = "_mnuMoreInfoDel_1"
        Me._mnuMoreInfoDel_1.Size = New System.Drawing.Size(123, 22)
        Me._mnuMoreInfoDel_1.Text = "Delete"
        '
        'mnuTemplate
        '
        Me.mnuTemplate.Name = "mnuTemplate"
        Me.mnuTemplate.Size = New System.Drawing.Size(163, 22)
        Me.mnuTemplate.Text = "Template"
        '
        'mnuDefault
        '
        Me.mnuDefault.Name = "mnuDefault"
        Me.mnuDefault.Size = New System.Drawing.Size(163, 22)
        Me.mnuDefault.Text = "Defaults"
        '
        'mnuCopy
        '
        Me.mnuCopy.Name = "mnuCopy"
        Me.mnuCopy.Size = New System.Drawing.Size(163, 22)
        Me.mnuCopy.Text = "Copy"
        '
        'mnuModify
        '
        Me.mnuModify.Name = "mnuModify"
        Me.mnuModify.Size = New System.Drawing.Size(163, 22)
        Me.mnuModify.Text = "Modify"
        '
        'mnuSchedule
        '
        Me.mnuSchedule.Name = "mnuSchedule"
        Me.mnuSchedule.Size = New System.Drawing.Size(163, 22)
        Me.mnuSchedule.Text = "Schedule"
        '
        'mnuDetail
        '
        Me.mnuDetail.Name = "mnuDetail"
        Me.mnuDetail.Size = New System.Drawing.Size(163, 22)
        Me.mnuDetail.Text = "Detail"
        '
        'mnuDelete
        '
        Me.mnuDelete.Name = "mnuDelete"
        Me.mnuDelete.Size = New System.Drawing.Size(163, 22)
        Me.mnuDelete.Text = "Delete"
        '
        'mnuExportAccount
        '
        Me.mnuExportAccount.Name = "mnuExportAccount"
        Me.mnuExportAccount.Size = New System.Drawing.Size(163, 22)
        Me.mnuExportAccount.Text = "Export Account"
        '
        'mnuViewLog
        '
        Me.mnuViewLog.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuViewlog_0, Me.mnuViewlog_1, Me.mnuViewlog_2, Me.mnuViewlog_3, Me.mnuViewlog_4, Me.mnuViewlog_5, Me.mnuViewlog_6, Me.mnuViewlog_7})
        Me.mnuViewLog.Name = "mnuViewLog"
        Me.mnuViewLog.Size = New System.Drawing.Size(163, 22)
        Me.mnuViewLog.Text = "View log"
        '
        'mnuViewlog_0
        '
        Me.mnuViewlog_0.Name = "mnuViewlog_0"
        Me.mnuViewlog_0.Size = New System.Drawing.Size(231, 22)
        Me.mnuViewlog_0.Text = "Event Logs"
        '
        'mnuViewlog_1
        '
        Me.mnuViewlog_1.Name = "mnuViewlog_1"
        Me.mnuViewlog_1.Size = New System.Drawing.Size(231, 22)
        Me.mnuViewlog_1.Text = "ECP Reports"
        '
        'mnuViewlog_2
        '
        Me.mnuViewlog_2.Name = "mnuViewlog_2"
        Me.mnuViewlog_2.Size = New System.Drawing.Size(231, 22)
        Me.mnuViewlog_2.Text = "FireTestReports"
        '
        'mnuViewlog_3
        '
        Me.mnuViewlog_3.Name = "mnuViewlog_3"
        Me.mnuViewlog_3.Size = New System.Drawing.Size(231, 22)
        Me.mnuViewlog_3.Text = "Unsolicited Alarms"
        '
        'mnuViewlog_4
        '
        Me.mnuViewlog_4.Name = "mnuViewlog_4"
        Me.mnuViewlog_4.Size = New System.Drawing.Size(231, 22)
        Me.mnuViewlog_4.Text = "SCSeries Show All Log"
        '
        'mnuViewlog_5
        '
        Me.mnuViewlog_5.Name = "mnuViewlog_5"
        Me.mnuViewlog_5.Size = New System.Drawing.Size(231, 22)
        Me.mnuViewlog_5.Text = "SCSeries Event log"
        '
        'mnuViewlog_6
        '
        Me.mnuViewlog_6.Name = "mnuViewlog_6"
        Me.mnuViewlog_6.Size = New System.Drawing.Size(231, 22)
        Me.mnuViewlog_6.Text = "SCSeries Show Max log"
        '
        'mnuViewlog_7
        '
        Me.mnuViewlog_7.Name = "mnuViewlog_7"
        Me.mnuViewlog_7.Size = New System.Drawing.Size(231, 22)
        Me.mnuViewlog_7.Text = "SCSeries Show Audit Trail Log"
        '
        'Timer1
        '
        Me.Timer1.Interval = 1
        '
        'Pictoolbar
        '
        Me.Pictoolbar.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Pictoolbar.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Pictoolbar.Controls.Add(Me.Panel1)
        Me.Pictoolbar.Cursor = System.Windows.Forms.Cursors.Default
        Me.Pictoolbar.Dock = System.Windows.Forms.DockStyle.Top
        Me.Pictoolbar.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Pictoolbar.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Pictoolbar.Location = New System.Drawing.Point(0, 0)
        Me.Pictoolbar.Name = "Pictoolbar"
        Me.Pictoolbar.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Pictoolbar.Size = New System.Drawing.Size(1088, 85)
        Me.Pictoolbar.TabIndex = 8
        Me.Pictoolbar.TabStop = True
        '
        'Panel1
        '
        Me.Panel1.BackgroundImage = CType(resources.GetObject("Panel1.BackgroundImage"), System.Drawing.Image)
        Me.Panel1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.MainMenu1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1086, 84)
        Me.Panel1.TabIndex = 16
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.Transparent
        Me.Panel2.Controls.Add(Me.lbluser)
        Me.Panel2.Controls.Add(Me.lblGMT)
        Me.Panel2.Controls.Add(Me.LblDate1)
        Me.Panel2.Controls.Add(Me.lbldate)
        Me.Panel2.Controls.Add(Me.toolbarlogout)
        Me.Panel2.Controls.Add(Me.toolbarexit)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel2.Location = New System.Drawing.Point(691, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(395, 60)
        Me.Panel2.TabIndex = 19
        '
        'lbluser
        '
        Me.lbluser.AutoSize = True
        Me.lbluser.BackColor = System.Drawing.Color.Transparent
        Me.lbluser.Cursor = System.Windows.Forms.Cursors.Default
        Me.lbluser.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.lbluser.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lbluser.Location = New System.Drawing.Point(30, 7)
        Me.lbluser.Name = "lbluser"
        Me.lbluser.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lbluser.Size = New System.Drawing.Size(63, 13)
        Me.lbluser.TabIndex = 12
        Me.lbluser.Tag = "#c222#"
        Me.lbluser.Text = "Welcome,  "
        '
        'lblGMT
        '
        Me.lblGMT.AutoSize = True
        Me.lblGMT.BackColor = System.Drawing.Color.Transparent
        Me.lblGMT.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.lblGMT.Location = New System.Drawing.Point(31, 47)
        Me.lblGMT.Name = "lblGMT"
        Me.lblGMT.Size = New System.Drawing.Size(68, 13)
        Me.lblGMT.TabIndex = 18
        Me.lblGMT.Text = "Time Zone  :"
        '
        'LblDate1
        '
        Me.LblDate1.AutoSize = True
        Me.LblDate1.BackColor = System.Drawing.Color.Transparent
        Me.LblDate1.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblDate1.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.LblDate1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.LblDate1.Location = New System.Drawing.Point(31, 25)
        Me.LblDate1.Name = "LblDate1"
        Me.LblDate1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblDate1.Size = New System.Drawing.Size(66, 13)
        Me.LblDate1.TabIndex = 10
        Me.LblDate1.Tag = "#c223#"
        Me.LblDate1.Text = "Login Date "
        '
        'lbldate
        '
        Me.lbldate.AutoSize = True
        Me.lbldate.BackColor = System.Drawing.Color.Transparent
        Me.lbldate.Cursor = System.Windows.Forms.Cursors.Default
        Me.lbldate.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.lbldate.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lbldate.Location = New System.Drawing.Point(127, 25)
        Me.lbldate.Name = "lbldate"
        Me.lbldate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lbldate.Size = New System.Drawing.Size(0, 13)
        Me.lbldate.TabIndex = 11
        '
        'toolbarlogout
        '
        Me.toolbarlogout.AutoSize = True
        Me.toolbarlogout.BackColor = System.Drawing.Color.Transparent
        Me.toolbarlogout.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Pixel)
        Me.toolbarlogout.LinkColor = System.Drawing.Color.Black
        Me.toolbarlogout.Location = New System.Drawing.Point(310, 28)
        Me.toolbarlogout.Name = "toolbarlogout"
        Me.toolbarlogout.Size = New System.Drawing.Size(45, 13)
        Me.toolbarlogout.TabIndex = 16
        Me.toolbarlogout.TabStop = True
        Me.toolbarlogout.Text = "Logout"
        '
        'toolbarexit
        '
        Me.toolbarexit.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
        Me.toolbarexit.FlatAppearance.BorderSize = 0
        Me.toolbarexit.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me.toolbarexit.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.toolbarexit.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.toolbarexit.ForeColor = System.Drawing.Color.White
        Me.toolbarexit.Location = New System.Drawing.Point(333, 4)
        Me.toolbarexit.Name = "toolbarexit"
        Me.toolbarexit.Size = New System.Drawing.Size(19, 21)
        Me.toolbarexit.TabIndex = 6
        Me.toolbarexit.Text = "X"
        Me.toolbarexit.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.toolbarexit.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.toolbarexit.UseVisualStyleBackColor = False
        Me.toolbarexit.Visible = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Left
        Me.Label1.Font = New System.Drawing.Font("Segoe UI", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.Label1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(26, Byte), Integer), CType(CType(26, Byte), Integer), CType(CType(26, Byte), Integer))
        Me.Label1.Location = New System.Drawing.Point(0, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(162, 32)
        Me.Label1.TabIndex = 17
        Me.Label1.Text = "COMPASS 2.0"
        '
        'VSEtool
        '
        Me.VSEtool.BackColor = System.Drawing.Color.RoyalBlue
        Me.VSEtool.BackgroundImage = CType(resources.GetObject("VSEtool.BackgroundImage"), System.Drawing.Image)
        Me.VSEtool.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.VSEtool.Controls.Add(Me.polling_server)
        Me.VSEtool.Controls.Add(Me.BtnReports)
        Me.VSEtool.Controls.Add(Me.ToolBarUnattendedJobs)
        Me.VSEtool.Controls.Add(Me.ToolBarScheduledJobs)
        Me.VSEtool.Controls.Add(Me.ToolBarModem)
        Me.VSEtool.Controls.Add(Me.ToolbarUnAttended)
        Me.VSEtool.Controls.Add(Me.ToolbarOperator)
        Me.VSEtool.Controls.Add(Me.toolbarTemplates)
        Me.VSEtool.Controls.Add(Me.toolbarCustomer)
        Me.VSEtool.Controls.Add(Me.ToolBarDummyModem)
        Me.VSEtool.Controls.Add(Me.toolbarBugReporter)
        Me.VSEtool.Dock = System.Windows.Forms.DockStyle.Top
        Me.VSEtool.Location = New System.Drawing.Point(0, 85)
        Me.VSEtool.Name = "VSEtool"
        Me.VSEtool.Size = New System.Drawing.Size(1088, 58)
        Me.VSEtool.TabIndex = 9
        '
        'polling_server
        '
        Me.polling_server.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
        Me.polling_server.FlatAppearance.BorderSize = 0
        Me.polling_server.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me.polling_server.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.polling_server.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.polling_server.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.polling_server.Location = New System.Drawing.Point(1047, 8)
        Me.polling_server.Name = "polling_server"
        Me.polling_server.Size = New System.Drawing.Size(125, 41)
        Me.polling_server.TabIndex = 8
        Me.polling_server.Text = "      IP Jobs Polling Server"
        Me.polling_server.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.polling_server.UseVisualStyleBackColor = False
        Me.polling_server.Visible = False
        '
        'BtnReports
        '
        Me.BtnReports.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
        Me.BtnReports.FlatAppearance.BorderSize = 0
        Me.BtnReports.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me.BtnReports.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnReports.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.BtnReports.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnReports.Location = New System.Drawing.Point(916, 8)
        Me.BtnReports.Name = "BtnReports"
        Me.BtnReports.Size = New System.Drawing.Size(125, 41)
        Me.BtnReports.TabIndex = 7
        Me.BtnReports.Text = "      Reports"
        Me.BtnReports.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.BtnReports.UseVisualStyleBackColor = False
        '
        'ToolBarUnattendedJobs
        '
        Me.ToolBarUnattendedJobs.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
        Me.ToolBarUnattendedJobs.FlatAppearance.BorderSize = 0
        Me.ToolBarUnattendedJobs.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me.ToolBarUnattendedJobs.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ToolBarUnattendedJobs.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.ToolBarUnattendedJobs.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ToolBarUnattendedJobs.Location = New System.Drawing.Point(654, 8)
        Me.ToolBarUnattendedJobs.Name = "ToolBarUnattendedJobs"
        Me.ToolBarUnattendedJobs.Size = New System.Drawing.Size(125, 41)
        Me.ToolBarUnattendedJobs.TabIndex = 5
        Me.ToolBarUnattendedJobs.Text = "   Unattended" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & " Jobs"
        Me.ToolBarUnattendedJobs.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolBarUnattendedJobs.UseVisualStyleBackColor = False
        '
        'ToolBarScheduledJobs
        '
        Me.ToolBarScheduledJobs.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
        Me.ToolBarScheduledJobs.FlatAppearance.BorderSize = 0
        Me.ToolBarScheduledJobs.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me.ToolBarScheduledJobs.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ToolBarScheduledJobs.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.ToolBarScheduledJobs.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ToolBarScheduledJobs.Location = New System.Drawing.Point(523, 8)
        Me.ToolBarScheduledJobs.Name = "ToolBarScheduledJobs"
        Me.ToolBarScheduledJobs.Size = New System.Drawing.Size(125, 41)
        Me.ToolBarScheduledJobs.TabIndex = 4
        Me.ToolBarScheduledJobs.Text = "MassDownload" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Jobs"
        Me.ToolBarScheduledJobs.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolBarScheduledJobs.UseVisualStyleBackColor = False
        '
        'ToolBarModem
        '
        Me.ToolBarModem.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
        Me.ToolBarModem.FlatAppearance.BorderSize = 0
        Me.ToolBarModem.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me.ToolBarModem.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ToolBarModem.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.ToolBarModem.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ToolBarModem.Location = New System.Drawing.Point(392, 8)
        Me.ToolBarModem.Name = "ToolBarModem"
        Me.ToolBarModem.Size = New System.Drawing.Size(125, 41)
        Me.ToolBarModem.TabIndex = 3
        Me.ToolBarModem.Text = "       Modems"
        Me.ToolBarModem.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolBarModem.UseVisualStyleBackColor = False
        '
        'ToolbarUnAttended
        '
        Me.ToolbarUnAttended.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
        Me.ToolbarUnAttended.FlatAppearance.BorderSize = 0
        Me.ToolbarUnAttended.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me.ToolbarUnAttended.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ToolbarUnAttended.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.ToolbarUnAttended.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ToolbarUnAttended.Location = New System.Drawing.Point(785, 8)
        Me.ToolbarUnAttended.Name = "ToolbarUnAttended"
        Me.ToolbarUnAttended.Size = New System.Drawing.Size(125, 41)
        Me.ToolbarUnAttended.TabIndex = 6
        Me.ToolbarUnAttended.Text = "      Unattended"
        Me.ToolbarUnAttended.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolbarUnAttended.UseVisualStyleBackColor = False
        '
        'ToolbarOperator
        '
        Me.ToolbarOperator.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
        Me.ToolbarOperator.FlatAppearance.BorderSize = 0
        Me.ToolbarOperator.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me.ToolbarOperator.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ToolbarOperator.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.ToolbarOperator.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ToolbarOperator.Location = New System.Drawing.Point(130, 8)
        Me.ToolbarOperator.Name = "ToolbarOperator"
        Me.ToolbarOperator.Size = New System.Drawing.Size(125, 41)
        Me.ToolbarOperator.TabIndex = 1
        Me.ToolbarOperator.Text = "       Operators"
        Me.ToolbarOperator.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolbarOperator.UseVisualStyleBackColor = False
        '
        'toolbarTemplates
        '
        Me.toolbarTemplates.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
        Me.toolbarTemplates.FlatAppearance.BorderSize = 0
        Me.toolbarTemplates.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me.toolbarTemplates.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.toolbarTemplates.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.toolbarTemplates.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.toolbarTemplates.Location = New System.Drawing.Point(261, 8)
        Me.toolbarTemplates.Name = "toolbarTemplates"
        Me.toolbarTemplates.Size = New System.Drawing.Size(125, 41)
        Me.toolbarTemplates.TabIndex = 2
        Me.toolbarTemplates.Text = "       Templates"
        Me.toolbarTemplates.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.toolbarTemplates.UseVisualStyleBackColor = False
        '
        'toolbarCustomer
        '
        Me.toolbarCustomer.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
        Me.toolbarCustomer.FlatAppearance.BorderSize = 0
        Me.toolbarCustomer.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
        Me.toolbarCustomer.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.toolbarCustomer.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.toolbarCustomer.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.toolbarCustomer.Location = New System.Drawing.Point(-1, 8)
        Me.toolbarCustomer.Name = "toolbarCustomer"
        Me.HelpProvider1.SetShowHelp(Me.toolbarCustomer, True)
        Me.toolbarCustomer.Size = New System.Drawing.Size(125, 41)
        Me.toolbarCustomer.TabIndex = 0
        Me.toolbarCustomer.Text = "       Customers"
        Me.toolbarCustomer.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.toolbarCustomer.UseVisualStyleBackColor = False
        '
        'ToolBarDummyModem
        '
        Me.ToolBarDummyModem.Location = New System.Drawing.Point(244, 14)
        Me.ToolBarDummyModem.Name = "ToolBarDummyModem"
        Me.ToolBarDummyModem.Size = New System.Drawing.Size(77, 59)
        Me.ToolBarDummyModem.TabIndex = 14
        Me.ToolBarDummyModem.Visible = False
        '
        'toolbarBugReporter
        '
        Me.toolbarBugReporter.Location = New System.Drawing.Point(684, 7)
        Me.toolbarBugReporter.Name = "toolbarBugReporter"
        Me.toolbarBugReporter.Size = New System.Drawing.Size(77, 59)
        Me.toolbarBugReporter.TabIndex = 15
        Me.toolbarBugReporter.Visible = False
        '
        'mnuRightClick
        '
        Me.mnuRightClick.AllowMerge = False
        Me.mnuRightClick.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuViewLog, Me.ToolStripSeparator3, Me.mnuTemplate, Me.mnuDefault, Me.mnuCopy, Me.mnuModify, Me.mnuSchedule, Me.mnuMigrateAccount, Me.ToolStripSeparator4, Me.mnuDetail, Me.mnuDelete, Me.ToolStripSeparator5, Me.mnuExportAccount})
        Me.mnuRightClick.Name = "mnuRightClick"
        Me.mnuRightClick.Size = New System.Drawing.Size(164, 242)
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(160, 6)
        '
        'mnuMigrateAccount
        '
        Me.mnuMigrateAccount.Name = "mnuMigrateAccount"
        Me.mnuMigrateAccount.Size = New System.Drawing.Size(163, 22)
        Me.mnuMigrateAccount.Text = "Migrate Account"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(160, 6)
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(160, 6)
        '
        'frmMDI
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ClientSize = New System.Drawing.Size(1088, 427)
        Me.Controls.Add(Me.VSEtool)
        Me.Controls.Add(Me.Pictoolbar)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Calibri", 9.0!)
        Me.ForeColor = System.Drawing.Color.White
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.IsMdiContainer = True
        Me.Location = New System.Drawing.Point(29, 144)
        Me.MainMenuStrip = Me.MainMenu1
        Me.Name = "frmMDI"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Tag = "#c213#"
        Me.Text = "Compass Windows Downloader"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.MainMenu1.ResumeLayout(False)
        Me.MainMenu1.PerformLayout()
        Me.Pictoolbar.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.VSEtool.ResumeLayout(False)
        Me.mnuRightClick.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region
End Class
