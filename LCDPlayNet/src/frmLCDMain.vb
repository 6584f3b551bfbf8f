' Handles the settings side of the LCD display window: area selection, watch mode, speech,
' notices, weather city and IP camera options, each kept as values under the LCDPalyV2 element of
' the XML settings file at gSettingPath. Most save routines fetch a settings object through
' GetSettingXML, select that element, compare each stored value with its control, and write the
' file only when something differs. The mLoading flag suppresses these saves while controls are
' being filled by code. When mIsPlay is set, the same routines also push new values into the
' running frmLCD through its RunParameter, and ButShowPlay_Click builds that parameter set before
' showing frmLCD on a second screen. The mSearching flag is shared by the delayed city search and
' the city grid's single-check logic.
Imports System.IO
Imports System.Text
Imports DataTool
Imports ClownFish
Imports DevComponents.DotNetBar.SuperGrid
Imports System.Xml
Imports DevComponents.DotNetBar

Partial Public Class frmLCDMain
    Inherits FrmDialogTemplet

#Region "   公共函数   "

#Region "   保存选项   "

    ''' <summary>
    ''' 保存监视选项
    ''' </summary>
    Private Sub SaveSettingWatchType()
        ' Fetches a settings object through GetSettingXML and selects LCDPalyV2 before writing,
        ' the same sequence the other save routines use.
        Me.mXMLSetting = GetSettingXML()

        Me.mXMLSetting.SelectElement("LCDPalyV2")
        With Me.mXMLSetting
            ' WatchType holds AreaOnly when the single-area option is checked, otherwise AreaMuit;
            ' the single-area limit itself is enforced in ButShowPlay_Click.
            .SetValue("WatchType", If(Me.OptOnly.Checked, AreaOnly, AreaMuit))
            .Save(gSettingPath)
        End With
    End Sub

    ''' 保存编号列表
    Private Sub SaveSettingIDList(sIDList As String)
        ' Unlike the other save routines, it does not fetch the settings again; it writes into
        ' whatever element mXMLSetting currently selects, so it depends on an earlier load or save
        ' having selected LCDPalyV2.
        With Me.mXMLSetting
            .SetValue("IDList", sIDList)
            .Save(gSettingPath)
        End With
    End Sub

#End Region

#Region "   区域设置   "

    Private Sub sgArea_CellValueChanged(ByVal sender As Object, ByVal e As DevComponents.DotNetBar.SuperGrid.GridCellValueChangedEventArgs) Handles sgArea.CellValueChanged
        ' Only edits to the checkbox column (index 0) are saved; mLoading stops reloads and
        ' select-all from saving once per cell.
        If Me.mLoading Then Exit Sub
        If e.GridCell.ColumnIndex <> 0 Then Exit Sub

        Me.SaveAreaIDList()
    End Sub

    ''' <summary>
    ''' Builds the comma-separated IDs of checked rows whose Tag is an AreaDetail. For example,
    ''' checked areas 3 and 7 give "3,7,", which is trimmed to "3,7"; with nothing checked, the
    ''' empty string is saved.
    ''' </summary>
    Private Sub SaveAreaIDList()
        Dim oIDList As New StringBuilder()
        For Each grdRow As GridRow In Me.sgArea.PrimaryGrid.Rows
            Dim oArea As AreaDetail = TryCast(grdRow.Tag, AreaDetail)
            If oArea IsNot Nothing And grdRow.Cells(0).Value Then
                oIDList.Append(oArea.AreaID).Append(",")
            End If
        Next
        If oIDList.Length > 0 Then
            ' Drops the trailing comma; the length guard keeps an empty builder from being
            ' shortened.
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
        ' mLoading stays set while the list and settings are reapplied, so the checkbox and option
        ' events this raises do not write back to the file.
        Me.mLoading = True

        Me.GetAreaList()
        Me.GetSetting()

        Me.mLoading = False
    End Sub

    Private Sub chkSelectAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSelectAll.CheckedChanged
        Dim bSelectAll As Boolean = Me.chkSelectAll.Checked
        ' Per-cell saves are suppressed while every row is set, and a single SaveAreaIDList then
        ' writes the result.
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
    ''' Fills the voice list from the installed synthesizer voices. When none exist or listing them
    ''' throws, the speech panel is hidden and mSpeechIsReady is false. Every path ends in
    ''' LoadInputTextSetting, so the text and timing settings load whether or not speech works.
    ''' </summary>
    Private Sub IniSpeech()
        Dim oSpeech As New System.Speech.Synthesis.SpeechSynthesizer()
        Try
            If oSpeech.GetInstalledVoices().Count = 0 Then
                Me.stSpeech.Visible = False
                Me.mSpeechIsReady = False

                Me.LoadInputTextSetting()
                Exit Sub
            End If

            Me.mSpeechIsReady = True

            For Each speech As System.Speech.Synthesis.InstalledVoice In oSpeech.GetInstalledVoices()
                Me.cmbSpeech.Items.Add(speech.VoiceInfo.Name)
            Next

            oSpeech = Nothing
        Catch ex As Exception
            Me.stSpeech.Visible = False
            Me.mSpeechIsReady = False
            Me.LoadInputTextSetting()
            Exit Sub
        End Try
        ' In the help text, %1 marks a line break and is replaced by vbCrLf; the braced words are
        ' the placeholders the speech template uses.
        Const msHelp As String = "掩码说明：%1{姓名}：表示刷卡人姓名；%1{班组}：表示刷卡人所在部门；%1{工种}：表示刷卡人的职务；%1{出入}:表示当前刷卡是已离开，还是已进入；%1示例：%1{工种},{姓名},{出入}%1播报内容：木工，张三，已离开"
        Me.LblSpeechTip.Text = msHelp.Replace("%1", vbCrLf)

        Me.LoadInputTextSetting()
    End Sub

    ''' <summary>
    ''' Fills the speech, caption, folder and timing controls from mXMLSetting, which must already
    ''' select LCDPalyV2. Missing keys get defaults: volume 100, rate 1, reload 2, panel 60, event
    ''' 60, image 30, and 15 for both page switches. Setting these controls raises their change
    ''' events, which SaveInputTextSetting ignores while mLoading is set.
    ''' </summary>
    Private Sub LoadInputTextSetting()
        Dim bSpeech As Boolean
        Dim bNeedSave As Boolean
        With Me.mXMLSetting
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

            ' Picks the stored voice by exact name; if that voice is not installed, the first
            ' voice is selected, so the combo is not left empty while voices exist.
            For Each speech As String In Me.cmbSpeech.Items
                If speech = sSpeech Then
                    Me.cmbSpeech.SelectedItem = speech
                    bSpeech = True
                    Exit For
                End If
            Next
            If Not bSpeech AndAlso Me.cmbSpeech.Items.Count > 0 Then
                Me.cmbSpeech.SelectedIndex = 0
            End If

            ' When no Card3500Dir is stored, looks for DataType.bin first in the startup folder
            ' and then in its parent; a match fills the box and marks the settings for saving.
            Dim sCard3500Dir As String = Me.txtCard3500Dir.Text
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
            ' A blank company name is filled from the CorName column of the Corporation table and
            ' marked for saving.
            If String.IsNullOrWhiteSpace(sCompany) Then
                sCompany = DbHelper.ExecuteScalar(Of String)("select CorName from Corporation".AsCPQuery())
                Me.txtLCDCompany.Text = sCompany.Trim()
                bNeedSave = True
            End If
        End With

        ' mLoading is cleared just for this call because SaveInputTextSetting returns early while
        ' it is set; the previous value is restored afterwards, so the caller's loading state is
        ' unchanged.
        If bNeedSave Then
            Dim bLoading As Boolean = Me.mLoading
            Me.mLoading = False
            Me.SaveInputTextSetting()
            Me.mLoading = bLoading
        End If
    End Sub

    ''' <summary>
    ''' Writes each text and timing value only when it differs from the stored string, and saves the
    ''' file at most once. While playing, it also copies the values into the frmLCD run parameter
    ''' and updates the company and area labels directly.
    ''' </summary>
    Private Sub SaveInputTextSetting()
        Me.mXMLSetting = GetSettingXML()

        Me.mXMLSetting.SelectElement("LCDPalyV2")
        ' The settings object is fetched and selected even while loading, so mXMLSetting is left
        ' pointing at LCDPalyV2 for later writers such as SaveSettingIDList.
        If Me.mLoading Then Exit Sub

        Dim bNeedSave As Boolean
        With Me.mXMLSetting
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

            ' One Save covers all changed keys; an unchanged form leaves the file untouched.
            If bNeedSave Then .Save(gSettingPath)
        End With

        ' Everything below updates the live display and runs only while frmLCD is shown.
        If Not Me.mIsPlay Then Exit Sub

        Dim oParameter As frmLCD.RunParameter = Me.mLCD.GetParameter()
        Dim sCompany As String = Me.txtLCDCompany.Text.Trim()
        ' Blank company or area text leaves the running display's current caption unchanged.
        If Not String.IsNullOrWhiteSpace(sCompany) Then
            oParameter.LCDCompany = sCompany
            Me.mLCD.lblLCDCompany.Text = sCompany
        End If

        sCompany = Me.txtLCDAreaName.Text.Trim()
        If Not String.IsNullOrWhiteSpace(sCompany) Then
            oParameter.LCDAreaName = sCompany
            Me.mLCD.LblLCDAreaName.Text = sCompany
        End If

        ' Speech fields are copied only when the speech panel is visible, which IniSpeech turns
        ' off when no voice is available.
        oParameter.Speech = Me.stSpeech.Visible
        If oParameter.Speech Then
            oParameter.SpeechName = Me.cmbSpeech.Text
            oParameter.SpeechRate = Me.txtSpeechRate.Value
            oParameter.SpeechVolume = Me.txtSpeechVolume.Value
            oParameter.SpeechText = Me.txtSpeechText.Text
        End If

        sCompany = Me.txtCard3500Dir.Text.Trim()
        If Not String.IsNullOrWhiteSpace(sCompany) Then
            ' The folder is passed to the display only if it contains DataType.bin; otherwise the
            ' parameter's Card3500Dir is not changed here.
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

    ''' <summary>
    ''' These text boxes save on leaving the control rather than on each keystroke.
    ''' </summary>
    Private Sub Text_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSpeechRate.LostFocus, txtSpeechVolume.LostFocus, txtSpeechText.LostFocus, txtLCDCompany.LostFocus, txtLCDAreaName.LostFocus
        Me.SaveInputTextSetting()
    End Sub

    Private Sub ButSpeechPlay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButSpeechPlay.Click
        ' Speaks the current template with sample values in place of its four placeholders, or a
        ' fixed test sentence when the template is blank. Speak blocks until playback ends, so the
        ' button stays disabled for that time and is re-enabled afterwards, including when
        ' speaking fails.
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
        Me.ButSpeechPlay.Enabled = False

        ' SpeechSynthesizer accepts Rate from -10 to 10 and Volume from 0 to 100.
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

    ''' <summary>
    ''' Builds the notice grid with four columns (number, show checkbox, text, display seconds) and
    ''' exactly ten rows. The rows start hidden, empty and at 20 seconds, and are then overwritten
    ''' from the settings. Only the checkbox, text and time columns are editable, and
    ''' BeginUpdate/EndUpdate wrap the whole build, including the load.
    ''' </summary>
    Private Sub IniNotice()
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
                    ' The custom integer editor limits the time to 10–65535 and draws it with a
                    ' seconds suffix.
                    grdColumn.EditorType = GetType(GridIntegerInputEditControlEx)
                    grdColumn.AllowEdit = True
                End If

                grdColumn.CellStyles.Default.Alignment = DevComponents.DotNetBar.SuperGrid.Style.Alignment.MiddleCenter

                .Add(grdColumn)
            End With
        Next

        With grdContainer.Rows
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

        Me.LoadNoticeSetting()

        Me.sgNotice.EndUpdate()
    End Sub


    ''' <summary>
    ''' Rows map to keys by 1-based position: row i reads "Notice" &amp; i for its text, plus
    ''' "_Show" and "_Time" variants. For example, the third row uses Notice3, Notice3_Show and
    ''' Notice3_Time. The loop needs the ten rows that IniNotice creates.
    ''' </summary>
    Private Sub LoadNoticeSetting()
        With Me.mXMLSetting
            Const miNoticeCount As Integer = 10
            Const msNoticeName As String = "Notice"
            Const msNoticeTimeName As String = "Time"
            Const msNoticeShowName As String = "Show"


            Dim sNoticeName As String
            Dim grdRow As GridRow
            Dim grdRows As GridItemsCollection = Me.sgNotice.PrimaryGrid.Rows
            For i As Integer = 1 To miNoticeCount
                sNoticeName = msNoticeName & i
                grdRow = DirectCast(grdRows.Item(i - 1), GridRow)

                ' Only the exact stored string "True" checks the row; a missing key or any other
                ' value leaves it unchecked.
                If .GetValue(sNoticeName & "_" & msNoticeShowName, "") = "True" Then
                    grdRow.Cells(1).Value = True
                Else
                    grdRow.Cells(1).Value = False
                End If

                ' The time defaults to 10 and is raised to 10 if lower, matching the editor's
                ' minimum; a stored 5 loads as 10.
                Dim iTime As Integer = .GetValue(sNoticeName & "_" & msNoticeTimeName, "10").ToInt32()
                If iTime < 10 Then iTime = 10
                grdRow.Cells(3).Value = iTime
                grdRow.Cells(2).Value = .GetValue(sNoticeName, "")
            Next
        End With
    End Sub

    ''' <summary>
    ''' Saves the ten rows under the same keys LoadNoticeSetting reads. It compares each stored
    ''' string with the cell value's ToString and writes the file once if anything differs. While
    ''' playing, it then rebuilds the display's notice list from the checked rows that have text.
    ''' </summary>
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
            ' Rows are addressed by position, so each key follows its row only while the grid
            ' keeps its ten rows in order.
            For i As Integer = 1 To 10
                sNoticeName = msNoticeName & i
                grdRow = DirectCast(grdRows.Item(i - 1), GridRow)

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

        ' The list is emptied and refilled rather than edited row by row, so unchecked or blanked
        ' notices drop out. For example, rows 1 and 4 checked with text plus row 2 checked but
        ' blank give a list of two.
        oNoticeList.Clear()
        For Each grdRow2 In grdRows2
            ' CBool and the direct string read expect the checkbox and text cells to still hold
            ' the Boolean and String values that IniNotice put there.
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
        If Me.mLoading Then Exit Sub

        SaveNoticeSetting()
    End Sub


#End Region

#Region "   其他函数   "

    Private Sub CloseLCD()
        ' Does nothing when no display exists. Otherwise it hides the display only if it is
        ' showing, closes it, and drops the reference so a later IniLCDDisplay creates a new
        ' instance.
        If Me.mLCD Is Nothing Then Exit Sub

        If Me.mIsPlay Then
            Me.mLCD.Hide()
        End If

        Me.mLCD.Close()
        Me.mLCD = Nothing
    End Sub

    Private Sub IniLCDDisplay()
        Me.mLCD = New frmLCD()
    End Sub


#End Region

#End Region


    ''' <summary>
    ''' 在电视屏幕上显示/隐藏内容
    ''' </summary>
    Private Sub ButShowPlay_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButShowLCD.Click
        ' Toggles on mIsPlay. When the display is showing, it stops the display's run state and
        ' hides it; otherwise it validates input, builds the run parameters and shows frmLCD on
        ' the secondary screen.
        If mIsPlay Then
            mIsPlay = False
            mLCD.SetRun(False)
            mLCD.Hide()
            ButShowLCD.Text = "显示电视屏幕"
        Else
            Dim para As frmLCD.RunParameter = mLCD.GetParameter
            para.IniParmeter()

            Dim tmp As String = txtLCDCompany.Text.Trim
            ' Company and area names are required; a blank one shows a message and stops without
            ' showing the display.
            If String.IsNullOrWhiteSpace(tmp) Then MsgBoxEx("请输入公司名称！") : Exit Sub
            para.LCDCompany = tmp
            tmp = txtLCDAreaName.Text.Trim
            If String.IsNullOrWhiteSpace(tmp) Then MsgBoxEx("请输入区域名称！") : Exit Sub
            para.LCDAreaName = tmp

            ' Collects the AreaID of each checked area row; at least one is required, and exactly
            ' one in single-area mode.
            Dim sl As New List(Of Integer)
            Dim rows As GridItemsCollection = sgArea.PrimaryGrid.Rows
            For Each row As GridRow In rows
                Dim area As AreaDetail = CType(row.Tag, AreaDetail)
                Dim used As Boolean = CType(row.Cells(0).Value, Boolean)
                If used Then
                    sl.Add(area.AreaID)
                End If
            Next
            If sl.Count = 0 Then MsgBoxEx("请勾选需要显示到电视屏幕上的区域！") : Exit Sub
            ' In single-area mode, for example, two checked areas stop here with a hint to switch
            ' to the mixed multi-area option.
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


            rows = sgNotice.PrimaryGrid.Rows
            Dim nl As List(Of frmLCD.Notice) = para.Notice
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

            ' CityID 0 is passed when no weather city is chosen.
            If Me.mWeatherCity Is Nothing Then
                para.CityID = 0
            Else
                para.CityID = mWeatherCity.CityID
            End If

            ' The combo indexes are passed as they are: type 0 means disabled, and channel 0 and 1
            ' are the two stream qualities listed in IniIPC.
            Dim ipcType As Integer = cmbIPCType.SelectedIndex
            Dim ipcChannel As Integer = CmbIPCChannel.SelectedIndex
            mLCD.SetIPCSetting(ipcType, ipcChannel, TxtIPCIP.Text, txtIPCPort.Value, txtIPCUser.Text, txtIPCPassword.Text)


            Dim ls As Screen() = Screen.AllScreens
            ' The display needs a non-primary screen. When several exist, the last non-primary one
            ' in AllScreens is used, and it must be exactly 3840 by 2160.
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
                If OtherScreen.Bounds.Width <> 3840 Or OtherScreen.Bounds.Height <> 2160 Then MsgBoxEx("电视屏幕的分辨率不达标，请调整为 3840*2160 ！") : Exit Sub

                ' If the cursor is on a non-primary screen, this form is centred horizontally
                ' within the primary screen's width; for example, a 1920-wide primary and an
                ' 800-wide form give Left = 560.
                If Not Screen.FromPoint(New Point(Cursor.Position.X, Cursor.Position.Y)).Primary Then
                    Me.Left = (MainScreen.Bounds.Width - Me.Width) / 2
                End If

                mLCD.Left = OtherScreen.Bounds.Left
                ' A Left of 0 is replaced by the primary screen's width, for example 1920 for a
                ' 1920-wide primary, placing the window to the right of the primary screen.
                If mLCD.Left = 0 Then mLCD.Left = MainScreen.Bounds.Width
                mLCD.Top = 0
                mLCD.WindowState = FormWindowState.Maximized
                ' The run state is switched on before the form is shown, and mIsPlay is set last,
                ' so the save routines push live changes only after the display is up.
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
        ' txtCard3500Dir has no LostFocus save handler, so the chosen folder is saved directly
        ' here.
        fbd.Description = "请选择一个卡通软件目录"
        If fbd.ShowDialog = Windows.Forms.DialogResult.OK Then
            Dim folder As String = fbd.SelectedPath
            txtCard3500Dir.Text = folder
            SaveInputTextSetting()
        End If
    End Sub

    Private Sub txtReloadTotalTime_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtReloadTotalTime.ValueChanged
        ' Numeric controls save on every ValueChanged; during loading, SaveInputTextSetting
        ' returns early.
        SaveInputTextSetting()
    End Sub

    Private Sub txtPanelSwitchTime_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPanelSwitchTime.ValueChanged
        SaveInputTextSetting()
    End Sub

    Private Sub txtEventShowtime_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtEventShowtime.ValueChanged, txtRecordImagetime.ValueChanged, txtTotalListPageSwitchTime.ValueChanged, txtRecordPageSwitchTime.ValueChanged
        SaveInputTextSetting()
    End Sub

#Region "天气"
    Private Sub IniCity()
        ' Loads the city list from CityList.xml beside the executable, one City per RECORD element
        ' (children Fid, name, Fprovince_cn, name_py), and hides the weather panel if the file is
        ' absent. It then builds the two-column city grid, which stays empty until a search fills
        ' it, and restores the stored city through LoadWeather.
        Dim path As String = Application.StartupPath & "\CityList.xml"
        If IO.File.Exists(path) = False Then stWeather.Visible = False : Exit Sub
        Dim doc As New XmlDocument
        doc.Load(path)
        Dim rot As XmlElement = doc.DocumentElement
        Dim nl As XmlNodeList = rot.SelectNodes("RECORD")
        mCityList = New List(Of City)(nl.Count)
        For Each ele As XmlElement In nl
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
        ' Looks up the stored WeatherCityID in the loaded list. mWeatherCity is assigned before
        ' ShowWeather runs, so ShowWeather sees no change and does not write the file. When no
        ' city matches, as with a stored 0, nothing is selected and the label is left untouched.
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
        ' Delays the search: the first change sets mSearching and hands NewTask a delegate that
        ' waits one second and then runs SearchCity on the UI thread through Invoke. Further
        ' changes during that second start nothing, and SearchCity clears the flag, so the search
        ' uses the text as it stands after the pause.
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
        ' Narrows the city list with the typed Like patterns and refills the grid with unchecked
        ' rows tagged with their City. Blank text leaves the grid as it is.
        mSearching = False
        Dim ss As String = txtSearchCity.Text.Trim
        If String.IsNullOrWhiteSpace(ss) Then Exit Sub
        ' Split with no arguments breaks on whitespace, so a double space yields an empty entry,
        ' which SearchCitySetp skips.
        Dim ls() As String = ss.Split
        Dim rl As IEnumerable(Of City) = SearchCitySetp(mCityList, ls)
        ' A result as large as the full list (no pattern narrowed it) clears the grid instead of
        ' listing every city.
        If mCityList.Count = rl.Count Then rl = Nothing
        sgCity.BeginUpdate()
        Dim rows As GridItemsCollection = sgCity.PrimaryGrid.Rows
        rows.Clear()
        If rl IsNot Nothing AndAlso rl.Count > 0 Then
            For Each ct As City In rl
                Dim row As New GridRow()
                row.Cells.Add(New GridCell(False))
                row.Cells.Add(New GridCell(ct.ToString))
                row.Tag = ct
                rows.Add(row)
            Next
        End If
        sgCity.EndUpdate()
    End Sub
    Private Function SearchCitySetp(ByVal oCityList As IEnumerable(Of City), ByVal sList() As String) As IEnumerable(Of City)
        ' Narrows recursively: the first non-empty pattern that matches at least one city's Text
        ' is blanked, and the search continues on just those matches; patterns that match nothing
        ' are skipped. With "*州* *guang* xyz", cities containing 州 are kept, then those that also
        ' contain "guang", and "xyz" is ignored. A bare term without wildcards must equal the
        ' whole Text.
        For i As Integer = 0 To sList.Count - 1
            Dim s As String = sList(i)
            If String.IsNullOrEmpty(s) Then Continue For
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
        ' Double-clicking a row checks it and applies the single-selection rule directly.
        Dim oSelectRow As GridRow = e.GridCell.GridRow
        oSelectRow.Cells(0).Value = True
        CityGirdChecked(oSelectRow)
    End Sub

    Private Sub sgCity_CellValueChanged(ByVal sender As System.Object, ByVal e As DevComponents.DotNetBar.SuperGrid.GridCellValueChangedEventArgs) Handles sgCity.CellValueChanged
        ' While mSearching is set, during CityGirdChecked's own updates or a pending search,
        ' checkbox changes are ignored, so unchecking the other rows does not recurse.
        If mSearching = False Then
            Dim oSelectRow As GridRow = e.GridCell.GridRow
            CityGirdChecked(oSelectRow)
        End If

    End Sub
    Private Sub CityGirdChecked(ByVal oSelectRow As GridRow)
        ' Keeps at most one row checked. A checked row unchecks every other row and becomes the
        ' weather city; unchecking it clears the city, which is stored as 0. mSearching is raised
        ' for the duration to silence the CellValueChanged events this causes.
        mSearching = True
        Dim rows As GridItemsCollection = sgCity.PrimaryGrid.Rows
        sgCity.BeginUpdate()
        If CType(oSelectRow.Cells(0).Value, Boolean) Then
            For Each row As GridRow In rows
                If row IsNot oSelectRow Then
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

        ' The file is written only when the city differs by reference from mWeatherCity, so
        ' showing the current city again writes nothing; a cleared city is stored as "0".
        If ct IsNot Me.mWeatherCity Then
            mXMLSetting = GetSettingXML()
            mXMLSetting.SelectElement("LCDPalyV2")
            With mXMLSetting
                If ct Is Nothing Then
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
        ' Positions matter: cmbIPCType index 0 disables the camera and hides its fields, and 1–3
        ' select a camera kind. CmbIPCChannel's 0 and 1 are the high and standard definition
        ' streams, with standard as the default.
        cmbIPCType.Items.Clear()
        With cmbIPCType.Items
            .AddRange("禁用,大华,海康,IPC".Split(","c))
        End With
        cmbIPCType.SelectedIndex = 0
        ShowIPCPanel()

        CmbIPCChannel.Items.Clear()
        CmbIPCChannel.Items.AddRange("高清,标清".Split(","c))
        CmbIPCChannel.SelectedIndex = 1
        LoadIPCSetting()
    End Sub
    Private Sub LoadIPCSetting()
        With mXMLSetting
            ' Restores the stored camera type. Only when it is above 0 are the stored channel,
            ' address, port, user and password loaded; otherwise the connection fields get
            ' built-in defaults, such as port 554 and the standard channel. ShowIPCPanel then
            ' matches field visibility to the restored type.
            Dim val As Integer = .GetValue("IPCType", "").ToInt32
            If CBool(val >= 0) Or CBool(val <= 3) Then
                cmbIPCType.SelectedIndex = val
            End If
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
        ' Handles changes of cmbIPCType, since VB names are case-insensitive. It saves first and
        ' then resets the user name and password to per-type defaults, so those defaults reach the
        ' file only on a later SaveIPC, such as the next lost focus.
        If mLoading Then Return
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
        ' Connection fields are visible only for a type above 0.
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
            ' The stored type is read before the control's index is written, and this earlier
            ' value decides whether the connection fields are compared below.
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
            ' When anything changed, the file is saved and, while playing, the display receives
            ' the new settings and restarts its stream through PlayRTSP.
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
        ' Text fields save on leaving the control; the port and channel save on every change.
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
            ' Owned components are released only on explicit disposal, while the base class
            ' disposal runs in every case through Finally.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Private Class GridIntegerInputEditControlEx
        Inherits DevComponents.DotNetBar.SuperGrid.GridIntegerInputEditControl

        ''' <summary>
        ''' Integer editor for the notice time, limited to 10–65535.
        ''' </summary>
        Public Sub New()
            MyBase.MaxValue = 65535
            MyBase.MinValue = 10
        End Sub

        Public Overrides Sub CellRender(g As Graphics)
            Dim bounds As Rectangle = MyBase.EditorCell.Bounds
            Using format As New StringFormat()
                format.LineAlignment = StringAlignment.Center
                format.Alignment = StringAlignment.Center
                ' Draws the value centred with a seconds suffix, for example 20 as "20秒".
                g.DrawString(String.Format("{0}秒", MyBase.Value), Me.Font, Brushes.Black, bounds, format)
            End Using
        End Sub
    End Class

    Private Class GridMuchTextBoxEx
        Inherits DevComponents.DotNetBar.SuperGrid.GridTextBoxXEditControl

        ''' <summary>
        ''' Multiline, word-wrapped text editor for notice text; CellRender draws the text centred
        ''' in the cell bounds.
        ''' </summary>
        Public Sub New()
            Me.Multiline = True
            MyBase.ScrollBars = ScrollBars.Both
            MyBase.WordWrap = True
        End Sub

        Public Overrides Sub CellRender(g As Graphics)
            Using format As New StringFormat()
                format.LineAlignment = StringAlignment.Center
                format.Alignment = StringAlignment.Center
                g.DrawString(Me.Text, Me.Font, Brushes.Black, MyBase.EditorCell.Bounds, format)
            End Using
        End Sub
    End Class

    Private Class City
        Public CityID As Long
        Public CityName As String
        Public Province As String
        Public NamePY As String

        ''' <summary>
        ''' Gives "name province", the form used for grid rows and lblCity.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return CityName & " " & Province
        End Function

        ''' <summary>
        ''' The text the city search matches with Like: name, province and pinyin, e.g.
        ''' "广州 广东 guangzhou", found by "*州*" or "*guang*".
        ''' </summary>
        Public ReadOnly Property Text As String
            Get
                Return CityName & " " & Province & " " & NamePY
            End Get
        End Property
    End Class

    ''' <summary>
    ''' A font to register with the system: AddFontResourceEx on its file, its entry in the
    ''' [fonts] profile section, then WM_FONTCHANGE (MessageCode) to every window (WindowHandle).
    ''' </summary>
    Private Class FontInstallContext
        Public FontFileName As String
        Public FontFamilyName As String
        Public FontFilePath As String
        Public MessageCode As UInteger
        Public WindowHandle As Integer

        Public Sub RegisterFont()
            AddFontResourceEx(FontFilePath, 0, 0)
            ' The key is the family name plus " (TrueType)" and the value is the bare file name,
            ' for example family "X" with file "x.ttf" gives "X (TrueType)=x.ttf".
            WriteProfileString("fonts", FontFamilyName & " (TrueType)", FontFileName)
            PostMessage(WindowHandle, MessageCode, 0, 0)
        End Sub
    End Class
End Class
