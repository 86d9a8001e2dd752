' Handles keyboard, mouse and focus events for a slip entry form: its header fields and its
' MultiRow detail grid. Enter in the slip-number field either allocates numbers and validates the
' header for a new slip, or finds an existing slip (directly when one row matches, through the
' mobjDENP_Get selection dialog when several do) and loads it with fncGet_1伝票 and sub表示_1伝票.
' Header items are addressed by index into mctrlKey and gudt項目Data, which supply labels, defaults,
' focus flags and guide text, so the validation, reset and focus routines all walk the same index
' range. Search pickers return a code, and any value below 0 leaves the field unchanged.
Imports GrapeCity.Win.MultiRow
Imports GrapeCity.Win.MultiRow.InputMan
Imports System.ComponentModel

Partial Public Class frmH0501QF
    Inherits Form

    ''' <summary>
    ''' Only Enter acts here. What happens depends on genmMode: a new slip gets its numbers and
    ''' header checks here, while change and delete modes load an existing slip.
    ''' </summary>
    Private Sub txtDenp_KeyDown(sender As Object, e As KeyEventArgs) Handles txtDenp.KeyDown

        Dim strR As String = ""

        If (e.KeyCode <> Keys.Enter) Then
            Exit Sub
        End If

        Select Case genmMode
            Case 処理Mode.新規
                ' With gblnIs統一伝票, three numbers are filled in, and each one is set only while it
                ' is still 0, so pressing Enter again keeps numbers that are already assigned.
                If gblnIs統一伝票 Then

                    ' tmpNo stays -1 unless a sequence number was fetched in this call. That lets
                    ' the NibSeq2 step below reuse the number just taken for DenpNo instead of
                    ' drawing another one.
                    Dim tmpNo As Integer = -1

                    If Me.DenpNo = 0 Then

                        ' Each call to pfcGetUriitzSEQ_999 is followed by a read of
                        ' mintUritzSEQ_999, so the fetch must come first.
                        Call gobjCommDB.pfcGetUriitzSEQ_999()
                        Me.DenpNo = gobjCommDB.mintUritzSEQ_999
                        tmpNo = gobjCommDB.mintUritzSEQ_999
                    End If

                    If Me.NibSeq1 = 0 Then
                        Me.NibSeq1 = Me.DenpNo
                    End If

                    If Me.NibSeq2 = 0 Then

                        ' This branch is reached when DenpNo was already non-zero on entry, so a
                        ' fresh sequence number is drawn just for the second half of NibSeq2.
                        If tmpNo < 0 Then
                            Call gobjCommDB.pfcGetUriitzSEQ_999()
                            tmpNo = gobjCommDB.mintUritzSEQ_999
                        End If

                        ' Both numbers are zero-padded to 8 digits and joined. For example, DenpNo
                        ' 123 and tmpNo 456 give "0000012300000456", which parses to 12300000456.
                        ' When both came from the same fetch, 123 gives 12300000123.
                        Me.NibSeq2 = CLng(String.Format("{0:D8}{1:D8}", Me.DenpNo, tmpNo))
                    End If

                Else

                    If Me.DenpNo = 0 Then
                        Call gobjCommDB.pfcGetUriitzSEQ_999()
                        Me.DenpNo = gobjCommDB.mintUritzSEQ_999
                    End If
                End If


                ' Numbers are assigned before the header checks, so a failed check returns with
                ' DenpNo and the other numbers already set.
                If Me.fncCheckHeaderValue() = False Then
                    Exit Sub
                End If

                ' A count above 0 means the slip number is already stored, and the new slip is
                ' refused.
                If Me.fncGetDenpCount > 0 Then
                    strR = "既にこの伝票はあります。 処理を中止します。"
                    MessageBox.Show(strR, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Sub
                End If

                ' Once the new header is accepted, the division, store and customer inputs are
                ' locked. Their double-click handlers below also check Enabled, so their pickers
                ' stay closed.
                With Me
                    .cboKUBUN.Enabled = False
                    .txtTenpo.Enabled = False
                    .cboTenpo.Enabled = False
                    .txt顧客.Enabled = False
                End With

                ' An empty grid gets one blank row, which gives the cursor somewhere to land in
                ' the detail input.
                If _InputData.Count = 0 Then
                    _InputData.AddNew()
                    SelectionActions.MoveToFirstCell.Execute(DetailInputView)
                End If

                Me.sub処理区分Fkey設定(genmMode)

                DetailInputView.Focus()
            ' Change and delete both start by loading an existing slip by its number.
            Case 処理Mode.変更, 処理Mode.削除
                If String.IsNullOrWhiteSpace(Me.txtDenp.Text) Then
                    Exit Sub
                End If

                ' In the 統一伝票 case, a slip that is already loaded is not read again; Enter just
                ' moves to the detail grid.
                If gblnIs統一伝票 AndAlso Me._LoadedUriageDenp IsNot Nothing Then
                    DetailInputView.Focus()
                    Exit Sub
                End If

                'データ読み込み
                Dim urriageService = New clsQFLA.UriageService(gobjCommDB)
                ' Every stored slip that matches the number is returned. How many there are
                ' decides between a direct load and the selection dialog.
                Dim the = urriageService.GetDenpList(Me.DenpNo).ToList

                If the.Count = 0 Then
                    strR = "この売上伝票はありません。" & vbCrLf & _
                           "    　　　　処理を中止します。"
                    MessageBox.Show(strR, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Sub
                End If

                ' With exactly one match, its key fields are copied onto the form, and fncGet_1伝票
                ' reads the full slip from them.
                If the.Count = 1 Then
                    With the(0)
                        Me.SDate = .SDate
                        Me.Tenpo = .Tenpo
                        Me.RegNo = .RegNo
                        Me.Kubn = .Kubn
                        Me.DDate = .DDate
                        Me.DenpNo = .Denp
                    End With
                Else
                    ' With several matches, the selection dialog is given the slip number and
                    ' fixed search settings. It is told not to search by the internal sequence
                    ' (gbln内部連番 = False).
                    With mobjDENP_Get
                        .mcnnMate = gobjCommDB.mcnnMate
                        .gintInMode = 1
                        .gintInDenpNo = 35
                        .gintInIKaisya = gintIni会社
                        .gbln内部連番 = False
                        .gintIn区分 = 0
                        .gintIn処理日付 = 99999999
                        .gintIn伝票日付 = 99999999
                        .gintIn店舗 = 0    '汎用伝票では店舗コード、レジは無い
                        .glngIn担当者 = 0
                        .gintIn伝票番号 = DenpNo
                        .glngIn顧客 = 0
                    End With
                    ' Removing the handler before adding it guarantees a single subscription, even
                    ' if an earlier run left one attached. Removing it again after ShowDialog
                    ' means it only fires for this dialog.
                    RemoveHandler mobjDENP_Get.Load, AddressOf mobjDENP_Get_Load
                    AddHandler mobjDENP_Get.Load, AddressOf mobjDENP_Get_Load
                    mobjDENP_Get.ShowDialog()
                    RemoveHandler mobjDENP_Get.Load, AddressOf mobjDENP_Get_Load
                    Me.Refresh()

                    With mobjDENP_Get
                        ' If the dialog reports no selection through gblnOutFlag, nothing is
                        ' copied and nothing is loaded.
                        If .gblnOutFlag = False Then
                            Exit Sub
                        End If
                        Kubn = .gintOut区分
                        Tenpo = .gintOut店舗
                        SDate = .gintOut処理日付
                        DDate = .gintOut伝票日付
                        DenpNo = .gintOut伝票番号
                        Kyaku = .glngOut顧客
                        RegNo = .gintOutレジ番号
                    End With
                End If

                ' The slip is displayed only when fncGet_1伝票 reports success.
                If (fncGet_1伝票()) Then
                    Call sub表示_1伝票()
                End If
        End Select
    End Sub

    ''' <summary>
    ''' This is the same lookup flow as the slip-number field, but it is keyed on NibSeq1. It acts
    ''' only in change and delete modes; in new mode, Enter here does nothing.
    ''' </summary>
    Private Sub txtNibSeq1_KeyDown(sender As Object, e As KeyEventArgs) Handles txtNibSeq1.KeyDown
        If (e.KeyCode <> Keys.Enter) Then
            Exit Sub
        End If


        Select Case genmMode
            Case 処理Mode.変更, 処理Mode.削除
                If String.IsNullOrWhiteSpace(Me.txtNibSeq1.Text) Then
                    Exit Sub
                End If

                'データ読み込み
                Dim urriageService = New clsQFLA.UriageService(gobjCommDB)
                Dim the = urriageService.GetDenpListByNibseq1(Me.NibSeq1).ToList
                If the.Count = 0 Then
                    MessageBox.Show("この受注伝票はありません。" & vbCrLf &
                           "    　　　　処理を中止します。", "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Sub
                End If

                If the.Count = 1 Then
                    With the(0)
                        Me.SDate = .SDate
                        Me.Tenpo = .Tenpo
                        Me.RegNo = .RegNo
                        Me.Kubn = .Kubn
                        Me.DDate = .DDate
                        Me.DenpNo = .Denp
                    End With
                Else
                    With mobjDENP_Get
                        .mcnnMate = gobjCommDB.mcnnMate
                        .gintInMode = 1
                        .gintInDenpNo = 35
                        .gintInIKaisya = gintIni会社
                        .gbln内部連番 = True
                        ' The dialog is switched to internal-sequence search. Its caption is the
                        ' name of item 10 with any "*" removed.
                        .gstr内部連番名 = gudt項目Data(10).strName.Trim.Replace("*", String.Empty)
                        .gintIn区分 = 0
                        .gintIn処理日付 = 99999999
                        .gintIn伝票日付 = 99999999
                        .gintIn店舗 = 0    '汎用伝票では店舗コード、レジは無い
                        .glngIn担当者 = 0
                        .gintIn伝票番号 = Me.NibSeq1
                        .glngIn顧客 = 0
                    End With

                    RemoveHandler mobjDENP_Get.Load, AddressOf mobjDENP_Get_Load
                    AddHandler mobjDENP_Get.Load, AddressOf mobjDENP_Get_Load
                    mobjDENP_Get.ShowDialog()
                    RemoveHandler mobjDENP_Get.Load, AddressOf mobjDENP_Get_Load
                    Me.Refresh() '関連付けた検索窓が残るので再描画

                    With mobjDENP_Get
                        If .gblnOutFlag = False Then
                            Exit Sub
                        End If
                        Kubn = .gintOut区分
                        Tenpo = .gintOut店舗
                        SDate = .gintOut処理日付
                        DDate = .gintOut伝票日付
                        DenpNo = .gintOut伝票番号
                        Kyaku = .glngOut顧客
                        RegNo = .gintOutレジ番号
                    End With
                End If

                If (fncGet_1伝票()) Then
                    Call sub表示_1伝票()
                End If
        End Select
    End Sub

    ''' <summary>
    ''' This runs on the Load event of the selection dialog, so gintInInitSearch is reset to 0 every
    ''' time the dialog opens from the lookups above.
    ''' </summary>
    Private Sub mobjDENP_Get_Load(sender As Object, e As EventArgs)
        mobjDENP_Get.gintInInitSearch = 0
    End Sub

#Region " ValueSet methods "
    Private Sub txtTenpo_Validated(sender As Object, e As EventArgs) Handles txtTenpo.Validated
        ' The text is converted with fncCheck_CInt before the name lookup, and the label is
        ' refreshed at once so the name shows before the next paint cycle.
        Me.lblTenpoNM.Text = fncGetNM_MyTable(gdtbTENPO, fncCheck_CInt(Me.txtTenpo.Text))
        Me.lblTenpoNM.Refresh()
    End Sub

    Private Sub txt顧客_Validated(sender As Object, e As EventArgs) Handles txt顧客.Validated
        ' The customer name label is refreshed from the Kyaku property rather than straight from
        ' the raw text.
        Setlbl顧客NM(Kyaku)
    End Sub

    Private Sub txtTanto_Validated(sender As Object, e As EventArgs) Handles txtTanto.Validated
        Me.lblTantoNM.Text = fncGetNM_MyTable(gdtbTANTO, fncCheck_CInt(Me.txtTanto.Text))
        Me.lblTantoNM.Refresh()
    End Sub

    Private Sub txt受注Tanto_Validated(sender As Object, e As EventArgs) Handles txt受注Tanto.Validated
        Me.lbl受注TantoNM.Text = fncGetNM_MyTable(gdtbTANTO, fncCheck_CInt(Me.txt受注Tanto.Text))
        Me.lbl受注TantoNM.Refresh()
    End Sub

    ''' <summary>
    ''' Returns the item's display name with "*" and ":" removed, for use inside messages. For
    ''' example, "店舗:*" becomes "店舗".
    ''' </summary>
    Private Function Getlbl名称(key As Integer) As String

        Return gudt項目Data(key).strName.Replace("*", "").Replace(":", "")
    End Function

    ''' <summary>
    ''' The checks run in a fixed order: required items, then store, customer, staff, the last
    ''' carry-forward date, and finally item 16. The first failure shows one message, moves focus to
    ''' that control and returns False.
    ''' </summary>
    Public Function fncCheckHeaderValue() As Boolean
        Dim blnAns As Boolean = True
        Dim strR As String = "" '返し＆汎用 
        Dim curItem As Integer  '受領CNT

        '----------------------------------------------------------------------------
        '業務パターン0
        '[strR:未入力メッセージセット]
        '----------------------------------------------------------------------------
        curItem = 4
        ' Items 4 through 18 are visited; items 8 to 11, 17 and 18 may be blank. The loop leaves
        ' at the first empty item, so curItem still points at it for the focus call below.
        Do
            Select Case curItem
                Case 17, 18, 8, 9, 10, 11
                    '未入力無し定義
                Case Else
                    '未入力チェック
                    If Me.mctrlKey(curItem).Text = "" Then
                        strR = String.Format("{0}の入力がありません", Me.Getlbl名称(curItem))
                        Exit Do
                    End If
            End Select
            curItem = curItem + 1   '次の項目へ
        Loop While curItem <= 18
        If strR <> "" Then
            MessageBox.Show(strR, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Me.mctrlKey(curItem).Focus()
            Return False
        End If

        '----------------------------------------------------------------------------
        '業務パターン1　以降は、[curItem:戻り][curItem:F/O移動戻り][strR:メッセージセット]
        '----------------------------------------------------------------------------
        '店舗
        '----------------------------------------------------------------------------
        curItem = 0
        ' The store text is converted with CInt and must exist in gdtbTENPO. The required-item
        ' pass above has already ensured it is not blank.
        If Not Exists(gdtbTENPO, CInt(Me.txtTenpo.Text)) Then
            curItem = KEY_TENCD
        End If
        '----------------------------------------------------------------------------
        '顧客
        '---------------------------------------------------------------------------

        If curItem = 0 Then
            gobjKmf.mlngCd = Kyaku
            gobjKmf.mintKaisya = gintIni会社
            ' A customer code of 0 or less skips the master check, so an empty customer is allowed
            ' here. A positive code must pass fncKmf_Check.
            If gobjKmf.mlngCd > 0 AndAlso gobjKmf.fncKmf_Check() = False Then
                curItem = KEY_KYAKU
            End If
        End If
        '---------------------------------------------------------------------------
        '担当者
        '------------------------------------------------------------------------

        If curItem = 0 Then
            If Not Exists(gdtbTANTO, Tanto) Then
                curItem = KEY_TANTO
            End If
        End If
        ' This check needs loaded customer data. If the processing date is on or before the
        ' customer's ULastDate, the date item (12) is rejected with its own message.
        If curItem = 0 AndAlso _KyakuData IsNot Nothing Then

            '最終繰越日前にセットできない
            If SDate <= _KyakuData.ULastDate Then
                curItem = 12
            End If

            If curItem > 0 Then
                MessageBox.Show("最終繰越日以前の日付は入力できません。", "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.mctrlKey(curItem).Focus()
                Return False
            End If
        End If
        ' curItem holds the first item that failed a master check, and its label is used to name
        ' it in the "not registered" message.
        If curItem > 0 Then
            'このルーチン内で処理
            strR = String.Format("{0}の登録がありません", Me.Getlbl名称(curItem))
            MessageBox.Show(strR, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Me.mctrlKey(curItem).Focus()
            Return False
        End If

        ' If item 16 parses to 0, the header is rejected without a message and without moving
        ' focus.
        If CInt(Me.mctrlKey(16).Text.Trim) = 0 Then
            Return False
        End If

        Return blnAns
    End Function

    ''' <summary>
    ''' Header items from KEY_KUBUN to 18 are reset to their defaults. With bln初期化 False, only items
    ''' whose intInit is positive are reset; with True, every item is reset.
    ''' </summary>
    Private Sub subInit_KeyControl(ByVal bln初期化 As Boolean)
        Dim intCnt As Integer '汎用カウンタ

        For intCnt = KEY_KUBUN To 18
            If 0 < gudt項目Data(intCnt).intInit Or _
                bln初期化 Then
                '------------------------------------------------------------------
                '抜け対策
                '------------------------------------------------------------------
                mblnChk_Cancel = True

                Select Case intCnt
                    Case KEY_KUBUN
                        Me.cboKUBUN.SelectedIndex = CInt(gudt項目Data(intCnt).strNewSet)

                        Exit Select
                    Case KEY_TENCD
                        ' The store default is gintIni処理店舗 unless it holds 99999, in which case
                        ' gintIni店舗 is used. The name label is filled from the same code.
                        If gintIni処理店舗 <> 99999 Then
                            Me.mctrlKey(intCnt).Text = gintIni処理店舗.ToString
                            Me.lblTenpoNM.Text = fncGetNM_MyTable(gdtbTENPO, gintIni処理店舗)
                        Else
                            Me.mctrlKey(intCnt).Text = gintIni店舗.ToString
                            Me.lblTenpoNM.Text = fncGetNM_MyTable(gdtbTENPO, gintIni店舗)
                        End If
                        Exit Select
                    Case KEY_KYAKU
                        Me.mctrlKey(intCnt).Text = gudt項目Data(intCnt).strNewSet
                        Me.lbl顧客NM.Text = ""
                        ' Clearing the customer also drops the cached _KyakuData. That turns off
                        ' the carry-forward date check in fncCheckHeaderValue until a customer is
                        ' set again.
                        _KyakuData = Nothing
                        Me.lbl売価区分Nm.Text = String.Empty

                    Case KEY_TANTO
                        Me.mctrlKey(intCnt).Text = glngIni担当者.ToString
                        Me.lblTantoNM.Text = fncGetNM_MyTable(gdtbTANTO, glngIni担当者)
                    Case KEY_RCV_TANTO
                        Me.mctrlKey(intCnt).Text = "0"
                        Me.lbl受注TantoNM.Text = String.Empty
                    Case KEY_S_DATE, KEY_D_DATE
                        ' A blank or 0 default leaves the date empty; any other default fills in
                        ' today as yyyy/MM/dd.
                        If Trim(gudt項目Data(intCnt).strNewSet) = "" OrElse
                            0 = CInt(gudt項目Data(intCnt).strNewSet) Then
                            Me.mctrlKey(intCnt).Text = ""
                        Else
                            Me.mctrlKey(intCnt).Text = Format(Today, "yyyy/MM/dd")
                        End If
                    Case KEY_HAIS_KBN
                        Me.cbo配送区分.SelectedIndex = CInt(gudt項目Data(intCnt).strNewSet)
                    Case KEY_TENDER
                        Me.Tender = defaultTender

                    Case Else
                        Me.mctrlKey(intCnt).Text = gudt項目Data(intCnt).strNewSet
                End Select
            End If
        Next
        mblnChk_Cancel = False
    End Sub

    ''' <summary>
    ''' Focus goes to the first header item whose intFocus is positive, or to the division combo
    ''' when none is. mblnChk_Cancel is held True while focus moves and is cleared on both exit
    ''' paths.
    ''' </summary>
    Private Sub subSetFocus_KeyControl()
        Dim intCnt As Integer '汎用カウンタ
        mblnChk_Cancel = True

        For intCnt = KEY_KUBUN To 18
            If 0 < gudt項目Data(intCnt).intFocus Then
                mctrlKey(intCnt).Focus()

                mblnChk_Cancel = False

                Exit Sub
            End If
        Next
        mctrlKey(KEY_KUBUN).Focus()
        mblnChk_Cancel = False

    End Sub

    Private Sub cboKUBUN_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboKUBUN.SelectedIndexChanged
        ' Index 0 is shown black on white; every other division is shown white on red, so a
        ' non-default division stands out.
        If cboKUBUN.SelectedIndex = 0 Then
            cboKUBUN.ForeColor = Color.Black
            cboKUBUN.BackColor = Color.White
        Else
            cboKUBUN.ForeColor = Color.White
            cboKUBUN.BackColor = Color.Red
        End If
    End Sub

    ''' <summary>
    ''' The guide message for a header control is shown when it gets focus. The control's Tag holds
    ''' its index into gudt項目Data.
    ''' </summary>
    Private Sub HeddaControl_GotFocus(sender As Object, e As EventArgs) _
        Handles txtDENP_出荷.GotFocus,
                txtDenp.GotFocus,
                txtDDate.GotFocus,
                txtTenpo.GotFocus,
                txtTanto.GotFocus,
                txt顧客.GotFocus,
                cboKUBUN.GotFocus,
                txtNibSeq1.GotFocus, txt受注SEQ.GotFocus, txtNibSeq2.GotFocus, cbo配送区分.GotFocus, txt伝票区分.GotFocus, txt客先備考2.GotFocus,
                txt客先備考1.GotFocus, txt分類CD.GotFocus
        Dim intKey As Integer
        '------------------------------------------------------------------
        '抜け対策
        '------------------------------------------------------------------
        If gblnFlgGuidMsg残す Then
            'フラグを戻しておく
            gblnFlgGuidMsg残す = False
            Exit Sub
        End If
        '---------------------------------------------------------------

        intKey = CInt(sender.Tag)

        Me.CntFP.mcntFPstrMsg = gudt項目Data(intKey).strMemo1
        Me.CntFP.cntsubFP_Disp(5)
    End Sub

    Private Sub txtTenpo_KeyDown(sender As Object, e As KeyEventArgs) Handles txtTenpo.KeyDown
        Dim tmpTenpoCd As Long

        ' Home opens the store picker (lookup 3). A returned code of 0 or more is assigned through
        ' the Tenpo property.
        If e.KeyCode = Keys.Home Then
            tmpTenpoCd = fnc検索ByMasterGet(3, Nothing)

            If tmpTenpoCd > -1 Then
                Tenpo = CInt(tmpTenpoCd)
            End If
        End If
    End Sub

    Private Sub txtTenpo_DoubleClick(sender As Object, e As EventArgs) Handles lblTenpoCD.Click, txtTenpo.DoubleClick
        Dim tmpTenpoCd As Long

        ' While the store input is disabled, as it is after a new header is accepted, neither the
        ' label click nor the double-click opens the picker.
        If Me.txtTenpo.Enabled = False Then
            '移動なし
            Exit Sub
        End If

        tmpTenpoCd = fnc検索ByMasterGet(3, Nothing)

        If tmpTenpoCd > -1 Then
            Tenpo = CInt(tmpTenpoCd)

            ' After a successful pick, focus moves to the next control in tab order; otherwise it
            ' returns to the store field.
            Me.SelectNextControl(txtTenpo, True, True, True, True)
        Else
            txtTenpo.Focus()
        End If
    End Sub

    Private Sub txt顧客_KeyDown(sender As Object, e As KeyEventArgs) Handles txt顧客.KeyDown
        Dim tmpKyakuCd As Long

        If e.KeyCode = Keys.Home Then
            ' The customer search form returns a code; any negative result leaves Kyaku unchanged.
            tmpKyakuCd = frm顧客検索Show()

            If tmpKyakuCd > -1 Then
                Kyaku = tmpKyakuCd
            End If
        End If
    End Sub

    Private Sub txt顧客_DoubleClick(sender As Object, e As EventArgs) Handles lbl顧客CCD.Click, txt顧客.DoubleClick
        Dim tmpKyakuCd As Long
        If Me.txt顧客.Enabled = False Then
            '移動なし
            Exit Sub
        End If

        tmpKyakuCd = frm顧客検索Show()
        If tmpKyakuCd > -1 Then
            Kyaku = tmpKyakuCd
        End If
    End Sub

    ''' <summary>
    ''' The staff fields use lookup 14 and assign through the Tanto property. The order-staff
    ''' handlers below use the same lookup but set ReceiveTanto.
    ''' </summary>
    Private Sub txtTanto_KeyDown(sender As Object, e As KeyEventArgs) Handles txtTanto.KeyDown
        Dim tmpTantoCd As Long

        If e.KeyCode = Keys.Home Then
            tmpTantoCd = fnc検索ByMasterGet(14, Nothing)

            If tmpTantoCd > -1 Then
                Tanto = tmpTantoCd
            End If
        End If
    End Sub

    Private Sub txtTanto_DoubleClick(sender As Object, e As EventArgs) Handles lblTantoCD.Click, txtTanto.DoubleClick
        Dim tmpTantoCd As Long

        If Me.txtTanto.Enabled = False Then
            '移動なし
            Exit Sub
        End If

        tmpTantoCd = fnc検索ByMasterGet(14, Nothing)

        If tmpTantoCd > -1 Then
            Tanto = tmpTantoCd
            Me.SelectNextControl(txtTanto, True, True, True, True)
        Else
            txtTanto.Focus()
        End If
    End Sub

    Private Sub txt受注Tanto_KeyDown(sender As Object, e As KeyEventArgs) Handles txt受注Tanto.KeyDown
        Dim tmpTantoCd As Long

        If e.KeyCode = Keys.Home Then
            tmpTantoCd = fnc検索ByMasterGet(14, Nothing)

            If tmpTantoCd > -1 Then
                ReceiveTanto = tmpTantoCd
            End If
        End If
    End Sub

    Private Sub txt受注Tanto_DoubleClick(sender As Object, e As EventArgs) Handles txt受注Tanto.DoubleClick, lbl受注TantoCD.Click
        Dim tmpTantoCd As Long

        If Me.txt受注Tanto.Enabled = False Then
            '移動なし
            Exit Sub
        End If

        tmpTantoCd = fnc検索ByMasterGet(14, Nothing)

        If tmpTantoCd > -1 Then
            ReceiveTanto = tmpTantoCd
            Me.SelectNextControl(txt受注Tanto, True, True, True, True)
        Else
            txt受注Tanto.Focus()
        End If
    End Sub
#End Region

#Region " ComboBox methods "

    ''' <summary>
    ''' The combo is widened by the name label's width while its list is open and narrowed by the
    ''' same amount when it closes. These two handlers must stay paired, or the width will drift.
    ''' </summary>
    Private Sub cboTenpo_DropDown(sender As Object, e As EventArgs) Handles cboTenpo.DropDown
        Me.cboTenpo.Width += Me.lblTenpoNM.Width
    End Sub
    Private Sub cboTenpo_DropDownClosed(sender As Object, e As EventArgs) Handles cboTenpo.DropDownClosed
        Me.cboTenpo.Width -= Me.lblTenpoNM.Width
        Me.SelectNextControl(txtTenpo, True, True, True, True)
    End Sub
    ''' <summary>
    ''' The committed selection sets Tenpo from SelectedValue, and focus then moves past the store
    ''' text box.
    ''' </summary>
    Private Sub cboTenpo_SelectionChangeCommitted(sender As Object, e As EventArgs) Handles cboTenpo.SelectionChangeCommitted
        Me.Tenpo = CInt(cboTenpo.SelectedValue)
        Me.SelectNextControl(txtTenpo, True, True, True, True)
    End Sub
    Private Sub cboTanto_DropDown(sender As Object, e As EventArgs) Handles cboTanto.DropDown
        Me.cboTanto.Width += Me.lblTantoNM.Width
    End Sub
    Private Sub cboTanto_DropDownClosed(sender As Object, e As EventArgs) Handles cboTanto.DropDownClosed
        Me.cboTanto.Width -= Me.lblTantoNM.Width
        Me.SelectNextControl(txtTanto, True, True, True, True)
    End Sub

    Private Sub cboTanto_SelectionChangeCommitted(sender As Object, e As EventArgs) Handles cboTanto.SelectionChangeCommitted
        Me.Tanto = CLng(cboTanto.SelectedValue)
        Me.SelectNextControl(txtTanto, True, True, True, True)
    End Sub
    Private Sub cbo受注Tanto_DropDown(sender As Object, e As EventArgs) Handles cbo受注Tanto.DropDown
        Me.cbo受注Tanto.Width += Me.lbl受注TantoNM.Width
    End Sub
    Private Sub cbo受注Tanto_DropDownClosed(sender As Object, e As EventArgs) Handles cbo受注Tanto.DropDownClosed
        Me.cbo受注Tanto.Width -= Me.lbl受注TantoNM.Width
        Me.SelectNextControl(txt受注Tanto, True, True, True, True)
    End Sub

    Private Sub cbo受注Tanto_SelectionChangeCommitted(sender As Object, e As EventArgs) Handles cbo受注Tanto.SelectionChangeCommitted
        Me.ReceiveTanto = CLng(cbo受注Tanto.SelectedValue)
        Me.SelectNextControl(txt受注Tanto, True, True, True, True)
    End Sub
#End Region

#Region " Calendar methods "
    ''' <summary>
    ''' For both date fields, a double-click, a label click or Home opens the calendar for that text
    ''' box. Focus moves on only when subShowCalendar returns True.
    ''' </summary>
    Private Sub S_DATE_DoubleClick(sender As Object, e As EventArgs) Handles txtS_DATE.DoubleClick
        If subShowCalendar(sender) Then
            Me.SelectNextControl(txtS_DATE, True, True, True, True)
        End If
    End Sub
    Private Sub lblS_DATE_Click(sender As Object, e As EventArgs) Handles lblS_DATE.Click
        If subShowCalendar(txtS_DATE) Then
            Me.SelectNextControl(txtS_DATE, True, True, True, True)
        End If
    End Sub
    Private Sub txtS_DATE_KeyDown(sender As Object, e As KeyEventArgs) Handles txtS_DATE.KeyDown
        If e.KeyCode = Keys.Home Then
            If subShowCalendar(txtS_DATE) Then
                Me.SelectNextControl(txtS_DATE, True, True, True, True)
            End If
        End If
    End Sub
    Private Sub txtDDate_DoubleClick(sender As Object, e As EventArgs) Handles txtDDate.DoubleClick
        If subShowCalendar(sender) Then
            Me.SelectNextControl(txtDDate, True, True, True, True)
        End If
    End Sub
    Private Sub lblDDate_Click(sender As Object, e As EventArgs) Handles lblDDate.Click
        If subShowCalendar(txtDDate) Then
            Me.SelectNextControl(txtDDate, True, True, True, True)
        End If
    End Sub
    Private Sub txtDDate_KeyDown(sender As Object, e As KeyEventArgs) Handles txtDDate.KeyDown
        If e.KeyCode = Keys.Home Then
            If subShowCalendar(txtDDate) Then
                Me.SelectNextControl(txtDDate, True, True, True, True)
            End If
        End If
    End Sub
#End Region

#Region "MULTI_KEY"
    ''' <summary>
    ''' Clicking this label opens the customer search.
    ''' </summary>
    Private Sub lbl社店CD_Click(sender As Object, e As EventArgs) Handles lbl社店CD.Click
        ShowKyakuSearch()
    End Sub
    ''' <summary>
    ''' Every cell entry resets the NG flag and mlngLostJan before anything else, even when the
    ''' guide message is suppressed below.
    ''' </summary>
    Private Sub mrsMeisai_CellEnter(
        sender As Object,
        e As CellEventArgs) Handles DetailInputView.CellEnter
        Dim lngWk As Long       '汎用(long)

        mblnFlgMrsNG = False 'ng抜け対策
        mlngLostJan = 0

        '------------------------------------------------------------------
        '抜け対策
        '------------------------------------------------------------------
        If gblnFlgGuidMsg残す Then
            'フラグを戻しておく
            gblnFlgGuidMsg残す = False
            Exit Sub
        End If
        '---------------------------------------------------------------

        lngWk = e.CellIndex

        ' A guide text is chosen by column. Entering a column not listed here redisplays the
        ' previous message unchanged.
        If lngWk = Me.Template1.Kubn.CellIndex Then
            CntFP.mcntFPstrMsg = "区分を入力して下さい。 F8:行削除 F9:行挿入 Delete:行クリア"
        ElseIf lngWk = Me.Template1.Jan.CellIndex Then
            CntFP.mcntFPstrMsg = "商品コードを入力して下さい。 Home:商品検索 Delete:行クリア"
        ElseIf lngWk = Me.Template1.Hinban.CellIndex Then
            CntFP.mcntFPstrMsg = "品番を入力して下さい。"
        ElseIf lngWk = Me.Template1.SyohnNm.CellIndex Then
            CntFP.mcntFPstrMsg = "商品名を確認、入力してください"
        ElseIf lngWk = Me.Template1.Kosu.CellIndex Then
            CntFP.mcntFPstrMsg = "数量を入力してください"
        ElseIf lngWk = Me.Template1.Kakeritu.CellIndex Then
            CntFP.mcntFPstrMsg = "掛率を確認、入力してください"
        ElseIf lngWk = Me.Template1.Urkin.CellIndex Then
            CntFP.mcntFPstrMsg = "売上売価を確認、入力してください"
        ElseIf lngWk = Me.Template1.TaxKubn.CellIndex Then
            CntFP.mcntFPstrMsg = "税区分を確認、選択してください"
        ElseIf lngWk = Me.Template1.Memo.CellIndex Then
            CntFP.mcntFPstrMsg = "備考を確認、入力してください"
        End If

        CntFP.cntsubFP_Disp(5)
    End Sub

    ''' <summary>
    ''' This handles keys from the grid's editing control and does nothing when no row is current.
    ''' Home opens a master picker for the cell and consumes the key only when a code of 0 or more
    ''' comes back.
    ''' </summary>
    Private Sub EditingControl_KeyDown(sender As Object, e As KeyEventArgs)
        If (DetailInputView.CurrentRow Is Nothing) Then
            Return
        End If

        Select Case (e.KeyCode)
            Case Keys.Home
                If (fncShowMaster(sender, False) > -1) Then
                    e.Handled = True
                    e.SuppressKeyPress = True
                End If
        End Select

        '区分
        If DetailInputView.CurrentCell.CellIndex = Template1.Kubn.CellIndex Then
            Select Case (e.KeyCode)
                Case Keys.F8
                    Dim row As Section = DetailInputView.CurrentRow
                    Dim vm As DetailInputViewModel = TryCast((row.DataBoundItem), DetailInputViewModel)

                    If (vm Is Nothing) Then
                        Return
                    End If
                    '追加レコードでない場合、削除する
                    If (_InputData.IndexOf(vm) <> _InputData.Count - 1) Then

                        _InputData.Remove(vm)
                        e.Handled = True
                        e.SuppressKeyPress = True
                    End If
                Case Keys.F9

                    ' The cell position is saved before the blank row is inserted at the current
                    ' index and restored after it. Editing then starts on the new row, because
                    ' moving to the cell does not.
                    Dim pos As CellPosition = DetailInputView.CurrentCellPosition '一旦セルを格納
                    _InputData.Insert(DetailInputView.CurrentRow.Index, New DetailInputViewModel)
                    DetailInputView.CurrentCellPosition = pos
                    '挿入された行を編集する（セル移動ではうまく動かない）
                    DetailInputView.BeginEdit(True)
                    e.Handled = True
                    e.SuppressKeyPress = True

                Case Keys.Delete '行のクリア
                    Dim vm As DetailInputViewModel = TryCast(DetailInputView.CurrentRow.DataBoundItem, DetailInputViewModel)
                    If vm Is Nothing Then Return

                    ' In the division column, Delete clears the row's values but leaves the key
                    ' unhandled.
                    DataReset(vm)

            End Select
        End If

        If DetailInputView.CurrentCell.CellIndex = Template1.Jan.CellIndex Then
            Select Case (e.KeyCode)
                Case Keys.Delete '行のクリア
                    Dim vm As DetailInputViewModel = TryCast(DetailInputView.CurrentRow.DataBoundItem, DetailInputViewModel)
                    If vm Is Nothing Then Return

                    ' With gblnIs統一伝票, only rows linked to an order detail are protected, and only
                    ' in change mode. In the other case, any row with RelateJucyuDetail is
                    ' protected in every mode. A cleared row is re-entered at its division cell.
                    If gblnIs統一伝票 Then
                        If (genmMode = 処理Mode.変更) AndAlso vm.RelateJucyuDetail IsNot Nothing Then
                            ShowFooterMessage("行クリアできない明細です")
                        Else
                            DataReset(vm)
                            DetailInputView.CurrentCellPosition = New CellPosition(DetailInputView.CurrentRow.Index, Template1.Kubn.CellIndex)
                            DetailInputView.BeginEdit(True)
                        End If

                    Else
                        If vm.RelateJucyuDetail Is Nothing Then
                            DataReset(vm)
                            DetailInputView.CurrentCellPosition = New CellPosition(DetailInputView.CurrentRow.Index, Template1.Kubn.CellIndex)
                            DetailInputView.BeginEdit(True)
                        Else
                            ShowFooterMessage("行クリアできない明細です")
                        End If
                    End If
                    ' Delete in this column is consumed whether or not the row was cleared.
                    e.Handled = True
                    e.SuppressKeyPress = True
            End Select
        End If
    End Sub

    ''' <summary>
    ''' A double-click opens the same master picker as Home, with the second argument set to True.
    ''' </summary>
    Private Sub EditingControl_DoubleClick(sender As Object, e As EventArgs)
        fncShowMaster(sender, True)
    End Sub

#End Region
End Class
