' Declares the MDI form's menu entries and separators as public WithEvents fields of the partial
' class, with no logic of its own. Handlers elsewhere in the class can bind to these fields with
' Handles clauses, and other code holding the form can read or change the items directly. A field
' is Nothing until an item is assigned to it, so its events reach handlers only after that
' assignment. Option Strict Off lets the code in this file use late binding and implicit narrowing
' conversions.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports PTServerDNET.CMDBCARTYPE_ENUM
Imports System.Security.Permissions
Imports Microsoft.VisualBasic.PowerPacks
Imports SystemUtilityDNET
Imports CompassErrorsDNET.CompassError

Partial Friend Class frmMDI
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Assigning a new item to any of these WithEvents fields moves every Handles binding from the
    ''' old item to the new one, and setting a field to Nothing detaches those handlers.
    ''' </summary>
    Public WithEvents mnuCustomers As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuUsers As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuTemplates As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuSecurity As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents separator1 As System.Windows.Forms.ToolStripSeparator
    ''' <summary>
    ''' The four time-zone option fields share one name stem with suffixes 0 through 3 but are
    ''' separate fields rather than an array, so code reaching one by number has to map that number
    ''' to the matching field itself.
    ''' </summary>
    Public WithEvents _mnuTimeZoneOption_0 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents _mnuTimeZoneOption_1 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents _mnuTimeZoneOption_2 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents _mnuTimeZoneOption_3 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuSetTimeZone As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuStation As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Separator fields such as this one are also WithEvents, though separators are normally only
    ''' placed between items and not clicked.
    ''' </summary>
    Public WithEvents Seperator4 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuFileReceiverGroup As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuFileIPAddress As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents seperator5 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuFilePrint As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' These two print fields use suffixes 0 and 1 even though their name stems differ, so the
    ''' suffix alone does not tell which field it belongs to.
    ''' </summary>
    Public WithEvents _mnuPrnCustDetails_0 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents _mnuPrnCustList_1 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuPrintSetup As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents Seperator6 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuLogout As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' The three logout option fields use suffixes 0 through 2, on the same pattern as the
    ''' time-zone options.
    ''' </summary>
    Public WithEvents _mnuLogoutOptionsAction_0 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents _mnuLogoutOptionsAction_1 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents _mnuLogoutOptionsAction_2 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuFileLogoutOptions As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents seperator7 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuFileExit As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuFile As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuOptionSave As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuLaunch16bit As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuReleaseDB As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuOptionDefault As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuOption As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuRestore As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuMass As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuConvert As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuToolsExportAccount As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuToolsImportAccount As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuToolsSep2 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuToolsExportSubscribers As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuToolsDefineImportSources As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuToolsSep3 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuToolsRecordCount As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuToolsSep4 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuToolsRenameReceiver As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuPanelDetails As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuReports As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuMigrate As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuToolsSep5 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuFilePurgeHistory As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuPurgeEventLogs As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuTools As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Only suffix 0 of the language items is declared as a field, so any further language entries
    ''' would have no field or Handles binding here.
    ''' </summary>
    Public WithEvents _mnuSetLanguage_0 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuLanguage As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuWindowCascade As System.Windows.Forms.ToolStripMenuItem
End Class
