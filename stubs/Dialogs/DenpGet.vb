' Replacement for the maker's slip search dialog frmDENP_GET (not available): lists stored sales slips (kind 35)
' or open orders (kind 87) by the given conditions; a pick returns the slip's key.
Imports clsCommDB
Imports clsQFLA.Extensions

Namespace frmDENP_GET

    Public Class mFrmDENP_GET
        Inherits Form

        ' 入力
        Public mcnnMate As MySqlConnector.MySqlConnection
        Public gobjCommDB As mclsCommDB
        Public gintInMode As Integer
        Public gintInDenpNo As Integer              ' 35 = 売上伝票, 87 = 受注伝票
        Public gintInIKaisya As Integer
        Public gbln内部連番 As Boolean               ' True: gintIn伝票番号 は内部連番1
        Public gstr内部連番名 As String = ""
        Public gintIn区分 As Integer
        Public gintIn処理日付 As Integer
        Public gintIn伝票日付 As Integer
        Public gintIn店舗 As Integer
        Public gintIn伝票番号 As Integer
        Public glngIn担当者 As Long
        Public glngIn顧客 As Long
        Public gstrInWhere As String = ""            ' 受注検索に付ける条件 ("MIKE" = 条件なし)
        Public gintInInitSearch As Integer = 1       ' 1 = 表示と同時に検索 (Load で変更可)

        ' 出力
        Public gblnOutFlag As Boolean
        Public gintOut区分 As Integer
        Public gintOut店舗 As Integer
        Public gintOut処理日付 As Integer
        Public gintOut伝票日付 As Integer
        Public gintOut伝票番号 As Integer
        Public gintOutレジ番号 As Integer
        Public gintOut連番 As Integer
        Public glngOut顧客 As Long

        Private Const C_NO_BOUND As Integer = 99999999

        Private mblnInitPending As Boolean
        Private ReadOnly txt区分 As New TextBox
        Private ReadOnly txt店舗 As New TextBox
        Private ReadOnly txt処理日付 As New TextBox
        Private ReadOnly txt伝票日付 As New TextBox
        Private ReadOnly txt伝票番号 As New TextBox
        Private ReadOnly txt担当者 As New TextBox
        Private ReadOnly txt顧客 As New TextBox
        Private ReadOnly lbl伝票番号 As New Label
        Private ReadOnly btn検索 As New Button
        Private ReadOnly btn選択 As New Button
        Private ReadOnly btn戻る As New Button
        Private ReadOnly dgvDENP As New DataGridView

        ''' <summary>一覧の1行 (伝票のキー)</summary>
        Public Class DenpRow
            Public Property KUBN As Integer
            Public Property TENPO As Integer
            Public Property S_DATE As Integer
            Public Property REGNO As Integer
            Public Property DDATE As Integer
            Public Property DENP As Integer
            Public Property SEQ As Integer
            Public Property NIBSEQ1 As Integer
            Public Property KYAKU As Long
            Public Property NM As String
        End Class

        Public Sub New()
            With Me
                .Text = "伝票検索"
                .StartPosition = FormStartPosition.CenterScreen
                .MinimizeBox = False
                .MaximizeBox = False
                .ShowInTaskbar = False
                .Size = New Size(860, 520)
            End With

            Dim pnlCond As New FlowLayoutPanel With {.Dock = DockStyle.Top, .Height = 64, .Padding = New Padding(4)}
            subAddCond(pnlCond, New Label With {.Text = "区分"}, txt区分, 40)
            subAddCond(pnlCond, New Label With {.Text = "店舗"}, txt店舗, 60)
            subAddCond(pnlCond, New Label With {.Text = "処理日付"}, txt処理日付, 80)
            subAddCond(pnlCond, New Label With {.Text = "伝票日付"}, txt伝票日付, 80)
            subAddCond(pnlCond, lbl伝票番号, txt伝票番号, 90)
            subAddCond(pnlCond, New Label With {.Text = "担当者"}, txt担当者, 80)
            subAddCond(pnlCond, New Label With {.Text = "顧客"}, txt顧客, 100)
            btn検索.Text = "検索(F11)"
            btn検索.AutoSize = True
            pnlCond.Controls.Add(btn検索)

            Dim pnlBtn As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 40, .FlowDirection = FlowDirection.RightToLeft, .Padding = New Padding(4)}
            btn戻る.Text = "戻る(Esc)"
            btn選択.Text = "選択(Enter)"
            btn戻る.AutoSize = True
            btn選択.AutoSize = True
            pnlBtn.Controls.Add(btn戻る)
            pnlBtn.Controls.Add(btn選択)

            With dgvDENP
                .Dock = DockStyle.Fill
                .ReadOnly = True
                .AllowUserToAddRows = False
                .AllowUserToDeleteRows = False
                .MultiSelect = False
                .SelectionMode = DataGridViewSelectionMode.FullRowSelect
                .RowHeadersVisible = False
                .AutoGenerateColumns = False
            End With
            subAddCol("KUBN", "区分", 50)
            subAddCol("TENPO", "店舗", 60)
            subAddCol("S_DATE", "処理日付", 90)
            subAddCol("REGNO", "レジ", 50)
            subAddCol("SEQ", "受注連番", 90)
            subAddCol("DDATE", "伝票日付", 90)
            subAddCol("DENP", "伝票番号", 90)
            subAddCol("NIBSEQ1", "内部連番", 90)
            subAddCol("KYAKU", "顧客", 90)
            subAddCol("NM", "顧客名", 200)

            Me.Controls.Add(dgvDENP)
            Me.Controls.Add(pnlCond)
            Me.Controls.Add(pnlBtn)

            AddHandler btn検索.Click, Sub() subSearch()
            AddHandler btn選択.Click, Sub() subPick()
            AddHandler btn戻る.Click, Sub() Me.Close()
            AddHandler dgvDENP.CellDoubleClick, Sub(s, e) If e.RowIndex >= 0 Then subPick()
        End Sub

        Private Sub subAddCond(ByVal pnl As FlowLayoutPanel, ByVal lbl As Label, ByVal txt As TextBox, ByVal intWidth As Integer)
            lbl.AutoSize = True
            lbl.Margin = New Padding(6, 8, 2, 0)
            txt.Width = intWidth
            pnl.Controls.Add(lbl)
            pnl.Controls.Add(txt)
        End Sub

        Private Sub subAddCol(ByVal strName As String, ByVal strHeader As String, ByVal intWidth As Integer)
            dgvDENP.Columns.Add(New DataGridViewTextBoxColumn With {.Name = strName, .DataPropertyName = strName, .HeaderText = strHeader, .Width = intWidth})
        End Sub

        ''' <summary>表示のたびに出力を消し、条件を入力値から作り直す</summary>
        Public Shadows Function ShowDialog() As DialogResult
            ' ShowDialog shadows Form.ShowDialog rather than overriding it, so this reset of
            ' outputs, conditions, title and grid runs only when the call goes through an
            ' mFrmDENP_GET reference; a call through a Form variable runs the base ShowDialog,
            ' which keeps the previous outputs and search conditions.
            gblnOutFlag = False
            gintInInitSearch = 1
            mblnInitPending = True

            Dim bln受注 As Boolean = (gintInDenpNo = 87)
            Me.Text = If(bln受注, "受注伝票検索", "売上伝票検索")
            txt区分.Text = fncCondText(gintIn区分)
            txt店舗.Text = fncCondText(gintIn店舗)
            txt処理日付.Text = fncCondText(gintIn処理日付)
            txt伝票日付.Text = fncCondText(gintIn伝票日付)
            txt伝票番号.Text = fncCondText(gintIn伝票番号)
            txt担当者.Text = fncCondText(glngIn担当者)
            txt顧客.Text = fncCondText(glngIn顧客)
            If bln受注 Then
                lbl伝票番号.Text = "受注連番"
            ElseIf gbln内部連番 Then
                lbl伝票番号.Text = If(String.IsNullOrEmpty(gstr内部連番名), "内部連番", gstr内部連番名)
            Else
                lbl伝票番号.Text = "伝票番号"
            End If
            With dgvDENP
                .Columns("REGNO").Visible = Not bln受注
                .Columns("DENP").Visible = Not bln受注
                .Columns("SEQ").Visible = bln受注
                .Columns("NIBSEQ1").Visible = (Not bln受注) AndAlso gbln内部連番
                .Columns("NIBSEQ1").HeaderText = lbl伝票番号.Text
                .DataSource = Nothing
            End With

            Return MyBase.ShowDialog()
        End Function

        Protected Overrides Sub OnVisibleChanged(ByVal e As EventArgs)
            MyBase.OnVisibleChanged(e)
            ' Load (呼出し側が gintInInitSearch を変える) の後で初期検索する
            If Me.Visible AndAlso mblnInitPending AndAlso Me.IsHandleCreated Then
                Me.BeginInvoke(New MethodInvoker(AddressOf subInitSearch))
            End If
        End Sub

        Private Sub subInitSearch()
            If Not mblnInitPending Then Exit Sub
            mblnInitPending = False
            If gintInInitSearch = 1 Then
                subSearch()
            Else
                txt伝票番号.Focus()
            End If
        End Sub

        Protected Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean
            Select Case keyData
                Case Keys.Escape
                    Me.Close()
                    Return True
                Case Keys.F11
                    subSearch()
                    Return True
                Case Keys.Enter
                    If dgvDENP.ContainsFocus OrElse btn選択.Focused Then
                        subPick()
                    ElseIf btn戻る.Focused Then
                        Me.Close()
                    Else
                        subSearch()
                    End If
                    Return True
            End Select
            Return MyBase.ProcessCmdKey(msg, keyData)
        End Function

        Private Sub subSearch()
            Dim lst As List(Of DenpRow) = fncSearch()
            dgvDENP.DataSource = lst
            If lst.Count = 0 Then
                MessageBox.Show("該当する伝票はありません。", "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                txt伝票番号.Focus()
            Else
                dgvDENP.Focus()
            End If
        End Sub

        Private Function fncSearch() As List(Of DenpRow)
            Dim args As New List(Of Object)
            Dim strCond As String = ""
            Dim bln受注 As Boolean = (gintInDenpNo = 87)

            args.Add(gintInIKaisya)
            subAddWhere(strCond, args, "A.KUBN", txt区分.Text)
            subAddWhere(strCond, args, "A.TENPO", txt店舗.Text)
            subAddWhere(strCond, args, "A.S_DATE", txt処理日付.Text)
            subAddWhere(strCond, args, "A.DDATE", txt伝票日付.Text)
            subAddWhere(strCond, args, "A.TANTO", txt担当者.Text)
            subAddWhere(strCond, args, "A.KYAKU", txt顧客.Text)

            Dim sql As String
            If bln受注 Then
                subAddWhere(strCond, args, "A.SEQ", txt伝票番号.Text)
                ' "MIKE" は条件なしの印 (受注以外の検索で渡される)
                If Not String.IsNullOrWhiteSpace(gstrInWhere) AndAlso gstrInWhere.Trim <> "MIKE" Then
                    strCond &= " " & gstrInWhere & " "
                End If
                sql = "SELECT A.KUBN, A.TENPO, A.S_DATE, A.SEQ, A.SEQ AS DENP, A.DDATE, A.KYAKU, MAX(COALESCE(K.NM, '')) AS NM" &
                      " FROM JYTZM A LEFT JOIN KMF K ON K.KAISYA = A.KAISYA AND K.CCD = A.KYAKU" &
                      " WHERE A.KAISYA = @p0 AND A.DELDATE = 0" & strCond &
                      " GROUP BY A.KUBN, A.TENPO, A.S_DATE, A.SEQ, A.DDATE, A.KYAKU" &
                      " ORDER BY A.S_DATE DESC, A.SEQ DESC"
            Else
                subAddWhere(strCond, args, If(gbln内部連番, "A.NIBSEQ1", "A.DENP"), txt伝票番号.Text)
                sql = "SELECT A.KUBN, A.TENPO, A.S_DATE, A.REGNO, A.DDATE, A.DENP, A.KYAKU, MAX(A.NIBSEQ1) AS NIBSEQ1, MAX(COALESCE(K.NM, '')) AS NM" &
                      " FROM URTZM A LEFT JOIN KMF K ON K.KAISYA = A.KAISYA AND K.CCD = A.KYAKU" &
                      " WHERE A.KAISYA = @p0 AND A.DELDATE = 0" & strCond &
                      " GROUP BY A.KUBN, A.TENPO, A.S_DATE, A.REGNO, A.DDATE, A.DENP, A.KYAKU" &
                      " ORDER BY A.S_DATE DESC, A.DENP DESC"
            End If

            Return gobjCommDB.ExecuteQuery(Of DenpRow)(sql, args.ToArray).ToList
        End Function

        ''' <summary>空白・0・99999999 は条件なし</summary>
        Private Sub subAddWhere(ByRef strCond As String, ByVal args As List(Of Object), ByVal strColumn As String, ByVal strValue As String)
            Dim lngValue As Long
            If Not Long.TryParse(strValue.Replace("/", "").Trim, lngValue) Then Exit Sub
            If lngValue = 0 OrElse lngValue = C_NO_BOUND Then Exit Sub
            strCond &= " AND " & strColumn & " = @p" & args.Count
            args.Add(lngValue)
        End Sub

        Private Function fncCondText(ByVal lngValue As Long) As String
            If lngValue = 0 OrElse lngValue = C_NO_BOUND Then Return ""
            Return lngValue.ToString
        End Function

        Private Sub subPick()
            If dgvDENP.CurrentRow Is Nothing Then Exit Sub
            Dim row = TryCast(dgvDENP.CurrentRow.DataBoundItem, DenpRow)
            If row Is Nothing Then Exit Sub

            gintOut区分 = row.KUBN
            gintOut店舗 = row.TENPO
            gintOut処理日付 = row.S_DATE
            gintOut伝票日付 = row.DDATE
            gintOut伝票番号 = row.DENP
            gintOutレジ番号 = row.REGNO
            gintOut連番 = row.SEQ
            glngOut顧客 = row.KYAKU
            gblnOutFlag = True
            Me.DialogResult = DialogResult.OK
        End Sub

    End Class

End Namespace
