Option Strict Off
Option Explicit On
Friend Class clschildApp
    Private mProc As ChildApp.PROCESS_INFORMATION
    Private Const WAIT_OBJECT_0 As Integer = 0

    Private Const WAIT_TIMEOUT As Integer = &H102

    ''' <summary>
    ''' Returns -1 when the process handle in mProc is nonzero, and 0 otherwise. With
    ''' asl_NO_HANDLE_CLEANUP set, the handles are left open in mProc for StillActive.
    ''' </summary>
    Public Function Start(ByVal cmdline As String, ByVal Options As Short, Optional ByVal bUseSharedVDM As Boolean = False) As Integer


        If (Options And ChildApp.CHILDAPP_OPTIONS.asl_SYNCHRONOUS) <> 0 Then
            Dim rc As Integer 'Return code from child app
            rc = ChildApp.StartChildAppSynchronous(cmdline, Options, False)
            'StartChildAppSynchronous returns an error code that doesn't fit
            'with the rest of the array, so at some point we'll have to clean
            'it up.
        Else
            mProc = ChildApp.StartChildAppASynchronous(cmdline, Options, bUseSharedVDM)
            gProcess(9) = mProc
        End If

        If mProc.hProcess <> 0 Then
            Start = -1
            If Options And ChildApp.CHILDAPP_OPTIONS.asl_NO_HANDLE_CLEANUP Then
                Exit Function
            End If
            ChildApp.CloseChildAppHandles(mProc)
        Else
            Start = 0
            Exit Function
        End If
        Exit Function

    End Function
    Public Function Terminate() As Integer


    End Function

    ''' <summary>
    ''' Waits at most 10 ms on the process handle. Returns 0 and closes the handles once the process
    ''' has exited, or -1 while it is still running.
    ''' </summary>
    Public Function StillActive() As Integer

        Dim bDone As Boolean
        bDone = True
        Dim WaitCode As Integer


        Do Until bDone = False

            WaitCode = ChildApp.WaitForSingleObject(mProc.hProcess, 10)

            ' Pumps window messages so the UI keeps responding while callers poll.
            System.Windows.Forms.Application.DoEvents()
            'Efficient wait success. Or virtual wait success, either way.
            If (WaitCode = WAIT_OBJECT_0 Or WaitCode = WAIT_TIMEOUT) Then


                bDone = False
            End If
            'process is active, keep waiting
        Loop
        If WaitCode = WAIT_OBJECT_0 Then
            StillActive = 0
            ChildApp.CloseChildAppHandles(mProc)
            Exit Function
        Else
            StillActive = -1
            Exit Function
        End If

    End Function

End Class
