' Gives the shell its tool actions: three public methods open forms, and subscriberCount reports
' the station's subscriber total in a message box. RenameReceiverGroup waits on a modal dialog,
' while ReceiverGroups and PurgeHistory open modeless forms and return at once. Errors in
' subscriberCount go to DisplayErrorMsg, which chooses the message by error number, and then
' resume at the cleanup label.
Option Strict Off
Option Explicit On
Imports SessionServer
Imports CompassStationServer
Imports CompassErrorsDNET
<System.Runtime.InteropServices.ProgId("ctlShellTools_NET.ctlShellTools")> _
Public Class ctlShellTools
    Inherits System.Windows.Forms.UserControl
    Public Shadows Event closecontrol(ByVal Sender As Object, ByVal e As System.EventArgs)
    Private mCurrentSession As clsSession
    Dim mobjCompassErrRes As New clsAppError
    Dim strResInfo As String
    Public Sub SetSession(ByRef CurrentSession As clsSession)
        mCurrentSession = CurrentSession
    End Sub
    Public Function RenameReceiverGroup()
        Dim frmRenameGroup As New frmRenameReceiver
        ' ShowDialog blocks until the dialog closes, and a form shown modally is not disposed on
        ' close, hence the Dispose call.
        frmRenameGroup.ShowDialog()
        frmRenameGroup.Dispose()

    End Function
    Function resize_Renamed()

    End Function
    Public Function ReceiverGroups(ByVal parentHwnd As Integer)
        Dim frmKMPeriods As New frmReceiverGroups
        frmKMPeriods.Show()
        frmKMPeriods.BringToFront()
    End Function
    Public Sub PurgeHistory()
        Dim frmPH As New frmPurgeHistory
        frmPH.Show()
    End Sub
    Public Function subscriberCount()
        Dim objCsServer As clsStation
        Dim intSubscriberCount As Integer

        On Error GoTo ErrHandler
        objCsServer = New clsStation
        intSubscriberCount = objCsServer.CountSubscribers
        ' The message is resource text 787, the count and resource text 788 with no separator, so
        ' a count of 42 shows the 787 text, then 42, then the 788 text.
        strResInfo = mobjCompassErrRes.Description(787)
        strResInfo = strResInfo & intSubscriberCount
        strResInfo = strResInfo & mobjCompassErrRes.Description(788)
        MsgBox(strResInfo)


Err_Proc:
        If Not objCsServer Is Nothing Then
            objCsServer = Nothing
        End If
        Exit Function
ErrHandler:

        Select Case Err.Number
            Case Else
                Call DisplayErrorMsg(Err.Number, Err.Description, "SubscriberCount")
                Resume Err_Proc
        End Select
    End Function

    Private Sub DisplayErrorMsg(ByRef lErrNumber As Integer, ByRef strErrDescription As String, ByRef strErrSource As String)
        Dim strMessage As String
        On Error GoTo err_DisplayErrorMsg
        'If Error is within CMPAAS system application error range, display
        If lErrNumber >= 100 And lErrNumber <= 1100 Then
            ' For numbers 100 to 1100 the resource text for that number is shown, then a carriage
            ' return and the source; for example, error 500 shows Description(500) and then
            ' SubscriberCount.
            strMessage = mobjCompassErrRes.Description(lErrNumber)
            strMessage = strMessage & vbCr & strErrSource
            MsgBox(strMessage, MsgBoxStyle.Exclamation)
        ElseIf lErrNumber = 0 Then
            Exit Sub
        Else
            GoTo GenerateError
        End If
Exit Sub
GenerateError:
100:
    strErrDescription = strErrDescription & vbCr & strErrSource
    MsgBox(strErrDescription, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly)
    Exit Sub
err_DisplayErrorMsg:
    ' If the resource lookup itself fails with 326, the caller's original description is shown
    ' instead, and other failures show their own text.
    Select Case Err.Number
        Case 326
            GoTo GenerateError
        Case Else
            MsgBox(Err.Description, MsgBoxStyle.Critical)
    End Select
    Exit Sub
    End Sub
End Class
