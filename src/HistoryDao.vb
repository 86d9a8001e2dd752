' Reads one customer's line history for a date range from URTZM, takes each line's SNM from a left
' join on JUTZT, and returns the rows mapped to HistoryDto. The company code is read once in the
' constructor from the shared mclsCommDB settings, and it limits every Find query.
Imports clsCommDB
Imports clsQFLA.Extensions

Public Class HistoryDao
    Private _commDB As mclsCommDB
    Private _kaisya As Integer
    Public Sub New(commDB As mclsCommDB)
        _commDB = commDB
        _kaisya = CInt(_commDB.Xml初期設定.Xml会社)
    End Sub

    Public Function Find(kyaku As Long, dateFrom As Integer, dateTo As Integer) As IEnumerable(Of HistoryDto)
        Dim sql As String

        sql = " SELECT"
        sql += "   URTZM.S_DATE"
        sql += "   , URTZM.TENPO"
        sql += "   , URTZM.REGNO"
        sql += "   , URTZM.DENP"
        sql += "   , URTZM.GYO"
        ' NVL replaces nulls with 0 or a space so each value fits its non-nullable DTO property,
        ' and SNM is null whenever no JUTZT row matches.
        sql += "   , NVL(URTZM.JAN, 0) AS JAN"
        sql += "   , NVL(URTZM.TAXKUBN, 0) AS TAXKUBN"
        sql += "   , NVL(URTZM.KOSU, 0) AS KOSU"
        sql += "   , NVL(JUTZT.SNM, ' ') AS SNM"
        sql += "   , NVL(URTZM.URKIN, 0) AS URKIN"
        sql += "   , NVL(URTZM.URKINS, 0) AS URKINS"
        sql += " FROM"
        sql += "   URTZM"
        sql += "   LEFT JOIN JUTZT"
        sql += "     ON ("
        sql += "       JUTZT.KAISYA = URTZM.KAISYA"
        sql += "       AND JUTZT.S_DATE = URTZM.S_DATE"
        sql += "       AND JUTZT.TENPO = URTZM.TENPO"
        sql += "       AND JUTZT.SEQ = URTZM.DENP"
        sql += "       AND JUTZT.GYO = URTZM.GYO"
        sql += "     )"
        sql += " WHERE"
        sql += "   URTZM.KAISYA = " & _kaisya
        sql += "   AND URTZM.KYAKU = " & kyaku
        ' BETWEEN includes both ends, so passing the same value for dateFrom and dateTo selects a
        ' single S_DATE.
        sql += "   AND URTZM.S_DATE BETWEEN " & dateFrom & " AND " & dateTo
        sql += "   AND URTZM.JAN > 0"
        sql += "   AND URTZM.BGYO = 0"
        sql += "   AND URTZM.DELDATE = 0"
        sql += " ORDER BY S_DATE DESC, DENP DESC, GYO"

        Return _commDB.ExecuteQuery(Of HistoryDto)(sql)
    End Function

End Class
