
Public Class ODBCUtilTests
    ' odbc.txt holds the connection encrypted; reading it back gives the string that was written.
    <Fact> Public Sub WriteConnection_SavesEncryptedAndReadsBack()
        Dim dir = IO.Path.Combine(IO.Path.GetTempPath(), "t008")
        IO.Directory.CreateDirectory(dir)
        Dim util As New ODBCUtil.ODBCUtil
        Assert.True(util.WriteConnection(dir, "DSN=SQLCompass;UID=sa;PWD=;SERVER=127.0.0.1"))
        Assert.DoesNotContain("SQLCompass", IO.File.ReadAllText(IO.Path.Combine(dir, "odbc.txt")))
        Assert.Equal("DSN=SQLCompass;UID=sa;PWD=;SERVER=127.0.0.1", util.ReadConnection(dir, 0))
    End Sub

    ' The install's connection (its folder found through the registry) comes back without its SERVER
    ' part, and WriteConnectionEx puts back the SERVER part of the current file.
    <Fact> Public Sub WriteConnectionEx_KeepsServerThatReadConnectionExDrops()
        Dim util As New ODBCUtil.ODBCUtil
        Dim dir = CStr(Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\Honeywell\Installation_Compass").GetValue("Path")) & "Compass20/Database"
        Dim saved = util.ReadConnection(dir, 0)
        Try
            util.WriteConnection(dir, "DSN=SQLCompass;UID=sa;PWD=;SERVER=127.0.0.1")
            Assert.Equal("DSN=SQLCompass;UID=sa;PWD=", util.ReadConnectionEx(0))
            Assert.True(util.WriteConnectionEx("DSN=Main;UID=sa;PWD="))
            Assert.Equal("DSN=Main;UID=sa;PWD=;SERVER=127.0.0.1", util.ReadConnection(dir, 0))
        Finally
            util.WriteConnection(dir, saved)
        End Try
    End Sub

    ' The driver connection string names the DSN's server and database and opens the database, as 024 uses it.
    <Fact> Public Sub ReadConnectionString_OpensTheDatabase()
        Dim conn = New ODBCUtil.ODBCUtil().ReadConnectionString(ODBCUtil.ODBCUtil.ENUM_DATABASE_SELECTION.CURRENT_PRODUCT)
        Assert.Contains("Database=dbo;", conn)
        Using c As New System.Data.Odbc.OdbcConnection(conn)
            c.Open()
        End Using
    End Sub

    ' With no odbc.txt the data source is chosen in the Select Data Source dialog, and the choice is saved.
    <Fact> Public Sub ReadConnection_AsksForTheDataSourceWhenNoneIsSaved()
        Dim dir = IO.Path.Combine(IO.Path.GetTempPath(), "t008dsn")
        IO.Directory.CreateDirectory(dir)
        IO.File.Delete(IO.Path.Combine(dir, "odbc.txt"))
        Dim conn As String = Nothing
        ModalForm.Run("SelectDataSource", Sub() conn = New ODBCUtil.ODBCUtil().ReadConnection(dir, 0),
                      Sub(f)
                          CType(CType(f, Form).Controls(0), ListBox).SelectedItem = "Fixed2k"
                          CType(f, Form).AcceptButton.PerformClick()
                      End Sub)
        Assert.Equal("DSN=Fixed2k;UID=sa;PWD=;DATABASE=fixed2k", conn)
        Assert.Equal(conn, New ODBCUtil.ODBCUtil().ReadConnection(dir, 0))
    End Sub

    ' SetDSNDatabase points a DSN at another database in the ODBC ini file, where GETDSNDetails (and the driver) read it.
    <Fact> Public Sub SetDSNDatabase_ChangesTheDatabaseOfTheDSN()
        Dim ini = Environment.GetEnvironmentVariable("ODBCINI")
        Dim copy = IO.Path.Combine(IO.Path.GetTempPath(), "t008odbc.ini")
        IO.File.Copy(ini, copy, True)
        Environment.SetEnvironmentVariable("ODBCINI", copy)
        Try
            Assert.Equal("127.0.0.1", ODBCUtil.InstallationUtil.GETDSNDetails("SQLCompass", "Server"))
            Assert.Equal(1, ODBCUtil.InstallationUtil.SetDSNDatabase("SQLCompass", "e20001"))
            Assert.Equal("e20001", ODBCUtil.InstallationUtil.GETDSNDetails("SQLCompass", "Database"))
            Assert.Equal("fixed2k", ODBCUtil.InstallationUtil.GETDSNDetails("Fixed2k", "Database"))
        Finally
            Environment.SetEnvironmentVariable("ODBCINI", ini)
        End Try
    End Sub
End Class
