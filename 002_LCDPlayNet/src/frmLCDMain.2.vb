Imports DataTool
Imports DevComponents.DotNetBar.SuperGrid
Imports System.Xml
Imports DevComponents.DotNetBar
Partial Public Class frmLCDMain
    Inherits FrmDialogTemplet

    ''' <summary>
    ''' 在电视屏幕上显示/隐藏内容
    ''' </summary>
    Private Sub ButShowPlay_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButShowLCD.Click
        If mIsPlay Then
            mIsPlay = False
            ' Stop the display before hiding it. The form is kept for the next show.
            mLCD.SetRun(False)
            mLCD.Hide()
            ButShowLCD.Text = "显示电视屏幕"
        Else
            ' The parameters are reinitialised each time the screen is shown, so values from a
            ' previous show do not carry over.
            Dim para As frmLCD.RunParameter = mLCD.GetParameter
            para.IniParmeter()

            Dim tmp As String = txtLCDCompany.Text.Trim
            If String.IsNullOrWhiteSpace(tmp) Then MsgBoxEx("请输入公司名称！") : Exit Sub
            para.LCDCompany = tmp
            tmp = txtLCDAreaName.Text.Trim
            If String.IsNullOrWhiteSpace(tmp) Then MsgBoxEx("请输入区域名称！") : Exit Sub
            para.LCDAreaName = tmp

            Dim sl As New List(Of Integer)
            Dim rows As GridItemsCollection = CType(sgArea.PrimaryGrid, GridContainer).Rows
            For Each row As GridRow In rows
                Dim area As AreaDetail = CType(row.Tag, AreaDetail)
                Dim used As Boolean = CType(row.Cells(0).Value, Boolean)
                If used Then
                    sl.Add(area.AreaID)
                End If
            Next
            ' At least one area must be checked. With OptOnly set, exactly one is allowed.
            If sl.Count = 0 Then MsgBoxEx("请勾选需要显示到电视屏幕上的区域！") : Exit Sub
            If OptOnly.Checked AndAlso sl.Count > 1 Then MsgBoxEx("只能勾选一个区域显示到电视屏幕上" & vbCrLf & "要显示多个区域请选择【显示多个区域混合】！") : Exit Sub
            mLCD.SetAreaID(sl)

            para.Speech = Me.stSpeech.Visible
            If para.Speech Then
                para.SpeechName = cmbSpeech.Text
                para.SpeechRate = txtSpeechRate.Value
                para.SpeechVolume = txtSpeechVolume.Value
                para.SpeechText = txtSpeechText.Text
            End If

            para.Card3500Dir = txtCard3500Dir.Text

            para.ReloadTotalTime = txtReloadTotalTime.Value
            para.PanelSwitchTime = txtPanelSwitchTime.Value
            para.EventShowtime = txtEventShowtime.Value
            para.RecordImagetime = txtRecordImagetime.Value
            para.TotalListPageSwitchTime = txtTotalListPageSwitchTime.Value
            para.RecordPageSwitchTime = txtRecordPageSwitchTime.Value


            rows = CType(sgNotice.PrimaryGrid, GridContainer).Rows
            Dim nl As List(Of frmLCD.Notice) = para.Notice
            ' The notice list is reused from the parameter object, so it is cleared before
            ' refilling. Checked notices with blank text are skipped.
            nl.Clear()
            For Each row As GridRow In rows
                Dim used As Boolean = CType(row.Cells(1).Value, Boolean)
                If used Then
                    tmp = CType(row.Cells(2).Value, String)
                    If String.IsNullOrWhiteSpace(tmp) Then Continue For
                    Dim n As New frmLCD.Notice
                    n.Text = tmp
                    n.Showtime = CType(row.Cells(3).Value, Integer)
                    nl.Add(n)

                End If
            Next

            If Me.mWeatherCity Is Nothing Then
                para.CityID = 0
            Else
                para.CityID = mWeatherCity.CityID
            End If

            ' The indexes follow the item order in IniIPC, where type 0 means disabled and channel
            ' 0 is high definition.
            Dim ipcType As Integer = cmbIPCType.SelectedIndex
            Dim ipcChannel As Integer = CmbIPCChannel.SelectedIndex
            mLCD.SetIPCSetting(ipcType, ipcChannel, TxtIPCIP.Text, txtIPCPort.Value, txtIPCUser.Text, txtIPCPassword.Text)


            Dim ls As Screen() = Screen.AllScreens
            ' At least two screens are needed. If there are several secondary screens, the last
            ' one enumerated is used.
            If ls.Count > 1 Then
                Dim MainScreen As Screen = Nothing
                Dim OtherScreen As Screen = Nothing
                For Each scr As Screen In ls
                    If scr.Primary Then
                        MainScreen = scr
                    Else
                        OtherScreen = scr
                    End If
                Next
                ' The TV screen must be exactly 3840 by 2160. Otherwise nothing is shown, although
                ' area IDs and IPC settings were already passed to mLCD.
                If OtherScreen.Bounds.Width <> 3840 Or OtherScreen.Bounds.Height <> 2160 Then MsgBoxEx("电视屏幕的分辨率不达标，请调整为 3840*2160 ！") : Exit Sub

                ' When the cursor is on the TV screen, this form is centred horizontally within
                ' the primary screen's width.
                If Not Screen.FromPoint(New Point(Cursor.Position.X, Cursor.Position.Y)).Primary Then
                    Me.Left = (MainScreen.Bounds.Width - Me.Width) / 2
                End If

                mLCD.Left = OtherScreen.Bounds.Left
                ' A left edge of 0 is treated as the TV screen not yet being placed, so the form
                ' is put just right of the primary screen. For a 1920-wide primary screen, Left
                ' becomes 1920.
                If mLCD.Left = 0 Then mLCD.Left = MainScreen.Bounds.Width
                mLCD.Top = 0
                ' Position first, then maximise, so the window maximises on the TV screen.
                mLCD.WindowState = FormWindowState.Maximized
                mLCD.SetRun(True)
                mLCD.Show()
                ButShowLCD.Text = "关闭电视屏幕"
                mIsPlay = True
            Else
                MsgBoxEx("您只有一个屏幕不可显示电视屏幕内容！")
            End If
        End If
    End Sub

    Private Sub butSelectDir_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butSelectDir.Click
        fbd.Description = "请选择一个卡通软件目录"
        If fbd.ShowDialog = Windows.Forms.DialogResult.OK Then
            Dim folder As String = fbd.SelectedPath
            txtCard3500Dir.Text = folder
            SaveInputTextSetting()
        End If
    End Sub

    Private Sub txtReloadTotalTime_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtReloadTotalTime.ValueChanged
        SaveInputTextSetting()
    End Sub

    Private Sub txtPanelSwitchTime_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPanelSwitchTime.ValueChanged
        SaveInputTextSetting()
    End Sub

    ''' <summary>
    ''' One handler serves four inputs. Every change is saved at once.
    ''' </summary>
    Private Sub txtEventShowtime_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtEventShowtime.ValueChanged, txtRecordImagetime.ValueChanged, txtTotalListPageSwitchTime.ValueChanged, txtRecordPageSwitchTime.ValueChanged
        SaveInputTextSetting()
    End Sub

#Region "天气"
    Private Sub IniCity()
        Dim path As String = Application.StartupPath & "\CityList.xml"
        ' With no city file the weather tab is hidden and mCityList stays Nothing. LoadWeather is
        ' not reached in that case.
        If IO.File.Exists(path) = False Then stWeather.Visible = False : Exit Sub
        Dim doc As New XmlDocument
        doc.Load(path)
        Dim rot As XmlElement = doc.DocumentElement
        Dim nl As XmlNodeList = rot.SelectNodes("RECORD")
        mCityList = New List(Of City)(nl.Count)
        For Each ele As XmlElement In nl
            ' Every RECORD needs Fid, name, Fprovince_cn and name_py children. A missing one makes
            ' SelectSingleNode return Nothing, and InnerText then throws.
            Dim ct As New City With _
                    {
                    .CityID = ele.SelectSingleNode("Fid").InnerText,
                    .CityName = ele.SelectSingleNode("name").InnerText,
                    .Province = ele.SelectSingleNode("Fprovince_cn").InnerText,
                    .NamePY = ele.SelectSingleNode("name_py").InnerText
                    }
            mCityList.Add(ct)
        Next
        Dim Define As String(,) = {
        {"勾选", "show"},
        {"城市", "City"}
        }
        sgCity.BeginUpdate()
        Dim r As GridPanel = sgCity.PrimaryGrid
        For i As Integer = 0 To Define.GetUpperBound(0)
            With r.Columns
                Dim c As New GridColumn
                c.HeaderText = Define(i, 0)
                c.Name = Define(i, 1)
                c.AllowEdit = False
                If c.Name = "show" Then
                    c.Width = 40
                    c.EditorType = GetType(GridCheckBoxXEditControl)
                    c.AllowEdit = True
                End If
                If c.Name = "City" Then
                    c.Width = 300
                    c.AutoSizeMode = ColumnAutoSizeMode.Fill
                End If
                c.CellStyles.Default.Alignment = DevComponents.DotNetBar.SuperGrid.Style.Alignment.MiddleCenter
                .Add(c)
            End With

        Next
        r.SelectionGranularity = SelectionGranularity.Row
        r.ShowRowHeaders = False
        sgCity.EndUpdate()

        LoadWeather()
    End Sub
    Private Sub LoadWeather()
        Dim id As Integer = mXMLSetting.GetValue("WeatherCityID", "").ToInt32
        For Each ct As City In mCityList
            If ct.CityID = id Then
                mWeatherCity = ct
                ShowWeather(ct)
                Exit Sub
            End If
        Next
    End Sub

    Private Sub txtSearchCity_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSearchCity.TextChanged
        ' Debounce for typing: the first keystroke starts one background task that waits a second
        ' and then runs SearchCity on the UI thread through Invoke. Later keystrokes in that
        ' second start nothing, because mSearching stays True until SearchCity clears it.
        If mSearching = False Then
            mSearching = True
            NewTask(
                Sub()
                    Sleep(1000)
                    Invoke(Sub()
                               SearchCity()
                           End Sub)
                End Sub)
        End If
    End Sub

    Private Sub butSearchCity_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butSearchCity.Click
        SearchCity()
    End Sub

    Private Sub SearchCity()
        ' Clear the flag first so the next keystroke can schedule a new delayed search. While a
        ' delayed search is pending, sgCity_CellValueChanged also does nothing.
        mSearching = False
        Dim ss As String = txtSearchCity.Text.Trim
        If String.IsNullOrWhiteSpace(ss) Then Exit Sub
        Dim ls() As String = ss.Split
        Dim rl As IEnumerable(Of City) = SearchCitySetp(mCityList, ls)
        ' If no term narrowed the list, the result is the whole city list and the grid is emptied
        ' rather than filled with every city.
        If mCityList.Count = rl.Count Then rl = Nothing
        sgCity.BeginUpdate()
        Dim rows As GridItemsCollection = CType(sgCity.PrimaryGrid, GridContainer).Rows
        rows.Clear()
        If rl IsNot Nothing AndAlso rl.Count > 0 Then
            For Each ct As City In rl
                Dim row As New GridRow()
                ' The cell order must match the columns defined above: index 0 is the check box
                ' and index 1 is the city text.
                row.Cells.Add(New GridCell(False))
                row.Cells.Add(New GridCell(ct.ToString))
                row.Tag = ct
                rows.Add(row)
            Next
        End If
        sgCity.EndUpdate()
    End Sub
    ''' <summary>
    ''' Each term is matched with the VB Like operator, so "*", "?", "#" and "[...]" are wildcards
    ''' and a term without them must equal the whole text. A term that matches narrows the list and
    ''' is blanked in the caller's array so the recursion does not reuse it. Terms that match
    ''' nothing are skipped. For {"x", "*京*"}, "x" matches nothing and the result is the cities
    ''' whose text contains 京.
    ''' </summary>
    Private Function SearchCitySetp(ByVal oCityList As IEnumerable(Of City), ByVal sList() As String) As IEnumerable(Of City)
        For i As Integer = 0 To sList.Count - 1
            Dim s As String = sList(i)
            If String.IsNullOrEmpty(s) Then Continue For
            ' The query is deferred. Each Count call enumerates it again against oCityList.
            Dim nl As IEnumerable(Of City) = (From c As City In oCityList Where c.Text Like s Select c)
            If nl.Count > 0 Then
                sList(i) = String.Empty
                nl = SearchCitySetp(nl, sList)
                Return nl
            End If
        Next
        Return oCityList
    End Function
    Private Sub sgCity_CellDoubleClick(ByVal sender As System.Object, _
                ByVal e As DevComponents.DotNetBar.SuperGrid.GridCellDoubleClickEventArgs) Handles sgCity.CellDoubleClick
        Dim oSelectRow As GridRow = e.GridCell.GridRow
        oSelectRow.Cells(0).Value = True
        CityGirdChecked(oSelectRow)
    End Sub

    Private Sub sgCity_CellValueChanged(ByVal sender As System.Object, ByVal e As DevComponents.DotNetBar.SuperGrid.GridCellValueChangedEventArgs) Handles sgCity.CellValueChanged
        If mSearching = False Then
            Dim oSelectRow As GridRow = e.GridCell.GridRow
            CityGirdChecked(oSelectRow)
        End If

    End Sub
    Private Sub CityGirdChecked(ByVal oSelectRow As GridRow)
        ' Setting mSearching makes the value-changed handler ignore the cell writes below, so they
        ' do not re-enter this method.
        mSearching = True
        Dim rows As GridItemsCollection = CType(sgCity.PrimaryGrid, GridContainer).Rows
        sgCity.BeginUpdate()
        ' Checking one row unchecks all the others, so at most one city is ever checked.
        ' Unchecking the checked row clears the weather city.
        If CType(oSelectRow.Cells(0).Value, Boolean) Then
            For Each row As GridRow In rows
                If CObj(row) IsNot oSelectRow Then
                    row.Cells(0).Value = False
                Else
                    ShowWeather(CType(row.Tag, City))
                    row.Cells(0).Value = True
                End If
            Next
        Else
            ShowWeather(Nothing)
        End If
        mSearching = False
        sgCity.EndUpdate()

    End Sub
    ''' <summary>
    ''' 在界面上显示已选择的城市
    ''' </summary>
    Private Sub ShowWeather(ByVal ct As City)
        If ct Is Nothing Then
            lblCity.Text = "未选择城市"
            lblCity.ForeColor = Color.Red
        Else
            lblCity.Text = ct.ToString
            lblCity.ForeColor = Color.Blue
        End If

        ' This is a reference comparison. The settings file is written only when the selection
        ' really changes. LoadWeather assigns mWeatherCity before calling here, so showing the
        ' stored city at startup does not rewrite the file.
        If ct IsNot Me.mWeatherCity Then
            mXMLSetting = GetSettingXML()
            mXMLSetting.SelectElement("LCDPalyV2")
            With mXMLSetting
                If ct Is Nothing Then
                    ' "0" is the stored value for no city. It matches CityID = 0 sent to the TV
                    ' screen.
                    .SetValue("WeatherCityID", "0")
                Else
                    .SetValue("WeatherCityID", ct.CityID)
                End If
                mWeatherCity = ct
                .Save(gSettingPath)
            End With
        End If
    End Sub
#End Region

#Region "摄像头 IPC"
    Public Sub IniIPC()
        cmbIPCType.Items.Clear()
        With cmbIPCType.Items
            ' The index order is used elsewhere: 0 is disabled, and 1 to 3 pick a camera type and
            ' its default credentials.
            .AddRange("禁用,大华,海康,IPC".Split(","c))
        End With
        cmbIPCType.SelectedIndex = 0
        ShowIPCPanel()

        CmbIPCChannel.Items.Clear()
        CmbIPCChannel.Items.AddRange("高清,标清".Split(","c))
        ' Standard definition is the default channel.
        CmbIPCChannel.SelectedIndex = 1
        LoadIPCSetting()
    End Sub
    Private Sub LoadIPCSetting()
        With mXMLSetting
            Dim val As Integer = .GetValue("IPCType", "").ToInt32
            If CBool(val >= 0) Or CBool(val <= 3) Then
                cmbIPCType.SelectedIndex = val
            End If
            ' Stored connection details are read only when a camera type is enabled. Otherwise the
            ' fields get defaults.
            If val > 0 Then
                val = .GetValue("IPCChannel", "").ToInt32
                If CBool(val >= 0) Or CBool(val <= 1) Then
                    CmbIPCChannel.SelectedIndex = val
                End If
                TxtIPCIP.Text = .GetValue("IPCIP", "")
                txtIPCPort.Value = .GetValue("IPCPort", "").ToInt32
                txtIPCUser.Text = .GetValue("IPCUser", "")
                txtIPCPassword.Text = .GetValue("IPCPassword", "")
            Else
                TxtIPCIP.Text = "192.168.1.10"
                txtIPCPort.Value = 554
                CmbIPCChannel.SelectedIndex = 1
                txtIPCUser.Text = "admin"
                txtIPCPassword.Text = String.Empty
            End If
        End With
        ShowIPCPanel()
    End Sub

    Private Sub CmbIPCType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbIPCType.SelectedIndexChanged
        If mLoading Then Return
        ' Save before the user and password are replaced below. The new defaults are written only
        ' on a later save.
        SaveIPC()
        ShowIPCPanel()

        txtIPCUser.Text = "admin"
        Select Case cmbIPCType.SelectedIndex
            Case 1
                txtIPCPassword.Text = "admin"
            Case 2
                txtIPCPassword.Text = "12345"
            Case 3
                txtIPCPassword.Text = String.Empty
        End Select

    End Sub

    Private Sub ShowIPCPanel()
        Dim show As Boolean = cmbIPCType.SelectedIndex > 0
        LblIPCChannel.Visible = show
        CmbIPCChannel.Visible = show
        LblIPCIP.Visible = show
        TxtIPCIP.Visible = show
        lblIPCPort.Visible = show
        txtIPCPort.Visible = show
        lblIPCUser.Visible = show
        txtIPCUser.Visible = show
        lblIPCPassword.Visible = show
        txtIPCPassword.Visible = show
    End Sub
    ''' <summary>
    ''' 保存IPC的信息
    ''' </summary>
    Private Sub SaveIPC()
        mXMLSetting = GetSettingXML()
        mXMLSetting.SelectElement("LCDPalyV2")
        With mXMLSetting
            Dim valChanged As Boolean
            ' val is the type stored before this call. Connection details are compared and written
            ' only when that earlier type was enabled.
            Dim val As Integer = .GetValue("IPCType", "").ToInt32
            If val <> cmbIPCType.SelectedIndex Then
                .SetValue("IPCType", cmbIPCType.SelectedIndex)
                valChanged = True
            End If
            Dim ipcType As Integer = cmbIPCType.SelectedIndex
            Dim ipcChannel As Integer
            If val > 0 Then
                ipcChannel = .GetValue("IPCChannel", "").ToInt32
                If ipcChannel <> CmbIPCChannel.SelectedIndex Then
                    .SetValue("IPCChannel", CmbIPCChannel.SelectedIndex)
                    valChanged = True
                End If
                If .GetValue("IPCIP", "") <> TxtIPCIP.Text Then
                    .SetValue("IPCIP", TxtIPCIP.Text)
                    valChanged = True
                End If
                If .GetValue("IPCPort", "").ToInt32 <> txtIPCPort.Value Then
                    .SetValue("IPCPort", txtIPCPort.Value)
                    valChanged = True
                End If
                If .GetValue("IPCUser", "") <> txtIPCUser.Text Then
                    .SetValue("IPCUser", txtIPCUser.Text)
                    valChanged = True
                End If
                If .GetValue("IPCPassword", "") <> txtIPCPassword.Text Then
                    .SetValue("IPCPassword", txtIPCPassword.Text)
                    valChanged = True
                End If
            End If
            ' Only a real change is saved. While the TV screen is showing, the new settings are
            ' pushed and the RTSP stream is restarted.
            If valChanged Then
                .Save(gSettingPath)
                If mIsPlay Then
                    mLCD.SetIPCSetting(ipcType, CmbIPCChannel.SelectedIndex, TxtIPCIP.Text, txtIPCPort.Value, txtIPCUser.Text, txtIPCPassword.Text)
                    mLCD.PlayRTSP()
                End If


            End If
        End With
    End Sub

    Private Sub IPCText_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtIPCPassword.LostFocus, TxtIPCIP.LostFocus, txtIPCUser.LostFocus
        ' These handlers return while mLoading is set, so filling the controls does not save them
        ' back.
        If mLoading Then Return
        SaveIPC()
    End Sub

    Private Sub CmbIPCChannel_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbIPCChannel.SelectedIndexChanged
        If mLoading Then Return

        SaveIPC()
    End Sub

    Private Sub txtIPCPort_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtIPCPort.ValueChanged
        If mLoading Then Return

        SaveIPC()
    End Sub
#End Region

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
