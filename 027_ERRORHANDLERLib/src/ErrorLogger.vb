' Stands in for the larger program's error logger (ERRORHANDLERLib.ErrorLogger): each LogError call
' appends one line to ErrorLog.txt in the program's log folder.

Public Enum ERROR_LEVEL
    ''' <summary>The callers' panel history entries: "panel,user,global id,old,new,feature".</summary>
    COMMERR_ALARMS = 8
End Enum

Public Class ErrorLogger
    Private Const REGPATH_LOG As String = "SOFTWARE\Honeywell\COMPASS\Log"
    Private Shared ReadOnly m_objLock As New Object
    Private ReadOnly m_strLogFile As String

    ''' <summary>The log folder is the LogPath value, as for the traces; without it, the Storage folder.</summary>
    Public Sub New()
        Dim strFolder As String = Nothing
        Dim objKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(REGPATH_LOG)
        If objKey IsNot Nothing Then strFolder = CStr(objKey.GetValue("LogPath"))
        If String.IsNullOrEmpty(strFolder) Then strFolder = "..\Storage"
        m_strLogFile = Path.Combine(strFolder, "ErrorLog.txt")
    End Sub

    Public Sub LogError(ByVal nLevel As ERROR_LEVEL, ByVal strMsg As String, Optional ByVal vExtra As Object = Nothing)
        Dim strLine As String = String.Format("{0:yyyy-MM-dd HH:mm:ss} {1} {2}", Now, CInt(nLevel), strMsg)
        If Not String.IsNullOrEmpty(CStr(vExtra)) Then strLine = strLine & " " & CStr(vExtra)
        SyncLock m_objLock
            File.AppendAllText(m_strLogFile, strLine & vbCrLf)
        End SyncLock
    End Sub

    ''' <summary>Each line is written and closed at once, so nothing is left open to release.</summary>
    Public Sub Shutdown()
    End Sub
End Class

Public Class ErrorLoggerClass
    Inherits ErrorLogger
End Class
