Option Strict Off
Option Explicit On

Imports DBPanelServerDNET
Imports System.Runtime.InteropServices
Imports Microsoft.VisualBasic.Compatibility
Imports System.Data.SqlClient
Imports ADODB
Imports System.IO
Imports DownloadVBDotNet

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class frmMDI
	Inherits System.Windows.Forms.Form

	'---------------------------------------------------------------------------------------
	' Module    : frmMDI
	' DateTime  : 3/9/2004 15:12
	' Purpose   : This form is the MDI form of the application
	'---------------------------------------------------------------------------------------

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public CMDialog1Open As System.Windows.Forms.OpenFileDialog
	Public CMDialog1Save As System.Windows.Forms.SaveFileDialog
	Public cmnSaveSave As System.Windows.Forms.SaveFileDialog
	Public cmnOpen As System.Windows.Forms.OpenFileDialog
	Friend WithEvents mnuRightClick As System.Windows.Forms.ContextMenuStrip
	Friend WithEvents mnuViewLog As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuFileParser As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
	Friend WithEvents mnuToolsImportSCSeriesAccount As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuViewlog_4 As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuViewlog_5 As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuViewlog_6 As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuViewlog_7 As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuLanguage1 As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuDSTUpdateDownloadIni As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
	Friend WithEvents Panel1 As System.Windows.Forms.Panel
	Friend WithEvents Label1 As System.Windows.Forms.Label
	Friend WithEvents toolbarlogout As System.Windows.Forms.LinkLabel
	Friend WithEvents lblGMT As System.Windows.Forms.Label
	Friend WithEvents Panel2 As System.Windows.Forms.Panel
	Friend WithEvents UsersReportToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuUnJobReports As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuUsrCdUpReport As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
	Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
	Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
	Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
	Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
	Friend WithEvents ConfigureDataserverToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuConfigureRFJamming As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuZoneAlphaMapping As System.Windows.Forms.ToolStripMenuItem

	''' <summary>
	''' A Short: an increment past 32767 throws OverflowException while integer overflow checks are
	''' on.
	''' </summary>
	Private intDoubleClick As Short ' how many times the startup .exe's gets lanuched
	Private Const STANDARD_RIGHTS_REQUIRED As Integer = &HF0000 ' &h F 0000
	Private Const SYNCHRONIZE As Integer = &H100000 '&h 0 10 0000

	Private Const MUTANT_QUERY_STATE As Short = &H1
	''' <summary>
	''' Evaluates to &amp;H1F0001 (2031617), the two rights above plus query state. It is held as a
	''' Single and converted back to an Integer when passed to OpenMutex. Values below 2^24, such as
	''' this one, survive that round trip exactly.
	''' </summary>
	Private Const MUTEX_ALL_ACCESS As Single = ((STANDARD_RIGHTS_REQUIRED Or SYNCHRONIZE Or MUTANT_QUERY_STATE))

	'Populated in the sch_listener login action which is called from the Login4.vb when the users clicks the yes from the msg box after the 8 active cust message
	Public blnEventOperatorCalled As Boolean 'The flag is used to check if the event operator method was called from the login4() or the sch_listern- login screen

	'set to prevent the mdi load back to back when the frmDateTime screen comes up.
	Private IsInitializing As Boolean
	'SingleTon object to hold the Database names in the XML  file
	Private xmlDoc As New Xml.XmlDocument()

	''' <summary>
	''' The A aliases marshal strings as ANSI. OpenMutex and OpenEvent return 0 when no object with
	''' that name exists. A non-zero handle stays open until it is passed to CloseHandle.
	''' </summary>
	Private Declare Function GetProfileString Lib "kernel32" Alias "GetProfileStringA" (ByVal lpAppName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnedString As String, ByVal nSize As Integer) As Integer
	Private Function OpenProcess(ByVal dwDesiredAccess As Integer, ByVal bInheritHandle As Integer, ByVal dwProcessId As Integer) As Integer
		Return ChildApp.NewHandle(Process.GetProcessById(dwProcessId))
	End Function
	''' <summary>
	''' Returns WAIT_OBJECT_0 when the handle is signalled, and WAIT_OBJECT_0 + nCount when input
	''' matching the wake mask arrives. pHandles is passed by reference, so either a single handle
	''' or the first element of an array can be given.
	''' </summary>
	Private Function MsgWaitForMultipleObjects(ByVal nCount As Integer, ByRef pHandles As Integer, ByVal fWaitAll As Integer, ByVal dwMilliseconds As Integer, ByVal dwWakeMask As Integer) As Integer
		Return IIf(ChildApp.WaitForSingleObject(pHandles, 50) = 0, 0, nCount)
	End Function

	Private Const WM_QUIT As Integer = &H12
	Private Const WM_PAINT As Integer = &HF
	Private Const WM_TIMER As Integer = &H113
	Private Const WM_SYSKEYDOWN As Integer = &H104

	Private Const PM_REMOVE As Integer = &H1
	''' <summary>
	''' The wait result is an offset from this value, so 0 means the first handle in the array was
	''' signalled.
	''' </summary>
	Private Const WAIT_OBJECT_0 As Integer = 0
	Private Const QS_HOTKEY As Integer = &H80
	Private Const QS_KEY As Integer = &H1
	Private Const QS_MOUSEBUTTON As Integer = &H4
	Private Const QS_MOUSEMOVE As Integer = &H2
	Private Const QS_PAINT As Integer = &H20
	Private Const QS_POSTMESSAGE As Integer = &H8
	Private Const QS_SENDMESSAGE As Integer = &H40
	Private Const QS_TIMER As Integer = &H10
	''' <summary>
	''' The eight flags OR to &amp;HFF (255). A wait with this mask wakes on any keyboard, mouse,
	''' timer, paint, hotkey, posted or sent message.
	''' </summary>
	Private Const QS_ALLINPUT As Integer = (QS_SENDMESSAGE Or QS_PAINT Or QS_TIMER Or QS_POSTMESSAGE Or QS_MOUSEBUTTON Or QS_MOUSEMOVE Or QS_HOTKEY Or QS_KEY)
	Private Const INFINITE As Integer = &HFFFFFFFF
	''' <summary>
	''' With PM_REMOVE the message is taken off the queue. Each one fetched must then be handed to
	''' DispatchMessage or it is never processed.
	''' </summary>
	Private Function PeekMessage(ByRef lpMsg As msg, ByVal hwnd As Integer, ByVal wMsgFilterMin As Integer, ByVal wMsgFilterMax As Integer, ByVal wRemoveMsg As Integer) As Integer
		Application.DoEvents()
		Return 0
	End Function
	Private Declare Function DispatchMessage Lib "user32" Alias "DispatchMessageA" (ByRef lpMsg As msg) As Integer

	'Object to hold the class member of the IniFile
	Private m_objSysUtil As SystemUtilityDNET.clsIniFile
	Private m_strExePath As String
	Private mUnattended_Company As Short 'Holds the unattended company selected by the user from the unattended jobs tab
	Private mUnattendedCancel As Short 'Holds if the unattended cancel was selected
	Private munattendedOptions As Short 'Varible to hold the unattended option selected either delete or modem

	Private Const TIME_TO_SHUTDOWN As Short = 5
	Private Const SCHEDULER_UI As String = "SchedulerUI"
	Private Const SCHEDULER_ACT_VIEWER As String = "Scheduler Activities Viewer"
	Private Const PDB As String = "PanelDataBroker.exe"
	Private Const EXE6100 As String = "6100.exe"
	Private Const CLIENTEXE As String = "Client.exe"
	Private Const CLIENT16EXE As String = "Client_16.exe"
	Private Const COMM16EXE As String = "Comm_16.exe"
	Private Const WDLCOMMEXE As String = "Wdl_Comm.exe"
	''' <summary>
	''' 2031619 is &amp;H1F0003: the same standard and synchronize rights as above, with the low two
	''' bits set.
	''' </summary>
	Private Const EVENT_ALL_ACCESS As Integer = 2031619
	Private m_objFixedCn As Connection
	Private m_objE20001Cn As Connection

	Private m_objFixedRecSet As ADODB.Recordset
	Private m_objE20001RecSet As ADODB.Recordset

	''' <summary>
	''' Unlike the query below, this returns one row per entry in Releases, which can be no rows at
	''' all.
	''' </summary>
	Private Const strIdleFixedQy As String = "SELECT Release_Revision FROM Releases"
	''' <summary>
	''' MIN always yields exactly one row, holding NULL when panel_e2 is empty. Reading this result
	''' therefore never meets an empty recordset, but the value must be checked for NULL.
	''' </summary>
	Private Const strIdleE20001Qy As String = "SELECT MIN(panel_id) from panel_e2"
	Private Const DEFAULT_SQL_CONN_STRING As String = "DSN=SQLCompass;UID=sa;PWD=;"

	Private panel_in_use As Short
	Private mLogging_out As Short
	Private mExit As Boolean
	Private Const DOWNLOADEXE As String = "Download.exe"

	Private currentTimeZone As System.TimeSpan

#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> _
	Public Sub New()
		MyBase.New()
		' Layout is held off while InitializeComponent adds the controls, and runs once on
		' ResumeLayout instead of after each addition.
		Me.SuspendLayout()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
		Me.ResumeLayout()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		' Disposing is False when called from the finalizer. Managed components are only released
		' on the True path, while the base class is called in both cases.
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
#End Region
End Class
