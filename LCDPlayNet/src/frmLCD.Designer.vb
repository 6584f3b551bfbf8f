<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLCD
    Inherits System.Windows.Forms.Form

    'Form 重写 Dispose，以清理组件列表。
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

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。  
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.pnlTop = New System.Windows.Forms.Panel()
        Me.lblLCDCompany = New System.Windows.Forms.Label()
        Me.lblClock = New System.Windows.Forms.Label()
        Me.lblWeather = New System.Windows.Forms.Label()
        Me.LblLCDAreaName = New System.Windows.Forms.Label()
        Me.stNotice = New LCDPlayNet.Subtitle()
        Me.pnlRight = New System.Windows.Forms.Panel()
        Me.pnlEvent = New LCDPlayNet.DoubleBufferPanel(Me.components)
        Me.lblEvent = New System.Windows.Forms.Label()
        Me.pbPhoto = New System.Windows.Forms.PictureBox()
        Me.axIPC = New AxIPCStreamLib.AxIPCStream()
        Me.pnlTotal = New LCDPlayNet.DoubleBufferPanel(Me.components)
        Me.lblTeamList = New System.Windows.Forms.Label()
        Me.lblAreaList = New System.Windows.Forms.Label()
        Me.lblTotal = New System.Windows.Forms.Label()
        Me.pnlRecord = New LCDPlayNet.DoubleBufferPanel(Me.components)
        Me.lblRecordList = New System.Windows.Forms.Label()
        Me.lblRecordTitle = New System.Windows.Forms.Label()
        Me.tmrRun = New System.Windows.Forms.Timer(Me.components)
        Me.pnlTop.SuspendLayout()
        Me.pnlRight.SuspendLayout()
        Me.pnlEvent.SuspendLayout()
        CType(Me.pbPhoto, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.axIPC, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlTotal.SuspendLayout()
        Me.pnlRecord.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlTop
        '
        Me.pnlTop.Controls.Add(Me.lblLCDCompany)
        Me.pnlTop.Controls.Add(Me.lblClock)
        Me.pnlTop.Controls.Add(Me.lblWeather)
        Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New System.Drawing.Size(3840, 220)
        Me.pnlTop.TabIndex = 0
        '
        'lblLCDCompany
        '
        Me.lblLCDCompany.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblLCDCompany.Font = New System.Drawing.Font("宋体", 96.0!, System.Drawing.FontStyle.Bold)
        Me.lblLCDCompany.ForeColor = System.Drawing.Color.Gold
        Me.lblLCDCompany.Name = "lblLCDCompany"
        Me.lblLCDCompany.TabIndex = 0
        Me.lblLCDCompany.Text = "公司名称"
        Me.lblLCDCompany.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblClock
        '
        Me.lblClock.Dock = System.Windows.Forms.DockStyle.Right
        Me.lblClock.Font = New System.Drawing.Font("宋体", 40.0!)
        Me.lblClock.Name = "lblClock"
        Me.lblClock.Size = New System.Drawing.Size(900, 220)
        Me.lblClock.TabIndex = 1
        Me.lblClock.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblWeather
        '
        Me.lblWeather.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblWeather.Font = New System.Drawing.Font("宋体", 40.0!)
        Me.lblWeather.Name = "lblWeather"
        Me.lblWeather.Size = New System.Drawing.Size(900, 220)
        Me.lblWeather.TabIndex = 2
        Me.lblWeather.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblLCDAreaName
        '
        Me.LblLCDAreaName.Dock = System.Windows.Forms.DockStyle.Top
        Me.LblLCDAreaName.Font = New System.Drawing.Font("宋体", 64.0!, System.Drawing.FontStyle.Bold)
        Me.LblLCDAreaName.ForeColor = System.Drawing.Color.Cyan
        Me.LblLCDAreaName.Name = "LblLCDAreaName"
        Me.LblLCDAreaName.Size = New System.Drawing.Size(3840, 150)
        Me.LblLCDAreaName.TabIndex = 1
        Me.LblLCDAreaName.Text = "区域名称"
        Me.LblLCDAreaName.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'stNotice
        '
        Me.stNotice.BackColorEx = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(32, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.stNotice.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.stNotice.FontEx = New System.Drawing.Font("宋体", 56.0!)
        Me.stNotice.ForeColorEx = System.Drawing.Color.Yellow
        Me.stNotice.Interval = 50.0R
        Me.stNotice.LabelText = ""
        Me.stNotice.Name = "stNotice"
        Me.stNotice.Size = New System.Drawing.Size(3840, 160)
        Me.stNotice.StepSize = 8
        Me.stNotice.TabIndex = 2
        '
        'pnlRight
        '
        Me.pnlRight.Controls.Add(Me.pnlEvent)
        Me.pnlRight.Controls.Add(Me.axIPC)
        Me.pnlRight.Dock = System.Windows.Forms.DockStyle.Right
        Me.pnlRight.Name = "pnlRight"
        Me.pnlRight.Size = New System.Drawing.Size(1280, 1630)
        Me.pnlRight.TabIndex = 3
        '
        'pnlEvent
        '
        Me.pnlEvent.Controls.Add(Me.lblEvent)
        Me.pnlEvent.Controls.Add(Me.pbPhoto)
        Me.pnlEvent.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlEvent.Name = "pnlEvent"
        Me.pnlEvent.TabIndex = 1
        Me.pnlEvent.Visible = False
        '
        'lblEvent
        '
        Me.lblEvent.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblEvent.Font = New System.Drawing.Font("宋体", 48.0!, System.Drawing.FontStyle.Bold)
        Me.lblEvent.Name = "lblEvent"
        Me.lblEvent.TabIndex = 1
        Me.lblEvent.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pbPhoto
        '
        Me.pbPhoto.Dock = System.Windows.Forms.DockStyle.Left
        Me.pbPhoto.Name = "pbPhoto"
        Me.pbPhoto.Size = New System.Drawing.Size(480, 900)
        Me.pbPhoto.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.pbPhoto.TabIndex = 0
        Me.pbPhoto.TabStop = False
        '
        'axIPC
        '
        Me.axIPC.Dock = System.Windows.Forms.DockStyle.Top
        Me.axIPC.Font = New System.Drawing.Font("宋体", 24.0!)
        Me.axIPC.ForeColor = System.Drawing.Color.White
        Me.axIPC.Name = "axIPC"
        Me.axIPC.Size = New System.Drawing.Size(1280, 720)
        Me.axIPC.TabIndex = 0
        Me.axIPC.Visible = False
        '
        'pnlTotal
        '
        Me.pnlTotal.Controls.Add(Me.lblTeamList)
        Me.pnlTotal.Controls.Add(Me.lblAreaList)
        Me.pnlTotal.Controls.Add(Me.lblTotal)
        Me.pnlTotal.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlTotal.Name = "pnlTotal"
        Me.pnlTotal.TabIndex = 4
        '
        'lblTeamList
        '
        Me.lblTeamList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblTeamList.Font = New System.Drawing.Font("宋体", 44.0!)
        Me.lblTeamList.Name = "lblTeamList"
        Me.lblTeamList.TabIndex = 2
        '
        'lblAreaList
        '
        Me.lblAreaList.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblAreaList.Font = New System.Drawing.Font("宋体", 44.0!)
        Me.lblAreaList.Name = "lblAreaList"
        Me.lblAreaList.Size = New System.Drawing.Size(1280, 1300)
        Me.lblAreaList.TabIndex = 1
        '
        'lblTotal
        '
        Me.lblTotal.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblTotal.Font = New System.Drawing.Font("宋体", 120.0!, System.Drawing.FontStyle.Bold)
        Me.lblTotal.ForeColor = System.Drawing.Color.Lime
        Me.lblTotal.Name = "lblTotal"
        Me.lblTotal.Size = New System.Drawing.Size(2560, 330)
        Me.lblTotal.TabIndex = 0
        Me.lblTotal.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlRecord
        '
        Me.pnlRecord.Controls.Add(Me.lblRecordList)
        Me.pnlRecord.Controls.Add(Me.lblRecordTitle)
        Me.pnlRecord.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlRecord.Name = "pnlRecord"
        Me.pnlRecord.TabIndex = 5
        Me.pnlRecord.Visible = False
        '
        'lblRecordList
        '
        Me.lblRecordList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblRecordList.Font = New System.Drawing.Font("宋体", 44.0!)
        Me.lblRecordList.Name = "lblRecordList"
        Me.lblRecordList.TabIndex = 1
        '
        'lblRecordTitle
        '
        Me.lblRecordTitle.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblRecordTitle.Font = New System.Drawing.Font("宋体", 56.0!, System.Drawing.FontStyle.Bold)
        Me.lblRecordTitle.Name = "lblRecordTitle"
        Me.lblRecordTitle.Size = New System.Drawing.Size(2560, 150)
        Me.lblRecordTitle.TabIndex = 0
        Me.lblRecordTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'tmrRun
        '
        Me.tmrRun.Interval = 1000
        '
        'frmLCD
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(16, Byte), Integer), CType(CType(48, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(3840, 2160)
        Me.Controls.Add(Me.pnlTotal)
        Me.Controls.Add(Me.pnlRecord)
        Me.Controls.Add(Me.pnlRight)
        Me.Controls.Add(Me.stNotice)
        Me.Controls.Add(Me.LblLCDAreaName)
        Me.Controls.Add(Me.pnlTop)
        Me.ForeColor = System.Drawing.Color.White
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmLCD"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "frmLCD"
        Me.pnlTop.ResumeLayout(False)
        Me.pnlRight.ResumeLayout(False)
        Me.pnlEvent.ResumeLayout(False)
        CType(Me.pbPhoto, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.axIPC, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlTotal.ResumeLayout(False)
        Me.pnlRecord.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlTop As System.Windows.Forms.Panel
    Friend WithEvents lblLCDCompany As System.Windows.Forms.Label
    Friend WithEvents lblClock As System.Windows.Forms.Label
    Friend WithEvents lblWeather As System.Windows.Forms.Label
    Friend WithEvents LblLCDAreaName As System.Windows.Forms.Label
    Friend WithEvents stNotice As LCDPlayNet.Subtitle
    Friend WithEvents pnlRight As System.Windows.Forms.Panel
    Friend WithEvents pnlEvent As LCDPlayNet.DoubleBufferPanel
    Friend WithEvents lblEvent As System.Windows.Forms.Label
    Friend WithEvents pbPhoto As System.Windows.Forms.PictureBox
    Friend WithEvents axIPC As AxIPCStreamLib.AxIPCStream
    Friend WithEvents pnlTotal As LCDPlayNet.DoubleBufferPanel
    Friend WithEvents lblTeamList As System.Windows.Forms.Label
    Friend WithEvents lblAreaList As System.Windows.Forms.Label
    Friend WithEvents lblTotal As System.Windows.Forms.Label
    Friend WithEvents pnlRecord As LCDPlayNet.DoubleBufferPanel
    Friend WithEvents lblRecordList As System.Windows.Forms.Label
    Friend WithEvents lblRecordTitle As System.Windows.Forms.Label
    Friend WithEvents tmrRun As System.Windows.Forms.Timer
End Class
