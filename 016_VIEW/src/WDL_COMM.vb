' Declares program-wide state shared through module scope: connection and command flags, per-form
' action codes with captured field values, and menu visibility flags. It also holds panel family
' codes and numeric constants for callback, CSID, monitoring and event-log modes. Other modules
' and forms set and read these globals, so a value means whatever the last code to assign it left
' there. Unattended commands are kept in an array of unattended_commands_structure records, each
' carrying both its inputs and its results.
Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic.Compatibility
Module WDL_COMM
    ''' <summary>
    ''' Public arrays declared without bounds start as Nothing and must be sized with ReDim before
    ''' any element is used.
    ''' </summary>
    Public lpEEImage_Segment() As e2_segment_structure
    Public Const EVENT_LOG_VISTA20ADT_TYPE As Short = 5
    Public gFlexPhone_Number As String
    Public gAutoAMD_Time As Short
    Public gNoCallback As Short
    Public gCSID_To_Try_First As Short
    ''' <summary>
    ''' Three distinct codes, 0 to 2, separating a hidden option from a visible one that starts
    ''' checked or unchecked.
    ''' </summary>
    Public Const NO_CALLBACK_NOT_VISIBLE As Short = 0
    Public Const NO_CALLBACK_VISIBLE_AND_CHECKED As Short = 1
    Public Const NO_CALLBACK_VISIBLE_NOT_CHECKED As Short = 2
    ''' <summary>
    ''' Four distinct codes, 1 to 4, naming the possible sources of a CSID value.
    ''' </summary>
    Public Const CSID_IN_E2_RECORD As Short = 1
    Public Const CSID_FROM_STATION_FORM_IN_SHELL As Short = 2
    Public Const CSID_PANEL_DEFAULT As Short = 3
    Public Const CSID_CHOOSE As Short = 4
    ''' <summary>
    ''' These are compile-time Boolean constants, so any test on them is fixed when the program is
    ''' built.
    ''' </summary>
    Public Const StationInitVar As Boolean = True
    Public Const SiteInitVar As Boolean = True
    Public Const DirectConnectVar As Boolean = False
    Public Const TelCoVar As Boolean = False

    Public gIniTelcoAllPanels As Short
    Public gCommandState As Short
    Public gDirectWire As Short
    Public gEventLogGroup As Short
    ''' <summary>
    ''' Event-log type codes 2, 4 and 5 share one numbering with EVENT_LOG_VISTA20ADT_TYPE above, so
    ''' a new type needs a value none of them use.
    ''' </summary>
    Public Const EVENT_LOG_VISTA20_TYPE As Short = 2
    Public Const EVENT_LOG_LYNX_TYPE As Short = 4
    Public gForceFirstComm As Short
    Public FirstComm_Account_NOT_in_Panel As Short
    Public gSelectedPartition As Short
    Public gNumberOfRings As Short
    Public gAllowChooseCSID As Short
    Public gNoise_charcount As Short
    Public gEOTcounter As Short
    Public gMACaddr As String
    Public Family_Vista10ADT As Short
    Public Family_Lynx As Short
    Public answer_machine_defeat As Short
    Public gAnswerRingViaPDQComm As Short
    Public def_phone As String
    Public lpPanelPhone As String
    Public C_ADT As Short ' UNIQUE TO C_ADT PANEL: 10 VISTA ADT 20 PA
    Public gUnattended_Batch_Allowed As Short

    Public Unattended_Commands() As unattended_commands_structure
    ''' <summary>
    ''' One unattended command: inputs (id, command text, partition, string parameter) and outputs
    ''' (result text, status, message, success flag and a Double date-time).
    ''' </summary>
    Structure unattended_commands_structure
        Dim Unattended_batch_command_id As Integer
        'UPGRADE_NOTE: command was upgraded to command_Renamed. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
        Dim command_Renamed As String
        Dim partition_Renamed As Short
        Dim string_parameter As String
        Dim results_string As String
        Dim results_status As Short
        Dim results_text_message As String
        Dim results_success As Short
        Dim results_DateTime As Double

        Dim message_all_partitions As Short
        ''' <summary>
        ''' VBFixedArray(7) means eight slots, 0 to 7, but the array exists only after Initialize is
        ''' called; a fresh record holds Nothing here.
        ''' </summary>
        <VBFixedArray(7)> Dim Binary_Data() As String
        Public Sub Initialize()
            ReDim Binary_Data(7)
        End Sub
    End Structure
    Public Const LEAP_DAY_2000 As Short = 7365
    Public load_action As Short
    Public load_caption As String
    Public gCommunications_exe As Short
    Public gStateData_loaded As Short
    Public Unattended_Command_index As Short
    Public gFrmTxtOK_Loaded As Short
    Public gFrmUnattended_Action As Short
    Public gPanel_with_Alpha As Short
    Public gChange_csid_action As Short
    Public gChange_csid As String
    Public gChange_action As Short
    Public gChange_download_phone As String
    Public gChange_primary_phone As String
    Public gChange_secondary_phone As String
    ''' <summary>
    ''' Fields prefixed with a form name hold that form's action code and its control values as
    ''' plain data that code outside the form can read.
    ''' </summary>
    Public event_action As Short
    Public formevnt_cbUploadLog_ListIndex As Short
    Public formevnt_cbRecordOrder_ListIndex As Short
    Public formevnt_cbPartition_Text As String
    Public event_caption As String
    Public frmProgOutput_action As Short
    Public frmProgOutput_txtProgOutput As String
    Public frmProgOutput_optProgOutput_0 As Short
    Public frmProgOutput_optProgOutput_1 As Short
    Public frmSetOutput_action As Short
    Public frmZoneBypass_action As Short
    Public frmZoneBypass_cbZone_ListIndex As Short
    Public frmZoneBypass_cbZone_ItemData As Integer
    Public frmZoneBypass_cbPartition_Text As String
    Public frmTimeDate_action As Short
    Public frmTimeDate_csReportTime_Value As Integer
    Public frmTimeDate_csReportTime_Text As String
    Public frmTimeDate_csTime_Value As Integer
    Public frmTimeDate_csReportDate_Value As Integer
    Public frmTimeDate_csReportDate_Text As String
    Public frmTimeDate_csDate_Value As Integer
    Public nPartition As Short
    Public StatusPart_action As Short
    Public lpMessage() As String

    Public message_action As Short
    Public message_ckAllPartition_Value As Short
    Public mnuMiscStatusvar As Short
    Public mnuStatusAlarmsvar As Short
    Public mnuStatusAlarmsHistoryvar As Short
    Public mnuStatusBypassesvar As Short
    Public mnuStatusFaultsvar As Short
    Public mnuStatusLowBatvar As Short
    Public mnuStatusTroublesvar As Short
    Public mnuStatusTroublesHistoryvar As Short
    Public mnuDLAllInfoVar As Short
    Public mnuDLSystemInfoVar As Short
    Public mnuDLAlphaInfoVar As Short
    Public mnuDLRelayInfoVar As Short
    Public mnuDLSchedulingInfoVar As Short
    Public mnuULAllInfoVar As Short
    Public mnuULRelayInfoVar As Short
    Public mnuULSchedulingInfoVar As Short
    Public mnuULSystemInfoVar As Short
    Public mnuULAlphaInfoVar As Short
    Public mnuULAccessInfoVar As Short
    Public mnuDLAccessInfoVar As Short
    ' TIMERS USED
    Public gElapsed_time As Integer ' SECONDS WAITED DURING A TRANSFER
    Public Family_Vista40 As Short
    Public Family_Vista15 As Short
    Public Family_Vista5 As Short
    Public Family_4140XMPEU As Short
    Public Const Vista100 As Short = 45
    Public Const FA1600C As Short = 63
    Public Const Vista128FB As Short = 79
    Public Const Vista32FB As Short = 121
    Public Const UC_SUCCESS As Short = 1
    Public lpMacAddress As String
    Public nHybrid As Short
    Public gVia30Ptype As Short
    ''' <summary>
    ''' Shared form reference that stays Nothing until some code assigns it.
    ''' </summary>
    Public FrmMain As Form
    Public Families_withStrangePartitions As Short
    ''' <summary>
    ''' One-character fixed-length string from the VB6 compatibility library; assigned text is
    ''' truncated or space-padded to exactly one character.
    ''' </summary>
    Public StatusTableList As New VB6.FixedLengthString(1)
    ''' <summary>
    ''' Two distinct monitoring modes, 1 and 2.
    ''' </summary>
    Public Const MONITORALWAYS As Short = 1
    Public Const MONITORPROTOCOL As Short = 2
    Public Family_FA150 As Short

    Public cancel_call As Short

    ''' <summary>
    ''' Menu visibility flags kept as Short values rather than on the menu items themselves.
    ''' </summary>
    Public mnuArmVisible As Short
    Public mnuDisarmVisible As Short
    Public mnuDialOnVisible As Short
    Public mnuDialOffVisible As Short
    Public mnuSystemOnVisible As Short
    Public mnuSystemOffVisible As Short
    Public mnuMessageVisible As Short
    Public mnuBypassVisible As Short
    Public mnuProgOutputVisible As Short
    Public mnuSetOutputsVisible As Short
    Public mnuTimeSetVisible As Short
    Public mnuCommandStatusVisible As Short
    Public mnuCommandEventLogVisible As Short

    Public NumOfPart As Short
    Public Const DISPLAY_SEPARATOR As String = "A"

End Module
