''' <summary>
''' The database connection settings that frmLogin keeps and FrmDBSetting edits. CheckType is a
''' DBLogMode: 1 Windows authentication, 2 SQL Server authentication.
''' </summary>
Public Class DBDetail
    Public Property DBName As String
    Public Property CheckType As Integer
    Public Property User As String
    Public Property Password As String
    Public Property ServerIP As String
End Class
