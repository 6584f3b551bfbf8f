Imports ClownFish
Imports DevComponents.DotNetBar.SuperGrid

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmLCDMain
    Inherits FrmDialogTemplet

    Private mLoading As Boolean
    Private mSpeechIsReady As Boolean
    Private mXMLSetting As DataTool.XMLOpt
    Private Const FR_NOT_ENUM As Integer = 32
    Private mIsPlay As Boolean
    Private mLCD As frmLCD
    Private mCityList As List(Of City)
    Private mWeatherCity As City
    Private mSearching As Boolean
    Private components As System.ComponentModel.IContainer

    Friend WithEvents chkAutoLogin As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents btnExit As DevComponents.DotNetBar.ButtonX
    Friend WithEvents LabelX3 As DevComponents.DotNetBar.LabelX
    Friend WithEvents cmbSpeech As DevComponents.DotNetBar.Controls.ComboBoxEx
    Friend WithEvents LabelX2 As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtSpeechRate As DevComponents.Editors.IntegerInput
    Friend WithEvents txtSpeechVolume As DevComponents.Editors.IntegerInput
    Friend WithEvents LabelX4 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX5 As DevComponents.DotNetBar.LabelX
    Friend WithEvents stcSetting As DevComponents.DotNetBar.SuperTabControl
    Friend WithEvents SuperTabControlPanel2 As DevComponents.DotNetBar.SuperTabControlPanel
    Friend WithEvents LblSpeechTip As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtSpeechText As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents stSpeech As DevComponents.DotNetBar.SuperTabItem
    Friend WithEvents SuperTabControlPanel1 As DevComponents.DotNetBar.SuperTabControlPanel
    Friend WithEvents chkSelectAll As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents butAreaReload As DevComponents.DotNetBar.ButtonX
    Friend WithEvents LabelX1 As DevComponents.DotNetBar.LabelX
    Friend WithEvents OptMuit As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents OptOnly As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents sgArea As DevComponents.DotNetBar.SuperGrid.SuperGridControl
    Friend WithEvents stSetting As DevComponents.DotNetBar.SuperTabItem
    Friend WithEvents SuperTabControlPanel3 As DevComponents.DotNetBar.SuperTabControlPanel
    Friend WithEvents stRate As DevComponents.DotNetBar.SuperTabItem
    Friend WithEvents SuperTabControlPanel4 As DevComponents.DotNetBar.SuperTabControlPanel
    Friend WithEvents stDesc As DevComponents.DotNetBar.SuperTabItem
    Friend WithEvents sgNotice As DevComponents.DotNetBar.SuperGrid.SuperGridControl
    Friend WithEvents ButShowLCD As DevComponents.DotNetBar.ButtonX
    Friend WithEvents ButSpeechPlay As DevComponents.DotNetBar.ButtonX
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtLCDCompany As System.Windows.Forms.TextBox
    Friend WithEvents txtLCDAreaName As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents SuperTabControlPanel5 As DevComponents.DotNetBar.SuperTabControlPanel
    Friend WithEvents butSelectDir As DevComponents.DotNetBar.ButtonX
    Friend WithEvents txtCard3500Dir As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents SuperTabItem1 As DevComponents.DotNetBar.SuperTabItem
    Friend WithEvents fbd As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents SuperTabControlPanel6 As DevComponents.DotNetBar.SuperTabControlPanel
    Friend WithEvents stWeather As DevComponents.DotNetBar.SuperTabItem
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lblCity As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX11 As DevComponents.DotNetBar.LabelX
    Friend WithEvents sgCity As DevComponents.DotNetBar.SuperGrid.SuperGridControl
    Friend WithEvents LabelX10 As DevComponents.DotNetBar.LabelX
    Friend WithEvents butSearchCity As DevComponents.DotNetBar.ButtonX
    Friend WithEvents txtSearchCity As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX7 As DevComponents.DotNetBar.LabelX
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents txtEventShowtime As DevComponents.Editors.IntegerInput
    Friend WithEvents LabelX9 As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtPanelSwitchTime As DevComponents.Editors.IntegerInput
    Friend WithEvents LabelX8 As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtReloadTotalTime As DevComponents.Editors.IntegerInput
    Friend WithEvents LabelX6 As DevComponents.DotNetBar.LabelX
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents txtRecordImagetime As DevComponents.Editors.IntegerInput
    Friend WithEvents LabelX12 As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtTotalListPageSwitchTime As DevComponents.Editors.IntegerInput
    Friend WithEvents LabelX13 As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtRecordPageSwitchTime As DevComponents.Editors.IntegerInput
    Friend WithEvents LabelX14 As DevComponents.DotNetBar.LabelX
    Friend WithEvents SuperTabControlPanel7 As DevComponents.DotNetBar.SuperTabControlPanel
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents lblIPCPassword As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtIPCPassword As System.Windows.Forms.TextBox
    Friend WithEvents lblIPCUser As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtIPCUser As System.Windows.Forms.TextBox
    Friend WithEvents CmbIPCChannel As DevComponents.DotNetBar.Controls.ComboBoxEx
    Friend WithEvents LblIPCChannel As DevComponents.DotNetBar.LabelX
    Friend WithEvents LblIPCIP As DevComponents.DotNetBar.LabelX
    Friend WithEvents lblIPCPort As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtIPCPort As DevComponents.Editors.IntegerInput
    Friend WithEvents TxtIPCIP As System.Windows.Forms.TextBox
    Friend WithEvents LabelX15 As DevComponents.DotNetBar.LabelX
    Friend WithEvents CmbIPCType As DevComponents.DotNetBar.Controls.ComboBoxEx
    Friend WithEvents SuperTabItem2 As DevComponents.DotNetBar.SuperTabItem
    Friend WithEvents Label5 As System.Windows.Forms.Label

    Private Declare Ansi Function WriteProfileString Lib "kernel32.dll" Alias "WriteProfileStringA" (ByVal lpszSection As String, ByVal lpszKeyName As String, ByVal lpszString As String) As Integer
    Private Declare Ansi Function PostMessage Lib "user32.dll" Alias "PostMessageA" (ByVal hWnd As Integer, ByVal Msg As UInteger, ByVal wParam As Integer, ByVal lParam As Integer) As Integer
    Private Declare Ansi Function AddFontResourceEx Lib "gdi32" Alias "AddFontResourceExA" (ByVal lpFileName As String, ByVal f1 As Integer, ByVal pdv As Integer) As Integer
    Private Declare Ansi Function RemoveFontResourceEx Lib "gdi32" Alias "RemoveFontResourceExA" (ByVal lpFileName As String, ByVal f1 As Integer, ByVal pdv As Integer) As Integer

    Public Sub New()
        mLoading = True
        InitializeComponent()
        CheckFont()
    End Sub

    Private Sub chkAutoLogin_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkAutoLogin.CheckedChanged
        Dim settingXml As DataTool.XMLOpt = ModMain.GetSettingXML()
        settingXml.SelectElement("LCDPalyV2")
        If chkAutoLogin.Checked Then
            If settingXml.GetValue("LCDPalyV2_AutoLogin", "") = "1" Then
                Exit Sub
            End If
            settingXml.SetValue("LCDPalyV2_AutoLogin", "1")
        Else
            settingXml.SetValue("LCDPalyV2_AutoLogin", "0")
            chkAutoLogin.Visible = False
        End If
        settingXml.Save(ModMain.gSettingPath)
    End Sub

    Private Sub frmLCDMain_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Me.BackColor = Color.FromArgb(194, 217, 247)
        mXMLSetting = ModMain.GetSettingXML()
        mXMLSetting.SelectElement("LCDPalyV2")
        If mXMLSetting.GetValue("LCDPalyV2_AutoLogin", "") = "1" Then
            chkAutoLogin.Visible = True
            chkAutoLogin.Checked = True
        Else
            chkAutoLogin.Visible = False
        End If
        IniAreaGrid()
        IniSpeech()
        IniNotice()
        IniLCDDisplay()
        IniCity()
        IniIPC()
        stcSetting.SelectedTabIndex = 0
        mLoading = False
    End Sub

    Private Sub frmLCDMain_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles MyBase.FormClosing
        MyBase.Hide()
        CloseLCD()
    End Sub

    Private Sub CheckFont()
        Dim installedFonts As New System.Drawing.Text.InstalledFontCollection()
        Dim found As Boolean
        Dim families As FontFamily() = installedFonts.Families
        For i As Integer = 0 To families.Length - 1
            If families(i).Name = "Digital dream Fat Narrow" Then
                found = True
            End If
        Next
        installedFonts.Dispose()
        If Not found Then
            Dim fontName As String = "Digital dream Fat Narrow"
            Dim fontFileName As String = "Digital dream Fat Narrow.ttf"
            Dim fontPath As String = System.IO.Path.Combine(ModMain.gSkinPath, fontFileName)
            If System.IO.File.Exists(fontPath) Then
                InstallFont(fontPath, fontFileName, fontName)
            End If
        End If
    End Sub

    Private Function InstallFont(ByVal fontPath As String, ByVal fontFileName As String, ByVal fontName As String) As Boolean
        Dim context As New FontInstallContext()
        context.FontFileName = fontFileName
        context.FontFamilyName = fontName
        Dim result As Boolean
        Dim fontsDir As String = Environment.GetFolderPath(Environment.SpecialFolder.Fonts)
        context.MessageCode = 29
        context.WindowHandle = 65535
        context.FontFilePath = fontsDir & "\" & context.FontFileName
        Try
            Try
                If Not System.IO.File.Exists(context.FontFilePath) Then
                    System.IO.File.Copy(fontPath, context.FontFilePath)
                End If
            Catch ex As Exception
            End Try
            ModMain.NewTask(New Action(AddressOf context.RegisterFont))
            result = True
        Catch ex As Exception
            result = False
        End Try
        Return result
    End Function

    Private Function UnInstallFont(ByVal FontFilePathName As String) As Boolean
        RemoveFontResourceEx(FontFilePathName, FR_NOT_ENUM, 0)
        Dim result As Boolean
        Try
            If System.IO.File.Exists(FontFilePathName) Then
                System.IO.File.Delete(FontFilePathName)
            End If
            result = True
        Catch ex As Exception
            result = False
        End Try
        Return result
    End Function

    Private Sub IniAreaGrid()
        Dim column As GridColumn
        Dim columnDefs(,) As String = {{"选择", "Check"}, {"名称", "Name"}, {"区域中门数", "Door"}}
        sgArea.BeginUpdate()
        Dim panel As GridPanel = sgArea.PrimaryGrid
        For i As Integer = 0 To columnDefs.GetUpperBound(0)
            With panel
                column = New GridColumn()
                column.HeaderText = columnDefs(i, 0)
                column.Name = columnDefs(i, 1)
                column.AllowEdit = False
                If column.Name = "Check" Then
                    column.Width = 40
                    column.EditorType = GetType(GridCheckBoxXEditControl)
                    column.AllowEdit = True
                End If
                If column.Name = "Name" Then
                    column.Width = 200
                    column.AutoSizeMode = ColumnAutoSizeMode.AllCells
                End If
                If column.Name = "Group" Then
                    column.Width = 100
                End If
                column.CellStyles.Default.Alignment = DevComponents.DotNetBar.SuperGrid.Style.Alignment.MiddleLeft
                .Columns.Add(column)
            End With
        Next
        panel.SelectionGranularity = SelectionGranularity.Row
        panel.ShowRowHeaders = False
        sgArea.EndUpdate()
        GetAreaList()
        GetSetting()
    End Sub

    Private Sub btnExit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnExit.Click
        MyBase.Close()
    End Sub

    Private Sub GetAreaList()
        Dim areaList As List(Of AreaDetail) = DbHelper.FillList(Of AreaDetail)("SELECT a.AreaName, b.DTotal,a.AreaID FROM AreaList AS a INNER JOIN (select AreaID,count(*) as DTotal from AreaListOfDoor group by AreaID) b ON a.AreaID = b.AreaID".AsCPQuery())
        Dim rows As GridItemsCollection = sgArea.PrimaryGrid.Rows
        sgArea.BeginUpdate()
        rows.Clear()
        For Each area As AreaDetail In areaList
            Dim row As New GridRow()
            row.Cells.Add(New GridCell(False))
            row.Cells.Add(New GridCell(area.AreaName))
            row.Cells.Add(New GridCell(area.DTotal))
            row.Tag = area
            rows.Add(row)
        Next
        sgArea.EndUpdate()
    End Sub

    Private Sub GetSetting()
        Dim idList As String
        Dim watchType As String
        With mXMLSetting
            idList = .GetValue("IDList", "")
            watchType = .GetValue("WatchType", AreaOnly)
        End With
        sgArea.BeginUpdate()
        If Len(idList) > 0 Then
            Dim i As Integer
            Dim ids As String() = Split(idList, ",")
            For i = 0 To UBound(ids)
                SetSelectByID(ids(i))
            Next
        End If
        sgArea.EndUpdate()
        If watchType = AreaOnly Then
            OptOnly.Checked = True
        Else
            OptMuit.Checked = True
        End If
    End Sub

    Private Sub SetSelectByID(ByVal iAreaID As String)
        Dim rows As GridItemsCollection = sgArea.PrimaryGrid.Rows
        Dim row As GridRow
        Dim area As AreaDetail
        For Each row In rows
            area = TryCast(row.Tag, AreaDetail)
            If area IsNot Nothing AndAlso area.AreaID = CDbl(iAreaID) Then
                row.Cells(0).Value = True
            End If
        Next
    End Sub

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.chkAutoLogin = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.btnExit = New DevComponents.DotNetBar.ButtonX()
        Me.LabelX3 = New DevComponents.DotNetBar.LabelX()
        Me.cmbSpeech = New DevComponents.DotNetBar.Controls.ComboBoxEx()
        Me.LabelX2 = New DevComponents.DotNetBar.LabelX()
        Me.txtSpeechRate = New DevComponents.Editors.IntegerInput()
        Me.txtSpeechVolume = New DevComponents.Editors.IntegerInput()
        Me.LabelX4 = New DevComponents.DotNetBar.LabelX()
        Me.LabelX5 = New DevComponents.DotNetBar.LabelX()
        Me.stcSetting = New DevComponents.DotNetBar.SuperTabControl()
        Me.SuperTabControlPanel7 = New DevComponents.DotNetBar.SuperTabControlPanel()
        Me.Panel6 = New System.Windows.Forms.Panel()
        Me.lblIPCPassword = New DevComponents.DotNetBar.LabelX()
        Me.txtIPCPassword = New System.Windows.Forms.TextBox()
        Me.lblIPCUser = New DevComponents.DotNetBar.LabelX()
        Me.txtIPCUser = New System.Windows.Forms.TextBox()
        Me.CmbIPCChannel = New DevComponents.DotNetBar.Controls.ComboBoxEx()
        Me.LblIPCChannel = New DevComponents.DotNetBar.LabelX()
        Me.LblIPCIP = New DevComponents.DotNetBar.LabelX()
        Me.lblIPCPort = New DevComponents.DotNetBar.LabelX()
        Me.txtIPCPort = New DevComponents.Editors.IntegerInput()
        Me.TxtIPCIP = New System.Windows.Forms.TextBox()
        Me.LabelX15 = New DevComponents.DotNetBar.LabelX()
        Me.CmbIPCType = New DevComponents.DotNetBar.Controls.ComboBoxEx()
        Me.SuperTabItem2 = New DevComponents.DotNetBar.SuperTabItem()
        Me.SuperTabControlPanel1 = New DevComponents.DotNetBar.SuperTabControlPanel()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.LabelX1 = New DevComponents.DotNetBar.LabelX()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.sgArea = New DevComponents.DotNetBar.SuperGrid.SuperGridControl()
        Me.chkSelectAll = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.OptOnly = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.butAreaReload = New DevComponents.DotNetBar.ButtonX()
        Me.OptMuit = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.stSetting = New DevComponents.DotNetBar.SuperTabItem()
        Me.SuperTabControlPanel2 = New DevComponents.DotNetBar.SuperTabControlPanel()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.ButSpeechPlay = New DevComponents.DotNetBar.ButtonX()
        Me.LblSpeechTip = New DevComponents.DotNetBar.LabelX()
        Me.txtSpeechText = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.stSpeech = New DevComponents.DotNetBar.SuperTabItem()
        Me.SuperTabControlPanel3 = New DevComponents.DotNetBar.SuperTabControlPanel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.txtRecordPageSwitchTime = New DevComponents.Editors.IntegerInput()
        Me.LabelX14 = New DevComponents.DotNetBar.LabelX()
        Me.txtTotalListPageSwitchTime = New DevComponents.Editors.IntegerInput()
        Me.LabelX13 = New DevComponents.DotNetBar.LabelX()
        Me.txtRecordImagetime = New DevComponents.Editors.IntegerInput()
        Me.LabelX12 = New DevComponents.DotNetBar.LabelX()
        Me.txtEventShowtime = New DevComponents.Editors.IntegerInput()
        Me.LabelX9 = New DevComponents.DotNetBar.LabelX()
        Me.txtPanelSwitchTime = New DevComponents.Editors.IntegerInput()
        Me.LabelX8 = New DevComponents.DotNetBar.LabelX()
        Me.txtReloadTotalTime = New DevComponents.Editors.IntegerInput()
        Me.LabelX6 = New DevComponents.DotNetBar.LabelX()
        Me.stRate = New DevComponents.DotNetBar.SuperTabItem()
        Me.SuperTabControlPanel4 = New DevComponents.DotNetBar.SuperTabControlPanel()
        Me.sgNotice = New DevComponents.DotNetBar.SuperGrid.SuperGridControl()
        Me.stDesc = New DevComponents.DotNetBar.SuperTabItem()
        Me.SuperTabControlPanel6 = New DevComponents.DotNetBar.SuperTabControlPanel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lblCity = New DevComponents.DotNetBar.LabelX()
        Me.LabelX11 = New DevComponents.DotNetBar.LabelX()
        Me.sgCity = New DevComponents.DotNetBar.SuperGrid.SuperGridControl()
        Me.LabelX10 = New DevComponents.DotNetBar.LabelX()
        Me.butSearchCity = New DevComponents.DotNetBar.ButtonX()
        Me.txtSearchCity = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.LabelX7 = New DevComponents.DotNetBar.LabelX()
        Me.stWeather = New DevComponents.DotNetBar.SuperTabItem()
        Me.SuperTabControlPanel5 = New DevComponents.DotNetBar.SuperTabControlPanel()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.butSelectDir = New DevComponents.DotNetBar.ButtonX()
        Me.txtCard3500Dir = New System.Windows.Forms.TextBox()
        Me.SuperTabItem1 = New DevComponents.DotNetBar.SuperTabItem()
        Me.ButShowLCD = New DevComponents.DotNetBar.ButtonX()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtLCDCompany = New System.Windows.Forms.TextBox()
        Me.txtLCDAreaName = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.fbd = New System.Windows.Forms.FolderBrowserDialog()
        Me.Label5 = New System.Windows.Forms.Label()
        CType(Me.txtSpeechRate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSpeechVolume, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.stcSetting, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.stcSetting.SuspendLayout()
        Me.SuperTabControlPanel7.SuspendLayout()
        Me.Panel6.SuspendLayout()
        CType(Me.txtIPCPort, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuperTabControlPanel1.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.SuperTabControlPanel2.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.SuperTabControlPanel3.SuspendLayout()
        Me.Panel2.SuspendLayout()
        CType(Me.txtRecordPageSwitchTime, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTotalListPageSwitchTime, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtRecordImagetime, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtEventShowtime, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtPanelSwitchTime, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtReloadTotalTime, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuperTabControlPanel4.SuspendLayout()
        Me.SuperTabControlPanel6.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuperTabControlPanel5.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.SuspendLayout()
        '
        'chkAutoLogin
        '
        Me.chkAutoLogin.BackColor = System.Drawing.Color.Transparent
        '
        '
        '
        Me.chkAutoLogin.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.chkAutoLogin.Location = New System.Drawing.Point(344, 476)
        Me.chkAutoLogin.Name = "chkAutoLogin"
        Me.chkAutoLogin.Size = New System.Drawing.Size(75, 23)
        Me.chkAutoLogin.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.chkAutoLogin.TabIndex = 24
        Me.chkAutoLogin.Text = "自动登录"
        '
        'btnExit
        '
        Me.btnExit.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnExit.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnExit.Location = New System.Drawing.Point(425, 476)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(75, 23)
        Me.btnExit.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.btnExit.TabIndex = 25
        Me.btnExit.Text = "退出"
        '
        'LabelX3
        '
        Me.LabelX3.BackColor = System.Drawing.Color.FromArgb(CType(CType(194, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(247, Byte), Integer))
        '
        '
        '
        Me.LabelX3.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX3.Location = New System.Drawing.Point(34, 38)
        Me.LabelX3.Name = "LabelX3"
        Me.LabelX3.Size = New System.Drawing.Size(75, 23)
        Me.LabelX3.TabIndex = 2
        Me.LabelX3.Text = "语速："
        Me.LabelX3.TextAlignment = System.Drawing.StringAlignment.Far
        '
        'cmbSpeech
        '
        Me.cmbSpeech.DisplayMember = "Text"
        Me.cmbSpeech.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbSpeech.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSpeech.FormattingEnabled = True
        Me.cmbSpeech.ItemHeight = 15
        Me.cmbSpeech.Location = New System.Drawing.Point(116, 10)
        Me.cmbSpeech.Name = "cmbSpeech"
        Me.cmbSpeech.Size = New System.Drawing.Size(330, 21)
        Me.cmbSpeech.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.cmbSpeech.TabIndex = 1
        '
        'LabelX2
        '
        Me.LabelX2.BackColor = System.Drawing.Color.FromArgb(CType(CType(194, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(247, Byte), Integer))
        '
        '
        '
        Me.LabelX2.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX2.Location = New System.Drawing.Point(34, 9)
        Me.LabelX2.Name = "LabelX2"
        Me.LabelX2.Size = New System.Drawing.Size(75, 23)
        Me.LabelX2.TabIndex = 0
        Me.LabelX2.Text = "语音库："
        Me.LabelX2.TextAlignment = System.Drawing.StringAlignment.Far
        '
        'txtSpeechRate
        '
        '
        '
        '
        Me.txtSpeechRate.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        '
        '
        '
        Me.txtSpeechRate.ButtonFreeText.Shortcut = DevComponents.DotNetBar.eShortcut.F2
        Me.txtSpeechRate.Location = New System.Drawing.Point(116, 38)
        Me.txtSpeechRate.MaxValue = 10
        Me.txtSpeechRate.MinValue = -10
        Me.txtSpeechRate.Name = "txtSpeechRate"
        Me.txtSpeechRate.ShowUpDown = True
        Me.txtSpeechRate.Size = New System.Drawing.Size(80, 21)
        Me.txtSpeechRate.TabIndex = 34
        Me.txtSpeechRate.Value = 1
        '
        'txtSpeechVolume
        '
        '
        '
        '
        Me.txtSpeechVolume.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        '
        '
        '
        Me.txtSpeechVolume.ButtonFreeText.Shortcut = DevComponents.DotNetBar.eShortcut.F2
        Me.txtSpeechVolume.Location = New System.Drawing.Point(366, 40)
        Me.txtSpeechVolume.MaxValue = 100
        Me.txtSpeechVolume.MinValue = 0
        Me.txtSpeechVolume.Name = "txtSpeechVolume"
        Me.txtSpeechVolume.ShowUpDown = True
        Me.txtSpeechVolume.Size = New System.Drawing.Size(80, 21)
        Me.txtSpeechVolume.TabIndex = 36
        Me.txtSpeechVolume.Value = 100
        '
        'LabelX4
        '
        Me.LabelX4.BackColor = System.Drawing.Color.FromArgb(CType(CType(194, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(247, Byte), Integer))
        '
        '
        '
        Me.LabelX4.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX4.Location = New System.Drawing.Point(282, 40)
        Me.LabelX4.Name = "LabelX4"
        Me.LabelX4.Size = New System.Drawing.Size(75, 23)
        Me.LabelX4.TabIndex = 35
        Me.LabelX4.Text = "音量："
        Me.LabelX4.TextAlignment = System.Drawing.StringAlignment.Far
        '
        'LabelX5
        '
        Me.LabelX5.BackColor = System.Drawing.Color.FromArgb(CType(CType(194, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(247, Byte), Integer))
        '
        '
        '
        Me.LabelX5.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX5.Location = New System.Drawing.Point(10, 67)
        Me.LabelX5.Name = "LabelX5"
        Me.LabelX5.Size = New System.Drawing.Size(131, 23)
        Me.LabelX5.TabIndex = 37
        Me.LabelX5.Text = "刷卡时播报内容："
        Me.LabelX5.TextAlignment = System.Drawing.StringAlignment.Far
        '
        'stcSetting
        '
        '
        '
        '
        Me.stcSetting.ControlBox.CloseBox.Name = ""
        '
        '
        '
        Me.stcSetting.ControlBox.MenuBox.Name = ""
        Me.stcSetting.ControlBox.Name = ""
        Me.stcSetting.ControlBox.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.stcSetting.ControlBox.MenuBox, Me.stcSetting.ControlBox.CloseBox})
        Me.stcSetting.Controls.Add(Me.SuperTabControlPanel1)
        Me.stcSetting.Controls.Add(Me.SuperTabControlPanel7)
        Me.stcSetting.Controls.Add(Me.SuperTabControlPanel6)
        Me.stcSetting.Controls.Add(Me.SuperTabControlPanel5)
        Me.stcSetting.Controls.Add(Me.SuperTabControlPanel4)
        Me.stcSetting.Controls.Add(Me.SuperTabControlPanel3)
        Me.stcSetting.Controls.Add(Me.SuperTabControlPanel2)
        Me.stcSetting.Location = New System.Drawing.Point(10, 91)
        Me.stcSetting.Name = "stcSetting"
        Me.stcSetting.ReorderTabsEnabled = True
        Me.stcSetting.SelectedTabFont = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Bold)
        Me.stcSetting.SelectedTabIndex = 3
        Me.stcSetting.Size = New System.Drawing.Size(486, 344)
        Me.stcSetting.TabFont = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.stcSetting.TabIndex = 34
        Me.stcSetting.Tabs.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.stSetting, Me.stSpeech, Me.stRate, Me.stDesc, Me.SuperTabItem1, Me.stWeather, Me.SuperTabItem2})
        '
        'SuperTabControlPanel7
        '
        Me.SuperTabControlPanel7.Controls.Add(Me.Panel6)
        Me.SuperTabControlPanel7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SuperTabControlPanel7.Location = New System.Drawing.Point(0, 28)
        Me.SuperTabControlPanel7.Name = "SuperTabControlPanel7"
        Me.SuperTabControlPanel7.Size = New System.Drawing.Size(486, 316)
        Me.SuperTabControlPanel7.TabIndex = 0
        Me.SuperTabControlPanel7.TabItem = Me.SuperTabItem2
        '
        'Panel6
        '
        Me.Panel6.Controls.Add(Me.lblIPCPassword)
        Me.Panel6.Controls.Add(Me.txtIPCPassword)
        Me.Panel6.Controls.Add(Me.lblIPCUser)
        Me.Panel6.Controls.Add(Me.txtIPCUser)
        Me.Panel6.Controls.Add(Me.CmbIPCChannel)
        Me.Panel6.Controls.Add(Me.LblIPCChannel)
        Me.Panel6.Controls.Add(Me.LblIPCIP)
        Me.Panel6.Controls.Add(Me.lblIPCPort)
        Me.Panel6.Controls.Add(Me.txtIPCPort)
        Me.Panel6.Controls.Add(Me.TxtIPCIP)
        Me.Panel6.Controls.Add(Me.LabelX15)
        Me.Panel6.Controls.Add(Me.CmbIPCType)
        Me.Panel6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel6.Location = New System.Drawing.Point(0, 0)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(486, 316)
        Me.Panel6.TabIndex = 0
        '
        'lblIPCPassword
        '
        Me.lblIPCPassword.BackColor = System.Drawing.Color.FromArgb(CType(CType(194, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(247, Byte), Integer))
        '
        '
        '
        Me.lblIPCPassword.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblIPCPassword.Location = New System.Drawing.Point(241, 67)
        Me.lblIPCPassword.Name = "lblIPCPassword"
        Me.lblIPCPassword.Size = New System.Drawing.Size(88, 23)
        Me.lblIPCPassword.TabIndex = 50
        Me.lblIPCPassword.Text = "登陆密码："
        Me.lblIPCPassword.TextAlignment = System.Drawing.StringAlignment.Far
        '
        'txtIPCPassword
        '
        Me.txtIPCPassword.Location = New System.Drawing.Point(335, 68)
        Me.txtIPCPassword.MaxLength = 30
        Me.txtIPCPassword.Name = "txtIPCPassword"
        Me.txtIPCPassword.Size = New System.Drawing.Size(126, 21)
        Me.txtIPCPassword.TabIndex = 49
        '
        'lblIPCUser
        '
        Me.lblIPCUser.BackColor = System.Drawing.Color.FromArgb(CType(CType(194, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(247, Byte), Integer))
        '
        '
        '
        Me.lblIPCUser.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblIPCUser.Location = New System.Drawing.Point(2, 67)
        Me.lblIPCUser.Name = "lblIPCUser"
        Me.lblIPCUser.Size = New System.Drawing.Size(101, 23)
        Me.lblIPCUser.TabIndex = 48
        Me.lblIPCUser.Text = "登陆用户名："
        Me.lblIPCUser.TextAlignment = System.Drawing.StringAlignment.Far
        '
        'txtIPCUser
        '
        Me.txtIPCUser.Location = New System.Drawing.Point(109, 68)
        Me.txtIPCUser.MaxLength = 30
        Me.txtIPCUser.Name = "txtIPCUser"
        Me.txtIPCUser.Size = New System.Drawing.Size(126, 21)
        Me.txtIPCUser.TabIndex = 47
        Me.txtIPCUser.Text = "Admin"
        '
        'CmbIPCChannel
        '
        Me.CmbIPCChannel.DisplayMember = "Text"
        Me.CmbIPCChannel.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.CmbIPCChannel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbIPCChannel.FormattingEnabled = True
        Me.CmbIPCChannel.ItemHeight = 15
        Me.CmbIPCChannel.Location = New System.Drawing.Point(335, 14)
        Me.CmbIPCChannel.Name = "CmbIPCChannel"
        Me.CmbIPCChannel.Size = New System.Drawing.Size(126, 21)
        Me.CmbIPCChannel.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.CmbIPCChannel.TabIndex = 46
        '
        'LblIPCChannel
        '
        Me.LblIPCChannel.BackColor = System.Drawing.Color.FromArgb(CType(CType(194, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(247, Byte), Integer))
        '
        '
        '
        Me.LblIPCChannel.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LblIPCChannel.Location = New System.Drawing.Point(254, 13)
        Me.LblIPCChannel.Name = "LblIPCChannel"
        Me.LblIPCChannel.Size = New System.Drawing.Size(75, 23)
        Me.LblIPCChannel.TabIndex = 45
        Me.LblIPCChannel.Text = "视频通道："
        Me.LblIPCChannel.TextAlignment = System.Drawing.StringAlignment.Far
        '
        'LblIPCIP
        '
        Me.LblIPCIP.BackColor = System.Drawing.Color.FromArgb(CType(CType(194, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(247, Byte), Integer))
        '
        '
        '
        Me.LblIPCIP.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LblIPCIP.Location = New System.Drawing.Point(28, 40)
        Me.LblIPCIP.Name = "LblIPCIP"
        Me.LblIPCIP.Size = New System.Drawing.Size(75, 23)
        Me.LblIPCIP.TabIndex = 43
        Me.LblIPCIP.Text = "摄像机IP："
        Me.LblIPCIP.TextAlignment = System.Drawing.StringAlignment.Far
        '
        'lblIPCPort
        '
        Me.lblIPCPort.BackColor = System.Drawing.Color.FromArgb(CType(CType(194, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(247, Byte), Integer))
        '
        '
        '
        Me.lblIPCPort.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblIPCPort.Location = New System.Drawing.Point(254, 40)
        Me.lblIPCPort.Name = "lblIPCPort"
        Me.lblIPCPort.Size = New System.Drawing.Size(75, 23)
        Me.lblIPCPort.TabIndex = 42
        Me.lblIPCPort.Text = "视频端口："
        Me.lblIPCPort.TextAlignment = System.Drawing.StringAlignment.Far
        '
        'txtIPCPort
        '
        '
        '
        '
        Me.txtIPCPort.BackgroundStyle.Class = "DateTimeInputBackground"
        Me.txtIPCPort.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        '
        '
        '
        Me.txtIPCPort.ButtonFreeText.Shortcut = DevComponents.DotNetBar.eShortcut.F2
        Me.txtIPCPort.Location = New System.Drawing.Point(335, 41)
        Me.txtIPCPort.MaxValue = 65535
        Me.txtIPCPort.MinValue = 1
        Me.txtIPCPort.Name = "txtIPCPort"
        Me.txtIPCPort.ShowUpDown = True
        Me.txtIPCPort.Size = New System.Drawing.Size(126, 21)
        Me.txtIPCPort.TabIndex = 41
        Me.txtIPCPort.Value = 554
        '
        'TxtIPCIP
        '
        Me.TxtIPCIP.Location = New System.Drawing.Point(109, 41)
        Me.TxtIPCIP.MaxLength = 30
        Me.TxtIPCIP.Name = "TxtIPCIP"
        Me.TxtIPCIP.Size = New System.Drawing.Size(126, 21)
        Me.TxtIPCIP.TabIndex = 39
        '
        'LabelX15
        '
        Me.LabelX15.BackColor = System.Drawing.Color.FromArgb(CType(CType(194, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(247, Byte), Integer))
        '
        '
        '
        Me.LabelX15.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX15.Location = New System.Drawing.Point(28, 13)
        Me.LabelX15.Name = "LabelX15"
        Me.LabelX15.Size = New System.Drawing.Size(75, 23)
        Me.LabelX15.TabIndex = 2
        Me.LabelX15.Text = "品牌："
        Me.LabelX15.TextAlignment = System.Drawing.StringAlignment.Far
        '
        'CmbIPCType
        '
        Me.CmbIPCType.DisplayMember = "Text"
        Me.CmbIPCType.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.CmbIPCType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbIPCType.FormattingEnabled = True
        Me.CmbIPCType.ItemHeight = 15
        Me.CmbIPCType.Location = New System.Drawing.Point(109, 14)
        Me.CmbIPCType.Name = "CmbIPCType"
        Me.CmbIPCType.Size = New System.Drawing.Size(126, 21)
        Me.CmbIPCType.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.CmbIPCType.TabIndex = 3
        '
        'SuperTabItem2
        '
        Me.SuperTabItem2.AttachedControl = Me.SuperTabControlPanel7
        Me.SuperTabItem2.GlobalItem = False
        Me.SuperTabItem2.Name = "SuperTabItem2"
        Me.SuperTabItem2.Text = "视频预览"
        '
        'SuperTabControlPanel1
        '
        Me.SuperTabControlPanel1.Controls.Add(Me.Panel4)
        Me.SuperTabControlPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SuperTabControlPanel1.Location = New System.Drawing.Point(0, 28)
        Me.SuperTabControlPanel1.Name = "SuperTabControlPanel1"
        Me.SuperTabControlPanel1.Size = New System.Drawing.Size(486, 316)
        Me.SuperTabControlPanel1.TabIndex = 1
        Me.SuperTabControlPanel1.TabItem = Me.stSetting
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.LabelX1)
        Me.Panel4.Controls.Add(Me.Label4)
        Me.Panel4.Controls.Add(Me.sgArea)
        Me.Panel4.Controls.Add(Me.chkSelectAll)
        Me.Panel4.Controls.Add(Me.OptOnly)
        Me.Panel4.Controls.Add(Me.butAreaReload)
        Me.Panel4.Controls.Add(Me.OptMuit)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel4.Location = New System.Drawing.Point(0, 0)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(486, 316)
        Me.Panel4.TabIndex = 40
        '
        'LabelX1
        '
        Me.LabelX1.BackColor = System.Drawing.Color.FromArgb(CType(CType(194, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(247, Byte), Integer))
        '
        '
        '
        Me.LabelX1.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX1.Location = New System.Drawing.Point(13, 4)
        Me.LabelX1.Name = "LabelX1"
        Me.LabelX1.Size = New System.Drawing.Size(97, 23)
        Me.LabelX1.TabIndex = 36
        Me.LabelX1.Text = "屏幕显示区域："
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.FromArgb(CType(CType(194, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.Label4.ForeColor = System.Drawing.Color.Blue
        Me.Label4.Location = New System.Drawing.Point(147, 283)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(197, 12)
        Me.Label4.TabIndex = 39
        Me.Label4.Text = "请勾选需要显示到电视屏幕上的区域"
        '
        'sgArea
        '
        Me.sgArea.FilterExprColors.SysFunction = System.Drawing.Color.DarkRed
        Me.sgArea.Location = New System.Drawing.Point(13, 29)
        Me.sgArea.Name = "sgArea"
        Me.sgArea.Size = New System.Drawing.Size(460, 243)
        Me.sgArea.TabIndex = 33
        Me.sgArea.Text = "SuperGridControl1"
        '
        'chkSelectAll
        '
        Me.chkSelectAll.BackColor = System.Drawing.Color.FromArgb(CType(CType(194, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(247, Byte), Integer))
        '
        '
        '
        Me.chkSelectAll.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.chkSelectAll.Location = New System.Drawing.Point(13, 278)
        Me.chkSelectAll.Name = "chkSelectAll"
        Me.chkSelectAll.Size = New System.Drawing.Size(97, 23)
        Me.chkSelectAll.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.chkSelectAll.TabIndex = 38
        Me.chkSelectAll.Text = "全选\全不选"
        '
        'OptOnly
        '
        Me.OptOnly.BackColor = System.Drawing.Color.FromArgb(CType(CType(194, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(247, Byte), Integer))
        '
        '
        '
        Me.OptOnly.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.OptOnly.CheckBoxStyle = DevComponents.DotNetBar.eCheckBoxStyle.RadioButton
        Me.OptOnly.Checked = True
        Me.OptOnly.CheckState = System.Windows.Forms.CheckState.Checked
        Me.OptOnly.CheckValue = "Y"
        Me.OptOnly.Location = New System.Drawing.Point(119, 5)
        Me.OptOnly.Name = "OptOnly"
        Me.OptOnly.Size = New System.Drawing.Size(98, 20)
        Me.OptOnly.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.OptOnly.TabIndex = 34
        Me.OptOnly.Text = "显示单个区域"
        '
        'butAreaReload
        '
        Me.butAreaReload.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.butAreaReload.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.butAreaReload.Location = New System.Drawing.Point(398, 4)
        Me.butAreaReload.Name = "butAreaReload"
        Me.butAreaReload.Size = New System.Drawing.Size(75, 23)
        Me.butAreaReload.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.butAreaReload.TabIndex = 37
        Me.butAreaReload.Text = "刷新"
        '
        'OptMuit
        '
        Me.OptMuit.BackColor = System.Drawing.Color.FromArgb(CType(CType(194, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(247, Byte), Integer))
        '
        '
        '
        Me.OptMuit.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.OptMuit.CheckBoxStyle = DevComponents.DotNetBar.eCheckBoxStyle.RadioButton
        Me.OptMuit.Location = New System.Drawing.Point(223, 5)
        Me.OptMuit.Name = "OptMuit"
        Me.OptMuit.Size = New System.Drawing.Size(148, 20)
        Me.OptMuit.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.OptMuit.TabIndex = 35
        Me.OptMuit.Text = "显示多个区域混合"
        '
        'stSetting
        '
        Me.stSetting.AttachedControl = Me.SuperTabControlPanel1
        Me.stSetting.GlobalItem = False
        Me.stSetting.Name = "stSetting"
        Me.stSetting.Text = "区域"
        '
        'SuperTabControlPanel2
        '
        Me.SuperTabControlPanel2.Controls.Add(Me.Panel5)
        Me.SuperTabControlPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SuperTabControlPanel2.Location = New System.Drawing.Point(0, 28)
        Me.SuperTabControlPanel2.Name = "SuperTabControlPanel2"
        Me.SuperTabControlPanel2.Size = New System.Drawing.Size(486, 316)
        Me.SuperTabControlPanel2.TabIndex = 0
        Me.SuperTabControlPanel2.TabItem = Me.stSpeech
        '
        'Panel5
        '
        Me.Panel5.Controls.Add(Me.LabelX2)
        Me.Panel5.Controls.Add(Me.ButSpeechPlay)
        Me.Panel5.Controls.Add(Me.LabelX3)
        Me.Panel5.Controls.Add(Me.LblSpeechTip)
        Me.Panel5.Controls.Add(Me.cmbSpeech)
        Me.Panel5.Controls.Add(Me.txtSpeechText)
        Me.Panel5.Controls.Add(Me.LabelX4)
        Me.Panel5.Controls.Add(Me.LabelX5)
        Me.Panel5.Controls.Add(Me.txtSpeechVolume)
        Me.Panel5.Controls.Add(Me.txtSpeechRate)
        Me.Panel5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel5.Location = New System.Drawing.Point(0, 0)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(486, 316)
        Me.Panel5.TabIndex = 40
        '
        'ButSpeechPlay
        '
        Me.ButSpeechPlay.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.ButSpeechPlay.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.ButSpeechPlay.Location = New System.Drawing.Point(371, 67)
        Me.ButSpeechPlay.Name = "ButSpeechPlay"
        Me.ButSpeechPlay.Size = New System.Drawing.Size(75, 23)
        Me.ButSpeechPlay.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.ButSpeechPlay.TabIndex = 36
        Me.ButSpeechPlay.Text = "语音测试"
        '
        'LblSpeechTip
        '
        Me.LblSpeechTip.BackColor = System.Drawing.Color.FromArgb(CType(CType(194, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(247, Byte), Integer))
        '
        '
        '
        Me.LblSpeechTip.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LblSpeechTip.Location = New System.Drawing.Point(41, 171)
        Me.LblSpeechTip.Name = "LblSpeechTip"
        Me.LblSpeechTip.Size = New System.Drawing.Size(405, 123)
        Me.LblSpeechTip.TabIndex = 39
        Me.LblSpeechTip.Text = "LblSpeechTip"
        '
        'txtSpeechText
        '
        '
        '
        '
        Me.txtSpeechText.Border.Class = "TextBoxBorder"
        Me.txtSpeechText.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.txtSpeechText.Location = New System.Drawing.Point(41, 96)
        Me.txtSpeechText.MaxLength = 200
        Me.txtSpeechText.Multiline = True
        Me.txtSpeechText.Name = "txtSpeechText"
        Me.txtSpeechText.Size = New System.Drawing.Size(405, 69)
        Me.txtSpeechText.TabIndex = 38
        '
        'stSpeech
        '
        Me.stSpeech.AttachedControl = Me.SuperTabControlPanel2
        Me.stSpeech.GlobalItem = False
        Me.stSpeech.Name = "stSpeech"
        Me.stSpeech.Text = "语音"
        '
        'SuperTabControlPanel3
        '
        Me.SuperTabControlPanel3.Controls.Add(Me.Panel2)
        Me.SuperTabControlPanel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SuperTabControlPanel3.Location = New System.Drawing.Point(0, 28)
        Me.SuperTabControlPanel3.Name = "SuperTabControlPanel3"
        Me.SuperTabControlPanel3.Size = New System.Drawing.Size(486, 316)
        Me.SuperTabControlPanel3.TabIndex = 0
        Me.SuperTabControlPanel3.TabItem = Me.stRate
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.txtRecordPageSwitchTime)
        Me.Panel2.Controls.Add(Me.LabelX14)
        Me.Panel2.Controls.Add(Me.txtTotalListPageSwitchTime)
        Me.Panel2.Controls.Add(Me.LabelX13)
        Me.Panel2.Controls.Add(Me.txtRecordImagetime)
        Me.Panel2.Controls.Add(Me.LabelX12)
        Me.Panel2.Controls.Add(Me.txtEventShowtime)
        Me.Panel2.Controls.Add(Me.LabelX9)
        Me.Panel2.Controls.Add(Me.txtPanelSwitchTime)
        Me.Panel2.Controls.Add(Me.LabelX8)
        Me.Panel2.Controls.Add(Me.txtReloadTotalTime)
        Me.Panel2.Controls.Add(Me.LabelX6)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(486, 316)
        Me.Panel2.TabIndex = 43
        '
        'txtRecordPageSwitchTime
        '
        '
        '
        '
        Me.txtRecordPageSwitchTime.BackgroundStyle.Class = "DateTimeInputBackground"
        Me.txtRecordPageSwitchTime.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        '
        '
        '
        Me.txtRecordPageSwitchTime.ButtonFreeText.Shortcut = DevComponents.DotNetBar.eShortcut.F2
        Me.txtRecordPageSwitchTime.Location = New System.Drawing.Point(300, 134)
        Me.txtRecordPageSwitchTime.MaxValue = 600
        Me.txtRecordPageSwitchTime.MinValue = 5
        Me.txtRecordPageSwitchTime.Name = "txtRecordPageSwitchTime"
        Me.txtRecordPageSwitchTime.ShowUpDown = True
        Me.txtRecordPageSwitchTime.Size = New System.Drawing.Size(80, 21)
        Me.txtRecordPageSwitchTime.TabIndex = 54
        Me.txtRecordPageSwitchTime.Value = 5
        '
        'LabelX14
        '
        Me.LabelX14.BackColor = System.Drawing.Color.FromArgb(CType(CType(194, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(247, Byte), Integer))
        '
        '
        '
        Me.LabelX14.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX14.Location = New System.Drawing.Point(80, 133)
        Me.LabelX14.Name = "LabelX14"
        Me.LabelX14.Size = New System.Drawing.Size(211, 23)
        Me.LabelX14.TabIndex = 53
        Me.LabelX14.Text = "人员出入记录列表滚动间隔(秒)："
        Me.LabelX14.TextAlignment = System.Drawing.StringAlignment.Far
        '
        'txtTotalListPageSwitchTime
        '
        '
        '
        '
        Me.txtTotalListPageSwitchTime.BackgroundStyle.Class = "DateTimeInputBackground"
        Me.txtTotalListPageSwitchTime.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        '
        '
        '
        Me.txtTotalListPageSwitchTime.ButtonFreeText.Shortcut = DevComponents.DotNetBar.eShortcut.F2
        Me.txtTotalListPageSwitchTime.Location = New System.Drawing.Point(300, 74)
        Me.txtTotalListPageSwitchTime.MaxValue = 600
        Me.txtTotalListPageSwitchTime.MinValue = 10
        Me.txtTotalListPageSwitchTime.Name = "txtTotalListPageSwitchTime"
        Me.txtTotalListPageSwitchTime.ShowUpDown = True
        Me.txtTotalListPageSwitchTime.Size = New System.Drawing.Size(80, 21)
        Me.txtTotalListPageSwitchTime.TabIndex = 52
        Me.txtTotalListPageSwitchTime.Value = 10
        '
        'LabelX13
        '
        Me.LabelX13.BackColor = System.Drawing.Color.FromArgb(CType(CType(194, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(247, Byte), Integer))
        '
        '
        '
        Me.LabelX13.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX13.Location = New System.Drawing.Point(56, 73)
        Me.LabelX13.Name = "LabelX13"
        Me.LabelX13.Size = New System.Drawing.Size(235, 23)
        Me.LabelX13.TabIndex = 51
        Me.LabelX13.Text = "班组、工种人数列表滚动间隔(秒)："
        Me.LabelX13.TextAlignment = System.Drawing.StringAlignment.Far
        '
        'txtRecordImagetime
        '
        '
        '
        '
        Me.txtRecordImagetime.BackgroundStyle.Class = "DateTimeInputBackground"
        Me.txtRecordImagetime.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        '
        '
        '
        Me.txtRecordImagetime.ButtonFreeText.Shortcut = DevComponents.DotNetBar.eShortcut.F2
        Me.txtRecordImagetime.Location = New System.Drawing.Point(300, 164)
        Me.txtRecordImagetime.MaxValue = 65535
        Me.txtRecordImagetime.MinValue = 1
        Me.txtRecordImagetime.Name = "txtRecordImagetime"
        Me.txtRecordImagetime.ShowUpDown = True
        Me.txtRecordImagetime.Size = New System.Drawing.Size(80, 21)
        Me.txtRecordImagetime.TabIndex = 50
        Me.txtRecordImagetime.Value = 30
        '
        'LabelX12
        '
        Me.LabelX12.BackColor = System.Drawing.Color.FromArgb(CType(CType(194, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(247, Byte), Integer))
        '
        '
        '
        Me.LabelX12.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX12.Location = New System.Drawing.Point(106, 163)
        Me.LabelX12.Name = "LabelX12"
        Me.LabelX12.Size = New System.Drawing.Size(185, 23)
        Me.LabelX12.TabIndex = 49
        Me.LabelX12.Text = "刷卡照片历史保留时间(分钟)："
        Me.LabelX12.TextAlignment = System.Drawing.StringAlignment.Far
        '
        'txtEventShowtime
        '
        '
        '
        '
        Me.txtEventShowtime.BackgroundStyle.Class = "DateTimeInputBackground"
        Me.txtEventShowtime.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        '
        '
        '
        Me.txtEventShowtime.ButtonFreeText.Shortcut = DevComponents.DotNetBar.eShortcut.F2
        Me.txtEventShowtime.Location = New System.Drawing.Point(300, 104)
        Me.txtEventShowtime.MaxValue = 600
        Me.txtEventShowtime.MinValue = 5
        Me.txtEventShowtime.Name = "txtEventShowtime"
        Me.txtEventShowtime.ShowUpDown = True
        Me.txtEventShowtime.Size = New System.Drawing.Size(80, 21)
        Me.txtEventShowtime.TabIndex = 48
        Me.txtEventShowtime.Value = 5
        '
        'LabelX9
        '
        Me.LabelX9.BackColor = System.Drawing.Color.FromArgb(CType(CType(194, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(247, Byte), Integer))
        '
        '
        '
        Me.LabelX9.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX9.Location = New System.Drawing.Point(106, 103)
        Me.LabelX9.Name = "LabelX9"
        Me.LabelX9.Size = New System.Drawing.Size(185, 23)
        Me.LabelX9.TabIndex = 47
        Me.LabelX9.Text = "实时刷卡记录显示时间(秒)："
        Me.LabelX9.TextAlignment = System.Drawing.StringAlignment.Far
        '
        'txtPanelSwitchTime
        '
        '
        '
        '
        Me.txtPanelSwitchTime.BackgroundStyle.Class = "DateTimeInputBackground"
        Me.txtPanelSwitchTime.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        '
        '
        '
        Me.txtPanelSwitchTime.ButtonFreeText.Shortcut = DevComponents.DotNetBar.eShortcut.F2
        Me.txtPanelSwitchTime.Location = New System.Drawing.Point(300, 44)
        Me.txtPanelSwitchTime.MaxValue = 600
        Me.txtPanelSwitchTime.MinValue = 10
        Me.txtPanelSwitchTime.Name = "txtPanelSwitchTime"
        Me.txtPanelSwitchTime.ShowUpDown = True
        Me.txtPanelSwitchTime.Size = New System.Drawing.Size(80, 21)
        Me.txtPanelSwitchTime.TabIndex = 46
        Me.txtPanelSwitchTime.Value = 10
        '
        'LabelX8
        '
        Me.LabelX8.BackColor = System.Drawing.Color.FromArgb(CType(CType(194, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(247, Byte), Integer))
        '
        '
        '
        Me.LabelX8.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX8.Location = New System.Drawing.Point(106, 43)
        Me.LabelX8.Name = "LabelX8"
        Me.LabelX8.Size = New System.Drawing.Size(185, 23)
        Me.LabelX8.TabIndex = 45
        Me.LabelX8.Text = "主屏幕和人员列表切换(秒)："
        Me.LabelX8.TextAlignment = System.Drawing.StringAlignment.Far
        '
        'txtReloadTotalTime
        '
        '
        '
        '
        Me.txtReloadTotalTime.BackgroundStyle.Class = "DateTimeInputBackground"
        Me.txtReloadTotalTime.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        '
        '
        '
        Me.txtReloadTotalTime.ButtonFreeText.Shortcut = DevComponents.DotNetBar.eShortcut.F2
        Me.txtReloadTotalTime.Location = New System.Drawing.Point(300, 14)
        Me.txtReloadTotalTime.MaxValue = 30
        Me.txtReloadTotalTime.MinValue = 1
        Me.txtReloadTotalTime.Name = "txtReloadTotalTime"
        Me.txtReloadTotalTime.ShowUpDown = True
        Me.txtReloadTotalTime.Size = New System.Drawing.Size(80, 21)
        Me.txtReloadTotalTime.TabIndex = 44
        Me.txtReloadTotalTime.Value = 2
        '
        'LabelX6
        '
        Me.LabelX6.BackColor = System.Drawing.Color.FromArgb(CType(CType(194, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(247, Byte), Integer))
        '
        '
        '
        Me.LabelX6.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX6.Location = New System.Drawing.Point(106, 13)
        Me.LabelX6.Name = "LabelX6"
        Me.LabelX6.Size = New System.Drawing.Size(185, 23)
        Me.LabelX6.TabIndex = 43
        Me.LabelX6.Text = "区域人数刷新频率(秒)："
        Me.LabelX6.TextAlignment = System.Drawing.StringAlignment.Far
        '
        'stRate
        '
        Me.stRate.AttachedControl = Me.SuperTabControlPanel3
        Me.stRate.GlobalItem = False
        Me.stRate.Name = "stRate"
        Me.stRate.Text = "刷新频率"
        '
        'SuperTabControlPanel4
        '
        Me.SuperTabControlPanel4.Controls.Add(Me.sgNotice)
        Me.SuperTabControlPanel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SuperTabControlPanel4.Location = New System.Drawing.Point(0, 28)
        Me.SuperTabControlPanel4.Name = "SuperTabControlPanel4"
        Me.SuperTabControlPanel4.Size = New System.Drawing.Size(486, 316)
        Me.SuperTabControlPanel4.TabIndex = 0
        Me.SuperTabControlPanel4.TabItem = Me.stDesc
        '
        'sgNotice
        '
        Me.sgNotice.Dock = System.Windows.Forms.DockStyle.Fill
        Me.sgNotice.FilterExprColors.SysFunction = System.Drawing.Color.DarkRed
        Me.sgNotice.Location = New System.Drawing.Point(0, 0)
        Me.sgNotice.Name = "sgNotice"
        Me.sgNotice.Size = New System.Drawing.Size(486, 316)
        Me.sgNotice.TabIndex = 34
        Me.sgNotice.Text = "SuperGridControl1"
        '
        'stDesc
        '
        Me.stDesc.AttachedControl = Me.SuperTabControlPanel4
        Me.stDesc.GlobalItem = False
        Me.stDesc.Name = "stDesc"
        Me.stDesc.Text = "公告"
        '
        'SuperTabControlPanel6
        '
        Me.SuperTabControlPanel6.Controls.Add(Me.Panel1)
        Me.SuperTabControlPanel6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SuperTabControlPanel6.Location = New System.Drawing.Point(0, 28)
        Me.SuperTabControlPanel6.Name = "SuperTabControlPanel6"
        Me.SuperTabControlPanel6.Size = New System.Drawing.Size(486, 316)
        Me.SuperTabControlPanel6.TabIndex = 0
        Me.SuperTabControlPanel6.TabItem = Me.stWeather
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.lblCity)
        Me.Panel1.Controls.Add(Me.LabelX11)
        Me.Panel1.Controls.Add(Me.sgCity)
        Me.Panel1.Controls.Add(Me.LabelX10)
        Me.Panel1.Controls.Add(Me.butSearchCity)
        Me.Panel1.Controls.Add(Me.txtSearchCity)
        Me.Panel1.Controls.Add(Me.LabelX7)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(486, 316)
        Me.Panel1.TabIndex = 37
        '
        'lblCity
        '
        Me.lblCity.BackColor = System.Drawing.Color.FromArgb(CType(CType(194, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(247, Byte), Integer))
        '
        '
        '
        Me.lblCity.BackgroundStyle.BorderBottom = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.lblCity.BackgroundStyle.BorderBottomColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.lblCity.BackgroundStyle.BorderBottomWidth = 1
        Me.lblCity.BackgroundStyle.BorderColorLightSchemePart = DevComponents.DotNetBar.eColorSchemePart.ItemBorder
        Me.lblCity.BackgroundStyle.BorderColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.ItemBorderShadow
        Me.lblCity.BackgroundStyle.BorderLeft = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.lblCity.BackgroundStyle.BorderLeftWidth = 1
        Me.lblCity.BackgroundStyle.BorderRight = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.lblCity.BackgroundStyle.BorderRightWidth = 1
        Me.lblCity.BackgroundStyle.BorderTop = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.lblCity.BackgroundStyle.BorderTopWidth = 1
        Me.lblCity.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblCity.ForeColor = System.Drawing.Color.RoyalBlue
        Me.lblCity.Location = New System.Drawing.Point(74, 283)
        Me.lblCity.Name = "lblCity"
        Me.lblCity.Size = New System.Drawing.Size(369, 23)
        Me.lblCity.TabIndex = 43
        Me.lblCity.Text = "未选择城市"
        Me.lblCity.TextAlignment = System.Drawing.StringAlignment.Center
        '
        'LabelX11
        '
        Me.LabelX11.BackColor = System.Drawing.Color.FromArgb(CType(CType(194, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(247, Byte), Integer))
        '
        '
        '
        Me.LabelX11.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX11.Location = New System.Drawing.Point(43, 258)
        Me.LabelX11.Name = "LabelX11"
        Me.LabelX11.Size = New System.Drawing.Size(75, 23)
        Me.LabelX11.TabIndex = 42
        Me.LabelX11.Text = "已选择城市:"
        Me.LabelX11.TextAlignment = System.Drawing.StringAlignment.Far
        '
        'sgCity
        '
        Me.sgCity.FilterExprColors.SysFunction = System.Drawing.Color.DarkRed
        Me.sgCity.Location = New System.Drawing.Point(74, 69)
        Me.sgCity.Name = "sgCity"
        Me.sgCity.Size = New System.Drawing.Size(369, 183)
        Me.sgCity.TabIndex = 41
        Me.sgCity.Text = "SuperGridControl1"
        '
        'LabelX10
        '
        Me.LabelX10.BackColor = System.Drawing.Color.FromArgb(CType(CType(194, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(247, Byte), Integer))
        '
        '
        '
        Me.LabelX10.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX10.Location = New System.Drawing.Point(43, 42)
        Me.LabelX10.Name = "LabelX10"
        Me.LabelX10.Size = New System.Drawing.Size(75, 23)
        Me.LabelX10.TabIndex = 40
        Me.LabelX10.Text = "城市列表:"
        Me.LabelX10.TextAlignment = System.Drawing.StringAlignment.Far
        '
        'butSearchCity
        '
        Me.butSearchCity.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.butSearchCity.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.butSearchCity.Location = New System.Drawing.Point(368, 11)
        Me.butSearchCity.Name = "butSearchCity"
        Me.butSearchCity.Size = New System.Drawing.Size(75, 23)
        Me.butSearchCity.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.butSearchCity.TabIndex = 39
        Me.butSearchCity.Text = "查询"
        '
        'txtSearchCity
        '
        '
        '
        '
        Me.txtSearchCity.Border.Class = "TextBoxBorder"
        Me.txtSearchCity.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.txtSearchCity.Location = New System.Drawing.Point(137, 13)
        Me.txtSearchCity.Name = "txtSearchCity"
        Me.txtSearchCity.Size = New System.Drawing.Size(212, 21)
        Me.txtSearchCity.TabIndex = 38
        '
        'LabelX7
        '
        Me.LabelX7.BackColor = System.Drawing.Color.FromArgb(CType(CType(194, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(247, Byte), Integer))
        '
        '
        '
        Me.LabelX7.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX7.Location = New System.Drawing.Point(56, 13)
        Me.LabelX7.Name = "LabelX7"
        Me.LabelX7.Size = New System.Drawing.Size(75, 23)
        Me.LabelX7.TabIndex = 37
        Me.LabelX7.Text = "所在城市:"
        Me.LabelX7.TextAlignment = System.Drawing.StringAlignment.Far
        '
        'stWeather
        '
        Me.stWeather.AttachedControl = Me.SuperTabControlPanel6
        Me.stWeather.GlobalItem = False
        Me.stWeather.Name = "stWeather"
        Me.stWeather.Text = "天气预报"
        '
        'SuperTabControlPanel5
        '
        Me.SuperTabControlPanel5.Controls.Add(Me.Panel3)
        Me.SuperTabControlPanel5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SuperTabControlPanel5.Location = New System.Drawing.Point(0, 28)
        Me.SuperTabControlPanel5.Name = "SuperTabControlPanel5"
        Me.SuperTabControlPanel5.Size = New System.Drawing.Size(486, 316)
        Me.SuperTabControlPanel5.TabIndex = 0
        Me.SuperTabControlPanel5.TabItem = Me.SuperTabItem1
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.Label3)
        Me.Panel3.Controls.Add(Me.butSelectDir)
        Me.Panel3.Controls.Add(Me.txtCard3500Dir)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel3.Location = New System.Drawing.Point(0, 0)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(486, 316)
        Me.Panel3.TabIndex = 45
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.FromArgb(CType(CType(194, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.Label3.Location = New System.Drawing.Point(7, 10)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(89, 12)
        Me.Label3.TabIndex = 42
        Me.Label3.Text = "记录照片目录："
        '
        'butSelectDir
        '
        Me.butSelectDir.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.butSelectDir.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.butSelectDir.Location = New System.Drawing.Point(404, 56)
        Me.butSelectDir.Name = "butSelectDir"
        Me.butSelectDir.Size = New System.Drawing.Size(75, 23)
        Me.butSelectDir.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.butSelectDir.TabIndex = 44
        Me.butSelectDir.Text = "选择"
        '
        'txtCard3500Dir
        '
        Me.txtCard3500Dir.Location = New System.Drawing.Point(8, 29)
        Me.txtCard3500Dir.MaxLength = 50
        Me.txtCard3500Dir.Name = "txtCard3500Dir"
        Me.txtCard3500Dir.ReadOnly = True
        Me.txtCard3500Dir.Size = New System.Drawing.Size(471, 21)
        Me.txtCard3500Dir.TabIndex = 43
        '
        'SuperTabItem1
        '
        Me.SuperTabItem1.AttachedControl = Me.SuperTabControlPanel5
        Me.SuperTabItem1.GlobalItem = False
        Me.SuperTabItem1.Name = "SuperTabItem1"
        Me.SuperTabItem1.Text = "照片"
        '
        'ButShowLCD
        '
        Me.ButShowLCD.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.ButShowLCD.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.ButShowLCD.Font = New System.Drawing.Font("微软雅黑", 14.0!)
        Me.ButShowLCD.Location = New System.Drawing.Point(176, 469)
        Me.ButShowLCD.Name = "ButShowLCD"
        Me.ButShowLCD.Size = New System.Drawing.Size(155, 35)
        Me.ButShowLCD.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.ButShowLCD.TabIndex = 35
        Me.ButShowLCD.Text = "显示电视屏幕"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(19, 40)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(65, 12)
        Me.Label1.TabIndex = 36
        Me.Label1.Text = "公司名称："
        '
        'txtLCDCompany
        '
        Me.txtLCDCompany.Location = New System.Drawing.Point(90, 37)
        Me.txtLCDCompany.MaxLength = 50
        Me.txtLCDCompany.Name = "txtLCDCompany"
        Me.txtLCDCompany.Size = New System.Drawing.Size(401, 21)
        Me.txtLCDCompany.TabIndex = 37
        '
        'txtLCDAreaName
        '
        Me.txtLCDAreaName.Location = New System.Drawing.Point(90, 64)
        Me.txtLCDAreaName.MaxLength = 50
        Me.txtLCDAreaName.Name = "txtLCDAreaName"
        Me.txtLCDAreaName.Size = New System.Drawing.Size(401, 21)
        Me.txtLCDAreaName.TabIndex = 39
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(19, 67)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(65, 12)
        Me.Label2.TabIndex = 38
        Me.Label2.Text = "区域名称："
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.Color.FromArgb(CType(CType(194, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.Label5.Font = New System.Drawing.Font("宋体", 13.0!)
        Me.Label5.ForeColor = System.Drawing.Color.Red
        Me.Label5.Location = New System.Drawing.Point(60, 443)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(386, 18)
        Me.Label5.TabIndex = 40
        Me.Label5.Text = "请注意：软件要求电视屏幕分辨率为3840*2160."
        '
        'frmLCDMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(507, 540)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.txtLCDAreaName)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtLCDCompany)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.ButShowLCD)
        Me.Controls.Add(Me.stcSetting)
        Me.Controls.Add(Me.btnExit)
        Me.Controls.Add(Me.chkAutoLogin)
        Me.DoubleBuffered = True
        Me.Name = "frmLCDMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "电视屏幕控制台 V3.0"
        Me.Controls.SetChildIndex(Me.chkAutoLogin, 0)
        Me.Controls.SetChildIndex(Me.btnExit, 0)
        Me.Controls.SetChildIndex(Me.stcSetting, 0)
        Me.Controls.SetChildIndex(Me.ButShowLCD, 0)
        Me.Controls.SetChildIndex(Me.Label1, 0)
        Me.Controls.SetChildIndex(Me.txtLCDCompany, 0)
        Me.Controls.SetChildIndex(Me.Label2, 0)
        Me.Controls.SetChildIndex(Me.txtLCDAreaName, 0)
        Me.Controls.SetChildIndex(Me.Label5, 0)
        CType(Me.txtSpeechRate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSpeechVolume, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.stcSetting, System.ComponentModel.ISupportInitialize).EndInit()
        Me.stcSetting.ResumeLayout(False)
        Me.SuperTabControlPanel7.ResumeLayout(False)
        Me.Panel6.ResumeLayout(False)
        Me.Panel6.PerformLayout()
        CType(Me.txtIPCPort, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SuperTabControlPanel1.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        Me.SuperTabControlPanel2.ResumeLayout(False)
        Me.Panel5.ResumeLayout(False)
        Me.SuperTabControlPanel3.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        CType(Me.txtRecordPageSwitchTime, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTotalListPageSwitchTime, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtRecordImagetime, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtEventShowtime, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtPanelSwitchTime, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtReloadTotalTime, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SuperTabControlPanel4.ResumeLayout(False)
        Me.SuperTabControlPanel6.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.SuperTabControlPanel5.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
