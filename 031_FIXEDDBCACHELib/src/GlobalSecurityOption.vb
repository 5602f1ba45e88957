''' <summary>
''' Default operator security options of the fixed database (Global_Security_Options:
''' Global_Options_Id, Default ...).
''' </summary>
Public Class GlobalSecurityOption

    Public Sub GetGlobalSecOpt_RecordSet(ByRef rs As ADODB.Recordset)
        rs = CachedRows("Global_Security_Options", "")
    End Sub

End Class
