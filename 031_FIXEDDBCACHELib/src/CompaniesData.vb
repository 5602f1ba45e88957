''' <summary>
''' Companies of the fixed database: Company_ID, Parent_Company_ID, Company_Active (-1 = active), RF5882.
''' </summary>
Public Class CompaniesData

    Public Sub GetActiveCompanyRecordset(ByRef rs As ADODB.Recordset)
        ' CachedRows hands back a fresh copy of only the matching rows, so moving or filtering rs
        ' leaves the shared cached Companies table untouched.
        rs = CachedRows("Companies", "Company_Active = -1")
    End Sub

    Public Function IsCompanyActive(ByVal CompanyId As Integer) As Boolean
        IsCompanyActive = CachedRows("Companies", "Company_Active = -1 AND Company_ID = " & CompanyId).RecordCount > 0
    End Function

    Public Sub Is5882RFEnabled(ByRef Enabled As Boolean)
        ' True when any active company has RF5882 = -1.
        Enabled = CachedRows("Companies", "Company_Active = -1 AND RF5882 = -1").RecordCount > 0
    End Sub

End Class
