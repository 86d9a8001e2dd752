' Replacement for the maker's clsQFLA library (not available): the order slip and its lines (JucyuDenp,
' JucyuDetail) and JucyuService, which reads orders from JYTZM (one row per line, header repeated).
Imports clsCommDB
Imports clsQFLA.Extensions

Namespace clsQFLA

    ''' <summary>受注明細（JYTZM の 1 行）</summary>
    Public Class JucyuDetail
        Public MeisaiKubn As MeisaiKubn
        Public intTENPO, intGYO, intTAXKUBN, intBUMON, intTANI As Integer
        Public lngJAN As Long
        Public decKOSU, decDEKOSU, decRITU, decIRISUU, decTEIKA As Decimal
        Public decURKIN, decURKINS, decURKEN, decURKES, decDKIN, decDKINS As Decimal
        Public strHINBAN, strCOLONAME, strSIZENAME, strTANINM, strOPEN1, strMEMO1, strSNM As String
    End Class

    ''' <summary>受注伝票（明細は LoadDetails で読む）</summary>
    Public Class JucyuDenp
        Public SDate, Tenpo, SeqNo, Kubn, DDate, HSKubn As Integer
        Public Kyaku, Tanto, ReceiveTanto As Long
        Public Details As New List(Of JucyuDetail)

        Public ReadOnly Property Count As Integer
            Get
                Return Details.Count
            End Get
        End Property

        Public Sub LoadDetails(ByVal commDB As mclsCommDB)
            ' 列名は接頭辞を除いた大文字（decKOSU → KOSU）
            Dim cols = Split("intTENPO intGYO intTAXKUBN intBUMON intTANI lngJAN decKOSU decDEKOSU decRITU decIRISUU decTEIKA decURKIN " &
                             "decURKINS decURKEN decURKES decDKIN decDKINS strHINBAN strCOLONAME strSIZENAME strTANINM strOPEN1 strMEMO1 strSNM")
            Details = commDB.ExecuteQuery(Of JucyuDetail)(
                "SELECT MEISAIKUBN AS MeisaiKubn, " & String.Join(", ", cols.Select(Function(m) m.Substring(3).ToUpper() & " AS " & m)) &
                " FROM JYTZM WHERE KAISYA = @p0 AND S_DATE = @p1 AND TENPO = @p2 AND SEQ = @p3 AND DELDATE = 0 ORDER BY GYO",
                CInt(commDB.Xml初期設定.Xml会社), SDate, Tenpo, SeqNo).ToList()
        End Sub
    End Class

    Public Class JucyuService
        Private ReadOnly _commDB As mclsCommDB

        Public Sub New(ByVal commDB As mclsCommDB)
            _commDB = commDB
        End Sub

        ''' <summary>受注伝票を明細付きで読む。無いときは明細 0 行（Count = 0）の伝票</summary>
        Public Function GetData(ByVal sDate As Integer, ByVal tenpo As Integer, ByVal seq As Integer) As JucyuDenp
            Dim denp = Headers(" AND S_DATE = @p2 AND TENPO = @p3", seq, sDate, tenpo).FirstOrDefault()
            If denp Is Nothing Then Return New JucyuDenp With {.SDate = sDate, .Tenpo = tenpo, .SeqNo = seq}
            denp.LoadDetails(_commDB)
            Return denp
        End Function

        ''' <summary>受注一連番号の受注伝票（削除済みを除く、明細は読まない）</summary>
        Public Function GetDenpList(ByVal seq As Integer) As IEnumerable(Of JucyuDenp)
            Return Headers("", seq)
        End Function

        Private Function Headers(ByVal where As String, ByVal seq As Integer, ByVal ParamArray args() As Object) As List(Of JucyuDenp)
            Return _commDB.ExecuteQuery(Of JucyuDenp)(
                "SELECT S_DATE AS SDate, TENPO AS Tenpo, SEQ AS SeqNo, MAX(KUBN) AS Kubn, MAX(DDATE) AS DDate, MAX(HSKUBN) AS HSKubn," &
                " MAX(KYAKU) AS Kyaku, MAX(TANTO) AS Tanto, MAX(RCVTANTO) AS ReceiveTanto FROM JYTZM" &
                " WHERE KAISYA = @p0 AND SEQ = @p1 AND DELDATE = 0" & where & " GROUP BY S_DATE, TENPO, SEQ ORDER BY S_DATE, TENPO",
                New Object() {CInt(_commDB.Xml初期設定.Xml会社), seq}.Concat(args).ToArray()).ToList()
        End Function
    End Class

End Namespace
