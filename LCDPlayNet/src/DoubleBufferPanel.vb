' A panel control that turns on double-buffered user painting in both constructors to reduce
' flicker. When Round is true, OnPaint skips the base painting and fills an antialiased rounded
' outline with the Back colour. That outline is inset by Margin and its corner size comes from
' MatrixRound. Setting Back or MatrixRound repaints at once, and every resize repaints too.
' Setting Round takes effect only at the next repaint.
Partial Class DoubleBufferPanel

    ''' <summary>
    ''' Corner size in pixels, handed to CreateRound as its radius argument; 8 unless MatrixRound is
    ''' set.
    ''' </summary>
    Private mMatrixRound As Integer = 8
    Public Sub New()

        ' 此调用是 Windows 窗体设计器所必需的。
        InitializeComponent()

        ' 在 InitializeComponent() 调用之后添加任何初始化。
        IniDoubleBuffer()
    End Sub

    ''' <summary>
    ''' UserPaint together with AllPaintingInWmPaint makes OnPaint do all drawing without a separate
    ''' background-erase pass; both constructors call this after InitializeComponent.
    ''' </summary>
    Private Sub IniDoubleBuffer()
        Me.DoubleBuffered = True
        Me.SetStyle(ControlStyles.UserPaint, True)
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        Me.SetStyle(ControlStyles.DoubleBuffer, True)
    End Sub
    Public Sub New(ByVal container As System.ComponentModel.IContainer)

        ' 支持在 Windows 窗体设计器中轻松销毁
        container.Add(Me)

        ' 此调用是 Windows 窗体设计器所必需的。
        InitializeComponent()

        ' 在 InitializeComponent() 调用之后添加任何初始化。
        IniDoubleBuffer()
    End Sub


    Public Property Back As Color
        Get
            Return mBack
        End Get
        Set(ByVal value As Color)
            ' Color.Empty is mapped to the default control colour so the fill brush never receives
            ' it through this setter; until the setter runs, mBack still holds the default Color
            ' value.
            If value = Color.Empty Then
                mBack = Control.DefaultBackColor
            Else
                mBack = value
            End If
            Refresh()
        End Set
    End Property
    Private mBack As Color

    Public Property MatrixRound As Integer
        Get
            Return mMatrixRound
        End Get
        Set(ByVal value As Integer)
            mMatrixRound = value
            Refresh()
        End Set
    End Property

    Public Property Round As Boolean
        Get
            Return _Round
        End Get
        Set(ByVal value As Boolean)
            _Round = value
        End Set
    End Property
    Private _Round As Boolean

    ''' <summary>
    ''' Traces a closed outline clockwise from the top edge, and GraphicsPath joins each segment to
    ''' the next. Each corner arc sits in a radius-by-radius box, so radius 8 yields corners that
    ''' curve over 4 pixels. The -1 offsets push the top and left edges one pixel outward.
    ''' </summary>
    Private Function CreateRound(ByVal rect As Rectangle, ByVal radius As Integer) As System.Drawing.Drawing2D.GraphicsPath

        Dim Path As New System.Drawing.Drawing2D.GraphicsPath
        Path.AddLine(rect.Left + radius - 1, rect.Top - 1, rect.Right - radius, rect.Top - 1)
        Path.AddArc(rect.Right - radius, rect.Top - 1, radius, radius, 270, 90)
        Path.AddLine(rect.Right, rect.Top + radius, rect.Right, rect.Bottom - radius)
        Path.AddArc(rect.Right - radius, rect.Bottom - radius, radius, radius, 0, 90)
        Path.AddLine(rect.Right - radius, rect.Bottom, rect.Left + radius, rect.Bottom)
        Path.AddArc(rect.Left - 1, rect.Bottom - radius, radius, radius, 90, 90)
        Path.AddLine(rect.Left - 1, rect.Top + radius, rect.Left - 1, rect.Bottom - radius)
        Path.AddArc(rect.Left - 1, rect.Top - 1, radius, radius, 180, 90)

        Return Path

    End Function

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        ' In this branch MyBase.OnPaint is not called, so Paint event handlers do not run; e.g. a
        ' 200x100 panel with Margin 3 on every side fills the rectangle (3,3,194,94).
        If Round Then


            Dim lWidth = Me.Width - Margin.Left - Margin.Right
            Dim lHeight = Me.Height - Margin.Top - Margin.Bottom
            Dim rect As New Rectangle(Margin.Left, Margin.Top, lWidth, lHeight)
            Dim mPath = CreateRound(rect, mMatrixRound)
            e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
            'Fill
            e.Graphics.FillPath(New SolidBrush(mBack), mPath)

        Else
            MyBase.OnPaint(e)

        End If
    End Sub

    Protected Overrides Sub OnResize(ByVal eventargs As System.EventArgs)
        MyBase.OnResize(eventargs)
        ' Forces a repaint so the rounded shape is rebuilt for the new size.
        MyBase.Refresh()
    End Sub

End Class
