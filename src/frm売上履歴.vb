''' <summary>
''' 顧客の売上履歴 (F5): 顧客の情報と、期間 (両端を含む) の売上明細を HistoryDao で読んで表示する。
''' 開いた時は今日までの1年間。
''' </summary>
Public Class frm売上履歴
    Inherits Form

    ''' <summary>
    ''' The customer is kept so each reload in subShow can query by _kyaku.Cd.
    ''' </summary>
    Private ReadOnly _kyaku As KyakuModel
    Private ReadOnly dtpFrom As New DateTimePicker
    Private ReadOnly dtpTo As New DateTimePicker
    Private ReadOnly btn表示 As New Button
    Private ReadOnly btn戻る As New Button
    Private ReadOnly dgvHistory As New DataGridView

    ''' <summary>
    ''' bln統一伝票 only decides whether company and store rows appear in the header.
    ''' </summary>
    Public Sub New(ByVal kyaku As KyakuModel, ByVal bln統一伝票 As Boolean)
        _kyaku = kyaku

        With Me
            .Text = "売上履歴"
            .StartPosition = FormStartPosition.CenterParent
            .MinimizeBox = False
            .MaximizeBox = False
            .ShowInTaskbar = False
            .Size = New Size(760, 560)
        End With

        ' Each subAddInfo call adds a title label and then a value label, so with two columns each
        ' pair fills one row.
        Dim pnlHead As New TableLayoutPanel With {.Dock = DockStyle.Top, .AutoSize = True, .ColumnCount = 2, .Padding = New Padding(6)}
        subAddInfo(pnlHead, "顧客", String.Format("{0}  {1}", kyaku.Cd, kyaku.Name))
        subAddInfo(pnlHead, "電話", kyaku.Tel)
        ' Blank or Nothing address parts are dropped before joining, so no double spaces appear.
        ' For example, ZipCd "123", a blank Addr1 and Addr2 "A" give "123 A".
        subAddInfo(pnlHead, "住所", String.Join(" ", {kyaku.ZipCd, kyaku.Addr1, kyaku.Addr2, kyaku.Addr3}.Where(Function(x) Not String.IsNullOrWhiteSpace(x))))
        If bln統一伝票 Then
            subAddInfo(pnlHead, "会社", kyaku.KaisyaName)
            subAddInfo(pnlHead, "店舗", kyaku.TenpoName)
        End If

        Dim pnlDate As New FlowLayoutPanel With {.Dock = DockStyle.Top, .Height = 36, .Padding = New Padding(4)}
        For Each dtp In {dtpFrom, dtpTo}
            dtp.Format = DateTimePickerFormat.Custom
            dtp.CustomFormat = "yyyy/MM/dd"
            dtp.Width = 110
        Next
        ' The default period runs from one year before today to today. Both ends are passed to the
        ' query.
        dtpTo.Value = Date.Today
        dtpFrom.Value = Date.Today.AddYears(-1)
        btn表示.Text = "表示"
        btn戻る.Text = "戻る(Esc)"
        pnlDate.Controls.Add(New Label With {.Text = "期間", .AutoSize = True, .Margin = New Padding(3, 8, 3, 0)})
        pnlDate.Controls.Add(dtpFrom)
        pnlDate.Controls.Add(New Label With {.Text = "～", .AutoSize = True, .Margin = New Padding(3, 8, 3, 0)})
        pnlDate.Controls.Add(dtpTo)
        pnlDate.Controls.Add(btn表示)
        pnlDate.Controls.Add(btn戻る)

        With dgvHistory
            .Dock = DockStyle.Fill
            .ReadOnly = True
            .AllowUserToAddRows = False
            .AllowUserToDeleteRows = False
            .SelectionMode = DataGridViewSelectionMode.FullRowSelect
            .RowHeadersVisible = False
            .AutoGenerateColumns = False
            .Columns.Add(New DataGridViewTextBoxColumn With {.DataPropertyName = "SDate", .HeaderText = "日付", .Width = 90})
            .Columns.Add(New DataGridViewTextBoxColumn With {.DataPropertyName = "Jan", .HeaderText = "JAN", .Width = 130})
            .Columns.Add(New DataGridViewTextBoxColumn With {.DataPropertyName = "SyohnNm", .HeaderText = "品名", .Width = 260})
            .Columns.Add(New DataGridViewTextBoxColumn With {.DataPropertyName = "Kosu", .HeaderText = "数量", .Width = 80})
            .Columns.Add(New DataGridViewTextBoxColumn With {.DataPropertyName = "Urkin", .HeaderText = "単価", .Width = 100})
            ' This format formats SDate as a number, so a yyyyMMdd value such as 20250115 is shown
            ' as 2025/01/15.
            .Columns(0).DefaultCellStyle.Format = "0000/00/00"
            ' "#,0.##" adds thousands separators and at most two decimals, so 1234.5 is shown as
            ' 1,234.5 and 3 as 3.
            .Columns(3).DefaultCellStyle.Format = "#,0.##"
            .Columns(4).DefaultCellStyle.Format = "#,0.##"
            .Columns(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns(4).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        End With

        ' Docking is laid out from the last-added control back to the first. pnlHead therefore
        ' takes the top, pnlDate sits below it, and the Fill grid, added first, gets the remaining
        ' space.
        Me.Controls.Add(dgvHistory)
        Me.Controls.Add(pnlDate)
        Me.Controls.Add(pnlHead)

        ' Changing the pickers does nothing by itself; the list reloads only via 表示 or Enter.
        AddHandler btn表示.Click, Sub() subShow()
        AddHandler btn戻る.Click, Sub() Me.Close()
    End Sub

    Private Sub subAddInfo(ByVal pnl As TableLayoutPanel, ByVal strTitle As String, ByVal strValue As String)
        pnl.Controls.Add(New Label With {.Text = strTitle, .AutoSize = True})
        pnl.Controls.Add(New Label With {.Text = strValue, .AutoSize = True})
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        MyBase.OnLoad(e)
        ' The initial one-year list is loaded when the form is shown, not in the constructor.
        subShow()
    End Sub

    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean
        Select Case keyData
            Case Keys.Escape
                Me.Close()
                Return True
            Case Keys.Enter
                ' When btn戻る has focus, Enter closes the form; otherwise Enter reloads the list
                ' for the current period.
                If btn戻る.Focused Then
                    Me.Close()
                Else
                    subShow()
                End If
                Return True
        End Select
        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function

    ''' <summary>期間 (両端を含む) の履歴を読み直す</summary>
    Private Sub subShow()
        ' The invariant culture guarantees plain digits, so a picked 2025/03/01 becomes the
        ' integer 20250301 for the query.
        Dim intFrom As Integer = CInt(dtpFrom.Value.ToString("yyyyMMdd", Globalization.CultureInfo.InvariantCulture))
        Dim intTo As Integer = CInt(dtpTo.Value.ToString("yyyyMMdd", Globalization.CultureInfo.InvariantCulture))
        ' Each reload makes a new HistoryDao and rebinds the grid to a fresh list. The 単価 column
        ' shows URKINS when TAXKUBN is 内税 and URKIN otherwise.
        dgvHistory.DataSource = New HistoryDao(gobjCommDB).Find(_kyaku.Cd, intFrom, intTo).
            Select(Function(x) New HistoryViewModel With {
                .SDate = x.S_DATE,
                .Jan = x.JAN,
                .SyohnNm = x.SNM,
                .Kosu = x.KOSU,
                .Urkin = If(x.TAXKUBN = clsQFLA.TaxKubn.内税, x.URKINS, x.URKIN)}).ToList
    End Sub

End Class
