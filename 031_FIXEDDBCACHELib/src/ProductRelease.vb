''' <summary>
''' The installed release of the fixed database (Releases.Release_Name, e.g. Generic,
''' International, ADT, BRARANIX). Status is 1 when the release asked for is the installed one,
''' else 0.
''' </summary>
Public Class ProductRelease

    Public Sub IsCurrentRelease(ByVal ReleaseName As String, ByRef Status As Short)
        Dim rs As ADODB.Recordset
        Status = 0
        rs = CachedRows("Releases", "")
        Do While Not rs.EOF
            If StrComp("" & rs.Fields("Release_Name").Value, ReleaseName, CompareMethod.Text) = 0 Then Status = 1
            rs.MoveNext()
        Loop
    End Sub

End Class

Public Class ProductReleaseClass
    Inherits ProductRelease
End Class
