' Replacement for the maker's print library Frm受注書類印刷QF (not available): print settings, the delivery slip
' and unified slip reports written as plain text lines, and a preview window showing one page per report.
Imports clsCommDB
Imports clsQFLA
Imports GrapeCity.ActiveReports

Namespace Frm受注書類印刷QF

    ''' <summary>印刷設定: 納品書番号と金額の印字有無</summary>
    Public Class Frm印刷設定
        Inherits Form

        Private ReadOnly nud納品書番号 As New NumericUpDown
        Private ReadOnly chk金額 As New CheckBox

        Public ReadOnly Property DeliverySlipNumber As Integer
            Get
                Return CInt(nud納品書番号.Value)
            End Get
        End Property

        Public ReadOnly Property AmountVisible As Boolean
            Get
                Return chk金額.Checked
            End Get
        End Property

        Public Sub New()
            With Me
                .Text = "印刷設定"
                .StartPosition = FormStartPosition.CenterParent
                .FormBorderStyle = FormBorderStyle.FixedDialog
                .MinimizeBox = False
                .MaximizeBox = False
                .ShowInTaskbar = False
                .ClientSize = New Size(320, 130)
            End With

            Dim lbl As New Label With {.Text = "納品書番号", .AutoSize = True, .Location = New Point(16, 20)}
            With nud納品書番号
                .Location = New Point(120, 16)
                .Width = 120
                .Minimum = 0
                .Maximum = 99999999
                .Value = 1
            End With
            With chk金額
                .Text = "金額を印字する"
                .AutoSize = True
                .Checked = True
                .Location = New Point(120, 50)
            End With
            Dim btnOK As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Location = New Point(120, 90)}
            Dim btnCancel As New Button With {.Text = "キャンセル", .DialogResult = DialogResult.Cancel, .Location = New Point(210, 90)}

            Me.Controls.AddRange(New Control() {lbl, nud納品書番号, chk金額, btnOK, btnCancel})
            Me.AcceptButton = btnOK
            Me.CancelButton = btnCancel
        End Sub
    End Class

    ''' <summary>テキスト帳票の共通部品</summary>
    Friend Module ReportText
        Public Const C_RULE As String = "----------------------------------------------------------------------------"

        ''' <summary>全角を2桁として右を空白で埋める (長ければ切る)</summary>
        Public Function PadW(ByVal strValue As String, ByVal intWidth As Integer) As String
            Dim sb As New Text.StringBuilder
            Dim intLen As Integer = 0
            For Each c As Char In If(strValue, "")
                Dim w As Integer = If(AscW(c) > &HFF AndAlso Not (AscW(c) >= &HFF61 AndAlso AscW(c) <= &HFF9F), 2, 1)
                If intLen + w > intWidth Then Exit For
                sb.Append(c)
                intLen += w
            Next
            Return sb.ToString & New String(" "c, intWidth - intLen)
        End Function

        ''' <summary>全角を2桁として左を空白で埋める</summary>
        Public Function PadLW(ByVal strValue As String, ByVal intWidth As Integer) As String
            Dim strPad As String = PadW(strValue, intWidth)
            Dim strTrim As String = strPad.TrimEnd(" "c)
            Return New String(" "c, strPad.Length - strTrim.Length) & strTrim
        End Function

        Public Function FmtDate(ByVal intDate As Integer) As String
            Return intDate.ToString("0000/00/00")
        End Function

        Public Function FmtNum(ByVal decValue As Decimal, ByVal intWidth As Integer) As String
            Return decValue.ToString("#,0.##").PadLeft(intWidth)
        End Function

        ''' <summary>明細の表示名 (摘要行は MEMO1)</summary>
        Public Function LineName(ByVal d As UriageDetail) As String
            If String.IsNullOrWhiteSpace(d.strSNM) Then Return d.strMEMO1
            Return d.strSNM
        End Function
    End Module

    ''' <summary>納品書 (1頁 = 1 DeliverySlip)</summary>
    Public Class ReportJucyuuDeliverySlip
        Inherits SectionReport

        Private ReadOnly mSlip As DeliverySlip
        Private ReadOnly mblnAmountVisible As Boolean

        ''' <summary>number は最初の納品書番号 (頁ごとの番号は slip.Number)</summary>
        Public Sub New(ByVal slip As DeliverySlip, ByVal number As Integer, ByVal amountVisible As Boolean)
            mSlip = slip
            mblnAmountVisible = amountVisible
            Me.DataSource = slip
        End Sub

        ''' <summary>
        ''' Run only rebuilds the plain text in Lines for RptPrint.Preview to show; in
        ''' ActiveReports, SectionReport.Run lays the report's sections out into the pages of its
        ''' Document instead.
        ''' </summary>
        Public Overrides Sub Run()
            Lines.Clear()
            Dim denp As UriageDenp = mSlip.Denp
            Lines.Add("納品書")
            Lines.Add(String.Format("納品書番号 : {0}    頁 : {1}", mSlip.Number, mSlip.Page))
            Lines.Add(String.Format("伝票番号   : {0}    店舗 : {1}", denp.Denp, denp.Tenpo))
            Lines.Add(String.Format("顧客       : {0}  {1}", denp.Kyaku, denp.ToriNm).TrimEnd)
            Lines.Add(String.Format("処理日付   : {0}    売上日付 : {1}", FmtDate(denp.SDate), FmtDate(denp.DDate)))
            Lines.Add(C_RULE)
            If mblnAmountVisible Then
                Lines.Add(PadW("行", 4) & PadW("品名", 36) & PadLW("数量", 10) & PadLW("単価", 12) & PadLW("金額", 14))
            Else
                Lines.Add(PadW("行", 4) & PadW("品名", 36) & PadLW("数量", 10))
            End If
            Lines.Add(C_RULE)
            For Each d As UriageDetail In mSlip.Details
                Dim intGyo As Integer = denp.Details.IndexOf(d) + 1
                Dim strLine As String = PadW(intGyo.ToString, 4) & PadW(LineName(d), 36)
                If d.MeisaiKubn <> MeisaiKubn.摘要 Then
                    strLine &= FmtNum(d.decKOSU, 10)
                    If mblnAmountVisible Then strLine &= FmtNum(d.decURKIN, 12) & FmtNum(d.decURKEN, 14)
                End If
                Lines.Add(strLine.TrimEnd)
            Next
            Lines.Add(C_RULE)
            If mblnAmountVisible Then
                Lines.Add(PadW("", 40) & PadW("頁計", 12) & FmtNum(mSlip.Amount, 24))
                Lines.Add(PadW("", 40) & PadW("伝票小計", 12) & FmtNum(denp.SubtotalAmount, 24))
                Lines.Add(PadW("", 40) & PadW("消費税", 12) & FmtNum(denp.Tax, 24))
                Lines.Add(PadW("", 40) & PadW("伝票合計", 12) & FmtNum(denp.TotalAmount, 24))
            End If
        End Sub
    End Class

    ''' <summary>統一伝票の1行 (明細ごと、見出しは繰り返し)</summary>
    Public Class UnificationSlipRow
        Public Property strEDI_SYA As String
        Public Property strKaisyaNm As String
        Public Property strEDI_TEN As String
        Public Property strTenpoNm As String
        Public Property strToriCd As String
        Public Property strToriNm As String
        Public Property strBunruiCd As String
        Public Property strDenpKubn As String
        Public Property intNibSeq1 As Integer
        Public Property lngNibSeq2 As Long
        Public Property intDenp As Integer
        Public Property intSDate As Integer
        Public Property intDDate As Integer
        Public Property lngKyaku As Long
        Public Property intGyo As Integer
        Public Property lngJAN As Long
        Public Property strSNM As String
        Public Property blnMemo As Boolean
        Public Property decKOSU As Decimal
        Public Property decURKIN As Decimal
        Public Property decURKEN As Decimal
        Public Property decSubtotal As Decimal
        Public Property decTax As Decimal
        Public Property decTotal As Decimal
    End Class

    ''' <summary>統一伝票のデータ: 伝票の明細ごとに1行 (名称は顧客マスタから)</summary>
    Public Class UnificationSlip
        Public ReadOnly Property Data As New List(Of UnificationSlipRow)

        Public ReadOnly Property Count As Integer
            Get
                Return Data.Count
            End Get
        End Property

        Public Sub New(ByVal denp As UriageDenp, ByVal commDB As mclsCommDB)
            If denp Is Nothing OrElse denp.Details Is Nothing Then Exit Sub

            Dim udtKmf As clsKMF.mclsKMF.Data = New KmfDao(commDB).FindByCd(denp.Kyaku).GetValueOrDefault()

            Dim intGyo As Integer = 0
            For Each d As UriageDetail In denp.Details
                intGyo += 1
                Data.Add(New UnificationSlipRow With {
                    .strEDI_SYA = If(String.IsNullOrEmpty(denp.strEDI_SYA), udtKmf.mstrUKAICD, denp.strEDI_SYA),
                    .strKaisyaNm = udtKmf.mstrUKAINM,
                    .strEDI_TEN = If(String.IsNullOrEmpty(denp.strEDI_TEN), udtKmf.mstrUTENCD, denp.strEDI_TEN),
                    .strTenpoNm = udtKmf.mstrUTENNM,
                    .strToriCd = If(denp.intEDI_TORI_CD = 0, udtKmf.mstrUTORICD, denp.intEDI_TORI_CD.ToString),
                    .strToriNm = If(String.IsNullOrEmpty(denp.ToriNm), udtKmf.mstrNM, denp.ToriNm),
                    .strBunruiCd = denp.BunruiCd.ToString("000"),
                    .strDenpKubn = denp.DenpKubn.ToString("00"),
                    .intNibSeq1 = denp.NibSeq1,
                    .lngNibSeq2 = denp.NibSeq2,
                    .intDenp = denp.Denp,
                    .intSDate = denp.SDate,
                    .intDDate = denp.DDate,
                    .lngKyaku = denp.Kyaku,
                    .intGyo = intGyo,
                    .lngJAN = d.lngJAN,
                    .strSNM = LineName(d),
                    .blnMemo = (d.MeisaiKubn = MeisaiKubn.摘要),
                    .decKOSU = d.decKOSU,
                    .decURKIN = d.decURKIN,
                    .decURKEN = d.decURKEN,
                    .decSubtotal = denp.SubtotalAmount,
                    .decTax = denp.Tax,
                    .decTotal = denp.TotalAmount})
            Next
        End Sub
    End Class

    ''' <summary>統一伝票 (DataSource = UnificationSlip.Data)</summary>
    Public Class ReportUnificationSlip
        Inherits SectionReport

        Public Overrides Sub Run()
            Lines.Clear()
            Dim lstRow As List(Of UnificationSlipRow) = TryCast(DataSource, List(Of UnificationSlipRow))
            If lstRow Is Nothing OrElse lstRow.Count = 0 Then Exit Sub

            Dim h As UnificationSlipRow = lstRow(0)
            Lines.Add("統一伝票")
            Lines.Add(String.Format("社CD     : {0}  {1}", h.strEDI_SYA, h.strKaisyaNm))
            Lines.Add(String.Format("店CD     : {0}  {1}", h.strEDI_TEN, h.strTenpoNm))
            Lines.Add(String.Format("取引先CD : {0}  {1}", h.strToriCd, h.strToriNm))
            Lines.Add(String.Format("分類CD   : {0}    伝票区分 : {1}    伝票番号 : {2}", h.strBunruiCd, h.strDenpKubn, h.intDenp))
            Lines.Add(String.Format("内部連番 : {0}  {1}", h.intNibSeq1, h.lngNibSeq2))
            Lines.Add(String.Format("発注日   : {0}    納品日 : {1}", FmtDate(h.intSDate), FmtDate(h.intDDate)))
            Lines.Add(C_RULE)
            Lines.Add(PadW("行", 4) & PadW("JAN", 14) & PadW("品名", 26) & PadLW("数量", 10) & PadLW("単価", 10) & PadLW("金額", 12))
            Lines.Add(C_RULE)
            For Each r In lstRow
                Dim strLine As String = PadW(r.intGyo.ToString, 4) & PadW(If(r.lngJAN = 0, "", r.lngJAN.ToString), 14) & PadW(r.strSNM, 26)
                If Not r.blnMemo Then strLine &= FmtNum(r.decKOSU, 10) & FmtNum(r.decURKIN, 10) & FmtNum(r.decURKEN, 12)
                Lines.Add(strLine.TrimEnd)
            Next
            Lines.Add(C_RULE)
            Lines.Add(PadW("", 44) & PadW("小計", 10) & FmtNum(h.decSubtotal, 22))
            Lines.Add(PadW("", 44) & PadW("消費税", 10) & FmtNum(h.decTax, 22))
            Lines.Add(PadW("", 44) & PadW("合計", 10) & FmtNum(h.decTotal, 22))
        End Sub
    End Class

    ''' <summary>プレビュー: 帳票ごとに1頁 (テキスト)</summary>
    Public Class RptPrint
        Private ReadOnly mlstReport As List(Of SectionReport)

        Public Sub New(ByVal report As SectionReport)
            mlstReport = New List(Of SectionReport) From {report}
        End Sub

        Public Sub New(ByVal reports As List(Of SectionReport))
            mlstReport = reports
        End Sub

        ''' <summary>帳票を作って頁ごとに表示する (intResolution: 画面解像度の設定、この窓では使わない)</summary>
        Public Sub Preview(ByVal intResolution As Integer)
            Dim lstPage As New List(Of String)
            For Each report In mlstReport
                report.Run()
                lstPage.Add(String.Join(vbCrLf, report.Lines))
            Next
            If lstPage.Count = 0 Then Exit Sub

            Using frm As New FrmPreview(lstPage)
                frm.ShowDialog()
            End Using
        End Sub
    End Class

    Friend Class FrmPreview
        Inherits Form

        Private ReadOnly mlstPage As List(Of String)
        Private mintPage As Integer
        Private ReadOnly txtPage As New TextBox
        Private ReadOnly lblPage As New Label
        Private ReadOnly btn前頁 As New Button
        Private ReadOnly btn次頁 As New Button

        Public Sub New(ByVal lstPage As List(Of String))
            mlstPage = lstPage
            With Me
                .Text = "印刷プレビュー"
                .StartPosition = FormStartPosition.CenterScreen
                .ShowInTaskbar = False
                .Size = New Size(820, 640)
            End With
            With txtPage
                .Multiline = True
                .ReadOnly = True
                .WordWrap = False
                .ScrollBars = ScrollBars.Both
                .Dock = DockStyle.Fill
                .Font = New Font(FontFamily.GenericMonospace, 10)
            End With

            Dim pnlBtn As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 40, .Padding = New Padding(4)}
            Dim btn閉じる As New Button With {.Text = "閉じる(Esc)", .AutoSize = True}
            btn前頁.Text = "前頁"
            btn次頁.Text = "次頁"
            lblPage.AutoSize = True
            lblPage.Margin = New Padding(12, 10, 12, 0)
            pnlBtn.Controls.AddRange(New Control() {btn前頁, lblPage, btn次頁, btn閉じる})

            Me.Controls.Add(txtPage)
            Me.Controls.Add(pnlBtn)

            AddHandler btn前頁.Click, Sub() subShowPage(mintPage - 1)
            AddHandler btn次頁.Click, Sub() subShowPage(mintPage + 1)
            AddHandler btn閉じる.Click, Sub() Me.Close()
            subShowPage(0)
        End Sub

        Private Sub subShowPage(ByVal intPage As Integer)
            If intPage < 0 OrElse intPage >= mlstPage.Count Then Exit Sub
            mintPage = intPage
            txtPage.Text = mlstPage(intPage)
            lblPage.Text = String.Format("{0} / {1} 頁", intPage + 1, mlstPage.Count)
            btn前頁.Enabled = (intPage > 0)
            btn次頁.Enabled = (intPage < mlstPage.Count - 1)
        End Sub

        Protected Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean
            Select Case keyData
                Case Keys.Escape
                    Me.Close()
                    Return True
                Case Keys.PageUp
                    subShowPage(mintPage - 1)
                    Return True
                Case Keys.PageDown
                    subShowPage(mintPage + 1)
                    Return True
            End Select
            Return MyBase.ProcessCmdKey(msg, keyData)
        End Function
    End Class

End Namespace
