<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLogin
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLogin))
        Me.lblManufacturer = New DevComponents.DotNetBar.LabelX()
        Me.lblTip = New DevComponents.DotNetBar.LabelX()
        Me.LblSoftware = New DevComponents.DotNetBar.LabelX()
        Me.PicLogo = New System.Windows.Forms.PictureBox()
        Me.btnExit = New DevComponents.DotNetBar.ButtonX()
        Me.btnServerSet = New DevComponents.DotNetBar.ButtonX()
        Me.btnLogin = New DevComponents.DotNetBar.ButtonX()
        Me.chkRememberPwd = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.lblUPwd = New DevComponents.DotNetBar.LabelX()
        Me.lblUName = New DevComponents.DotNetBar.LabelX()
        Me.txtUPwd = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.cmbUName = New DevComponents.DotNetBar.Controls.ComboBoxEx()
        Me.ttPoint = New DevComponents.DotNetBar.SuperTooltip()
        Me.bgwConnectDB = New System.ComponentModel.BackgroundWorker()
        Me.chkAutoLogin = New DevComponents.DotNetBar.Controls.CheckBoxX()
        CType(Me.PicLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblManufacturer
        '
        Me.lblManufacturer.BackColor = System.Drawing.Color.Transparent
        '
        '
        '
        Me.lblManufacturer.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblManufacturer.Location = New System.Drawing.Point(102, 20)
        Me.lblManufacturer.Name = "lblManufacturer"
        Me.lblManufacturer.Size = New System.Drawing.Size(75, 23)
        Me.lblManufacturer.TabIndex = 22
        Me.lblManufacturer.Text = "Manufacturer"
        '
        'lblTip
        '
        Me.lblTip.BackColor = System.Drawing.Color.Transparent
        '
        '
        '
        Me.lblTip.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblTip.Location = New System.Drawing.Point(26, 172)
        Me.lblTip.Name = "lblTip"
        Me.lblTip.Size = New System.Drawing.Size(520, 18)
        Me.lblTip.TabIndex = 21
        Me.lblTip.Text = "提示内容"
        Me.lblTip.TextAlignment = System.Drawing.StringAlignment.Center
        '
        'LblSoftware
        '
        Me.LblSoftware.BackColor = System.Drawing.Color.Transparent
        '
        '
        '
        Me.LblSoftware.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LblSoftware.Font = New System.Drawing.Font("宋体", 20.0!)
        Me.LblSoftware.Location = New System.Drawing.Point(5, 106)
        Me.LblSoftware.Name = "LblSoftware"
        Me.LblSoftware.Size = New System.Drawing.Size(563, 44)
        Me.LblSoftware.TabIndex = 20
        Me.LblSoftware.Text = "Software"
        Me.LblSoftware.TextAlignment = System.Drawing.StringAlignment.Center
        '
        'PicLogo
        '
        Me.PicLogo.BackColor = System.Drawing.Color.Transparent
        Me.PicLogo.Location = New System.Drawing.Point(17, 9)
        Me.PicLogo.Name = "PicLogo"
        Me.PicLogo.Size = New System.Drawing.Size(64, 64)
        Me.PicLogo.TabIndex = 19
        Me.PicLogo.TabStop = False
        '
        'btnExit
        '
        Me.btnExit.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnExit.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.btnExit.Location = New System.Drawing.Point(472, 257)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(75, 23)
        Me.btnExit.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.btnExit.TabIndex = 15
        Me.btnExit.Text = "退出"
        '
        'btnServerSet
        '
        Me.btnServerSet.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnServerSet.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.btnServerSet.Location = New System.Drawing.Point(13, 232)
        Me.btnServerSet.Name = "btnServerSet"
        Me.btnServerSet.Size = New System.Drawing.Size(171, 46)
        Me.btnServerSet.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.btnServerSet.TabIndex = 16
        Me.btnServerSet.Tag = ""
        '
        'btnLogin
        '
        Me.btnLogin.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnLogin.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.btnLogin.Location = New System.Drawing.Point(472, 230)
        Me.btnLogin.Name = "btnLogin"
        Me.btnLogin.Size = New System.Drawing.Size(75, 23)
        Me.btnLogin.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.btnLogin.TabIndex = 18
        Me.btnLogin.Text = "登录"
        '
        'chkRememberPwd
        '
        Me.chkRememberPwd.BackColor = System.Drawing.Color.Transparent
        '
        '
        '
        Me.chkRememberPwd.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.chkRememberPwd.Location = New System.Drawing.Point(391, 232)
        Me.chkRememberPwd.Name = "chkRememberPwd"
        Me.chkRememberPwd.Size = New System.Drawing.Size(75, 23)
        Me.chkRememberPwd.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.chkRememberPwd.TabIndex = 14
        Me.chkRememberPwd.Text = "记住密码"
        '
        'lblUPwd
        '
        Me.lblUPwd.AutoSize = True
        '
        '
        '
        Me.lblUPwd.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblUPwd.Location = New System.Drawing.Point(204, 261)
        Me.lblUPwd.Name = "lblUPwd"
        Me.lblUPwd.Size = New System.Drawing.Size(68, 18)
        Me.lblUPwd.TabIndex = 12
        Me.lblUPwd.Text = "用户密码："
        '
        'lblUName
        '
        '
        '
        '
        Me.lblUName.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblUName.Location = New System.Drawing.Point(216, 232)
        Me.lblUName.Name = "lblUName"
        Me.lblUName.Size = New System.Drawing.Size(56, 23)
        Me.lblUName.TabIndex = 13
        Me.lblUName.Text = "用户名："
        '
        'txtUPwd
        '
        '
        '
        '
        Me.txtUPwd.Border.Class = "TextBoxBorder"
        Me.txtUPwd.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.txtUPwd.Location = New System.Drawing.Point(278, 259)
        Me.txtUPwd.MaxLength = 30
        Me.txtUPwd.Name = "txtUPwd"
        Me.txtUPwd.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtUPwd.Size = New System.Drawing.Size(105, 21)
        Me.txtUPwd.TabIndex = 11
        '
        'cmbUName
        '
        Me.cmbUName.DisplayMember = "Text"
        Me.cmbUName.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbUName.FormattingEnabled = True
        Me.cmbUName.ItemHeight = 15
        Me.cmbUName.Location = New System.Drawing.Point(278, 232)
        Me.cmbUName.MaxLength = 30
        Me.cmbUName.Name = "cmbUName"
        Me.cmbUName.Size = New System.Drawing.Size(105, 21)
        Me.cmbUName.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.cmbUName.TabIndex = 0
        Me.cmbUName.Tag = ""
        '
        'bgwConnectDB
        '
        Me.bgwConnectDB.WorkerReportsProgress = True
        '
        'chkAutoLogin
        '
        Me.chkAutoLogin.BackColor = System.Drawing.Color.Transparent
        '
        '
        '
        Me.chkAutoLogin.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.chkAutoLogin.Location = New System.Drawing.Point(391, 251)
        Me.chkAutoLogin.Name = "chkAutoLogin"
        Me.chkAutoLogin.Size = New System.Drawing.Size(75, 23)
        Me.chkAutoLogin.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.chkAutoLogin.TabIndex = 23
        Me.chkAutoLogin.Text = "自动登录"
        '
        'frmLogin
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(563, 310)
        Me.Controls.Add(Me.chkAutoLogin)
        Me.Controls.Add(Me.lblManufacturer)
        Me.Controls.Add(Me.lblTip)
        Me.Controls.Add(Me.LblSoftware)
        Me.Controls.Add(Me.PicLogo)
        Me.Controls.Add(Me.btnExit)
        Me.Controls.Add(Me.btnServerSet)
        Me.Controls.Add(Me.btnLogin)
        Me.Controls.Add(Me.chkRememberPwd)
        Me.Controls.Add(Me.lblUPwd)
        Me.Controls.Add(Me.lblUName)
        Me.Controls.Add(Me.txtUPwd)
        Me.Controls.Add(Me.cmbUName)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmLogin"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Form1"
        CType(Me.PicLogo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblManufacturer As DevComponents.DotNetBar.LabelX
    Friend WithEvents lblTip As DevComponents.DotNetBar.LabelX
    Friend WithEvents LblSoftware As DevComponents.DotNetBar.LabelX
    Friend WithEvents PicLogo As System.Windows.Forms.PictureBox
    Friend WithEvents btnExit As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnServerSet As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnLogin As DevComponents.DotNetBar.ButtonX
    Friend WithEvents chkRememberPwd As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents lblUPwd As DevComponents.DotNetBar.LabelX
    Friend WithEvents lblUName As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtUPwd As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents cmbUName As DevComponents.DotNetBar.Controls.ComboBoxEx
    Friend WithEvents ttPoint As DevComponents.DotNetBar.SuperTooltip
    Friend WithEvents bgwConnectDB As System.ComponentModel.BackgroundWorker
    Friend WithEvents chkAutoLogin As DevComponents.DotNetBar.Controls.CheckBoxX
End Class
