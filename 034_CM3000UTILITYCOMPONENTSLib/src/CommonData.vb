' The larger program's name/value bag (CM3000UTILITYCOMPONENTSLib.CommonData): it holds the
' "key=value" lines of a language file section that the localizer hands to its callers.
Public Class CommonData
    Private ReadOnly m_objData As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)

    Public Sub Store(ByVal strData As String)
        Dim nPos As Integer
        For Each strLine As String In strData.Split(New Char() {ControlChars.Cr, ControlChars.Lf, ControlChars.NullChar}, StringSplitOptions.RemoveEmptyEntries)
            nPos = strLine.IndexOf("="c)
            If nPos > 0 Then m_objData(strLine.Substring(0, nPos).Trim()) = strLine.Substring(nPos + 1).Trim()
        Next
    End Sub

    ''' <summary>Nothing when the bag holds no such key.</summary>
    Public Function GetData(ByVal strKey As String) As String
        Dim strValue As String = Nothing
        m_objData.TryGetValue(strKey, strValue)
        Return strValue
    End Function
End Class
