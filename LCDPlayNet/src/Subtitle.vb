' Scrolling marquee control that moves the label lblText horizontally on a timer. A one-shot timer
' calls CheckLabelLocation on each tick and then restarts itself, so ticks never overlap.
' CheckLabelLocation marshals onto the UI thread, scrolls text that is wider than the control and
' wraps it around. Text that fits is centred by ReMove, which also runs on resize and after text
' or font changes. Scrolling begins only after Start is called and halts on StopTimer.
Imports System.ComponentModel

''' <summary>
''' 跑马灯控件
''' </summary>
''' <remarks></remarks>
Public Class Subtitle
    Private mTimer As New Timers.Timer(100)
    Private mUnload As Boolean

    Public Sub New()
        ' With AutoReset off, each tick fires once; mTimer_Elapsed restarts the timer, so a slow
        ' UI update delays the next tick instead of stacking ticks.
        mTimer.AutoReset = False
        AddHandler mTimer.Elapsed, AddressOf mTimer_Elapsed
        mTimer.Stop()
        Me.StepSize = 5

        InitializeComponent()
        mUnload = False
    End Sub

    <Category("自定义"), Description("刷新频率")> _
    Public Property Interval() As Double
        Get
            Return mTimer.Interval
        End Get
        Set(ByVal value As Double)
            ' Zero or negative values are ignored, so the previous interval stays in effect.
            If Not (value <= 0) Then
                mTimer.Interval = value
            End If
        End Set
    End Property
    Private _StepSize As Integer
    <Category("自定义"), Description("每次移动的像素值")> _
    Public Property StepSize() As Integer
        Set(ByVal value As Integer)
            _StepSize = value
        End Set
        Get
            Return _StepSize
        End Get
    End Property
    <Category("自定义"), Description("显示文本内容")> _
    Public Property LabelText() As String
        Get
            Return Me.lblText.Text
        End Get
        Set(ByVal value As String)
            lblText.Text = value
            ' Recentre immediately, because the new text may change the label width.
            ReMove()
        End Set
    End Property
    <Category("自定义"), Description("设置字体颜色")> _
    Public Property ForeColorEx() As System.Drawing.Color
        Get
            Return lblText.ForeColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            lblText.ForeColor = value

        End Set
    End Property
    <Category("自定义"), Description("设置背景颜色")> _
    Public Property BackColorEx() As System.Drawing.Color
        Get
            Return lblText.BackColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            lblText.BackColor = value
            Me.BackColor = value
        End Set
    End Property
    <Category("自定义"), Description("设置字体")> _
    Public Property FontEx() As System.Drawing.Font
        Get
            Return lblText.Font
        End Get
        Set(ByVal value As System.Drawing.Font)
            lblText.Font = value
            ReMove()
        End Set
    End Property
    Private Sub mTimer_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs)
        ' Exceptions are swallowed so that the Start call below still runs and scrolling continues
        ' after a failed tick.
        Try
            CheckLabelLocation()
        Catch ex As Exception

        End Try
        mTimer.Start()
    End Sub
    Public Sub CheckLabelLocation()
        ' Elapsed is raised on a thread-pool thread, so the call re-enters itself through Invoke
        ' on the control's UI thread.
        If lblText.InvokeRequired = True Then
            Me.Invoke(Sub() CheckLabelLocation())
            Exit Sub
        End If
        Dim iWidth As Integer = lblText.Width
        Dim iLeft As Integer = lblText.Left
        If iWidth > Me.Width Then
            iLeft = iLeft - Me.StepSize
            ' Wrap once the text has fully left the left edge. For example, with a 300px label, a
            ' 200px control and a 5px step, the left position goes 0, -5, … -300, then -305, which
            ' is below -300, so it jumps to 200.
            If iLeft < (0 - iWidth) Then
                iLeft = Me.Width
            End If
            lblText.Left = iLeft
        Else
            ' Text that fits but was left at or past the left edge by earlier scrolling is
            ' recentred.
            If iLeft < 0 Or iLeft = 0 Then
                Me.Invoke(Sub() ReMove())
            End If
        End If
    End Sub
    Public Sub Start()
        mTimer.Start()

    End Sub
    Public Sub StopTimer()
        mTimer.Stop()

    End Sub
    Private Sub Subtitle_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ReMove()
    End Sub
    Private Sub ReMove()
        lblText.Top = (Me.Height - lblText.Height) \ 2
        ' Text that is too wide starts flush left, from where CheckLabelLocation scrolls it.
        If lblText.Width > Me.Width Then
            lblText.Left = 0
            Exit Sub
        End If
        lblText.Left = (Me.Width - lblText.Width) \ 2
    End Sub

    Private Sub Subtitle_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        mUnload = True
        ' Closing the timer on dispose stops further ticks from invoking onto a disposed control.
        mTimer.Close()

    End Sub
End Class
