
' Operators as 019's frmOperators handles them, with the seeded master ADMIN / ADMIN as the session operator.
Public Class OperatorTests

    <Fact> Public Sub Validate_ChecksNameAndPassword()
        Dim op As New CompassStationServer.clsOperator
        Assert.True(op.Validate("admin", "Admin"))
        Assert.False(op.Validate("ADMIN", "WRONG"))
        Assert.False(op.Validate("NOSUCHOPERATOR", "ADMIN"))
    End Sub

    <Fact> Public Sub AddEditExportImport_RoundTrip()
        Dim mgr As New SessionServer.clsSessionManager
        Dim sess = mgr.Login(SessionManagerTests.Request(mgr, "ADMIN", "ADMIN"))
        Dim name = "OP" & (DateTime.Now.Ticks Mod 100000000).ToString()

        Dim op As New CompassStationServer.clsOperator
        op.AddNew(sess.Operator_Renamed)
        op.Name = name
        op.password = "PW1"
        op.user_Type = "1"
        op.ApplyEdit()
        Assert.True(op.IsEditValid)
        Assert.True(op.Validate(name, "PW1"))

        op.BeginEdit(sess.Operator_Renamed)
        op.password = "PW2"
        op.ApplyEdit()
        Assert.True(op.Validate(name, "PW2"))

        Dim record = op.ExportFile(op.id)
        Assert.NotNull(record)
        op.BeginEdit(sess.Operator_Renamed)
        op.Delete()
        Assert.False(op.Validate(name, "PW2"))

        Dim newId = New CompassStationServer.clsOperator().ImportFile(sess, record)
        Assert.True(newId > 0)
        Assert.True(op.Validate(name, "PW2"))
    End Sub

    ' A cancelled edit puts back every security option as it was, the last one too.
    <Fact> Public Sub CancelEdit_RestoresEverySecurityOption()
        Dim op As New CompassStationServer.clsOperator
        op.Load_New(1, "", "", 0)
        Dim before As String = op.GetSecurityOptions()
        Dim lastId As Integer = BitConverter.ToInt32(before.Substring(before.Length - 6, 4).Select(Function(c) CByte(AscW(c))).ToArray(), 0)
        op.BeginEdit(op)
        op.Let_SecurityOption(lastId, 0)
        op.CancelEdit()
        Assert.Equal(before, op.GetSecurityOptions())
    End Sub

    ' Export's byte trace (Storage\ExportArra.txt) masks the 5 password bytes of ADMIN, as its item trace does.
    <Fact> Public Sub Export_ByteTraceMasksThePassword()
        Assert.NotNull(New CompassStationServer.clsOperator().ExportFile(1))
        Dim folder = New SystemUtilityDNET.clsIniFile().ini_get("InstallationInfo", "InstalledPath", "c:\compass")
        Dim lines = IO.File.ReadAllLines(folder & "\Storage\ExportArra.txt")
        Assert.Equal(5, lines.Count(Function(l) l.EndsWith(" = *")))
    End Sub

    ' Opening Customers in the International edition syncs every operator as 012's SyncOpertorsToPiranha does; ADMIN
    ' holds every default security option.
    <Fact> Public Sub SyncOperator_EveryOperatorAsCustomersOpens()
        Dim mgr As New SessionServer.clsSessionManager
        Dim sess = mgr.Login(SessionManagerTests.Request(mgr, "ADMIN", "ADMIN"))
        Dim rs = sess.Station.OperatorsList
        Dim op As New CompassStationServer.clsOperator
        Do While Not rs.EOF
            op.SyncOperator(rs.Fields("user_id").Value, "", "")
            rs.MoveNext()
        Loop
    End Sub

    ' The count of available security options is the site's count of default options, read first and once loaded.
    <Fact> Public Sub NumAvailableOptions_CountsTheDefaultOptions()
        Dim count = CShort(New PTServerDNET.clsSite().OperatorDefaultSecurityOptions().RecordCount)
        Dim op As New CompassStationServer.clsOperator
        Assert.Equal(count, op.NumAvailableOptions)
        Assert.Equal(count, op.NumAvailableOptions)
    End Sub

    ' Setting the properties reads the string passed in and leaves it as it was.
    <Fact> Public Sub LetProperties_LeavesTheStringPassedIn()
        Dim admin As New CompassStationServer.clsOperator
        admin.Load_New(1, "", "", 0)
        Dim props As String = admin.GetProperties()
        Dim op As New CompassStationServer.clsOperator
        op.LetProperties(props)
        Assert.Equal(admin.GetProperties(), props)
    End Sub

    ' Loading an operator id that is not there loads nothing and raises nothing.
    <Fact> Public Sub Load_OfAnIdNotThereRaisesNothing()
        Dim op As New CompassStationServer.clsOperator
        op.Load(999999)
        op.Load_New(999999)
        Assert.Equal(0, op.id)
    End Sub

    ' A new operator given a name and a password, its user type left as it is, is added.
    <Fact> Public Sub ApplyEdit_AddsANewOperatorWithItsUserTypeLeftAsItIs()
        Dim mgr As New SessionServer.clsSessionManager
        Dim sess = mgr.Login(SessionManagerTests.Request(mgr, "ADMIN", "ADMIN"))
        Dim name = "NT" & (DateTime.Now.Ticks Mod 100000000).ToString()
        Dim op As New CompassStationServer.clsOperator
        op.AddNew(sess.Operator_Renamed)
        op.Name = name
        op.password = "PW1"
        op.ApplyEdit()
        Assert.True(op.Validate(name, "PW1"))
    End Sub
End Class
