''' <summary>
''' The TV display frmLCD, given what the console hands it.
''' </summary>
Public Class DisplayTests
    Public Sub New()
        CreateDatabase()
        NewProgramFolder(True)
        Assert.True(New SqlServer().Connection(TestDB()))
    End Sub

    Private Shared Sub Swipe(ByVal iPersonnelID As Integer, ByVal sName As String, ByVal sTeam As String, ByVal iPortNum As Integer)
        Execute("INSERT INTO CardRecord (PersonnelID, EquptID, DataTime, PortNum, PName, PCode, DeptName) VALUES (@p, 1, @t, @d, @n, @c, @team)",
                "@p", iPersonnelID, "@t", Now.ToOADate(), "@d", iPortNum, "@n", sName, "@c", "P" & iPersonnelID, "@team", sTeam)
    End Sub

    <Fact>
    Public Sub ShowsHeadcountNoticesSwipesAndCamera()
        Execute("INSERT INTO Personnel (PName, PCode, Job) VALUES (@n, @c, @j)", "@n", "张三", "@c", "P1", "@j", "木工")
        Execute("INSERT INTO Personnel (PName, PCode, Job) VALUES (@n, @c, @j)", "@n", "李四", "@c", "P2", "@j", "电工")
        Swipe(1, "张三", "一队", 1)
        Swipe(2, "李四", "二队", 1)
        Swipe(2, "李四", "二队", 2)

        Dim run As New UiRun
        run.Run(Sub()
                    Dim lcd As New frmLCD
                    Dim para As frmLCD.RunParameter = lcd.GetParameter()
                    para.IniParmeter()
                    para.LCDCompany = "Demo Company"
                    para.LCDAreaName = "一号工地"
                    para.ReloadTotalTime = 1
                    para.Notice.Add(New frmLCD.Notice With {.Text = "注意安全", .Showtime = 2})
                    para.Notice.Add(New frmLCD.Notice With {.Text = "文明施工", .Showtime = 1})
                    lcd.SetAreaID(New List(Of Integer) From {1})
                    lcd.SetIPCSetting(2, 0, "127.0.0.1", 554, "admin", "12345")
                    lcd.Show()
                    lcd.SetRun(True)

                    Assert.Equal("Demo Company", lcd.lblLCDCompany.Text)
                    Assert.Equal("一号工地", lcd.LblLCDAreaName.Text)
                    Dim area As INAreaTotalDetail = lcd.GetAreaList().Single()
                    Assert.Equal("1号工地", area.GetName())
                    Assert.Equal(1, area.GetTotal())
                    Assert.Equal({"【班组】一队：1 人", "【工种】木工：1 人"}, lcd.GetTeamLines())
                    Assert.Equal(3, lcd.GetRecords().Count)
                    Assert.False(lcd.pnlEvent.Visible)
                    Assert.Equal("rtsp://admin:12345@127.0.0.1:554/Streaming/Channels/101", lcd.GetRTSPUrl())
                    Assert.Equal(1, lcd.axIPC.getStatusCode())
                    Assert.Equal("注意安全", lcd.GetNoticeText())

                    ' A swipe in is counted at the next reading and shown; each notice stays its Showtime.
                    Swipe(2, "李四", "二队", 1)
                    lcd.RunSecond()
                    Assert.Equal(2, area.GetTotal())
                    Assert.True(lcd.pnlEvent.Visible)
                    Assert.Contains("李四", lcd.lblEvent.Text)
                    Assert.Contains("已进入", lcd.lblEvent.Text)
                    Assert.Equal("注意安全", lcd.GetNoticeText())
                    lcd.RunSecond()
                    Assert.Equal("文明施工", lcd.GetNoticeText())

                    lcd.SetRun(False)
                    Assert.Equal(0, lcd.axIPC.getStatusCode())
                    lcd.Close()
                End Sub)
    End Sub
End Class
