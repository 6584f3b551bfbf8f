Imports System.IO
Imports System.Text
Imports DataTool
Imports ClownFish
Imports DevComponents.DotNetBar.SuperGrid

Partial Public Class frmLCDMain
    Inherits FrmDialogTemplet

#Region "   公共函数   "

#Region "   保存选项   "

    ''' <summary>
    ''' 保存监视选项
    ''' </summary>
    Private Sub SaveSettingWatchType()
        ' Reloads the settings file and selects the "LCDPalyV2" element before writing, so the
        ' save starts from what is on disk.
        Me.mXMLSetting = GetSettingXML()

        Me.mXMLSetting.SelectElement("LCDPalyV2")
        With Me.mXMLSetting
            ' "Muit" is stored whenever OptOnly is unchecked, so both option handlers end up
            ' writing the same key.
            .SetValue("WatchType", If(Me.OptOnly.Checked, "Only", "Muit"))
            .Save(gSettingPath)
        End With
    End Sub

    ''' 保存编号列表
    Private Sub SaveSettingIDList(sIDList As String)
        With Me.mXMLSetting
            .SetValue("IDList", sIDList)
            .Save(gSettingPath)
        End With
    End Sub

#End Region

#Region "   区域设置   "

    Private Sub sgArea_CellValueChanged(ByVal sender As Object, ByVal e As DevComponents.DotNetBar.SuperGrid.GridCellValueChangedEventArgs) Handles sgArea.CellValueChanged
        If Me.mLoading Then Exit Sub
        ' Only column 0 (the selection checkbox) changes the saved ID list. Edits in other columns
        ' are ignored.
        If e.GridCell.ColumnIndex <> 0 Then Exit Sub

        Me.SaveAreaIDList()
    End Sub

    ''' <summary>
    ''' Builds a comma-separated list of the checked areas' IDs. For example, checked areas 3 and 7
    ''' give "3,7", and nothing checked gives "". Rows whose Tag is not an AreaDetail are skipped.
    ''' </summary>
    Private Sub SaveAreaIDList()
        Dim oIDList As New StringBuilder()
        For Each grdRow As GridRow In Me.sgArea.PrimaryGrid.Rows
            Dim oArea As AreaDetail = TryCast(grdRow.Tag, AreaDetail)
            If oArea IsNot Nothing And grdRow.Cells(0).Value Then
                oIDList.Append(oArea.AreaID).Append(",")
            End If
        Next
        ' Drops the trailing comma left by the loop.
        If oIDList.Length > 0 Then
            oIDList.Length -= 1
        End If

        Me.SaveSettingIDList(oIDList.ToString())
    End Sub

    Private Sub OptOnly_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptOnly.CheckedChanged
        If Me.mLoading Then Exit Sub
        Me.SaveSettingWatchType()
    End Sub

    Private Sub OptMuit_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptMuit.CheckedChanged
        If Me.mLoading Then Exit Sub
        Me.SaveSettingWatchType()
    End Sub

    ''' <summary>
    ''' 重新加载列表
    ''' </summary>
    Private Sub butAreaReload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butAreaReload.Click
        ' Suppresses the save handlers while the grid and options are refilled, so reloading does
        ' not write values back to the file.
        Me.mLoading = True

        Me.GetAreaList()
        Me.GetSetting()

        Me.mLoading = False
    End Sub

    Private Sub chkSelectAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSelectAll.CheckedChanged
        Dim bSelectAll As Boolean = Me.chkSelectAll.Checked
        ' Suppresses the per-cell save so that ticking every row is saved once below, instead of
        ' once per row.
        Me.mLoading = True

        For Each grdRow As GridRow In Me.sgArea.PrimaryGrid.Rows
            grdRow.Cells(0).Value = bSelectAll
        Next

        Me.mLoading = False
        Me.SaveAreaIDList()
    End Sub

#End Region

#Region "   语音设置   "

    ''' <summary>
    ''' Hides the speech tab when no voice is installed or the synthesizer cannot be queried.
    ''' Otherwise it fills the voice list before loading the saved inputs, so the saved voice name
    ''' can be matched.
    ''' </summary>
    Private Sub IniSpeech()
        Dim oSpeech As New System.Speech.Synthesis.SpeechSynthesizer()
        Try
            If oSpeech.GetInstalledVoices().Count = 0 Then
                Me.stSpeech.Visible = False
                Me.mSpeechIsReady = False

                Exit Sub
            End If

            Me.mSpeechIsReady = True

            For Each speech In oSpeech.GetInstalledVoices()
                Me.cmbSpeech.Items.Add(speech.VoiceInfo.Name)
            Next

            oSpeech = Nothing
        Catch ex As Exception
            Me.stSpeech.Visible = False
            Me.mSpeechIsReady = False
            Exit Sub
        End Try
        Const msHelp As String = "掩码说明：%1{姓名}：表示刷卡人姓名；%1{班组}：表示刷卡人所在部门；%1{工种}：表示刷卡人的职务；%1{出入}:表示当前刷卡是已离开，还是已进入；%1示例：%1{工种},{姓名},{出入}%1播报内容：木工，张三，已离开"
        ' Each "%1" marker in the help text becomes a line break.
        Me.LblSpeechTip.Text = msHelp.Replace("%1", vbCrLf)

        Me.LoadInputTextSetting()
    End Sub

    Private Sub LoadInputTextSetting()
        Dim bSpeech As Boolean
        Dim bNeedSave As Boolean
        With Me.mXMLSetting
            ' The fallback values given here apply only when the key is absent from the settings
            ' file.
            Dim sSpeech As String = .GetValue("SpeechName", "")
            Me.txtSpeechVolume.Value = .GetValue("SpeechVolume", "100").ToInt32()
            Me.txtSpeechRate.Value = .GetValue("SpeechRate", "1").ToInt32()
            Me.txtSpeechText.Text = .GetValue("SpeechText", "{工种},{姓名},{出入}")

            Me.txtLCDCompany.Text = .GetValue("LCDCompany", "")
            Me.txtLCDAreaName.Text = .GetValue("LCDAreaName", "")
            Me.txtCard3500Dir.Text = .GetValue("Card3500Dir", "")
            Me.txtReloadTotalTime.Value = .GetValue("ReloadTotalTime", "2").ToInt32()
            Me.txtPanelSwitchTime.Value = .GetValue("PanelSwitchTime", "60").ToInt32()
            Me.txtEventShowtime.Value = .GetValue("EventShowtime", "60").ToInt32()
            Me.txtRecordImagetime.Value = .GetValue("RecordImagetime", "30").ToInt32()
            Me.txtTotalListPageSwitchTime.Value = .GetValue("TotalListPageSwitchTime", "15").ToInt32()
            Me.txtRecordPageSwitchTime.Text = .GetValue("RecordPageSwitchTime", "15").ToInt32()

            For Each speech As String In Me.cmbSpeech.Items
                If speech = sSpeech Then
                    Me.cmbSpeech.SelectedItem = speech
                    bSpeech = True
                    Exit For
                End If
            Next
            ' If the saved voice is no longer installed, the first installed voice is selected.
            If Not bSpeech AndAlso Me.cmbSpeech.Items.Count > 0 Then
                Me.cmbSpeech.SelectedIndex = 0
            End If

            Dim sCard3500Dir As String = Me.txtCard3500Dir.Text
            ' When no directory is set, the folder containing DataType.bin is detected. The
            ' program folder is checked first, then its parent.
            If String.IsNullOrWhiteSpace(sCard3500Dir) Then
                'Card3500/data/DataType.bin
                Dim oInfo As DirectoryInfo = Directory.GetParent(Application.StartupPath)
                If File.Exists(Path.Combine(Application.StartupPath, "DataType.bin")) Then
                    Me.txtCard3500Dir.Text = Application.StartupPath
                    bNeedSave = True
                Else
                    If File.Exists(Path.Combine(oInfo.ToString(), "DataType.bin")) Then
                        Me.txtCard3500Dir.Text = oInfo.ToString()
                        bNeedSave = True
                    End If
                End If
            End If

            Dim sCompany As String = Me.txtLCDCompany.Text
            If String.IsNullOrWhiteSpace(sCompany) Then
                ' A blank company name is filled from the Corporation table.
                sCompany = DbHelper.ExecuteScalar(Of String)("select CorName from Corporation".AsCPQuery())
                Me.txtLCDCompany.Text = sCompany.Trim()
                bNeedSave = True
            End If
        End With

        If bNeedSave Then
            ' SaveInputTextSetting exits while mLoading is set, so the flag is cleared for the
            ' save and then restored to its earlier value.
            Dim bLoading As Boolean = Me.mLoading
            Me.mLoading = False
            Me.SaveInputTextSetting()
            Me.mLoading = bLoading
        End If
    End Sub

    Private Sub SaveInputTextSetting()
        ' The file is reloaded before the mLoading check, so mXMLSetting is refreshed even when
        ' nothing is saved.
        Me.mXMLSetting = GetSettingXML()

        Me.mXMLSetting.SelectElement("LCDPalyV2")
        If Me.mLoading Then Exit Sub

        Dim bNeedSave As Boolean
        With Me.mXMLSetting
            ' Each value is compared with the stored text, and the file is written only when at
            ' least one differs.
            If .GetValue("SpeechName", "") <> Me.cmbSpeech.Text Then
                .SetValue("SpeechName", Me.cmbSpeech.Text)
                bNeedSave = True
            End If
            If .GetValue("SpeechVolume", "") <> Me.txtSpeechVolume.Text Then
                .SetValue("SpeechVolume", Me.txtSpeechVolume.Text)
                bNeedSave = True
            End If
            If .GetValue("SpeechRate", "") <> Me.txtSpeechRate.Text Then
                .SetValue("SpeechRate", Me.txtSpeechRate.Text)
                bNeedSave = True
            End If
            If .GetValue("SpeechText", "") <> Me.txtSpeechText.Text Then
                .SetValue("SpeechText", Me.txtSpeechText.Text)
                bNeedSave = True
            End If

            If .GetValue("LCDCompany", "") <> Me.txtLCDCompany.Text Then
                .SetValue("LCDCompany", Me.txtLCDCompany.Text)
                bNeedSave = True
            End If
            If .GetValue("LCDAreaName", "") <> Me.txtLCDAreaName.Text Then
                .SetValue("LCDAreaName", Me.txtLCDAreaName.Text)
                bNeedSave = True
            End If
            If .GetValue("ReloadTotalTime", "") <> Me.txtReloadTotalTime.Text Then
                .SetValue("ReloadTotalTime", Me.txtReloadTotalTime.Text)
                bNeedSave = True
            End If
            If .GetValue("PanelSwitchTime", "") <> Me.txtPanelSwitchTime.Text Then
                .SetValue("PanelSwitchTime", Me.txtPanelSwitchTime.Text)
                bNeedSave = True
            End If
            If .GetValue("EventShowtime", "") <> Me.txtEventShowtime.Text Then
                .SetValue("EventShowtime", Me.txtEventShowtime.Text)
                bNeedSave = True
            End If
            If .GetValue("Card3500Dir", "") <> Me.txtCard3500Dir.Text Then
                .SetValue("Card3500Dir", Me.txtCard3500Dir.Text)
                bNeedSave = True
            End If
            If .GetValue("RecordImagetime", "") <> Me.txtRecordImagetime.Text Then
                .SetValue("RecordImagetime", Me.txtRecordImagetime.Text)
                bNeedSave = True
            End If
            If .GetValue("TotalListPageSwitchTime", "") <> Me.txtTotalListPageSwitchTime.Text Then
                .SetValue("TotalListPageSwitchTime", Me.txtTotalListPageSwitchTime.Text)
                bNeedSave = True
            End If
            If .GetValue("RecordPageSwitchTime", "") <> Me.txtRecordPageSwitchTime.Text Then
                .SetValue("RecordPageSwitchTime", Me.txtRecordPageSwitchTime.Text)
                bNeedSave = True
            End If

            If bNeedSave Then .Save(gSettingPath)
        End With

        ' The file is saved whether or not the display runs. Live values are pushed only while the
        ' display is playing.
        If Not Me.mIsPlay Then Exit Sub

        Dim oParameter As frmLCD.RunParameter = Me.mLCD.GetParameter()
        Dim sCompany As String = Me.txtLCDCompany.Text.Trim()
        ' A blank company or area name leaves the running display's label unchanged instead of
        ' clearing it.
        If Not String.IsNullOrWhiteSpace(sCompany) Then
            oParameter.LCDCompany = sCompany
            Me.mLCD.lblLCDCompany.Text = sCompany
        End If

        sCompany = Me.txtLCDAreaName.Text.Trim()
        If Not String.IsNullOrWhiteSpace(sCompany) Then
            oParameter.LCDAreaName = sCompany
            Me.mLCD.LblLCDAreaName.Text = sCompany
        End If

        ' Speech on the display follows the tab's visibility, which is false when no voice was
        ' available.
        oParameter.Speech = Me.stSpeech.Visible
        If oParameter.Speech Then
            oParameter.SpeechName = Me.cmbSpeech.Text
            oParameter.SpeechRate = Me.txtSpeechRate.Value
            oParameter.SpeechVolume = Me.txtSpeechVolume.Value
            oParameter.SpeechText = Me.txtSpeechText.Text
        End If

        sCompany = Me.txtCard3500Dir.Text.Trim()
        If Not String.IsNullOrWhiteSpace(sCompany) Then
            ' The data directory is passed to the display only if DataType.bin exists there.
            If File.Exists(String.Concat(sCompany, "\DataType.bin")) Then
                oParameter.Card3500Dir = Me.txtCard3500Dir.Text
            End If
        End If
        oParameter.ReloadTotalTime = Me.txtReloadTotalTime.Value
        oParameter.PanelSwitchTime = Me.txtPanelSwitchTime.Value
        oParameter.EventShowtime = Me.txtEventShowtime.Value
        oParameter.RecordImagetime = Me.txtRecordImagetime.Value
        oParameter.TotalListPageSwitchTime = Me.txtTotalListPageSwitchTime.Value
        oParameter.RecordPageSwitchTime = Me.txtRecordPageSwitchTime.Value
    End Sub

    Private Sub cmbSpeech_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbSpeech.SelectedIndexChanged
        Me.SaveInputTextSetting()
    End Sub

    Private Sub Text_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSpeechRate.LostFocus, txtSpeechVolume.LostFocus, txtSpeechText.LostFocus, txtLCDCompany.LostFocus, txtLCDAreaName.LostFocus
        Me.SaveInputTextSetting()
    End Sub

    Private Sub ButSpeechPlay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButSpeechPlay.Click
        ' The placeholders are replaced with sample values so the template can be heard as it will
        ' sound. Empty text plays a fixed test sentence instead.
        Dim sSpeech As String = Me.txtSpeechText.Text.Trim()
        If String.IsNullOrEmpty(sSpeech) Then
            sSpeech = "您听到的是语音测试。"
        Else
            sSpeech = sSpeech.Replace("{班组}", "A区一队")
            sSpeech = sSpeech.Replace("{工种}", "电工")
            sSpeech = sSpeech.Replace("{姓名}", "王小明")
            sSpeech = sSpeech.Replace("{出入}", "已进入")
        End If

        Dim oSpeechTest As New System.Speech.Synthesis.SpeechSynthesizer()

        oSpeechTest.SelectVoice(Me.cmbSpeech.Text)
        ' Speak blocks until playback ends, so the button stays disabled for the whole sample.
        Me.ButSpeechPlay.Enabled = False

        ' The System.Speech synthesizer accepts Rate from -10 to 10 and Volume from 0 to 100.
        oSpeechTest.Rate = Me.txtSpeechRate.Value
        oSpeechTest.Volume = Me.txtSpeechVolume.Value

        Try
            oSpeechTest.Speak(sSpeech)
        Catch ex As Exception
            MsgBoxEx("语音测试失败：" & ex.Message)
        End Try
        Me.ButSpeechPlay.Enabled = True
    End Sub

#End Region

#Region "   通知语设定   "

    Private Sub IniNotice()
        ' The column order fixes the cell indices that the notice load and save code relies on: 0
        ' number, 1 show, 2 text, 3 display time.
        Dim oInfo(,) As String = {{"序号", "Num"}, {"显示", "show"}, {"内容", "Notice"}, {"显示时间", "Showtime"}}

        Me.sgNotice.BeginUpdate()

        Dim grdContainer As GridPanel = Me.sgNotice.PrimaryGrid

        Dim grdColumn As GridColumn
        For i As Integer = 0 To oInfo.GetUpperBound(0)
            With grdContainer.Columns
                grdColumn = New GridColumn()

                grdColumn.HeaderText = oInfo(i, 0)
                grdColumn.Name = oInfo(i, 1)
                grdColumn.AllowEdit = False

                If grdColumn.Name = "show" Then
                    grdColumn.Width = 40
                    grdColumn.EditorType = GetType(GridCheckBoxXEditControl)
                    grdColumn.AllowEdit = True
                End If
                If grdColumn.Name = "Num" Then
                    grdColumn.Width = 60
                End If
                If grdColumn.Name = "Notice" Then
                    grdColumn.EditorType = GetType(GridMuchTextBoxEx)
                    grdColumn.Width = 300
                    grdColumn.AllowEdit = True
                    grdColumn.AutoSizeMode = DevComponents.DotNetBar.SuperGrid.ColumnAutoSizeMode.Fill
                End If
                If grdColumn.Name = "Showtime" Then
                    grdColumn.Width = 80
                    grdColumn.EditorType = GetType(GridIntegerInputEditControlEx)
                    grdColumn.AllowEdit = True
                End If

                grdColumn.CellStyles.Default.Alignment = DevComponents.DotNetBar.SuperGrid.Style.Alignment.MiddleCenter

                .Add(grdColumn)
            End With
        Next

        With grdContainer.Rows
            ' Exactly ten rows are created, matching the ten Notice1 to Notice10 keys that are
            ' loaded and saved by row index.
            For i As Integer = 1 To 10
                Dim grdRow As New GridRow()

                grdRow.Cells.Add(New GridCell(i))
                grdRow.Cells.Add(New GridCell(False))
                grdRow.Cells.Add(New GridCell(""))
                grdRow.Cells.Add(New GridCell(20))

                grdRow.RowHeight = 60

                .Add(grdRow)
            Next
        End With
        grdContainer.SelectionGranularity = SelectionGranularity.Row
        grdContainer.ShowRowHeaders = False

        ' Saved values are loaded inside BeginUpdate/EndUpdate so the grid repaints only once.
        Me.LoadNoticeSetting()

        Me.sgNotice.EndUpdate()
    End Sub


    Private Sub LoadNoticeSetting()
        With Me.mXMLSetting
            Const miNoticeCount As Integer = 10
            Const msNoticeName As String = "Notice"
            Const msNoticeTimeName As String = "Time"
            Const msNoticeShowName As String = "Show"


            Dim sNoticeName As String
            Dim grdRow As GridRow
            Dim grdRows As GridItemsCollection = Me.sgNotice.PrimaryGrid.Rows
            ' Row i-1 maps to the keys "Notice{i}", "Notice{i}_Show" and "Notice{i}_Time". For
            ' example, row 0 uses Notice1, Notice1_Show and Notice1_Time.
            For i As Integer = 1 To miNoticeCount
                sNoticeName = msNoticeName & i
                grdRow = DirectCast(grdRows.Item(i - 1), GridRow)

                ' Only the exact text "True" turns a notice on. A missing or other value leaves it
                ' off.
                If .GetValue(sNoticeName & "_" & msNoticeShowName, "") = "True" Then
                    grdRow.Cells(1).Value = True
                Else
                    grdRow.Cells(1).Value = False
                End If

                Dim iTime As Integer = .GetValue(sNoticeName & "_" & msNoticeTimeName, "10").ToInt32()
                ' The display time has a floor of 10. A stored 5 loads as 10.
                If iTime < 10 Then iTime = 10
                grdRow.Cells(3).Value = iTime
                grdRow.Cells(2).Value = .GetValue(sNoticeName, "")
            Next
        End With
    End Sub

    Private Sub SaveNoticeSetting()
        Me.mXMLSetting = GetSettingXML()

        Me.mXMLSetting.SelectElement("LCDPalyV2")
        Const msNoticeName As String = "Notice"
        Const msNoticeTimeName As String = "Time"
        Const msNoticeShowName As String = "Show"

        With Me.mXMLSetting
            Dim bHaveChanged As Boolean
            Dim sNoticeName As String
            Dim grdRows As GridItemsCollection = Me.sgNotice.PrimaryGrid.Rows
            Dim grdRow As GridRow
            For i As Integer = 1 To 10
                sNoticeName = msNoticeName & i
                grdRow = DirectCast(grdRows.Item(i - 1), GridRow)

                ' The Boolean cell value is written as "True" or "False", which matches the "True"
                ' comparison used when loading.
                If .GetValue(sNoticeName & "_" & msNoticeShowName, "") <> grdRow.Cells(1).Value.ToString Then
                    .SetValue(sNoticeName & "_" & msNoticeShowName, grdRow.Cells(1).Value)
                    bHaveChanged = True
                End If

                If .GetValue(sNoticeName & "_" & msNoticeTimeName, "") <> grdRow.Cells(3).Value.ToString Then
                    .SetValue(sNoticeName & "_" & msNoticeTimeName, grdRow.Cells(3).Value)
                    bHaveChanged = True
                End If

                If .GetValue(sNoticeName, "") <> grdRow.Cells(2).Value.ToString Then
                    .SetValue(sNoticeName, grdRow.Cells(2).Value)
                    bHaveChanged = True
                End If
            Next

            If bHaveChanged Then .Save(gSettingPath)
        End With

        If Not Me.mIsPlay Then Exit Sub

        Dim oParameter As frmLCD.RunParameter = Me.mLCD.GetParameter()
        Dim sNotice As String

        Dim grdRows2 As GridItemsCollection = Me.sgNotice.PrimaryGrid.Rows
        Dim grdRow2 As GridRow

        Dim oNoticeList As List(Of frmLCD.Notice) = oParameter.Notice

        ' The running display's notice list is rebuilt from scratch, in row order, with only the
        ' shown, non-blank notices.
        oNoticeList.Clear()
        For Each grdRow2 In grdRows2
            If CBool(grdRow2.Cells(1).Value) Then
                sNotice = grdRow2.Cells(2).Value
                If Not String.IsNullOrWhiteSpace(sNotice) Then
                    Dim oObj As New frmLCD.Notice
                    oObj.Text = sNotice
                    oObj.Showtime = CInt(grdRow2.Cells(3).Value)

                    oNoticeList.Add(oObj)
                End If
            End If
        Next
    End Sub

    Private Sub sgNotice_CellValueChanged(ByVal sender As Object, ByVal e As DevComponents.DotNetBar.SuperGrid.GridCellValueChangedEventArgs) Handles sgNotice.CellValueChanged
        ' Programmatic cell changes made during loading must not trigger a save.
        If Me.mLoading Then Exit Sub

        SaveNoticeSetting()
    End Sub


#End Region

#Region "   其他函数   "

    Private Sub CloseLCD()
        If Me.mLCD Is Nothing Then Exit Sub

        ' A playing display is hidden before it is closed.
        If Me.mIsPlay Then
            Me.mLCD.Hide()
        End If

        Me.mLCD.Close()
        ' Cleared so that a second call returns at the Nothing check above.
        Me.mLCD = Nothing
    End Sub

    Private Sub IniLCDDisplay()
        Me.mLCD = New frmLCD()
    End Sub


#End Region

#End Region

End Class
