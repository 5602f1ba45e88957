' Shows the station's subscriber count in a label, with a Close button that raises closecontrol so
' the host can remove the control. UserControl_Initialize sets the localization module, loads
' localized control strings and then fills the label. Errors while counting go to DisplayErrorMsg
' and resume at the cleanup label, which releases the station reference.
Imports CompassStationServer
Imports SessionServer
Imports CompassErrorsDNET
Imports INTERNATIONALIZATIONLib
<System.Runtime.InteropServices.ProgId("ctlSubscriberCount_NET.ctlSubscriberCount")> _
Public Class ctlSubscriberCount
    Inherits System.Windows.Forms.UserControl
    Public Shadows Event closecontrol(ByVal Sender As Object, ByVal e As System.EventArgs)
    Private mCurrentSession As clsSession
    Dim mobjCompassErrRes As New clsAppError
    Dim strResInfo As String
    Public Sub SetSession(ByRef CurrentSession As clsSession)
        mCurrentSession = CurrentSession
    End Sub
    Private Sub cmdClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClose.Click
        RaiseEvent closecontrol(Me, Nothing)
    End Sub
    Private Sub UserControl_Initialize()
        Call SetI8NModule("Shell32", "CompassShellTools")
        Call LoadInitStringsForUserControl(Me.Name, Me.Controls, False)
        ' The count is filled last, so its text is the final value set on the label during
        ' initialization.
        Call subscriberCount()
    End Sub
    Public Function subscriberCount()
        Dim objCsServer As clsStation
        Dim intSubscriberCount As Integer
        On Error GoTo ErrHandler
        objCsServer = New clsStation
        intSubscriberCount = objCsServer.CountSubscribers
        strResInfo = mobjCompassErrRes.Description(787)
        ' Spaces separate the parts, so a count of 42 shows the 787 text, a space, 42, a space and
        ' the 788 text.
        strResInfo = strResInfo & " " & intSubscriberCount
        strResInfo = strResInfo & " " & mobjCompassErrRes.Description(788)
        Me.lblSubscrberCount.Text = strResInfo

' Reached on success by falling through and on error via Resume, which clears the error first.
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
            ' Only numbers 100 to 1100 are looked up as resource text, with the source added.
            ' Error 0 shows nothing, and any other number shows the original description with the
            ' source.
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
        MsgBox(strErrDescription, MsgBoxStyle.Critical)
        Exit Sub
err_DisplayErrorMsg:
        ' A 326 error raised during the lookup falls back to the original description.
        Select Case Err.Number
            Case 326
                GoTo GenerateError
            Case Else
                MsgBox(Err.Description, MsgBoxStyle.Critical)
        End Select
        Exit Sub
    End Sub
End Class
