
' ctlLogin as 012's frmpassword drives it: the dialog, the silent login and the login history row.
Public Class CtlLoginTests

    Private Shared Function HistoryRows() As Integer
        ' User 1 is the seeded ADMIN operator (the silent-login test expects id 1), so the count
        ' follows its logins.
        Using cn As New System.Data.Odbc.OdbcConnection("DSN=SQLCompass;UID=sa;PWD=;")
            cn.Open()
            Return CInt(New System.Data.Odbc.OdbcCommand("SELECT COUNT(*) FROM User_Login_Info WHERE User_ID = 1", cn).ExecuteScalar())
        End Using
    End Function

    <Fact> Public Sub Dialog_GoodLoginGivesTheSessionAndWritesHistory()
        Dim before = HistoryRows()
        Dim ctl As New LOGIN.ctlLogin
        ctl.Commandline = ""
        ' DialogDriver is given one name and password pair for each time the dialog is shown.
        Using driver As New DialogDriver(New String() {"ADMIN", "ADMIN"})
            Dim sess = ctl.newSession(Nothing)
            Assert.NotNull(sess)
            Assert.Equal("ADMIN", sess.OperatorName)
        End Using
        ' One successful login adds exactly one history row.
        Assert.Equal(before + 1, HistoryRows())
    End Sub

    <Fact> Public Sub Dialog_ThirdWrongPasswordEndsWithTheMaximumAttemptsMessage()
        Dim ctl As New LOGIN.ctlLogin
        ctl.Commandline = ""
        Using driver As New DialogDriver(New String() {"ADMIN", "X1"}, New String() {"ADMIN", "X2"}, New String() {"ADMIN", "X3"})
            ' Three wrong pairs are supplied, and after the third newSession returns Nothing with
            ' the attempts message.
            Assert.Null(ctl.newSession(Nothing))
            Assert.Contains(driver.Messages, Function(m) m.Contains("maximum amount of signon attempts"))
        End Using
    End Sub

    <Fact> Public Sub Dialog_EmptyNameIsRefused()
        Dim ctl As New LOGIN.ctlLogin
        ctl.Commandline = ""
        ' The second, empty answer is never used: Shown stays at 1, so the refused empty name ends
        ' the login as cancelled instead of showing the dialog again.
        Using driver As New DialogDriver(New String() {"", "ADMIN"}, New String() {})
            Assert.Null(ctl.newSession(Nothing))
            Assert.NotEmpty(driver.Messages)
            Assert.Equal(1, driver.Shown)
            Assert.NotEqual(CShort(0), ctl.OperatorCancelled)
        End Using
    End Sub

    ' Closing the window after OK refused an empty name cancels the login, as Exit does.
    <Fact> Public Sub Dialog_ClosedAfterAnEmptyNameIsCancelled()
        Dim ctl As New LOGIN.ctlLogin
        ctl.Commandline = ""
        Dim sess As SessionServer.clsSession = Nothing
        ' The login call runs while the delegate fills FrmPassword once it opens; Run returns the
        ' messages shown during that time.
        Dim messages = ModalForm.Run("FrmPassword", Sub() sess = ctl.newSession(Nothing),
                                     Sub(f)
                                         f.TxtUserName.Text = ""
                                         f.BtnOK.PerformClick()
                                     End Sub)
        Assert.Null(sess)
        Assert.NotEqual(CShort(0), ctl.OperatorCancelled)
        Assert.DoesNotContain(messages, Function(m) m.Contains("maximum amount of signon attempts"))
    End Sub

    <Fact> Public Sub Silent_LoginFromTheCommandLine()
        Dim ctl As New LOGIN.ctlLogin
        ' These switches skip the dialog, and the name and password come from the command line.
        ctl.Commandline = "/NoLoginScreen=1 /UserName=ADMIN /Password=ADMIN"
        Dim sess = ctl.newSession(Nothing)
        Assert.NotNull(sess)
        Assert.Equal(1, sess.Operator_Renamed.id)
    End Sub

    ' The Database button: the data source picked in the Select Data Source dialog is saved with its server,
    ' and its databases are listed.
    <Fact> Public Sub DatabaseButton_SavesTheChosenDataSource()
        ' This folder is where the Database button saves odbc.txt.
        Dim folder = New SystemUtilityDNET.clsIniFile().ini_get("database", "mdbpath")
        Dim ctl As New LOGIN.ctlLogin
        ctl.Commandline = ""
        ' Steps keyed by form name answer dialogs that open inside the run, here the data source
        ' list.
        Dim steps As New Dictionary(Of String, Action(Of Object))
        steps("SelectDataSource") = Sub(f)
                                        CType(CType(f, Form).Controls(0), ListBox).SelectedItem = "Main"
                                        CType(f, Form).AcceptButton.PerformClick()
                                    End Sub
        Dim listed As String = Nothing
        Try
            ModalForm.Run("FrmPassword", Sub() Assert.Null(ctl.newSession(Nothing)),
                          Sub(f)
                              f.cmdDatabase.PerformClick()
                              listed = f.cmbDatabase.Text
                          End Sub, steps:=steps)
            Assert.Equal("dbo", listed)
            ' The saved string is the chosen DSN with its credentials, the listed database and the
            ' DSN's server.
            Assert.Equal("DSN=Main;UID=sa;PWD=;DATABASE=dbo;SERVER=127.0.0.1", New ODBCUtil.ODBCUtil().ReadConnection(folder, 0))
        Finally
            ' odbc.txt is removed so that the next logins do not pick up the data source chosen
            ' here.
            IO.File.Delete(IO.Path.Combine(folder, "odbc.txt"))
        End Try
    End Sub
End Class
