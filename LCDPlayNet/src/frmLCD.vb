Imports System.IO
Imports System.Text
Imports System.Xml
Imports ClownFish

''' <summary>
''' 电视屏幕：the TV display of the headcount of the selected areas, with their teams and job types,
''' the card records, the latest swipe, the scrolling notices and the IP camera. frmLCDMain hands it
''' its RunParameter, areas and camera, and starts and stops it with SetRun.
''' </summary>
Public Class frmLCD

    ''' <summary>
    ''' 公告：one scrolling notice and how many seconds it stays.
    ''' </summary>
    Public Class Notice
        Public Property Text As String
        Public Property Showtime As Integer
    End Class

    ''' <summary>
    ''' 运行参数：what the console sets; times are in seconds, RecordImagetime in minutes.
    ''' </summary>
    Public Class RunParameter
        Public Property LCDCompany As String
        Public Property LCDAreaName As String
        Public Property Speech As Boolean
        Public Property SpeechName As String
        Public Property SpeechRate As Integer
        Public Property SpeechVolume As Integer
        Public Property SpeechText As String
        Public Property Card3500Dir As String
        Public Property ReloadTotalTime As Integer
        Public Property PanelSwitchTime As Integer
        Public Property EventShowtime As Integer
        Public Property RecordImagetime As Integer
        Public Property TotalListPageSwitchTime As Integer
        Public Property RecordPageSwitchTime As Integer
        Public Property CityID As Long
        Public ReadOnly Property Notice As New List(Of frmLCD.Notice)

        Public Sub New()
            IniParmeter()
        End Sub

        ''' <summary>
        ''' Back to the console's defaults, with no notices.
        ''' </summary>
        Public Sub IniParmeter()
            LCDCompany = String.Empty
            LCDAreaName = String.Empty
            Speech = False
            SpeechName = String.Empty
            SpeechRate = 1
            SpeechVolume = 100
            SpeechText = "{工种},{姓名},{出入}"
            Card3500Dir = String.Empty
            ReloadTotalTime = 2
            PanelSwitchTime = 60
            EventShowtime = 60
            RecordImagetime = 30
            TotalListPageSwitchTime = 15
            RecordPageSwitchTime = 15
            CityID = 0
            Notice.Clear()
        End Sub
    End Class

    ''' <summary>
    ''' A card record at a door of the areas shown, with the person's job. PortNum 1 is an entry.
    ''' </summary>
    Public Class RecordDetail
        Public Property CardRecordID As Long
        Public Property PersonnelID As Integer
        Public Property PName As String
        Public Property PCode As String
        Public Property DeptName As String
        Public Property Job As String
        Public Property PortNum As Integer
        Public Property DataTime As Double
    End Class

    ' The people inside an area: those whose latest record at its doors is an entry.
    Private Const SqlInside As String = "SELECT r.CardRecordID, r.PersonnelID, r.PName, r.PCode, r.DeptName, p.Job, r.PortNum, r.DataTime FROM CardRecord AS r LEFT JOIN Personnel AS p ON p.PersonnelID = r.PersonnelID WHERE r.PortNum = 1 AND r.CardRecordID = (SELECT MAX(c.CardRecordID) FROM CardRecord AS c INNER JOIN AreaListOfDoor AS d ON c.EquptID = d.EquptID WHERE d.AreaID = @AreaID AND c.PersonnelID = r.PersonnelID)"
    ' The records at the doors of an area since a time (an OLE date, as DataTime holds).
    Private Const SqlRecord As String = "SELECT r.CardRecordID, r.PersonnelID, r.PName, r.PCode, r.DeptName, p.Job, r.PortNum, r.DataTime FROM CardRecord AS r INNER JOIN AreaListOfDoor AS d ON r.EquptID = d.EquptID LEFT JOIN Personnel AS p ON p.PersonnelID = r.PersonnelID WHERE d.AreaID = @AreaID AND (r.DataTime >= @Since OR r.CardRecordID > @LastID) ORDER BY r.CardRecordID"
    Private Const PageLines As Integer = 10

    Private mParameter As New RunParameter
    Private mAreaList As New List(Of AreaDetail)
    Private mInside As New List(Of RecordDetail)
    Private mRecords As New List(Of RecordDetail)
    Private mLastRecordID As Long = -1
    Private mRun As Boolean

    Private mIPCType As Integer
    Private mIPCChannel As Integer
    Private mIPCIP As String
    Private mIPCPort As Integer
    Private mIPCUser As String
    Private mIPCPassword As String

    Private mTotalTick As Integer
    Private mPanelTick As Integer
    Private mEventTick As Integer
    Private mTeamPage As Integer
    Private mTeamTick As Integer
    Private mRecordPage As Integer
    Private mRecordTick As Integer
    Private mNoticeIndex As Integer
    Private mNoticeTick As Integer
    Private mSpeechLock As New Object

    Public Function GetParameter() As RunParameter
        Return mParameter
    End Function

    Public Function IsRun() As Boolean
        Return mRun
    End Function

    ''' <summary>
    ''' The areas to show, in this order, named from AreaList.
    ''' </summary>
    Public Sub SetAreaID(ByVal lIDList As List(Of Integer))
        Dim lAll = DbHelper.FillList(Of AreaDetail)("SELECT AreaID, AreaName FROM AreaList".AsCPQuery())
        mAreaList = New List(Of AreaDetail)
        For Each id In lIDList
            Dim area = lAll.FirstOrDefault(Function(a) a.AreaID = id)
            If area IsNot Nothing Then mAreaList.Add(area)
        Next
    End Sub

    Public Function GetAreaList() As List(Of AreaDetail)
        Return mAreaList
    End Function

    ''' <summary>
    ''' The camera: type 0 none, 1 大华, 2 海康, 3 other IPC; channel 0 main (HD), 1 sub (SD) stream.
    ''' </summary>
    Public Sub SetIPCSetting(ByVal iType As Integer, ByVal iChannel As Integer, ByVal sIP As String, ByVal iPort As Integer, ByVal sUser As String, ByVal sPassword As String)
        mIPCType = iType
        mIPCChannel = iChannel
        mIPCIP = sIP
        mIPCPort = iPort
        mIPCUser = sUser
        mIPCPassword = sPassword
    End Sub

    ''' <summary>
    ''' The RTSP address of the camera, or "" when none is set.
    ''' </summary>
    Public Function GetRTSPUrl() As String
        If mIPCType <= 0 OrElse String.IsNullOrWhiteSpace(mIPCIP) Then Return String.Empty
        Dim sUrl As String = String.Format("rtsp://{0}:{1}@{2}:{3}", Uri.EscapeDataString(If(mIPCUser, "")), Uri.EscapeDataString(If(mIPCPassword, "")), mIPCIP.Trim(), mIPCPort)
        Select Case mIPCType
            Case 1
                Return sUrl & "/cam/realmonitor?channel=1&subtype=" & mIPCChannel
            Case 2
                Return sUrl & "/Streaming/Channels/10" & (mIPCChannel + 1)
            Case Else
                Return sUrl & "/"
        End Select
    End Function

    ''' <summary>
    ''' Plays the camera in the control, or stops and hides it when no camera is set.
    ''' </summary>
    Public Sub PlayRTSP()
        Dim sUrl As String = GetRTSPUrl()
        axIPC.StopStream()
        If sUrl.Length = 0 Then
            axIPC.Visible = False
            Exit Sub
        End If
        axIPC.Visible = True
        axIPC.StartStream(sUrl)
    End Sub

    ''' <summary>
    ''' Starts the display with the current parameters, or stops it.
    ''' </summary>
    Public Sub SetRun(ByVal bRun As Boolean)
        mRun = bRun
        If Not bRun Then
            tmrRun.Stop()
            stNotice.StopTimer()
            axIPC.StopStream()
            Exit Sub
        End If

        lblLCDCompany.Text = mParameter.LCDCompany
        LblLCDAreaName.Text = mParameter.LCDAreaName
        lblWeather.Text = GetCityName(mParameter.CityID)
        lblRecordTitle.Text = "出入记录"
        mTotalTick = 0 : mPanelTick = 0 : mEventTick = 0
        mTeamPage = 0 : mTeamTick = 0 : mRecordPage = 0 : mRecordTick = 0
        mNoticeIndex = -1 : mNoticeTick = 0
        mLastRecordID = -1
        pnlTotal.Visible = True
        pnlRecord.Visible = False
        pnlEvent.Visible = False
        ReloadTotal()
        NextNotice()
        PlayRTSP()
        ShowClock()
        stNotice.Start()
        tmrRun.Start()
    End Sub

    Private Sub tmrRun_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles tmrRun.Tick
        RunSecond()
    End Sub

    ''' <summary>
    ''' One second of the display: each counter reaching its RunParameter time does its job.
    ''' </summary>
    Public Sub RunSecond()
        ShowClock()
        mTotalTick += 1
        If mTotalTick >= Math.Max(1, mParameter.ReloadTotalTime) Then
            mTotalTick = 0
            ReloadTotal()
        End If

        If mEventTick > 0 Then
            mEventTick -= 1
            If mEventTick = 0 Then pnlEvent.Visible = False
        End If

        mPanelTick += 1
        If mPanelTick >= Math.Max(1, mParameter.PanelSwitchTime) Then
            mPanelTick = 0
            pnlRecord.Visible = pnlTotal.Visible
            pnlTotal.Visible = Not pnlRecord.Visible
        End If

        mTeamTick += 1
        If mTeamTick >= Math.Max(1, mParameter.TotalListPageSwitchTime) Then
            mTeamTick = 0
            mTeamPage += 1
            ShowTeamList()
        End If

        mRecordTick += 1
        If mRecordTick >= Math.Max(1, mParameter.RecordPageSwitchTime) Then
            mRecordTick = 0
            mRecordPage += 1
            ShowRecordList()
        End If

        mNoticeTick += 1
        Dim lNotice = CurrentNotice()
        If lNotice Is Nothing OrElse mNoticeTick >= Math.Max(1, lNotice.Showtime) Then
            NextNotice()
        End If
    End Sub

    Private Sub ShowClock()
        lblClock.Text = Now.ToString(gDateFormat) & vbCrLf & Now.ToString(gTimeFormat)
    End Sub

#Region "   人数与记录   "

    ''' <summary>
    ''' Reads the people inside and the records of every area again, shows them, and announces the
    ''' records that came in since the last reading.
    ''' </summary>
    Public Sub ReloadTotal()
        Dim lInside As New Dictionary(Of Integer, RecordDetail)
        Dim lRecords As New Dictionary(Of Long, RecordDetail)
        Dim dSince As Double = Now.AddMinutes(-mParameter.RecordImagetime).ToOADate()
        Try
            For Each area In mAreaList
                Dim lList = DbHelper.FillList(Of RecordDetail)(CPQuery.Create(SqlInside, New With {.AreaID = area.AreaID}))
                area.Total = lList.Count
                For Each r In lList
                    lInside(r.PersonnelID) = r
                Next
                For Each r In DbHelper.FillList(Of RecordDetail)(CPQuery.Create(SqlRecord, New With {.AreaID = area.AreaID, .Since = dSince, .LastID = Math.Max(mLastRecordID, 0)}))
                    lRecords(r.CardRecordID) = r
                Next
            Next
        Catch ex As Exception
            Exit Sub
        End Try
        mInside = lInside.Values.ToList()

        Dim lNew = lRecords.Values.Where(Function(r) r.CardRecordID > mLastRecordID).OrderBy(Function(r) r.CardRecordID).ToList()
        mRecords = lRecords.Values.Where(Function(r) r.DataTime >= dSince).OrderByDescending(Function(r) r.CardRecordID).ToList()
        If lNew.Count > 0 Then
            ' The first reading only marks where new records start.
            If mLastRecordID >= 0 Then
                For Each r In lNew
                    ShowEvent(r)
                Next
            End If
            mLastRecordID = lNew.Last().CardRecordID
        ElseIf mLastRecordID < 0 Then
            mLastRecordID = 0
        End If

        ShowTotal()
        ShowTeamList()
        ShowRecordList()
    End Sub

    Private Sub ShowTotal()
        Dim lText As New StringBuilder()
        For Each area As INAreaTotalDetail In mAreaList
            lText.AppendLine(String.Format("{0}：{1} 人", area.GetName(), area.GetTotal()))
        Next
        lblAreaList.Text = lText.ToString()
        lblTotal.Text = String.Format("在场人数：{0}", mInside.Count)
    End Sub

    ''' <summary>
    ''' The lines of the headcount by team (班组) and by job type (工种).
    ''' </summary>
    Public Function GetTeamLines() As List(Of String)
        Dim lLines As New List(Of String)
        For Each g In mInside.GroupBy(Function(r) If(r.DeptName, "")).OrderByDescending(Function(x) x.Count())
            lLines.Add(String.Format("【班组】{0}：{1} 人", g.Key, g.Count()))
        Next
        For Each g In mInside.GroupBy(Function(r) If(r.Job, "")).OrderByDescending(Function(x) x.Count())
            lLines.Add(String.Format("【工种】{0}：{1} 人", g.Key, g.Count()))
        Next
        Return lLines
    End Function

    Private Sub ShowTeamList()
        lblTeamList.Text = GetPage(GetTeamLines(), mTeamPage)
    End Sub

    Public Function GetRecords() As List(Of RecordDetail)
        Return mRecords
    End Function

    Private Sub ShowRecordList()
        Dim lLines = mRecords.Select(Function(r) String.Format("{0}  {1}  {2}  {3}", DateTime.FromOADate(r.DataTime).ToString(gTimeFormat), r.PName, r.DeptName, InOutText(r))).ToList()
        lblRecordList.Text = GetPage(lLines, mRecordPage)
    End Sub

    ''' <summary>
    ''' Page iPage of the lines, PageLines a page, starting again after the last page.
    ''' </summary>
    Private Function GetPage(ByVal lLines As List(Of String), ByRef iPage As Integer) As String
        Dim iPages As Integer = Math.Max(1, (lLines.Count + PageLines - 1) \ PageLines)
        iPage = iPage Mod iPages
        Return String.Join(vbCrLf, lLines.Skip(iPage * PageLines).Take(PageLines))
    End Function

    Private Shared Function InOutText(ByVal r As RecordDetail) As String
        Return If(r.PortNum = 1, "已进入", "已离开")
    End Function

    ''' <summary>
    ''' Shows a swipe for EventShowtime seconds, with the photo from the photo folder
    ''' (Card3500Dir\Photo\PCode.jpg), and speaks it when speech is on.
    ''' </summary>
    Private Sub ShowEvent(ByVal r As RecordDetail)
        lblEvent.Text = String.Format("{0}{1}{2}{1}{3}{1}{4}", r.PName, vbCrLf, r.DeptName, r.Job, InOutText(r))
        lblEvent.ForeColor = If(r.PortNum = 1, Color.Lime, Color.Orange)
        pbPhoto.Image = Nothing
        If Not String.IsNullOrWhiteSpace(mParameter.Card3500Dir) AndAlso Not String.IsNullOrWhiteSpace(r.PCode) Then
            Dim sPhoto As String = Path.Combine(mParameter.Card3500Dir, "Photo", r.PCode & ".jpg")
            If File.Exists(sPhoto) Then pbPhoto.ImageLocation = sPhoto
        End If
        pnlEvent.Visible = True
        mEventTick = Math.Max(1, mParameter.EventShowtime)
        If mParameter.Speech Then Speak(GetSpeechText(r))
    End Sub

    ''' <summary>
    ''' SpeechText with {班组}, {工种}, {姓名} and {出入} of the record.
    ''' </summary>
    Public Function GetSpeechText(ByVal r As RecordDetail) As String
        Dim sText As String = If(mParameter.SpeechText, "")
        sText = sText.Replace("{班组}", If(r.DeptName, ""))
        sText = sText.Replace("{工种}", If(r.Job, ""))
        sText = sText.Replace("{姓名}", If(r.PName, ""))
        sText = sText.Replace("{出入}", InOutText(r))
        Return sText
    End Function

    Private Sub Speak(ByVal sText As String)
        If String.IsNullOrWhiteSpace(sText) Then Exit Sub
        Dim sName As String = mParameter.SpeechName
        Dim iRate As Integer = mParameter.SpeechRate
        Dim iVolume As Integer = mParameter.SpeechVolume
        NewTask(
            Sub()
                SyncLock mSpeechLock
                    Try
                        Using oSpeech As New System.Speech.Synthesis.SpeechSynthesizer()
                            If Not String.IsNullOrEmpty(sName) Then oSpeech.SelectVoice(sName)
                            oSpeech.Rate = iRate
                            oSpeech.Volume = iVolume
                            oSpeech.Speak(sText)
                        End Using
                    Catch ex As Exception
                    End Try
                End SyncLock
            End Sub)
    End Sub

#End Region

#Region "   公告与天气   "

    Private Function CurrentNotice() As Notice
        Dim lList = mParameter.Notice
        If mNoticeIndex < 0 OrElse mNoticeIndex >= lList.Count Then Return Nothing
        Return lList(mNoticeIndex)
    End Function

    ''' <summary>
    ''' The next notice in the Subtitle, each for its Showtime; none leaves it empty.
    ''' </summary>
    Private Sub NextNotice()
        mNoticeTick = 0
        Dim lList = mParameter.Notice
        If lList.Count = 0 Then
            mNoticeIndex = -1
            If stNotice.LabelText <> String.Empty Then stNotice.LabelText = String.Empty
            Exit Sub
        End If
        mNoticeIndex = (mNoticeIndex + 1) Mod lList.Count
        stNotice.LabelText = lList(mNoticeIndex).Text
    End Sub

    Public Function GetNoticeText() As String
        Return stNotice.LabelText
    End Function

    ''' <summary>
    ''' The name of the weather city from CityList.xml, or "" for none.
    ''' </summary>
    Private Function GetCityName(ByVal lCityID As Long) As String
        Dim sPath As String = Application.StartupPath & "\CityList.xml"
        If lCityID = 0 OrElse Not File.Exists(sPath) Then Return String.Empty
        Dim doc As New XmlDocument
        doc.Load(sPath)
        For Each ele As XmlElement In doc.DocumentElement.SelectNodes("RECORD")
            If ele.SelectSingleNode("Fid").InnerText = lCityID.ToString() Then
                Return "天气预报：" & ele.SelectSingleNode("name").InnerText
            End If
        Next
        Return String.Empty
    End Function

#End Region

    Private Sub frmLCD_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles MyBase.FormClosing
        SetRun(False)
    End Sub

End Class
