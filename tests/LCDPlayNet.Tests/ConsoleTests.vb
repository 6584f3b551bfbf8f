Imports System.IO
Imports DevComponents.DotNetBar.SuperGrid

''' <summary>
''' The console frmLCDMain: each tab saves its settings, and the next start shows them again.
''' </summary>
Public Class ConsoleTests
    Public Sub New()
        CreateDatabase()
        NewProgramFolder(True)
        Assert.True(New SqlServer().Connection(TestDB()))
    End Sub

    Private Shared Function Cell(ByVal grid As SuperGridControl, ByVal iRow As Integer, ByVal iColumn As Integer) As GridCell
        Return CType(grid.PrimaryGrid.Rows(iRow), GridRow).Cells(iColumn)
    End Function

    <Fact>
    Public Sub EachTabKeepsItsSettingsForTheNextStart()
        Dim sPhotoDir As String = Path.GetDirectoryName(gSettingPath)
        Dim sVoice As String = Nothing
        Dim console As frmLCDMain = Nothing
        Dim run As New UiRun
        run.Add(Function()
                    If Not console.Visible Then Return False
                    Cell(console.sgArea, 0, 0).Value = True
                    console.OptMuit.Checked = True
                    console.cmbSpeech.SelectedIndex = console.cmbSpeech.Items.Count - 1
                    sVoice = console.cmbSpeech.Text
                    console.txtSpeechText.Text = "{姓名}{出入}"
                    console.txtCard3500Dir.Text = sPhotoDir
                    console.txtReloadTotalTime.Value = 3
                    console.txtPanelSwitchTime.Value = 40
                    console.txtEventShowtime.Value = 20
                    console.txtRecordImagetime.Value = 10
                    console.txtTotalListPageSwitchTime.Value = 12
                    console.txtRecordPageSwitchTime.Value = 14
                    Cell(console.sgNotice, 2, 2).Value = "注意安全"
                    Cell(console.sgNotice, 2, 3).Value = 30
                    Cell(console.sgNotice, 2, 1).Value = True
                    console.CmbIPCType.SelectedIndex = 2
                    console.TxtIPCIP.Text = "127.0.0.1"
                    console.txtIPCPort.Value = 8554
                    UiRun.Click(console.ButSpeechPlay)
                    Return True
                End Function)
        run.Add(Function()
                    If Not console.ButSpeechPlay.Enabled Then Return False
                    console.Close()
                    Return True
                End Function)
        run.Run(Sub()
                    console = New frmLCDMain
                    console.ShowDialog()
                End Sub)
        Assert.Empty(run.Messages)

        run = New UiRun
        run.Add(Function()
                    If Not console.Visible Then Return False
                    console.Close()
                    Return True
                End Function)
        run.Run(Sub()
                    console = New frmLCDMain
                    console.ShowDialog()
                End Sub)
        Assert.True(CBool(Cell(console.sgArea, 0, 0).Value))
        Assert.True(console.OptMuit.Checked)
        Assert.False(console.OptOnly.Checked)
        Assert.True(console.stSpeech.Visible)
        Assert.Equal(sVoice, console.cmbSpeech.Text)
        Assert.Equal("{姓名}{出入}", console.txtSpeechText.Text)
        Assert.Equal(sPhotoDir, console.txtCard3500Dir.Text)
        Assert.Equal({3, 40, 20, 10, 12, 14}, {console.txtReloadTotalTime.Value, console.txtPanelSwitchTime.Value, console.txtEventShowtime.Value,
                                               console.txtRecordImagetime.Value, console.txtTotalListPageSwitchTime.Value, console.txtRecordPageSwitchTime.Value})
        Assert.Equal("注意安全", Cell(console.sgNotice, 2, 2).Value)
        Assert.Equal(30, CInt(Cell(console.sgNotice, 2, 3).Value))
        Assert.True(CBool(Cell(console.sgNotice, 2, 1).Value))
        Assert.Equal(2, console.CmbIPCType.SelectedIndex)
        Assert.Equal("127.0.0.1", console.TxtIPCIP.Text)
        Assert.Equal(8554, console.txtIPCPort.Value)
        Assert.Equal("Demo Company", console.txtLCDCompany.Text)
    End Sub

    <Fact>
    Public Sub WatchingOneAreaRefusesTwo()
        Execute("INSERT INTO AreaList (AreaName) VALUES (@n)", "@n", "2号工地")
        Execute("INSERT INTO AreaListOfDoor (AreaID, EquptID) VALUES (2, 2)")
        Dim console As frmLCDMain = Nothing
        Dim run As New UiRun
        run.Add(Function()
                    If Not console.Visible Then Return False
                    Cell(console.sgArea, 0, 0).Value = True
                    Cell(console.sgArea, 1, 0).Value = True
                    console.txtLCDAreaName.Text = "工地"
                    UiRun.Click(console.ButShowLCD)
                    Return True
                End Function)
        run.Add(Function() run.Messages.Count > 0)
        run.Add(Function()
                    console.Close()
                    Return True
                End Function)
        run.Run(Sub()
                    console = New frmLCDMain
                    console.ShowDialog()
                End Sub)
        Assert.True(console.OptOnly.Checked)
        Assert.Contains("只能勾选一个区域", run.Messages.Single())
        Assert.Equal("1,2", LCDSetting("IDList"))
    End Sub
End Class
