Imports clsQFLA.Extensions

''' <summary>
''' 出荷伝票検索: 会社の未引継の出荷伝票 (区分 2) を一覧し、選んだ伝票のキーを gintOut… に返す。
''' 選ばずに閉じると gintOutSeq は 0 のまま。
''' </summary>
Public Class frmHTTZM
    Inherits Form

    ''' <summary>
    ''' The four Out fields are written only by subPick and together identify the chosen slip. A
    ''' caller should read them only when ShowDialog returns OK, because closing with Esc or 戻る
    ''' leaves them unchanged.
    ''' </summary>
    Public gintOutSeq As Integer
    Public gintOutDenp As Integer
    Public gintOutTenpo As Integer
    Public gintOutS_Date As Integer

    Private Const C_KUBN As Integer = 2   ' 呼出し側が読む出荷区分

    Private ReadOnly dgvHTTZM As New DataGridView
    Private ReadOnly btn選択 As New Button
    Private ReadOnly btn戻る As New Button

    ''' <summary>
    ''' Each HttzmRow is one grouped slip. Its property names must match both the SQL column aliases
    ''' in OnLoad and the grid's DataPropertyName values, so renaming one means renaming all three.
    ''' </summary>
    Public Class HttzmRow
        Public Property TENPO As Integer
        Public Property S_DATE As Integer
        Public Property SEQ As Integer
        Public Property DENP As Integer
        Public Property KYAKU As Long
        Public Property NM As String
        Public Property GYOSU As Integer
    End Class

    Public Sub New()
        With Me
            .Text = "出荷伝票検索"
            .StartPosition = FormStartPosition.CenterParent
            .MinimizeBox = False
            .MaximizeBox = False
            .ShowInTaskbar = False
            .Size = New Size(720, 460)
        End With

        With dgvHTTZM
            .Dock = DockStyle.Fill
            .ReadOnly = True
            .AllowUserToAddRows = False
            .AllowUserToDeleteRows = False
            .MultiSelect = False
            .SelectionMode = DataGridViewSelectionMode.FullRowSelect
            .RowHeadersVisible = False
            ' With auto-generation off, only the six columns below are shown. SEQ is still carried
            ' in each bound HttzmRow so that subPick can return it.
            .AutoGenerateColumns = False
            .Columns.Add(New DataGridViewTextBoxColumn With {.DataPropertyName = "TENPO", .HeaderText = "店舗", .Width = 60})
            .Columns.Add(New DataGridViewTextBoxColumn With {.DataPropertyName = "S_DATE", .HeaderText = "処理日付", .Width = 90})
            .Columns.Add(New DataGridViewTextBoxColumn With {.DataPropertyName = "DENP", .HeaderText = "出荷伝票番号", .Width = 100})
            .Columns.Add(New DataGridViewTextBoxColumn With {.DataPropertyName = "KYAKU", .HeaderText = "顧客", .Width = 90})
            .Columns.Add(New DataGridViewTextBoxColumn With {.DataPropertyName = "NM", .HeaderText = "顧客名", .Width = 220})
            .Columns.Add(New DataGridViewTextBoxColumn With {.DataPropertyName = "GYOSU", .HeaderText = "明細数", .Width = 70})
        End With

        ' Because the flow runs right to left, btn戻る is added first and sits at the right edge,
        ' with btn選択 to its left.
        Dim pnlBtn As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 40, .FlowDirection = FlowDirection.RightToLeft, .Padding = New Padding(4)}
        btn戻る.Text = "戻る(Esc)"
        btn選択.Text = "選択(Enter)"
        btn戻る.AutoSize = True
        btn選択.AutoSize = True
        pnlBtn.Controls.Add(btn戻る)
        pnlBtn.Controls.Add(btn選択)

        Me.Controls.Add(dgvHTTZM)
        Me.Controls.Add(pnlBtn)

        AddHandler btn選択.Click, Sub() subPick()
        AddHandler btn戻る.Click, Sub() Me.Close()
        ' Checking RowIndex >= 0 ignores double-clicks on the column header.
        AddHandler dgvHTTZM.CellDoubleClick, Sub(s, e) If e.RowIndex >= 0 Then subPick()
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        ' The base OnLoad runs first, so any Load handlers run before the grid is filled.
        MyBase.OnLoad(e)
        Dim sql As String
        ' Grouping gives one row per slip. GYOSU counts the HTTZM rows in each group.
        ' MAX(COALESCE(K.NM, '')) picks a single name per group and gives an empty string when the
        ' LEFT JOIN finds no KMF customer, so such slips are still listed.
        sql = " SELECT H.TENPO, H.S_DATE, H.SEQ, H.DENP, H.KYAKU, MAX(COALESCE(K.NM, '')) AS NM, COUNT(*) AS GYOSU"
        sql += " FROM HTTZM H LEFT JOIN KMF K ON K.KAISYA = H.KAISYA AND K.CCD = H.KYAKU"
        ' Only rows for the current company and shipment category whose URDATE and DELDATE are
        ' both 0 are listed.
        sql += " WHERE H.KAISYA = @p0 AND H.KUBN = @p1 AND H.URDATE = 0 AND H.DELDATE = 0"
        sql += " GROUP BY H.TENPO, H.S_DATE, H.SEQ, H.DENP, H.KYAKU"
        sql += " ORDER BY H.S_DATE DESC, H.DENP DESC"
        ' gintIni会社 and C_KUBN are passed in the same order as @p0 and @p1. ToList materialises
        ' the result so the grid binds to a fixed list.
        dgvHTTZM.DataSource = gobjCommDB.ExecuteQuery(Of HttzmRow)(sql, gintIni会社, C_KUBN).ToList
    End Sub

    ''' <summary>
    ''' ProcessCmdKey runs before the focused control sees the key. Enter therefore picks the
    ''' current row even when the grid has focus, where it would otherwise move down one row.
    ''' Returning True stops any further handling of the key.
    ''' </summary>
    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean
        Select Case keyData
            Case Keys.Escape
                Me.Close()
                Return True
            Case Keys.Enter
                ' When btn戻る has focus, Enter behaves like that button and closes the form without
                ' picking.
                If btn戻る.Focused Then
                    Me.Close()
                Else
                    subPick()
                End If
                Return True
        End Select
        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function

    Private Sub subPick()
        ' The grid is empty when no slip matches; the form then stays open with nothing set.
        If dgvHTTZM.CurrentRow Is Nothing Then Exit Sub
        Dim row = TryCast(dgvHTTZM.CurrentRow.DataBoundItem, HttzmRow)
        If row Is Nothing Then Exit Sub
        gintOutSeq = row.SEQ
        gintOutDenp = row.DENP
        gintOutTenpo = row.TENPO
        gintOutS_Date = row.S_DATE
        ' The Out fields are filled before DialogResult is set, because setting DialogResult on a
        ' modal form closes it and the caller reads them right after.
        Me.DialogResult = DialogResult.OK
    End Sub

End Class
