' Declares the controls and private state of a designer-built Windows Forms form that is hosted as
' an MDI child. It has a template grid, a list control and navigation and edit buttons inside
' nested split containers and panels. The state fields hold ADODB recordsets, DataSets, a DataView
' and page and boundary counters, none of which are read in this code. Construction builds the
' controls first, then attaches the form to the application's MDI parent.
Option Strict Off
Option Explicit On

Imports ADODB
Imports PanelServer.Support
Imports PanelServer.KeyNameEnum
Imports System.Xml
Imports PanelsListBox

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class frmTemplates
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents txtRecordPos As System.Windows.Forms.TextBox
    Public WithEvents timerPanelOpen As System.Windows.Forms.Timer
    Public WithEvents cmdCopyToTemplate As System.Windows.Forms.Button
    Public WithEvents cmdaddTemplate As System.Windows.Forms.Button
    Public WithEvents cmddelete As System.Windows.Forms.Button
    Public WithEvents cmdclose As System.Windows.Forms.Button
    Public WithEvents cmdTemplateModify As System.Windows.Forms.Button
    Public CMDialog1Open As System.Windows.Forms.OpenFileDialog
    Public CMDialog1Save As System.Windows.Forms.SaveFileDialog
    Public WithEvents cmdPrevPage As System.Windows.Forms.Button
    Public WithEvents cmdrefresh As System.Windows.Forms.Button
    Friend WithEvents tg_templates As System.Windows.Forms.DataGridView
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ctlSingleList1 As PanelsListBox.ctlSingleList
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel7 As System.Windows.Forms.Panel
    Friend WithEvents lblrecodpos As System.Windows.Forms.Label
    Friend WithEvents Panel8 As System.Windows.Forms.Panel
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer

	''' <summary>
	''' Blocks the calling thread for the given number of milliseconds, so a call on the UI thread
	''' freezes the form for that long.
	''' </summary>
	Private Declare Sub Sleep Lib "kernel32" (ByVal dwMilliseconds As Integer)
	
	Private blnHeader As Boolean
	
	
	Private mSelectedTemplateAccountId As Integer
	
	Private mrecTemplateSubscribers As ADODB.Recordset
	
	Private mrecTemplateSubscribers_pri As System.Data.DataSet
	''' <summary>
	''' Created with the form, so this is never Nothing before it is first used.
	''' </summary>
	Private dt_templates As New System.Data.DataTable
	Private mrecTemplateSubscribersCurrent_pri As DataSet

	Private recTemplatesClone As ADODB.Recordset
	Private Currentrow_tmp As Integer
	Private fldBusiness As ADODB.Field
	Private fldPanelId As ADODB.Field
	Private fldAccountid As ADODB.Field
	Private fldPTRID As ADODB.Field
	
	''' <summary>
	''' Fixed zero-based indexes 0 and 1, which would address the first and second columns when used
	''' as column positions.
	''' </summary>
	Private Const COL_TEMPLATENAME As Short = 0
	Private Const COL_PANELTYPE As Short = 1
	Private xmlDoc As New XmlDocument
	Private mPanelTemplateApp As clschildApp
	Private mOpenSubscriber As PanelServer.clsSubscriber
	Private m_bHideMsg As Boolean
	
	Private Const PAGE_SIZE As Integer = 1024
	' currently used for the sort criteria
	Private mLastCriteria As New clsSort

	'Array of Subscriber Info not just current page of records
	Private mrecTemplateSubscribersCurrent As ADODB.Recordset
	'Page Number Currently being displayed.
	Private templatePageNo As Short
	'Total # of Pages in Recordset
	Private templateMaxPageNo As Short
	'# of available templates
	Private mTemplateCount As Short
	
	Private Const SEL_PANEL_TO_SEARCH As String = "Select a Panel to Search for.."
	
	Private Const INVALID_PAGE_DISPLAY_FIRST As String = "Invalid Page Number Specified. Displaying the First Page..."
	Private Const INVALID_PAGE_DISPLAY_LAST As String = "Invalid Page Number Specified. Displaying the Last Page..."
	
	
	
	Private blnDelSubClick As Boolean
	
	Private lPtrId As Integer


    ''' <summary>
    ''' Created with the form. CurrentPage starts at 1 while pages and both boundaries start at 0,
    ''' so they read as unset until something assigns them.
    ''' </summary>
    Private DgView As New System.Data.DataView
    Private NavClicked As Short = 0
    Private RecordID1 As String = ""
    Private RecordID2 As String = ""
    Private CurrentPage As Integer = 1
    Private pages As Integer = 0
    Private LowerBoundary As Integer = 0
    Private UpperBoundary As Integer = 0

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        ' The base constructor must run before InitializeComponent. InitializeComponent must run
        ' before MdiParent is set, so that the child's controls exist when it is attached.
        MyBase.New()
        InitializeComponent()
        ' My.Forms returns the default instance and creates it if none exists, so the parent form
        ' is always available here.
        Me.MdiParent = My.Forms.frmMDI
        ' Shows the MDI parent so that this child has a visible container to appear in.
        My.Forms.frmMDI.Show()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        ' Disposing is True only on an explicit Dispose call. The components container is released
        ' only then, and only when the designer created it.
        If Disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' Runs on both paths, so the base form always releases its own resources.
        MyBase.Dispose(Disposing)
    End Sub

End Class
