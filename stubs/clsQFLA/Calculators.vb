' Replacement for the maker's clsQFLA library (not available): rounding by the rounding mode, tax by the rate of
' the tax master (TAXMF) on the slip date, and the slip totals over the entered lines.
Imports clsCommDB
Imports clsQFLA.Extensions

Namespace clsQFLA

    ''' <summary>端数処理</summary>
    Public Class Rounding

        ''' <param name="digits">小数点以下の桁数</param>
        ''' <param name="mode">1:切上 2:四捨五入 3:切捨（切上・切捨は 0 から遠く／近く）、その他は四捨五入</param>
        Public Function Round(ByVal value As Decimal, ByVal digits As Integer, ByVal mode As Integer) As Decimal
            Dim decScale As Decimal = 1D
            For i As Integer = 1 To digits
                decScale *= 10D
            Next

            Dim decValue As Decimal = value * decScale
            Select Case mode
                Case 1
                    decValue = If(decValue >= 0, Math.Ceiling(decValue), Math.Floor(decValue))
                Case 3
                    decValue = Math.Truncate(decValue)
                Case Else
                    decValue = Math.Round(decValue, MidpointRounding.AwayFromZero)
            End Select
            Return decValue / decScale
        End Function

    End Class

    ''' <summary>消費税計算（売上日の税率、部門が非課税なら税なし）</summary>
    Public Class TaxCalculator
        Private ReadOnly _commDB As mclsCommDB
        Private ReadOnly _hasu As Integer
        Private ReadOnly _decRitu As Decimal
        Private ReadOnly _rounding As New Rounding

        Private Class TaxmfRow
            Public RITU As Decimal
        End Class

        ''' <param name="hasu">端数処理（1:切上 2:四捨五入 3:切捨）</param>
        ''' <param name="sDate">売上日 yyyyMMdd（この日以前で最新の税率を使う）</param>
        Public Sub New(ByVal commDB As mclsCommDB, ByVal hasu As Integer, ByVal sDate As Integer)
            _commDB = commDB
            _hasu = hasu
            Dim strSQL As String = "SELECT RITU FROM TAXMF WHERE KAISYA = @p0 AND TDATE <= @p1 ORDER BY TDATE DESC LIMIT 1"
            Dim lstRow = commDB.ExecuteQuery(Of TaxmfRow)(strSQL, CInt(commDB.Xml初期設定.Xml会社), sDate).ToList()
            If lstRow.Count > 0 Then _decRitu = lstRow(0).RITU
        End Sub

        ''' <summary>税抜単価 → 税込単価</summary>
        Public Function GetPriceWithTax(ByVal price As Decimal, ByVal bumon As Integer) As Decimal
            If fncIs非課税(bumon) Then Return price
            Return _rounding.Round(price * (100 + _decRitu) / 100, 2, _hasu)
        End Function

        ''' <summary>税込単価 → 税抜単価</summary>
        Public Function GetPriceWithoutTax(ByVal price As Decimal, ByVal bumon As Integer) As Decimal
            If fncIs非課税(bumon) Then Return price
            Return _rounding.Round(price * 100 / (100 + _decRitu), 2, _hasu)
        End Function

        ''' <summary>税抜額にかかる税（円）</summary>
        Friend Function GetExcludingTax(ByVal amount As Decimal) As Decimal
            Return _rounding.Round(amount * _decRitu / 100, 0, _hasu)
        End Function

        ''' <summary>税込額に含まれる税（円）</summary>
        Friend Function GetIncludingTax(ByVal amount As Decimal) As Decimal
            Return _rounding.Round(amount * _decRitu / (100 + _decRitu), 0, _hasu)
        End Function

        Private Function fncIs非課税(ByVal bumon As Integer) As Boolean
            Dim udtBumon As clsBUMON.mclsBUMON.Data? = New BumonDao(_commDB).Find(bumon)
            Return udtBumon.HasValue AndAlso udtBumon.Value.mintURITAX = TaxKubn.非課税
        End Function
    End Class

    ''' <summary>伝票合計（明細の Kubn, TaxKubn, Urkei, Kosu, Dkin を遅延バインディングで読む）</summary>
    Public Class TotalCalculator
        ''' <summary>売上額合計（全明細の Urkei）</summary>
        Public ReadOnly Property SubtotalAmount As Decimal
        ''' <summary>外税明細の売上額合計</summary>
        Public ReadOnly Property ExcludedAmount As Decimal
        ''' <summary>内税明細の売上額合計</summary>
        Public ReadOnly Property IncludedAmount As Decimal
        ''' <summary>外税額</summary>
        Public ReadOnly Property ExcludingTax As Decimal
        ''' <summary>内税額</summary>
        Public ReadOnly Property IncludingTax As Decimal
        ''' <summary>税込合計（売上額合計 + 外税額）</summary>
        Public ReadOnly Property TotalAmount As Decimal
        ''' <summary>粗利（売上額合計 - Σ 原価 × 数量）</summary>
        Public ReadOnly Property GrossProfit As Decimal

        Public Sub New(ByVal lines As IEnumerable(Of ITotalCalculable), ByVal taxCalculator As TaxCalculator)
            Dim decCost As Decimal = 0

            For Each line As Object In lines
                Dim decUrkei As Decimal = CDec(line.Urkei)
                _SubtotalAmount += decUrkei
                decCost += CDec(line.Dkin) * CDec(line.Kosu)

                ' 税の按分（ResetURKEI）と同じく 商品・値引・運賃 の明細だけ
                Select Case CInt(line.Kubn)
                    Case MeisaiKubn.Syohin, MeisaiKubn.NouhinR, MeisaiKubn.UriageR
                        Select Case CInt(line.TaxKubn)
                            Case TaxKubn.外税 : _ExcludedAmount += decUrkei
                            Case TaxKubn.内税 : _IncludedAmount += decUrkei
                        End Select
                End Select
            Next

            _ExcludingTax = taxCalculator.GetExcludingTax(_ExcludedAmount)
            _IncludingTax = taxCalculator.GetIncludingTax(_IncludedAmount)
            _TotalAmount = _SubtotalAmount + _ExcludingTax
            _GrossProfit = _SubtotalAmount - decCost
        End Sub
    End Class

End Namespace
