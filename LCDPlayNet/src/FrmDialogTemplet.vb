''' <summary>
''' Base dialog form that can be dragged by its own surface or by any registered child control; it
''' also shows a coloured status tip and sizes its title panel to fit the caption. Pressing the
''' mouse on a hooked control records the press point and sets a flag. Each later move shifts the
''' form by the cursor's offset from that point, and releasing the button clears the flag. All
''' hooked controls share this one flag and start point.
''' </summary>
Public Class FrmDialogTemplet
    Dim m_bDown As Boolean '父窗体拖动事件
    ''' <summary>
    ''' Press point in the pressed control's client coordinates; since the control moves with the
    ''' form, the cursor lands back on this point after each shift.
    ''' </summary>
    Dim m_stPTStart As Point
    Sub New()
        ' Controls exist only after InitializeComponent, so the drag handlers are attached
        ' afterwards.
        Me.InitializeComponent()
        '补：加入移动事件
        AddHandler MouseDown, AddressOf Me.frmDown
        AddHandler MouseMove, AddressOf Me.frmMove
        AddHandler MouseUp, AddressOf Me.frmUp
        AddMouseEventOnFormMove(lblTitleMenu)
        AddMouseEventOnFormMove(PnlCaption)
        AddMouseEventOnFormMove(plRight)
        AddMouseEventOnFormMove(plLeft)
        AddMouseEventOnFormMove(plStatic)
        LblTip.Text = String.Empty
    End Sub
    Public Sub AddMouseEventOnFormMove(ByRef o As Control)
        AddHandler o.MouseDown, AddressOf Me.frmDown
        AddHandler o.MouseMove, AddressOf Me.frmMove
        AddHandler o.MouseUp, AddressOf Me.frmUp
    End Sub
    Protected Sub ShowTip(ByVal sTxt As String, ByVal iColor As Color)
        ' Calls from other threads are marshalled onto the UI thread and re-enter this method
        ' there.
        If LblTip.InvokeRequired Then
            Me.Invoke(New MethodInvoker(Sub()
                                            ShowTip(sTxt, iColor)
                                        End Sub))
        Else
            LblTip.Text = sTxt
            LblTip.ForeColor = iColor
            LblTip.Refresh()
        End If
    End Sub
    Public Overloads Property Text() As String
        Get
            Return MyBase.Text
        End Get
        Set(ByVal value As String)
            '标题
            MyBase.Text = value
            ' Panel width is kept between 30% and 50% of the form width: a 400-pixel form gives
            ' 120 to 200, and a title measuring 150 becomes 170 after the 20-pixel padding.
            Dim minWidth As Integer = MyBase.Width * 0.3
            Dim titWidth As Integer = 0
            Dim maxWidth As Integer = MyBase.Width * 0.5
            lblTitleMenu.Text = value
            lblTitleMenu.Visible = True
            If value.Length Then
                ' Titles of 20 or more characters are cut to 20 for the label, while the form
                ' keeps the full text.
                If value.Length >= 20 Then
                    value = value.Substring(0, 20)
                    lblTitleMenu.Text = value
                End If
                '宽度
                Using g As Graphics = lblTitleMenu.CreateGraphics()
                    titWidth = g.MeasureString(value, lblTitleMenu.Font).Width + 20
                End Using
                If titWidth < minWidth Then
                    titWidth = minWidth
                ElseIf titWidth > maxWidth Then
                    titWidth = maxWidth
                End If
            Else
                ' An empty title hides the label and leaves the panel at its minimum width.
                titWidth = minWidth
                lblTitleMenu.Visible = False
            End If
            PnlTitleMenu.Width = titWidth
        End Set
    End Property
    Public Function frmDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) As Boolean
        Me.m_bDown = True
        Me.m_stPTStart.X = e.X
        Me.m_stPTStart.Y = e.Y

        Return True
    End Function
    Public Function frmMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) As Boolean
        If Me.m_bDown Then
            ' For a press at (10,5) and a move to (14,8), the form moves 4 right and 3 down.
            Dim l_iOffsetX As Integer = e.X - Me.m_stPTStart.X
            Dim l_iOffsetY As Integer = e.Y - Me.m_stPTStart.Y

            MyBase.Left = MyBase.Left + l_iOffsetX
            MyBase.Top = MyBase.Top + l_iOffsetY

            Return True
        End If

        Return False
    End Function
    Public Function frmUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) As Boolean
        Me.m_bDown = False

        Return True
    End Function
End Class
