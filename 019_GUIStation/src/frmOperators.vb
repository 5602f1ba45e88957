' Declares the fields, controls, constants and enumerations of a Windows Forms dialog class, along
' with its designer constructor and Dispose override. The constructor builds the controls through
' InitializeComponent, and Dispose releases the components container only when the form is
' disposed explicitly. Object references for a session, a station, two operator objects and a GUI
' utility object start as Nothing, while an XmlDocument is created with each instance. Option
' Compare Text makes = and Like string comparisons in this file case-insensitive, and Option
' Strict Off permits late binding and implicit narrowing.
Option Compare Text
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class frmOperators
	Inherits System.Windows.Forms.Form
    Dim mSessionOperator As CompassStationServer.clsOperator
    Dim mobjStation As CompassStationServer.clsStation
    Dim flagUserType As Boolean
    Public WithEvents btnupdate As System.Windows.Forms.Button
    Public WithEvents btnclose As System.Windows.Forms.Button
    Public WithEvents btnAdd As System.Windows.Forms.Button
    Public WithEvents btndelete As System.Windows.Forms.Button
    Public WithEvents btnpassword As System.Windows.Forms.Button
    Public WithEvents VSEOther As System.Windows.Forms.Panel
    Public WithEvents VSESubscriber As System.Windows.Forms.Panel
    Public WithEvents VSEUser As System.Windows.Forms.Panel
    Public WithEvents cmbgroups As System.Windows.Forms.ComboBox
    Public WithEvents VSESecure As System.Windows.Forms.Panel
    Public WithEvents txtnewuserpassword As System.Windows.Forms.TextBox
    Public WithEvents txtnewuser As System.Windows.Forms.TextBox
    Public WithEvents txtnewuserpassword2 As System.Windows.Forms.TextBox
    Public WithEvents vseAdd As System.Windows.Forms.Panel
    Public WithEvents CmdImport As System.Windows.Forms.Button
    Public WithEvents CmdExport As System.Windows.Forms.Button
    Public WithEvents TxtName As System.Windows.Forms.TextBox
    Dim mobjSession As SessionServer.clsSession
    ''' <summary>
    ''' Its initializer runs right after MyBase.New and before InitializeComponent, so unlike the
    ''' other object fields here it is never Nothing once form code starts.
    ''' </summary>
    Dim xmlDoc As New System.Xml.XmlDocument
	''' <summary>
	''' Same type as mSessionOperator but a separate field, so the two may refer to different
	''' operator objects.
	''' </summary>
	Dim mDisplayOperator As CompassStationServer.clsOperator
    Dim mobjGUI As GUIUtility.clsGUIUtils
    Public WithEvents lstOperators As System.Windows.Forms.ListBox
    Public WithEvents timerLstOperators As System.Windows.Forms.Timer
    Dim mDisplaying_user_privileges As Short
    ''' <summary>
    ''' A Short rather than a Boolean so it can hold the changes_made values, where yes is -1, the
    ''' number CShort(True) yields.
    ''' </summary>
    Dim Privilig_changes_made As Short
    Dim LstOpKeyLastTime As Double ' type-ahead in the operators list
    Dim LstOpKeyString As String
    ''' <summary>
    ''' no = 0 and yes = -1 equal CShort(False) and CShort(True), so a Short flag assigned from a
    ''' Boolean compares equal to these members.
    ''' </summary>
    Enum changes_made
        no = 0
        yes = -1
    End Enum
    Enum SecurityOptionEnum
        SECURITY_OPTION_ALLOW_UPDATE_OPERATOR = 1
    End Enum
    Dim fromCloseButton As Short
    ''' <summary>
    ''' Two separate zero-based numbering sets: A_ values run 0 to 10 and S_ values 0 to 5. Values
    ''' repeat across the sets (A_Convert and S_Edit are both 1), so a value means something only
    ''' together with its set.
    ''' </summary>
    Private Const A_Admin As Short = 0
    Private Const A_Convert As Short = 1
    Private Const A_Purge As Short = 2
    Private Const A_Print As Short = 3
    Private Const A_Zone As Short = 4
    Private Const A_History As Short = 5
    Private Const A_Template As Short = 6
    Private Const A_ViewCSID As Short = 7
    Private Const A_ChangeCSID As Short = 8
    Private Const A_ImportSubscriber As Short = 9
    Private Const A_Communications As Short = 10
    Private Const S_Add As Short = 0
    Private Const S_Edit As Short = 1
    Private Const S_Delete As Short = 2
    Private Const S_Panel As Short = 3
    Private Const S_Migrate As Short = 4
    Private Const S_ImportExport As Short = 5
    Dim nActiveRelease As Short
    Dim bIsInPasswordScreen As Boolean
    ''' <summary>
    ''' Declared without bounds, so it is Nothing until a ReDim or an assignment gives it storage;
    ''' indexing it before then raises a NullReferenceException.
    ''' </summary>
    Dim arrPrivileges() As Short
    ''' <summary>
    ''' Raised with RaiseEvent; if no handler is attached, raising it does nothing.
    ''' </summary>
    Public Event EventOperatorUpdate As EventOperatorUpdateEventHandler
    Public WithEvents VSeCurrent As System.Windows.Forms.Panel
    Public WithEvents LblSaveChanges As System.Windows.Forms.Label
    Public WithEvents vseForm As System.Windows.Forms.Panel
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents Label8 As System.Windows.Forms.Label
    Public WithEvents Label7 As System.Windows.Forms.Label
    Public WithEvents Label6 As System.Windows.Forms.Label
    Public WithEvents Label5 As System.Windows.Forms.Label
    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents Label9 As System.Windows.Forms.Label
    Public WithEvents VSEPanelApplication As System.Windows.Forms.Panel
    Public WithEvents Label10 As System.Windows.Forms.Label
    Public WithEvents btnCancel As System.Windows.Forms.Button
    Public WithEvents chkuser_code_modify As System.Windows.Forms.CheckBox
    Public WithEvents chkuser_code_add As System.Windows.Forms.CheckBox
    Public WithEvents chkuser_code_view As System.Windows.Forms.CheckBox
    Public WithEvents chkuser_enabled As System.Windows.Forms.CheckBox
    Public WithEvents _chkSubAccess_1 As System.Windows.Forms.CheckBox
    Public WithEvents _chkSubAccess_0 As System.Windows.Forms.CheckBox
    Public WithEvents _chkSubAccess_2 As System.Windows.Forms.CheckBox
    Public WithEvents _chkSubAccess_5 As System.Windows.Forms.CheckBox
    Public WithEvents _chkSubAccess_3 As System.Windows.Forms.CheckBox
    Public WithEvents _chkSubAccess_4 As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' Fifteen boxes numbered 0 to 14, four more than the eleven A_ values.
    ''' </summary>
    Public WithEvents _chkOtherAccess_0 As System.Windows.Forms.CheckBox
    Public WithEvents _chkOtherAccess_1 As System.Windows.Forms.CheckBox
    Public WithEvents _chkOtherAccess_13 As System.Windows.Forms.CheckBox
    Public WithEvents _chkOtherAccess_11 As System.Windows.Forms.CheckBox
    Public WithEvents _chkOtherAccess_10 As System.Windows.Forms.CheckBox
    Public WithEvents _chkOtherAccess_9 As System.Windows.Forms.CheckBox
    Public WithEvents _chkOtherAccess_8 As System.Windows.Forms.CheckBox
    Public WithEvents _chkOtherAccess_7 As System.Windows.Forms.CheckBox
    Public WithEvents _chkOtherAccess_6 As System.Windows.Forms.CheckBox
    Public WithEvents _chkOtherAccess_5 As System.Windows.Forms.CheckBox
    Public WithEvents _chkOtherAccess_4 As System.Windows.Forms.CheckBox
    Public WithEvents _chkOtherAccess_3 As System.Windows.Forms.CheckBox
    Public WithEvents _chkOtherAccess_2 As System.Windows.Forms.CheckBox
    Public WithEvents _chkOtherAccess_12 As System.Windows.Forms.CheckBox
    Public WithEvents _chkOtherAccess_14 As System.Windows.Forms.CheckBox
    Public WithEvents lbUserType As System.Windows.Forms.Label
    Public WithEvents TxtBxUserType As System.Windows.Forms.TextBox
    Public WithEvents lbUsrType As System.Windows.Forms.Label
    Public WithEvents CmbBxUserType As System.Windows.Forms.ComboBox
    Public WithEvents PanelControls As System.Windows.Forms.Panel
    Public WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
    Public WithEvents chkuser_code_add_modify_without_view As System.Windows.Forms.CheckBox
#Region "Windows Form Designer generated code "
	''' <summary>
	''' The control fields stay Nothing until InitializeComponent returns, so code that reads them
	''' must run after this call. DebuggerNonUserCode makes the debugger step over this constructor.
	''' </summary>
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		' Disposing is True for an explicit Dispose call and False from the finalizer; components
		' is released only in the first case, while MyBase.Dispose runs in both.
		If Disposing Then
			' Guards against components being Nothing, which it is until something assigns it.
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	''' <summary>
	''' Plain Public fields without WithEvents, so their events can be wired only with AddHandler,
	''' not with Handles clauses.
	''' </summary>
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public CMDialog1Open As System.Windows.Forms.OpenFileDialog
	Public CMDialog1Save As System.Windows.Forms.SaveFileDialog
#End Region
End Class
