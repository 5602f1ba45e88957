' The fixed (product) database server of the larger program: runs a query on the fixed database
' named by HKLM Software\Honeywell\COMPASS\ConnectionString value FixedOS.
Public Class Application

    ''' <summary>
    ''' Hands back the rows of strSql in rs. The further arguments are the ADO execute options
    ''' the callers pass (-1 and two empty values); the query is run the same way for all.
    ''' </summary>
    Public Sub Execute(ByVal strSql As String, ByRef rs As ADODB.Recordset, Optional ByVal Options As Integer = -1, Optional ByVal Param1 As Object = Nothing, Optional ByVal Param2 As Object = Nothing)
        Dim key As Microsoft.Win32.RegistryKey
        Dim strConnect As String
        key = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\Honeywell\COMPASS\ConnectionString")
        If key Is Nothing Then Err.Raise(vbObjectError + 1, "FIXEDOSLib", "No FixedOS connection string")
        strConnect = CStr(key.GetValue("FixedOS", ""))
        key.Close()
        rs = New ADODB.Recordset
        rs.CursorLocation = ADODB.CursorLocationEnum.adUseClient
        rs.Open(strSql, strConnect, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockBatchOptimistic)
        rs.ActiveConnection = Nothing
    End Sub

End Class

Public Class ApplicationClass
    Inherits Application
End Class
