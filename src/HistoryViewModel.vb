''' <summary>
''' Holds a narrower set of history fields than HistoryDto, for display.
''' </summary>
Public Class HistoryViewModel
    Public Property SDate As Integer
    Public Property Jan As Long
    Public Property SyohnNm As String
    Public Property Kosu As Decimal
    Public Property Urkin As Decimal
End Class
