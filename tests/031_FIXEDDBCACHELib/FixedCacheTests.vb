
Public Class FixedCacheTests
    ' The company lists come from the Companies rows of the fixed database: active ones only (5 is inactive).
    <Fact> Public Sub ActiveCompanies_ComeFromTheFixedCompaniesTable()
        Assert.Equal("1,2,1002", New PTDBServerDNET.clsDBProduct().get_DBActiveCompaniesNOParents())
    End Sub

    ' The account-number size is the cached UI feature 31 of the revision (rev 20 = 6, rev 10 = 4).
    <Fact> Public Sub AccountNumberSize_IsAnsweredFromTheUIFeatureCache()
        Dim panelType As New PTDBServerDNET.clsDBPanelType()
        Assert.Equal(6S, panelType.DBAccountNumberSize(20))
        Assert.Equal(4S, panelType.DBAccountNumberSize(10))
    End Sub

    ' The operator export asks the product release (Releases.Release_Name = Generic, not ADT): option 27 then goes to slot 24.
    <Fact> Public Sub OperatorExport_PlacesOption27ByTheInstalledRelease()
        Using cn As New Data.Odbc.OdbcConnection("DSN=SQLCompass;UID=sa;PWD=;")
            cn.Open()
            Dim setValue = Sub(v As String) Call New Data.Odbc.OdbcCommand("UPDATE user_security_options SET Value = '" & v & "' WHERE User_ID = 1 AND Global_Option_Id = 27", cn).ExecuteNonQuery()
            setValue("5")
            Try
                Dim b() As Byte = New CompassStationServer.clsOperator().ExportFile(1)
                Dim values As New List(Of String), pos As Integer = 0
                Do While pos + 2 <= b.Length AndAlso BitConverter.ToInt16(b, pos) > 0
                    values.Add(Text.Encoding.ASCII.GetString(b, pos + 2, BitConverter.ToInt16(b, pos)))
                    pos += 2 + BitConverter.ToInt16(b, pos)
                Loop
                Assert.Equal("5", values(5 + 24))
            Finally
                setValue("-1")
            End Try
        End Using
    End Sub
End Class
