''' <summary>
''' Holds a customer's code, name, phone, postal code and address lines, plus several numeric
''' fields. Each string property starts as an empty string rather than Nothing, and numeric ones
''' default to zero.
''' </summary>
Public Class KyakuModel
    Public Property Cd As Long
    Public Property Name As String = String.Empty
    Public Property Tel As String = String.Empty
    Public Property ZipCd As String = String.Empty
    Public Property Addr1 As String = String.Empty
    Public Property Addr2 As String = String.Empty
    Public Property Addr3 As String = String.Empty
    Public Property BaikaKubn As Integer
    Public Property KaisyaName As String = String.Empty
    Public Property TenpoName As String = String.Empty
    Public Property KFlg As Integer
    Public Property ULastDate As Integer
End Class
