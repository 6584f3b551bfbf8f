Partial Class frmLCDMain
    Inherits FrmDialogTemplet

    ''' <summary>
    ''' Grid cell editor for durations in whole seconds.
    ''' </summary>
    Private Class GridIntegerInputEditControlEx
        Inherits DevComponents.DotNetBar.SuperGrid.GridIntegerInputEditControl

        Public Sub New()
            ' Accepted range is 10 to 65535 seconds.
            MyBase.MaxValue = 65535
            MyBase.MinValue = 10
        End Sub

        ''' <summary>
        ''' Skips the base rendering and draws the value centered with a seconds suffix, so 30 shows
        ''' as "30秒".
        ''' </summary>
        Public Overrides Sub CellRender(g As Graphics)
            Dim bounds As Rectangle = MyBase.EditorCell.Bounds
            Using format As New StringFormat()
                format.LineAlignment = StringAlignment.Center
                format.Alignment = StringAlignment.Center
                g.DrawString(String.Format("{0}秒", MyBase.Value), Me.Font, Brushes.Black, bounds, format)
            End Using
        End Sub
    End Class

    ''' <summary>
    ''' Grid cell editor for long text, with wrapping and both scroll bars while editing.
    ''' </summary>
    Private Class GridMuchTextBoxEx
        Inherits DevComponents.DotNetBar.SuperGrid.GridTextBoxXEditControl

        Public Sub New()
            ' Must be multiline for the wrapping and scroll bars below to apply.
            Me.Multiline = True
            MyBase.ScrollBars = ScrollBars.Both
            MyBase.WordWrap = True
        End Sub

        ''' <summary>
        ''' Draws the text centered in the cell bounds; text that does not fit wraps and is clipped
        ''' to the cell.
        ''' </summary>
        Public Overrides Sub CellRender(g As Graphics)
            Using format As New StringFormat()
                format.LineAlignment = StringAlignment.Center
                format.Alignment = StringAlignment.Center
                g.DrawString(Me.Text, Me.Font, Brushes.Black, MyBase.EditorCell.Bounds, format)
            End Using
        End Sub
    End Class

    Private Class City
        Public CityID As Long
        Public CityName As String
        Public Province As String
        Public NamePY As String

        ''' <summary>
        ''' A Nothing name or province counts as empty with &amp;, so the separating space always
        ''' remains, e.g. "A B" or " B".
        ''' </summary>
        Public Overrides Function ToString() As String
            Return CityName & " " & Province
        End Function
    End Class
End Class
