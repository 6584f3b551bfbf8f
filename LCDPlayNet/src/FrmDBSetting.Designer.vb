<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmDBSetting
    Inherits LCDPlayNet.FrmDialogTemplet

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
        Me.plContext = New DevComponents.DotNetBar.PanelEx()
        Me.cmbDatabaseMode = New DevComponents.DotNetBar.Controls.ComboBoxEx()
        Me.txtServerAddr = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.txtDataBaseName = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.txtDataBaseUserName = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.txtDataBasePassword = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.lblDataBaseName = New DevComponents.DotNetBar.LabelX()
        Me.lblServerAddr = New DevComponents.DotNetBar.LabelX()
        Me.lblDataBasePassword = New DevComponents.DotNetBar.LabelX()
        Me.lblDataBaseUserName = New DevComponents.DotNetBar.LabelX()
        Me.lblValidateMode = New DevComponents.DotNetBar.LabelX()
        Me.btnExit = New DevComponents.DotNetBar.ButtonX()
        Me.btnConnection = New DevComponents.DotNetBar.ButtonX()
        Me.ttPoint = New DevComponents.DotNetBar.SuperTooltip()
        Me.plContext.SuspendLayout()
        Me.SuspendLayout()
        '
        'plContext
        '
        Me.plContext.CanvasColor = System.Drawing.SystemColors.Control
        Me.plContext.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2010
        Me.plContext.Controls.Add(Me.cmbDatabaseMode)
        Me.plContext.Controls.Add(Me.txtServerAddr)
        Me.plContext.Controls.Add(Me.txtDataBaseName)
        Me.plContext.Controls.Add(Me.txtDataBaseUserName)
        Me.plContext.Controls.Add(Me.txtDataBasePassword)
        Me.plContext.Controls.Add(Me.lblDataBaseName)
        Me.plContext.Controls.Add(Me.lblServerAddr)
        Me.plContext.Controls.Add(Me.lblDataBasePassword)
        Me.plContext.Controls.Add(Me.lblDataBaseUserName)
        Me.plContext.Controls.Add(Me.lblValidateMode)
        Me.plContext.Controls.Add(Me.btnExit)
        Me.plContext.Controls.Add(Me.btnConnection)
        Me.plContext.Dock = System.Windows.Forms.DockStyle.Fill
        Me.plContext.Location = New System.Drawing.Point(3, 25)
        Me.plContext.Name = "plContext"
        Me.plContext.Size = New System.Drawing.Size(383, 202)
        Me.plContext.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.plContext.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.plContext.Style.BackColor2.Color = System.Drawing.Color.White
        Me.plContext.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.plContext.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.plContext.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.plContext.Style.GradientAngle = 90
        Me.plContext.TabIndex = 14
        '
        'cmbDatabaseMode
        '
        Me.cmbDatabaseMode.DisplayMember = "Text"
        Me.cmbDatabaseMode.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbDatabaseMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDatabaseMode.FormattingEnabled = True
        Me.cmbDatabaseMode.ItemHeight = 15
        Me.cmbDatabaseMode.Location = New System.Drawing.Point(140, 16)
        Me.cmbDatabaseMode.Name = "cmbDatabaseMode"
        Me.cmbDatabaseMode.Size = New System.Drawing.Size(203, 21)
        Me.cmbDatabaseMode.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2010
        Me.cmbDatabaseMode.TabIndex = 24
        '
        'txtServerAddr
        '
        Me.txtServerAddr.Border.Class = "TextBoxBorder"
        Me.txtServerAddr.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.txtServerAddr.Location = New System.Drawing.Point(140, 46)
        Me.txtServerAddr.MaxLength = 100
        Me.txtServerAddr.Name = "txtServerAddr"
        Me.txtServerAddr.Size = New System.Drawing.Size(203, 21)
        Me.txtServerAddr.TabIndex = 20
        '
        'txtDataBaseName
        '
        Me.txtDataBaseName.Border.Class = "TextBoxBorder"
        Me.txtDataBaseName.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.txtDataBaseName.Location = New System.Drawing.Point(140, 75)
        Me.txtDataBaseName.MaxLength = 50
        Me.txtDataBaseName.Name = "txtDataBaseName"
        Me.txtDataBaseName.Size = New System.Drawing.Size(203, 21)
        Me.txtDataBaseName.TabIndex = 21
        '
        'txtDataBaseUserName
        '
        Me.txtDataBaseUserName.Border.Class = "TextBoxBorder"
        Me.txtDataBaseUserName.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.txtDataBaseUserName.Location = New System.Drawing.Point(140, 104)
        Me.txtDataBaseUserName.MaxLength = 30
        Me.txtDataBaseUserName.Name = "txtDataBaseUserName"
        Me.txtDataBaseUserName.Size = New System.Drawing.Size(203, 21)
        Me.txtDataBaseUserName.TabIndex = 22
        '
        'txtDataBasePassword
        '
        Me.txtDataBasePassword.Border.Class = "TextBoxBorder"
        Me.txtDataBasePassword.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.txtDataBasePassword.Location = New System.Drawing.Point(140, 132)
        Me.txtDataBasePassword.MaxLength = 30
        Me.txtDataBasePassword.Name = "txtDataBasePassword"
        Me.txtDataBasePassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtDataBasePassword.Size = New System.Drawing.Size(203, 21)
        Me.txtDataBasePassword.TabIndex = 23
        '
        'lblDataBaseName
        '
        Me.lblDataBaseName.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblDataBaseName.Location = New System.Drawing.Point(31, 74)
        Me.lblDataBaseName.Name = "lblDataBaseName"
        Me.lblDataBaseName.Size = New System.Drawing.Size(106, 23)
        Me.lblDataBaseName.TabIndex = 19
        Me.lblDataBaseName.Text = "数据库名称："
        Me.lblDataBaseName.TextAlignment = System.Drawing.StringAlignment.Far
        '
        'lblServerAddr
        '
        Me.lblServerAddr.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblServerAddr.Location = New System.Drawing.Point(31, 45)
        Me.lblServerAddr.Name = "lblServerAddr"
        Me.lblServerAddr.Size = New System.Drawing.Size(106, 23)
        Me.lblServerAddr.TabIndex = 18
        Me.lblServerAddr.Text = "服务器地址："
        Me.lblServerAddr.TextAlignment = System.Drawing.StringAlignment.Far
        '
        'lblDataBasePassword
        '
        Me.lblDataBasePassword.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblDataBasePassword.Location = New System.Drawing.Point(31, 131)
        Me.lblDataBasePassword.Name = "lblDataBasePassword"
        Me.lblDataBasePassword.Size = New System.Drawing.Size(106, 23)
        Me.lblDataBasePassword.TabIndex = 15
        Me.lblDataBasePassword.Text = "数据库用户密码："
        Me.lblDataBasePassword.TextAlignment = System.Drawing.StringAlignment.Far
        '
        'lblDataBaseUserName
        '
        Me.lblDataBaseUserName.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblDataBaseUserName.Location = New System.Drawing.Point(31, 103)
        Me.lblDataBaseUserName.Name = "lblDataBaseUserName"
        Me.lblDataBaseUserName.Size = New System.Drawing.Size(106, 23)
        Me.lblDataBaseUserName.TabIndex = 16
        Me.lblDataBaseUserName.Text = "数据库用户名："
        Me.lblDataBaseUserName.TextAlignment = System.Drawing.StringAlignment.Far
        '
        'lblValidateMode
        '
        Me.lblValidateMode.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblValidateMode.Location = New System.Drawing.Point(28, 16)
        Me.lblValidateMode.Name = "lblValidateMode"
        Me.lblValidateMode.Size = New System.Drawing.Size(106, 23)
        Me.lblValidateMode.TabIndex = 17
        Me.lblValidateMode.Text = "数据库验证模式："
        Me.lblValidateMode.TextAlignment = System.Drawing.StringAlignment.Far
        '
        'btnExit
        '
        Me.btnExit.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnExit.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.btnExit.Location = New System.Drawing.Point(299, 173)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(75, 23)
        Me.btnExit.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2010
        Me.btnExit.TabIndex = 12
        Me.btnExit.Text = "退出"
        '
        'btnConnection
        '
        Me.btnConnection.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnConnection.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.btnConnection.Location = New System.Drawing.Point(208, 173)
        Me.btnConnection.Name = "btnConnection"
        Me.btnConnection.Size = New System.Drawing.Size(75, 23)
        Me.btnConnection.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2010
        Me.btnConnection.TabIndex = 13
        Me.btnConnection.Text = "连接"
        '
        'FrmDBSetting
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(389, 257)
        Me.Controls.Add(Me.plContext)
        Me.DoubleBuffered = True
        Me.Name = "FrmDBSetting"
        Me.Text = "FrmDBSetting"
        Me.Controls.SetChildIndex(Me.plContext, 0)
        Me.plContext.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents plContext As DevComponents.DotNetBar.PanelEx
    Friend WithEvents cmbDatabaseMode As DevComponents.DotNetBar.Controls.ComboBoxEx
    Friend WithEvents txtServerAddr As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents txtDataBaseName As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents txtDataBaseUserName As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents txtDataBasePassword As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents lblDataBaseName As DevComponents.DotNetBar.LabelX
    Friend WithEvents lblServerAddr As DevComponents.DotNetBar.LabelX
    Friend WithEvents lblDataBasePassword As DevComponents.DotNetBar.LabelX
    Friend WithEvents lblDataBaseUserName As DevComponents.DotNetBar.LabelX
    Friend WithEvents lblValidateMode As DevComponents.DotNetBar.LabelX
    Friend WithEvents btnExit As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnConnection As DevComponents.DotNetBar.ButtonX
    Friend WithEvents ttPoint As DevComponents.DotNetBar.SuperTooltip
End Class
