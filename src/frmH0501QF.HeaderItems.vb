' Binds the order-entry header to the form: typed properties convert between header controls and
' numbers or text, and startup routines build the header panel, the function-key panel and the
' field layout from a screen-definition XML. subXml_画面定義_Read loads that XML into mXml画面定義, splits
' each field's definition into gudt項目Data, and then shows, hides and orders the header controls
' from it. The indexes 1 to 18 mean the same field in gudt項目Data, mctrlKey and the calls that set
' field attributes, so adding a field means adding it at the same index in each. The Enter-key
' handlers look up an order by its sequence number, or fetch shipped quantities by shipment slip
' number and copy them into the detail rows returned by ValidData.
Imports clsCommDB
Imports clsQFLA
Imports clsQFLA.Extensions
Imports clsSYRITU
Imports cntFkeyPanel
Imports cntHaedPanel
Imports System.Xml.Serialization

Partial Public Class frmH0501QF
    Inherits System.Windows.Forms.Form

#Region "プロパティ"
    Public Property Tanto As Long
        Get
            Return fncCheck_CLng(txtTanto.Text)
        End Get
        Set(value As Long)
            ' The old value is read before the text is overwritten so the name lookup in gdtbTANTO
            ' runs only when the number changes: setting 5 while the box already holds 5 leaves
            ' lblTantoNM untouched.
            Dim lngOld As Long = fncCheck_CLng(txtTanto.Text)
            txtTanto.Text = value.ToString
            If lngOld <> value Then
                lblTantoNM.Text = fncGetNM_MyTable(gdtbTANTO, value)
            End If
        End Set
    End Property

    Public Property ReceiveTanto As Long
        Get
            Return fncCheck_CLng(txt受注Tanto.Text)
        End Get
        Set(value As Long)
            ' Same pattern as Tanto: lbl受注TantoNM is looked up again only when the new value
            ' differs from the one parsed out of the box.
            Dim lngOld As Long = fncCheck_CLng(txt受注Tanto.Text)
            txt受注Tanto.Text = value.ToString
            If lngOld <> value Then
                lbl受注TantoNM.Text = fncGetNM_MyTable(gdtbTANTO, value)
            End If
        End Set
    End Property

    Public Property SDate As Integer
        Get
            Return fncCheck_CInt(txtS_DATE.Text)
        End Get
        Set(value As Integer)
            ' The integer is formatted with literal slashes, so 12345678 is shown as "1234/56/78";
            ' the getter parses the displayed text back through fncCheck_CInt.
            txtS_DATE.Text = value.ToString("0000/00/00")
        End Set
    End Property

    Public Property DDate As Integer
        Get
            Return fncCheck_CInt(txtDDate.Text)
        End Get
        Set(value As Integer)
            txtDDate.Text = value.ToString("0000/00/00")
        End Set
    End Property

    Public Property HaisoKubn As Integer
        Get
            ' Returns the Cd member of the bound item, because ValueMember is set to "Cd" when the
            ' combo is filled in subInit_HeadPanel.
            Return cbo配送区分.SelectedValue
        End Get
        Set(value As Integer)
            cbo配送区分.SelectedValue = value
        End Set
    End Property

    Public Property Tender As Integer
        Get
            Return cbo取引種別.SelectedValue
        End Get
        Set(value As Integer)
            ' Any exception raised by assigning SelectedValue is caught and discarded, so setting
            ' Tender never throws to the caller.
            Try
                cbo取引種別.SelectedValue = value
            Catch ex As Exception

            End Try
        End Set
    End Property

    Public Property DenpNo As Integer
        Get
            Return fncCheck_CInt(txtDenp.Text)
        End Get
        Set(value As Integer)
            txtDenp.Text = value.ToString
        End Set
    End Property

    Public Property TotalMemo1 As String
        Get
            Return txt客先備考1.Text
        End Get
        Set(value As String)
            ' The list selection is cleared before the text is written, so the box shows exactly
            ' the given text and not an item left selected earlier.
            txt客先備考1.SelectedIndex = -1
            txt客先備考1.Text = value
        End Set
    End Property

    Public Property TotalMemo2 As String
        Get
            Return txt客先備考2.Text
        End Get
        Set(value As String)
            txt客先備考2.SelectedIndex = -1
            txt客先備考2.Text = value
        End Set
    End Property

    Public Property BunruiCd As Integer
        Get
            Return fncCheck_CInt(txt分類CD.Text)
        End Get
        Set(value As Integer)
            ' Padded to three digits, so 7 is shown as "007".
            txt分類CD.Text = value.ToString("000")
        End Set
    End Property

    Public Property DenpKubn As Integer
        Get
            Return fncCheck_CInt(txt伝票区分.Text)
        End Get
        Set(value As Integer)
            txt伝票区分.Text = value.ToString
        End Set
    End Property

    Public Property NibSeq1 As Integer
        Get
            Return fncCheck_CInt(txtNibSeq1.Text)
        End Get
        Set(value As Integer)
            txtNibSeq1.Text = value.ToString
        End Set
    End Property

    Public Property NibSeq2 As Long
        Get
            Return fncCheck_CLng(txtNibSeq2.Text)
        End Get
        Set(value As Long)
            txtNibSeq2.Text = value.ToString
        End Set
    End Property

    '取引先
    Public Property ToriNm As String
    ''' <summary>
    ''' These auto-properties only hold values and are not tied to any control, unlike the
    ''' properties above.
    ''' </summary>
    Public Property EDI_SYA As String
    Public Property EDI_TEN As String

    Public Property EDI_TORI_CD As Integer
        Get
            ' The code is kept in a label, so the value is only changed through this setter and
            ' not by the user typing.
            Return fncCheck_CInt(lbl取引先コード.Text)
        End Get
        Set(value As Integer)
            lbl取引先コード.Text = value.ToString
        End Set
    End Property

    ''' <summary>区分の入った明細行（画面の順）</summary>
    Public ReadOnly Property ValidData As List(Of DetailInputViewModel)
        Get
            ' Builds a new list on each call that keeps the screen order and skips rows whose Kubn
            ' is 入力なし; the rows inside are the same objects as in _InputData.
            Return _InputData.Where(Function(x) x.Kubn <> MeisaiKubn.入力なし).ToList
        End Get
    End Property
#End Region

#Region "画面項目定義体登録・取得処理"

    ''' <summary>
    ''' HEADﾊﾟﾈﾙのｲﾆｼｬﾗｲｽﾞ処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub subInit_HeadPanel()
        ' The title comes from mXml画面定義, so subXml_画面定義_Read must already have run, or the title
        ' is not available.
        With CntHP
            'ヘッダーメニュー 基本設定
            .mcntHP_Init()
            .mcntHP_NAME(0) = mXml画面定義.Xmlタイトル
            .mcntHP_NAME(1) = gstrPGMID
            .mcntHP_NAME(2) = gstrVER
            .mcntHP_NAME(3) = "店舗番号:"
            .mcntHP_NAME(4) = gintIni店舗.ToString
            .mcntHP_NAME(5) = "端末番号:"
            .mcntHP_NAME(6) = gintIni端末.ToString
            .mcntHP_NAME(7) = "担当者:"
            .mcntHP_NAME(8) = glngIni担当者.ToString
            'ﾍｯﾀﾞｰﾒﾆｭｰは表示/非表示選択できない
        End With

        With Me
            .MinimizeBox = False                '最小化ボタンを非表示
            .ControlBox = False                 '閉じるボタンを表示しない
            .StartPosition = FormStartPosition.CenterScreen
            .KeyPreview = True
            .Text = " "
        End With

        With Me
            'ｺﾝﾄﾛｰﾙのTagに制御番号を設定(起動時に設定した項目のみ)
            .cboKUBUN.Tag = KeyCtrl.区分
            .txt受注SEQ.Tag = KeyCtrl.受注伝票番号
            .txtDENP_出荷.Tag = KeyCtrl.出荷伝票番号
            .txtTenpo.Tag = KeyCtrl.店舗
            .txt顧客.Tag = KeyCtrl.顧客
            .txtTanto.Tag = KeyCtrl.担当者
            .txt受注Tanto.Tag = KeyCtrl.受注担当者
            .txt分類CD.Tag = KeyCtrl.分類コード
            .txt伝票区分.Tag = KeyCtrl.伝票区分
            .txtNibSeq1.Tag = KeyCtrl.内部連番1
            .txtNibSeq2.Tag = KeyCtrl.内部連番2
            .txtS_DATE.Tag = KeyCtrl.処理日付
            .txtDDate.Tag = KeyCtrl.売上日付
            .cbo配送区分.Tag = KeyCtrl.配送区分
            .cbo取引種別.Tag = KeyCtrl.取引種別
            .txtDenp.Tag = KeyCtrl.伝票番号
            .txt客先備考1.Tag = KeyCtrl.客先備考1
            .txt客先備考2.Tag = KeyCtrl.客先備考2
            'ｶｰｿﾙ移動順に画面項目を設定
            mctrlKey(1) = .cboKUBUN
            mctrlKey(2) = .txt受注SEQ
            mctrlKey(3) = .txtDENP_出荷
            mctrlKey(4) = .txtTenpo
            mctrlKey(5) = .txt顧客
            mctrlKey(6) = .txtTanto
            mctrlKey(7) = .txt受注Tanto
            mctrlKey(8) = .txt分類CD
            mctrlKey(9) = .txt伝票区分
            mctrlKey(10) = .txtNibSeq1
            mctrlKey(11) = .txtNibSeq2
            mctrlKey(12) = .txtS_DATE
            mctrlKey(13) = .txtDDate
            mctrlKey(14) = .cbo配送区分
            mctrlKey(15) = .cbo取引種別
            mctrlKey(16) = .txtDenp
            mctrlKey(17) = .txt客先備考1
            mctrlKey(18) = .txt客先備考2
        End With

        ' DisplayMember and ValueMember are set before DataSource, so the binding uses Name for
        ' the text and Cd for SelectedValue, which HaisoKubn reads and writes.
        cbo配送区分.DisplayMember = "Name"
        cbo配送区分.ValueMember = "Cd"
        '処理区分
        cbo配送区分.DataSource = KubnExtension.EnumValues(Of HSKubn)() _
                        .Select(Function(c) New With {.Cd = CInt(c), .Name = c.ToJText}).ToList()

    End Sub

    ''' <summary>
    ''' blnFkeyUse is filled for indexes 1 to 24, so the caller's array must allow index 24 or the
    ''' copy loop at the end throws.
    ''' </summary>
    Private Sub subInit_FuncPanel(ByRef blnFkeyUse() As Boolean)
        Dim i As Integer
        With CntFP
            '基本情報
            .mcntFP_Init()

            '本社都合
            .mcntFPintF_FUNC(0) = True
            ' Only slots 0, 1, 5, 13, 18 and 20 are enabled here; slots that are never assigned
            ' keep whatever mcntFP_Init leaves in them.
            .mcntFPintF_FUNC(1) = True              '自動表示
            .mcntFPstrL_NAME(1) = "F1"
            .mcntFPstrB_NAME(1) = "終了"
            .mcntFPcolBColor(1) = Color.LightCoral
            .mcntFPcolFColor(1) = Color.Black

            .mcntFPintF_FUNC(3) = False
            .mcntFPstrL_NAME(3) = "F3"
            .mcntFPstrB_NAME(3) = "中止"
            .mcntFPcolBColor(3) = Color.LightPink
            .mcntFPcolFColor(3) = Color.Red

            .mcntFPintF_FUNC(4) = False
            .mcntFPstrL_NAME(4) = "F4"
            .mcntFPstrB_NAME(4) = "出荷検索"
            .mcntFPcolBColor(4) = gcolB会計
            .mcntFPcolFColor(4) = gcolFフリー


            .mcntFPintF_FUNC(5) = True
            .mcntFPstrL_NAME(5) = "F5 "
            .mcntFPstrB_NAME(5) = "顧客情報"
            .mcntFPcolBColor(5) = Color.LightGray
            .mcntFPcolFColor(5) = Color.Black

            .mcntFPintF_FUNC(6) = False
            .mcntFPstrL_NAME(6) = "F6"
            .mcntFPstrB_NAME(6) = "新規"
            .mcntFPcolBColor(6) = gcolB新規
            .mcntFPcolFColor(6) = gcolF新規

            .mcntFPintF_FUNC(7) = False
            .mcntFPstrL_NAME(7) = "F7"
            .mcntFPstrB_NAME(7) = "変更"
            .mcntFPcolBColor(7) = gcolB変更
            .mcntFPcolFColor(7) = gcolF変更

            .mcntFPintF_FUNC(8) = False
            .mcntFPstrL_NAME(8) = "F8"
            .mcntFPstrB_NAME(8) = "削除"
            .mcntFPcolBColor(8) = gcolB削除
            .mcntFPcolFColor(8) = gcolF削除

            .mcntFPintF_FUNC(10) = False
            .mcntFPstrL_NAME(10) = "F10"
            .mcntFPstrB_NAME(10) = "印刷"
            .mcntFPcolBColor(10) = gcolB印字
            .mcntFPcolFColor(10) = gcolF印字

            .mcntFPintF_FUNC(11) = False
            .mcntFPstrL_NAME(11) = "F11"
            .mcntFPstrB_NAME(11) = "検索"
            .mcntFPcolBColor(11) = Color.LightGray
            .mcntFPcolFColor(11) = Color.Black

            .mcntFPintF_FUNC(12) = False
            .mcntFPstrL_NAME(12) = "F12"
            .mcntFPstrB_NAME(12) = "実行"
            .mcntFPcolBColor(12) = Color.WhiteSmoke
            .mcntFPcolFColor(12) = Color.DarkGreen

            .mcntFPintF_FUNC(13) = True
            ' Slots above 12 reuse F1 to F8 key labels, some of them with a trailing space.
            .mcntFPstrL_NAME(13) = "F1 "
            .mcntFPstrB_NAME(13) = "担当者"
            .mcntFPcolBColor(13) = Color.LightGray
            .mcntFPcolFColor(13) = Color.Black

            .mcntFPintF_FUNC(15) = False
            .mcntFPstrL_NAME(15) = "F3 "
            .mcntFPstrB_NAME(15) = "印刷ｸﾘｱ"
            .mcntFPcolBColor(15) = Color.LightPink
            .mcntFPcolFColor(15) = Color.Red

            .mcntFPintF_FUNC(18) = True
            .mcntFPstrL_NAME(18) = "F6 "
            .mcntFPstrB_NAME(18) = "顧客検索"
            .mcntFPcolBColor(18) = gcolB新規
            .mcntFPcolFColor(18) = gcolF新規

            .mcntFPintF_FUNC(19) = False
            .mcntFPstrL_NAME(19) = "F7"
            .mcntFPstrB_NAME(19) = "商品掛率"
            .mcntFPcolBColor(19) = gcolB変更
            .mcntFPcolFColor(19) = gcolF変更

            .mcntFPintF_FUNC(20) = True
            .mcntFPstrL_NAME(20) = "F8"
            .mcntFPstrB_NAME(20) = "商品ﾏｽﾀ"
            .mcntFPcolBColor(20) = gcolB削除
            .mcntFPcolFColor(20) = gcolF削除


            '使用可
            For i = 1 To 24
                ' The enabled flags are copied out after the panel is set up, so the caller's
                ' array matches what the panel will allow.
                blnFkeyUse(i) = .mcntFPintF_FUNC(i)
            Next
        End With
    End Sub

    ''' <summary>
    ''' XMLファイル読込
    ''' </summary>
    ''' <remarks>
    ''' XMLからの読込はデシリアライズ処理をし、Set系は各データを取得した後で行う
    ''' </remarks>
    Private Sub subXml_画面定義_Read()

        Dim ser As XmlSerializer
        Dim sr As System.IO.StreamReader
        Dim strXmlFile As String

        strXmlFile = gstrAPL_PATH & C_FILE_MyXML

        ser = New XmlSerializer(GetType(XmlData))
        ' Item data must be filled before the screen attributes are set, because sub画面項目セット処理
        ' reads gudt項目Data. Any failure in opening the file or in either step ends the program
        ' after the message.
        Try
            ' Encoding.Default reads the file in the system's default code page, so the XML has to
            ' be saved in that encoding for the field names to read correctly.
            sr = New System.IO.StreamReader(strXmlFile, System.Text.Encoding.Default)
            mXml画面定義 = CType(ser.Deserialize(sr), XmlData)
            sr.Close()
            'Xml定義の項目を各項目にセット
            Call subXml_to_項目Data()
            '---Xml定義の項目を各画面項目属性にセット
            Call sub画面項目セット処理()
        Catch ex As Exception
            ' sr is still Nothing if the StreamReader constructor failed, so the check avoids a
            ' second exception inside the handler.
            If sr IsNot Nothing Then sr.Close()
            Dim msg = "運用設定情報の取得エラー" & vbCrLf &
                      "プログラムを終了します"
            MessageBox.Show(msg,
                            "確認",
                            MessageBoxButtons.OK,
                            MessageBoxIcon.Exclamation)
            End
        End Try
    End Sub

    Private Sub subXml_to_項目Data()

        ' Slot 0 holds only the printer name; the field definitions start at slot 1.
        gudt項目Data(0).strName = mXml画面定義.XmlMyPrinter
        Dim stData() As String
        '構造体にセット
        stData = Split(mXml画面定義.Xml区分, ",")
        sub各項目定義変換処理(stData, 1)

        stData = Split(mXml画面定義.Xml受注一連番号, ",")
        sub各項目定義変換処理(stData, 2)

        stData = Split(mXml画面定義.Xml出荷伝票番号, ",")
        sub各項目定義変換処理(stData, 3)

        stData = Split(mXml画面定義.Xml店舗, ",")
        sub各項目定義変換処理(stData, 4)

        stData = Split(mXml画面定義.Xml顧客, ",")
        sub各項目定義変換処理(stData, 5)

        stData = Split(mXml画面定義.Xml担当者, ",")
        sub各項目定義変換処理(stData, 6)

        stData = Split(mXml画面定義.Xml受注担当者, ",")
        sub各項目定義変換処理(stData, 7)

        stData = Split(mXml画面定義.Xml分類コード, ",")
        sub各項目定義変換処理(stData, 8)

        stData = Split(mXml画面定義.Xml伝票区分, ",")
        sub各項目定義変換処理(stData, 9)

        stData = Split(mXml画面定義.Xml内部連番1, ",")
        sub各項目定義変換処理(stData, 10)

        stData = Split(mXml画面定義.Xml内部連番2, ",")
        sub各項目定義変換処理(stData, 11)

        stData = Split(mXml画面定義.Xml処理日付, ",")
        sub各項目定義変換処理(stData, 12)

        stData = Split(mXml画面定義.Xml売上日付, ",")
        sub各項目定義変換処理(stData, 13)

        stData = Split(mXml画面定義.Xml配送区分, ",")
        sub各項目定義変換処理(stData, 14)

        stData = Split(mXml画面定義.Xml取引種別, ",")
        sub各項目定義変換処理(stData, 15)

        stData = Split(mXml画面定義.Xml伝票番号, ",")
        sub各項目定義変換処理(stData, 16)

        stData = Split(mXml画面定義.Xml客先備考1, ",")
        sub各項目定義変換処理(stData, 17)

        stData = Split(mXml画面定義.Xml客先備考2, ",")
        sub各項目定義変換処理(stData, 18)

    End Sub

    ''' <summary>
    ''' Fewer than nine parts raise an index error, and a non-numeric level, init, order, tab or
    ''' focus value makes CInt throw; both reach the catch in subXml_画面定義_Read and end the program.
    ''' </summary>
    Private Sub sub各項目定義変換処理(ByVal strData() As String, ByVal intI As Integer)
        With gudt項目Data(intI)
            .strName = strData(0)                           '項目名称
            .intLevel = CInt(strData(1))                    '項目レベル
            .intInit = CInt(strData(2))                     '初期表示
            .intIndex = CInt(strData(3))                    '移動順
            .intTabStop = CInt(strData(4))                  'TAB設定
            .intFocus = CInt(strData(5))                    ' Focus
            ' The initial value is trimmed on both sides, while the second memo only loses
            ' trailing spaces, so leading spaces there are kept.
            .strNewSet = strData(6).Trim                    '初期値
            .strMemo1 = strData(7).Trim.TrimEnd()           'メモ書き
            .strMemo2 = strData(8).TrimEnd()                'メモ書き
        End With
    End Sub

    Private Sub sub画面項目セット処理()

        With Me
            'システムコントロール以外をセット
            Call subSet画面項目属性(1, .lbl区分, .cboKUBUN)
            Call subSet画面項目属性(2, .lbl受注SEQ, .txt受注SEQ)
            Call subSet画面項目属性(3, .lblDenp_出荷, .txtDENP_出荷)
            Call subSet画面項目属性(4, .lblTenpoCD, .txtTenpo, .lblTenpoNM)
            Call subSet画面項目属性(5, .lbl顧客CCD, .txt顧客, .lbl顧客NM)
            Call subSet画面項目属性(6, .lblTantoCD, .txtTanto, .lblTantoNM)
            Call subSet画面項目属性(7, .lbl受注TantoCD, .txt受注Tanto, .lbl受注TantoNM)
            Call subSet画面項目属性(8, .lbl分類CD, .txt分類CD)
            Call subSet画面項目属性(9, .lbl伝票区分, .txt伝票区分)
            Call subSet画面項目属性(10, .lblNibSeq, .txtNibSeq1)
            Call subSet画面項目属性(11, .lblNibSeq2, .txtNibSeq2)
            Call subSet画面項目属性(12, .lblS_DATE, .txtS_DATE)
            Call subSet画面項目属性(13, .lblDDate, .txtDDate)
            Call subSet画面項目属性(14, .lbl配送区分, .cbo配送区分)
            Call subSet画面項目属性(15, .lbl取引種別, .cbo取引種別)
            Call subSet画面項目属性(16, .lblDenp, .txtDenp)
            Call subSet画面項目属性(17, .lbl客先備考1, .txt客先備考1)
            ' This field has no caption label of its own, so Nothing is passed and only the input
            ' control is shown or hidden.
            Call subSet画面項目属性(18, Nothing, .txt客先備考2)

        End With

    End Sub

    ''' <summary>
    ''' Every control is hidden first and shown again only when the field's level is above 0, so a
    ''' level of 0 or less keeps the field off screen whatever it showed before.
    ''' </summary>
    Private Overloads Sub subSet画面項目属性(ByVal intI As Integer, ByVal lbl項目名 As Label, ByVal NnsTxt As Control, Optional ByVal lblコメント As Label = Nothing)
        '項目名（ラベル）とテキスト・コメントの項目属性セット（タグ以外）
        If lbl項目名 IsNot Nothing Then lbl項目名.Visible = False
        NnsTxt.Visible = False
        If lblコメント IsNot Nothing Then lblコメント.Visible = False

        With gudt項目Data(intI)
            If .intLevel > 0 Then
                If lbl項目名 IsNot Nothing Then lbl項目名.Visible = True
                NnsTxt.Visible = True
                If lbl項目名 IsNot Nothing Then lbl項目名.Text = Trim(.strName)
                NnsTxt.TabIndex = .intIndex
                ' intTabStop is an Integer converted to Boolean: 0 gives False and any other value
                ' gives True.
                NnsTxt.TabStop = .intTabStop
                ' The comment label is only made visible here; its text is left as it is.
                If lblコメント IsNot Nothing Then lblコメント.Visible = True
            End If
        End With
    End Sub

    ''' <summary>
    ''' Enterキー(Down)は次の項目へに移動
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub subNextCtrl_KeyDown(sender As Object, e As KeyEventArgs) Handles cboKUBUN.KeyDown, cbo配送区分.KeyDown, cbo取引種別.KeyDown
        ' SelectNextControl moves forward through tab stops only, including nested controls, and
        ' wraps from the last control back to the first.
        If e.KeyCode = Keys.Enter Then SelectNextControl(ActiveControl, True, True, True, True)
    End Sub
#End Region

#Region "伝票検索"
    '伝票検索
    Private Sub txt受注SEQ_KeyDown(sender As Object, e As KeyEventArgs) Handles txt受注SEQ.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' With no sequence number, or outside 新規 mode, Enter only moves focus and no lookup is
            ' made.
            If ReceiveSeqNo = 0 OrElse genmMode <> 処理Mode.新規 Then
                SelectNextControl(txt受注SEQ, True, True, True, True)
                Return
            End If
            Dim svc As New JucyuService(gobjCommDB)
            Dim listDenp = svc.GetDenpList(ReceiveSeqNo).ToList()
            ' When no order or several orders are found, a message is shown and focus stays in the
            ' box so the number can be corrected.
            If listDenp.Count = 0 Then
                Dim msg = "この受注伝票はありません。"
                MessageBox.Show(msg, "確認",
                                MessageBoxButtons.OK,
                                MessageBoxIcon.Exclamation)
            Else
                If listDenp.Count > 1 Then
                    Dim msg = "この受注一連番号の伝票は複数あります。     F.11 検索で選択して下さい"
                    MessageBox.Show(msg, "確認",
                                MessageBoxButtons.OK,
                                MessageBoxIcon.Exclamation)
                Else
                    ' Details are loaded before fncGet_1受注伝票 is called, and the screen is redrawn
                    ' only when that function returns True.
                    listDenp(0).LoadDetails(gobjCommDB)
                    If fncGet_1受注伝票(listDenp(0)) Then
                        Call subDisp_1受注伝票()
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub txtDENP_出荷_KeyDown(sender As Object, e As KeyEventArgs) Handles txtDENP_出荷.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' A zero slip number only moves focus, like an empty field.
            If ShipmentDenpNo = 0 Then
                SelectNextControl(txtDENP_出荷, True, True, True, True)
                Return
            End If
            ' With no detail rows entered, Enter does nothing and focus stays in the box, because
            ' there are no rows to fill with quantities.
            If ValidData.Count > 0 Then
                Dim ret As Integer = gobjHttzm.CheckSEQ(ShipmentDenpNo, 2)
                ' CheckSEQ's return is treated as a match count: 0 and more than 1 show a message
                ' and clear the box, and only exactly 1 loads the quantities.
                If ret = 0 Then
                    MessageBox.Show("この出荷伝票番号はありません。", "確認",
                                    MessageBoxButtons.OK,
                                    MessageBoxIcon.Exclamation)
                    txtDENP_出荷.Text = ""
                ElseIf ret = 1 Then
                    ' GetJanKosu_ByDenp has to run first because DispMrsKOSU reads the quantities
                    ' from gobjHttzm.glstData.
                    gobjHttzm.GetJanKosu_ByDenp(ShipmentDenpNo, 2)
                    DispMrsKOSU()
                ElseIf ret > 1 Then
                    MessageBox.Show("この出荷伝票番号は複数あります。" & vbCrLf &
                                    "    出荷検索で選択して下さい。", "確認",
                                     MessageBoxButtons.OK,
                                     MessageBoxIcon.Exclamation)
                    txtDENP_出荷.Text = ""
                End If
            End If
        End If
    End Sub

    Private Sub DispMrsKOSU()
        ' The grid is disabled while the rows are rewritten and enabled again afterwards, then
        ' given focus so input continues in the details.
        DetailInputView.Enabled = False
        ' Rows without a JAN keep their current quantity.
        For Each v In ValidData.Where(Function(x) x.Jan <> 0)
            ' The quantity comes from gobjHttzm.glstData matched by JAN through Get出荷数, replacing
            ' the value the row had.
            v.Kosu = Get出荷数(v.Jan, gobjHttzm.glstData)
            ' The line total is the unit price times the new quantity, rounded to 0 digits in the
            ' mode set by gintRound売価: a price of 150 and a quantity of 3 give 450 before
            ' rounding.
            v.Urkei = New Rounding().Round(v.Urkin * v.Kosu, 0, gintRound売価)
        Next
        DetailInputView.Enabled = True
        DetailInputView.Focus()
    End Sub


#End Region

End Class
