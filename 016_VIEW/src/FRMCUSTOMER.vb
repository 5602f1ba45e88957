Option Strict Off
Option Explicit On

Imports ADODB
Imports System.IO

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmCustomer
#Region "Form Declarations"
    Inherits System.Windows.Forms.Form
    Const DATE_STRING_SEPARETAR As String = "/"
    ' constants for SS_DisplayError function calls
    Private Const DISP_ERR_MSG As Short = 1
    ''' <summary>
    ''' Passed in place of DISP_ERR_MSG when the error should not be shown to the user.
    ''' </summary>
    Private Const NO_DISP_ERR_MSG As Short = 2
    'The following constant is added to take care of the situation when user clicks on a customer while the corresponding panels are being
    'refreshed. As such it is not a valid panel as yet, hence it will not have a valid panel ID or Account ID. As such any action like
    'Send, Poll, Test Con done on the panels now will give Incorrect results. To reset such variables, the current panel is reset to this
    'constant.
    Private Const NO_PANEL_INFO_YET As Short = -2


    ' constants for Form_Unload calls
    Private Const MODE_NORMAL As Short = 1
    Private Const MODE_UNATTENDED As Short = 2
    Private Const MODE_PC_BATCHES As Short = 3

    ' constants for the job deletion options
    Private Const Delete_Selected_Job As Short = 0
    ''' <summary>
    ''' The deletion options run 0 to 8 without gaps. Any new option needs a value not already used.
    ''' </summary>
    Private Const Delete_Displayed_Jobs As Short = 1
    Private Const Delete_All As Short = 2
    Private Const Delete_Pending As Short = 3
    Private Const Delete_PC_Inititated As Short = 4
    Private Const Delete_Panel_Initiated As Short = 5
    Private Const Delete_Finished As Short = 6
    Private Const Delete_Failed As Short = 7
    Private Const Delete_Expired As Short = 8

    ' used to set mtg_Customer_mode
    Private Const CONTROL_MENU_CLOSE As Short = 0
    Private Const UNLOAD_METHOD As Short = 1
    ''' <summary>
    ''' Until it is set, the Short default of 0 equals CONTROL_MENU_CLOSE.
    ''' </summary>
    Private mtg_Customer_Mode As Short

    'Mode variable to denote what mode are the initiated batches being viewed in
    Private mPC_Batches_mode As Short

    'Modifying this form for the Unsolicited messages feature
    'Variable to store the current view of this form
    Private Const NORMAL_VIEW As Short = 0
    Private Const BATCH_VIEW As Short = 1
    Private Const UNSOLICITED_VIEW As Short = 2

    ''' <summary>
    ''' Starts at 0, so the form is in NORMAL_VIEW until this is assigned.
    ''' </summary>
    Private mCurrentCustomerView As Short

    ''' <summary>
    ''' One document is created per form instance, together with the form.
    ''' </summary>
    Private xmlDoc As New System.Xml.XmlDocument
    'Query built dynamically based on the transmission statuses selected by the user
    'Variable to built the rcvr_sql query
    Private mRcvr_sql As String

    'The following variables will contain the Panel window id and remote Panel id and Account Id at which the Schedule form is being opened
    'The variables will be compared to the panel details in any event that occurs on the openen Schedule form. Any Refreshing of the form will 
    'only take place when this info matches (WHICH MEANS, THAT THE USER IS STILL AT THE SAME CUSTOMER)

    Private mPanel_hWnd As Short ' Same as the customer id
    ''' <summary>
    ''' Both IDs start at 0 until the Schedule form is opened for a panel.
    ''' </summary>
    Private mPanel_open_Panel_Id As Integer
    Private mPanel_open_Account_Id As Integer

    Private loading_form As Short
    Private old_index As Short

    Private Const COL_U1 As Short = 7
    Private Const COL_U2 As Short = 8

    Private Const COL_PTR_ID As Short = 10
    Private Const FS_NO_RECORDS As Short = 1
    'Error line numbers for CompassErrors File
    Private Const ERRLINE_DATEADD As Short = 1009
    Private Const ERRLINE_DUMMY As Short = 1010

    'Deletion of multiple jobs concept
    'Displaying the COMPASS active sort layout in the Grid
    'Also allowing the user made changes to the layout e.g. Deleting columns and displaying the modified layout in the Grid.
    Private mCur_layout(3) As String
    Private msl_index As Integer
    ''' <summary>
    ''' These indexes 1 to 3 fit mCur_layout, whose upper bound of 3 gives slots 0 to 3. Slot 0 has
    ''' no named constant.
    ''' </summary>
    Private Const CUST_SORT As Short = 1
    Private Const BEGINS As Short = 2
    Private Const CUST_TG_LAYOUT As Short = 3 
    Private Const rcvr_group As Short = 4
    Private mDefault_layout As String

    ''' <summary>
    ''' Sentinel text meaning no user layout was found. Compare against this constant rather than
    ''' retyping the literal, so both sides stay equal.
    ''' </summary>
    Private Const USER_LAYOUT_NOT_FOUND As String = "Not Found"

    Private bmk As Object
    Private intCol As Short  'Column selected by the user
    Private strLayoutName As String 'Last Modified Layout Name
    Private mLastRcvr, mLastBegin As String 'Receiver and search text of the last search that found rows

    Private m_dateStartDateTime As Date
    Private m_dateEndDateTime As Date
    ''' <summary>
    ''' Starts False, so no prompt counts as shown when the form opens.
    ''' </summary>
    Private Is_bMsgBoxDis As Boolean = False ' User prompt variable

    Private m_rsAllSubscribers As ADODB.Recordset
    Private m_dsAllSubscribers As New System.Data.DataSet

    'Changes made for proc_rcvr_row_is_selected command.

    'Added these two varibales for new proc_rcvr_row_is_selected command.
    Private mdsSubscriberList As New System.Data.DataSet
    Private DsubscribersClone As New System.Data.DataSet
    ''' <summary>
    ''' Dim at class level is Private, like the fields above it. It stays Nothing until assigned.
    ''' </summary>
    Dim dt_Customers As System.Data.DataTable

    Private NavClicked As String = ""

    Private RecordID1 As String = ""
    Private RecordID2 As String = ""

    'New Var to Store the Page No. on which we Click.
    Private CurrentPage As Integer = 1

    Private mSubscriberPanelCount As Integer

    Public mDatatable_View As New DataTable
    Private unattended_mode As Short
    Private GridWidth As Short

    'Variable declared to store the no. of records by the new procedure compass_proc_get_no_subscribers
    Private Strquery_Count As String

    'These variables would mark the Total no. of pages obtained by dividing the total no. of records by
    'the no. of records each page can contain.
    Private LBoundary As Integer
    Private UBoundary As Integer

    'Log a call checkbox checked or not on customer from customer service form
    Private bCysavexGeneric As Boolean = False


    'The following line is added to accomodate the change in form, so that only 1024 records are available at a time
    Private Const PAGE_SIZE As Integer = 1024
    ''' <summary>
    ''' Shown when the typed page number is below 1 or above g_nMaxPageNo, before the nearest valid
    ''' page is loaded instead.
    ''' </summary>
    Private Const INVALID_PAGE_DISPLAY_FIRST As String = "Invalid Page Number Specified. Displaying the First Page..."
    Private Const INVALID_PAGE_DISPLAY_LAST As String = "Invalid Page Number Specified. Displaying the Last Page..."
    Private g_nPageNo As Short
    ''' <summary>
    ''' Page count is record count divided by PAGE_SIZE, rounded up. For example 2500 records give 3
    ''' pages, with 1024, 1024 and 452 rows. As a Short it cannot exceed 32767 pages.
    ''' </summary>
    Private g_nMaxPageNo As Short
    Private include_Unattended_Batches As Short

    Private blnFlagDel As Boolean

    ''' <summary>
    ''' The "A" alias binds the ANSI entry point, which reads the per-user WIN.INI profile.
    ''' lpReturnedString must already hold nSize characters, for example Space(256) with nSize 256.
    ''' The return value is the count copied, not counting the terminating null, so trim the buffer
    ''' to that length.
    ''' </summary>
    Private Declare Function GetProfileString Lib "kernel32" Alias "GetProfileStringA" (ByVal lpAppName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnedString As String, ByVal nSize As Integer) As Integer

#End Region

    ''' <summary>
    ''' InitializeComponent creates every WithEvents control below. No control may be touched before
    ''' it returns.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Finally makes MyBase.Dispose run even if disposing the components throws.
        Try
            ' Components are only disposed on an explicit Dispose call. When disposing is False
            ' the call comes from finalization, and managed objects may already be gone.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents txtrcvr As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ctlSingleList1 As PanelsListBox.ctlSingleList
    Friend WithEvents _cmdrefresh_1 As System.Windows.Forms.Button
    Friend WithEvents _cmdrefresh_0 As System.Windows.Forms.Button
    Friend WithEvents lblSortBy As System.Windows.Forms.Label
    Friend WithEvents cmbsort As System.Windows.Forms.ComboBox
    Friend WithEvents lblBatchStatus As System.Windows.Forms.Label
    Friend WithEvents cmbBatchStatus As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents _CSDate_0 As System.Windows.Forms.DateTimePicker
    Friend WithEvents _CSDate_1 As System.Windows.Forms.DateTimePicker
    Friend WithEvents cmdDateDefaults As System.Windows.Forms.Button
    Friend WithEvents tg_customer As System.Windows.Forms.DataGridView
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    ''' <summary>
    ''' The name reflects the PAGE_SIZE of 1024 and does not change if PAGE_SIZE does.
    ''' </summary>
    Friend WithEvents vseFirst1024 As System.Windows.Forms.Label
    Friend WithEvents _cmdPrevPage_4 As System.Windows.Forms.Button
    Friend WithEvents txtPageNumber As System.Windows.Forms.TextBox
    Friend WithEvents _cmdPrevPage_3 As System.Windows.Forms.Button
    Friend WithEvents _cmdPrevPage_2 As System.Windows.Forms.Button
    Friend WithEvents _cmdPrevPage_1 As System.Windows.Forms.Button
    Friend WithEvents _cmdPrevPage_0 As System.Windows.Forms.Button
    Friend WithEvents cmdExit As System.Windows.Forms.Button
    Friend WithEvents btndelete As System.Windows.Forms.Button
    Friend WithEvents btndetail As System.Windows.Forms.Button
    Friend WithEvents btnSchedule As System.Windows.Forms.Button
    Friend WithEvents CmdCopy As System.Windows.Forms.Button
    Friend WithEvents _optView_2 As System.Windows.Forms.RadioButton
    Friend WithEvents _optView_0 As System.Windows.Forms.RadioButton
    Friend WithEvents btndefaultTG As System.Windows.Forms.Button
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents lblRecords As System.Windows.Forms.Label
    Friend WithEvents VsePanel As System.Windows.Forms.Panel
    Friend WithEvents vseUnattended As System.Windows.Forms.Panel
    Friend WithEvents DataSubscriber As System.Windows.Forms.Label
    Friend WithEvents txtRecordPos As System.Windows.Forms.Label
    Friend WithEvents Panel8 As System.Windows.Forms.Panel
    Friend WithEvents Panel7 As System.Windows.Forms.Panel
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents Panel9 As System.Windows.Forms.Panel
    Friend WithEvents Panel11 As System.Windows.Forms.Panel
    Friend WithEvents Panel113 As System.Windows.Forms.Panel
    Friend WithEvents chkAllRevisions As System.Windows.Forms.CheckBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtbegin As System.Windows.Forms.TextBox
    Friend WithEvents PanelSortby As System.Windows.Forms.Panel
    Friend WithEvents PanelCustomer As System.Windows.Forms.Panel
    Friend WithEvents Panel12 As System.Windows.Forms.Panel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel13 As System.Windows.Forms.Panel
    Friend WithEvents Panel14 As System.Windows.Forms.Panel
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents Panel15 As System.Windows.Forms.Panel
    Friend WithEvents BtnGenRpt As System.Windows.Forms.Button
    Friend WithEvents cmnSaveSave As System.Windows.Forms.SaveFileDialog
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
    Friend WithEvents txtLastCommunication As System.Windows.Forms.Label

End Class
