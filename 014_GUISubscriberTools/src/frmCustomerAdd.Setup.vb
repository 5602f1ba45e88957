' Prepares the form's record before it is shown: one entry point loads a subscriber, the other a
' site details record, and each sets the add-or-existing action from the account id. Both then
' reload the detail control's UI values and keep the passed session. The cancel handler flags
' cancellation and closes the form.
Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices
Imports PTSystemDNET.NetRefresh
Imports PTSystemDNET
Imports CRCalcDNET

Partial Friend Class frmCustomerAdd
    Inherits System.Windows.Forms.Form

    Protected WithEvents vseCallerID As System.Windows.Forms.Panel

    Public Sub SetParent(ByRef f As Object)

    End Sub

    Public Sub SetComponent(ByVal currentsession As SessionServer.clsSession, ByVal Account_ID As Integer, Optional ByRef CurrentSubscriber As PanelServer.clsSubscriber = Nothing)
        Maccount_id = Account_ID
        bPiranha = False

        ' An id of zero or below means a new customer, so a blank subscriber is made in add mode;
        ' for example, 0 gives COMPASS_ADD, while 42 with no record passed gives a blank
        ' subscriber with COMPASS_UNKNOWN.
        If Account_ID <= 0 Then
            MobjSubscriber = New PanelServer.clsSubscriber
            mCustomerAction = COMPASS_ADD
        Else
            If Not CurrentSubscriber Is Nothing Then
                MobjSubscriber = CurrentSubscriber
            Else
                MobjSubscriber = New PanelServer.clsSubscriber
            End If
            mCustomerAction = COMPASS_UNKNOWN

        End If
        SubscriberDetail.LoadUIValues()
        ' A Nothing session leaves any session stored by an earlier call in place.
        If Not currentsession Is Nothing Then
            mCurrentSession = currentsession
        End If
    End Sub


    Public Sub SetComponentPiranha(ByVal currentsession As SessionServer.clsSession, ByVal account_id As Integer, Optional ByRef CurrentSubscriber As PanelServer.clsSiteDetails = Nothing)
        Maccount_id = account_id
        ' Marks the form as working on site details rather than a subscriber record.
        bPiranha = True
        If bPiranha = True Then

            If account_id <= 0 Then
                MobjSiteDetails = New PanelServer.clsSiteDetails
                mCustomerAction = COMPASS_ADD
            Else
                If Not CurrentSubscriber Is Nothing Then
                    MobjSiteDetails = CurrentSubscriber
                Else
                    MobjSiteDetails = New PanelServer.clsSiteDetails
                End If
                mCustomerAction = COMPASS_UNKNOWN
            End If
        End If
        SubscriberDetail.LoadUIValues()

        If Not currentsession Is Nothing Then
            mCurrentSession = currentsession
        End If
    End Sub


	Private Sub btnmodifycancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnmodifycancel.Click

        On Error GoTo Err_Handler

        ' Returns without setting the cancel flag, so Cancel does nothing while the print form is
        ' open.
        If SubscriberDetail.g_PrintFormOpened = True Then Exit Sub 'TTS-36611 added for possibility of processing print function when cancel button is clicked'

        g_blnCancelPressed = True

        Me.Close()
        Exit Sub
Err_Handler:
        Select Case Err.Number
            ' Error 5 resumes at the statement after the one that failed.
            Case 5
                Resume Next
            Case Else
                ' Other errors are shown with this handler's name.
                DisplayErrorMsg((Err.Number), (Err.Description), ("btnmodifycancel_click"))
        End Select
	End Sub
End Class
