Option Strict Off
Option Explicit On
Imports ADODB
Imports System.Xml
Imports System.Runtime.InteropServices
Imports System.Drawing.Printing
Imports DownloadNG.Model 
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Friend Class Frmcustomer
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	''' <summary>
	''' Runs after the field initializers below, which VB executes right after MyBase.New(), so the
	''' control arrays already exist when they are filled here. Layout is suspended while the
	''' designer controls are created and wired into the arrays, then resumed once. The MDI parent
	''' is assigned only after layout has resumed.
	''' </summary>
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		Me.SuspendLayout()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
		' Each array slot takes the designer control with the same suffix, so code elsewhere can
		' work with these buttons by index instead of by name.
		cmdrefresh(0) = cmdrefresh_0
		cmdrefresh(1) = cmdrefresh_1
		_CSDate_0 = CSDate_0
		_CSDate_1 = CSDate_1
		optView(0) = optView_0
		optView(1) = optView_1
		optView(2) = optView_2
		cmdPrevPage(0) = cmdPrevPage_0
		cmdPrevPage(1) = cmdPrevPage_1
		cmdPrevPage(2) = cmdPrevPage_2
		cmdPrevPage(3) = cmdPrevPage_3
		cmdPrevPage(4) = cmdPrevPage_4
		' Layout is resumed only after every array slot is filled, so the suspended layout covers
		' the whole setup.
		Me.ResumeLayout()
		' The form opens as a child of the main window (frmMDI's default instance, already shown).
		' When the flag is set, no MDI parent is assigned here.
		If Not GLOBAL_Renamed.blnPriroza Then
			MdiParent = My.Forms.frmMDI
		End If
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		' The component container is disposed only on an explicit Dispose call (Disposing = True),
		' never on the finalizer path; the base form is disposed in both cases.
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents timerPanelOpen As System.Windows.Forms.Timer
    Friend WithEvents vsElastic2 As System.Windows.Forms.Panel
    Friend WithEvents tg_customer As System.Windows.Forms.DataGridView
    Friend WithEvents VsElasticForm As System.Windows.Forms.Panel
    Friend WithEvents BindingSource1 As System.Windows.Forms.BindingSource
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents txtstatusgrp As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents tg_group As System.Windows.Forms.DataGridView
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents lblNoRecords As System.Windows.Forms.Label
    Public WithEvents cmdPrevPage_4 As System.Windows.Forms.Button
    Friend WithEvents lblLastCommunication As System.Windows.Forms.Label
    Friend WithEvents txtLastCommunication As System.Windows.Forms.Label
    Friend WithEvents txtRecordPos As System.Windows.Forms.Label
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents Panel7 As System.Windows.Forms.Panel
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel8 As System.Windows.Forms.Panel
    Friend WithEvents Panel9 As System.Windows.Forms.Panel
    Friend WithEvents Panel10 As System.Windows.Forms.Panel
    Friend WithEvents Panel11 As System.Windows.Forms.Panel
    Friend WithEvents Panel12 As System.Windows.Forms.Panel
    Friend WithEvents Panel13 As System.Windows.Forms.Panel
    Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker
    Friend WithEvents PrintDocument1 As System.Drawing.Printing.PrintDocument
    Friend WithEvents panelDB As System.Windows.Forms.Panel
    Friend WithEvents lblSDB As System.Windows.Forms.Label
	Friend WithEvents CmbSwitchDB As System.Windows.Forms.ComboBox
	Friend WithEvents cmdDbRefresh As System.Windows.Forms.Button
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
#End Region 
    ''' <summary>
    ''' Column names the user can sort by.
    ''' </summary>
    Dim listSortColumns As New List(Of String)
    ''' <summary>
    ''' The user's last sort column and direction. An empty string means no user sort has been
    ''' chosen yet.
    ''' </summary>
    Private userSortedColumnName As String = String.Empty
    Private userSoretedOrder As String = String.Empty
    ''' <summary>
    ''' Starts at -1, which no DataGridView row index can take, so it reads as "no row selected
    ''' yet".
    ''' </summary>
    Private userSelectedRowIndex As Integer = -1

    ''' <summary>
    ''' VB array bounds are upper indexes, so Button(1) holds two slots (0 and 1), matching the two
    ''' buttons wired in the constructor.
    ''' </summary>
    Dim cmdrefresh() As System.Windows.Forms.Button = New System.Windows.Forms.Button(1) {}
    Dim CSDate() As System.Windows.Forms.DateTimePicker = New System.Windows.Forms.DateTimePicker(1) {}
    ''' <summary>
    ''' RadioButton(2) gives three slots, 0 to 2, one for each optView control set in the
    ''' constructor.
    ''' </summary>
    Dim optView() As System.Windows.Forms.RadioButton = New System.Windows.Forms.RadioButton(2) {}

    ''' <summary>
    ''' Button(4) gives five slots, indexes 0 to 4, matching cmdPrevPage_0 through cmdPrevPage_4.
    ''' </summary>
    Dim cmdPrevPage() As System.Windows.Forms.Button = New System.Windows.Forms.Button(4) {}
    Dim nCountPA As Short
    Dim xmlDoc As XmlDocument = New XmlDocument
    Dim m_GroupStatus As Short
    Dim indexView As Short
    Const UIF_ENABLEALLCOMMANDS As Integer = 10016
    Const UIFID_DISABLEDLACCESSDATA As Integer = 10011
    Const UIFID_DISABLEFIRETEST As Integer = 10009
    Const UIFID_DOWNLOADACCESSWARNING As Integer = 10002
    Const UIFID_NOECPLOG As Integer = 10005
    Const UIFID_NOELOG As Integer = 10022
    Const UIFID_ENABLEEVENTLOGTEST As Integer = 10001
    Const UIFID_NOALARMLOG As Integer = 10004
    Const UIFID_NOFIRELOG As Integer = 10003
    Const UIFID_TELESMART As Integer = 18
    Dim blnAdd As Boolean
    '--- flag to indicate whether or not the grid layout should be changed
    '---  this form is loaded from the recordset
    Dim blnGridLayoutFromRecset As Boolean

    ''' <summary>
    ''' The view codes 0 to 2 fall inside the index range of the three-slot optView array.
    ''' </summary>
    Const NORMAL_VIEW As Short = 0
    Const BATCH_VIEW As Short = 1
    Const UNSOLICITED_VIEW As Short = 2
    Dim mCurrentCustomerView As Short
    Dim mRcvr_sql As String

    ''' <summary>
    ''' -2 is kept apart from the non-negative values and from -1, so it cannot clash with a real
    ''' value or a "none selected" marker.
    ''' </summary>
    Const NO_PANEL_INFO_YET As Short = -2
    Dim lPtrId As Integer

    'START Enum Variables (added here to avoid error messages)
    Const MODE_NORMAL As Short = 1
    Const MODE_UNATTENDED As Short = 2
    Const MODE_PC_BATCHES As Short = 3


    ''' <summary>
    ''' Delete choices are numbered 0 to 8 with no gaps.
    ''' </summary>
    Const Delete_Selected_Job As Short = 0
    Const Delete_Displayed_Jobs As Short = 1
    Const Delete_All As Short = 2
    Const Delete_Pending As Short = 3
    Const Delete_PC_Inititated As Short = 4
    Const Delete_Panel_Initiated As Short = 5
    Const Delete_Finished As Short = 6
    Const Delete_Failed As Short = 7
    Const Delete_Expired As Short = 8

    'END Enum Variables (added here to avoid error messages)
    Dim mtg_Customer_Mode As Short
    Dim mPC_Batches_mode As Short
    ''' <summary>
    ''' Paging state for the group grid (Gp suffix): start and end record numbers, page number,
    ''' total record count, remainder and total page count.
    ''' </summary>
    Dim intGoNextLastGp As Short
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
    ''' Paging state for the MI and St listings, kept apart from the group-grid counters above so
    ''' each list keeps its own position.
    ''' </summary>
    Dim intGoNextLastMI As Short
    Dim lngStartNumMI As Integer
    Dim lngEndNumMI As Integer
    Dim intCounterst As Integer 'added
    Dim intGoNextLastSt As Short
    Dim lngStartNumSt As Integer 'added
    Dim lngEndNumSt As Integer 'added
    Dim intCheckButtons As Short
    Dim g_nPGrpPageNo As Short

    Dim opennewform As Short
    Dim statusflag As Short
    Dim moreinfo As Short

    ''' <summary>
    ''' ADODB field and recordset references for the group list. They stay Nothing until assigned
    ''' elsewhere.
    ''' </summary>
    Dim fldGrpStatus As Field
    Dim fldGrpName As Field
    Dim fldGrpID As Field
    Dim m_rsAllGroup As Recordset
    Dim mRecGroupList As Recordset
    ''' <summary>
    ''' A DataSet created with the form, alongside the ADODB recordset above.
    ''' </summary>
    Dim mRecGroupList_new As New DataSet
    Dim sqlcount As String

    Dim lngModPageSt As Integer
    Dim lngPageNost As Integer
    Dim Records_CountSt As Integer
    Dim lngModst As Integer
    Dim lngTotalPagesSt As Integer
    Dim lngStartNum As Integer
    Dim lngEndNum As Integer
    Dim intGoNextLast As Short

    Dim intCounterMI As Integer

    Dim sqlCountMI As String
    Dim Records_CountMI As Integer
    Dim lngModMI As Integer
    Dim lngModPagemi As Integer
    Dim lngPageNoMI As Integer
    Dim lngTotalPagesMI As Integer
    Dim intsortMI As Short
    Dim intCheckMI As Short
    Dim intCheckButtonsMI As Short


    Dim sqlCountGp As String 'this must be used everywhere
    Dim intsortGp As Short
    Dim intCheckGp As Short
    Dim intCheckButtonsGp As Short

    Dim m_lAccountInUse As Integer
    Dim blnHeader As Boolean
    Dim m_rsAllSubscribers As Recordset
    Dim mRecSubscriberList As Recordset
    Dim mrecCommand As Recordset
    ''' <summary>
    ''' DataSets created with each form instance, so they are never Nothing when first read.
    ''' </summary>
    Dim m_rsAllSubscribers_pri As New DataSet
    Dim mRecSubscriberList_pri As New DataSet
    Dim recsubscribersClone_pri As New DataSet
    Dim mSelectedAccountId As Integer
    Dim mSelectedRevID As Integer
    ''' <summary>
    ''' 0 until an account is chosen for refresh.
    ''' </summary>
    Dim mSelectedAccountIDforRefresh As Integer = 0 'Added IR 4800
    Dim mSelectedmode As Integer = 0
	Dim bIsPiranha As Boolean

	Dim recsubscribersClone As Recordset

	Dim fldRcvr As Field
	Dim fldAccountNum As Field
	Dim fldPTRID As Field
	Dim fldDownDate As Field
	Dim fldUpDate As Field
	Dim fldAccountid As Field

    Dim mLastCriteria As New clsSort
    ''' <summary>
    ''' The user-field column indexes come right after each other: COL_U1 is 7 and COL_U2 is 8, so
    ''' moving one means checking the other.
    ''' </summary>
    Const COL_U1 As Short = 7 'SCR 38025 - Change column # from 6 to 7 since links field is added in grid
    Const COL_U2 As Short = 8
    Dim muser_field1 As String
    Dim muser_field2 As String

    ' b16637 - Variables added to to store the number of subscriber
    ' records displayed after Normal Mode screen is being refreshed.
    Dim TotalRowCount As Integer = 0
    ' b16637 - End of changes
    Dim LowerBoundary As Integer = 0
    ''' <summary>
    ''' Both boundaries start at 0 before any page has been shown.
    ''' </summary>
    Dim UpperBoundary As Integer = 0

    ' b8675 - Declaration Changes of Paging Functionality
    Dim index As Short = 0
    ' End of Changes

    ' b32930 - Start, Variable to determine if all subs displayed
    Dim allsub As Boolean = True
    ' b32930 - End change.
    Dim mLoadingForm As Short

    Dim mOldIndex As Short
    Dim mSubscriberPanelCount As Integer

    Dim m_bHideMsg As Boolean

    '       Grid Macro Variables
    '-- Used by Grid Macro function
    Dim intLIndex As Short   '-- loop index

    ''' <summary>
    ''' Prompt text, kept in one constant so comparisons against it and the text shown on screen
    ''' stay the same.
    ''' </summary>
    Const SEL_PANEL_TO_SEARCH As String = "Select a Panel to Search for.."

    Dim strOldCriteria As String

    ''' <summary>
    ''' Public company ID constants that other code can reach through this form.
    ''' </summary>
    Public Const NORVIBEX_CMPY_ID As Short = 1
    Public Const FIRST_ALERT_CMPY_ID As Short = 2
    Public Const AUSTRATIA_CMPY_ID As Short = 21
    Public Const APEX_CMPY_ID As Short = 4

    Private mPanelApp As clschildApp


    Private mOpenSubscriber As PanelServer.clsSubscriber
    Private mOpenSite As PanelServer.clsSiteDetails
	Dim mCancel As Short
	Dim mDeleteOptions As Short
    Dim mColumnLayout() As colDisplayStruct
	Dim mValidLayout As Short
	''' <summary>
	''' File name used when the grid layout is saved or loaded.
	''' </summary>
	Const LAYFNAME As String = "SaveLayoutRed.grx"

	Const LOGTYPE_EVENTLOG As Integer = 5 'COMMANDVIEWLOG
	Const LOGTYPE_EVENTLOG_PIRANHA As Integer = 2
	Const EVTLOG_MODE_DATABASE As Integer = 1

	''' <summary>
	''' The "A" alias binds the ANSI form of the Win32 call. It takes a MSG structure filled by
	''' PeekMessage and sends it to the window procedure.
	''' </summary>
	Private Declare Function DispatchMessage Lib "user32"  _
 Alias "DispatchMessageA" (ByRef lpMsg As msg) As Integer


	''' <summary>
	''' Together with DispatchMessage, this allows a manual message pump. The last argument takes
	''' PM_REMOVE or PM_NOREMOVE.
	''' </summary>
	Private Declare Function PeekMessage Lib "user32"  _
 Alias "PeekMessageA" (ByRef lpMsg As msg, ByVal hwnd As Integer, _
 ByVal wMsgFilterMin As Integer, ByVal wMsgFilterMax As Integer, _
 ByVal wRemoveMsg As Integer) As Integer

	Private Declare Function OpenProcess Lib "kernel32"  _
 (ByVal dwDesiredAccess As Integer, ByVal bInheritHandle As Integer, _
 ByVal dwProcessId As Integer) As Integer

	''' <summary>
	''' Waits on nCount handles starting at pHandles, and also wakes when input matching dwWakeMask
	''' arrives. A return of WAIT_OBJECT_0 + nCount means input arrived rather than a handle being
	''' signalled.
	''' </summary>
	Private Declare Function MsgWaitForMultipleObjects Lib "user32"  _
 (ByVal nCount As Integer, ByRef pHandles As Integer, ByVal fWaitAll As Integer, _
 ByVal dwMilliseconds As Integer, ByVal dwWakeMask As Integer) As Integer

	''' <summary>
	''' Both abandoned-wait constants are &amp;H80, so comparing against either gives the same
	''' result.
	''' </summary>
	Private Const WAIT_ABANDONED As Integer = &H80

	Private Const WAIT_ABANDONED_0 As Integer = &H80 'YWait for 0 object abandoned

	''' <summary>
	''' -1 is the signed Integer view of the all-ones failure code returned by the wait functions.
	''' </summary>
	Private Const WAIT_FAILED As Integer = -1 'Y
	Private Const WAIT_IO_COMPLETION As Integer = &HC0 'NO

	Private Const WAIT_OBJECT_0 As Integer = 0 'Y

	''' <summary>
	''' Return value when the handle at index 1 of the array is signalled (WAIT_OBJECT_0 + 1).
	''' </summary>
	Private Const WAIT_OBJECT_1 As Integer = 1 'Y

	Private Const WAIT_TIMEOUT As Integer = &H102 'NO

	Private Const INFINITE As Integer = &HFFFF

	Private Const QS_HOTKEY As Integer = &H80

	Private Const QS_KEY As Integer = &H1

	Private Const QS_MOUSEBUTTON As Integer = &H4

	Private Const QS_MOUSEMOVE As Integer = &H2

	Private Const QS_PAINT As Integer = &H20

	Private Const QS_POSTMESSAGE As Integer = &H8

	Private Const QS_SENDMESSAGE As Integer = &H40

	Private Const QS_TIMER As Integer = &H10

	''' <summary>
	''' Worked values: QS_MOUSE = 2 Or 4 = 6, and QS_INPUT = 6 Or 1 = 7.
	''' </summary>
	Private Const QS_MOUSE As Integer = QS_MOUSEMOVE Or QS_MOUSEBUTTON

	Private Const QS_INPUT As Integer = QS_MOUSE Or QS_KEY

	''' <summary>
	''' 7 Or 8 Or 16 Or 32 Or 128 gives 191 (&amp;HBF). QS_SENDMESSAGE is left out of this mask.
	''' </summary>
	Private Const QS_ALLEVENTS As Integer = QS_INPUT Or QS_POSTMESSAGE Or _
			QS_TIMER Or QS_PAINT Or QS_HOTKEY

	''' <summary>
	''' Adds QS_SENDMESSAGE to the rest: 64+32+16+8+4+2+128+1 = 255 (&amp;HFF).
	''' </summary>
	Private Const QS_ALLINPUT As Integer = QS_SENDMESSAGE Or QS_PAINT _
			Or QS_TIMER Or QS_POSTMESSAGE Or QS_MOUSEBUTTON _
			Or QS_MOUSEMOVE Or QS_HOTKEY Or QS_KEY

	Private Const WM_QUIT As Integer = &H12

	Private Const WM_PAINT As Integer = 15

	Private Const WM_TIMER As Integer = &H113

	Private Const WM_SYSKEYDOWN As Integer = &H104 'Not needed

	''' <summary>
	''' PM_REMOVE takes the message off the queue. PM_NOREMOVE only looks at it and leaves it
	''' queued.
	''' </summary>
	Private Const PM_REMOVE As Integer = &H1

	Private Const PM_NOREMOVE As Integer = &H0

	Private Const ExitEventlogApp As String = "ExitEventLogApplication_01"
	''' <summary>
	''' The DLL is loaded on the first call, not when the form is built, so a bad relative path
	''' fails only when SetDSNDatabase is first called.
	''' </summary>
	Private Declare Function SetDSNDatabase Lib "..\DLL\InstallationUtil.dll" (ByVal strDSN As String, ByVal strDatabase As String) As Integer
	''' <summary>
	''' Win32 access-mask value covering all standard rights.
	''' </summary>
	Private Const STANDARD_RIGHTS_ALL As Integer = &H1F0000

	'**************Paging functionality

	Dim NavClicked As String = ""
	Dim RecordID1 As String = ""
	Dim RecordID2 As String = ""
	''' <summary>
	''' Paging starts on page 1. The record IDs above start empty, meaning no page boundary has been
	''' recorded yet.
	''' </summary>
	Dim CurrentPage As Integer = 1
	Dim x1 As Single
	Dim y1 As Single
	Dim dt_Customers As DataTable
	Dim datarows As DataGridViewSelectedRowCollection
	Dim selSortItem As String
	''' <summary>
	''' Stays False until the form has finished loading, so code can tell load-time events apart
	''' from user actions.
	''' </summary>
	Dim blnAfterLoad As Boolean = False
	Dim numLstResultsCount As Integer = 0
	Dim numPageNumber As Integer = 0
	Dim int_index As Short

    Dim int_index_mdll As Short

    Dim objSubscriberTools As GUISubscriberTools.clsSubscriberTools

    Dim LockOut As Short
	Dim blnDelSubClick As Boolean
    ''' <summary>
    ''' Each customer form creates its own progress-bar form when it is constructed. The close
    ''' delegate below stays Nothing until it is assigned.
    ''' </summary>
    Private frmProgressBar As New FrmProgressBar
    Private delegateCloseProgressBar As CloseProgressBar
End Class
