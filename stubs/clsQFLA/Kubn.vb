' Replacement for the maker's clsQFLA library (not available): the line kinds, tax kinds and delivery kinds,
' their labels, the code/name pair for combo boxes and the marker interface of the total calculation.
Namespace clsQFLA

    ''' <summary>明細区分</summary>
    Public Enum MeisaiKubn
        入力なし = 0
        商品 = 1
        値引き = 4
        運賃 = 5
        電話注文 = 6
        出荷調整 = 7
        和 = 8
        摘要 = 9
        Syohin = 1
        NouhinR = 4
        UriageR = 5
        Tyu = 9
    End Enum

    ''' <summary>消費税区分</summary>
    Public Enum TaxKubn
        外税 = 0
        内税 = 1
        非課税 = 2
    End Enum

    ''' <summary>配送区分（表示名は ToJText）</summary>
    Public Enum HSKubn
        なし = 0
        配送 = 1
        店渡し = 2
    End Enum

    Public Module MeisaiKubnExtension

        ''' <summary>入力できる明細区分か（1:商品 4:値引 5:運賃 9:摘要）</summary>
        <Runtime.CompilerServices.Extension>
        Public Function IsKubnEnabled(ByVal kubn As MeisaiKubn) As Boolean
            Select Case kubn
                Case MeisaiKubn.商品, MeisaiKubn.値引き, MeisaiKubn.運賃, MeisaiKubn.摘要
                    Return True
                Case Else
                    Return False
            End Select
        End Function

        ''' <summary>区分の案内文字（例 "1:商品"）</summary>
        <Runtime.CompilerServices.Extension>
        Public Function ToKubnLabel(ByVal kubn As MeisaiKubn) As String
            Select Case kubn
                Case MeisaiKubn.商品 : Return "1:商品"
                Case MeisaiKubn.値引き : Return "4:値引"
                Case MeisaiKubn.運賃 : Return "5:運賃"
                Case MeisaiKubn.摘要 : Return "9:摘要"
                Case Else : Return CInt(kubn) & ":" & kubn.ToString()
            End Select
        End Function

    End Module

    ''' <summary>コンボボックス用のコードと名称</summary>
    Public Class CodeNameItem(Of TCd, TName)
        Public ReadOnly Property Cd As TCd
        Public ReadOnly Property Name As TName

        Public Sub New(ByVal kubn As TaxKubn)
            Cd = DirectCast(CObj(CInt(kubn)), TCd)
            Name = DirectCast(CObj(kubn.ToString()), TName)
        End Sub
    End Class

    ''' <summary>合計計算の対象になる明細（メンバーなし。TotalCalculator は遅延バインディングで読む）</summary>
    Public Interface ITotalCalculable
    End Interface

End Namespace
