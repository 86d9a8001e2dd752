' Replacement for the maker's clsQFLA library (not available): the master readers (DAOs) for products,
' departments, names, customers, the system row, price-class rates and the item-number search.
Imports clsCommDB
Imports clsQFLA.Extensions

Namespace clsQFLA

    ''' <summary>商品マスタ</summary>
    Public Class SyohnDao
        Private ReadOnly _commDB As mclsCommDB
        Private ReadOnly _syohnTenpoLock As Integer

        ''' <param name="syohnTenpoLock">名称マスタ 999/40 の値。0 以外: 指定店舗の行だけ、0: 指定店舗の行が無ければ他店舗の行</param>
        Public Sub New(ByVal commDB As mclsCommDB, ByVal syohnTenpoLock As Integer)
            _commDB = commDB
            _syohnTenpoLock = syohnTenpoLock
        End Sub

        Public Function Find(ByVal tenpo As Integer, ByVal jan As Long) As clsSYOHN.mclsSYOHN.Data?
            Dim strSQL As String = " SELECT UKIN AS mdecUKIN, UKINS AS mdecUKINS, DKIN AS mdecDKIN, DKINS AS mdecDKINS," &
                                   " TEIKA AS mdecTEIKA, IRISUU AS mdecIRISUU, ZKOSU AS mdecZKOSU, DELDATE AS mintDELDATE," &
                                   " BUMON AS mintBUMON, URITAX AS mintURITAX, COLONO AS mintCOLONO, SIZENO AS mintSIZENO," &
                                   " TANI AS mintTANI, SETKUB AS mintSETKUB, SIIRE AS mintSIIRE, MAKER AS mintMAKER," &
                                   " ITAK AS mintITAK, KISETU AS mintKISETU, NM AS mstrNM, HINBAN AS mstrHINBAN," &
                                   " COLOR AS mstrCOLOR, SSIZE AS mstrSSIZE, OPEN1 AS mstrOPEN1" &
                                   " FROM SYOHN" &
                                   " WHERE KAISYA = @p0 AND JAN = @p1 AND (TENPO = @p2 OR @p3 = 0)" &
                                   " ORDER BY CASE WHEN TENPO = @p2 THEN 0 ELSE 1 END, TENPO" &
                                   " LIMIT 1"
            Return _commDB.fncFindFirst(Of clsSYOHN.mclsSYOHN.Data)(strSQL, CInt(_commDB.Xml初期設定.Xml会社), jan, tenpo, _syohnTenpoLock)
        End Function
    End Class

    ''' <summary>部門マスタ</summary>
    Public Class BumonDao
        Private ReadOnly _commDB As mclsCommDB

        Public Sub New(ByVal commDB As mclsCommDB)
            _commDB = commDB
        End Sub

        Public Function Find(ByVal bumon As Integer) As clsBUMON.mclsBUMON.Data?
            Dim strSQL As String = "SELECT CD AS mintCD, NM AS mstrNM, URITAX AS mintURITAX FROM BUMON WHERE KAISYA = @p0 AND CD = @p1"
            Return _commDB.fncFindFirst(Of clsBUMON.mclsBUMON.Data)(strSQL, CInt(_commDB.Xml初期設定.Xml会社), bumon)
        End Function
    End Class

    ''' <summary>名称マスタ</summary>
    Public Class SnameDao
        Private ReadOnly _commDB As mclsCommDB

        Public Sub New(ByVal commDB As mclsCommDB)
            _commDB = commDB
        End Sub

        Public Function Find(ByVal main As Integer, ByVal lngSub As Long) As clsSNAME.mclsSNAME.Data?
            Dim strSQL As String = "SELECT KAISYA AS mintKAISYA, MAIN AS mintMAIN, SUB AS mlngSUB, NM AS mstrNM," &
                                   " VALUE1 AS mdecVALUE1, VALUE2 AS mdecVALUE2" &
                                   " FROM SNAME WHERE KAISYA = @p0 AND MAIN = @p1 AND SUB = @p2"
            Return _commDB.fncFindFirst(Of clsSNAME.mclsSNAME.Data)(strSQL, CInt(_commDB.Xml初期設定.Xml会社), main, lngSub)
        End Function
    End Class

    ''' <summary>顧客マスタ</summary>
    Public Class KmfDao
        Private ReadOnly _commDB As mclsCommDB

        Public Sub New(ByVal commDB As mclsCommDB)
            _commDB = commDB
        End Sub

        Public Function FindByCd(ByVal ccd As Long) As clsKMF.mclsKMF.Data?
            Dim strSQL As String = "SELECT CCD AS mlngCCD, NM AS mstrNM, TEL AS mstrTEL, ZIPCD AS mstrZIPCD," &
                                   " ADDR1 AS mstrADDR1, ADDR2 AS mstrADDR2, ADDR3 AS mstrADDR3," &
                                   " UKAICD AS mstrUKAICD, UTENCD AS mstrUTENCD, UTORICD AS mstrUTORICD," &
                                   " UKAINM AS mstrUKAINM, UTENNM AS mstrUTENNM," &
                                   " BKKUBN AS mintBKKUBN, KFLG AS mintKFLG, ULASTDATE AS mintULASTDATE" &
                                   " FROM KMF WHERE KAISYA = @p0 AND CCD = @p1"
            Return _commDB.fncFindFirst(Of clsKMF.mclsKMF.Data)(strSQL, CInt(_commDB.Xml初期設定.Xml会社), ccd)
        End Function
    End Class

    ''' <summary>システムマスタ</summary>
    Public Class SystmDao
        Private ReadOnly _commDB As mclsCommDB

        Public Sub New(ByVal commDB As mclsCommDB)
            _commDB = commDB
        End Sub

        Public Function Find(ByVal kaisya As Integer) As clsSYSTM.mclsSYSTM.Data?
            Dim strSQL As String = "SELECT HASU AS mintHASU, NM AS mstrNM FROM SYSTM WHERE KAISYA = @p0"
            Return _commDB.fncFindFirst(Of clsSYSTM.mclsSYSTM.Data)(strSQL, kaisya)
        End Function
    End Class

    ''' <summary>売価区分別掛率マスタ</summary>
    Public Class SyrituDao
        Private ReadOnly _commDB As mclsCommDB

        Public Sub New(ByVal commDB As mclsCommDB)
            _commDB = commDB
        End Sub

        Public Function Find(ByVal jan As Long, ByVal baikaKubn As Integer) As clsSYRITU.mclsSYRITU.Data?
            Dim strSQL As String = "SELECT RITU AS mdecRITU, UKIN AS mdecUKIN, UKINS AS mdecUKINS" &
                                   " FROM SYRITU WHERE KAISYA = @p0 AND JAN = @p1 AND BAIKAKUBN = @p2"
            Return _commDB.fncFindFirst(Of clsSYRITU.mclsSYRITU.Data)(strSQL, CInt(_commDB.Xml初期設定.Xml会社), jan, baikaKubn)
        End Function
    End Class

    ''' <summary>品番検索の1件（frm品番選択に表示）</summary>
    Public Class HinbanDto
        Public Property lngJAN As Long
        Public Property strHINBAN As String
        Public Property strNM As String
        Public Property strCOLOR As String
        Public Property strSSIZE As String
    End Class

    ''' <summary>品番による商品検索（削除済の商品は除く。店舗の扱いは SyohnDao と同じ）</summary>
    Public Class HinbanDao
        Private ReadOnly _commDB As mclsCommDB
        Private ReadOnly _syohnTenpoLock As Integer

        Public Sub New(ByVal commDB As mclsCommDB, ByVal syohnTenpoLock As Integer)
            _commDB = commDB
            _syohnTenpoLock = syohnTenpoLock
        End Sub

        ''' <summary>品番が一致する商品（複数あれば JAN の若いもの）。無ければ Nothing</summary>
        Public Function Find(ByVal tenpo As Integer, ByVal hinban As String) As HinbanDto
            Return fncSelect(tenpo, "HINBAN = @p3", hinban).FirstOrDefault()
        End Function

        ''' <summary>品番が入力文字で始まる商品（JAN 順）</summary>
        Public Function SearchFor(ByVal tenpo As Integer, ByVal hinban As String) As IEnumerable(Of HinbanDto)
            Dim strLike As String = hinban.Replace("\", "\\").Replace("%", "\%").Replace("_", "\_") & "%"
            Return fncSelect(tenpo, "HINBAN LIKE @p3", strLike)
        End Function

        ' 指定店舗の行を優先して JAN ごとに1件
        Private Function fncSelect(ByVal tenpo As Integer, ByVal strWhere As String, ByVal strValue As String) As List(Of HinbanDto)
            Dim strSQL As String = "SELECT JAN AS lngJAN, HINBAN AS strHINBAN, NM AS strNM, COLOR AS strCOLOR, SSIZE AS strSSIZE" &
                                   " FROM SYOHN" &
                                   " WHERE KAISYA = @p0 AND (TENPO = @p1 OR @p2 = 0) AND DELDATE = 0 AND " & strWhere &
                                   " ORDER BY JAN, CASE WHEN TENPO = @p1 THEN 0 ELSE 1 END, TENPO"
            Dim lstData = _commDB.ExecuteQuery(Of HinbanDto)(strSQL, CInt(_commDB.Xml初期設定.Xml会社), tenpo, _syohnTenpoLock, strValue)
            Return lstData.GroupBy(Function(x) x.lngJAN).Select(Function(g) g.First()).ToList()
        End Function
    End Class

End Namespace
