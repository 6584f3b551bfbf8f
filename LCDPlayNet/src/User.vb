''' <summary>
''' An operator of the UserList table; the login list shows its name (Text).
''' </summary>
Public Class User
    Public Property UserID As Integer
    Public Property UserName As String
    Public Property UserPassword As String
    Public Property Question As String
    Public Property Answer As String
    Public Property Popedom As String

    Public ReadOnly Property Text As String
        Get
            Return UserName
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return UserName
    End Function
End Class
