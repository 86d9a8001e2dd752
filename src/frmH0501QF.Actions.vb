' Drives the action side of a sales-slip entry form: it sets which function keys work in each
' processing mode, checks the staff code with an optional password, saves, changes or deletes the
' slip through UriageService, previews reports, and steers focus in the detail grid. fnc実行処理
' checks the grid rows and the header first. It then picks one service call according to the mode,
' stores it as a deferred action, asks for confirmation when gblnIni実行chk is set, and finally runs
' the action and reports the result in the footer CntFP. The staff check shares the header slots
' CntHP.mcntHP_NAME(8) and (9) and the flag mblnERR_On, which only subTANTO_OK clears. In the
' grid, NewCellPositionNeeded sets the Selectable flags on template cells from the edited Kubn
' value, and the later Jan and hinban moves rely on those flags.
Option Strict On
Option Explicit On

Imports clsCommDB
Imports clsQFLA
Imports clsQFLA.Extensions
Imports GrapeCity.ActiveReports
Imports GrapeCity.Win.MultiRow
Imports Frm受注書類印刷QF


Partial Public Class frmH0501QF
    Inherits System.Windows.Forms.Form

    '入力処理画面呼出しのエラー有 ADD START 2012/02/08
    '入力処理画面呼出しのエラー有 ADD END   2012/02/08


#Region "フォームイベント"

    ''' <summary>
    ''' Fキー制御クラスでＦキー制御を行う
    ''' </summary>
    ''' <remarks>処理モード区分によるFキーの制御</remarks>
    Private Sub sub処理区分Fkey設定(ByVal enmMode As 処理Mode)

        ' Each array index is a function-key number. Indexes 2 and 9 are not touched here and keep
        ' their earlier values. The three modes differ only in F4, which is enabled only in new
        ' mode and only if ShipmentDenpNoIsEnable, and in F10, which is enabled only in change
        ' mode.
        Select Case enmMode

            Case 処理Mode.新規      ''//新規
                mblnFkeyUse(1) = False
                mblnFkeyUse(3) = True
                ' F4 follows the property at the time this runs, so call this method again if
                ' ShipmentDenpNoIsEnable changes.
                mblnFkeyUse(4) = ShipmentDenpNoIsEnable
                mblnFkeyUse(6) = False
                mblnFkeyUse(7) = False
                mblnFkeyUse(8) = False
                mblnFkeyUse(10) = False
                mblnFkeyUse(11) = False
                mblnFkeyUse(12) = True
                mblnFkeyUse(13) = False
                mblnFkeyUse(5) = True
            Case 処理Mode.変更      ''//更新・参照
                mblnFkeyUse(1) = False
                mblnFkeyUse(3) = True
                mblnFkeyUse(4) = False
                mblnFkeyUse(6) = False
                mblnFkeyUse(7) = False
                mblnFkeyUse(8) = False
                mblnFkeyUse(10) = True
                mblnFkeyUse(11) = False
                mblnFkeyUse(12) = True
                mblnFkeyUse(13) = False
                mblnFkeyUse(5) = True
            Case 処理Mode.削除      ''//削除
                mblnFkeyUse(1) = False
                mblnFkeyUse(3) = True
                mblnFkeyUse(4) = False
                mblnFkeyUse(6) = False
                mblnFkeyUse(7) = False
                mblnFkeyUse(8) = False
                mblnFkeyUse(10) = False
                mblnFkeyUse(11) = False
                mblnFkeyUse(12) = True
                mblnFkeyUse(13) = False
                mblnFkeyUse(5) = True
        End Select
        ''//ファンクションキー制御
        Call subFkey_Function()

    End Sub

    ''' <summary>
    ''' 担当者Get+計算
    ''' </summary>
    ''' <param name="blnCheck"></param>
    ''' <remarks>パスワードのチェック付</remarks>
    ''' <history>
    ''' 2011/09/23 パスワードチェック等
    ''' 2012/02/08 入力処理のエラー対応
    ''' </history>
    Private Sub subTANTO_Get(ByVal blnCheck As Boolean)

        Dim blnFlag As Boolean
        '入力処理画面呼出しのエラー対応 ADD START 2012/02/08
        Dim intError As Integer = -14
        ' The error flag is raised before any check, so every path that does not reach subTANTO_OK
        ' leaves it set, including the path where mblnChk_Cancel skips the whole lookup.
        mblnERR_On = True
        '入力処理画面呼出しのエラー対応 ADD END   2012/02/08

        If mblnChk_Cancel = False Then '2018/4/30 ADD

            ' The typed staff code is read from header slot 8 with CLng, so the slot must hold a
            ' numeric string at this point.
            Dim lngTANTO As Long = CLng(CntHP.mcntHP_NAME(8))
            gobjTanto.mintKAISYA = gintIni会社
            gobjTanto.mlngCD = lngTANTO

            ' fncTANTO_Check searches with the company and code assigned just above. When it
            ' succeeds, gobjTanto also holds the name, level and password that the steps below
            ' read.
            blnFlag = gobjTanto.fncTANTO_Check()

            If blnFlag = True Then

                If blnCheck = False Then
                    subTANTO_OK(lngTANTO)
                Else
                    ' A stored password of 0 means no password is needed, so the dialog is skipped
                    ' even when blnCheck is True.
                    If gobjTanto.mintPassWord = 0 Then
                        subTANTO_OK(lngTANTO)
                    Else
                        'パスワード入力クラスを呼び出す
                        gobjPassWord.ShowDialog()

                        If gobjTanto.mintPassWord = gobjPassWord.mintPassWord Then
                            subTANTO_OK(lngTANTO)
                        Else
                            Dim strMSG As String = "パスワードが違います。担当者入力できません"
                            MessageBox.Show(strMSG, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

                            '入力処理画面呼出しのエラー対応 ADD START 2012/02/08
                            mblnERR_On = True
                            '入力処理画面呼出しのエラー対応 ADD END   2012/02/08
                            fnc検索ByMasterGet(intError, Nothing)
                        End If

                    End If

                End If

            Else

                ' Slot 8 keeps the code the user typed and slot 9 shows the not-registered text,
                ' so the user can see which code failed.
                CntHP.mcntHP_NAME(9) = "担当者 未登録"
                '入力処理画面呼出しのエラー対応 ADD START 2012/02/08
                mblnERR_On = True
                '入力処理画面呼出しのエラー対応 ADD END   2012/02/08
                fnc検索ByMasterGet(intError, Nothing)

            End If

        End If  '2018/4/30 ADD

        ' The header is redrawn on every path, and the cancel flag is reset so that it skips only
        ' one lookup.
        CntHP.mcntHP_Disp()
        mblnChk_Cancel = False '2018/4/30 ADD

    End Sub

    ''' <summary>
    ''' Writes the accepted code back to slot 8 and the staff name to slot 9, stores the code and
    ''' level as the current session staff, and clears the error flag that subTANTO_GET raised.
    ''' </summary>
    Private Sub subTANTO_OK(ByVal lngTANTO As Long)

        CntHP.mcntHP_NAME(8) = CStr(lngTANTO)
        CntHP.mcntHP_NAME(9) = gobjTanto.mstrTANTO_Name

        glngIni担当者 = lngTANTO
        gintIni担当Level = gobjTanto.mintLevel

        '入力処理画面呼出しのエラー対応 ADD START 2012/02/08
        mblnERR_On = False
        '入力処理画面呼出しのエラー対応 ADD END   2012/02/08
    End Sub

    ''' <summary>
    ''' 伝票データ取り込み
    ''' </summary>
    ''' <remarks>データ更新処理を行う</remarks>
    Private Function fnc実行処理(ByVal enmMode As 処理Mode) As Boolean
        Dim msgMode = String.Empty 'ログ・メッセージ用
        ' This flag is set before any validation, so it stays True even when the method returns
        ' early.
        mblnDoubleAction = True ’アクションは一度きり

        ' If no grid row passed validation, the process stops before the header check and focus
        ' goes back to the grid.
        If ValidData.Count = 0 Then
            Dim strMsg = "データが完全に入力されていません。 処理を中止します。"
            MessageBox.Show(strMsg, strMSG_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            DetailInputView.Focus()
            Return False
        End If

        If Not fncCheckHeaderValue() Then Return False

        Dim service = New UriageService(gobjCommDB)

        ' The lambdas read SDate, Tenpo, DenpNo and the other properties, and call ToUriageDenp,
        ' only when execAction runs. That happens after the confirmation dialog, so the values
        ' saved are the ones present at that moment.
        Dim execAction As Action
        Select Case enmMode
            Case 処理Mode.新規

                ' A slip that already exists cannot be registered as new. The user must use change
                ' mode for it instead.
                If fncGetDenpCount() > 0 Then
                    Dim strMsg = "既にこの伝票はあります。 新規登録処理を中止します。"
                    MessageBox.Show(strMsg, strMSG_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Return False
                End If

                msgMode = "新規登録"
                Dim shipmentDenp As SyukkaDenp = Nothing
                ' A shipment slip key is built from gobjHttzm only when ShipmentDenpNo is
                ' positive. Otherwise Nothing is passed and no shipment slip is linked.
                If ShipmentDenpNo > 0 Then shipmentDenp = New SyukkaDenp(gobjHttzm.gudtKey.intS_DATE, gobjHttzm.gudtKey.intTENPO, gobjHttzm.gudtKey.intSEQ)
                execAction = Sub() service.UpdateOrCreateBy(SDate, Tenpo, RegNo, Kubn, Kyaku, Kyaku, DDate, DenpNo, ToUriageDenp(), shipmentDenp)
            Case 処理Mode.変更
                msgMode = "変更"
                execAction = Sub() service.UpdateBy(SDate, Tenpo, RegNo, Kubn, Kyaku, Kyaku, DDate, DenpNo, ToUriageDenp())
            Case 処理Mode.削除
                msgMode = "削除"
                execAction = Sub() service.RemoveBy(SDate, Tenpo, RegNo, Kubn, Kyaku, Kyaku, DDate, DenpNo)
            ' An unknown mode returns False without any message.
            Case Else
                Return False
        End Select

        ' The question is asked only when gblnIni実行chk is True. Answering No returns False and
        ' leaves the footer as it is.
        If gblnIni実行chk = True Then
            Dim dret As DialogResult
            Dim strMsg As String = "  " & msgMode & "処理を実行してもいよろしいですか？　"
            dret = MessageBox.Show(strMsg, strMSG_TITLE, MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            If dret = Windows.Forms.DialogResult.No Then
                Return False
            End If
        End If

        ' Refresh is forced so the "updating" message is painted before the blocking service call
        ' starts.
        CntFP.mcntFPstrMsg = "データの更新中・・・"
        CntFP.cntsubFP_Disp(5)
        Call CntFP.Refresh()

        Try
            execAction()
            CntFP.mcntFPstrMsg = String.Format("伝票番号 :   {0} を{1}しました。", txtDenp.Text, msgMode)
            CntFP.cntsubFP_Disp(5)
        Catch ex As Exception
            Dim strMsg As String = String.Format("伝票番号 :   {0} の{1}に失敗しました。", txtDenp.Text, msgMode)
            gobjCommDB.psbログ出力(strMsg)
            gobjCommDB.psbログ出力(ex.ToString())
            MessageBox.Show(strMsg, strMSG_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            CntFP.mcntFPstrMsg = ""
            CntFP.cntsubFP_Disp(5)
            Return False
        End Try

        Return True
    End Function

    Private Sub txtS_DATE_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles txtS_DATE.Validating
        ' Nothing is checked until customer data has been loaded.
        If (_KyakuData Is Nothing) Then Return

        ' The date checked is DDate when the sender is txtDDate, and SDate for any other sender.
        Dim target = If(sender Is txtDDate, DDate, SDate)

        ' The comparison includes equality, so a date equal to ULastDate is also rejected. Setting
        ' e.Cancel keeps focus in the box. This check is skipped while footer button 01 or 03 has
        ' focus, so those buttons can still be used.
        If target <= _KyakuData.ULastDate AndAlso Not IsClicked終了or中止 Then
            MessageBox.Show("最終繰越日以前の日付は入力できません。", strMSG_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            e.Cancel = True
        End If
    End Sub

    Private Sub ShowHistoryDialog()

        If (_KyakuData Is Nothing) Then Return

        ' The Using block disposes the history dialog after it closes. Without customer data no
        ' history is shown.
        Using dialog As New frm売上履歴(_KyakuData, gblnIs統一伝票)
            dialog.ShowDialog(Me)
        End Using

    End Sub

    Private Sub ShowKyakuSearch()
        ' The search does nothing while the customer box is disabled.
        If (txt顧客.Enabled = False) Then Return

        Using dialog As New Frm顧客検索()
            If (dialog.ShowDialog(Me) = Windows.Forms.DialogResult.OK) Then
                ' Only when the result is OK is the chosen code assigned to Kyaku and focus moved
                ' to the control after txt顧客. If the dialog is cancelled, both stay unchanged.
                Me.Kyaku = dialog.SelectedCcd
                Me.SelectNextControl(txt顧客, True, True, True, True)
            End If
        End Using
    End Sub

    Private Sub PreviewReport()
        ' Both branches reload the slip through GetData using the header key properties rather
        ' than the grid rows. The unified-slip branch previews at once, while the other branch
        ' first needs OK in the print settings dialog.
        If (gblnIs統一伝票) Then
            Dim service = New UriageService(gobjCommDB)
            Dim denp As UriageDenp = service.GetData(SDate, Tenpo, RegNo, Kubn, Kyaku, Kyaku, DDate, DenpNo)

            Dim slip = New UnificationSlip(denp, gobjCommDB)
            ' If the unified slip holds no rows, the method returns without a preview or a
            ' message.
            If (slip.Count = 0) Then Return

            Dim report As New ReportUnificationSlip()
            report.DataSource = slip.Data
            Dim print As New RptPrint(report)
            print.Preview(CInt(gobjCommDB.Xml初期設定.Xml画面解像度))
        Else
            Using dialog As New Frm印刷設定()
                If (dialog.ShowDialog(Me) <> Windows.Forms.DialogResult.OK) Then Return

                Dim service As New UriageService(gobjCommDB)
                Dim denp As UriageDenp = service.GetData(SDate, Tenpo, RegNo, Kubn, Kyaku, Kyaku, DDate, DenpNo)
                ' ToList runs the lazy Select in CreateReports once, so the count check and
                ' RptPrint both use the same report objects.
                Dim reports = CreateReports(denp, dialog.DeliverySlipNumber, dialog.AmountVisible).ToList()
                If (reports.Count = 0) Then Return

                Dim print = New RptPrint(reports)
                print.Preview(CInt(gobjCommDB.Xml初期設定.Xml画面解像度))
            End Using
        End If
    End Sub

    ''' <summary>
    ''' 配送伝票を作成する
    ''' </summary>
    ''' <param name="denp"></param>
    ''' <param name="DeliverySlipNumber"></param>
    ''' <param name="AmountVisible"></param>
    ''' <returns></returns>
    Private Function CreateReports(denp As UriageDenp, DeliverySlipNumber As Integer, AmountVisible As Boolean) As IEnumerable(Of GrapeCity.ActiveReports.SectionReport)
        ' Builds one ReportJucyuuDeliverySlip for each delivery slip that GetDeliverySlips
        ' returns. Each report receives the same slip number and amount-visibility setting. The
        ' sequence is lazy until the caller enumerates it.
        Return UriageService.GetDeliverySlips(denp, DeliverySlipNumber, AmountVisible).Select(Function(d) New ReportJucyuuDeliverySlip(d, DeliverySlipNumber, AmountVisible))
    End Function

    ''' <summary>
    ''' Writes the message to footer slot 5, forces a repaint, and raises gblnFlgGuidMsg残す. Calls to
    ''' the footer in fnc実行処理 do not raise this flag.
    ''' </summary>
    Private Sub ShowFooterMessage(message As String)
        Me.CntFP.mcntFPstrMsg = message
        Me.CntFP.cntsubFP_Disp(5)
        Call Me.CntFP.Refresh ' 問題1010対応
        gblnFlgGuidMsg残す = True
    End Sub

#End Region

#Region "Initialize"
    ''' <summary>
    ''' MultiRowのセット
    ''' </summary>
    Private Sub subSet_MrsPropaty()

        With Me.DetailInputView
            ' Both gradient stops use the same colour, so alternate rows show a flat tint.
            .AlternatingRowsDefaultCellStyle.GradientColors = {Color.FromArgb(&HC0, &HFF, &HFF), _
                                                               Color.FromArgb(&HC0, &HFF, &HFF)}
            .AlternatingRowsDefaultCellStyle.GradientDirection = CType(2, GradientDirection)
            .AlternatingRowsDefaultCellStyle.GradientStyle = CType(2, GradientStyle)

            ' Enter moves to the next cell. Because AllowUserToAddRows is False, rows come only
            ' from the bound data.
            .ShortcutKeyManager.Register(SelectionActions.MoveToNextCell, Keys.Enter)
            .EditMode = EditMode.EditOnKeystrokeOrF2
            .AllowUserToAddRows = False


            ' The tax-category combo is filled from every TaxKubn enum value, each wrapped as a
            ' code and name pair. The template is then assigned back to the grid.
            Dim t1 = CType(.Template, TemplateDetailInputView)
            t1.TaxKubn.DisplayMember = NameOf(CodeNameItem(Of Integer, String).Name)
            t1.TaxKubn.ValueMember = NameOf(CodeNameItem(Of Integer, String).Cd)
            t1.TaxKubn.DataSource = EnumValues(Of TaxKubn)().Select(Function(l) New CodeNameItem(Of Integer, String)(l)).ToList()
            .Template = t1

        End With

    End Sub

    ''' <summary>
    ''' When a numeric up-down cell is cleared, its parsed value becomes 0 instead of Nothing, so
    ''' the bound numeric property always receives a number. Header rows, which have a negative
    ''' index, are ignored.
    ''' </summary>
    Private Sub GcMultiRow1_CellParsing(sender As Object, e As CellParsingEventArgs) Handles DetailInputView.CellParsing
        If (e.RowIndex < 0) Then Return

        If (Me.Template1.Row.Cells(e.CellIndex).GetType() Is GetType(GrapeCity.Win.MultiRow.NumericUpDownCell)) Then
            If (e.Value Is Nothing) Then
                e.Value = 0
            End If
        End If
    End Sub

    ''' <summary>
    ''' 未設定でも選択可能にする。遷移時に対応する。
    ''' </summary>
    ''' <returns></returns>
    Private Function GetCellSelectableIfUnset() As IEnumerable(Of KeyValuePair(Of Cell, Boolean))
        ' The four lists below are used by NewCellPositionNeeded to set Selectable on a row. This
        ' list and the next one cover the same eight product cells, with opposite values.
        Return New List(Of KeyValuePair(Of Cell, Boolean)) From {
            New KeyValuePair(Of Cell, Boolean)(Me.Template1.Hinban, True),
            New KeyValuePair(Of Cell, Boolean)(Me.Template1.Color, True),
            New KeyValuePair(Of Cell, Boolean)(Me.Template1.SSize, True),
            New KeyValuePair(Of Cell, Boolean)(Me.Template1.zkosu, True),
            New KeyValuePair(Of Cell, Boolean)(Me.Template1.Irisuu, True),
            New KeyValuePair(Of Cell, Boolean)(Me.Template1.Box, True),
            New KeyValuePair(Of Cell, Boolean)(Me.Template1.Tani, True),
            New KeyValuePair(Of Cell, Boolean)(Me.Template1.Teika, True)
        }
    End Function

    ''' <summary>
    ''' 商品の場合は選択可能にする。遷移時に対応する。
    ''' </summary>
    ''' <returns></returns>
    Private Function GetCellSelectableIfSyohn() As IEnumerable(Of KeyValuePair(Of Cell, Boolean))
        Return New List(Of KeyValuePair(Of Cell, Boolean)) From {
            New KeyValuePair(Of Cell, Boolean)(Me.Template1.Hinban, False),
            New KeyValuePair(Of Cell, Boolean)(Me.Template1.Color, False),
            New KeyValuePair(Of Cell, Boolean)(Me.Template1.SSize, False),
            New KeyValuePair(Of Cell, Boolean)(Me.Template1.zkosu, False),
            New KeyValuePair(Of Cell, Boolean)(Me.Template1.Irisuu, False),
            New KeyValuePair(Of Cell, Boolean)(Me.Template1.Box, False),
            New KeyValuePair(Of Cell, Boolean)(Me.Template1.Tani, False),
            New KeyValuePair(Of Cell, Boolean)(Me.Template1.Teika, False)
        }
    End Function

    ''' <summary>
    ''' 値引きの場合は入力可能にする。遷移時に対応する。
    ''' </summary>
    ''' <returns></returns>
    Private Function GetCellSelectableIfNebiki() As IEnumerable(Of KeyValuePair(Of Cell, Boolean))
        ' Only the Urkin cell is enabled here. Nothing in this file turns it back off.
        Return New List(Of KeyValuePair(Of Cell, Boolean)) From {
            New KeyValuePair(Of Cell, Boolean)(Me.Template1.Urkin, True)
        }
    End Function

    ''' <summary>
    ''' 運賃の場合は入力可能にする。遷移時に対応する。
    ''' </summary>
    ''' <returns></returns>
    Private Function GetCellSelectableIfUnchin() As IEnumerable(Of KeyValuePair(Of Cell, Boolean))
        Return New List(Of KeyValuePair(Of Cell, Boolean)) From {
            New KeyValuePair(Of Cell, Boolean)(Me.Template1.Kosu, True)
        }
    End Function

    ''' <summary>
    ''' 摘要の場合の操作
    ''' </summary>
    ''' <returns></returns>
    Private Function GetCellSelectableIfTekiyo() As IEnumerable(Of KeyValuePair(Of Cell, Boolean))
        Return New List(Of KeyValuePair(Of Cell, Boolean)) From {
            New KeyValuePair(Of Cell, Boolean)(Me.Template1.syohnNm, True)
        }
    End Function

    ''' <summary>
    ''' Changes the next cell only when the current cell is Kubn, Jan or hinban. Any other cell
    ''' keeps the grid's default move.
    ''' </summary>
    Private Sub GcMultiRow1_NewCellPositionNeeded(sender As Object, e As NewCellPositionNeededEventArgs) Handles DetailInputView.NewCellPositionNeeded
        If (Me.DetailInputView.CurrentCell Is Nothing) Then Return

        '区分の場合のハンドリング
        If (Me.DetailInputView.CurrentCell.CellIndex = Me.Template1.Kubn.CellIndex) Then
            If (e.RowIndex < 0) Then Return

            Dim target = TryCast(Me.DetailInputView.Rows(e.RowIndex).DataBoundItem, DetailInputViewModel)
            If (target Is Nothing) Then Return

            Dim val As Integer
            ' When parsing fails, val stays 0, so an empty or non-numeric Kubn is treated like
            ' category 0.
            Integer.TryParse(CStr(Me.DetailInputView.CurrentCell.EditedFormattedValue), val)
            ' The redirect applies when the move stays in the same row. It also applies when
            ' category 1 still has Jan 0, so a product row without a JAN cannot be left.
            ' Categories not listed below, such as 2, 3 or 6, keep the default move.
            If (e.RowIndex = e.NewCellPosition.RowIndex OrElse (val = 1 AndAlso target.Jan = 0)) Then

                Select Case val
                    Case 0
                        For Each t In GetCellSelectableIfUnset()
                            Me.DetailInputView(e.RowIndex, t.Key.CellIndex).Selectable = t.Value
                        Next
                        ' Categories 0 and 1 both go to Jan. Category 0 enables the product cells
                        ' while category 1 disables them, and that difference decides the Jan step
                        ' below.
                        e.NewCellPosition = New CellPosition(e.RowIndex, Me.Template1.Jan.CellIndex)
                    Case 1
                        For Each t In GetCellSelectableIfSyohn()
                            Me.DetailInputView(e.RowIndex, t.Key.CellIndex).Selectable = t.Value
                        Next
                        e.NewCellPosition = New CellPosition(e.RowIndex, Me.Template1.Jan.CellIndex)

                    Case 4 '値引き
                        For Each t In GetCellSelectableIfNebiki()
                            Me.DetailInputView(e.RowIndex, t.Key.CellIndex).Selectable = t.Value
                        Next
                        e.NewCellPosition = New CellPosition(e.RowIndex, Me.Template1.Urkin.CellIndex)
                    Case 5 '運賃
                        For Each t In GetCellSelectableIfUnchin()
                            Me.DetailInputView(e.RowIndex, t.Key.CellIndex).Selectable = t.Value
                        Next
                        e.NewCellPosition = New CellPosition(e.RowIndex, Me.Template1.kosu.CellIndex)
                    Case 9
                        For Each t In GetCellSelectableIfTekiyo()
                            Me.DetailInputView(e.RowIndex, t.Key.CellIndex).Selectable = t.Value
                        Next
                        e.NewCellPosition = New CellPosition(e.RowIndex, Me.Template1.syohnNm.CellIndex)
                End Select

            End If

        ElseIf (Me.DetailInputView.CurrentCell.CellIndex = Me.Template1.Jan.CellIndex) Then
            If (e.RowIndex < 0) Then Return

            Dim val As Long
            ' For example, after category 0 hinban is selectable, so an empty or zero Jan moves to
            ' hinban. After category 1 hinban is not selectable, so the default move is kept.
            Long.TryParse(CStr(Me.DetailInputView.CurrentCell.EditedFormattedValue), val)
            If (val = 0) AndAlso Me.DetailInputView(e.RowIndex, Me.Template1.hinban.CellIndex).Selectable Then
                e.NewCellPosition = New CellPosition(e.RowIndex, Me.Template1.hinban.CellIndex)
            End If
            Return

        ElseIf (Me.DetailInputView.CurrentCell.CellIndex = Me.Template1.hinban.CellIndex) Then
            If (e.RowIndex < 0) Then Return

            ' When hinban is empty, focus goes back to Jan in the same row.
            If (String.IsNullOrEmpty(CType(Me.DetailInputView.CurrentCell.EditedFormattedValue, String))) Then
                e.NewCellPosition = New CellPosition(e.RowIndex, Me.Template1.Jan.CellIndex)
            End If
            Return
        End If
    End Sub

#End Region

    Private ReadOnly Property IsClicked終了or中止 As Boolean
        Get
            ' True when footer button 01 or 03 has focus. The date validation uses this to let
            ' those buttons bypass its check.
            If (Me.CntFP.btn01.Focused OrElse Me.CntFP.btn03.Focused) Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

    ''' <summary>
    ''' Clears every input field of the row model to zero or empty and drops baseData.
    ''' RelateJucyuDetail is cleared only in unified-slip mode and is kept in other modes.
    ''' </summary>
    Private Sub DataReset(m As DetailInputViewModel)
        m.Kubn = 0
        m.Jan = 0
        m.SyohnNm = String.Empty
        m.Kosu = 0D
        m.Kakeritu = 0D
        m.Urkin = 0D
        m.TaxKubn = 0
        m.Bumon = 0
        m.Hinban = String.Empty
        m.Color = String.Empty
        m.SSize = String.Empty
        m.ZKosu = 0D
        m.Irisuu = 0D
        m.Box = 0D
        m.Tani = 0
        m.TaniName = String.Empty
        m.Teika = 0D
        m.Open1 = String.Empty
        m.Dkin = 0D
        m.Urkei = 0D
        m.StdUkin = 0D
        m.Memo = String.Empty
        m.baseData = Nothing

        If (gblnIs統一伝票) Then
            m.RelateJucyuDetail = Nothing
        End If
    End Sub

End Class
