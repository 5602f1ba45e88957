
Public Class SystemUtilityTests
    ' ini_write adds the key to Download32.ini, ini_get reads it back, and writing Nothing removes it.
    <Fact> Public Sub IniWriteThenGet()
        Dim ini As New SystemUtilityDNET.clsIniFile
        ini.ini_write("T006", "Key", "Value 1")
        Assert.Equal("Value 1", ini.ini_get("t006", "KEY", "none"))
        ini.ini_write("T006", "Key", Nothing)
        Assert.Equal("none", ini.ini_get("T006", "Key", "none"))
    End Sub

    ' The 16-bit pair works on download.ini in the Windows directory.
    <Fact> Public Sub Ini16WriteThenGet()
        Dim ini As New SystemUtilityDNET.clsIniFile
        ini.ini_write_16("T006", "Key", "16")
        Assert.Contains("Key=16", IO.File.ReadAllText(IO.Path.Combine(Environment.GetEnvironmentVariable("windir"), "download.ini")))
        Assert.Equal("16", ini.ini_get_16("T006", "Key", ""))
        ini.ini_write_16("T006", "Key", Nothing)
    End Sub

    ' A registry value set through CRegistry is read back through it.
    <Fact> Public Sub RegistrySetThenGet()
        Dim reg As New SystemUtilityDNET.CRegistry
        reg.key = "SOFTWARE\Honeywell\COMPASS\Log"
        Assert.True(reg.SetValue("T006", "v"))
        Assert.Equal("v", reg.GetValue("T006"))
        Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\Honeywell\COMPASS\Log", True).DeleteValue("T006")
    End Sub

    ' GetSqlPath gives the saved DSN string, which opens the database; ChangeDSN saves one in a folder.
    <Fact> Public Sub GetSqlPath_OpensDatabase_ChangeDSN_Saves()
        Dim reg As New SystemUtilityDNET.CRegistry
        Using c As New System.Data.Odbc.OdbcConnection(reg.GetSqlPath(0))
            c.Open()
        End Using
        Dim dir = IO.Path.Combine(IO.Path.GetTempPath(), "t006")
        IO.Directory.CreateDirectory(dir)
        reg.ChangeDSN(dir, "DSN=Main;SERVER=127.0.0.1")
        Assert.Equal("DSN=Main;SERVER=127.0.0.1", New ODBCUtil.ODBCUtil().ReadConnection(dir, 0))
    End Sub
End Class
