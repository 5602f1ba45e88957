Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports VIEW.ALARMREPORTSDLL.cGlobalCollection
Imports VIEW.PanelServer.EpanelNewObj
Imports VIEW.BusinessLogic

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Friend Class frmcustomeradd
    Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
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
	Public WithEvents txtMACAddr As System.Windows.Forms.TextBox
	Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents vseMACNet As System.Windows.Forms.Panel
	Public WithEvents btnPrint As System.Windows.Forms.Button
	Public WithEvents vseCallerID As System.Windows.Forms.Panel
	Public WithEvents txtpanelphone As System.Windows.Forms.TextBox
	Public WithEvents cscombopanel As System.Windows.Forms.ComboBox
	Public WithEvents cscomborev As System.Windows.Forms.ComboBox
	Public WithEvents cmbclass As System.Windows.Forms.ComboBox
	Public WithEvents VSEpanel As System.Windows.Forms.Panel
	Public WithEvents txtNotes As System.Windows.Forms.TextBox
	Public WithEvents txtUDF2 As System.Windows.Forms.TextBox
	Public WithEvents txtUDF1 As System.Windows.Forms.TextBox
	Public WithEvents txtZip_Ext As System.Windows.Forms.TextBox
	Public WithEvents txtZip As System.Windows.Forms.TextBox
	Public WithEvents txtState As System.Windows.Forms.TextBox
	Public WithEvents txtCity As System.Windows.Forms.TextBox
	Public WithEvents txtAddr2 As System.Windows.Forms.TextBox
	Public WithEvents txtAddr1 As System.Windows.Forms.TextBox
	Public WithEvents txtFax As System.Windows.Forms.TextBox
	Public WithEvents txtVoicePhone As System.Windows.Forms.TextBox
	Public WithEvents txtBusiness As System.Windows.Forms.TextBox
	Public WithEvents txtfirstName As System.Windows.Forms.TextBox
	Public WithEvents txtLastName As System.Windows.Forms.TextBox
	Public WithEvents txtAccount As System.Windows.Forms.TextBox
	Public WithEvents txtReceiver As System.Windows.Forms.TextBox
	Public WithEvents lbldash As System.Windows.Forms.Label
	Public WithEvents VSElasticdata As System.Windows.Forms.Panel
	Public WithEvents btnmodifycancel As System.Windows.Forms.Button
	Public WithEvents lblInformation As System.Windows.Forms.Label
	Public WithEvents VSElasticform As System.Windows.Forms.Panel
	Public WithEvents Combo3 As System.Windows.Forms.ComboBox
	Public WithEvents Combo2 As System.Windows.Forms.ComboBox
	Public WithEvents Combo1 As System.Windows.Forms.ComboBox
	Public WithEvents Text4 As System.Windows.Forms.TextBox
	Friend WithEvents Text2 As System.Windows.Forms.TextBox
	Friend WithEvents Text1 As System.Windows.Forms.TextBox
	Friend WithEvents Text3 As System.Windows.Forms.TextBox
	Friend WithEvents VideoSoftElastic2 As System.Windows.Forms.Panel
	Friend WithEvents VideoSoftElastic1 As System.Windows.Forms.Panel
	Friend WithEvents Label2 As System.Windows.Forms.Label
	Friend WithEvents Label10 As System.Windows.Forms.Label
	Friend WithEvents Label8 As System.Windows.Forms.Label
	Friend WithEvents Label7 As System.Windows.Forms.Label
	Friend WithEvents Label6 As System.Windows.Forms.Label
	Friend WithEvents Label5 As System.Windows.Forms.Label
	Friend WithEvents Label4 As System.Windows.Forms.Label
	Friend WithEvents Label9 As System.Windows.Forms.Label
	Friend WithEvents Label3 As System.Windows.Forms.Label
	Friend WithEvents Label25 As System.Windows.Forms.Label
	Friend WithEvents Label24 As System.Windows.Forms.Label
	Friend WithEvents Label23 As System.Windows.Forms.Label
	Friend WithEvents Label22 As System.Windows.Forms.Label
	Friend WithEvents Label21 As System.Windows.Forms.Label
	Friend WithEvents Label20 As System.Windows.Forms.Label
	Friend WithEvents Label19 As System.Windows.Forms.Label
	Friend WithEvents Label18 As System.Windows.Forms.Label
	Friend WithEvents Label17 As System.Windows.Forms.Label
	Friend WithEvents Label16 As System.Windows.Forms.Label
	Friend WithEvents Label15 As System.Windows.Forms.Label
	Friend WithEvents Label14 As System.Windows.Forms.Label
	Friend WithEvents Label13 As System.Windows.Forms.Label
	Friend WithEvents Label12 As System.Windows.Forms.Label
	Friend WithEvents Label11 As System.Windows.Forms.Label
	Friend WithEvents txtFirmware As System.Windows.Forms.Label
	Friend WithEvents txtEEProm As System.Windows.Forms.Label
	Friend WithEvents txtCallerID As System.Windows.Forms.Label
	Friend WithEvents PrintDocument1 As System.Drawing.Printing.PrintDocument
	Friend WithEvents macprefix As System.Windows.Forms.TextBox
#End Region 

    Dim cscombopanel_changed As Short
    Dim save_index As Short
    Dim mUnloadInActivate As Short

    Dim Maccount_id As Integer

    Dim mPanel_Id As Integer

    Dim mPanel_type_rev_id As Integer

    Dim mPanel_name_ID As Integer

    Dim mPanel_Phone As String

    Dim mMacNetAddr As String

    ' This variable is used to change the BRARANIX venders that can be changed from NON-Braranix to BRARANIX
    Dim ChangingBRARANIXToNonBRARANIX As Short

    Dim bIsThere As Boolean

    Private Declare Function GetProfileString Lib "kernel32" Alias "GetProfileStringA" (ByVal lpAppName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnedString As String, ByVal nSize As Long) As Long
End Class
