''' <summary>
''' The start: the database settings on the first start, and the operator's login.
''' </summary>
Public Class LoginTests
    Public Sub New()
        CreateDatabase()
    End Sub

    <Fact>
    Public Sub FirstStartAsksForTheDatabaseAndKeepsIt()
        NewProgramFolder(False)
        Dim lDB As DBDetail = TestDB()
        Dim run As New UiRun
        Dim login As frmLogin = Nothing
        run.Add(Function()
                    Dim dialog = run.OpenForm(Of FrmDBSetting)()
                    If dialog Is Nothing Then Return False
                    dialog.cmbDatabaseMode.SelectedIndex = 1
                    dialog.txtServerAddr.Text = lDB.ServerIP
                    dialog.txtDataBaseName.Text = lDB.DBName
                    dialog.txtDataBaseUserName.Text = lDB.User
                    dialog.txtDataBasePassword.Text = lDB.Password
                    dialog.btnConnection.PerformClick()
                    Return True
                End Function)
        run.Add(Function()
                    If login.cmbUName.Items.Count = 0 Then Return False
                    login.Close()
                    Return True
                End Function)
        run.Run(Sub()
                    login = New frmLogin
                    login.ShowDialog()
                End Sub)

        Assert.Empty(run.Messages)
        Dim lXML = GetSettingXML()
        Assert.Equal("False", lXML.GetValue("First", ""))
        Assert.StartsWith("%E%", lXML.GetValue("DBPW", ""))
        Assert.Equal(lDB.Password, frmLogin.DecryptSettingPar(lXML.GetValue("DBPW", "")))
        Assert.Equal("2", lXML.GetValue("LogMode", ""))

        ' A wrong password: the connection fails with the program's message.
        Dim bConnected As Boolean = True
        run = New UiRun
        run.Run(Sub() bConnected = New SqlServer().Connection(TestDB("wrong")))
        Assert.False(bConnected)
        Assert.Contains(run.Messages, Function(m) m.Contains("连接数据库发生错误") AndAlso m.Contains("登录失败"))
    End Sub

    <Fact>
    Public Sub OperatorLogsInAndIsRememberedAcrossStarts()
        NewProgramFolder(True)
        Dim run As New UiRun
        Dim login As frmLogin = Nothing
        run.Add(Function()
                    If Not login.btnLogin.Enabled Then Return False
                    Assert.Equal("admin", login.cmbUName.Text)
                    login.txtUPwd.Text = "654321"
                    UiRun.Click(login.btnLogin)
                    Return True
                End Function)
        run.Add(Function()
                    If run.Messages.Count = 0 Then Return False
                    login.txtUPwd.Text = Password
                    login.chkRememberPwd.Checked = True
                    login.chkAutoLogin.Checked = True
                    UiRun.Click(login.btnLogin)
                    Return True
                End Function)
        run.Run(Sub()
                    login = New frmLogin
                    login.ShowDialog()
                End Sub)
        Assert.True(login.IsLogin())
        Assert.Equal(Language("LCDPalyV2_frmLogin", "Msg_2"), run.Messages.Single().Split({": "}, 2, StringSplitOptions.None)(1))

        ' The next start fills in the operator and password and logs in by itself.
        run = New UiRun
        run.Run(Sub()
                    login = New frmLogin
                    login.ShowDialog()
                End Sub)
        Assert.True(login.IsLogin())
        Assert.Equal("admin", login.cmbUName.Text)
        Assert.Equal(Password, login.txtUPwd.Text)
        Assert.True(login.chkRememberPwd.Checked)
        Assert.Equal("1", LCDSetting("LCDPalyV2_AutoLogin"))
    End Sub
End Class
