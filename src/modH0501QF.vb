' Holds the process-wide state of program H0501QF: settings copied from the initial XML
' configuration, shared master and slip access objects, screen labels and colours, and the item
' display orders. Startup runs in a fixed order. gobjCommDB must be assigned first, since it
' starts as Nothing. fncStartMain then sets the path and program ID and calls pfc共通開始 before
' copying the Xml初期設定 values into the gIni globals. fncInitDB comes next: it opens the database
' connection when it is closed and hands it, with gobjCommDB, to every access object and form. It
' then fills globals from the system parameters and from name-master rows under main code 999.
Imports clsQFLA.SystmDao

Module modH0501QF
    ''' <summary>
    ''' Processing mode of the screen; genmMode starts as 新規 until code changes it.
    ''' </summary>
    Public Enum 処理Mode
        新規
        変更
        削除
    End Enum

    ''' <summary>
    ''' Declared without New, so it stays Nothing until something assigns it.
    ''' </summary>
    Public gobjHttzm As clsHTTZM
    Public gintIni会社 As Integer
    Public gintIni店舗 As Integer
    Public gstrIni名称 As String
    Public gintIni端末 As Integer
    Public gstrIni端末名称 As String
    Public glngIni担当者 As Long
    Public gintInt複数起動 As Integer
    Public gstrIniオラクル As String
    Public gstrIniCSV_READ_PATH As String
    Public gstrIniCSV_READ_PATHLast As String
    Public gintIniCSV_READ_Last As Integer
    Public gstrIniCSV_WRITE_PATH As String
    Public gstrIniCSV_WRITE_PATHLast As String
    Public gintIniCSV_WRITE_Last As Integer
    Public gstrIniEXCEL_PATH As String
    Public gstrIniPDF_PATH As String
    Public gstrIniLOG_PATH As String
    Public gstrIniLOG As String
    Public gintIni端末Level As Integer
    Public gintIni担当Level As Integer
    Public gintIniメンテMode As Integer
    Public gblnIni実行chk As Boolean
    Public gintIniSuperPassWord As Integer
    Public gintIniPrintNo As Integer
    Public gintIni検索 As Integer
    Public gintIni処理店舗 As Integer
    Public gintIni週開始曜日 As Integer
    Public gintIni合計検証 As Integer
    Public gintIni複数実行 As Integer
    Public gintIni履歴実行 As Integer
    Public gintIniMATE As Integer
    Public gintIni発仕分配 As Integer
    Public gintIni伝票変更Pass As Integer
    Public gintIni伝票削除Pass As Integer
    Public gintIni下代表示 As Integer

    Public gstrAPL_PATH As String

    Public gintSTART_Date As Integer
    Public gintSTART_Time As Integer

    ''' <summary>
    ''' Arrays declared without a size, so they are Nothing until code dimensions them.
    ''' </summary>
    Public gudtMeisai() As clsURTZ.ClsURTZ.Data_M
    Public gudtGoukei() As clsURTZ.ClsURTZ.Data_T
    Public gintReadMax As Integer

    ''' <summary>
    ''' gudt項目Data(C_MAX_項目) gives indices 0 to 18, which is 19 slots; the KeyCtrl values 1 to 18
    ''' line up with indices 1 to 18.
    ''' </summary>
    Public Const C_MAX_項目 As Integer = 18
    Public Const C_MAX_Fkey As Integer = 24
    Public Const C_SIZE_INIT As Integer = 5

    Public Const C_本部店舗 As Integer = 99999

    ''' <summary>
    ''' Function-key codes; every value here, including 18 and 20, lies within 1 to C_MAX_Fkey (24),
    ''' and F顧客情報 (5) sits apart from the others in the list.
    ''' </summary>
    Public Const F終了 As Integer = 1
    Public Const F中止 As Integer = 3
    Public Const F出荷検索 As Integer = 4
    Public Const F新規 As Integer = 6
    Public Const F変更 As Integer = 7
    Public Const F削除 As Integer = 8
    Public Const F印刷 As Integer = 10
    Public Const F検索 As Integer = 11
    Public Const F実行 As Integer = 12
    Public Const F担当 As Integer = 13
    Public Const F顧客情報 As Integer = 5
    Public Const F顧客検索 As Integer = 18
    Public Const F商品ﾏｽﾀ As Integer = 20

    Public gint端数処理 As Integer
    Public gdec掛率Old() As Decimal
    Public gintSyohnTenpoLock As Integer

    Public Structure 項目
        Public strName As String
        Public intLevel As Integer
        Public intInit As Integer
        Public intIndex As Integer
        Public intTabStop As Integer
        Public intFocus As Integer
        Public strNewSet As String
        Public strMemo1 As String
        Public strMemo2 As String
    End Structure
    ''' <summary>
    ''' Sized by C_MAX_項目, so raising the item count means changing that constant and KeyCtrl
    ''' together.
    ''' </summary>
    Public gudt項目Data(C_MAX_項目) As 項目
    Public genmMode As 処理Mode = 処理Mode.新規
    Public gblnFlgGuidMsg残す As Boolean = False
    Public Enum KeyCtrl
        区分 = 1
        受注伝票番号 = 2
        出荷伝票番号 = 3
        店舗 = 4
        顧客 = 5
        担当者 = 6
        受注担当者 = 7
        分類コード = 8
        伝票区分 = 9
        内部連番1 = 10
        内部連番2 = 11
        処理日付 = 12
        売上日付 = 13
        配送区分 = 14
        取引種別 = 15
        伝票番号 = 16
        客先備考1 = 17
        客先備考2 = 18
    End Enum
    Public Structure T_取引行
        Public dec取引金額 As Decimal
        Public dec釣銭 As Decimal
        Public intCredit区分 As Integer
        Public intCredit回数 As Integer
        Public dec釣無し金額 As Decimal
    End Structure
    ''' <summary>
    ''' Defaults that stay in force when fncInitDB finds no matching name-master row; the two
    ''' rounding units and the two 歩引率 values are also reset to 0 there before each lookup.
    ''' </summary>
    Public gintMaxGYO As Integer = 100
    Public gintRound原価 As Integer = 0
    Public gintRound売価 As Integer = 0
    Public gdec歩引率1 As Decimal = 0
    Public gdec歩引率2 As Decimal = 0

    Public gstrName As String = "NNS_MATE"
    Public gstrVER As String = ""

    ''' <summary>
    ''' Copied into gobjCommDB.mstrPGMID by fncStartMain before pfc共通開始 runs.
    ''' </summary>
    Public gstrPGMID As String = "H0501QF"
    ''' <summary>
    ''' Starts as Nothing, so fncStartMain throws a NullReferenceException at its first use of it
    ''' unless this is set beforehand.
    ''' </summary>
    Public gobjCommDB As clsCommDB.mclsCommDB = Nothing
    ''' <summary>
    ''' These objects are created when the module initialises, but they get no connection or
    ''' gobjCommDB reference until fncInitDB hands both over.
    ''' </summary>
    Public gobjTanto As clsTANTO.mclsTANTO = New clsTANTO.mclsTANTO
    Public gobjTenpo As clsTENPO.mclsTENPO = New clsTENPO.mclsTENPO
    Public gobjSYOHN As clsSYOHN.mclsSYOHN = New clsSYOHN.mclsSYOHN
    Public gobjSiire As clsSIIRE.mclsSIIRE = New clsSIIRE.mclsSIIRE
    Public gobjBumon As clsBUMON.mclsBUMON = New clsBUMON.mclsBUMON
    Public gobjTaxmf As clsTAXMF.mclsTAXMF = New clsTAXMF.mclsTAXMF
    Public gobjSystem As clsSYSTM.mclsSYSTM = New clsSYSTM.mclsSYSTM
    Public gobjKmf As clsKMF.mclsKMF = New clsKMF.mclsKMF
    Public gobjSName As clsSNAME.mclsSNAME = New clsSNAME.mclsSNAME
    Public gobjSyRitu As clsSYRITU.mclsSYRITU = New clsSYRITU.mclsSYRITU

    Public gobjJYTZM As clsJYTZM.ClsJYTZM = New clsJYTZM.ClsJYTZM
    Public gobjURTZ As clsURTZ.ClsURTZ = New clsURTZ.ClsURTZ

    Public gFrmMs_Get As frmMASTER_GET.mfrmMASTER_GET = New frmMASTER_GET.mfrmMASTER_GET
    Public gobjPassWord As cls共通.mFrmPassWord = New cls共通.mFrmPassWord
    Public gobj共通TAX As cls共通.mclsTAX = New cls共通.mclsTAX
    Public gobj共通JAN As cls共通.mClsＪＡＮ管理 = New cls共通.mClsＪＡＮ管理
    Public gobj共通4Out5in As cls共通.mcls4Out5in = New cls共通.mcls4Out5in
    Public mobjDENP_Get As frmDENP_GET.mFrmDENP_GET = New frmDENP_GET.mFrmDENP_GET

    Public gstrIniプリンター As String = ""

    Public gdtbPrint As DataTable = Nothing
    ''' <summary>
    ''' gdtbRePrint starts as an empty table while gdtbPrint starts as Nothing, so code reading
    ''' gdtbPrint must check for Nothing first.
    ''' </summary>
    Public gdtbRePrint As New DataTable
    Public gstrPrinterName As String = ""
    Public gintCopies As Short = 1

    Public gblnColorNameType As Boolean 'カラー名の表示方法（T:正式名(カラー名)　F:（短縮）カラー名(正式)）
    Public gblnSizeNameType As Boolean 'サイズ名の表示方法（T:正式名(サイズ名)　F:(短縮)サイズ名(正式)）

    ''' <summary>
    ''' Each processing mode pairs a bracketed label with the colours used for it; 会計 has only a B
    ''' colour and no label.
    ''' </summary>
    Public gstrフリー処理 As String = ""
    Public gcolFフリー As System.Drawing.Color = Color.Black
    Public gstr新規処理 As String = "[ 新規処理 ]"
    Public gcolF新規 As System.Drawing.Color = Color.Blue
    Public gstr変更処理 As String = "[ 変更処理 ]"
    Public gcolF変更 As System.Drawing.Color = Color.FromArgb(255, 130, 0)
    Public gstr削除処理 As String = "[ 削除処理 ]"
    Public gcolF削除 As System.Drawing.Color = Color.FromArgb(255, 0, 130)
    Public gstr印字処理 As String = "[ 印字処理 ]"
    Public gcolF印字 As System.Drawing.Color = Color.FromArgb(0, 130, 255)
    Public gcolB会計 As System.Drawing.Color = Color.FromArgb(235, 235, 235)
    Public gcolB新規 As System.Drawing.Color = Color.LightCyan
    Public gcolB変更 As System.Drawing.Color = Color.FromArgb(255, 255, 190)
    Public gcolB削除 As System.Drawing.Color = Color.FromArgb(255, 190, 255)
    Public gcolB印字 As System.Drawing.Color = Color.FromArgb(190, 255, 255)

    Public gintBKKUBN As Integer
    Public gintNebikiBumon As Integer
    Public gintUnchinBumon As Integer
    Public gblnIs統一伝票 As Boolean

    ''' <summary>
    ''' Display orders for the item columns; fncInitDB reloads them from subs 101 to 114, and each
    ''' stays 0 when its row is missing.
    ''' </summary>
    Public gintDispSort_03 As Integer = 0
    Public gintDispSort_07 As Integer = 0
    Public gintDispSort_06 As Integer = 0
    Public gintDispSort_05 As Integer = 0
    Public gintDispSort_08 As Integer = 0
    Public gintDispSort_09 As Integer = 0
    Public gintDispSort_14 As Integer = 0
    Public gintDispSort_22 As Integer = 0
    Public gintDispSort_23 As Integer = 0
    Public gintDispSort_1308 As Integer = 0
    Public gintDispSort_1306 As Integer = 0
    Public gintDispSort_1303 As Integer = 0
    Public gintDispSort_10 As Integer = 0
    Public gintDispSort_04 As Integer = 0

    Private _SystmNm As String

    ''' <summary>
    ''' Set by fncInitDB from the system parameter name (mstrNM).
    ''' </summary>
    Public Property SystmNm() As String
        Get
            Return _SystmNm
        End Get
        Set(ByVal Value As String)
            _SystmNm = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns False after showing its own warning when common startup fails; in that case every
    ''' gIni global keeps its previous value.
    ''' </summary>
    Public Function fncStartMain() As Boolean
        Dim strMsg As String = ""

        ' The startup folder becomes the base path that gobjCommDB works from.
        gstrAPL_PATH = System.Windows.Forms.Application.StartupPath
        gobjCommDB.mstrPATH = gstrAPL_PATH
        gobjCommDB.mstrPGMID = gstrPGMID

        If gobjCommDB.pfc共通開始(Nothing) = False Then
            strMsg = "プログラム開始できませんでした。強制終了いたします。"
            MessageBox.Show(strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return False
        End If

        ' These are read only after pfc共通開始 has succeeded; a value that cannot be converted makes
        ' CInt, CLng or CBool throw, and the exception leaves fncStartMain.
        gintIni会社 = CInt(gobjCommDB.Xml初期設定.Xml会社)
        gintIni店舗 = CInt(gobjCommDB.Xml初期設定.Xml店舗)
        gstrIni名称 = CStr(gobjCommDB.Xml初期設定.Xml名称)
        gintIni端末 = CInt(gobjCommDB.Xml初期設定.Xml端末)
        gstrIni端末名称 = CStr(gobjCommDB.Xml初期設定.Xml端末名称)
        glngIni担当者 = CLng(gobjCommDB.Xml初期設定.Xml担当者)
        gintInt複数起動 = CInt(gobjCommDB.Xml初期設定.Xml複数起動)
        gstrIniオラクル = CStr(gobjCommDB.Xml初期設定.Xmlオラクル)
        gstrIniCSV_READ_PATH = CStr(gobjCommDB.Xml初期設定.XmlCSV_READ_PATH)
        gstrIniCSV_READ_PATHLast = CStr(gobjCommDB.Xml初期設定.XmlCSV_READ_PATHLast)
        gintIniCSV_READ_Last = CInt(gobjCommDB.Xml初期設定.XmlCSV_READ_Last)
        gstrIniCSV_WRITE_PATH = CStr(gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATH)
        gstrIniCSV_WRITE_PATHLast = CStr(gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATHLast)
        gintIniCSV_WRITE_Last = CInt(gobjCommDB.Xml初期設定.XmlCSV_WRITE_Last)
        gstrIniEXCEL_PATH = CStr(gobjCommDB.Xml初期設定.XmlEXCEL_PATH)
        gstrIniPDF_PATH = CStr(gobjCommDB.Xml初期設定.XmlPDF_PATH)
        gstrIniLOG_PATH = CStr(gobjCommDB.Xml初期設定.XmlLOG_PATH)
        gstrIniLOG = CStr(gobjCommDB.Xml初期設定.XmlLOG)
        gintIni端末Level = CInt(gobjCommDB.Xml初期設定.Xml端末Level)
        gintIni担当Level = CInt(gobjCommDB.Xml初期設定.Xml担当Level)
        gintIniメンテMode = CInt(gobjCommDB.Xml初期設定.XmlメンテMode)
        gblnIni実行chk = CBool(gobjCommDB.Xml初期設定.Xml実行チェック)
        gintIniSuperPassWord = CInt(gobjCommDB.Xml初期設定.XmlSuperPassWord)
        gintIniPrintNo = CInt(gobjCommDB.Xml初期設定.XmlPrintNo)
        gintIni検索 = CInt(gobjCommDB.Xml初期設定.Xml検索)
        gintIni処理店舗 = CInt(gobjCommDB.Xml初期設定.Xml処理店舗)
        gintIni週開始曜日 = CInt(gobjCommDB.Xml初期設定.Xml週開始曜日)
        ' Fills gstrIniプリンター, which is declared further down with a default of "".
        gstrIniプリンター = CStr(gobjCommDB.Xml初期設定.Xmlプリンター)
        gintIni合計検証 = CInt(gobjCommDB.Xml初期設定.Xml合計検証)
        gintIni複数実行 = CInt(gobjCommDB.Xml初期設定.Xml複数実行)
        gintIni履歴実行 = CInt(gobjCommDB.Xml初期設定.Xml履歴実行)
        gintIniMATE = CInt(gobjCommDB.Xml初期設定.XmlMATE)
        gintIni発仕分配 = CInt(gobjCommDB.Xml初期設定.Xml発仕分配)
        gintIni伝票変更Pass = CInt(gobjCommDB.Xml初期設定.Xml伝票変更Pass)
        gintIni伝票削除Pass = CInt(gobjCommDB.Xml初期設定.Xml伝票削除Pass)
        gintIni下代表示 = CInt(gobjCommDB.Xml初期設定.Xml下代表示)
        Return True
    End Function

    ''' <summary>
    ''' Returns "" on success, otherwise the message to show; it depends on fncStartMain having run,
    ''' because it reads gintIni会社.
    ''' </summary>
    Public Function fncInitDB() As String
        ' Only a Closed state triggers an open; any other state skips pfcDBOpen and carries on
        ' with the connection as it is.
        If gobjCommDB.mcnnMate.State = ConnectionState.Closed Then
            '接続されていない場合DBｵｰﾌﾟﾝ
            If gobjCommDB.pfcDBOpen() = False Then
                Return "データベースに接続できませんでした。強制終了いたします。"
            End If
        End If

        ' Every access object and both forms receive the same connection object, so they all share
        ' one session.
        gobjTanto.mcnnMate = gobjCommDB.mcnnMate
        gobjTenpo.mcnnMate = gobjCommDB.mcnnMate
        gobjSYOHN.mcnnMate = gobjCommDB.mcnnMate
        gobjSiire.mcnnMate = gobjCommDB.mcnnMate
        gobjBumon.mcnnMate = gobjCommDB.mcnnMate
        gobjTaxmf.mcnnMate = gobjCommDB.mcnnMate
        gobjSystem.mcnnMate = gobjCommDB.mcnnMate
        gobjKmf.mcnnMate = gobjCommDB.mcnnMate
        gobjSName.mcnnMate = gobjCommDB.mcnnMate
        gobjSyRitu.mcnnMate = gobjCommDB.mcnnMate

        gobjJYTZM.mcnnMate = gobjCommDB.mcnnMate
        gobjURTZ.mcnnMate = gobjCommDB.mcnnMate

        gFrmMs_Get.mcnnMate = gobjCommDB.mcnnMate
        mobjDENP_Get.mcnnMate = gobjCommDB.mcnnMate

        ' The two forms take the common object through properties with other names: mobjCmn on
        ' gFrmMs_Get and gobjCommDB on mobjDENP_Get.
        gobjTanto.mobjcommDB = gobjCommDB
        gobjTenpo.mobjcommDB = gobjCommDB
        gobjSYOHN.mobjcommDB = gobjCommDB
        gobjSiire.mobjcommDB = gobjCommDB
        gobjBumon.mobjcommDB = gobjCommDB
        gobjTaxmf.mobjcommDB = gobjCommDB
        gobjSystem.mobjcommDB = gobjCommDB
        gobjKmf.mobjcommDB = gobjCommDB
        gobjSName.mobjcommDB = gobjCommDB
        gobjSyRitu.mobjcommDB = gobjCommDB
        gobjJYTZM.mobjcommDB = gobjCommDB
        gobjURTZ.mobjcommDB = gobjCommDB


        gFrmMs_Get.mobjCmn = gobjCommDB
        mobjDENP_Get.gobjCommDB = gobjCommDB

        ' pfcGetSysdate must run first, because mintSYSDATE and mintSYSDATE_Time are read from
        ' gobjCommDB right after it.
        gobjCommDB.pfcGetSysdate()
        gintSTART_Date = gobjCommDB.mintSYSDATE
        gintSTART_Time = gobjCommDB.mintSYSDATE_Time

        'システムパラメータの取得
        Dim udtSystm As clsSYSTM.mclsSYSTM.Data?

        ' Find returns a nullable value; the DAO instance exists only inside this With block.
        With New clsQFLA.SystmDao(gobjCommDB)
            udtSystm = .Find(gintIni会社)
        End With

        ' When no system row exists for the company, the function returns the error message and
        ' none of the later globals are set.
        If udtSystm IsNot Nothing Then
            gint端数処理 = udtSystm.Value.mintHASU         '円未満法（1:切上 2:四捨五入 3:切捨）
            SystmNm = udtSystm.Value.mstrNM                'システムの名称
        Else
            Return "システムパラメータの取得に失敗しました。強制終了いたします。"
        End If

        '名称ＭＡＳＴＥＲ(999, 40)（売上入力で店舗ＬＯＣＫしない）
        gobjSName.mudtSNAME(0).mintKAISYA = gintIni会社
        gobjSName.mudtSNAME(0).mintMAIN = 999
        gobjSName.mudtSNAME(0).mlngSUB = 40

        gintSyohnTenpoLock = 0
        If gobjSName.fncその他名_get = True Then
            ' Convert.ToInt32 on a Decimal rounds half to even, so a stored 2.5 becomes 2 and 3.5
            ' becomes 4; without the row the lock flag stays 0.
            gintSyohnTenpoLock = Convert.ToInt32(gobjSName.mudtSNAME(0).mdecVALUE1)   'T:LOCK
        End If

        '----------------------------------------------------------------
        '売上整数（売価、原価をカットする（四捨五入）単位を指定）
        '----------------------------------------------------------------
        gintRound原価 = 0
        gintRound売価 = 0
        gobjSName.mudtSNAME(0).mintKAISYA = gintIni会社
        gobjSName.mudtSNAME(0).mintMAIN = 999
        gobjSName.mudtSNAME(0).mlngSUB = 304
        ' VALUE1 gives the rounding unit for cost and VALUE2 the unit for selling price; both stay
        ' 0 when sub 304 is missing.
        If gobjSName.fncその他名_get = True Then
            gintRound原価 = Convert.ToInt32(gobjSName.mudtSNAME(0).mdecVALUE1)
            gintRound売価 = Convert.ToInt32(gobjSName.mudtSNAME(0).mdecVALUE2)
        End If

        gobjSName.mudtSNAME(0).mintKAISYA = gintIni会社
        gobjSName.mudtSNAME(0).mintMAIN = 999
        gobjSName.mudtSNAME(0).mlngSUB = 49
        gblnColorNameType = False
        ' Only a VALUE1 greater than 0 sets the flag; a value of 0, a negative value or a missing
        ' row leaves it False. For example, VALUE1 = 1 gives True.
        If gobjSName.fncその他名_get = True And (0 < gobjSName.mudtSNAME(0).mdecVALUE1) Then
            'カラー名の表示方法（T:正式名(カラー名)　F:（短縮）カラー名(正式)）
            gblnColorNameType = True
        End If

        gobjSName.mudtSNAME(0).mintKAISYA = gintIni会社
        gobjSName.mudtSNAME(0).mintMAIN = 999
        gobjSName.mudtSNAME(0).mlngSUB = 50
        gblnSizeNameType = False
        If gobjSName.fncその他名_get = True And (0 < gobjSName.mudtSNAME(0).mdecVALUE1) Then
            'サイズ名の表示方法（T:正式名(サイズ名)　F:(短縮)サイズ名(正式)）
            gblnSizeNameType = True
        End If
        '----------------------------------------------------------------
        '倍率(歩引率)をゼロにする
        '----------------------------------------------------------------
        gdec歩引率1 = 0
        gdec歩引率2 = 0

        gobjSName.mudtSNAME(0).mintKAISYA = gintIni会社
        gobjSName.mudtSNAME(0).mintMAIN = 999
        gobjSName.mudtSNAME(0).mlngSUB = 245
        ' These rates are copied as Decimal with no integer conversion, so fractional values are
        ' kept.
        If gobjSName.fncその他名_get = True Then
            gdec歩引率1 = gobjSName.mudtSNAME(0).mdecVALUE1
            gdec歩引率2 = gobjSName.mudtSNAME(0).mdecVALUE2
        End If

        gobjSName.mudtSNAME(0).mintKAISYA = gintIni会社
        gobjSName.mudtSNAME(0).mintMAIN = 999
        gobjSName.mudtSNAME(0).mlngSUB = 387
        ' Unlike the lookups above, this one has no reset beforehand; when sub 387 is missing,
        ' both department codes keep whatever value they held.
        If gobjSName.fncその他名_get = True Then
            'GyoumuMain.ｄｌｌ（H0901PP.請求書発行）と同じにする
            gintNebikiBumon = Convert.ToInt32(gobjSName.mudtSNAME(0).mdecVALUE1)      '値引部門コード
            gintUnchinBumon = Convert.ToInt32(gobjSName.mudtSNAME(0).mdecVALUE2)      '運賃部門コード
        End If

        ' Local alias of gobjSName; inside the With, only the sub code changes between lookups, so
        ' company and main 999 carry over from the first assignment.
        Dim gudtSNAME As clsSNAME.mclsSNAME

        ' Resetting every order to 0 first means a missing sub leaves 0 and not an older value.
        gintDispSort_03 = 0
        gintDispSort_07 = 0
        gintDispSort_06 = 0
        gintDispSort_05 = 0
        gintDispSort_08 = 0
        gintDispSort_09 = 0
        gintDispSort_14 = 0
        gintDispSort_22 = 0
        gintDispSort_23 = 0
        gintDispSort_1308 = 0
        gintDispSort_1306 = 0
        gintDispSort_1303 = 0
        gintDispSort_10 = 0
        gintDispSort_04 = 0

        gudtSNAME = gobjSName
        With gudtSNAME

            .mudtSNAME(0).mintKAISYA = gintIni会社
            .mudtSNAME(0).mintMAIN = 999        'その他の名称
            .mudtSNAME(0).mlngSUB = 101 '商品番号の項目順序
            ' Sub codes run 101 to 114, but the suffixes on the target fields do not follow that
            ' order: 101 feeds _03, 102 feeds _07, 103 feeds _06, and so on as the inline comments
            ' show.
            If .fncその他名_get = True Then
                gintDispSort_03 = Convert.ToInt32(.mudtSNAME(0).mdecVALUE1)
            End If
            .mudtSNAME(0).mlngSUB = 102 '発注番号の項目順序
            If .fncその他名_get = True Then
                gintDispSort_07 = Convert.ToInt32(.mudtSNAME(0).mdecVALUE1)
            End If
            .mudtSNAME(0).mlngSUB = 103 '商品名の項目順序
            If .fncその他名_get = True Then
                gintDispSort_06 = Convert.ToInt32(.mudtSNAME(0).mdecVALUE1)
            End If
            .mudtSNAME(0).mlngSUB = 104 '規格の項目順序
            If .fncその他名_get = True Then
                gintDispSort_05 = Convert.ToInt32(.mudtSNAME(0).mdecVALUE1)
            End If
            .mudtSNAME(0).mlngSUB = 105 'カラーの項目順序
            If .fncその他名_get = True Then
                gintDispSort_08 = Convert.ToInt32(.mudtSNAME(0).mdecVALUE1)
            End If
            .mudtSNAME(0).mlngSUB = 106 'サイズの項目順序
            If .fncその他名_get = True Then
                gintDispSort_09 = Convert.ToInt32(.mudtSNAME(0).mdecVALUE1)
            End If
            .mudtSNAME(0).mlngSUB = 107 '数量の項目順序
            If .fncその他名_get = True Then
                gintDispSort_14 = Convert.ToInt32(.mudtSNAME(0).mdecVALUE1)
            End If
            .mudtSNAME(0).mlngSUB = 108 '単位の項目順序
            If .fncその他名_get = True Then
                gintDispSort_22 = Convert.ToInt32(.mudtSNAME(0).mdecVALUE1)
            End If
            .mudtSNAME(0).mlngSUB = 109 '原価の項目順序
            If .fncその他名_get = True Then
                gintDispSort_23 = Convert.ToInt32(.mudtSNAME(0).mdecVALUE1)
            End If
            .mudtSNAME(0).mlngSUB = 110 '伝票区分の項目順序
            If .fncその他名_get = True Then
                gintDispSort_1308 = Convert.ToInt32(.mudtSNAME(0).mdecVALUE1)
            End If
            .mudtSNAME(0).mlngSUB = 111 '値引率の項目順序
            If .fncその他名_get = True Then
                gintDispSort_1306 = Convert.ToInt32(.mudtSNAME(0).mdecVALUE1)
            End If
            .mudtSNAME(0).mlngSUB = 112 '売単価の項目順序
            If .fncその他名_get = True Then
                gintDispSort_1303 = Convert.ToInt32(.mudtSNAME(0).mdecVALUE1)
            End If
            .mudtSNAME(0).mlngSUB = 113 '消費税の項目順序
            If .fncその他名_get = True Then
                gintDispSort_10 = Convert.ToInt32(.mudtSNAME(0).mdecVALUE1)
            End If
            .mudtSNAME(0).mlngSUB = 114 '納期の項目順序
            If .fncその他名_get = True Then
                gintDispSort_04 = Convert.ToInt32(.mudtSNAME(0).mdecVALUE1)
            End If

        End With
        ' Clears only the local alias; gobjSName keeps the values loaded into it.
        gudtSNAME = Nothing

        If CInt(Replace(gFrmMs_Get.ProductVersion, ".", "")) >= 2000 Then
            gFrmMs_Get.intDispSort_03 = gintDispSort_03
            gFrmMs_Get.intDispSort_07 = gintDispSort_07
            gFrmMs_Get.intDispSort_06 = gintDispSort_06
            gFrmMs_Get.intDispSort_05 = gintDispSort_05
            gFrmMs_Get.intDispSort_08 = gintDispSort_08
            gFrmMs_Get.intDispSort_09 = gintDispSort_09
            gFrmMs_Get.intDispSort_14 = gintDispSort_14
            gFrmMs_Get.intDispSort_22 = gintDispSort_22
            gFrmMs_Get.intDispSort_23 = gintDispSort_23
            gFrmMs_Get.intDispSort_1308 = gintDispSort_1308
            gFrmMs_Get.intDispSort_1306 = gintDispSort_1306
            gFrmMs_Get.intDispSort_1303 = gintDispSort_1303
            gFrmMs_Get.intDispSort_10 = gintDispSort_10
            gFrmMs_Get.intDispSort_04 = gintDispSort_04
        End If
        ' An empty string tells the caller that startup finished without error.
        Return ""
    End Function
End Module
