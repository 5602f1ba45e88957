Partial Friend Class frmMDI
    Inherits System.Windows.Forms.Form

	Public WithEvents mnuWindowArrangeIcons As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuWindow As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuHelpAbout As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuIndex As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuContents As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuSearch As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuCompassHelp As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuHelpSessionInfo As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuLang As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuLogManager As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuHelp As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuViewlog_0 As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuViewlog_1 As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuViewlog_2 As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuViewlog_3 As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuSeparator1 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuTemplate As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuDefault As System.Windows.Forms.ToolStripMenuItem
  Public WithEvents mnuCopy As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuDelete As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuModify As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuSchedule As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuSeparator2 As System.Windows.Forms.ToolStripSeparator
	Public WithEvents mnuDetail As System.Windows.Forms.ToolStripMenuItem
  Public WithEvents mnuExportAccount As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuSeparator3 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuExportAccount_old As System.Windows.Forms.ToolStripMenuItem

    Public WithEvents mnuRightClick_old As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents _mnuInformation_0 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents _mnuDel_1 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents _mnuBack_2 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuMDL As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents _mnuMoreInfo_0 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents _mnuMoreInfoDel_1 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuMDLMoreInfo As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents MainMenu1 As System.Windows.Forms.MenuStrip
	Public WithEvents Timer1 As System.Windows.Forms.Timer
	Public WithEvents toolbarexit As System.Windows.Forms.Button
	Public WithEvents toolbarBugReporter As System.Windows.Forms.Button
    Public WithEvents ToolbarUnAttended As System.Windows.Forms.Button
    Public WithEvents ToolBarModem As System.Windows.Forms.Button
    Public WithEvents ToolbarOperator As System.Windows.Forms.Button
	Public WithEvents toolbarTemplates As System.Windows.Forms.Button
	Public WithEvents toolbarCustomer As System.Windows.Forms.Button
    Public WithEvents ToolBarDummyModem As System.Windows.Forms.Button
	Public WithEvents lbluser As System.Windows.Forms.Label
	Public WithEvents lbldate As System.Windows.Forms.Label
	Public WithEvents LblDate1 As System.Windows.Forms.Label
	Public WithEvents VSEtool As System.Windows.Forms.Panel
	Public WithEvents Pictoolbar As System.Windows.Forms.Panel
End Class
