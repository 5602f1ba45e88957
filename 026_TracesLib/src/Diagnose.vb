' Stands in for the larger program's trace server (TracesLib.Diagnose): each call appends one line
' to Traces.log in the program's log folder.

Public Class Diagnose
    Private Const REGPATH_LOG As String = "SOFTWARE\Honeywell\COMPASS\Log"
    Private Shared ReadOnly m_objLock As New Object
    Private ReadOnly m_strLogFile As String

    ''' <summary>
    ''' The log folder is the LogPath value that ODBCUtil also writes to; without it, the program's
    ''' Storage folder.
    ''' </summary>
    Public Sub New()
        Dim strFolder As String = Nothing
        Dim objKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(REGPATH_LOG)
        If objKey IsNot Nothing Then strFolder = CStr(objKey.GetValue("LogPath"))
        If String.IsNullOrEmpty(strFolder) Then strFolder = "..\Storage"
        m_strLogFile = Path.Combine(strFolder, "Traces.log")
    End Sub

    Public Sub Trace_Info(ByVal nEnum As Integer, ByVal strContext As String, ByVal strMsg As String)
        WriteTrace(nEnum, strContext, strMsg)
    End Sub

    Public Sub Trace_Err(ByVal nEnum As Integer, ByVal strContext As String, ByVal strErrMsg As String, ByVal nErrCode As Integer)
        WriteTrace(nEnum, strContext, "ERROR " & nErrCode & ": " & strErrMsg)
    End Sub

    Private Sub WriteTrace(ByVal nEnum As Integer, ByVal strContext As String, ByVal strMsg As String)
        SyncLock m_objLock
            File.AppendAllText(m_strLogFile, String.Format("{0:yyyy-MM-dd HH:mm:ss.fff} {1} [{2}] {3}: {4}{5}", _
                Now, nEnum, Process.GetCurrentProcess().Id, strContext, strMsg, vbCrLf))
        End SyncLock
    End Sub
End Class

Public Class DiagnoseClass
    Inherits Diagnose
End Class
