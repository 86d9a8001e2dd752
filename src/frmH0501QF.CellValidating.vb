' Validates and applies each edit in the DetailInputView grid, where each row is bound to a
' DetailInputViewModel held in _InputData. CellValidating dispatches on the edited cell. Kind
' changes reset the row, and JAN and item-number entries go through SetJanToModel to load item
' master data. Quantity, box, list price, rate and unit price edits recalculate the dependent
' amounts with Rounding. Rejected input shows a footer message, selects the editor text and
' cancels validation, except when IsClicked終了or中止 returns True. InputData_ListChanged refreshes
' totals and per-row cell access, and the header properties wrap the form's text boxes, with the
' customer setter loading the _KyakuData that later price lookups read.
Imports clsQFLA

Partial Public Class frmH0501QF
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs before an edited cell's value is committed: e.FormattedValue is the typed text while
    ''' the model still holds the old value, so most branches compare the two first and exit when
    ''' nothing changed. Paths that do not exit early fall through to the message clearing at the
    ''' end.
    ''' </summary>
    Private Sub GcMultiRow1_CellValidating(sender As Object, e As GrapeCity.Win.MultiRow.CellValidatingEventArgs) Handles _
            DetailInputView.CellValidating

        ' A negative index does not refer to a data row, so nothing is validated.
        If e.RowIndex < 0 Then Exit Sub

        ' Only rows bound to a DetailInputViewModel are handled; any other row passes unchecked.
        Dim model = TryCast(DetailInputView.Rows(e.RowIndex).DataBoundItem, DetailInputViewModel)
        If model Is Nothing Then Exit Sub

        Select Case e.CellIndex
            Case Template1.Kubn.CellIndex
                Dim val As Integer
                ' A failed parse leaves val at 0, so blank or non-numeric text is treated as kind
                ' 0.
                Integer.TryParse(CStr(e.FormattedValue), val)
                If model.Kubn = val Then Exit Sub
                ' Any number that is not a MeisaiKubn member is rejected here, before the row is
                ' touched.
                If Not [Enum].IsDefined(GetType(MeisaiKubn), val) Then
                    ' When IsClicked終了or中止 returns True, the invalid kind is let through with no
                    ' message and no cancel.
                    If IsClicked終了or中止() Then Exit Sub
                    ShowFooterMessage("区分の入力が無効です。")
                    ' Selecting the editor text lets the next keystroke replace the rejected
                    ' value, and e.Cancel keeps focus in the cell.
                    DirectCast(DetailInputView.EditingControl, TextBox).SelectAll()
                    e.Cancel = True

                    Exit Sub
                End If

                ' The row is reset only after the new kind passed the check, so a rejected kind
                ' leaves the existing row data intact.
                DataReset(model)

                Select Case val
                    ' Kinds 0 and 1 exit right after the reset, so no row is appended and the
                    ' footer message is not cleared.
                    Case 0 : Exit Sub ' 入力なし
                    Case 1 : Exit Sub ' 商品

                    Case 4, 5 : ' 値引き, 運賃
                        ' Kind 4 takes its department code from gintNebikiBumon and kind 5 from
                        ' gintUnchinBumon; the department's code, name and mintURITAX are then
                        ' copied into the row.
                        Dim bumon As Integer = If(val = 4, gintNebikiBumon, gintUnchinBumon)
                        Dim m As clsBUMON.mclsBUMON.Data? = New BumonDao(gobjCommDB).Find(bumon)

                        ' A missing department cancels the edit, but DataReset has already run on
                        ' the row by this point.
                        If Not m.HasValue Then
                            If IsClicked終了or中止() Then Exit Sub
                            ShowFooterMessage("部門 未登録")
                            DirectCast(DetailInputView.EditingControl, TextBox).SelectAll()
                            e.Cancel = True
                            Exit Sub
                        End If

                        model.Bumon = m.Value.mintCD
                        model.SyohnNm = m.Value.mstrNM
                        model.TaxKubn = m.Value.mintURITAX

                    ' Kinds 6 to 9 need nothing beyond the reset and go straight on to the
                    ' row-append check.
                    Case 6 : ' 電話注文

                    Case 7 : ' 出荷調整

                    Case 8 : ' 和　2011/2/25

                    Case 9 : ' 摘要

                End Select

                ' When the changed row is the last item in _InputData, AddNew appends a fresh row
                ' so entry can continue below it; only accepted kinds 4 to 9 reach this.
                If _InputData.IndexOf(model) = _InputData.Count - 1 Then
                    _InputData.AddNew()
                End If

            Case Template1.Jan.CellIndex
                Dim val As Long
                Long.TryParse(CStr(e.FormattedValue), val)

                ' A kind 0 row carries no item, so CancelEdit reverts the JAN editor instead of
                ' validating it.
                If model.Kubn = 0 Then
                    ' 入力なしの場合、janコードは空欄が初期value値なので、何もしない。
                    DetailInputView.CancelEdit()
                    Exit Sub
                End If

                ' 出荷データの場合は"商品.JAN"のみを見る。
                If model.RelateJucyuDetail IsNot Nothing Then
                    ' Rows tied to RelateJucyuDetail only check that the JAN exists for Tenpo with
                    ' a mintDELDATE of 0; the row is not reloaded, and the method exits whether
                    ' the check passes or fails.
                    If model.Jan = val Then Exit Sub
                    Dim syohnDao As New SyohnDao(gobjCommDB, gintSyohnTenpoLock)
                    Dim dbData As clsSYOHN.mclsSYOHN.Data? = syohnDao.Find(Tenpo, val)
                    If Not dbData.HasValue OrElse dbData.Value.mintDELDATE <> 0 Then
                        If Not IsClicked終了or中止() Then
                            ShowFooterMessage("商品 未登録")
                            DirectCast(DetailInputView.EditingControl, TextBox).SelectAll()
                            e.Cancel = True
                        End If
                    End If
                    Exit Sub
                End If

                ' For other rows a zero JAN, including unparsable text, is accepted without any
                ' lookup, and an unchanged JAN skips reloading.
                If val = 0 Then Exit Sub
                If model.Jan = val Then Exit Sub

                ' SetJanToModel fills the row from the item master; a False result cancels the
                ' edit, and on success the list price cell is shown only when Open1 is blank.
                If Not SetJanToModel(model, val) Then
                    DirectCast(DetailInputView.EditingControl, TextBox).SelectAll()
                    e.Cancel = True
                    Exit Sub
                Else
                    Dim teikaIsOpen = String.IsNullOrWhiteSpace(model.Open1)
                    DetailInputView.Rows(e.RowIndex).Cells(Template1.Teika.CellIndex).Visible = teikaIsOpen
                End If

            ' Item name edits need no check and fall through to the message clearing.
            Case Template1.SyohnNm.CellIndex

            Case Template1.Hinban.CellIndex
                Dim val As String = CStr(e.FormattedValue)
                Dim hinbanDao As New HinbanDao(gobjCommDB, gintSyohnTenpoLock)

                If model.RelateJucyuDetail IsNot Nothing Then
                    ' 出荷データの場合は検索範囲が異なる点以外同じ処理を行う。
                    If model.Hinban = val Then Exit Sub

                    ' For tied rows an empty item number is rejected, and Find must return a match
                    ' for Tenpo; on success nothing is loaded into the row.
                    If String.IsNullOrEmpty(val) Then
                        If IsClicked終了or中止() Then
                            Exit Sub
                        Else
                            ShowFooterMessage("品番 未登録")
                            DirectCast(DetailInputView.EditingControl, TextBox).SelectAll()
                            e.Cancel = True
                            Exit Sub
                        End If
                    End If

                    Dim data As HinbanDto

                    data = hinbanDao.Find(Tenpo, val)

                    If data IsNot Nothing Then
                        Exit Sub
                    Else
                        If Not IsClicked終了or中止() Then
                            ShowFooterMessage("品番 未登録")
                            DirectCast(DetailInputView.EditingControl, TextBox).SelectAll()
                            e.Cancel = True
                        End If
                        Exit Sub
                    End If
                End If

                ' For other rows an empty item number is accepted as is; otherwise the count from
                ' SearchFor picks the path: none rejects, one loads directly, and more opens a
                ' chooser.
                If String.IsNullOrEmpty(val) Then Exit Sub
                Dim hinbans As List(Of HinbanDto) = hinbanDao.SearchFor(Tenpo, val).ToList()

                ' When IsClicked終了or中止 returns True the unknown item number stays and execution
                ' falls through to the message clearing.
                If hinbans.Count = 0 Then
                    ' 情報無し
                    If Not IsClicked終了or中止() Then
                        ShowFooterMessage("品番 未登録")
                        DirectCast(DetailInputView.EditingControl, TextBox).SelectAll()
                        e.Cancel = True
                        Exit Sub
                    End If

                ElseIf hinbans.Count = 1 Then
                    If model.Hinban = val Then Exit Sub

                    If Not SetJanToModel(model, hinbans(0).lngJAN) Then
                        DirectCast(DetailInputView.EditingControl, TextBox).SelectAll()
                        e.Cancel = True
                        Exit Sub
                    End If

                    ' SetJanToModel does not set Jan, so it is copied from the single match after
                    ' a successful load.
                    model.Jan = hinbans(0).lngJAN
                    ' Writes the loaded item number into the editor, as for a choice among several.
                    DetailInputView.EditingControl.Text = model.Hinban

                    Dim teikaIsOpen = String.IsNullOrWhiteSpace(model.Open1)
                    DetailInputView.Rows(e.RowIndex).Cells(Template1.Teika.CellIndex).Visible = teikaIsOpen

                Else
                    ' 複数
                    If model.Hinban = val Then Exit Sub
                    ' With several matches the chooser is skipped entirely when IsClicked終了or中止
                    ' returns True.
                    If IsClicked終了or中止() Then Exit Sub

                    ' Using disposes the chooser when the block ends; the picked JAN is read from
                    ' SelectedJan only on DialogResult.OK.
                    Using hinbanSelectForm = New frm品番選択(hinbans)
                        Dim bl = hinbanSelectForm.ShowDialog(Me)
                        If bl = DialogResult.OK Then
                            If Not SetJanToModel(model, hinbanSelectForm.SelectedJan) Then
                                DirectCast(DetailInputView.EditingControl, TextBox).SelectAll()
                                e.Cancel = True
                                Exit Sub
                            End If

                            model.Jan = hinbanSelectForm.SelectedJan
                            DetailInputView.EditingControl.Text = model.Hinban

                            Dim teikaIsOpen = String.IsNullOrWhiteSpace(model.Open1)
                            DetailInputView.Rows(e.RowIndex).Cells(Template1.Teika.CellIndex).Visible = teikaIsOpen
                        Else
                            ' ◆項目戻し
                            '　一つ前の入力項目の「品番」へ戻す。
                            If model.Hinban <> val Then
                                ' Cancelling the chooser keeps the user in the item number cell
                                ' with the typed text selected.
                                DirectCast(DetailInputView.EditingControl, TextBox).SelectAll()
                                e.Cancel = True
                                Exit Sub
                            End If
                            ' 商品選択フォーム画面で[ESC]キーでキャンセルするとこちらの処理に来ます。ここはなんも処理する必要はないです。
                        End If
                    End Using
                End If
            Case Template1.Kosu.CellIndex
                Dim kosu As Decimal
                ' Quantity edits recompute Urkei only when the parsed value differs, and
                ' unparsable text counts as 0.
                Decimal.TryParse(CStr(e.FormattedValue), kosu)
                If model.Kosu = kosu Then Exit Sub

                ' 個数から売上額求める(値が変わった時のみ)
                Dim WRound As New Rounding
                ' Example: Urkin 150 with kosu 4 gives Urkei 600, passed through Rounding.Round
                ' with 0 and gintRound売価.
                model.Urkei = WRound.Round((model.Urkin * kosu), 0, gintRound売価)

            Case Template1.Box.CellIndex
                Dim val As Decimal
                Decimal.TryParse(CStr(e.FormattedValue), val)
                If model.Box = val Then Exit Sub
                ' Example: Irisuu 12 and a box count of 2 set Kosu to 24, and Urkei then follows
                ' from Urkin times 24.
                If val = 0 Then Exit Sub ' 0は不正値としてスルーする。

                ' Boxの計算処理
                model.Kosu = model.Irisuu * val

                Dim WRound As New Rounding
                model.Urkei = WRound.Round(model.Urkin * model.Kosu, 0, gintRound売価)

            Case Template1.Teika.CellIndex
                Dim val As Decimal
                Decimal.TryParse(CStr(e.FormattedValue), val)
                If model.Teika = val Then Exit Sub

                Dim WRound As New Rounding
                ' Example: Teika 1000 with Kakeritu 65 gives Urkin 650, and with Kosu 3 the row's
                ' Urkei becomes 1950.
                model.Urkin = WRound.Round((val * (model.Kakeritu / 100)), 2, gint端数処理)
                model.Urkei = WRound.Round(model.Urkin * model.Kosu, 0, gintRound売価)

            Case Template1.Kakeritu.CellIndex
                Dim val As Decimal
                Decimal.TryParse(CStr(e.FormattedValue), val)
                If model.Kakeritu = val Then Exit Sub

                Dim WRound As New Rounding
                ' Same formula with the new rate and the stored Teika: Teika 2000 at a rate of 40
                ' gives Urkin 800.
                model.Urkin = WRound.Round(model.Teika * (val / 100), 2, gint端数処理)
                model.Urkei = WRound.Round(model.Urkin * model.Kosu, 0, gintRound売価)

            Case Template1.Urkin.CellIndex
                Dim val As Decimal
                Decimal.TryParse(CStr(e.FormattedValue), val)
                If model.Urkin = val Then Exit Sub ' 前の値と変化がなければ計算の必要がないので何もしない。

                ' Skipped when Teika is 0 to avoid dividing by zero, leaving Kakeritu as it was.
                ' Example: Urkin 1200 over Teika 1000 gives 120; a result above 999.99 or below
                ' -999.99 is clamped to that bound.
                If model.Teika <> 0 Then
                    Dim wRound1 As New Rounding
                    Dim ritu = wRound1.Round((val / model.Teika * 100), 2, gint端数処理)
                    If 999.99D < ritu Then
                        model.Kakeritu = 999.99D
                    ElseIf ritu < -999.99D Then
                        model.Kakeritu = -999.99D
                    Else
                        model.Kakeritu = ritu
                    End If
                End If
                ' Kind 4 stores the negated price as Urkei regardless of Kosu, so 500 becomes
                ' -500; kinds 1 and 5 multiply by Kosu; kinds 2, 3 and any others leave Urkei
                ' unchanged.
                Select Case model.Kubn
                    Case 4
                        Dim WRound As New Rounding
                        model.Urkei = WRound.Round(val * -1, 0, gintRound売価)

                    Case 2, 3

                    Case 1
                        Dim WRound As New Rounding
                        model.Urkei = WRound.Round(val * model.Kosu, 0, gintRound売価)

                    Case 5
                        Dim WRound As New Rounding
                        model.Urkei = WRound.Round(val * model.Kosu, 0, gintRound売価)
                End Select

            ' Tax kind edits are accepted without any recalculation.
            Case Template1.TaxKubn.CellIndex

        End Select


        ' Reached only when no branch exited, so the message is cleared after an accepted change;
        ' early exits and cancels leave any earlier message showing.
        CntFP.mcntFPstrMsg = System.String.Empty
        CntFP.cntsubFP_Disp(5)

    End Sub

    ''' <summary>
    ''' Loads the item master row for JAN val under Tenpo into m. It picks prices by tax value,
    ''' applies the customer's price kind, derives Kakeritu, copies the descriptive fields, marks
    ''' the row 商品 and appends a row when m is last. It returns False after a message on a missing
    ''' item, deleted item, missing department or unknown tax value; in those cases, when
    ''' IsClicked終了or中止 returns True, it returns True with m untouched.
    ''' </summary>
    Private Function SetJanToModel(m As DetailInputViewModel, val As Long) As Boolean

        Dim shoDao As New SyohnDao(gobjCommDB, gintSyohnTenpoLock)
        Dim t As clsSYOHN.mclsSYOHN.Data? = shoDao.Find(Tenpo, val)

        If Not t.HasValue Then
            If Not IsClicked終了or中止() Then
                ShowFooterMessage("商品 未登録")
                Return False
            End If
            Return True
        End If

        ' A nonzero mintDELDATE is reported exactly like a missing item.
        If t.Value.mintDELDATE <> 0 Then
            If Not IsClicked終了or中止() Then
                ShowFooterMessage("商品 未登録")
                Return False
            End If
            Return True
        End If

        Dim bumDao As New BumonDao(gobjCommDB)
        Dim b As clsBUMON.mclsBUMON.Data? = bumDao.Find(t.Value.mintBUMON)
        If Not b.HasValue Then
            If Not IsClicked終了or中止() Then
                ShowFooterMessage("部門 未登録")
                Return False
            End If
            Return True
        End If

        Dim s = t.Value
        Dim x As Integer = s.mintURITAX
        ' A tax value of 9 on the item means the department's mintURITAX is used instead. Values 0
        ' and 2 take mdecUKIN and mdecDKIN, 1 takes mdecUKINS and mdecDKINS, and anything else
        ' fails.
        If s.mintURITAX = 9 Then x = b.Value.mintURITAX
        Select Case x
            Case 0
                m.Urkin = s.mdecUKIN
                m.StdUkin = s.mdecUKIN
                m.Dkin = s.mdecDKIN
            Case 1
                m.Urkin = s.mdecUKINS
                m.StdUkin = s.mdecUKINS
                m.Dkin = s.mdecDKINS
            Case 2
                m.Urkin = s.mdecUKIN
                m.StdUkin = s.mdecUKIN
                m.Dkin = s.mdecDKIN
            Case Else
                If Not IsClicked終了or中止() Then
                    ShowFooterMessage("消費税区分(売上)の不正  URITAX=" & x.ToString())
                    Return False
                End If
                Return True
        End Select

        m.SyohnNm = s.mstrNM
        m.TaxKubn = x
        m.Teika = s.mdecTEIKA
        m.Open1 = s.mstrOPEN1

        Dim CalcU1doneFlg As Boolean = False
        ' 売価区分が0より大きい場合、売価を定価決定してかかる率の商品売価を求める。		ADD START 2004/07/22
        If Not _KyakuData Is Nothing AndAlso _KyakuData.BaikaKubn > 0 Then
            '定価から売価計算の処理ここから商品マスタから消費税区分毎の売価を取得する
            Dim rDao As New SyrituDao(gobjCommDB)
            ' The rate row is looked up by JAN and the customer's BaikaKubn; _KyakuData is set by
            ' Setlbl顧客NM, so with no customer loaded this whole step is skipped.
            Dim r As clsSYRITU.mclsSYRITU.Data? = rDao.Find(val, _KyakuData.BaikaKubn)
            If r.HasValue Then
                ' A nonzero amount in the rate row overrides Urkin by TaxKubn. When both amounts
                ' are 0, Urkin is derived from Teika and mdecRITU instead (Teika 3000 at 70 gives
                ' 2100), and CalcU1doneFlg keeps the rate from being recomputed below.
                If r.Value.mdecUKIN <> 0 OrElse r.Value.mdecUKINS <> 0 Then
                    Select Case m.TaxKubn
                        Case 0      ' 外税
                            m.Urkin = r.Value.mdecUKIN
                        Case 1      ' 内税
                            m.Urkin = r.Value.mdecUKINS
                        Case 2      ' 非課税
                            m.Urkin = r.Value.mdecUKIN
                    End Select
                Else
                    Dim wRound As New Rounding
                    m.Kakeritu = r.Value.mdecRITU
                    m.Urkin = wRound.Round(m.Teika * (m.Kakeritu / 100), 2, gint端数処理)
                    CalcU1doneFlg = True
                End If
            End If
        End If
        ' 売価区分が0より大きい場合、売価を定価決定してかかる率の商品売価を求める。		ADD  END  2004/07/22

        If Not CalcU1doneFlg AndAlso m.Teika <> 0 Then
            Dim wRound As New Rounding
            ' Otherwise the rate comes from the price: Urkin 800 over Teika 1000 gives 80, clamped
            ' to ±999.99 as in CellValidating. A Teika of 0 leaves Kakeritu as it was.
            Dim ritu = wRound.Round((m.Urkin / m.Teika * 100), 2, gint端数処理)
            If 999.99D < ritu Then
                m.Kakeritu = 999.99D
            ElseIf ritu < -999.99D Then
                m.Kakeritu = -999.99D
            Else
                m.Kakeritu = ritu
            End If
        End If
        ' 個数、売上額のクリア
        m.Kosu = 0
        ' Kosu has just been cleared, so Urkei becomes 0 whatever Urkin is.
        m.Urkei = m.Urkin * m.Kosu

        m.Bumon = s.mintBUMON
        m.Hinban = s.mstrHINBAN
        ' gblnColorNameType chooses between the item's own color text and a name looked up from
        ' gdtbCOLOR by code; gblnSizeNameType does the same for size.
        If gblnColorNameType Then
            m.Color = s.mstrCOLOR
        Else
            m.Color = fncGetNM_MyTable(gdtbCOLOR, s.mintCOLONO)
        End If

        If gblnSizeNameType Then
            m.SSize = s.mstrSSIZE
        Else
            m.SSize = fncGetNM_MyTable(gdtbSIZE, s.mintSIZENO)
        End If

        m.ZKosu = s.mdecZKOSU
        m.Irisuu = s.mdecIRISUU
        m.Tani = s.mintTANI
        m.TaniName = fncGetNM_MyTable(gdtbTani, m.Tani)
        m.stSyohn = t.Value
        ' 品番から読んだ行も商品行にする
        m.Kubn = MeisaiKubn.商品

        Dim iCnt As Integer

        ' As in CellValidating, loading into the last row appends a new one; this covers both the
        ' JAN and item-number paths.
        iCnt = _InputData.IndexOf(m)
        If iCnt = _InputData.Count - 1 Then
            _InputData.AddNew()
        End If

        Return True
    End Function

    Private Sub InputData_ListChanged(sender As Object, e As System.ComponentModel.ListChangedEventArgs)
        ' Totals are rebuilt from ValidData on every list change, and each label shows its amount
        ' with thousands separators, e.g. 1234567 as "1,234,567".
        Dim c As New TotalCalculator(ValidData, New TaxCalculator(gobjCommDB, gint端数処理, SDate))
        Me.lblTURkei.Text = c.SubtotalAmount.ToString("#,0")
        Me.lblTtax.Text = c.ExcludingTax.ToString("#,0")
        Me.lblTotal.Text = c.TotalAmount.ToString("#,0")
        Me.lblTarari.Text = c.GrossProfit.ToString("#,0")

        ' ItemAdded sets which cells of the new row accept focus; the view is indexed by
        ' e.NewIndex, so that row must already exist in DetailInputView.
        If e.ListChangedType = System.ComponentModel.ListChangedType.ItemAdded Then
            '詳細ビューの行が追加
            Dim rowIndex As Integer = e.NewIndex
            If rowIndex >= 0 Then
                Dim viewModel = TryCast(DetailInputView.Rows(rowIndex).DataBoundItem, DetailInputViewModel)
                If viewModel IsNot Nothing Then
                    ' With gblnIs統一伝票 set, the kind cell is locked only in 変更 mode for rows tied
                    ' to RelateJucyuDetail; otherwise any tied row gets a locked kind cell.
                    If gblnIs統一伝票 Then
                        ' 統一伝票の変更モードの処理
                        If genmMode = 処理Mode.変更 AndAlso viewModel.RelateJucyuDetail IsNot Nothing Then
                            DetailInputView(rowIndex, Template1.Kubn.CellIndex).Selectable = False
                        End If
                    Else
                        ' 統一伝票その他
                        If viewModel.RelateJucyuDetail IsNot Nothing Then
                            DetailInputView(rowIndex, Template1.Kubn.CellIndex).Selectable = False
                        End If
                    End If

                    ' 区分別にセルの入力可否を設定する。
                    Select Case viewModel.Kubn
                        ' Each GetCellSelectableIf function supplies pairs of cell and flag that
                        ' are applied to this row; kinds without a case are left as they are.
                        Case 0
                            For Each p In GetCellSelectableIfUnset()
                                DetailInputView(rowIndex, p.Key.CellIndex).Selectable = p.Value
                            Next

                        Case MeisaiKubn.商品
                            For Each p In GetCellSelectableIfSyohn()
                                ' In 新規 mode, a tied 商品 row whose decKOSU minus decDEKOSU is 0 or
                                ' less (for example 10 and 10) has every listed cell locked
                                ' instead of taking the list's flags.
                                If genmMode = 処理Mode.新規 AndAlso viewModel.RelateJucyuDetail IsNot Nothing AndAlso
                                        viewModel.RelateJucyuDetail.decKOSU - viewModel.RelateJucyuDetail.decDEKOSU <= 0 Then
                                    DetailInputView(rowIndex, p.Key.CellIndex).Selectable = False

                                Else
                                    DetailInputView(rowIndex, p.Key.CellIndex).Selectable = p.Value

                                End If
                            Next

                            Dim teikaIsOpen = String.IsNullOrWhiteSpace(viewModel.Open1)
                            DetailInputView.Rows(rowIndex).Cells(Template1.Teika.CellIndex).Visible = teikaIsOpen

                        Case MeisaiKubn.値引き
                            For Each p In GetCellSelectableIfNebiki()
                                DetailInputView(rowIndex, p.Key.CellIndex).Selectable = p.Value
                            Next
                        Case MeisaiKubn.運賃
                            For Each p In GetCellSelectableIfUnchin()
                                DetailInputView(rowIndex, p.Key.CellIndex).Selectable = p.Value
                            Next
                        Case MeisaiKubn.摘要
                            For Each p In GetCellSelectableIfTekiyo()
                                DetailInputView(rowIndex, p.Key.CellIndex).Selectable = p.Value
                            Next
                    End Select
                End If
            End If

        ElseIf e.ListChangedType = System.ComponentModel.ListChangedType.ItemChanged Then
            ' ItemChanged only refreshes the list price cell's visibility from the row's Open1.
            Dim rowIndex As Integer = e.NewIndex
            If rowIndex >= 0 Then

                ' 行のデータが変更
                Dim m = TryCast(DetailInputView.Rows(rowIndex).DataBoundItem, DetailInputViewModel)
                If m Is Nothing Then Exit Sub

                Dim teikaIsOpen = String.IsNullOrWhiteSpace(m.Open1)
                DetailInputView.Rows(rowIndex).Cells(Template1.Teika.CellIndex).Visible = teikaIsOpen


            End If
        End If
    End Sub

    ''' <summary>
    ''' Clicking the Open1 cell clears Open1, shows the list price cell and moves the current cell
    ''' to it so a price can be typed.
    ''' </summary>
    Private Sub DetailInputView_CellClick(sender As Object, e As GrapeCity.Win.MultiRow.CellEventArgs) Handles DetailInputView.CellClick
        If e.RowIndex < 0 Then Exit Sub

        Dim model = TryCast(DetailInputView.Rows(e.RowIndex).DataBoundItem, DetailInputViewModel)
        If model Is Nothing Then Exit Sub

        Select Case e.CellIndex
            Case Template1.Open1.CellIndex
                model.Open1 = String.Empty
                DetailInputView.Rows(e.RowIndex).Cells(Template1.Teika.CellIndex).Visible = True
                DetailInputView.CurrentCellPosition = New GrapeCity.Win.MultiRow.CellPosition(e.RowIndex, Template1.Teika.CellIndex)
        End Select

    End Sub

    ''' <summary>
    ''' The combo box index starts at 0 while Kubn starts at 1: index 0 reads as 1, and setting 3
    ''' selects index 2.
    ''' </summary>
    Public Property Kubn As Integer
        Get
            Return cboKUBUN.SelectedIndex + 1
        End Get
        Set(value As Integer)
            cboKUBUN.SelectedIndex = value - 1
        End Set
    End Property

    Public Property ReceiveSeqNo As Integer
        Get
            Return fncCheck_CInt(txt受注SEQ.Text)
        End Get
        Set(value As Integer)
            txt受注SEQ.Text = value.ToString()
        End Set
    End Property

    Public Property ShipmentDenpNo As Integer
        Get
            Return fncCheck_CInt(txtDENP_出荷.Text)
        End Get
        Set(value As Integer)
            txtDENP_出荷.Text = value.ToString()
        End Set
    End Property

    ''' <summary>
    ''' Reports the visibility of txtDENP_出荷, not its Enabled state.
    ''' </summary>
    Public ReadOnly Property ShipmentDenpNoIsEnable As Boolean
        Get
            Return txtDENP_出荷.Visible
        End Get
    End Property

    Public Property Tenpo As Integer
        Get
            Return fncCheck_CInt(txtTenpo.Text)
        End Get
        Set(value As Integer)
            ' The name label is looked up from gdtbTENPO only when the number actually changes, so
            ' reassigning the same value skips the lookup.
            Dim oldValue As Integer = fncCheck_CInt(txtTenpo.Text)
            txtTenpo.Text = value.ToString()
            If oldValue <> value Then
                lblTenpoNM.Text = fncGetNM_MyTable(gdtbTENPO, value)
            End If
        End Set
    End Property

    Public Property RegNo As Integer
        Get
            Return fncCheck_CInt(txtRegi.Text)
        End Get
        Set(value As Integer)
            txtRegi.Text = value.ToString()
        End Set
    End Property

    Public Property Kyaku As Long
        Get
            Return fncCheck_CLng(txt顧客.Text)
        End Get
        Set(value As Long)
            ' As with Tenpo, Setlbl顧客NM runs only when the customer number changes, so _KyakuData
            ' is reloaded only then.
            Dim oldValue As Long = fncCheck_CLng(txt顧客.Text)
            txt顧客.Text = value.ToString()
            If oldValue <> value Then
                Setlbl顧客NM(value)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Fills the customer labels and _KyakuData, which SetJanToModel reads for BaikaKubn. A value
    ''' of 0 clears only the two name labels and _KyakuData, while an unknown number shows "未登録" and
    ''' also clears the code labels, ToriNm and the EDI fields.
    ''' </summary>
    Private Sub Setlbl顧客NM(value As Long)
        If value = 0 Then
            lbl顧客NM.Text = String.Empty
            lbl売価区分Nm.Text = String.Empty
            _KyakuData = Nothing
        Else
            Dim kDao As New KmfDao(gobjCommDB)
            Dim kmf As clsKMF.mclsKMF.Data? = kDao.FindByCd(value)
            If kmf.HasValue Then
                lbl顧客NM.Text = kmf.Value.mstrNM
                lbl売価区分Nm.Text = fncGetNM_MyTable(gdtbBkkubn, kmf.Value.mintBKKUBN)
                _KyakuData = KmfDataToKyakuModel(kmf.Value)
                lbl社コード.Text = kmf.Value.mstrUKAICD
                lbl店コード.Text = kmf.Value.mstrUTENCD
                lbl取引先コード.Text = kmf.Value.mstrUTORICD
                ToriNm = SystmNm
                Me.EDI_SYA = kmf.Value.mstrUKAINM
                Me.EDI_TEN = kmf.Value.mstrUTENNM

                ' Only in 新規 mode are the customer's KFlg and BaikaKubn checked through SnameDao;
                ' a mdecVALUE1 of 1 shows a warning box but does not stop the load.
                If genmMode = 処理Mode.新規 Then
                    Dim kflgName As clsSNAME.mclsSNAME.Data? = New SnameDao(gobjCommDB).Find(47, _KyakuData.KFlg)
                    Dim sname As clsSNAME.mclsSNAME.Data
                    If kflgName.HasValue Then
                        sname = kflgName.Value
                        If sname.mdecVALUE1 = 1 Then
                            MessageBox.Show("取引ができない顧客です。中止してください。", "警告", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        End If
                    End If

                    Dim baikaName As clsSNAME.mclsSNAME.Data? = New SnameDao(gobjCommDB).Find(40, _KyakuData.BaikaKubn)
                    If baikaName.HasValue Then
                        sname = baikaName.Value
                        ' Tender takes mdecVALUE2 when it is above 0; otherwise, or when no row is
                        ' found, it falls back to defaultTender.
                        If sname.mdecVALUE2 > 0 Then
                            Me.Tender = Convert.ToInt32(baikaName.Value.mdecVALUE2)
                        Else
                            Tender = defaultTender
                        End If
                    Else
                        Tender = defaultTender
                    End If
                End If
            Else
                lbl顧客NM.Text = "未登録"
                lbl売価区分Nm.Text = String.Empty
                _KyakuData = Nothing
                lbl社コード.Text = String.Empty
                lbl店コード.Text = String.Empty
                lbl取引先コード.Text = String.Empty
                ToriNm = String.Empty
                EDI_SYA = String.Empty
                EDI_TEN = String.Empty
            End If
        End If
    End Sub

    ''' <summary>
    ''' Copies the listed customer master fields into a new KyakuModel; no other fields are set.
    ''' </summary>
    Private Function KmfDataToKyakuModel(data As clsKMF.mclsKMF.Data) As KyakuModel
        Dim kyakuModel As New KyakuModel()
        kyakuModel.Cd = data.mlngCCD
        kyakuModel.Name = data.mstrNM
        kyakuModel.Tel = data.mstrTEL
        kyakuModel.ZipCd = data.mstrZIPCD
        kyakuModel.Addr1 = data.mstrADDR1
        kyakuModel.Addr2 = data.mstrADDR2
        kyakuModel.Addr3 = data.mstrADDR3
        kyakuModel.BaikaKubn = data.mintBKKUBN
        kyakuModel.KaisyaName = data.mstrUKAINM
        kyakuModel.TenpoName = data.mstrUTENNM
        kyakuModel.KFlg = data.mintKFLG
        kyakuModel.ULastDate = data.mintULASTDATE
        Return kyakuModel
    End Function

End Class
