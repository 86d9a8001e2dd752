' Replacement for the maker's product selection dialog frmSYOHN_SELECT (not available): searches the
' products of the company and store by name or 品番 and returns the JAN picked.
Imports clsCommDB
Imports clsQFLA.Extensions

Namespace frmSYOHN_SELECT

    Public Class mFrmSYOHN_SELECT
        Inherits Form

        Public Structure udtSYOHN
            Public lngCD As Long    ' JAN
        End Structure

        Public CommDB As mclsCommDB
        Public mintInKaisya As Integer
        Public mintInTENPO As Integer
        Public mblnMultiSelect As Boolean
        Public mbln初期表示 As Boolean
        Public mintSyohnTenpoLock As Integer
        Public mblnOutFlag As Boolean
        Public mudtOutSYOHN(0) As udtSYOHN

        Private txtKey As TextBox
        Private dgvSyohn As DataGridView

        Public Class SyohnRow
            Public Property JAN As Long
            Public Property HINBAN As String
            Public Property NM As String
            Public Property UKIN As Decimal
        End Class

        Public Sub New()
            Text = "商品選択"
            StartPosition = FormStartPosition.CenterScreen
            MaximizeBox = False
            MinimizeBox = False
            ClientSize = New Size(640, 460)
            Font = New Font("ＭＳ ゴシック", 11.25!)
            Dim pnlTop As New Panel With {.Dock = DockStyle.Top, .Height = 40}
            txtKey = New TextBox With {.Location = New Point(170, 8), .Size = New Size(300, 22), .ImeMode = ImeMode.On}
            Dim btnSearch As New Button With {.Text = "検索", .Location = New Point(480, 6), .Size = New Size(70, 28)}
            AddHandler btnSearch.Click, Sub() subSearch()
            pnlTop.Controls.AddRange(New Control() {New Label With {.Text = "商品名・品番:", .Location = New Point(8, 11), .AutoSize = True}, txtKey, btnSearch})
            Dim pnlBottom As New Panel With {.Dock = DockStyle.Bottom, .Height = 44}
            Dim btnOK As New Button With {.Text = "選択", .Location = New Point(420, 6), .Size = New Size(100, 32)}
            AddHandler btnOK.Click, Sub() subCommit()
            Dim btnClose As New Button With {.Text = "F1 戻る", .Location = New Point(530, 6), .Size = New Size(100, 32), .DialogResult = DialogResult.Cancel}
            pnlBottom.Controls.AddRange(New Control() {btnOK, btnClose})
            dgvSyohn = New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False,
                .AllowUserToDeleteRows = False, .SelectionMode = DataGridViewSelectionMode.FullRowSelect, .MultiSelect = False,
                .AutoGenerateColumns = False, .RowHeadersVisible = False}
            dgvSyohn.Columns.Add(New DataGridViewTextBoxColumn With {.HeaderText = "JAN", .DataPropertyName = "JAN", .Width = 140})
            dgvSyohn.Columns.Add(New DataGridViewTextBoxColumn With {.HeaderText = "品番", .DataPropertyName = "HINBAN", .Width = 130})
            dgvSyohn.Columns.Add(New DataGridViewTextBoxColumn With {.HeaderText = "商品名", .DataPropertyName = "NM", .AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill})
            dgvSyohn.Columns.Add(New DataGridViewTextBoxColumn With {.HeaderText = "売価", .DataPropertyName = "UKIN", .Width = 90,
                .DefaultCellStyle = New DataGridViewCellStyle With {.Format = "#,0", .Alignment = DataGridViewContentAlignment.MiddleRight}})
            AddHandler dgvSyohn.CellDoubleClick, Sub(s, e) If e.RowIndex >= 0 Then subCommit()
            Controls.AddRange(New Control() {dgvSyohn, pnlTop, pnlBottom})
            CancelButton = btnClose
            ActiveControl = txtKey
        End Sub

        Protected Overrides Sub OnLoad(ByVal e As EventArgs)
            MyBase.OnLoad(e)
            mblnOutFlag = False
            If mbln初期表示 Then subSearch()
        End Sub

        Protected Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean
            Select Case keyData
                Case Keys.F1
                    Close()
                    Return True
                Case Keys.Enter
                    If ActiveControl Is dgvSyohn Then
                        subCommit()
                        Return True
                    ElseIf ActiveControl Is txtKey Then
                        subSearch()
                        Return True
                    End If
            End Select
            Return MyBase.ProcessCmdKey(msg, keyData)
        End Function

        Private Sub subSearch()
            Dim strKey As String = "%" & txtKey.Text.Trim & "%"
            dgvSyohn.DataSource = CommDB.ExecuteQuery(Of SyohnRow)(
                "SELECT JAN, HINBAN, NM, UKIN FROM SYOHN WHERE KAISYA = @p0 AND TENPO = @p1 AND DELDATE = 0" &
                " AND (NM LIKE @p2 OR HINBAN LIKE @p2) ORDER BY HINBAN, JAN",
                mintInKaisya, mintInTENPO, strKey).ToList
            If dgvSyohn.Rows.Count > 0 Then
                dgvSyohn.Focus()
            Else
                MessageBox.Show("該当する商品はありません。", "確認", MessageBoxButtons.OK, MessageBoxIcon.Information)
                txtKey.Focus()
            End If
        End Sub

        Private Sub subCommit()
            If dgvSyohn.CurrentRow Is Nothing Then Return
            Dim row = TryCast(dgvSyohn.CurrentRow.DataBoundItem, SyohnRow)
            If row Is Nothing Then Return
            mudtOutSYOHN(0).lngCD = row.JAN
            mblnOutFlag = True
            DialogResult = DialogResult.OK
        End Sub

    End Class

End Namespace
