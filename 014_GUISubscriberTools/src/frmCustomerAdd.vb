' Holds the designer-generated construction and teardown of a Windows Forms dialog, plus the
' fields for entering a customer account with its name, address, receiver, panel and network
' details. The constructor builds the controls through InitializeComponent, and Dispose releases
' the designer's component container before handing off to the base form. Controls declared
' WithEvents let handler methods in the rest of the partial class bind with Handles clauses. The
' private fields below hold account, panel, receiver and MAC state plus ADODB recordsets that
' those handlers share. Option Strict Off permits late binding and implicit narrowing conversions
' across the whole file.
Option Strict Off
Option Explicit On
Imports ADODB
Imports System.Data.OleDb
Imports System.Data.SqlClient

Imports PanelsListBox
Imports PanelServer

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCustomerAdd
    Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	''' <summary>
	''' InitializeComponent must run before any control field is touched, because until it does
	''' every control field here is still Nothing.
	''' </summary>
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        ' Managed components are released only on an explicit Dispose, where Disposing is True,
        ' and not on the finalizer path; the Nothing check covers a form whose designer created no
        ' components.
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        ' The base call runs on both paths so the form's own handle and child controls are
        ' released whichever way disposal started.
        MyBase.Dispose(Disposing)
    End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	''' <summary>
	''' ToolTip1 is not declared WithEvents, so none of its events can be bound with a Handles
	''' clause.
	''' </summary>
	Public ToolTip1 As System.Windows.Forms.ToolTip
    ''' <summary>
    ''' Public WithEvents fields can be read or replaced from outside the form; assigning a new
    ''' control to one moves its Handles bindings to that control.
    ''' </summary>
    Public WithEvents cmbgroup As System.Windows.Forms.ComboBox
    Public WithEvents btnmodifycancel As System.Windows.Forms.Button
    Public WithEvents btnmodifyok As System.Windows.Forms.Button
    Public WithEvents txtNotes As System.Windows.Forms.TextBox
    Public WithEvents btnPrint As System.Windows.Forms.Button
    Public WithEvents cmbclass As System.Windows.Forms.ComboBox
    Public WithEvents txtpanelphone As System.Windows.Forms.TextBox
    Public WithEvents ctlPanelsList1 As PanelsListBox.ctlPanelsList
    Public WithEvents vsePanel As System.Windows.Forms.Panel
    Public WithEvents txtReceiver As System.Windows.Forms.TextBox
    Public WithEvents txtAccount As System.Windows.Forms.TextBox
    Public WithEvents txtLastName As System.Windows.Forms.TextBox
    Public WithEvents txtfirstName As System.Windows.Forms.TextBox
    Public WithEvents txtBusiness As System.Windows.Forms.TextBox
    Public WithEvents txtVoicePhone As System.Windows.Forms.TextBox
    Public WithEvents txtFax As System.Windows.Forms.TextBox
    Public WithEvents txtAddr1 As System.Windows.Forms.TextBox
    Public WithEvents txtAddr2 As System.Windows.Forms.TextBox
    Public WithEvents txtCity As System.Windows.Forms.TextBox
    Public WithEvents txtState As System.Windows.Forms.TextBox
    Public WithEvents txtZip As System.Windows.Forms.TextBox
    Public WithEvents txtZip_Ext As System.Windows.Forms.TextBox
    Public WithEvents txtUDF1 As System.Windows.Forms.TextBox
    Public WithEvents txtUDF2 As System.Windows.Forms.TextBox
    Public WithEvents lblDash As System.Windows.Forms.Label
    Public WithEvents vseCustomerData As System.Windows.Forms.Panel
    Public WithEvents cmbMACAddr As System.Windows.Forms.ComboBox
    Public WithEvents txtMACAddr As System.Windows.Forms.TextBox
    Public WithEvents Networkmacaddress As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtPortNumber As System.Windows.Forms.TextBox
    Friend WithEvents lblPortNumber As System.Windows.Forms.Label
    Friend WithEvents txtEthernetIPAddress As System.Windows.Forms.MaskedTextBox
    ''' <summary>
    ''' Despite the txt prefix, txtFirmware, txtEEProm and txtCallerID are Labels, so their text is
    ''' display-only and cannot be typed into.
    ''' </summary>
    Friend WithEvents txtFirmware As System.Windows.Forms.Label
    Friend WithEvents txtEEProm As System.Windows.Forms.Label
    Friend WithEvents PrintDocument1 As System.Drawing.Printing.PrintDocument
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents txtCallerID As System.Windows.Forms.Label
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
    Friend WithEvents Label5 As System.Windows.Forms.Label
#End Region
#Region "Data Member Variabled"
    Dim mUnloadInActivate As Short
    Dim Maccount_id As Integer
    Dim m_lProtocolID As Integer
    Dim mPanel_Id As Integer
    Dim mPanel_type_rev_id As Integer
    Dim mPanel_name_ID As Integer
    Dim mPanel_Phone As String
    Dim mMacNetAddr As String
    Dim ChangingADTToNonADT As Short
    Dim bPiranha As Boolean 'True if it is a piranha
    ''' <summary>
    ''' Created once with each form instance, so any XML loaded into it lasts as long as the form
    ''' does.
    ''' </summary>
    Dim xmlDoc As New System.Xml.XmlDocument

    Dim IsIntl As Boolean
    Dim MobjSubscriber As PanelServer.clsSubscriber
    Dim MobjSiteDetails As PanelServer.clsSiteDetails
    Dim MrecSiteDetailsDetail As ADODB.Recordset 'The Sites Recordset
    Dim MrecSubscriberDetail As ADODB.Recordset 'The Subscriber Recordset
    Dim recsubscribersClone As ADODB.Recordset 'Used to clone recordset in case of print
    Dim mCustomerAction As Short
    Dim mAccountNum As String
    Dim mReceiverGrp As String
    Dim mCurrentSession As SessionServer.clsSession

    Dim sendTab As Short 'Introduce an indicator in terms of how tab are obtained into controls either Sequentially or Randamly..
    Dim PrevAscii As Short

    Const VALIDATE_CAPTION As String = "Validation"
    ''' <summary>
    ''' These Public members are reachable from other code, the fields through a form instance and
    ''' the constants through the class name.
    ''' </summary>
    Public gStrE20001Read As String
    Public gStrFixedRead As String
    Public Const REGKEY_FIXED As String = "FixedOS"
    ''' <summary>
    ''' Relative registry subkey path with no hive in it, so whoever reads it must supply the root
    ''' key.
    ''' </summary>
    Public Const REGPATH_CONN_STRING As String = "Software\Honeywell\COMPASS\ConnectionString"

    ''' <summary>
    ''' Instantiated as the form is built, unlike the subscriber and site recordsets above, which
    ''' start as Nothing until assigned.
    ''' </summary>
    Dim RSPanel_Name As New ADODB.Recordset
    Dim New_PTD_ID As Integer
    Dim bMacChgWarning As Boolean

    Dim mSiteIPAddress As DeviceIP_Structure

    Dim LANGUAGE As String

    ' Localized MAC Address
    Private Const TCPIP_MAC_ADDR_HI As String = "00D02D" ' Chip
    ''' <summary>
    ''' Each prefix is six hex digits, the upper three bytes of a six-byte MAC address; this prefix
    ''' and the international one below are alternatives to the first.
    ''' </summary>
    Private Const TCPIP_MAC_ADDR_HI2 As String = "B82CA0" ' Chip
    Private Const TCPIP_MAC_ADDR_HI_INTL As String = "001F55" ' Chip International

    Dim mobjGUI As GUIUtility.clsGUIUtils
    Dim mobjErrorhandler As CompassErrorsDNET.clsAppError
    Dim rstPrintlog As New ADODB.Recordset
    Dim strLastPanelRevName As String
    Dim tempMACAddress As String
    Dim tempPhoneNumber As String
    Dim intmdlllistindex As Short
    Dim MDLLAccCheck As Short
    Dim nClassIndex As Short
    Private objPTDBServer As PTDBServerDNET.clsDBProduct

    Dim strActiveCompanies As String
    Const ADT As Short = 5
    Const CHINA As Short = 99
    Dim bIsMacAddrAvailable As Boolean

    ''' <summary>
    ''' Returns 0 on every call without making any platform call, so callers get the same value
    ''' whatever operating system runs the form.
    ''' </summary>
    Function GetDesktopWindow() As Integer ' the desktop: user32 is not there under Mono
        Return 0
    End Function
#End Region
End Class
