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
        Dim fontsDir As String = "C:\windows\fonts"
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
            watchType = .GetValue("WatchType", "Only")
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
        If watchType = "Only" Then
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
End Class
