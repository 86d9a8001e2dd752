' Replacement for the maker's clsQFLA library (not available): the sales slip and its lines (UriageDenp,
' UriageDetail, UriageDetailList), the shipment key (SyukkaDenp), the delivery-slip pages (DeliverySlip) and
' UriageService, which stores slips in URTZM (one row per line) / JUTZT (line names) and writes back orders.
Imports clsCommDB
Imports clsQFLA.Extensions
Imports MySqlConnector

Namespace clsQFLA

    ''' <summary>売上明細（URTZM の 1 行）</summary>
    Public Class UriageDetail
        Public MeisaiKubn As MeisaiKubn
        Public intKAISYA, intS_DATE, intTENPO, intREGNO, intKUBN, intDDATE, intDENP As Integer
        Public lngKYAKU, lngCCD, lngTANTO As Long
        Public strBUNRUICD, strDENPKUBN As String
        Public intNibSeq1 As Integer
        Public lngNibSeq2 As Long
        Public strTORINM, strEDI_SYA, strEDI_TEN As String
        Public intEDI_TORI_CD, intHSKUBN, intBGYO As Integer
        Public lngJAN As Long
        Public decKOSU, decRITU, decIRISUU, decHAKOSUU, decTEIKA As Decimal
        Public intTAXKUBN, intBUMON, intTANI, intMKUBN, intSIIRE, intMAKER, intITAK, intKISETU, intUTIME As Integer
        Public strHINBAN, strCOLONAME, strSIZENAME, strTANINM, strOPEN1, strSNM, strMEMO1, strMEMO2, strMEMO3 As String
        Public decDKIN, decDKINS, decUKIN, decUKINS, decURKIN, decURKINS As Decimal
        Public decDKEI, decDKEIS, decUKEI, decUKEIS, decURKEN, decURKES, decKEI, decZEI As Decimal
        Public intJytzSDate, intJytzSeqNo, intJytzGyo As Integer
        Public decJytzDekosu As Decimal

        ' 読み込んだ行の鍵（変更時に元の行を見つけるため）
        Friend mobjLoadKey As Object()
        Friend mstrLoadId As String
    End Class

    Public Class UriageDetailList
        Inherits List(Of UriageDetail)

        Public Sub New(ByVal details As List(Of UriageDetail))
            MyBase.New(details)
        End Sub
    End Class

    ''' <summary>売上伝票（ヘッダーと明細）</summary>
    Public Class UriageDenp
        Public SDate, Tenpo, RegNo, Kubn As Integer
        Public Kyaku, Ccd As Long
        Public DDate, Denp As Integer
        Public Tanto, ReceiveTanto As Long
        Public HSKubn, Tender As Integer
        Public Memo1, Memo2 As String
        Public ReceiveDate, ReceiveSeqNo As Integer
        Public BunruiCd, DenpKubn, NibSeq1 As Integer
        Public NibSeq2 As Long
        Public ToriNm, strEDI_SYA, strEDI_TEN As String
        Public intEDI_TORI_CD As Integer
        Public SubtotalAmount, Tax, TotalAmount As Decimal
        Public ReadOnly Details As New List(Of UriageDetail)

        Public ReadOnly Property Count As Integer
            Get
                Return Details.Count
            End Get
        End Property

        Public Sub New()
        End Sub

        ''' <summary>ヘッダー項目は先頭行から取る</summary>
        Public Sub New(ByVal sDate As Integer, ByVal tenpo As Integer, ByVal regNo As Integer, ByVal kubn As Integer, ByVal kyaku As Long,
                       ByVal ccd As Long, ByVal dDate As Integer, ByVal denp As Integer, ByVal details As UriageDetailList)
            Me.SDate = sDate : Me.Tenpo = tenpo : Me.RegNo = regNo : Me.Kubn = kubn
            Me.Kyaku = kyaku : Me.Ccd = ccd : Me.DDate = dDate : Me.Denp = denp
            If details Is Nothing OrElse details.Count = 0 Then Return
            Me.Details.AddRange(details)
            With details(0)
                Tanto = .lngTANTO
                HSKubn = .intHSKUBN
                Memo1 = .strMEMO2
                Memo2 = .strMEMO3
                BunruiCd = CInt(Val(.strBUNRUICD))
                DenpKubn = CInt(Val(.strDENPKUBN))
                NibSeq1 = .intNibSeq1
                NibSeq2 = .lngNibSeq2
                ToriNm = .strTORINM
                strEDI_SYA = .strEDI_SYA
                strEDI_TEN = .strEDI_TEN
                intEDI_TORI_CD = .intEDI_TORI_CD
                SubtotalAmount = .decKEI
                Tax = .decZEI
                TotalAmount = .decKEI + .decZEI
            End With
            Dim link = details.FirstOrDefault(Function(d) d.intJytzSeqNo > 0)
            If link IsNot Nothing Then
                ReceiveDate = link.intJytzSDate
                ReceiveSeqNo = link.intJytzSeqNo
            End If
        End Sub

        Public Sub SetTotalAmount(ByVal calculator As TotalCalculator)
            SubtotalAmount = calculator.SubtotalAmount
            Tax = calculator.ExcludingTax
            TotalAmount = calculator.TotalAmount
        End Sub
    End Class

    ''' <summary>取り込んだ出荷伝票の鍵（HTTZM）</summary>
    Public Class SyukkaDenp
        Public ReadOnly SDate, Tenpo, Seq As Integer

        Public Sub New(ByVal sDate As Integer, ByVal tenpo As Integer, ByVal seq As Integer)
            Me.SDate = sDate : Me.Tenpo = tenpo : Me.Seq = seq
        End Sub
    End Class

    ''' <summary>納品書 1 枚（伝票の明細 LinesPerPage 行ずつ）</summary>
    Public Class DeliverySlip
        Public Const LinesPerPage As Integer = 8
        Public Property Denp As UriageDenp
        Public Property Number As Integer
        Public Property Page As Integer
        Public Property Details As List(Of UriageDetail)
        Public Property AmountVisible As Boolean
        Public Property Amount As Decimal
    End Class

    Public Class UriageService
        ' 明細の項目（列名は接頭辞を除いた大文字: lngJAN → JAN、MeisaiKubn → MEISAIKUBN）
        Private Shared ReadOnly KeyMembers() As String = Split("intKAISYA intS_DATE intTENPO intREGNO intKUBN lngKYAKU lngCCD intDDATE intDENP")
        Private Shared ReadOnly LineMembers() As String = Split(
            "MeisaiKubn lngTANTO intHSKUBN strBUNRUICD strDENPKUBN intNibSeq1 lngNibSeq2 strTORINM strEDI_SYA strEDI_TEN " &
            "intEDI_TORI_CD intBGYO lngJAN decKOSU decRITU intTAXKUBN intBUMON strHINBAN strCOLONAME strSIZENAME decIRISUU " &
            "decHAKOSUU intTANI strTANINM decTEIKA strOPEN1 intMKUBN intSIIRE intMAKER intITAK intKISETU strMEMO1 strMEMO2 " &
            "strMEMO3 decDKIN decDKINS decUKIN decUKINS decURKIN decURKINS decDKEI decDKEIS decUKEI decUKEIS decURKEN decURKES " &
            "decKEI decZEI intUTIME")
        Private Shared ReadOnly ExtraCols() As String = Split("GYO TENDER RCVTANTO JYTZ_SDATE JYTZ_SEQNO JYTZ_GYO HTTZ_SDATE HTTZ_TENPO HTTZ_SEQ")

        ''' <summary>読込用の行（明細＋伝票単位の列）</summary>
        Private Class UriageRow
            Inherits UriageDetail
            Public GYO, TENDER As Integer
            Public RCVTANTO As Long
            Public JYTZ_SDATE, JYTZ_SEQNO, JYTZ_GYO, HTTZ_SDATE, HTTZ_TENPO, HTTZ_SEQ As Integer
        End Class

        Private ReadOnly _commDB As mclsCommDB
        Private ReadOnly _kaisya As Integer

        Public Sub New(ByVal commDB As mclsCommDB)
            _commDB = commDB
            _kaisya = CInt(commDB.Xml初期設定.Xml会社)
        End Sub

        Private Shared Function Col(ByVal member As String) As String
            Return If(member = "MeisaiKubn", "MEISAIKUBN", member.Substring(3).ToUpper())
        End Function

        ''' <summary>伝票の鍵の条件（@p0..@p8、顧客・得意先 0 は問わない、削除済みは除く）</summary>
        Private Shared Function KeyWhere(ByVal prefix As String) As String
            Return String.Format(" {0}KAISYA = @p0 AND {0}S_DATE = @p1 AND {0}TENPO = @p2 AND {0}REGNO = @p3 AND {0}KUBN = @p4" &
                                 " AND (@p5 = 0 OR {0}KYAKU = @p5) AND (@p6 = 0 OR {0}CCD = @p6) AND {0}DDATE = @p7" &
                                 " AND {0}DENP = @p8 AND {0}DELDATE = 0", prefix)
        End Function

        Private Function Key(ByVal sDate As Integer, ByVal tenpo As Integer, ByVal regNo As Integer, ByVal kubn As Integer,
                             ByVal kyaku As Long, ByVal ccd As Long, ByVal dDate As Integer, ByVal denp As Integer) As Object()
            Return New Object() {_kaisya, sDate, tenpo, regNo, kubn, kyaku, ccd, dDate, denp}
        End Function

        Private Function Load(ByVal k As Object()) As List(Of UriageRow)
            Dim sql = "SELECT " & String.Join(", ", KeyMembers.Concat(LineMembers).Select(Function(m) "U." & Col(m) & " AS " & m)) &
                      ", " & String.Join(", ", ExtraCols.Select(Function(c) "U." & c)) & ", COALESCE(J.SNM, '') AS strSNM" &
                      " FROM URTZM U LEFT JOIN JUTZT J ON J.KAISYA = U.KAISYA AND J.S_DATE = U.S_DATE AND J.TENPO = U.TENPO" &
                      " AND J.SEQ = U.DENP AND J.GYO = U.GYO WHERE" & KeyWhere("U.") & " ORDER BY U.GYO"
            Dim rows = _commDB.ExecuteQuery(Of UriageRow)(sql, k).ToList()
            For Each r In rows
                r.mobjLoadKey = New Object() {r.intKAISYA, r.intS_DATE, r.intTENPO, r.intREGNO, r.intKUBN, r.lngKYAKU, r.lngCCD, r.intDDATE, r.intDENP}
                r.mstrLoadId = String.Join("|", r.mobjLoadKey) & "|" & r.GYO
            Next
            Return rows
        End Function

        ''' <summary>伝票を読む。無いときは明細 0 行（Count = 0）の伝票</summary>
        Public Function GetData(ByVal sDate As Integer, ByVal tenpo As Integer, ByVal regNo As Integer, ByVal kubn As Integer,
                                ByVal kyaku As Long, ByVal ccd As Long, ByVal dDate As Integer, ByVal denp As Integer) As UriageDenp
            Dim rows = Load(Key(sDate, tenpo, regNo, kubn, kyaku, ccd, dDate, denp))
            If rows.Count = 0 Then Return New UriageDenp(sDate, tenpo, regNo, kubn, kyaku, ccd, dDate, denp, Nothing)

            Dim r0 = rows(0)
            Dim result = New UriageDenp(r0.intS_DATE, r0.intTENPO, r0.intREGNO, r0.intKUBN, r0.lngKYAKU, r0.lngCCD, r0.intDDATE, r0.intDENP,
                                        New UriageDetailList(rows.Cast(Of UriageDetail).ToList()))
            result.Tender = r0.TENDER
            result.ReceiveTanto = r0.RCVTANTO
            Dim link = rows.FirstOrDefault(Function(r) r.JYTZ_SEQNO > 0)
            If link IsNot Nothing Then
                result.ReceiveDate = link.JYTZ_SDATE
                result.ReceiveSeqNo = link.JYTZ_SEQNO
            End If
            Return result
        End Function

        ''' <summary>伝票番号の伝票（削除済みを除く）の一覧</summary>
        Public Function GetDenpList(ByVal denp As Integer) As IEnumerable(Of UriageDenp)
            Return DenpList("DENP", denp)
        End Function

        Public Function GetDenpListByNibseq1(ByVal nibSeq1 As Integer) As IEnumerable(Of UriageDenp)
            Return DenpList("NIBSEQ1", nibSeq1)
        End Function

        Private Function DenpList(ByVal column As String, ByVal value As Integer) As IEnumerable(Of UriageDenp)
            Return _commDB.ExecuteQuery(Of UriageDenp)(
                "SELECT DISTINCT S_DATE AS SDate, TENPO AS Tenpo, REGNO AS RegNo, KUBN AS Kubn, KYAKU AS Kyaku, CCD AS Ccd," &
                " DDATE AS DDate, DENP AS Denp FROM URTZM WHERE KAISYA = @p0 AND " & column & " = @p1 AND DELDATE = 0" &
                " ORDER BY S_DATE, TENPO, REGNO, KUBN, KYAKU, DDATE", _kaisya, value)
        End Function

        ''' <summary>新規登録（同じ鍵の伝票があれば置き換え）。shipment があればその出荷伝票を取込済みにする</summary>
        Public Sub UpdateOrCreateBy(ByVal sDate As Integer, ByVal tenpo As Integer, ByVal regNo As Integer, ByVal kubn As Integer,
                                    ByVal kyaku As Long, ByVal ccd As Long, ByVal dDate As Integer, ByVal denp As Integer,
                                    ByVal slip As UriageDenp, ByVal shipment As SyukkaDenp)
            Save(Key(sDate, tenpo, regNo, kubn, kyaku, ccd, dDate, denp), slip, shipment)
        End Sub

        ''' <summary>変更：伝票の行を新しい明細で置き換える</summary>
        Public Sub UpdateBy(ByVal sDate As Integer, ByVal tenpo As Integer, ByVal regNo As Integer, ByVal kubn As Integer,
                            ByVal kyaku As Long, ByVal ccd As Long, ByVal dDate As Integer, ByVal denp As Integer, ByVal slip As UriageDenp)
            Save(Key(sDate, tenpo, regNo, kubn, kyaku, ccd, dDate, denp), slip, Nothing)
        End Sub

        ''' <summary>削除：DELDATE を立て、受注の出荷数を戻し、出荷伝票の取込を外す</summary>
        Public Sub RemoveBy(ByVal sDate As Integer, ByVal tenpo As Integer, ByVal regNo As Integer, ByVal kubn As Integer,
                            ByVal kyaku As Long, ByVal ccd As Long, ByVal dDate As Integer, ByVal denp As Integer)
            Dim k = Key(sDate, tenpo, regNo, kubn, kyaku, ccd, dDate, denp)
            Dim olds = Load(k)
            _commDB.pfcGetSysdate()
            Using tx = _commDB.mcnnMate.BeginTransaction()
                For Each o In olds
                    TakeBack(tx, o)
                Next
                Exec(tx, "UPDATE URTZM SET DELDATE = @p9 WHERE" & KeyWhere(""), k.Concat({_commDB.mintSYSDATE}).ToArray())
                For Each o In olds.Where(Function(r) r.HTTZ_SEQ > 0)
                    Exec(tx, "UPDATE HTTZM SET URDATE = 0 WHERE KAISYA = @p0 AND S_DATE = @p1 AND TENPO = @p2 AND SEQ = @p3",
                         _kaisya, o.HTTZ_SDATE, o.HTTZ_TENPO, o.HTTZ_SEQ)
                Next
                tx.Commit()
            End Using
        End Sub

        Private Sub Save(ByVal k As Object(), ByVal slip As UriageDenp, ByVal shipment As SyukkaDenp)
            ' 旧行：この鍵の行と、明細の読込元の鍵の行（統一伝票の変更で鍵が変わったとき）
            Dim keys = {k}.Concat(slip.Details.Where(Function(d) d.mobjLoadKey IsNot Nothing).Select(Function(d) d.mobjLoadKey)) _
                          .GroupBy(Function(x) String.Join("|", x)).Select(Function(g) g.First()).ToList()
            Dim olds = keys.SelectMany(Function(x) Load(x)).GroupBy(Function(r) r.mstrLoadId).Select(Function(g) g.First()).ToList()
            Dim first = olds.FirstOrDefault()
            _commDB.pfcGetSysdate()

            Using tx = _commDB.mcnnMate.BeginTransaction()
                ' 受注の出荷数：受注明細に結び付いた行は画面が計算した値を書き、
                ' 旧伝票にあって同じ結び付きで残らなかった行はその数量を戻す（この順で）
                For Each d In slip.Details.Where(Function(x) x.intJytzSDate > 0 AndAlso x.intJytzSeqNo > 0 AndAlso x.intJytzGyo > 0)
                    Exec(tx, "UPDATE JYTZM SET DEKOSU = @p0 WHERE KAISYA = @p1 AND S_DATE = @p2 AND TENPO = @p3 AND SEQ = @p4 AND GYO = @p5",
                         d.decJytzDekosu, _kaisya, d.intJytzSDate, slip.Tenpo, d.intJytzSeqNo, d.intJytzGyo)
                Next
                For Each row In olds
                    If Not slip.Details.Any(Function(d) d.mstrLoadId = row.mstrLoadId AndAlso d.intJytzSDate = row.JYTZ_SDATE AndAlso
                                                d.intJytzSeqNo = row.JYTZ_SEQNO AndAlso d.intJytzGyo = row.JYTZ_GYO) Then TakeBack(tx, row)
                Next

                ' 旧行は物理削除（削除済みの行は残す）
                For Each x In keys
                    Exec(tx, "DELETE FROM URTZM WHERE" & KeyWhere(""), x)
                    Exec(tx, "DELETE FROM JUTZT WHERE KAISYA = @p0 AND S_DATE = @p1 AND TENPO = @p2 AND SEQ = @p8", x)
                Next
                Exec(tx, "DELETE FROM JUTZT WHERE KAISYA = @p0 AND S_DATE = @p1 AND TENPO = @p2 AND SEQ = @p3", _kaisya, slip.SDate, slip.Tenpo, slip.Denp)

                Dim httz As Object() = If(shipment IsNot Nothing, New Object() {shipment.SDate, shipment.Tenpo, shipment.Seq},
                                       If(first IsNot Nothing, New Object() {first.HTTZ_SDATE, first.HTTZ_TENPO, first.HTTZ_SEQ}, New Object() {0, 0, 0}))
                Dim cols = KeyMembers.Select(Function(m) Col(m)).Concat(ExtraCols).Concat(LineMembers.Select(Function(m) Col(m))).ToList()
                Dim sqlIns = "INSERT INTO URTZM (" & String.Join(", ", cols) & ") VALUES (" &
                             String.Join(", ", cols.Select(Function(c, i) "@p" & i)) & ")"
                Dim gyo = 0
                For Each d In slip.Details
                    gyo += 1
                    Dim values = New Object() {_kaisya, slip.SDate, slip.Tenpo, slip.RegNo, slip.Kubn, slip.Kyaku, slip.Ccd, slip.DDate, slip.Denp,
                                               gyo, slip.Tender, slip.ReceiveTanto, d.intJytzSDate, d.intJytzSeqNo, d.intJytzGyo}.Concat(httz) _
                                 .Concat(LineMembers.Select(Function(m) GetType(UriageDetail).GetField(m).GetValue(d))).ToArray()
                    Exec(tx, sqlIns, values)
                    Exec(tx, "INSERT INTO JUTZT (KAISYA, S_DATE, TENPO, SEQ, GYO, SNM) VALUES (@p0, @p1, @p2, @p3, @p4, @p5)",
                         _kaisya, slip.SDate, slip.Tenpo, slip.Denp, gyo, If(d.MeisaiKubn = MeisaiKubn.Tyu, d.strMEMO1, d.strSNM))
                Next

                If shipment IsNot Nothing Then
                    Exec(tx, "UPDATE HTTZM SET URDATE = @p4 WHERE KAISYA = @p0 AND S_DATE = @p1 AND TENPO = @p2 AND SEQ = @p3",
                         _kaisya, shipment.SDate, shipment.Tenpo, shipment.Seq, _commDB.mintSYSDATE)
                End If
                tx.Commit()
            End Using
        End Sub

        ''' <summary>受注明細に結び付いた行の数量を受注の出荷数から戻す</summary>
        Private Sub TakeBack(ByVal tx As MySqlTransaction, ByVal o As UriageRow)
            If o.JYTZ_SDATE = 0 OrElse o.JYTZ_SEQNO = 0 OrElse o.JYTZ_GYO = 0 Then Return
            Exec(tx, "UPDATE JYTZM SET DEKOSU = DEKOSU - @p0 WHERE KAISYA = @p1 AND S_DATE = @p2 AND TENPO = @p3 AND SEQ = @p4 AND GYO = @p5",
                 o.decKOSU, _kaisya, o.JYTZ_SDATE, o.intTENPO, o.JYTZ_SEQNO, o.JYTZ_GYO)
        End Sub

        Private Sub Exec(ByVal tx As MySqlTransaction, ByVal sql As String, ByVal ParamArray args() As Object)
            Using cmd As New MySqlCommand(sql, _commDB.mcnnMate, tx)
                For i As Integer = 0 To args.Length - 1
                    Dim v = args(i)
                    If v Is Nothing Then v = ""
                    If TypeOf v Is [Enum] Then v = CInt(v)
                    cmd.Parameters.AddWithValue("@p" & i, v)
                Next
                cmd.ExecuteNonQuery()
            End Using
        End Sub

        ''' <summary>伝票の明細を LinesPerPage 行ずつの納品書に分ける（番号は deliverySlipNumber から）</summary>
        Public Shared Function GetDeliverySlips(ByVal denp As UriageDenp, ByVal deliverySlipNumber As Integer, ByVal amountVisible As Boolean) As IEnumerable(Of DeliverySlip)
            Dim lst As New List(Of DeliverySlip)
            If denp Is Nothing Then Return lst
            For i As Integer = 0 To denp.Count - 1 Step DeliverySlip.LinesPerPage
                Dim lines = denp.Details.Skip(i).Take(DeliverySlip.LinesPerPage).ToList()
                Dim page = i \ DeliverySlip.LinesPerPage
                lst.Add(New DeliverySlip With {.Denp = denp, .Number = deliverySlipNumber + page, .Page = page + 1,
                                               .Details = lines, .AmountVisible = amountVisible, .Amount = lines.Sum(Function(d) d.decURKEN)})
            Next
            Return lst
        End Function

    End Class

End Namespace
