<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmDialogTemplet
    Inherits DevComponents.DotNetBar.OfficeForm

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
    Friend WithEvents plTitle As DevComponents.DotNetBar.PanelEx
    Friend WithEvents PnlCaption As System.Windows.Forms.Panel
    Friend WithEvents PnlTitleSplit As System.Windows.Forms.Panel
    Friend WithEvents PnlTitleMenu As System.Windows.Forms.Panel
    Friend WithEvents lblTitleMenu As DevComponents.DotNetBar.LabelX

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。  
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmDialogTemplet))
        Me.plTitle = New DevComponents.DotNetBar.PanelEx
        Me.PnlCaption = New System.Windows.Forms.Panel
        Me.PnlTitleSplit = New System.Windows.Forms.Panel
        Me.PnlTitleMenu = New System.Windows.Forms.Panel
        Me.lblTitleMenu = New DevComponents.DotNetBar.LabelX
        Me.plStatic = New System.Windows.Forms.Panel
        Me.LblTip = New System.Windows.Forms.Label
        Me.pnlBottom_Dialog = New System.Windows.Forms.Panel
        Me.plRight = New System.Windows.Forms.Panel
        Me.plLeft = New System.Windows.Forms.Panel
        Me.plTitle.SuspendLayout()
        Me.PnlCaption.SuspendLayout()
        Me.PnlTitleMenu.SuspendLayout()
        Me.plStatic.SuspendLayout()
        Me.SuspendLayout()
        '
        'plTitle
        '
        Me.plTitle.CanvasColor = System.Drawing.SystemColors.Control
        Me.plTitle.ColorSchemeStyle = CType(8, DevComponents.DotNetBar.eDotNetBarStyle)
        Me.plTitle.Controls.Add(Me.PnlCaption)
        Me.plTitle.Controls.Add(Me.PnlTitleMenu)
        Me.plTitle.Dock = System.Windows.Forms.DockStyle.Top
        Me.plTitle.Location = New System.Drawing.Point(3, 0)
        Me.plTitle.Name = "plTitle"
        Me.plTitle.Size = New System.Drawing.Size(1039, 25)
        Me.plTitle.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.plTitle.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.plTitle.Style.BackColor2.Color = System.Drawing.Color.White
        Me.plTitle.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.plTitle.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.plTitle.Style.GradientAngle = 90
        Me.plTitle.TabIndex = 10
        '
        'PnlCaption
        '
        Me.PnlCaption.BackgroundImage = My.Resources.Resources.Message_Title2
        Me.PnlCaption.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PnlCaption.Controls.Add(Me.PnlTitleSplit)
        Me.PnlCaption.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PnlCaption.Location = New System.Drawing.Point(169, 0)
        Me.PnlCaption.Name = "PnlCaption"
        Me.PnlCaption.Size = New System.Drawing.Size(870, 25)
        Me.PnlCaption.TabIndex = 3
        '
        'PnlTitleSplit
        '
        Me.PnlTitleSplit.BackColor = System.Drawing.Color.Black
        Me.PnlTitleSplit.Location = New System.Drawing.Point(0, 0)
        Me.PnlTitleSplit.Name = "PnlTitleSplit"
        Me.PnlTitleSplit.Size = New System.Drawing.Size(2, 25)
        Me.PnlTitleSplit.TabIndex = 0
        '
        'PnlTitleMenu
        '
        Me.PnlTitleMenu.BackgroundImage = CType(resources.GetObject("PnlTitleMenu.BackgroundImage"), System.Drawing.Image)
        Me.PnlTitleMenu.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PnlTitleMenu.Controls.Add(Me.lblTitleMenu)
        Me.PnlTitleMenu.Dock = System.Windows.Forms.DockStyle.Left
        Me.PnlTitleMenu.Location = New System.Drawing.Point(0, 0)
        Me.PnlTitleMenu.Name = "PnlTitleMenu"
        Me.PnlTitleMenu.Size = New System.Drawing.Size(169, 25)
        Me.PnlTitleMenu.TabIndex = 4
        '
        'lblTitleMenu
        '
        Me.lblTitleMenu.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblTitleMenu.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblTitleMenu.ForeColor = System.Drawing.Color.White
        Me.lblTitleMenu.Location = New System.Drawing.Point(0, 0)
        Me.lblTitleMenu.Name = "lblTitleMenu"
        Me.lblTitleMenu.Size = New System.Drawing.Size(169, 25)
        Me.lblTitleMenu.TabIndex = 0
        Me.lblTitleMenu.Text = "this text"
        Me.lblTitleMenu.TextAlignment = System.Drawing.StringAlignment.Center
        '
        'plStatic
        '
        Me.plStatic.BackgroundImage = My.Resources.Resources.Message_Sbar
        Me.plStatic.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.plStatic.Controls.Add(Me.LblTip)
        Me.plStatic.Controls.Add(Me.pnlBottom_Dialog)
        Me.plStatic.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.plStatic.Location = New System.Drawing.Point(3, 439)
        Me.plStatic.Name = "plStatic"
        Me.plStatic.Size = New System.Drawing.Size(1039, 30)
        Me.plStatic.TabIndex = 13
        '
        'LblTip
        '
        Me.LblTip.BackColor = System.Drawing.Color.Transparent
        Me.LblTip.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LblTip.Font = New System.Drawing.Font("宋体", 15.0!, System.Drawing.FontStyle.Bold)
        Me.LblTip.Location = New System.Drawing.Point(0, 0)
        Me.LblTip.Name = "LblTip"
        Me.LblTip.Size = New System.Drawing.Size(1039, 28)
        Me.LblTip.TabIndex = 40
        Me.LblTip.Text = "tip"
        Me.LblTip.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnlBottom_Dialog
        '
        Me.pnlBottom_Dialog.BackgroundImage = My.Resources.Resources.Message_Sbar
        Me.pnlBottom_Dialog.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.pnlBottom_Dialog.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlBottom_Dialog.Location = New System.Drawing.Point(0, 28)
        Me.pnlBottom_Dialog.Name = "pnlBottom_Dialog"
        Me.pnlBottom_Dialog.Size = New System.Drawing.Size(1039, 2)
        Me.pnlBottom_Dialog.TabIndex = 14
        '
        'plRight
        '
        Me.plRight.BackgroundImage = My.Resources.Resources.Message_Right
        Me.plRight.Dock = System.Windows.Forms.DockStyle.Right
        Me.plRight.Location = New System.Drawing.Point(1042, 0)
        Me.plRight.Name = "plRight"
        Me.plRight.Size = New System.Drawing.Size(3, 469)
        Me.plRight.TabIndex = 11
        '
        'plLeft
        '
        Me.plLeft.BackgroundImage = My.Resources.Resources.Message_Left
        Me.plLeft.Dock = System.Windows.Forms.DockStyle.Left
        Me.plLeft.Location = New System.Drawing.Point(0, 0)
        Me.plLeft.Name = "plLeft"
        Me.plLeft.Size = New System.Drawing.Size(3, 469)
        Me.plLeft.TabIndex = 12
        '
        'FrmDialogTemplet
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1045, 469)
        Me.Controls.Add(Me.plTitle)
        Me.Controls.Add(Me.plStatic)
        Me.Controls.Add(Me.plRight)
        Me.Controls.Add(Me.plLeft)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "FrmDialogTemplet"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "FrmDialogTemplet"
        Me.plTitle.ResumeLayout(False)
        Me.PnlCaption.ResumeLayout(False)
        Me.PnlTitleMenu.ResumeLayout(False)
        Me.plStatic.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents plStatic As System.Windows.Forms.Panel
    Friend WithEvents plRight As System.Windows.Forms.Panel
    Friend WithEvents plLeft As System.Windows.Forms.Panel
    Friend WithEvents LblTip As System.Windows.Forms.Label
    Friend WithEvents pnlBottom_Dialog As System.Windows.Forms.Panel
End Class
