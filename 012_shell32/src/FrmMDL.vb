' Declares a Windows Forms form: its controls, the designer constructor and Dispose, and the
' form-level state the form keeps. The constructor builds the controls through InitializeComponent
' and only afterwards clears IsInitializing, so that flag is True for the whole time the controls
' are being created. The fields fall into suffix families (Gp, MI, St, AM1, AM2, Assign, Remove).
' Each family keeps its own start, end, count, page, sort and SQL values, so paging one list
' leaves the others untouched. Dispose releases the component container before handing off to the
' base form.
Imports Microsoft.VisualBasic.Compatibility
Imports VB = Microsoft.VisualBasic
Imports ADODB
Imports System.Xml
Imports Microsoft.VisualBasic.PowerPacks.Printing.Compatibility.VB6
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class FrmMDL
	Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code "
	''' <summary>
	''' VB runs field initializers right after MyBase.New, so IsInitializing is already True when
	''' InitializeComponent starts setting control properties.
	''' </summary>
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
		' Cleared only after every control exists; any code reading the flag during
		' InitializeComponent still sees True.
		IsInitializing = False
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		' Disposing is True only on an explicit Dispose call. In that case the managed components
		' container is released; otherwise only the base cleanup below runs.
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		' Runs on both paths, so the form's own handle and controls are always released whatever
		' the value of Disposing.
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
#End Region
	''' <summary>
	''' Names ending in _0 and _1 come in indexed pairs, such as the two record-position labels and
	''' the two search buttons below. Each member of a pair is a separate field.
	''' </summary>
	Public WithEvents _lblrecordposassign_0 As System.Windows.Forms.Label
	Public WithEvents _lblrecordposassign_1 As System.Windows.Forms.Label
	Public WithEvents lblCustomerAccounts As System.Windows.Forms.Label
	Public WithEvents cmbsort2 As System.Windows.Forms.ComboBox
	Public WithEvents cmdSortRefresh2 As System.Windows.Forms.Button
	Public WithEvents vsElastic10 As System.Windows.Forms.Label
	Public WithEvents VSElastic33 As System.Windows.Forms.Panel
	Public WithEvents vfrmassign As System.Windows.Forms.Panel
	Public WithEvents _cmdLastAM_1 As System.Windows.Forms.Button
	Public WithEvents _cmdNextAM_1 As System.Windows.Forms.Button
	Public WithEvents _cmdPreviousAM_1 As System.Windows.Forms.Button
	Public WithEvents MdlTab As System.Windows.Forms.TabControl
	Public WithEvents Label2 As System.Windows.Forms.Label
	Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents Label3 As System.Windows.Forms.Label
	Public WithEvents Label4 As System.Windows.Forms.Label
	Public WithEvents Label5 As System.Windows.Forms.Label
	Public WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
	Public WithEvents tg_panel_1 As System.Windows.Forms.DataGridView
	Public WithEvents GroupBox3 As System.Windows.Forms.GroupBox
	Public WithEvents Label9 As System.Windows.Forms.Label
	Public WithEvents Label7 As System.Windows.Forms.Label
	Public WithEvents txtrcvr1 As System.Windows.Forms.TextBox
	Public WithEvents txtbegin1 As System.Windows.Forms.TextBox
	Public WithEvents checkallrev As System.Windows.Forms.CheckBox
	Public WithEvents _cmdsearch_0 As System.Windows.Forms.Button
	Public WithEvents _cmdsearch_1 As System.Windows.Forms.Button
	Public WithEvents _CSDate2_1 As System.Windows.Forms.DateTimePicker
	Public WithEvents _CSDate2_0 As System.Windows.Forms.DateTimePicker
	Public WithEvents _CSDate_0 As System.Windows.Forms.DateTimePicker
	Public WithEvents _CSDate_1 As System.Windows.Forms.DateTimePicker
	Public WithEvents tg_config As System.Windows.Forms.DataGridView
	Public WithEvents tg_schedule As System.Windows.Forms.DataGridView
	Public WithEvents tg_moreinfo As System.Windows.Forms.DataGridView
	Public WithEvents tg_status As System.Windows.Forms.DataGridView
	Public WithEvents GroupBox2 As System.Windows.Forms.GroupBox
	Public WithEvents _CSDate1_1 As System.Windows.Forms.DateTimePicker
	Public WithEvents _CSDate1_0 As System.Windows.Forms.DateTimePicker
	Public WithEvents txtrcvr2 As System.Windows.Forms.TextBox
	Public WithEvents txtbegin2 As System.Windows.Forms.TextBox
	Public WithEvents Label8 As System.Windows.Forms.Label
	Public WithEvents Label6 As System.Windows.Forms.Label
	Public WithEvents _cmdsearch1_0 As System.Windows.Forms.Button
	Public WithEvents Txtgrpname As System.Windows.Forms.Label
	Public WithEvents vsElastic3 As System.Windows.Forms.Label
	Public WithEvents checkallrev1 As System.Windows.Forms.CheckBox
	Public WithEvents _cmdsearch1_1 As System.Windows.Forms.Button
	Public WithEvents lblDetails As System.Windows.Forms.Label
	Public WithEvents tg_panel1 As System.Windows.Forms.DataGridView
	Public WithEvents tg_panel_0 As System.Windows.Forms.DataGridView
	Public WithEvents GroupBox1 As System.Windows.Forms.GroupBox
	Public WithEvents _Cmdassign_0 As System.Windows.Forms.Button
	Public WithEvents Cmdback As System.Windows.Forms.Button
	Public WithEvents _Cmdassign_1 As System.Windows.Forms.Button
	Public WithEvents cmdDetails As System.Windows.Forms.Button
	Public WithEvents _Cmdassign_2 As System.Windows.Forms.Button
	Public WithEvents Panel1 As System.Windows.Forms.Panel
	Public WithEvents cmdCloseSubWindow As System.Windows.Forms.Button
	Public WithEvents cmbsort1 As System.Windows.Forms.ComboBox
	Public WithEvents cmdSortRefresh1 As System.Windows.Forms.Button
	''' <summary>
	''' These three list controls come from the PanelsListBox library rather than
	''' System.Windows.Forms, so their members are defined there.
	''' </summary>
	Public WithEvents combopanel As PanelsListBox.ctlSingleList
	Public WithEvents combopanel1 As PanelsListBox.ctlSingleList
	Public WithEvents ctlSingleList1 As PanelsListBox.ctlSingleList
	Public WithEvents GroupBox5 As System.Windows.Forms.GroupBox
	Public WithEvents GroupBox4 As System.Windows.Forms.GroupBox
	Public WithEvents vsElastic6 As System.Windows.Forms.Panel
	Public WithEvents cmdactivitylog As System.Windows.Forms.Button
	Public WithEvents btnmoreinfo_del As System.Windows.Forms.Button
	Public WithEvents BtnBack As System.Windows.Forms.Button
	Public WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider

	''' <summary>
	''' Created with each form instance, so it is never Nothing while the form lives.
	''' </summary>
	Dim xmlDoc As XmlDocument = New XmlDocument
	Private m_DtStartDateTime As Date

	Dim mPanel_hWnd As Short

	Dim m_lPage As Integer

	''' <summary>
	''' The three view codes are 0, 1 and 2; a Short such as mCurrentCustomerView can hold any of
	''' them.
	''' </summary>
	Private Const NORMAL_VIEW As Short = 0
	Private Const BATCH_VIEW As Short = 1
	Private Const UNSOLICITED_VIEW As Short = 2

	Dim mCurrentCustomerView As Short

	'To store the RCVR and Sql in Use

	Dim mRcvr_sql As String

	'Constant to check whether a panel is selected in the list box or not

	Const NO_PANEL_INFO_YET As Short = -2

	''' <summary>
	''' Mode codes start at 1 rather than 0, so a Short left at its default of 0 matches none of
	''' them.
	''' </summary>
	Private Const MODE_NORMAL As Short = 1
	Private Const MODE_UNATTENDED As Short = 2
	Private Const MODE_PC_BATCHES As Short = 3

	''' <summary>
	''' The delete choices are numbered 0 through 8 without gaps. That lets a zero-based index be
	''' compared directly against them.
	''' </summary>
	Private Const Delete_Selected_Job As Short = 0
	Private Const Delete_Displayed_Jobs As Short = 1
	Private Const Delete_All As Short = 2
	Private Const Delete_Pending As Short = 3
	Private Const Delete_PC_Inititated As Short = 4
	Private Const Delete_Panel_Initiated As Short = 5

	Private Const Delete_Finished As Short = 6
	Private Const Delete_Failed As Short = 7

	Private Const Delete_Expired As Short = 8

	Dim mtg_Customer_Mode As Short

	Dim mPC_Batches_mode As Short

	'Global variables for paging

	Dim intGoNextLastGp As Short
	''' <summary>
	''' Paging state for the Gp list. Every field starts at 0 until a count is loaded.
	''' </summary>
	Dim lngStartNumGp As Integer
	Dim lngEndNumGp As Integer
	Dim lngModPageGp As Integer
	Dim lngPageNoGp As Integer
	Dim Records_CountGp As Integer
	Dim lngModGp As Integer
	Dim lngTotalPagesGp As Integer
	Dim intCounter As Integer
	Dim intRowCount As Short
	Dim intCounterGp As Integer

	''' <summary>
	''' MI paging bounds; the rest of the MI family follows further down.
	''' </summary>
	Dim intGoNextLastMI As Short
	Dim lngStartNumMI As Integer
	Dim lngEndNumMI As Integer

	Dim intCounterst As Integer
	Dim intGoNextLastSt As Short
	Dim lngStartNumSt As Integer
	Dim lngEndNumSt As Integer
	Dim intCheckButtons As Short

	Dim opennewform As Short
	Dim statusflag As Short
	Dim moreinfo As Short

	''' <summary>
	''' These DataSet and DataTable objects are created with the form. Code can fill them without
	''' first checking for Nothing.
	''' </summary>
	Dim mdataSet_new As New DataSet
	Dim mdataSet_new0 As New DataSet
	Dim mdataSet_TotalAccounts As New DataTable

	''' <summary>
	''' ADODB field references stay Nothing until bound to an open recordset's fields.
	''' </summary>
	Dim fldGrpStatus As ADODB.Field
	Dim fldGrpName As ADODB.Field
	Dim fldGrpID As ADODB.Field

	Dim sqlcount As String

	'Global variables for paging
	Dim lngModPageSt As Integer
	''' <summary>
	''' Paging counters for the St list, which pair with intCounterst and the St start and end
	''' fields above.
	''' </summary>
	Dim lngPageNost As Integer
	Dim Records_CountSt As Integer
	Dim lngModst As Integer
	Dim lngTotalPagesSt As Integer
	Dim lngStartNum As Integer
	Dim lngEndNum As Integer
	Dim intGoNextLast As Short

	Dim intCounterMI As Integer

	Dim sqlCountMI As String


	'Global variables for paging
	Dim Records_CountMI As Integer
	Dim lngModMI As Integer
	Dim lngModPagemi As Integer
	Dim lngPageNoMI As Integer
	Dim lngTotalPagesMI As Integer

	'for sorting
	Dim intsortMI As Short
	Dim intCheckMI As Short

	Dim intCheckButtonsMI As Short

	Dim sqlCountGp As String


	' for sorting
	Dim intsortGp As Short
	' it is for sorting i.e that class level  variable
	Dim intCheckGp As Short

	Dim mConfig As Short
	Dim mClient_hWnd As Short
	Dim m_CurrRow As Short
	Dim intCheckButtonsGp As Short

	''' <summary>
	''' AM1 and AM2 each have an identical set of paging, count-SQL and sort fields, so the two
	''' lists page and sort independently.
	''' </summary>
	Dim lngStartNumAM1 As Integer
	Dim lngEndNumAM1 As Integer
	Dim intCounterAM1 As Integer
	Dim sqlCountAM1 As String
	Dim intGoNextLastAM1 As Short

	Dim Records_CountAM1 As Integer
	Dim lngModAM1 As Integer
	Dim lngModPageAM1 As Integer
	Dim lngPageNoAM1 As Integer
	Dim lngTotalPagesAM1 As Integer

	'for sorting
	Dim intsortAM1 As Short
	Dim intCheckAM1 As Short

	Dim intCheckButtonsAM1 As Short

	Dim lngStartNumAM2 As Integer
	Dim lngEndNumAM2 As Integer
	Dim intCounterAM2 As Integer
	Dim sqlCountAM2 As String
	Dim intGoNextLastAM2 As Short


	Dim Records_CountAM2 As Integer
	Dim lngModAM2 As Integer
	Dim lngModPageAM2 As Integer
	Dim lngPageNoAM2 As Integer
	Dim lngTotalPagesAM2 As Integer

	' for sorting

	Dim intsortAM2 As Short
	Dim intCheckAM2 As Short


	Dim intCheckButtonsAM2 As Short

	''' <summary>
	''' Declared without bounds, these arrays are Nothing until sized with ReDim. Reading an element
	''' or a bound before that fails.
	''' </summary>
	Dim mmarkedAssign() As Short 'it contains the array of marked Panels which are to assign
	Dim mmarkedRemove() As Short 'it contains the array of marked Panels which are to remove

	Dim mma() As Short 'it contains all the bookmarks for assigning
	Dim mmr() As Short 'it contains all the bookmarks for removing

	' "  Is not required for getting the count , getting data but it is required in the update
	Dim sqlCountAssign As String
	Dim sqlAssign As String
	Dim sqlAssignupdate As String

	Dim sqlCountRemove As String
	Dim sqlremove As String
	Dim sqlremoveupdate As String

	Dim muser_field1 As String
	'field used twice in sub form
	Dim muser_field2 As String

	Dim intCheckAssign As Short
	Dim intCheckRemove As Short
	'to check whether the User has just overwritten on the aleady typed Data or not
	Dim modifyflag As Short

	''' <summary>
	''' Arrays of GLOBAL_Renamed.PTR_Count are likewise Nothing until sized. Their Short counters
	''' cap at 32767 entries.
	''' </summary>
	Dim mPTR_Count() As GLOBAL_Renamed.PTR_Count

	Dim mPTR_Count1() As GLOBAL_Renamed.PTR_Count
	Dim mintPTR_Count As Short
	Dim mintPTR_Count1 As Short

	Dim mPTR_CountFinal() As GLOBAL_Renamed.PTR_Count

	Dim straccid As String
	Dim RemoveFlag As Short

	''' <summary>
	''' Integer constant of 1024, fixed at compile time.
	''' </summary>
	Private Const PAGE_SIZE As Integer = 1024
	Dim mintPTR_CountRead As Short
	Dim g_nPGrpPageNo As Short
	Dim g_nPGrpPageNo1 As Short
	''' <summary>
	''' String fields default to Nothing, not an empty string, until a search value is stored.
	''' </summary>
	Dim txtstart1 As String
	' Search value for From
	Dim txtend1 As String
	' Search value for To
	Dim txtstart2 As String
	' Search value for From
	Dim txtend2 As String
	' Search value for To
	Dim m_bSchORConfig As Short
	''' <summary>
	''' Recordsets are Nothing until opened. The 1 suffix gives a second, independent pair alongside
	''' the first.
	''' </summary>
	Dim m_rsAllGroup As ADODB.Recordset
	Dim mRecGroupList As ADODB.Recordset
	Dim m_rsAllGroup1 As ADODB.Recordset
	Dim mRecGroupList1 As ADODB.Recordset

	''' <summary>
	''' Starts True; only the constructor sets it False, once InitializeComponent has finished.
	''' </summary>
	Dim IsInitializing As Boolean = True

	''' <summary>
	''' Page counters for tg_panel_0 and tg_panel_1 both start at 0, meaning no pages have been
	''' counted or shown yet.
	''' </summary>
	Dim totalPagesPanel1 As Integer = 0
	Dim currentPagePanel1 As Integer = 0
	Dim totalPagesPanel0 As Integer = 0
	Dim currentPagePanel0 As Integer = 0
End Class
