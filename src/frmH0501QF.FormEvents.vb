' Runs the lifecycle and function keys of a slip-entry form. The constructor binds the detail grid
' to a BindingList. Load creates the shared DB object, reads the XML screen definition and decides
' ASP mode. Shown reads the command line to choose the unified layout, then subInitDB fills the
' lookup combos and asks for the operator. After that, function-key events from CntFP switch
' genmMode between new, change and delete, or fetch, execute, print and search. Each handler
' refreshes the F-key state by writing mblnFkeyUse and pushing it to the panel through
' subFkey_Function. mblnChk_Cancel suppresses field checks while the screen is being reset.
Imports clsQFLA
Imports System.ComponentModel

Partial Public Class frmH0501QF

    Inherits System.Windows.Forms.Form

    '---------------------------------------------------------------------------
    '   機能：定数／変数定義
    '   備考：
    '---------------------------------------------------------------------------
    '共通

    '帳票矯正
    Private mblnDoubleAction As Boolean = False '処理多重呼出し抑止フラグ

    '画面個別
    Dim mblnFkeyUse(24) As Boolean                          'ファンクションキー制御
    ''' <summary>
    ''' Upper bound 18 gives 19 slots (0 to 18); mblnFkeyUse above has 25 slots (0 to 24), and only
    ''' 1 to 24 are copied to the panel, so each index equals the F-key number.
    ''' </summary>
    Dim mctrlKey(18) As Control                             '項目チェック制御

    ''' <summary>
    ''' Set to True only in the Load handler, and only when both the DLL version test and the
    ''' system-type test pass.
    ''' </summary>
    Dim mblnModeASP As Boolean = False                    'ASPフラグ T-1151

    '作成結果による制御
    Dim mblnFlagMT1210 As Boolean = False

    ''' <summary>
    ''' Zero means no JAN is pending; sub画面初期化 resets it, F20 passes it to the master maintenance
    ''' form, and a positive value moves focus back to the grid after that form closes.
    ''' </summary>
    Private mlngLostJan As Long = 0 ' MT画面を呼び出す原因のJANコード

    ''' <summary>
    ''' The grid is bound before any data is loaded, so later Clear or Add calls on _InputData
    ''' update the grid and raise InputData_ListChanged.
    ''' </summary>
    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        gstrVER = "Ver " + ProductVersion
        ' These code labels start empty; they are shown only in the unified-slip layout chosen in
        ' Shown.
        lbl社コード.Text = String.Empty
        lbl店コード.Text = String.Empty
        lbl取引先コード.Text = String.Empty

        ' BindingList raises ListChanged for adds, removes, item edits and Clear, which keeps the
        ' grid and the handler in step with the list.
        _InputData = (New BindingList(Of DetailInputViewModel))
        DetailInputView.DataSource = _InputData
        AddHandler _InputData.ListChanged, AddressOf InputData_ListChanged

        ' Only enabled kubn values are listed, each as its label, separated by single spaces after
        ' the fixed prefix.
        KubnHint.Text = "区分  " & String.Join(" ", clsQFLA.Extensions.KubnExtension.EnumValues(Of MeisaiKubn)() _
                                                 .Where(Function(kubn) kubn.IsKubnEnabled) _
                                                 .Select(Function(kubn) kubn.ToKubnLabel))
    End Sub


    ''' <summary>
    ''' Runs before the form is visible; DB lookups are deferred to subInitDB from Shown so the form
    ''' can paint first.
    ''' </summary>
    Private Sub frmH0501QF_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load

        '共通クラス new
        If (gobjCommDB Is Nothing) Then
            ' Created only when no instance exists yet, so an instance already set up elsewhere in
            ' the process is reused.
            gobjCommDB = New clsCommDB.mclsCommDB         'DB情報
        End If

        '開始時点のDB状態
        mIniCnnState = gobjCommDB.mcnnMate.State

        ' Every session starts in new mode; F6, F7 and F8 change it later.
        genmMode = 処理Mode.新規

        ' The End statement stops the whole application at once, without raising FormClosed, when
        ' start-up fails.
        If fncStartMain() = False Then End

        'XML画面定義の読込
        subXml_画面定義_Read()

        'コントロールの一覧化とイベントの追加
        subInit_HeadPanel()

        'Fkey表示制御(全部false)
        subInit_FuncPanel(mblnFkeyUse)

        ' Reset first so that a failed version or system-type test leaves standalone mode.
        mblnModeASP = False
        '========================================================================
        'ASPのdllバージョン(gstrAPL_PATH)確認
        'その後、APの動作状況をみてASPかどうか判定
        '========================================================================
        'ChkASPMode　⇒　False(ｽﾀﾝﾄﾞｱﾛﾝ)
        '　　　　　ｽﾀﾝﾄﾞｱﾛﾝでも(v2.0.50.0以上)の場合は、"サーバー側で動作"でASP。
        '　　　　　それ以外はスタンドアロン
        'ChkASPMode　⇒　True (ASP)のままのとき -->判定の必要があり、
        '　　　　　 True (※サーバー側で動作)のとき、ASP。
        'T-1151対応
        Dim info As FileVersionInfo = FileVersionInfo.GetVersionInfo(gstrAPL_PATH & "\" & "clsCommDB.dll")
        If New Version(info.ProductVersion) >= New Version(2, 0, 50, 0) Then
            ' Even with a new enough DLL, ASP mode also needs system type 1 from the shared DB
            ' object.
            If gobjCommDB.gintSYS_TYPE = 1 Then
                mblnModeASP = True
            End If
        End If

    End Sub

    ''' <summary>
    ''' Shown runs after the first paint, so the wait message in subInitDB is visible during the
    ''' slow DB reads.
    ''' </summary>
    Private Sub frmH0501QF_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown

        ' Reset first so a missing or non-numeric argument leaves the standard layout.
        gblnIs統一伝票 = False 'gblnIs統一伝票、参照渡しするため

        ' Command() returns the whole argument string: "1" selects the unified layout, "0" or "2"
        ' does not, and "1 x" fails TryParse, leaving the flag False.
        Dim param As String = Command()
        Dim value As Integer
        If Integer.TryParse(param, value) Then
            gblnIs統一伝票 = (value = 1)
        End If

        If (gblnIs統一伝票) Then
            ' The header title is replaced from the XML definition only in the unified layout.
            CntHP.mcntHP_NAME(0) = mXml画面定義.Xml統一タイトル    '>>>Add'12/23 if文追加
        End If

        '画面初期値
        lbl分類CD.Visible = gblnIs統一伝票
        ' All unified-only fields follow the single flag, so the standard layout hides them as a
        ' group.
        txt分類CD.Visible = gblnIs統一伝票
        lbl伝票区分.Visible = gblnIs統一伝票
        txt伝票区分.Visible = gblnIs統一伝票
        lbl社店CD.Visible = gblnIs統一伝票
        lbl社コード.Visible = gblnIs統一伝票
        lbl店コード.Visible = gblnIs統一伝票
        lblHyphen.Visible = gblnIs統一伝票
        lbl取引先CD.Visible = gblnIs統一伝票
        lbl取引先コード.Visible = gblnIs統一伝票
        lblNibSeq.Visible = gblnIs統一伝票
        lblNibSeq2.Visible = gblnIs統一伝票
        txtNibSeq1.Visible = gblnIs統一伝票
        txtNibSeq2.Visible = gblnIs統一伝票

        '画面項目初期化
        sub画面初期化(True)

        'ファンクションキー設定初期化
        subFkey_Function()

        'FPCに対しする操作
        CntHP.mcntHP_Disp()

        ' Forces a repaint before subInitDB blocks the UI thread with DB reads.
        Me.Refresh() '再描画

        'DB接続時間短縮対応(呼び出し位置変更
        subInitDB()

    End Sub

    ''' <summary>
    ''' Saves the current operator, level and last CSV path into the settings object before the
    ''' common termination call runs.
    ''' </summary>
    Private Sub frmH0501QF_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        'DELL対応
        gobjCommDB.Xml初期設定.Xml担当者 = glngIni担当者.ToString
        ' Format with "0" writes the level as plain digits, for example 3 becomes "3".
        gobjCommDB.Xml初期設定.Xml担当Level = Format(gintIni担当Level, "0")
        gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATHLast = gstrIniCSV_WRITE_PATHLast

        '共通クラスterminate
        gobjCommDB.psb共通終了()

        ' The connection is closed only if it was already closed when Load ran, so a connection
        ' that was open at start is left open.
        If (mIniCnnState = ConnectionState.Closed) Then 'DB閉じるの判断
            gobjCommDB.mcnnMate.Close()
        End If

    End Sub

    ''' <summary>
    ''' Any non-empty result from fncInitDB is shown as a warning and ends the application; an empty
    ''' string means success.
    ''' </summary>
    Private Sub subInitDB()

        CntFP.mcntFPstrMsg = " 初期情報を取得中・・・  しばらくお待ち下さい"
        CntFP.cntsubFP_Disp(5)
        CntFP.Refresh() '再描画

        ' "*******************************************************************************
        ' ' * NAME         : DB情報読込み処理
        ' ' * Description  : DB情報読込み
        ' ' * RETRUN VALUE: "":OK:以外エラー
        ' ' * Create       : 2009/05/18
        ' ' *******************************************************************************"
        Dim strPrgName As String = fncInitDB()
        If (strPrgName <> "") Then
            MessageBox.Show(strPrgName, "確認", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End
        End If

        ' Built only after fncInitDB succeeds; F4 uses it to load quantities from a chosen
        ' shipment slip.
        gobjHttzm = New clsHTTZM(gobjCommDB)

        'DB取得
        subMF_Index_Get_Tenpo(cboTenpo)                          '店舗

        ' The order-staff combo is bound to the same global gdtbTANTO, with NM shown and CD as the
        ' value.
        subMF_Index_Get_Tanto(cboTanto)                          '担当者
        cbo受注Tanto.DataSource = gdtbTANTO
        cbo受注Tanto.DisplayMember = "NM"
        cbo受注Tanto.ValueMember = "CD"

        ' Passing Nothing loads the department data without binding it to a combo.
        subMF_Index_Get_Bumon(Nothing)                          '部門

        ' Color names are loaded here only when gblnColorNameType is False; the size names below
        ' follow the same rule with gblnSizeNameType.
        If gblnColorNameType = False Then
            subMF_Index_Get_その他名(gdtbCOLOR, 8, Nothing)
        End If

        If gblnSizeNameType = False Then
            subMF_Index_Get_その他名(gdtbSIZE, 6, Nothing)
        End If

        subMF_Index_Get_その他名(gdtbTani, 18, Nothing)   '単位

        subMF_Index_Get_その他名(gdtbBkkubn, 40, Nothing)   '物件区分

        ' Starts as Nothing and is read right after the call, so the call must fill it through its
        ' by-reference argument.
        Dim dtb取引種別 As DataTable = Nothing
        subMF_Index_Get_その他名(dtb取引種別, 7, Nothing)

        cbo取引種別.DisplayMember = "Name"
        cbo取引種別.ValueMember = "Cd"
        ' Each row becomes an anonymous object with an Integer Cd and a String Name; the member
        ' names are set before DataSource so the binding uses them at once.
        cbo取引種別.DataSource = dtb取引種別.AsEnumerable _
            .Select(Function(r) New With {Key .Cd = CInt(r.Item("CD")), Key .Name = CStr(r.Item("NM"))}) _
            .ToList

        'SM_SNAME情報の顧客Set用
        Dim rowSManage As System.Nullable(Of clsSNAME.mclsSNAME.Data) = (New clsQFLA.SnameDao(gobjCommDB)).Find(999, 44)
        ' Uses VALUE1 of the found row, or 1 when there is no row, and the next line also turns 0
        ' into 1: a stored 3 gives 3, and a stored 0 gives 1.
        defaultTender = If(rowSManage.HasValue, CInt(rowSManage.Value.mdecVALUE1), 1)
        If defaultTender = 0 Then defaultTender = 1

        '客先メッセージ
        Dim dtb客先 As DataTable = Nothing
        ' The customer-message table gets an extra row with CD 0 at position 0, so the first
        ' choice in both combos is the blank entry.
        subMF_Index_Get_その他名(dtb客先, 357, Nothing)
        Dim row客先Message As DataRow
        row客先Message = dtb客先.NewRow
        row客先Message.Item("CD") = 0
        dtb客先.Rows.InsertAt(row客先Message, 0)

        txt客先備考1.DataSource = dtb客先
        txt客先備考1.DisplayMember = "NM"

        ' The second combo gets a copy of the table, because two controls bound to the same
        ' DataTable share one position and would always show the same selection.
        txt客先備考2.DataSource = dtb客先.DefaultView.ToTable
        txt客先備考2.DisplayMember = "NM"

        Call subSet_MrsPropaty()

        Call subTANTO_Get(False)

        CntHP.mcntHP_NAME(8) = glngIni担当者.ToString

        ' Repeats the operator prompt while header slot 8 holds a value of zero or less.
        While CLng(CntHP.mcntHP_NAME(8)) <= 0
            subTANTO_Get(False)
        End While

        CntHP.mcntHP_Disp()


        ' The second reset, with False, runs after the lookups are loaded; it enables the key
        ' fields and sets the F-key states.
        sub画面初期化(False)

        pnlKey.Enabled = True '使用可能にした

        ' Any setting other than 99999 fixes the store to that value and locks both the text box
        ' and the combo; with 99999 they stay editable and default to gintIni店舗.
        If gintIni処理店舗 <> 99999 Then
            txtTenpo.Text = gintIni処理店舗.ToString
            txtTenpo.Enabled = False

            lblTenpoNM.Text = fncGetNM_MyTable(gdtbTENPO, gintIni処理店舗)
            cboTenpo.Enabled = False
        Else
            ' 空白だと「全店舗」から未選択のメッセージ
            txtTenpo.Text = gintIni店舗.ToString
            lblTenpoNM.Text = fncGetNM_MyTable(gdtbTENPO, gintIni店舗)
        End If

        ' Starts input on the receive sequence field, and clears mblnChk_Cancel so field checks
        ' run from here on.
        txt受注SEQ.Focus()

        mblnChk_Cancel = False

    End Sub

    'ファンクションキー設定初期化
    Private Sub subFkey_Function()
        ' Copies F-key states 1 to 24 to the panel; index 0 is never used.
        Dim i As Integer

        For i = 1 To 24
            CntFP.mcntFPintF_FUNC(i) = mblnFkeyUse(i)
        Next

        ' Display mode 1 redraws the normal labels; KeyDown uses mode 2 while Shift is held.
        CntFP.cntsubFP_Disp(1)

    End Sub

    ''' <summary>
    ''' blnKeyInit is True only on the first call from Shown, before the DB data exists; False also
    ''' re-enables the key fields and reapplies the F-key table.
    ''' </summary>
    Private Sub sub画面初期化(ByVal blnKeyInit As Boolean)

        ' Held True while controls are reset so that clearing them does not trigger field errors;
        ' it is set back to False near the end of this routine.
        mblnChk_Cancel = True

        Call subInit_KeyControl(blnKeyInit)

        ' Clear raises a reset ListChanged, so the list handler also runs here.
        _InputData.Clear()

        ' Dropping both loaded slips means the next execute treats the screen as holding no
        ' fetched slip.
        _LoadedJucyuDenp = Nothing
        _LoadedUriageDenp = Nothing

        With Me
            .lblTarari.Text = "0"
            .lblTURkei.Text = "0"
            .lblTtax.Text = "0"
            .lblTotal.Text = "0"

            .txt客先備考1.Text = String.Empty
            .txt客先備考2.Text = String.Empty

        End With

        ' Reapplies colors and read-only states for the current mode; a reset does not change
        ' genmMode.
        Call sub処理区分画面設定(genmMode)

        If blnKeyInit = False Then

            With Me
                ' Store fields are unlocked again only in the all-stores setting; a fixed store
                ' stays locked.
                If gintIni処理店舗 = 99999 And .txtTenpo.Enabled = False Then
                    .txtTenpo.Enabled = True
                    .cboTenpo.Enabled = True
                End If

                If .txt受注SEQ.Enabled = False Then
                    .txt受注SEQ.Enabled = True
                End If

                '基幹の伝票採番制御
                If .txtDENP_出荷.Enabled = False Then
                    .txtDENP_出荷.Enabled = True
                End If

                If .cboKUBUN.Enabled = False Then
                    .cboKUBUN.Enabled = True
                End If
                If .txt顧客.Enabled = False Then
                    .txt顧客.Enabled = True
                End If

                If .txtS_DATE.Enabled = False Then
                    .txtS_DATE.Enabled = True
                End If
                If .txtDDate.Enabled = False Then
                    .txtDDate.Enabled = True
                End If

                If .txtDenp.Enabled = False Then
                    .txtDenp.Enabled = True
                End If

            End With

            ' Rebuilt on each reset: F10 and F12 start off, F18 is on only in the unified layout,
            ' and F4 follows ShipmentDenpNoIsEnable.
            mblnFkeyUse(1) = True
            mblnFkeyUse(3) = True
            mblnFkeyUse(6) = True
            mblnFkeyUse(7) = True
            mblnFkeyUse(8) = True
            mblnFkeyUse(10) = False
            mblnFkeyUse(11) = True
            mblnFkeyUse(12) = False
            mblnFkeyUse(13) = True
            mblnFkeyUse(5) = True
            mblnFkeyUse(18) = gblnIs統一伝票
            mblnFkeyUse(4) = ShipmentDenpNoIsEnable

            subFkey_Function()
        End If

        mblnChk_Cancel = False

        ' Clears the read counter and any pending JAN so the next slip starts fresh.
        gobjJYTZM.mintM_Raed_Max = 0
        mlngLostJan = 0

    End Sub

    Private Sub frmH0501QF_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        '****************************************************************************
        '* 機　能: KeyDownイベント                                                   *
        '* 返り値:                                                                  *
        '* 機能説明: Shift押された場合、ファンクション表示内容を更新                *
        '* 備　考:                                                                  *
        '****************************************************************************
        Select Case e.KeyCode
            ' While Shift is down the panel shows its alternate labels, and KeyUp restores them.
            Case Keys.ShiftKey
                CntFP.cntsubFP_Disp(2)
            ' Maps a key to 1 to 24; for example F5 gives Keys.F5 - Keys.F1 + 1 = 5, which matches
            ' the cases in CntFP_cntFkey_Down.
            Case Keys.F1 To Keys.F24
                '----------------------------------------------------
                'カーソルキーとコントロール
                'Tabの動作制御パラメータ       intFkeyDown: Keys - 1
                'クリックイベント内で、ボタンのイネーブルを判定    intFkeyDown:-11→1 
                '----------------------------------------------------
                'No_Entry_ReadMode対応↓
                CntFP.cntFkey_Down_Chk(e.KeyCode - Keys.F1 + 1)
                'No_Entry_ReadMode対応↑
            Case Keys.PageUp 'issue1258
            ' PageUp and PageDown match a case with no statements, so this handler does nothing
            ' for them.
            Case Keys.PageDown 'issue1258

        End Select

    End Sub

    Private Sub frmH0501QF_KeyUp(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyUp
        '****************************************************************************
        '* 機　能: KeyUpイベント                                                     *
        '* 返り値:                                                                  *
        '* 機能説明: Shift押された場合、ファンクション表示内容を更新                *
        '* 備　考:                                                                  *
        '****************************************************************************
        If e.KeyCode = Keys.ShiftKey Then
            'ファンクションキーの再設定
            CntFP.cntsubFP_Disp(1)
        End If

    End Sub

    '******************************************************************************
    '* 機　能: フローSubでcase 1 to 12のみ使用                                    *
    '* 返り値:                                                                    *
    '* 機能説明:                                                                  *
    '* 値　設定:                                                                  *
    '******************************************************************************
    Private Sub CntFP_cntFkey_Mouse(ByVal e As Boolean, ByVal intI As Integer) Handles CntFP.cntFkey_Mouse
        ' With e False, field exit checks are re-enabled; with e True, only keys 1, 3 and 13
        ' (exit, clear, search) suppress them.
        If e = False Then
            'テキストへのエラーメッセージをなくすフラグset
            mblnChk_Cancel = False
            ' NnsExitCheckSh is a shared setting, so it affects every NnsTextBox at once.
            NnsTextBox.NnsTextBox.NnsExitCheckSh = True
        ElseIf intI = 1 Or intI = 3 Or intI = 13 Then
            ' Turning exit checks off lets a field with invalid input lose focus when one of these
            ' keys is pressed.
            NnsTextBox.NnsTextBox.NnsExitCheckSh = False
            mblnChk_Cancel = True
        End If

    End Sub

    '******************************************************************************
    '* 機　能: フローSubの中boolean以外使用                                       *
    '* 返り値:                                                                    *
    '* 機能説明:                                                                  *
    '* 値　設定:                                                                  *
    '******************************************************************************
    Private Sub CntFP_cntFkey_Down(ByVal e As Integer) Handles CntFP.cntFkey_Down

        '*****************************************************************************
        '* 機　 能: cntFkey_Downイベント                                              *
        '* 返り値:                                                                   *
        '* 機能説明: 各ファンクションキー共通処理                                    *
        '*****************************************************************************
        Select Case e

            ' Closing raises FormClosed, which saves the settings and may close the connection.
            Case 1  'Ｆ１：終了
                Me.Close()

            Case 3  'Ｆ３：クリア
                '画面クリア処理
                sub画面初期化(False)

                CntFP.mcntFPstrMsg = ""

                CntFP.cntsubFP_Disp(5)
                'ここまで 追加 '2009/04/25

                'コントロールの一覧化とイベントの追加---2011/1/14 追加
                '処理区分に応じたフォーカス移動
                subSetFocus_KeyControl()

            ' The chosen slip is applied only if a sequence was picked (above 0) and the grid
            ' already has rows; the dialog is disposed in every case.
            Case 4 '出荷伝票番号(受注)参照
                Dim frmShukka As New frmHTTZM
                frmShukka.ShowDialog()
                Me.Refresh() '再描画

                If frmShukka.gintOutSeq > 0 And DetailInputView.RowCount > 0 Then
                    ShipmentDenpNo = frmShukka.gintOutDenp
                    With gobjHttzm
                        .gudtKey.intKAISYA = gintIni会社
                        .gudtKey.intTENPO = frmShukka.gintOutTenpo
                        .gudtKey.intS_DATE = frmShukka.gintOutS_Date
                        .gudtKey.intSEQ = frmShukka.gintOutSeq
                    End With
                    ' Loads JAN quantities for the chosen key into gobjHttzm, and DispMrsKOSU then
                    ' shows them in the grid.
                    gobjHttzm.GetJanKosu_ByKey(gobjHttzm.gudtKey, 2)
                    DispMrsKOSU()
                End If
                frmShukka.Dispose()

            ' F6 only switches the mode and clears the slip number; it does not call sub画面初期化, so
            ' grid rows stay.
            Case 6  'Ｆ６：新規
                'Mode設定
                genmMode = 処理Mode.新規

                sub処理区分画面設定(genmMode)
                'No_Entry_ReadMode対応↓
                'FKEY処理選択対応 UPDATE 2009/08/27 START
                'Ｆ４制御
                mblnFkeyUse(4) = ShipmentDenpNoIsEnable
                'FKEY処理選択対応 UPDATE 2009/08/27 END
                'No_Entry_ReadMode対応↑


                '処理kubnにより伝票番号Control制御
                txtDenp.Text = ""

                ' Pushes the updated F4 state to the panel.
                subFkey_Function()

                'コントロールの一覧化とイベントの追加---2011/1/14 追加
                '処理区分に応じたフォーカス移動
                subSetFocus_KeyControl()

            Case 7  'Ｆ7：修正
                ' The password form is created only when a password level is set above 0.
                Dim frmPassW As FrmPassWard.frmPassW = Nothing

                If 0 < gintIni伝票変更Pass Then

                    'パスワードIN
                    frmPassW = New FrmPassWard.frmPassW
                    frmPassW.ShowDialog()
                End If

                ' OrElse stops evaluation when no password is set, so DialogResult is read only on
                ' a form that was actually created.
                If 0 = gintIni伝票変更Pass _
                        OrElse DialogResult.Yes = frmPassW.DialogResult Then

                    'Mode設定
                    genmMode = 処理Mode.変更

                    sub処理区分画面設定(genmMode)

                    'FKEY処理選択対応 UPDATE 2009/08/27 START
                    'Ｆ４制御
                    mblnFkeyUse(4) = False
                    'Ｆ12（更新)を可能に
                    mblnFkeyUse(11) = True
                    'FKEY処理選択対応 UPDATE 2009/08/27 END

                    subFkey_Function()

                    'コントロールの一覧化とイベントの追加---2011/1/14 追加
                    '処理区分に応じたフォーカス移動
                    subSetFocus_KeyControl()

                End If
                ' Disposes the password form only when one was created.
                If frmPassW IsNot Nothing Then frmPassW.Dispose()

            Case 8  'Ｆ8：削除

                ' Delete follows the same password rule, using gintIni伝票削除Pass.
                Dim frmPassW As FrmPassWard.frmPassW = Nothing

                If 0 < gintIni伝票削除Pass Then

                    'パスワードIN
                    frmPassW = New FrmPassWard.frmPassW
                    frmPassW.ShowDialog()
                End If

                If 0 = gintIni伝票削除Pass _
                        OrElse DialogResult.Yes = frmPassW.DialogResult Then

                    'Mode処理区分設定
                    genmMode = 処理Mode.削除

                    sub処理区分画面設定(genmMode)

                    'FKEY処理選択対応 UPDATE 2009/08/27 START
                    'Ｆ４制御
                    mblnFkeyUse(4) = False
                    'Ｆ12（更新)を可能に
                    mblnFkeyUse(11) = True
                    'FKEY処理選択対応 UPDATE 2009/08/27 END

                    subFkey_Function()

                    'コントロールの一覧化とイベントの追加---2011/1/14 追加
                    '処理区分に応じたフォーカス移動
                    subSetFocus_KeyControl()
                End If
                If frmPassW IsNot Nothing Then frmPassW.Dispose()

            ' Prints on demand, then returns focus to the key field that fits the current mode.
            Case 10 '印刷
                PreviewReport()

                '処理区分に応じたフォーカス移動
                subSetFocus_KeyControl()

            ' Both paths need the key dialog to succeed; new mode copies an order slip found by
            ' SDate, Tenpo and ReceiveSeqNo, and other modes load the existing slip.
            Case 11 'Ｆ11：取得
                Dim DBData As JucyuDenp
                Dim dao As JucyuService
                If fnc検索_FrmDENP_GET() Then
                    If genmMode = 処理Mode.新規 Then
                        dao = New JucyuService(gobjCommDB)
                        DBData = dao.GetData(SDate, Tenpo, ReceiveSeqNo)
                        If fncGet_1受注伝票(DBData) Then
                            subDisp_1受注伝票()
                        End If

                    Else
                        'モード変更とする->利用可能Mode判定はSub内
                        If fncGet_1伝票() Then
                            '表示処理へ
                            sub表示_1伝票()
                        End If

                    End If
                End If

            Case 12 'Ｆ12：実行処理
                ' Drops a repeat F12 while the flag is set.
                If mblnDoubleAction Then
                    '二重処理中=>処理スルー
                    Exit Sub
                End If
                ' On success, print preview runs only for new and change modes, then the screen is
                ' reset while genmMode stays as it was.
                If fnc実行処理(genmMode) Then
                    If genmMode = 処理Mode.新規 OrElse genmMode = 処理Mode.変更 Then
                        PreviewReport()
                    End If
                    Call sub画面初期化(False)
                    ' Keeps the guide message on screen across the reset.
                    gblnFlgGuidMsg残す = True

                    'コントロールの一覧化とイベントの追加---2011/1/14 追加
                    '処理区分に応じたフォーカス移動
                    subSetFocus_KeyControl()

                    ' Clears the slip number only in new mode.
                    If genmMode = 処理Mode.新規 Then
                        txtDenp.Text = ""
                    End If
                End If
                ' Cleared whether or not execution succeeded.
                mblnDoubleAction = False

            Case 13 ' Ｆ13：検索
                mblnChk_Cancel = False

                ' Opens the master search for the field that has focus; clearing mblnChk_Cancel
                ' first lets field checks run again.
                fnc検索ByMasterGet(-14, Nothing)
                CntFP.cntsubFP_Disp(1)

                'コントロールの一覧化とイベントの追加---2011/1/14 追加
                '処理区分に応じたフォーカス移動
                subSetFocus_KeyControl()

                '変更(s) 2016.6.7 ＰＰＩ対応 追加
            Case 5 'Ｆ5：明細履歴表示
                ' Shows the detail history dialog, then redraws the normal F-key labels.
                ShowHistoryDialog()
                CntFP.cntsubFP_Disp(1)

                'コントロールの一覧化とイベントの追加2011/1/14 追加
                '処理区分に応じたフォーカス移動
                subSetFocus_KeyControl()
            ' Customer search is offered only in the unified layout, because F18 is enabled only
            ' there.
            Case 18 ' 顧客検索
                ShowKyakuSearch()

                CntFP.cntsubFP_Disp(1)
            ' The message is painted before the modal maintenance form opens, which blocks the
            ' screen until it closes.
            Case 20 ' 商品マスター表示
                CntFP.mcntFPstrMsg = "商品マスターメンテナンスを起動中・・・"
                CntFP.cntsubFP_Disp(5)
                CntFP.Refresh() '再描画

                mblnFlagMT1210 = True
                '処理区分に応じたフォーカス移動
                CntFP.cntsubFP_Focus(10)
                ' Receives the current store (converted with fncCheck_CInt) and the pending JAN,
                ' so it can open on the item that caused the call.
                Dim fm As New H1210MT.FrmH1210MT(gobjCommDB, gstrPGMID)
                fm.gintInTenpo = fncCheck_CInt(txtTenpo.Text)
                fm.glngInJan = mlngLostJan
                fm.ShowDialog()
                fm.Dispose()

                'FPCのTEXTに対しする操作
                CntFP.mcntFPstrMsg = ""
                CntFP.cntsubFP_Disp(5)
                CntFP.cntsubFP_Disp(1)

                Me.Refresh() '再描画

                mblnFlagMT1210 = False
                ' A positive JAN means the call came from a grid entry, so focus returns to the
                ' grid.
                If 0 < mlngLostJan Then
                    Me.ActiveControl = DetailInputView
                End If

        End Select

    End Sub

    '--- 2010.01.20 修正（追加） ---Start
    Private Sub sub処理区分画面設定(ByVal enmMode As 処理Mode)


        ' Each mode sets the background, the header caption in slot 10, and which fields accept
        ' input.
        Select Case enmMode


            Case 処理Mode.新規

                '背景色設定(黄緑)
                BackColor = gcolB新規
                pnlKey.BackColor = gcolB新規
                pnlTAIL.BackColor = gcolB新規

                'Caption再設定
                CntHP.mcntHP_NAME(10) = gstr新規処理     'CntPane再表示
                CntHP.mcntHP_Disp()

                ' The register number is 900 plus the terminal number: terminal 5 gives "905".
                txtRegi.Text = (900 + gintIni端末).ToString
                ''No_Entry_ReadMode対応↓
                DetailInputView.ReadOnly = False
                ' In new mode the slip number is read-only in the standard layout; change and
                ' delete let the user type it to pick the slip.
                If Not gblnIs統一伝票 Then
                    txtDenp.ReadOnly = True
                End If
                ' ''No_Entry_ReadMode対応↑

            Case 処理Mode.変更

                '背景色設定(黄)
                BackColor = gcolB変更
                pnlKey.BackColor = gcolB変更
                pnlTAIL.BackColor = gcolB変更

                'Caption再設定、GotFocus→LostFocus
                CntHP.mcntHP_NAME(10) = gstr変更処理
                CntHP.mcntHP_Disp()

                ''No_Entry_ReadMode対応↓
                DetailInputView.ReadOnly = False
                If Not gblnIs統一伝票 Then
                    txtDenp.ReadOnly = False
                End If
                ' ''No_Entry_ReadMode対応↑

            Case 処理Mode.削除
                '背景色設定(白)
                BackColor = gcolB削除
                pnlKey.BackColor = gcolB削除
                pnlTAIL.BackColor = gcolB削除

                'Caption再設定
                CntHP.mcntHP_NAME(10) = gstr削除処理
                CntHP.mcntHP_Disp()

                ''No_Entry_ReadMode対応↓
                DetailInputView.ReadOnly = True
                ' Delete mode also makes the grid read-only, so details cannot be edited before a
                ' delete.
                If Not gblnIs統一伝票 Then
                    txtDenp.ReadOnly = False
                End If
                ' ''No_Entry_ReadMode対応↑

        End Select
    End Sub
    '--- 2010.01.20 修正（追加） ---End


End Class
