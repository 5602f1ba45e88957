
' Logins through the session manager against the seeded operator ADMIN / ADMIN.
Public Class SessionManagerTests

    Friend Shared Function Request(ByVal mgr As SessionServer.clsSessionManager, ByVal name As String, ByVal pwd As String) As SessionServer.clsLoginRequest
        ' The request comes from the manager itself, and the password is set through the
        ' OperatorPassword method rather than by assignment.
        Dim req = mgr.LoginRequest()
        req.OperatorName = name
        req.OperatorPassword(pwd)
        Return req
    End Function

    <Fact> Public Sub Login_GoodPasswordBuildsTheSession()
        Dim mgr As New SessionServer.clsSessionManager
        Dim sess = mgr.Login(Request(mgr, "admin", "admin"))
        Assert.NotNull(sess)
        ' The name was given in lower case, but the session reports it as ADMIN.
        Assert.Equal("ADMIN", sess.OperatorName)
        Assert.Equal(1, sess.Operator_Renamed.id)
        Assert.NotEqual(CShort(0), sess.Operator_Renamed(1))
        ' A successful login leaves exactly one session with the manager.
        Assert.Equal(1, mgr.count())
    End Sub

    <Fact> Public Sub Login_WrongPasswordGivesNothingAndTheFourthTryRaises100()
        Dim mgr As New SessionServer.clsSessionManager
        Dim req = Request(mgr, "ADMIN", "WRONG")
        For i = 1 To 3
            ' The same wrong request is sent three times, and each of those attempts returns
            ' Nothing without raising.
            Assert.Null(mgr.Login(req))
        Next
        Dim errNumber As Integer
        Try
            mgr.Login(req)
        Catch ex As Exception
            ' Err.Number is read inside the Catch, where Visual Basic has set Err from the
            ' exception. It stays 0 if nothing was raised.
            errNumber = Err.Number
        End Try
        Assert.Equal(100, errNumber)
        ' No failed attempt added a session.
        Assert.Equal(0, mgr.count())
    End Sub

    <Fact> Public Sub Session_ReadsItsOptions()
        Dim mgr As New SessionServer.clsSessionManager
        Dim sess = mgr.Login(Request(mgr, "ADMIN", "ADMIN"))
        Assert.Equal(CShort(10), sess.LocalOptions.MaxAcctNumSize)
        Dim servers = sess.LocalOptions.UnattendedServers
        Assert.Equal(1, servers.RecordCount)
        Assert.Equal(CShort(1), sess.LogoutOption)
        Assert.Equal("English", sess.Language)
        Assert.Equal(New SystemUtilityDNET.clsIniFile().ini_get("programs", "exepath", "none"), CStr(sess.getOption("programs", "exepath")))
    End Sub
End Class
