' Declares the report window as a partial Windows Forms class: the controls used to pick report
' options, the working state kept while a report is generated, and an interop hook to a native
' encryption routine. The constructor builds the controls through InitializeComponent, and Dispose
' releases the designer's component container before the base form tears down its own resources.
' Most fields are created or initialised when the form instance is constructed, so lists,
' dictionaries and the recordset exist before any event handler runs.
Imports System.Data.SqlClient
Imports system.text
Imports System.Security.Cryptography
Imports System.Collections.Generic


Imports DBPanelServerDNET
Imports SubscriberServer
Imports PTServerDNET
Imports System.Runtime.InteropServices


Imports Microsoft.Win32
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Math
Imports PanelsListBox
Imports GUIUtility
Imports System.Security.Permissions
Imports PanelServer
Imports PanelsListUtility


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmReports
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Try/Finally guarantees MyBase.Dispose still runs if disposing the container throws,
        ' so the form's own resources are released either way.
        Try
            ' The container is disposed only on an explicit Dispose call (disposing True), not
            ' from the finalizer path; components stays Nothing when the designer created no
            ' container-owned components.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses bind to these controls, and assigning a new control to one
    ''' of these fields moves the handlers to that instance.
    ''' </summary>
    Friend WithEvents txtduress As TextBox
    Friend WithEvents SaveFileDialog1 As SaveFileDialog
    Friend WithEvents Label1 As Label
    Friend WithEvents chkUnsolicited As CheckBox
    Friend WithEvents rbtn2 As Panel
    Friend WithEvents lblfrmDate As Label
    Friend WithEvents clndrfrmDate As MonthCalendar
    Friend WithEvents lbltoDate As Label
    Friend WithEvents clndrToDate As MonthCalendar
    Friend WithEvents pnlUserReport As Panel
    Friend WithEvents pnlDates As Panel
    Friend WithEvents pnlGenerateReport As Panel
    Friend WithEvents lblStatus As Label
    Friend WithEvents Lblport As Label
    Friend WithEvents CmbPortdetails As ComboBox
    Friend WithEvents Label2 As Label
    Friend WithEvents EDATE As DateTimePicker
    Friend WithEvents SDATE As DateTimePicker
    Friend WithEvents Label3 As Label
    Friend WithEvents SearchPorts As GroupBox
    Friend WithEvents txthostname As TextBox
    Friend WithEvents Button1 As Button
    Friend WithEvents Label4 As Label
    Friend WithEvents port As Panel
    Friend WithEvents GrpRec As GroupBox
    Friend WithEvents GrpRecdetails As Panel
    Friend WithEvents Label6 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents txtto As TextBox
    Friend WithEvents txtfrm As TextBox
    Friend WithEvents GrpUnattended As GroupBox
    Friend WithEvents CSDate0 As DateTimePicker
    Friend WithEvents CSDate1 As DateTimePicker
    Friend WithEvents Label8 As Label
    Friend WithEvents Label7 As Label
    Friend WithEvents cboUnattended As ComboBox
    Friend WithEvents lbltotal As Label
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents chkRFJam As CheckBox
    Friend WithEvents pnlUnattendedReport As Panel
    Friend WithEvents rbtn1 As RadioButton
    Friend WithEvents rbtn As RadioButton
    Friend WithEvents Panel1 As Panel
    Friend WithEvents txtCriteria As TextBox
    Friend WithEvents label9 As Label
    Friend WithEvents cmbZnRptOptn As ComboBox
    Friend WithEvents Label10 As Label

    Private prev_hostname As String
    Private NoofLines As Long
    Private newfile As Long
    Private GLF_ID As Integer
    Private Filename_range As String
    Private DF As Date
    Private DT As Date
    Private zonerpt As Integer
    ''' <summary>
    ''' Starts at 0 explicitly, so any code reading it before the user picks an option sees 0.
    ''' </summary>
    Private Unattended_repType As Integer = 0

    ''' <summary>
    ''' These COM objects from the DECODEUTILLib interop are Nothing until assigned, so calls
    ''' through them need an assignment first.
    ''' </summary>
    Private objDecode As DECODEUTILLib.Decode
    Private objDecode2 As DECODEUTILLib.Decode
    Private objDecode1 As DECODEUTILLib.E2FileManipulate
    ' Language-file keys of the report screen's captions (I18N prefixes them with I18N_).
    Private Const STR_ID_REPORT_RPTTYPE_LBL As String = "STR_ID_REPORT_RPTTYPE_LBL"
    Private Const STR_ID_REPORT_GENERATE As String = "STR_ID_REPORT_GENERATE"
    Private Const STR_ID_REPORT_EXIT As String = "STR_ID_REPORT_EXIT"
    Private Const STR_ID_REPORT_PANELDETAILS As String = "STR_ID_REPORT_PANELDETAILS"
    Private Const STR_ID_COMPASSREPORT As String = "STR_ID_COMPASSREPORT"
    Private objDbSub As DBSubscriber

    ''' <summary>
    ''' MarshalAs SafeArray marks these byte buffers for COM SAFEARRAY marshalling; each starts as
    ''' Nothing rather than an empty array.
    ''' </summary>
    <MarshalAs(UnmanagedType.SafeArray)> Dim compressedE2() As Byte = Nothing
    <MarshalAs(UnmanagedType.SafeArray)> Dim uncompressedE2() As Byte = Nothing
    <MarshalAs(UnmanagedType.SafeArray)> Dim compressedE2Focus() As Byte = Nothing
    <MarshalAs(UnmanagedType.SafeArray)> Dim uncompressedE2Focus() As Byte = Nothing
    Private e2_len_focus As Integer

    ''' <summary>
    ''' Created together with the form, so these lists are never Nothing and begin empty.
    ''' </summary>
    Private rev_List As New List(Of String)
    Private rev_List_with_Parent As New List(Of String)
    Private E2_Length1 As Integer
    Private Panel_type_rev_id As String

    <MarshalAs(UnmanagedType.SafeArray)> Dim varByteArray As [Byte]()
    <MarshalAs(UnmanagedType.SafeArray)> Dim varByteArray1 As [Byte]()
    <MarshalAs(UnmanagedType.SafeArray)> Dim varByteArray2 As [Byte]()
    <MarshalAs(UnmanagedType.SafeArray)> Dim varByteArray3 As [Byte]()
    <MarshalAs(UnmanagedType.SafeArray)> Dim VarCustom_Words As [Byte]()

    Private Const RPTCOUNT As Integer = 1
    Private GFID_DOWNLOAD_PHONE As Integer = 364

    ''' <summary>
    ''' For these Dictionary(Of String, String) fields, Add with an existing key throws
    ''' ArgumentException, while assigning through the indexer overwrites the old value.
    ''' </summary>
    Dim aDictionaryCollection As New Dictionary(Of String, String)
    Dim aDictionaryCollection1 As New Dictionary(Of String, String)
    Dim aDictionaryCollection2 As New Dictionary(Of String, String)
    Dim PanelNameCollection As New Dictionary(Of String, String)
    Dim aE2LengthColln As New Dictionary(Of String, String)
    Dim Response_Type As New Dictionary(Of String, String)
    Dim Alpha_Words As New Dictionary(Of String, String)
    ''' <summary>
    ''' The recordset object exists from construction but stays closed until it is opened.
    ''' </summary>
    Private rs_repeatcount As New ADODB.Recordset
    Dim count As Long

    Private ds_Userdata As New DataTable
    ''' <summary>
    ''' &amp;H2 is hexadecimal for 2, matching the trailing comment.
    ''' </summary>
    Private Const GLF_ID_USERCODE As Integer = &H2 '2
    Private Const GLF_ID_USERNAME1 As Integer = 605
    Private Const GLF_ID_USERNAME2 As Integer = 2333
    Private Const GLF_ID_USERNAME3 As Integer = 2341
    Private Const GLF_ID_USERNAME4 As Integer = 2349
    Private Const GLF_ID_CARDCODE1 As Integer = 2243
    Private Const GLF_ID_CARDCODE2 As Integer = 2340
    Private Const GLF_ID_CARDCODE3 As Integer = 2348
    Private Const GLF_ID_CARDCODE4 As Integer = 2356

    Public hexData As String

    ''' <summary>
    ''' The relative DLL path is resolved when the function is first called, and ExactSpelling makes
    ''' the runtime look up the entry point EncryptKey with no A or W suffix.
    ''' </summary>
    <DllImport("..\DLL\encode.dll", EntryPoint:="EncryptKey", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Private Shared Function EncryptKey(ByRef EncryptedString As [Byte], <MarshalAs(UnmanagedType.VBByRefStr)> ByRef InputString As String, ByRef Length As Integer) As Integer
    End Function

    ''' <summary>
    ''' Field initialisers such as the New lists and dictionaries run before InitializeComponent, so
    ''' they are already set when the controls are built.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

End Class
