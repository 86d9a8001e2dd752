' Replacement for the maker's master/business classes (clsTANTO clsTENPO clsSYOHN clsSIIRE clsBUMON clsTAXMF
' clsSYSTM clsKMF clsSNAME clsSYRITU clsJYTZM clsURTZ; not available): only the members the program uses.
Imports clsQFLA.Extensions
Imports MySqlConnector

Namespace clsTANTO
    ''' <summary>担当者マスタ</summary>
    Public Class mclsTANTO
        Public mcnnMate As MySqlConnection
        Public mobjcommDB As clsCommDB.mclsCommDB

        Public mintKAISYA As Integer
        Public mlngCD As Long
        Public mstrTANTO_Name As String = ""
        Public mintPassWord As Integer
        Public mintLevel As Integer

        ''' <summary>担当者があれば名称・パスワード・レベルを読み込んで True</summary>
        Public Function fncTANTO_Check() As Boolean
            Dim strSQL As String = "SELECT NM AS mstrTANTO_Name, PASSWORD AS mintPassWord, LEVEL AS mintLevel" &
                                   " FROM TANTO WHERE KAISYA = @p0 AND CD = @p1"
            Dim lstTanto = mobjcommDB.ExecuteQuery(Of mclsTANTO)(strSQL, mintKAISYA, mlngCD).ToList()
            If lstTanto.Count = 0 Then Return False

            With lstTanto(0)
                mstrTANTO_Name = .mstrTANTO_Name
                mintPassWord = .mintPassWord
                mintLevel = .mintLevel
            End With
            Return True
        End Function
    End Class
End Namespace

Namespace clsTENPO
    ''' <summary>店舗マスタ</summary>
    Public Class mclsTENPO
        Public mcnnMate As MySqlConnection
        Public mobjcommDB As clsCommDB.mclsCommDB
    End Class
End Namespace

Namespace clsSYOHN
    ''' <summary>商品マスタ</summary>
    Public Class mclsSYOHN
        Public mcnnMate As MySqlConnection
        Public mobjcommDB As clsCommDB.mclsCommDB

        ''' <summary>商品マスタの1行（SyohnDao.Find）</summary>
        Public Structure Data
            Public mdecUKIN As Decimal
            Public mdecUKINS As Decimal
            Public mdecDKIN As Decimal
            Public mdecDKINS As Decimal
            Public mdecTEIKA As Decimal
            Public mdecIRISUU As Decimal
            Public mdecZKOSU As Decimal
            Public mintDELDATE As Integer
            Public mintBUMON As Integer
            Public mintURITAX As Integer        '0:外税 1:内税 2:非課税 9:部門の区分
            Public mintCOLONO As Integer
            Public mintSIZENO As Integer
            Public mintTANI As Integer
            Public mintSETKUB As Integer
            Public mintSIIRE As Integer
            Public mintMAKER As Integer
            Public mintITAK As Integer
            Public mintKISETU As Integer
            Public mstrNM As String
            Public mstrHINBAN As String
            Public mstrCOLOR As String
            Public mstrSSIZE As String
            Public mstrOPEN1 As String
        End Structure
    End Class
End Namespace

Namespace clsSIIRE
    ''' <summary>仕入先マスタ</summary>
    Public Class mclsSIIRE
        Public mcnnMate As MySqlConnection
        Public mobjcommDB As clsCommDB.mclsCommDB
    End Class
End Namespace

Namespace clsBUMON
    ''' <summary>部門マスタ</summary>
    Public Class mclsBUMON
        Public mcnnMate As MySqlConnection
        Public mobjcommDB As clsCommDB.mclsCommDB

        Public Structure Data
            Public mintCD As Integer
            Public mstrNM As String
            Public mintURITAX As Integer        '0:外税 1:内税 2:非課税
        End Structure
    End Class
End Namespace

Namespace clsTAXMF
    ''' <summary>消費税率マスタ</summary>
    Public Class mclsTAXMF
        Public mcnnMate As MySqlConnection
        Public mobjcommDB As clsCommDB.mclsCommDB
    End Class
End Namespace

Namespace clsSYSTM
    ''' <summary>システムマスタ</summary>
    Public Class mclsSYSTM
        Public mcnnMate As MySqlConnection
        Public mobjcommDB As clsCommDB.mclsCommDB

        Public Structure Data
            Public mintHASU As Integer          '円未満（1:切上 2:四捨五入 3:切捨）
            Public mstrNM As String
        End Structure
    End Class
End Namespace

Namespace clsKMF
    ''' <summary>顧客マスタ</summary>
    Public Class mclsKMF
        Public mcnnMate As MySqlConnection
        Public mobjcommDB As clsCommDB.mclsCommDB

        Public mintKaisya As Integer
        Public mlngCd As Long

        Public Structure Data
            Public mlngCCD As Long
            Public mstrNM As String
            Public mstrTEL As String
            Public mstrZIPCD As String
            Public mstrADDR1 As String
            Public mstrADDR2 As String
            Public mstrADDR3 As String
            Public mstrUKAICD As String
            Public mstrUTENCD As String
            Public mstrUTORICD As String
            Public mstrUKAINM As String
            Public mstrUTENNM As String
            Public mintBKKUBN As Integer        '売価区分（名称 40）
            Public mintKFLG As Integer          '顧客フラグ（名称 47）
            Public mintULASTDATE As Integer
        End Structure

        ''' <summary>顧客があれば True</summary>
        Public Function fncKmf_Check() As Boolean
            Return mobjcommDB.ExecuteQuery(Of Data)("SELECT CCD AS mlngCCD FROM KMF WHERE KAISYA = @p0 AND CCD = @p1",
                                                    mintKaisya, mlngCd).Any()
        End Function
    End Class
End Namespace

Namespace clsSNAME
    ''' <summary>名称マスタ</summary>
    Public Class mclsSNAME
        Public mcnnMate As MySqlConnection
        Public mobjcommDB As clsCommDB.mclsCommDB

        ''' <summary>名称マスタの1行（キー：会社・MAIN・SUB）</summary>
        Public Structure Data
            Public mintKAISYA As Integer
            Public mintMAIN As Integer
            Public mlngSUB As Long
            Public mstrNM As String
            Public mdecVALUE1 As Decimal
            Public mdecVALUE2 As Decimal
        End Structure

        ''' <summary>(0) にキーを入れて fncその他名_get を呼ぶと、結果が (0) に入る</summary>
        Public mudtSNAME(0) As Data

        ''' <summary>mudtSNAME(0) のキーで名称マスタを読み、あれば (0) に入れて True</summary>
        Public Function fncその他名_get() As Boolean
            Dim strSQL As String = "SELECT KAISYA AS mintKAISYA, MAIN AS mintMAIN, SUB AS mlngSUB, NM AS mstrNM," &
                                   " VALUE1 AS mdecVALUE1, VALUE2 AS mdecVALUE2" &
                                   " FROM SNAME WHERE KAISYA = @p0 AND MAIN = @p1 AND SUB = @p2"
            Dim lstSname As List(Of Data)
            With mudtSNAME(0)
                lstSname = mobjcommDB.ExecuteQuery(Of Data)(strSQL, .mintKAISYA, .mintMAIN, .mlngSUB).ToList()
            End With
            If lstSname.Count = 0 Then Return False

            mudtSNAME(0) = lstSname(0)
            Return True
        End Function
    End Class
End Namespace

Namespace clsSYRITU
    ''' <summary>売価区分別掛率マスタ</summary>
    Public Class mclsSYRITU
        Public mcnnMate As MySqlConnection
        Public mobjcommDB As clsCommDB.mclsCommDB

        Public Structure Data
            Public mdecRITU As Decimal
            Public mdecUKIN As Decimal
            Public mdecUKINS As Decimal
        End Structure
    End Class
End Namespace

Namespace clsJYTZM
    ''' <summary>受注データ</summary>
    Public Class ClsJYTZM
        Public mcnnMate As MySqlConnection
        Public mobjcommDB As clsCommDB.mclsCommDB

        Public mintM_Raed_Max As Integer
    End Class
End Namespace

Namespace clsURTZ
    ''' <summary>売上データ</summary>
    Public Class ClsURTZ
        Public mcnnMate As MySqlConnection
        Public mobjcommDB As clsCommDB.mclsCommDB

        Public mintKaisya As Integer
        Public mudtKey As Key

        ''' <summary>売上伝票のキー</summary>
        Public Structure Key
            Public intKAISYA As Integer
            Public intS_DATE As Integer
            Public intTENPO As Integer
            Public intREGNO As Integer
            Public intKUBN As Integer
            Public lngKYAKU As Long             '0 は顧客を問わない
            Public intDDATE As Integer
            Public intDENP As Integer
        End Structure

        ''' <summary>明細（型としてだけ使われる）</summary>
        Public Class Data_M
        End Class

        ''' <summary>合計（型としてだけ使われる）</summary>
        Public Class Data_T
        End Class

        ''' <summary>mudtKey の売上伝票（削除分を除く）の顧客（KYAKU）の数（レジ・顧客 0 は全て）</summary>
        Public Function FncURTZ_Check(ByVal blnLock As Boolean) As Integer
            Dim strSQL As String = "SELECT COUNT(DISTINCT KYAKU) FROM URTZM" &
                                   " WHERE KAISYA = @p0 AND S_DATE = @p1 AND TENPO = @p2 AND (REGNO = @p3 OR @p3 = 0)" &
                                   " AND KUBN = @p4 AND (KYAKU = @p5 OR @p5 = 0) AND DDATE = @p6 AND DENP = @p7 AND DELDATE = 0"
            If mcnnMate.State = ConnectionState.Closed Then mcnnMate.Open()
            Using cmd As New MySqlCommand(strSQL, mcnnMate)
                With mudtKey
                    cmd.Parameters.AddWithValue("@p0", .intKAISYA)
                    cmd.Parameters.AddWithValue("@p1", .intS_DATE)
                    cmd.Parameters.AddWithValue("@p2", .intTENPO)
                    cmd.Parameters.AddWithValue("@p3", .intREGNO)
                    cmd.Parameters.AddWithValue("@p4", .intKUBN)
                    cmd.Parameters.AddWithValue("@p5", .lngKYAKU)
                    cmd.Parameters.AddWithValue("@p6", .intDDATE)
                    cmd.Parameters.AddWithValue("@p7", .intDENP)
                End With
                Return Convert.ToInt32(cmd.ExecuteScalar())
            End Using
        End Function
    End Class
End Namespace
