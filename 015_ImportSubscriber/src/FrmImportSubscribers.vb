' Declares the controls of a Windows Forms dialog for importing subscribers, together with the
' private state that the rest of the class works from. Option Strict Off allows late binding and
' implicit narrowing conversions anywhere in the class. The constructor builds the controls
' through InitializeComponent, and Dispose releases the designer's component container before the
' base form cleans up. Some fields are created along with the form through New, while the others
' stay Nothing or zero until they are assigned.
Option Strict Off
Option Explicit On

Imports System.Windows.Forms
Imports System.Xml
Imports ADODB
Imports VB = Microsoft.VisualBasic
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Imports Microsoft.VisualBasic.Compatibility
Imports IMPORT

<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class FrmImportSubscribers
    Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code "
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents _mnuImportAction_1 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents _mnuImportAction_2 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents _mnuImportAction_3 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents _mnuImportAction_4 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents _mnuImportAction_5 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuImportSelAction As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuActionSkipFile As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuOptions As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MainMenu1 As System.Windows.Forms.MenuStrip
    Public WithEvents cmdAdvOptions As System.Windows.Forms.Button
    Public WithEvents chkIgnoreFirst As System.Windows.Forms.CheckBox
    Public WithEvents txtAcct As System.Windows.Forms.TextBox
    Public WithEvents cmdClear As System.Windows.Forms.Button
    Public WithEvents lblDeleted As System.Windows.Forms.Label
    Public WithEvents LblRecord As System.Windows.Forms.Label
    Public WithEvents LblAdded As System.Windows.Forms.Label
    Public WithEvents LblUpdated As System.Windows.Forms.Label
    Public WithEvents LblAccountNumber As System.Windows.Forms.Label
    Public WithEvents LblReceiverGroup As System.Windows.Forms.Label
    Public WithEvents VSEProgress As System.Windows.Forms.Panel
    Public WithEvents CmbImportSources As System.Windows.Forms.ComboBox
    Public WithEvents BtnImport As System.Windows.Forms.Button
    Public WithEvents BtnClose As System.Windows.Forms.Button
    Public CMDialog1Open As System.Windows.Forms.OpenFileDialog
    Public WithEvents lblAcct As System.Windows.Forms.Label
    Public WithEvents lblEscape As System.Windows.Forms.Label
    Public WithEvents VSEForm As System.Windows.Forms.Panel
    ''' <summary>
    ''' The VB6 compatibility ToolStripMenuItemArray lets menu items be handled as an indexed
    ''' control array, so one event handler can serve every item and tell them apart by index.
    ''' </summary>
    Public WithEvents mnuImportAction As Microsoft.VisualBasic.Compatibility.VB6.ToolStripMenuItemArray
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents CtlSingleList1 As PanelsListBox.ctlSingleList
    Friend WithEvents ImportProgressBar As System.Windows.Forms.ProgressBar
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        ' The base Form has to be constructed before InitializeComponent creates child controls
        ' and adds them to it.
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        ' Disposing is True only for an explicit Dispose call. A finalizer call passes False, and
        ' then managed objects such as the container must not be touched.
        If Disposing Then
            ' The container is Nothing when the designer created no components that need one, so
            ' it is checked before use.
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        ' Runs whether Disposing is True or False, so the form's own window handle and controls
        ' are always released.
        MyBase.Dispose(Disposing)
    End Sub
#End Region

    Private m_nDefaultImportAction As Short
    Private Number_of_fields As Short
    Private Receiver_group_Pos As Short
    Private Account_number_Pos As Short
    Private Panel_phone_Pos As Short
    Private Panel_name_Pos As Short
    Private mIn_trans_Delimited As Short
    Private mImportActionPosition As Short
    ''' <summary>
    ''' Created empty along with the form. It holds no nodes until something loads or builds XML
    ''' into it.
    ''' </summary>
    Private xmlDoc As New XmlDocument
    Private InProgress As Short
    ''' <summary>
    ''' VB.NET Long is 64-bit, unlike the 16-bit Short fields around it.
    ''' </summary>
    Private recCount As Long
    Private Cancel_flag As Short
    ''' <summary>
    ''' A class-level Dim is Private, the same as the fields declared Private.
    ''' </summary>
    Dim tempRec As Long
    Private Initial_directory As String
    ''' <summary>
    ''' False is already the Boolean default, so the initializer only makes the starting state
    ''' explicit.
    ''' </summary>
    Dim bIsPAC As Boolean = False
    Private rsEx As New DBPanelServerDNET.clsDisconnectedRecordset
    Private objClsImport As New DBPanelServerDNET.DBImportDefinition
    Private rsImport As New ADODB.Recordset
    ''' <summary>
    ''' Declared without New, unlike rsImport and m_rsRecordset, so it stays Nothing until assigned
    ''' and must be checked before use.
    ''' </summary>
    Private MrecSiteDetail As Recordset
    Dim m_rsRecordset As New ADODB.Recordset
    Dim mFileType As Short
    Dim intNoFields As Short
    ''' <summary>
    ''' Dynamic arrays stay Nothing until a ReDim sizes them, so reading UBound before that throws.
    ''' </summary>
    Private Import_source_receiver_group_info() As Receiver_group_info_structure
    Private ImpFStr() As Import_fields_structure
    Dim last_panel_name_id As Integer
    Dim Last_Panel_type_rev_ID As Integer
    Private bIsImpSubStop As Boolean
    Private MobjSubscriber As New PanelServer.clsSubscriber
    ''' <summary>
    ''' Stays Nothing until assigned, whereas MobjSubscriber is created along with the form.
    ''' </summary>
    Private MobjSiteDetail As PanelServer.clsSiteDetails

    Private Const LEN_MAX_SUFFIX As Short = 7
    Private Const LEN_MAX_PREFIX As Short = 3
    ''' <summary>
    ''' Like the other dynamic arrays here, it has no elements until a ReDim sizes it.
    ''' </summary>
    Private m_ArrRecvrAcctRange() As global_Renamed.RecvrAcctRange
    Private m_bAdvOptions As Boolean
    ''' <summary>
    ''' Declared without New, so no FIXEDOSLib Application object exists until one is assigned.
    ''' </summary>
    Private m_objFixedApp As FIXEDOSLib.Application
    Private strSprint As String
    Private mFileName As String
    Private blnIsProcessing As Boolean
    Private blnCancelProcessing As Boolean
    Private blnFirstRecord_Ignore As Boolean
    Dim blnVsAwkScanFailedMsgboxPopped As Boolean
End Class
