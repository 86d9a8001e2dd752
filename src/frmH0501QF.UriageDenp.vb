' Moves a sales slip between stored records and the editable detail grid. fncGet_1伝票 loads a slip,
' copies its header into form properties through SetHeaderInfo, links each line to a line of any
' related order slip, and fills _InputData with one model per line. ToUriageDenp later turns the
' valid grid rows back into a sales slip. It takes header values from the same form properties,
' prices from the row models and totals from a TotalCalculator, and then ResetURKEI adjusts line
' amounts so the per-line tax adds up to the calculator's tax. The other methods open lookup
' dialogs (product, slip, master, customer), write the chosen values into form state or the
' current cell, and attach key handlers to grid editing controls.
Imports System.ComponentModel
Imports GrapeCity.Win.MultiRow
Imports clsQFLA

Partial Public Class frmH0501QF

    Inherits System.Windows.Forms.Form

    '終了時キャンセルフラグ

    '読み込まれた受注伝票（伝票１件読み込み時）
    '読み込まれた売上伝票（伝票１件読み込み時）

    Private Function fncShowMaster(ByRef sender As Object, ByVal blnDoubleClick As Boolean) As Integer
        ' With no rows there is no current cell to inspect, so 0 is returned as "nothing to do".
        If Me.DetailInputView.RowCount <= 0 Then
            Return 0  '入力行がない場合動作なし
        End If

        ' Only the JAN column opens a selector; every other column falls through to -1.
        Dim index = Me.DetailInputView.CurrentCell.CellIndex

        If index = Template1.Jan.CellIndex Then
            ' The product selector allows a single selection, shows no initial list, and is
            ' limited by the company, current store and store-lock globals.
            Dim sub商品選択 As New frmSYOHN_SELECT.mFrmSYOHN_SELECT
            With sub商品選択
                .CommDB = gobjCommDB
                .mintInKaisya = gintIni会社
                .mintInTENPO = Tenpo
                .mblnMultiSelect = False
                .mbln初期表示 = False
                .mintSyohnTenpoLock = gintSyohnTenpoLock
            End With
            sub商品選択.ShowDialog()
            ' On a confirmed choice, the first selected product code goes into the editing control
            ' and focus moves to the next cell. The sender must be a NumericTextBoxEditingControl
            ' or the CType throws. A cancelled dialog returns -1.
            If sub商品選択.mblnOutFlag Then
                CType(sender, NumericTextBoxEditingControl).Text = sub商品選択.mudtOutSYOHN(0).lngCD.ToString
                Call SelectionActions.MoveToNextCell.Execute(Me.DetailInputView)
                Return 0
            End If

            Return -1
        End If

        Return -1
    End Function

    ''' <summary>
    ''' Linear search: the first entry whose JAN matches gives its quantity, so duplicates after it
    ''' are ignored; an empty list or no match gives 0.
    ''' </summary>
    Private Function Get出荷数(lngJan As Long, lstData As List(Of clsHTTZM.Data_M)) As Decimal
        For Each data As clsHTTZM.Data_M In lstData
            If data.lngJAN = lngJan Then
                Return data.decKOSU
            End If
        Next
        Return 0
    End Function

    ''' <summary>
    ''' Builds one UriageDetail per valid grid row. A row loaded from an existing slip reuses its
    ''' baseData object and changes it in place, so fields not set below keep their stored values.
    ''' preOriginalKosu keeps that row's quantity from before editing, for the order-remaining
    ''' calculation further down.
    ''' </summary>
    Private Function ToUriageDenp() As UriageDenp
        Dim TaxCalculator = New TaxCalculator(gobjCommDB, gint端数処理, Me.SDate)
        Dim Calculator = New TotalCalculator(Me.ValidData, TaxCalculator)
        Dim meisai As New List(Of UriageDetail)


        For Each detailModel As DetailInputViewModel In Me.ValidData
            Dim detail As clsQFLA.UriageDetail = detailModel.baseData
            Dim preOriginalKosu As Decimal

            ' Rows added on screen have no baseData, so a new detail is made and its previous
            ' quantity counts as 0.
            If detailModel.baseData Is Nothing Then
                detail = New UriageDetail
                preOriginalKosu = 0
            Else
                preOriginalKosu = detailModel.baseData.decKOSU
            End If

            ' The same header values go on every line; the customer is written to both customer
            ' fields, and codes are zero-padded (BunruiCd 7 becomes "007", DenpKubn 5 becomes
            ' "05").
            With detail
                .intKAISYA = gintIni会社
                .intS_DATE = Me.SDate
                .intTENPO = Me.Tenpo
                .intREGNO = Me.RegNo
                .intKUBN = Me.Kubn
                .lngKYAKU = Me.Kyaku
                .lngCCD = Me.Kyaku
                .intDDATE = Me.DDate
                .intDENP = Me.DenpNo
                .lngTANTO = Me.Tanto
                .strBUNRUICD = Me.BunruiCd.ToString("000")
                .strDENPKUBN = Me.DenpKubn.ToString("00")

                ' The unified-slip fields are set only when the global flag is on; otherwise a
                ' reused detail keeps what it had.
                If gblnIs統一伝票 Then
                    .intNibSeq1 = NibSeq1
                    .lngNibSeq2 = NibSeq2
                    .strTORINM = ToriNm
                    .strEDI_SYA = EDI_SYA
                    .strEDI_TEN = EDI_TEN
                    .intEDI_TORI_CD = EDI_TORI_CD
                End If
                .MeisaiKubn = CType(detailModel.Kubn, MeisaiKubn)
                ' decKEI and decZEI hold slip-level totals from the calculator, repeated on every
                ' line.
                .decKEI = Calculator.SubtotalAmount
                .decZEI = Calculator.ExcludingTax
                .intHSKUBN = Me.HaisoKubn
                .strMEMO2 = Me.TotalMemo1
                .strMEMO3 = Me.TotalMemo2

                .intBGYO = 0

                .lngJAN = detailModel.Jan
                .decKOSU = detailModel.Kosu
                .decRITU = detailModel.Kakeritu
                .intTAXKUBN = detailModel.TaxKubn
                .strMEMO1 = detailModel.Memo
                .intBUMON = detailModel.Bumon
                .strHINBAN = detailModel.Hinban
                .strCOLONAME = detailModel.Color
                .strSIZENAME = detailModel.SSize
                .decIRISUU = detailModel.Irisuu
                .decHAKOSUU = detailModel.Box
                .intTANI = detailModel.Tani
                .strTANINM = detailModel.TaniName
                .decTEIKA = detailModel.Teika
                .strOPEN1 = detailModel.Open1
                ' Product lines take their name and master cost and price fields from stSyohn. Tyu
                ' lines put the name text into strMEMO1, replacing the memo set above.
                Select Case .MeisaiKubn
                    Case MeisaiKubn.Syohin
                        .strSNM = detailModel.SyohnNm
                        .intMKUBN = detailModel.stSyohn.mintSETKUB
                        .intSIIRE = detailModel.stSyohn.mintSIIRE
                        .intMAKER = detailModel.stSyohn.mintMAKER
                        .intITAK = detailModel.stSyohn.mintITAK
                        .intKISETU = detailModel.stSyohn.mintKISETU
                        .decDKIN = detailModel.stSyohn.mdecDKIN
                        .decDKINS = detailModel.stSyohn.mdecDKINS
                        .decUKIN = detailModel.stSyohn.mdecUKIN
                        .decUKINS = detailModel.stSyohn.mdecUKINS
                    Case MeisaiKubn.Tyu
                        .strMEMO1 = detailModel.SyohnNm
                End Select

                ' Tax kind 0 means the entered price excludes tax and the taxed price is derived;
                ' kind 1 is the reverse; kind 2 uses the entered price for both. Any other value
                ' leaves both prices untouched.
                Select Case .intTAXKUBN
                    Case 0
                        .decURKIN = detailModel.Urkin
                        ' When a Kubn 1 line still has the master price, the master's paired price
                        ' is reused instead of recalculated, so the pair stays as stored. AndAlso
                        ' keeps stSyohn from being read for other kinds.
                        If detailModel.Kubn = 1 AndAlso detailModel.Urkin = detailModel.stSyohn.mdecUKIN Then
                            .decURKINS = detailModel.stSyohn.mdecUKINS
                        Else
                            .decURKINS = TaxCalculator.GetPriceWithTax(.decURKIN, .intBUMON)
                        End If
                    Case 1
                        .decURKINS = detailModel.Urkin
                        If detailModel.Kubn = 1 AndAlso detailModel.Urkin = detailModel.stSyohn.mdecUKINS Then
                            .decURKIN = detailModel.stSyohn.mdecUKIN
                        Else
                            .decURKIN = TaxCalculator.GetPriceWithoutTax(.decURKINS, .intBUMON)
                        End If
                    Case 2
                        .decURKIN = detailModel.Urkin
                        .decURKINS = detailModel.Urkin
                End Select

                ' NouhinR lines use a fixed multiplier of -1 whatever the quantity; all other
                ' kinds multiply by quantity. Price 1000 with quantity 3 gives 3000, while a
                ' NouhinR line gives -1000.
                Dim 計算数量 As Decimal
                Select Case .MeisaiKubn
                    Case MeisaiKubn.NouhinR
                        計算数量 = -1
                    Case MeisaiKubn.UriageR
                        計算数量 = .decKOSU
                    Case Else
                        計算数量 = .decKOSU
                End Select

                ' Every amount is rounded to whole units, with the cost rounding mode for cost
                ' amounts and the price mode for the rest.
                Dim rounder = New Rounding

                .decDKEI = rounder.Round(.decDKIN * 計算数量, 0, gintRound原価)
                .decDKEIS = rounder.Round(.decDKINS * 計算数量, 0, gintRound原価)
                .decUKEI = rounder.Round(.decUKIN * 計算数量, 0, gintRound売価)
                .decUKEIS = rounder.Round(.decUKINS * 計算数量, 0, gintRound売価)
                .decURKEN = rounder.Round(.decURKIN * 計算数量, 0, gintRound売価)
                .decURKES = rounder.Round(.decURKINS * 計算数量, 0, gintRound売価)
                ' The master price and amount fields are then replaced with the actual sale prices
                ' and amounts, so the UKEI and UKEIS values just computed are overwritten.
                .decUKIN = .decURKIN
                .decUKINS = .decURKINS
                .decUKEI = .decURKEN
                .decUKEIS = .decURKES

                ' Update time is stored as an HHmmss integer, for example 14:05:09 becomes 140509.
                .intUTIME = CInt(Now.ToString("HHmmss"))

                ' Runs only when an order slip was loaded and this row is linked to one of its
                ' lines. The order line's shipped count drops by this line's old quantity and
                ' rises by its new one: 10 shipped, previously 4, now 6 gives 12.
                If Not _LoadedJucyuDenp Is Nothing AndAlso Not detailModel.RelateJucyuDetail Is Nothing Then
                    .intJytzSDate = _LoadedJucyuDenp.SDate
                    .intJytzSeqNo = _LoadedJucyuDenp.SeqNo
                    .intJytzGyo = detailModel.RelateJucyuDetail.intGYO
                    .decJytzDekosu = detailModel.RelateJucyuDetail.decDEKOSU - preOriginalKosu + .decKOSU
                End If

            End With
            meisai.Add(detail)
        Next

        ' Must run after every line is built, because it compares line amounts against the
        ' calculator's totals.
        ResetURKEI(Calculator, meisai)

        ' The customer is passed twice, matching the two customer fields set on each line.
        Dim denp = New UriageDenp(Me.SDate, Me.Tenpo, Me.RegNo, Me.Kubn, Me.Kyaku, Me.Kyaku, Me.DDate, Me.DenpNo,
                                     New UriageDetailList(meisai))

        denp.Tender = Me.Tender
        denp.ReceiveTanto = Me.ReceiveTanto

        ' Slip totals come from the same calculator used for the lines, so header and lines agree.
        denp.SetTotalAmount(Calculator)

        Return denp
    End Function

    ''' <summary>
    ''' Applies to Syohin, NouhinR and UriageR lines only. Tax-inclusive lines (kind 1) get a share
    ''' of the inclusive tax, and tax-exclusive lines (kind 0) get a share of the exclusive tax.
    ''' Each share is proportional to the line amount and rounded half away from zero, and the
    ''' rounding remainder is then spread one unit at a time.
    ''' </summary>
    Private Sub ResetURKEI(calculator As TotalCalculator, meisai As List(Of UriageDetail))
        ' The zero check also keeps the divisor below from being zero.
        If calculator.IncludedAmount <> 0 Then
            Dim total As Decimal = 0
            Dim sorted As New List(Of UriageDetail)

            For Each row As UriageDetail In meisai
                If row.MeisaiKubn = MeisaiKubn.Syohin OrElse
                        row.MeisaiKubn = MeisaiKubn.NouhinR OrElse
                        row.MeisaiKubn = MeisaiKubn.UriageR Then
                    If row.intTAXKUBN = 1 Then
                        ' With tax 100 on an included amount of 1100, a line of 550 gets 50 tax
                        ' and its excluding amount becomes 500.
                        Dim urken = Math.Round(row.decURKES * calculator.IncludingTax / calculator.IncludedAmount, MidpointRounding.AwayFromZero)
                        row.decURKEN = row.decURKES - urken
                        total += urken
                        sorted.Add(row)
                    End If
                End If
            Next

            ' Remainder adjustments go first to lines with the largest quantity; the LINQ ordering
            ' is stable, so equal quantities keep their input order.
            sorted = (From row As UriageDetail In sorted
                      Order By row.decKOSU Descending).ToList

            ' Three lines whose shares round to 33 each against tax 100 leave a remainder of 1.
            ' The first sorted line's excluding amount then drops by 1, which raises its implied
            ' tax by 1.
            Dim distribution = CInt(calculator.IncludingTax - total)

            While distribution <> 0
                For Each row As UriageDetail In sorted
                    ' A positive remainder takes one unit off each line in turn, and a negative
                    ' one adds a unit, passing over the list again until the remainder reaches
                    ' zero.
                    If distribution > 0 Then
                        row.decURKEN -= 1
                        distribution -= 1
                    Else
                        row.decURKEN += 1
                        distribution += 1
                    End If
                    If distribution = 0 Then Exit For
                Next
            End While
        End If

        ' Mirror of the pass above: tax is derived from the excluding amount, and the remainder
        ' changes the including amount instead.
        If calculator.ExcludedAmount <> 0 Then
            Dim excludedTotal As Decimal = 0
            Dim excludedSorted As New List(Of UriageDetail)

            For Each row As UriageDetail In meisai
                If row.MeisaiKubn = MeisaiKubn.Syohin OrElse
                        row.MeisaiKubn = MeisaiKubn.NouhinR OrElse
                        row.MeisaiKubn = MeisaiKubn.UriageR Then
                    If row.intTAXKUBN = 0 Then
                        ' With tax 80 on an excluded amount of 1000, a line of 500 gets 40 tax, so
                        ' its including amount is 540.
                        Dim urzei = Math.Round(row.decURKEN * calculator.ExcludingTax / calculator.ExcludedAmount, MidpointRounding.AwayFromZero)
                        row.decURKES = row.decURKEN + urzei
                        excludedTotal += urzei
                        excludedSorted.Add(row)
                    End If
                End If
            Next

            excludedSorted = (From row As UriageDetail In excludedSorted
                              Order By row.decKOSU Descending).ToList

            ' Here a positive remainder raises the including amount, because the tax share was too
            ' small.
            Dim excludedDistribution = CInt(calculator.ExcludingTax - excludedTotal)

            While excludedDistribution <> 0
                For Each row As UriageDetail In excludedSorted
                    If excludedDistribution > 0 Then
                        row.decURKES += 1
                        excludedDistribution -= 1
                    Else
                        row.decURKES -= 1
                        excludedDistribution += 1
                    End If
                    If excludedDistribution = 0 Then Exit For
                Next
            End While
        End If
    End Sub

    ''' <summary>
    ''' Loads the slip keyed by the current form properties into the grid, returning False and
    ''' leaving the grid as it was when no slip is found.
    ''' </summary>
    Private Function fncGet_1伝票() As Boolean
        Dim Frmmss As String = ""

        ' 0 is passed in the two positions where ToUriageDenp passes the customer.
        Dim thisDenp = (New UriageService(gobjCommDB)).GetData(Me.SDate, Me.Tenpo, Me.RegNo, Me.Kubn, 0, 0, Me.DDate, Me.DenpNo)

        If thisDenp.Count = 0 Then
            Frmmss = "この売上伝票はありません。"
            MessageBox.Show(Frmmss, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End If

        ' A linked order slip is looked for only when both the receive date and the receive
        ' sequence are positive. A slip from the sequence list with the matching date is preferred
        ' and has its details loaded; otherwise it is fetched by date, store and sequence.
        If thisDenp.ReceiveDate > 0 AndAlso thisDenp.ReceiveSeqNo > 0 Then
            Dim js = New JucyuService(gobjCommDB)
            Dim 指定日付受注 = (From row As JucyuDenp In js.GetDenpList(thisDenp.ReceiveSeqNo)
                                Where row.SDate = thisDenp.ReceiveDate).ToList
            If 指定日付受注.Count = 0 Then
                _LoadedJucyuDenp = js.GetData(thisDenp.ReceiveDate, thisDenp.Tenpo, thisDenp.ReceiveSeqNo)
            Else
                _LoadedJucyuDenp = 指定日付受注.Item(0)
                _LoadedJucyuDenp.LoadDetails(gobjCommDB)
            End If
        End If

        ' The grid data is cleared before the header is applied, so old rows never mix with the
        ' new slip.
        _InputData.Clear()
        SetHeaderInfo(thisDenp)

        If gblnIs統一伝票 Then
            ' For unified slips the loaded slip is kept as well.
            _LoadedUriageDenp = thisDenp
        End If

        ' One Rounding and one set of lookup objects are shared by all row models.
        Dim rounder = New Rounding
        Dim sDao = New SyohnDao(gobjCommDB, gintSyohnTenpoLock)
        Dim bDao = New BumonDao(gobjCommDB)

        For Each row In thisDenp.Details
            Dim model = New DetailInputViewModel(row, sDao, bDao)
            '掛け率の計算
            If model.Teika <> 0 Then
                ' Markup rate is price divided by list price times 100, rounded to 2 places and
                ' clamped to ±999.99; 800 against 1000 gives 80.00. A zero list price leaves the
                ' rate as the model set it.
                Dim katanritsu = rounder.Round(model.Urkin / model.Teika * 100, 2, gint端数処理)
                If katanritsu > 999.99D Then
                    model.Kakeritu = 999.99D
                ElseIf katanritsu < -999.99D Then
                    model.Kakeritu = -999.99D
                Else
                    model.Kakeritu = katanritsu
                End If
            End If

            ' Unified slips link by order line number equal to intNibSeq1, Kubn 9 rows link by
            ' memo text, and other rows by JAN. FirstOrDefault takes the first match or leaves the
            ' link empty.
            If Not _LoadedJucyuDenp Is Nothing Then
                If gblnIs統一伝票 Then
                    model.RelateJucyuDetail = _LoadedJucyuDenp.Details.FirstOrDefault(Function(r) r.intGYO = row.intNibSeq1)
                Else
                    If model.Kubn = 9 Then
                        model.RelateJucyuDetail = _LoadedJucyuDenp.Details.FirstOrDefault(Function(r) r.strMEMO1 = row.strMEMO1)
                    Else
                        model.RelateJucyuDetail = _LoadedJucyuDenp.Details.FirstOrDefault(Function(r) r.lngJAN = row.lngJAN)
                    End If
                End If
            End If

            _InputData.Add(model)
        Next

        ' A blank row is appended so the user can keep entering lines.
        _InputData.AddNew()

        Return True
    End Function

    ''' <summary>
    ''' RegNo is not among the copied fields, so it keeps the value that was used to load the slip.
    ''' </summary>
    Private Sub SetHeaderInfo(denp As clsQFLA.UriageDenp)
        Me.Kubn = denp.Kubn
        Me.Tenpo = denp.Tenpo
        Me.Kyaku = denp.Kyaku
        Me.Tanto = denp.Tanto
        Me.ReceiveTanto = denp.ReceiveTanto
        Me.SDate = denp.SDate
        Me.DDate = denp.DDate
        Me.HaisoKubn = denp.HSKubn
        Me.Tender = denp.Tender
        Me.DenpNo = denp.Denp
        Me.TotalMemo1 = denp.Memo1
        Me.TotalMemo2 = denp.Memo2
        Me.ReceiveSeqNo = denp.ReceiveSeqNo
        Me.BunruiCd = denp.BunruiCd
        Me.DenpKubn = denp.DenpKubn
        Me.NibSeq1 = denp.NibSeq1
        Me.NibSeq2 = denp.NibSeq2
        Me.ToriNm = denp.ToriNm
        Me.EDI_SYA = denp.strEDI_SYA
        Me.EDI_TEN = denp.strEDI_TEN
        Me.EDI_TORI_CD = denp.intEDI_TORI_CD
    End Sub

    ''' <summary>
    ''' After a slip is shown, the key fields are locked so the loaded key cannot change under the
    ''' grid.
    ''' </summary>
    Private Sub sub表示_1伝票()
        Dim Frmmss As String = ""

        Call sub処理区分Fkey設定(genmMode)
        With Me
            .cboKUBUN.Enabled = False
            .txt受注SEQ.Enabled = False
            .txtDENP_出荷.Enabled = False
            .txtTenpo.Enabled = False
            .cboTenpo.Enabled = False
            .txt顧客.Enabled = False
            .txtS_DATE.Enabled = False
            .txtDDate.Enabled = False
            .txtDenp.Enabled = False
        End With
        ' In change mode with unified slips the dates and slip number are unlocked again. Delete
        ' mode shows a prompt and moves focus to the F12 key.
        If genmMode = 処理Mode.変更 Then
            If gblnIs統一伝票 Then
                txtS_DATE.Enabled = True
                txtDDate.Enabled = True
                txtDenp.Enabled = True
            End If
            Me.DetailInputView.Focus()
        ElseIf genmMode = 処理Mode.削除 Then
            CntFP.mcntFPstrMsg = " F12実行で、この伝票を削除します。"
            Call CntFP.cntsubFP_Disp(5)
            Call CntFP.cntsubFP_Focus(12)
        End If
    End Sub

    ''' <summary>
    ''' Opens the slip search dialog and, on confirmation, copies the chosen key into form
    ''' properties; returns True only then.
    ''' </summary>
    Private Function fnc検索_FrmDENP_GET() As Boolean
        fnc検索_FrmDENP_GET = False

        With mobjDENP_Get
            .mcnnMate = gobjCommDB.mcnnMate
            .gintInMode = 1
            .gintInDenpNo = CInt(IIf(genmMode = 処理Mode.新規, 87, 35))
            .gintInIKaisya = gintIni会社
            ' New mode filters on ENDFLAG, UDATE and DCSVDATE all being 0; every other mode
            ' replaces this filter with a different string.
            .gstrInWhere = " and A.ENDFLAG = 0 and A.UDATE = 0 and A.DCSVDATE = 0 "
            .gbln内部連番 = False
            If genmMode <> 処理Mode.新規 Then
                .gstrInWhere = "MIKE"
            End If

            ' New mode always searches kind 1; other modes use the combo index plus one.
            .gintIn区分 = CInt(IIf(genmMode = 処理Mode.新規, 1, cboKUBUN.SelectedIndex + 1))
            .gintIn処理日付 = 0
            .gintIn伝票日付 = 0
            .gintIn店舗 = fncCheck_CInt(txtTenpo.Text)
            .glngIn担当者 = 0
            .gintIn伝票番号 = 0
            .glngIn顧客 = 0
        End With

        mobjDENP_Get.ShowDialog()

        Call Me.Refresh()

        ' New mode takes the kind, store, date and sequence number of the chosen order. Other
        ' modes take the full slip key, including register and customer.
        If mobjDENP_Get.gblnOutFlag = True Then
            With mobjDENP_Get
                If genmMode = 処理Mode.新規 Then
                    Me.Kubn = .gintOut区分
                    Me.Tenpo = .gintOut店舗
                    Me.SDate = .gintOut処理日付
                    Me.ReceiveSeqNo = .gintOut連番
                Else
                    Me.Kubn = .gintOut区分
                    Me.Tenpo = .gintOut店舗
                    Me.SDate = .gintOut処理日付
                    Me.DDate = .gintOut伝票日付
                    Me.DenpNo = .gintOut伝票番号
                    Me.Kyaku = .glngOut顧客
                    Me.RegNo = .gintOutレジ番号
                End If
            End With
            fnc検索_FrmDENP_GET = True
        End If
    End Function

    ''' <summary>
    ''' A negative master number is searched by its absolute value, but the result handling below
    ''' still switches on the signed value, so -14 and 14 behave differently.
    ''' </summary>
    Private Function fnc検索ByMasterGet(ByVal intMaster As Integer, Optional ByVal lblNM As Label = Nothing) As Long
        '**************************************************
        '機能        : 各種マスタより指定されたデータを取得
        '引数        : ByVal intMaster As Integer    -入力　マスタ番号（負数時は絶対値で検索）
        '              lblNM As Label                -入力　名称表示ラベルコントロール
        '戻り値      : Long                       -出力　"-1" if Error or Key項目に値がない
        '                                                   "1 以上" if 取得レコードあり
        '**************************************************

        fnc検索ByMasterGet = -1

        With gFrmMs_Get
            .mblnInCond1_Flag = False
            .mstrInCond1_Name = ""
            .mlngInCond1_From = 0
            .mlngInCond1_To = 0
            .mblnInCond2_Flag = False
            .mstrInCond2_Name = ""
            .mlngInCond2_From = 0
            .mlngInCond2_To = 0

            If intMaster < 0 Then
                .mintInMaster = intMaster * (-1)
            Else
                .mintInMaster = intMaster
            End If
            .mintInKaisya = gintIni会社

            ' Masters 3, 5 and 8 show a first condition with code ranges 0–999, 0–9999 and
            ' 0–999999. Master 13 sets a range but keeps the condition hidden.
            Select Case .mintInMaster
                Case 3
                    .mblnInCond1_Flag = True
                    .mstrInCond1_Name = "店舗:"
                    .mlngInCond1_From = 0
                    .mlngInCond1_To = 999
                Case 5
                    .mblnInCond1_Flag = True
                    .mstrInCond1_Name = "部門:"
                    .mlngInCond1_From = 0
                    .mlngInCond1_To = 9999
                Case 8
                    .mblnInCond1_Flag = True
                    .mstrInCond1_Name = "仕入先:"
                    .mlngInCond1_From = 0
                    .mlngInCond1_To = 999999
                Case 13
                    .mblnInCond1_Flag = False
                    .mlngInCond1_From = 0
                    .mlngInCond1_To = 9999999999
                    .mstrInCond1_Name = "客層:"
                    .mintInMasterSub = 20
                Case 22
                    .mblnInCond1_Flag = False
                Case 222
                    .mblnInCond1_Flag = False
            End Select

            ' The dialog grows to 500 when the first condition is shown, and to 525 when the
            ' second is shown too.
            If .mblnInCond1_Flag = True Then
                .Height = 500
                If .mblnInCond2_Flag = True Then
                    .Height = 525
                End If
            End If
        End With

        'キャンセルボタン押下有無によりマスタが呼ばれた時はFree作業しない("0")
        mblnChk_Cancel = True

        gFrmMs_Get.ShowDialog()

        mblnChk_Cancel = False

        ' On confirmation the code is returned and its trimmed name goes into the label if one was
        ' given. A cancel leaves the result at -1.
        With gFrmMs_Get
            If .mblnOutFlag = True Then
                Select Case intMaster
                    Case -14
                        CntHP.mcntHP_NAME(8) = .mlngOutCD.ToString
                        Call subTANTO_Get(True)
                    Case 5
                    Case 22, 222

                        'textボックス当該币化のないときはForm_back画面処理にする (ENTER) KEY 処理
                        txt顧客.Text = Format(.mlngOutCD, "0")

                        Me.SelectNextControl(Me.ActiveControl, True, True, True, True)

                    Case Else
                        'textボックス当該币化のないときはForm_back画面処理にする (ENTER) KEY 処理
                        Me.SelectNextControl(Me.ActiveControl, True, True, True, True)
                End Select

                fnc検索ByMasterGet = .mlngOutCD
                If lblNM IsNot Nothing Then
                    lblNM.Text = .mstrOutNM.TrimEnd
                End If
            End If
        End With
    End Function

    Private Function fncGetDenpCount() As Integer
        'RETURN:      1 以上 伝票が取れた　件数返す

        '0       伝票が取れない

        '-1      明細が取れない

        '-2      伝票入力中

        '-3      伝票確認中

        '-4      該当既存売上伝票のロックレコードがある

        gobjURTZ.mintKaisya = gintIni会社
        ' Register and customer are set to 0 in the key, so the check works on the remaining key
        ' fields.
        With gobjURTZ
            .mudtKey.intKAISYA = gintIni会社
            .mudtKey.intS_DATE = Me.SDate
            .mudtKey.intTENPO = Me.Tenpo
            .mudtKey.intREGNO = 0
            .mudtKey.intKUBN = Me.Kubn
            .mudtKey.lngKYAKU = 0
            .mudtKey.intDDATE = Me.DDate
            .mudtKey.intDENP = Me.DenpNo
        End With
        fncGetDenpCount = gobjURTZ.FncURTZ_Check(False)
    End Function

    ''' <summary>
    ''' Returns the selected customer code after moving focus on OK, or -1 when the dialog is closed
    ''' any other way.
    ''' </summary>
    Private Function frm顧客検索Show() As Long
        frm顧客検索Show = -1

        Using Frm As New frm顧客検索
            If Frm.ShowDialog() = DialogResult.OK Then
                'textボックス当該币化のないときは焦点をFORM移す
                Me.SelectNextControl(Me.ActiveControl, True, True, True, True)
                Return Frm.SelectedCcd
            End If
        End Using
    End Function

    Private Sub mrsMeisai_EditingControlShowing(sender As Object, e As EditingControlShowingEventArgs) _
        Handles DetailInputView.EditingControlShowing

        Dim control = e.Control

        If control Is Nothing Then Return

        ' Removing before adding stops the same handler being attached twice when the grid reuses
        ' an editing control.
        RemoveHandler control.KeyDown, AddressOf EditingControl_KeyDown
        AddHandler control.KeyDown, AddressOf EditingControl_KeyDown

        RemoveHandler control.DoubleClick, AddressOf EditingControl_DoubleClick
        AddHandler control.DoubleClick, AddressOf EditingControl_DoubleClick

        'NumericUpDown ----------------------------------------
        If TypeOf Me.DetailInputView.CurrentCell Is GrapeCity.Win.MultiRow.NumericUpDownCell Then
            ' The KeyPress handler casts the current cell to NumericUpDownCell, so it is attached
            ' only for that cell type.
            RemoveHandler control.KeyPress, AddressOf EditingControl_KeyPress
            AddHandler control.KeyPress, AddressOf EditingControl_KeyPress
        End If

    End Sub

    ''' <summary>
    ''' Backspace and Enter always pass; other characters not listed below are left to the control.
    ''' </summary>
    Private Sub EditingControl_KeyPress(sender As Object, e As KeyPressEventArgs)
        Dim cell = CType(Me.DetailInputView.CurrentCell, NumericUpDownCell)
        Select Case e.KeyChar
            Case ChrW(Keys.Back)
            Case ChrW(Keys.Enter)
            Case "-"c
                ' A minus sign is blocked when the cell cannot go below zero.
                If cell.Minimum >= 0 Then
                    e.Handled = True
                End If
            Case "."c
                ' A decimal point is blocked when the cell has no decimal places.
                If cell.DecimalPlaces = 0 Then
                    e.Handled = True
                End If
        End Select
    End Sub

    ''' <summary>
    ''' The gradient is switched off so the flat colour shows, and the disabled colour is set too so
    ''' locked cells match the row.
    ''' </summary>
    Private Sub ChageRowColor(intMRow As Int32, color As System.Drawing.Color)
        For Each cell As Cell In Me.DetailInputView.Rows.Item(intMRow).Cells
            cell.Style.GradientStyle = GradientStyle.None
            cell.Style.BackColor = color
            cell.Style.DisabledBackColor = color
        Next
    End Sub


End Class
