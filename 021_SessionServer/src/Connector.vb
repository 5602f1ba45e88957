' Hands every Connector instance the same global clsSessionManager. The first instance creates the
' manager, and glngUseCount counts live instances under a shared lock, so the manager is released
' only when that count returns to zero.
Option Strict Off
Option Explicit On
<System.Runtime.InteropServices.ProgId("Connector_NET.Connector")> Public Class Connector

    ' External connection point to the Session Manaer!
    Public ReadOnly Property SessionManager() As clsSessionManager
        Get
            SessionManager = gSessionManager
        End Get
    End Property

    Private Shared ReadOnly mobjUseLock As New Object

    Private Sub Class_Initialize_Renamed()
        SyncLock mobjUseLock
            If gSessionManager Is Nothing Then
                gSessionManager = New clsSessionManager
            End If

            glngUseCount = glngUseCount + 1
        End SyncLock
    End Sub
    Public Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub

    Private Sub Class_Terminate_Renamed()
        SyncLock mobjUseLock
            glngUseCount = glngUseCount - 1
            ' This runs from Finalize, so the decrement waits until the garbage collector
            ' finalizes an instance, and the next constructor after the count reaches zero builds
            ' a fresh manager.
            If glngUseCount = 0 Then gSessionManager = Nothing
        End SyncLock
    End Sub
    Protected Overrides Sub Finalize()
        Class_Terminate_Renamed()
        MyBase.Finalize()
    End Sub

End Class
