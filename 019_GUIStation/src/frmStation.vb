' Declares the controls and private state of a Windows Forms dialog: buttons, list boxes, text
' boxes, check boxes, labels and grouping panels, plus server, session, error-handling and GUI
' helper objects and two ADODB recordsets. The constructor builds the controls through
' InitializeComponent, and Dispose releases the designer's component container before the base
' form cleans up. Option Compare Text makes every string comparison and Like test in this class
' case-insensitive.
Option Compare Text
Option Strict Off
Option Explicit On
Imports ADODB
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class frmStation
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Controls stay Nothing until InitializeComponent assigns them. WithEvents lets handler
    ''' methods attach to them through Handles clauses, and Public or Friend access exposes them
    ''' outside the form.
    ''' </summary>
    Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents cmdok As System.Windows.Forms.Button
    Public WithEvents cmdcancel As System.Windows.Forms.Button
    Public WithEvents vseUnattended As System.Windows.Forms.Panel
    Public WithEvents lstCSID As System.Windows.Forms.ListBox
    ''' <summary>
    ''' The three buttons differ only by their numeric suffix, so handlers must tell them apart by
    ''' reference or name.
    ''' </summary>
    Public WithEvents _cmdAddCSID_0 As System.Windows.Forms.Button
    Public WithEvents txtcsid As System.Windows.Forms.TextBox
    Public WithEvents txtCSIDn As System.Windows.Forms.TextBox
    Public WithEvents _cmdAddCSID_2 As System.Windows.Forms.Button
    Public WithEvents _cmdAddCSID_1 As System.Windows.Forms.Button
    Public WithEvents lblCSID_asterisk As System.Windows.Forms.Label
    Public WithEvents vseCSID As System.Windows.Forms.Panel
    Public WithEvents txtclass As System.Windows.Forms.TextBox
    Public WithEvents cmdDeleteClass As System.Windows.Forms.Button
    Public WithEvents cmdEditClass As System.Windows.Forms.Button
    Public WithEvents cmdAddClass As System.Windows.Forms.Button
    Public WithEvents lstclass As System.Windows.Forms.ListBox
    Public WithEvents VSEclass As System.Windows.Forms.Panel
    Public WithEvents TxtLongDistCarrier As System.Windows.Forms.TextBox
    Public WithEvents TxtLongDistAccess As System.Windows.Forms.TextBox
    Public WithEvents VSERedialer As System.Windows.Forms.Panel
    Public WithEvents txtfield1 As System.Windows.Forms.TextBox
    Public WithEvents txtfield2 As System.Windows.Forms.TextBox
    Public WithEvents VSEcaption As System.Windows.Forms.Panel
    Public WithEvents lblCSID_note As System.Windows.Forms.Label
    Public WithEvents vseForm As System.Windows.Forms.Panel
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents VseCorpCSID As System.Windows.Forms.Panel
    Friend WithEvents cmdLoadDef As System.Windows.Forms.Button
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents chkCSID As System.Windows.Forms.CheckBox
    Friend WithEvents chkUnsolicited As System.Windows.Forms.CheckBox
    Friend WithEvents chkUnattended As System.Windows.Forms.CheckBox
    Friend WithEvents lblSLnote As System.Windows.Forms.Label
    Friend WithEvents PanelCust As System.Windows.Forms.Panel
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider

    ''' <summary>
    ''' Dim at class level makes these fields Private. They start as Nothing and need assigning
    ''' before any member is called on them.
    ''' </summary>
    Dim mobjStation As CompassStationServer.clsStation
    Dim mobjGUI As GUIUtility.clsGUIUtils
    Dim mobjErrorhandler As CompassErrorsDNET.clsAppError
    ''' <summary>
    ''' The two recordsets come from the ADODB library imported above.
    ''' </summary>
    Dim mRecStation As ADODB.Recordset
    Dim mRecStationCorp As ADODB.Recordset
    Dim mobjSession As SessionServer.clsSession
    Dim mSessionOperator As CompassStationServer.clsOperator
    ''' <summary>
    ''' Short fields start at 0 until code assigns them.
    ''' </summary>
    Dim mAllow_unattended_modes_not_in_database As Short
    Dim mAllow_unattended_modes As Short

    ''' <summary>
    ''' The public flag is False until a caller sets it.
    ''' </summary>
    Public g_IsPAC As Boolean

    ''' <summary>
    ''' The field initializer creates the XML document before the constructor body runs, so it is
    ''' never Nothing.
    ''' </summary>
    Private xmlDoc As New System.Xml.XmlDocument

    Dim mClassEditMode As Short ' Shows either Add mode or Edit mode, on a new window
    Dim save_index As Short
    ''' <summary>
    ''' The two constants have the distinct values 1 and 2, so a mode Short can be compared against
    ''' either one.
    ''' </summary>
    Const mADD_MODE As Short = 1
    Const mEDIT_MODE As Short = 2
    Dim mCSIDnMode As Short
    Dim sNA As String
    Dim sEdit As String
    Dim strNone As String
    Dim m_lNoneClassId As Integer
    Dim form_loading As Short
    Dim strSprint As String
    Dim Corp320p1 As Boolean

    ''' <summary>
    ''' InitializeComponent must run first, because every control field is Nothing until it does.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        ' AndAlso skips the call when the container was never created, so no null reference is
        ' raised. Managed components are released only on an explicit dispose.
        If Disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base form is disposed on both paths, whatever the value of Disposing.
        MyBase.Dispose(Disposing)
    End Sub
End Class
