Imports clsCommDB
Imports clsQFLA.Extensions

''' <summary>
''' 出荷伝票 (HTTZM: 1行1明細、見出しは各行に繰り返し)。売上に引き継がれたもの (URDATE &lt;&gt; 0) と
''' 削除されたものは対象外。
''' </summary>
Public Class clsHTTZM

    ''' <summary>
    ''' Identifies one shipment slip. The field names match the column aliases selected in
    ''' fncGetKeys.
    ''' </summary>
    Public Structure T_Key
        Public intKAISYA As Integer
        Public intTENPO As Integer
        Public intS_DATE As Integer
        Public intSEQ As Integer
    End Structure

    ''' <summary>
    ''' One product line with its quantity, summed over all rows that carry the same JAN.
    ''' </summary>
    Public Structure Data_M
        Public lngJAN As Long
        Public decKOSU As Decimal
    End Structure

    ''' <summary>
    ''' Set only when a slip-number lookup finds a key. When none is found, it keeps its earlier
    ''' value.
    ''' </summary>
    Public gudtKey As T_Key
    ''' <summary>
    ''' Replaced by a new list on every read, and left empty when no key matches.
    ''' </summary>
    Public glstData As New List(Of Data_M)

    Private mobjCommDB As mclsCommDB

    Public Sub New(ByVal commDB As mclsCommDB)
        mobjCommDB = commDB
    End Sub

    ''' <summary>伝票番号の出荷伝票の数 (キー単位)</summary>
    Public Function CheckSEQ(ByVal intDenp As Integer, ByVal intKubn As Integer) As Integer
        ' Counts distinct keys, not rows. A number shared by two slips returns 2.
        Return fncGetKeys(intDenp, intKubn).Count
    End Function

    ''' <summary>伝票番号の出荷伝票を gudtKey に置き、その JAN 別数量を glstData に読む</summary>
    Public Sub GetJanKosu_ByDenp(ByVal intDenp As Integer, ByVal intKubn As Integer)
        Dim lstKey = fncGetKeys(intDenp, intKubn)
        glstData = New List(Of Data_M)
        If lstKey.Count = 0 Then Exit Sub
        ' Takes the first key: the latest S_DATE, then the lowest TENPO and SEQ.
        gudtKey = lstKey(0)
        GetJanKosu_ByKey(gudtKey, intKubn)
    End Sub

    ''' <summary>キーの出荷伝票の JAN 別数量 (合計) を glstData に読む</summary>
    Public Sub GetJanKosu_ByKey(ByVal udtKey As T_Key, ByVal intKubn As Integer)
        Dim sql As String
        sql = " SELECT JAN AS lngJAN, SUM(KOSU) AS decKOSU"
        sql += " FROM HTTZM"
        sql += " WHERE KAISYA = @p0 AND S_DATE = @p1 AND TENPO = @p2 AND SEQ = @p3 AND KUBN = @p4"
        ' JAN > 0 leaves out lines without a product code.
        sql += "   AND JAN > 0 AND URDATE = 0 AND DELDATE = 0"
        sql += " GROUP BY JAN"
        sql += " ORDER BY MIN(GYO)"
        With udtKey
            glstData = mobjCommDB.ExecuteQuery(Of Data_M)(sql, .intKAISYA, .intS_DATE, .intTENPO, .intSEQ, intKubn).ToList
        End With
    End Sub

    Private Function fncGetKeys(ByVal intDenp As Integer, ByVal intKubn As Integer) As List(Of T_Key)
        Dim sql As String
        sql = " SELECT DISTINCT KAISYA AS intKAISYA, TENPO AS intTENPO, S_DATE AS intS_DATE, SEQ AS intSEQ"
        sql += " FROM HTTZM"
        sql += " WHERE KAISYA = @p0 AND DENP = @p1 AND KUBN = @p2 AND URDATE = 0 AND DELDATE = 0"
        sql += " ORDER BY intS_DATE DESC, intTENPO, intSEQ"
        ' The company code comes from the XML settings, converted with CInt.
        Return mobjCommDB.ExecuteQuery(Of T_Key)(sql, CInt(mobjCommDB.Xml初期設定.Xml会社), intDenp, intKubn).ToList
    End Function

End Class
