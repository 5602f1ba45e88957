' Declares the data side of an import-definitions form: the designer constructor and Dispose, the
' controls, the per-instance state, and string constants. The constructor builds the base form and
' then calls InitializeComponent to create the controls. Dispose releases the components container
' and then hands off to the base form. One constant block holds database column names. A second
' block, named FLDPiranha, holds the matching column names for spreadsheet and text import files,
' where "NULL" marks a field with no counterpart.
Option Strict Off
Option Explicit On
Imports Microsoft.Office
Imports VB = Microsoft.VisualBasic
Imports System.Drawing.Printing
Imports System.Windows.Forms
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Imports ADODB
Imports System.Data.SqlClient
Imports System.IO
Imports DBPanelServerDNET

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Friend Partial Class FrmImportDefinitions
	Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> _
	Public Sub New()
		' The base Form must be constructed before InitializeComponent adds controls to it, so
		' this call has to come first.
		MyBase.New()
		
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		' Disposing is True only on an explicit Dispose call, not during finalization, so the
		' managed components are released only on that path.
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		' Runs whether Disposing is True or False, so the base form always releases its own
		' resources.
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents mnuFileExit As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuFile As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuHelpInfo As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuHelp As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents MainMenu1 As System.Windows.Forms.MenuStrip
	''' <summary>
	''' The _btnInsert_0 to _btnInsert_2 buttons follow an indexed naming pattern, so code that
	''' handles them by number has to keep the suffixes 0, 1 and 2.
	''' </summary>
	Public WithEvents _btnInsert_2 As System.Windows.Forms.Button
	Public WithEvents btnImportActionHelp As System.Windows.Forms.Button
	Public WithEvents BtnRemoveAll As System.Windows.Forms.Button
	Public WithEvents _btnInsert_1 As System.Windows.Forms.Button
	Public WithEvents BtnRemove As System.Windows.Forms.Button
	Public WithEvents _btnInsert_0 As System.Windows.Forms.Button
	Public WithEvents LstSelectedFields As System.Windows.Forms.ListBox
	Public WithEvents LstImportFields As System.Windows.Forms.ListBox
	Public WithEvents lblAvailFields As System.Windows.Forms.Label
	Public WithEvents lblSelFields As System.Windows.Forms.Label
	Public WithEvents FrmSelFields As System.Windows.Forms.GroupBox
	Public WithEvents TimerPopulateSourceDetails As System.Windows.Forms.Timer
	Public WithEvents BtnCancel As System.Windows.Forms.Button
	Public WithEvents BtnSave As System.Windows.Forms.Button
	Public WithEvents TxtReceiverGroup As System.Windows.Forms.TextBox
	Public WithEvents FraRcvrGrp As System.Windows.Forms.GroupBox
	Public WithEvents BtnClose As System.Windows.Forms.Button
	Public WithEvents BtnTest As System.Windows.Forms.Button
	Public WithEvents BtnImport As System.Windows.Forms.Button
	Public WithEvents BtnClear As System.Windows.Forms.Button
	Public WithEvents BtnDelete As System.Windows.Forms.Button
	Public WithEvents BtnEdit As System.Windows.Forms.Button
	Public WithEvents BtnAdd As System.Windows.Forms.Button
	Public WithEvents lstImpSources As System.Windows.Forms.ListBox
	Public WithEvents FraImpSrc As System.Windows.Forms.GroupBox
	Friend WithEvents Button2 As System.Windows.Forms.Button
	Friend WithEvents Button1 As System.Windows.Forms.Button
	''' <summary>
	''' The _optFormat_ radio buttons, like the _cmbDelimiter_ ones below, are numbered from 0, so
	''' any code that maps a checked button to a value relies on these suffixes.
	''' </summary>
	Friend WithEvents _optFormat_2 As System.Windows.Forms.RadioButton
	Friend WithEvents _optFormat_0 As System.Windows.Forms.RadioButton
	Friend WithEvents _optFormat_1 As System.Windows.Forms.RadioButton
	Friend WithEvents _cmbDelimiter_3 As System.Windows.Forms.RadioButton
	Friend WithEvents _cmbDelimiter_2 As System.Windows.Forms.RadioButton
	Friend WithEvents _cmbDelimiter_1 As System.Windows.Forms.RadioButton
	Friend WithEvents _cmbDelimiter_0 As System.Windows.Forms.RadioButton
	Friend WithEvents ChkAllowOverride As System.Windows.Forms.CheckBox
	Friend WithEvents ChkCRBetweenRecords As System.Windows.Forms.CheckBox
	Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
#End Region
	
    ''' <summary>
    ''' A new, empty XmlDocument is created with each form instance, so nothing loaded into it is
    ''' shared with other instances.
    ''' </summary>
    Private xmlDoc As New System.Xml.XmlDocument
	
	
	Private bSuppressMsg As Boolean

    Private m_lCtIndex As Integer
	
    Private m_objDecodeUtil As DECODEUTILLib.Decode
    Private m_objFixedApp As FIXEDOSLib.Application
	Private m_rsFeatures As ADODB.Recordset
	Private lPrevIndex As Integer
	Private mDataControl As Short
	Private mEdit_definitions As Short
    ''' <summary>
    ''' Declared without bounds, so the array is Nothing until ReDim sizes it; reading an element or
    ''' UBound before that raises an error.
    ''' </summary>
    Private import_fields() As IMPORT.Import_fields_structure
	Private Ignore_changes As Short
	Private Ignore_GotFocus As Short
	Private Receiver_group_field_ID As Integer
	Private Dirty_flag_OneSide As Short
	Private Dirty_flag_Manyside As Short
    ''' <summary>
    ''' Both objects are created as fields are initialized, so each form instance owns its own
    ''' definition and recordset helper.
    ''' </summary>
    Private objClsImport As New DBImportDefinition
    Private objDisRs As New clsDisconnectedRecordset
	Private m_nODBC As Short
	
	Private m_rsSubscribers As ADODB.Recordset
	Private m_rsProducts As ADODB.Recordset
	
	Private m_nSortByIndex As Short
	

    ''' <summary>
    ''' Explicitly False, which is also the Boolean default, so the instance starts out treated as
    ''' not PAC until code sets it.
    ''' </summary>
    Private m_bIsPAC As Boolean = False
    ''' <summary>
    ''' Public and not initialized, so the field holds Nothing until a delimiter is assigned.
    ''' </summary>
    Public m_strDelimiter As String
    ''' <summary>
    ''' A FixedLengthString of length 2 always holds exactly two characters: shorter values are
    ''' padded with spaces and longer ones are cut to two.
    ''' </summary>
    Private nl As VB6.FixedLengthString = New VB6.FixedLengthString(2)
    Public Const PIRANHA_FEATURE As Integer = 1001
    ''' <summary>
    ''' At class level, Dim declares a private field, the same as Private, and it starts as False.
    ''' </summary>
    Dim blnClear As Boolean
	Private m_strRecvrGroup As String
    Private Const HYPHEN As String = "-"
    '------------------------------------------------------------------------------------------------------------
    'import definitions fields
    Private Const PRNFLDPanel As String = "Panel"
    Private Const PRNFLDRevision As String = "Revision"
    Private Const PRNFLDCallerID As String = "CallerID"
    'end import definition fields

	Private Const fldRcvr As String = "Receiver_Group"
    ''' <summary>
    ''' Each constant below gives a column name one time, so every reference that uses the constant
    ''' picks up a change made here.
    ''' </summary>
    Private Const FLDaccount As String = "account_number"
    Private Const fldAccountid As String = "account_id"
    Private Const FLDLastName As String = "last_name"
    Private Const FLDFirstName As String = "first_name"
    Private Const fldbusiness As String = "business"
    Private Const FLDVoicePhone As String = "phone_voice"
    Private Const FLDfax As String = "phone_fax"
    Private Const FLDAddress1 As String = "Address1"
    Private Const FLDAddress2 As String = "Address2"
    Private Const FLDCity As String = "city"
    Private Const FLDState As String = "state"
    Private Const FLDZipCode As String = "zip"
    Private Const FLDZipExt As String = "zip_ext"
    Private Const FLDuserfld1 As String = "user_field1"
    Private Const FLDuserfld2 As String = "user_field2"
    Private Const FLDRevId As String = "panel_type_rev_id"
    Private Const FLDNameId As String = "panel_name_id"
    Private Const FLDFamilyId As String = "panel_family_id"
    Private Const FLDClass As String = "Class"
    Private Const FLDClassId As String = "Class_Id"
    Private Const FLDClassText As String = "class_text"
    Private Const FLDPanelPhoneNmber As String = "panel_phone"
    Private Const FLDPanelNetworkMacAddress As String = "NetworkDeviceMACAddr"
    Private Const FLDNotes As String = "notes"
    Private Const FLDNotes_text As String = "notes_text"
    Private Const FLDCallerIdDate As String = "CallerID_DateTime"
    Private Const FLDCallerIdName As String = "CallerID_Name"
    Private Const FLDCallerIdPhone As String = "CallerID_Phone"
    '------------------------------------------------------------------------------------------------------------
    '''Piranha Import file(s)
    Private Const DEFAULT_EXCEL_FILTER As String = "*.xls"
    Private Const DEFAULT_TEXT_FILTER As String = "*.txt"
    ''' <summary>
    ''' Ten characters serves as the field length whenever no other length is given.
    ''' </summary>
    Private Const DEFAULT_FIELD_LENGTH As Integer = 10
    Private Const FLDPiranhaFirstName As String = "Contact_Name"
    ''' <summary>
    ''' The value is the four-letter text "NULL" and not Nothing, so code that checks this constant
    ''' sees a non-empty string and has to compare against "NULL" to spot a field with no
    ''' counterpart.
    ''' </summary>
    Private Const FLDPiranhaLastName As String = "NULL"
    Private Const FLDPiranhaRcvr As String = "Site_Name"
    Private Const FLDPiranhaAccount As String = "Account_Number"
    Private Const FLDPiranhaZip As String = "Post_Code"
    Private Const FLDPiranhaNotes As String = "Site_Information"
    Private Const FLDPiranhaNotes_text As String = "NULL"
    Private Const FLDPiranhaPanelPhone As String = "Remote_Tel_Number"
    Private Const FLDPiranhaUF1 As String = "User_Field_1"
    Private Const FLDPiranhaUF2 As String = "User_Field_2"
    ''' <summary>
    ''' Holds the same text as FLDRevId, so this column keeps the database name and is not renamed
    ''' for the import file.
    ''' </summary>
    Private Const FLDPiranhaRevId As String = "panel_type_rev_id"
    Private Const FLDPiranhaBusiness As String = "NULL"
    Private Const FLDPiranhaAddress1 As String = "Address"
    Private Const FLDPiranhaAddress2 As String = "Area"
    Private Const FLDPiranhaCity As String = "Town"
    Private Const FLDPiranhaFax As String = "NULL"
    Private Const FLDPiranhaMACAddress As String = "NULL"
    ''' <summary>
    ''' Reporting format has no import-file column, so like the other "NULL" entries it maps to
    ''' nothing.
    ''' </summary>
    Private Const FLDPiranhaReportingFormat As String = "NULL" 'Reporting Format import
    Private Const FLDPiranhaState As String = "NULL"
    Private Const FLDPiranhaVoicePhone As String = "Tel_Number"
    Private Const FLDPiranhaZip4 As String = "NULL"
    ''' <summary>
    ''' The index is tied to the order of the list it reads from, so moving the panel phone entry in
    ''' that list means changing this number as well.
    ''' </summary>
    Private Const PANEL_PHONE_INDEX As Short = 5 '0 based array index 6th item in the list.
    '-----------------------------------------------------------
    'end piranha imports
    '----------------------------------------------------------
	
End Class
