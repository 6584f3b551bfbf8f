''' <summary>
''' One area of AreaList: its doors (DTotal, from AreaListOfDoor) for the console, and the number of
''' people inside (Total) for the TV display.
''' </summary>
Public Class AreaDetail
    Implements INAreaTotalDetail

    Public Property AreaID As Integer
    Public Property AreaName As String
    Public Property DTotal As Integer
    Public Property Total As Integer

    Public Function GetName() As String Implements INAreaTotalDetail.GetName
        Return AreaName
    End Function

    Public Function GetTotal() As Integer Implements INAreaTotalDetail.GetTotal
        Return Total
    End Function
End Class
