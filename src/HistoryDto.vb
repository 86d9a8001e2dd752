''' <summary>
''' Holds one row from HistoryDao.Find, with property names matching the query's column aliases, and
''' any nulls already replaced by 0 or a space.
''' </summary>
Public Class HistoryDto
    Public Property S_DATE As Integer
    Public Property TENPO As Integer
    Public Property REGNO As Integer
    Public Property DENP As Integer
    Public Property GYO As Integer
    Public Property JAN As Long
    Public Property TAXKUBN As Integer
    Public Property KOSU As Decimal
    Public Property SNM As String
    Public Property URKIN As Decimal
    Public Property URKINS As Decimal
End Class
