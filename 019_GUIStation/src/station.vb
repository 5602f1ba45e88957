' Holds the component's shared constants, globals and error and trace helpers used by its forms.
' DisplayErrorMsg picks the message text from the error number and shows it under MY_CAPTION.
' LogTraceInfo and LogTraceError share one TracesLib.Diagnose object, created on first use and
' dropped after any failure so the next call creates a new one. LogTraceError also puts the
' caller's Err state back after tracing.
Option Compare Text
Option Strict Off
Option Explicit On
Imports GUIUtility
Imports CompassErrorsDNET
Imports System.Windows.Forms
Module station
	
	'----------------------------------------------------------------------------------------------------------------------------
	' Description : Provides utility procedures called by the GUI DLL. Functions that are
	'               called by the ActiveX interface should go into UtilProc.BAS
	'-----------------------------------------------------------------------------------------------------------------------------
	
	Public Const COMPONENT_NAME As String = "GUIStation" ' Name of this component
	''' <summary>
	''' Used as the message box title for the panel CSID warning in frmStation.
	''' </summary>
	Public DOWNLOAD_CAPTION As String
	
	''' <summary>
	''' Win32 list box message codes. SetListboxScrollbar sends the horizontal-extent one through
	''' SendMessage.
	''' </summary>
	Public Const LB_SETHORIZONTALEXTENT As Integer = &H194
	Public Const LB_FINDSTRINGEXACT As Integer = &H1A2
	Public Const CAPTION_DELETE As String = "&Delete" 'UPGRADE_WARNING: Dim has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
	
	
	''' <summary>
	''' Privilege numbers are distinct small integers that are not in value order. For example,
	''' READ_ONLY is 26 while USER_TYPE is 28.
	''' </summary>
	Public Const MASTER As Short = 1
	Public Const ZONE_SCREEN_ENABLED As Short = 2
	Public Const HISTORY_SCREEN_ENABLED As Short = 3
	Public Const USER_SCREEN_ENABLED As Short = 4
	Public Const ADD_USERS As Short = 5
	Public Const MODIFY_USERS As Short = 6
	
	Public Const ADD_MODIFY_USERS_ONLY As Short = 29
	Public Const ADD_SUBSCRIBER As Short = 8
	Public Const EDIT_SUBSCRIBER As Short = 9
	Public Const DELETE_SUBSCRIBER As Short = 10
	Public Const ACCESS_PANELS As Short = 11
	Public Const VIEW_USER_CODE As Short = 13
	Public Const DEFAULT_SCREEN_ENABLED As Short = 14
	Public Const MIGRATE_PANELS As Short = 15
	Public Const RESTORE_DELETE As Short = 16
	Public Const PRINT_DATA As Short = 17
	Public Const CONVERT As Short = 18
	Public Const VIEW_CSID_IN_PANELS As Short = 19
	Public Const CHANGE_CSID_IN_PANELS As Short = 20
	Public Const EDIT_IMPORT_SUBSCRIBER As Short = 21
	Public Const IMPORT_EXPORT_PANELS As Short = 22
	Public Const COMMUNICATIONS As Short = 23
	Public Const REPORT As Short = 24
	Public Const DEVICE_OR_IP As Short = 25 'Proxmity Project - Assign Device to Panel
	Public Const MIGRATE_ACCOUNT As Short = 27 'R83.5
	Public Const READ_ONLY As Short = 26 'USER_GROUP_MEMBERSHIP - New Privilege - Read Only
	Public Const USER_TYPE As Short = 28 'USER_GROUP_MEMBERSHIP - New Privilege - User Type
	
	'+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
	'From SiteMng.bas
	'+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
	Public gSignonId As Integer
	Public MasterOrNot As Boolean
	Public SELECTED_USER_TYPE As Short = 0
	Public MY_CAPTION As String
	'+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
	'From tMom.bas
	'+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
	Public strResInfo As String
	''' <summary>
	''' DisplayErrorMsg reads its error texts for codes 100 to 1100 from this object.
	''' </summary>
	Public mobjCompassErrRes As New clsAppError
	
	'+++++++++++++++++++++++++++++++++++++++++++++++++++++
	'From trace.bas
	'+++++++++++++++++++++++++++++++++++++++++++++++++++++
	Public objTrace As TracesLib.Diagnose
	Public Const SHELL_TRACE_LOG As Short = 0
	Public Const USER_INTERACTION_TRACE_LOG As Short = 7
	
	Public Declare Function SendMessage Lib "user32"  Alias "SendMessageA"(ByVal hwnd As Integer, ByVal wMsg As Integer, ByVal wParam As Integer, ByRef lParam As Object) As Integer

#Region "Winnipeg Code Sprint (02-06-2010) :  High-level tRing Phase 3.2 - EAS and CIDS*10 "

    ''' <summary>
    ''' Codes 100 to 1100 take their text from mobjCompassErrRes and show an exclamation box. Code 0
    ''' shows nothing. Any other code shows the passed description with the source appended, in a
    ''' critical box.
    ''' </summary>
    Public Sub DisplayErrorMsg(ByRef lErrNumber As Integer, ByRef strErrDescription As String, ByRef strErrSource As String)

        On Error GoTo DisplayErrorMsg_Err

        Dim strErrMsg As String


        If lErrNumber >= 100 And lErrNumber <= 1100 Then
            strErrMsg = mobjCompassErrRes.Description(lErrNumber)
            ' The source goes on a new line so the user sees where the error came from. For
            ' example, "frmStation.Load_Class" follows the text.
            strErrMsg = strErrMsg & vbCr & strErrSource
            MsgBox(strErrMsg, MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, MY_CAPTION)
            Exit Sub
        End If

        If lErrNumber = 0 Then Exit Sub

100:
        'UPGRADE_WARNING: Couldn't resolve default property of object strErrDescription. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        strErrDescription = strErrDescription & vbCr & strErrSource
        MsgBox(strErrDescription, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, MY_CAPTION)

        Exit Sub

DisplayErrorMsg_Err:

        Select Case Err.Number
            ' If looking up the numbered text fails with error 326, the passed description is
            ' shown instead.
            Case 326
                GoTo 100
            Case Else
                ' Any other failure inside this routine shows its own description with no caption.
                MsgBox(Err.Description, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical)
        End Select

    End Sub

    '---------------------------------------------------------------------------------------------
    ' Procedure : LogTraceInfo
    ' Desctiption:      log info traces
    '---------------------------------------------------------------------------------------------
    Public Sub LogTraceInfo(ByRef nEnum As Integer, ByRef strContext As String, ByRef strMsg As String)

        On Error GoTo LogInfoError

        ' Creates the shared trace object on first use, or again after a failure cleared it.
        If objTrace Is Nothing Then
            objTrace = New TracesLib.Diagnose
        End If

        If Not (objTrace Is Nothing) Then
            objTrace.Trace_Info(nEnum, strContext, strMsg)
        End If

LogInfoExit:
        Exit Sub

LogInfoError:

        ' Both branches drop the trace object, so a broken one is never reused and the next call
        ' starts fresh.
        Select Case Err.Number
            Case 462

                objTrace = Nothing

            Case Else

                objTrace = Nothing

        End Select

        GoTo LogInfoExit

    End Sub

    '---------------------------------------------------------------------------------------------
    ' Procedure : LogTraceError
    ' Desctiption:      log error traces
    '---------------------------------------------------------------------------------------------
    Public Sub LogTraceError(ByRef nEnum As Integer, ByRef strContext As String, ByRef strErrMsg As String, ByRef strErrCode As Integer)

        Dim strErrDesc As String
        Dim strErrSrc As String
        Dim strHelpFile As String
        Dim nHelpContext As Integer
        Dim lErrNum As Integer

        ' These values are copied before the On Error statement below, because that statement
        ' resets Err. A caller logging from inside its error handler would otherwise lose its
        ' error.
        strErrDesc = Err.Description
        lErrNum = Err.Number
        strHelpFile = Err.HelpFile
        strErrSrc = Err.Source
        nHelpContext = Err.HelpContext

        On Error GoTo LogErrError

        If objTrace Is Nothing Then
            objTrace = New TracesLib.Diagnose
        End If

        If Not (objTrace Is Nothing) Then
            objTrace.Trace_Err(nEnum, strContext, strErrMsg, strErrCode)
        End If

LogErrRestore:
        ' Restored on both the success and failure paths, so the caller's handler still sees its
        ' original error after logging.
        Err.Description = strErrDesc
        Err.Number = lErrNum
        Err.HelpFile = strHelpFile
        Err.Source = strErrSrc
        Err.HelpContext = nHelpContext

        Exit Sub

LogErrError:

        Select Case Err.Number
            Case 462

                objTrace = Nothing

            Case Else

                objTrace = Nothing

        End Select

        GoTo LogErrRestore

    End Sub

#End Region

End Module
