''' <summary>
''' Contract for an item that reports a name and an integer total.
''' </summary>
Public Interface INAreaTotalDetail
    Function GetName() As String
    Function GetTotal() As Integer
End Interface
