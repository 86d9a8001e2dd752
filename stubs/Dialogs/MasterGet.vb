' Replacement for the maker's master search dialog frmMASTER_GET (not available): lists code and name of
' the company's stores (master 3) or staff (master 14), within the code range of the condition row, and
' returns the row picked.
Imports clsCommDB
Imports clsQFLA.Extensions
Imports MySqlConnector

Namespace frmMASTER_GET

    Public Class mfrmMASTER_GET
        Inherits Form

        Public mcnnMate As MySqlConnection
        Public mobjCmn As mclsCommDB

        ' 項目の表示順序（呼び出し側が設定するのみ）
        Public intDispSort_03, intDispSort_07, intDispSort_06, intDispSort_05, intDispSort_08, intDispSort_09,
               intDispSort_14, intDispSort_22, intDispSort_23, intDispSort_1308, intDispSort_1306, intDispSort_1303,
               intDispSort_10, intDispSort_04 As Integer

        Public mblnInCond1_Flag As Boolean
        Public mstrInCond1_Name As String = ""
        Public mlngInCond1_From As Long
        Public mlngInCond1_To As Long
        Public mblnInCond2_Flag As Boolean
        Public mstrInCond2_Name As String = ""
        Public mlngInCond2_From As Long
        Public mlngInCond2_To As Long
        Public mintInMaster As Integer
        Public mintInKaisya As Integer
        Public mintInMasterSub As Integer

        Public mblnOutFlag As Boolean
        Public mlngOutCD As Long
        Public mstrOutNM As String = ""

        Private pnlCond As Panel
        Private lblCond As Label
        Private txtFrom As TextBox
        Private txtTo As TextBox
        Private dgvMaster As DataGridView

        ''' <summary>製品バージョン（本 DLL の Version）。Mono の Control.ProductVersion は常に 1.0.0.0 なので自前で読む</summary>
        Public Shadows ReadOnly Property ProductVersion As String
            Get
                ' ProductVersion shadows Control.ProductVersion rather than overriding it, so this
                ' attribute lookup runs only through an mfrmMASTER_GET reference; read through a
                ' Control or Form variable, the base property's value is returned instead.
                Return CType(Attribute.GetCustomAttribute(GetType(mfrmMASTER_GET).Assembly,
                    GetType(Reflection.AssemblyInformationalVersionAttribute)), Reflection.AssemblyInformationalVersionAttribute).InformationalVersion
            End Get
        End Property

        Public Class MasterRow
            Public Property CD As Long
            Public Property NM As String
        End Class

        Public Sub New()
            StartPosition = FormStartPosition.CenterScreen
            MaximizeBox = False
            MinimizeBox = False
            ClientSize = New Size(440, 420)
            Font = New Font("ＭＳ ゴシック", 11.25!)
            pnlCond = New Panel With {.Dock = DockStyle.Top, .Height = 40}
            lblCond = New Label With {.Location = New Point(8, 11), .Size = New Size(90, 20), .TextAlign = ContentAlignment.MiddleRight}
            txtFrom = New TextBox With {.Location = New Point(100, 8), .Size = New Size(110, 22), .ImeMode = ImeMode.Disable}
            txtTo = New TextBox With {.Location = New Point(240, 8), .Size = New Size(110, 22), .ImeMode = ImeMode.Disable}
            Dim btnSearch As New Button With {.Text = "検索", .Location = New Point(358, 6), .Size = New Size(70, 28)}
            AddHandler btnSearch.Click, Sub() subSearch()
            pnlCond.Controls.AddRange(New Control() {lblCond, txtFrom, New Label With {.Text = "～", .Location = New Point(214, 11), .AutoSize = True}, txtTo, btnSearch})
            Dim pnlBottom As New Panel With {.Dock = DockStyle.Bottom, .Height = 44}
            Dim btnOK As New Button With {.Text = "選択", .Location = New Point(220, 6), .Size = New Size(100, 32)}
            AddHandler btnOK.Click, Sub() subCommit()
            Dim btnClose As New Button With {.Text = "F1 戻る", .Location = New Point(330, 6), .Size = New Size(100, 32), .DialogResult = DialogResult.Cancel}
            pnlBottom.Controls.AddRange(New Control() {btnOK, btnClose})
            dgvMaster = New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False,
                .AllowUserToDeleteRows = False, .SelectionMode = DataGridViewSelectionMode.FullRowSelect, .MultiSelect = False,
                .AutoGenerateColumns = False, .RowHeadersVisible = False}
            dgvMaster.Columns.Add(New DataGridViewTextBoxColumn With {.HeaderText = "コード", .DataPropertyName = "CD", .Width = 100,
                .DefaultCellStyle = New DataGridViewCellStyle With {.Alignment = DataGridViewContentAlignment.MiddleRight}})
            dgvMaster.Columns.Add(New DataGridViewTextBoxColumn With {.HeaderText = "名称", .DataPropertyName = "NM", .AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill})
            AddHandler dgvMaster.CellDoubleClick, Sub(s, e) If e.RowIndex >= 0 Then subCommit()
            Controls.AddRange(New Control() {dgvMaster, pnlCond, pnlBottom})
            CancelButton = btnClose
        End Sub

        ''' <summary>共有インスタンスを繰り返し表示するので、表示のたびに条件を取り直して検索する</summary>
        Protected Overrides Sub OnVisibleChanged(ByVal e As EventArgs)
            MyBase.OnVisibleChanged(e)
            If Not Visible Then Return
            mblnOutFlag = False
            mlngOutCD = 0
            mstrOutNM = ""
            Text = If(mintInMaster = 3, "店舗検索", If(mintInMaster = 14, "担当者検索", "マスタ検索"))
            pnlCond.Visible = mblnInCond1_Flag
            lblCond.Text = mstrInCond1_Name
            txtFrom.Text = mlngInCond1_From.ToString
            txtTo.Text = mlngInCond1_To.ToString
            subSearch()
        End Sub

        Protected Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean
            Select Case keyData
                Case Keys.F1
                    Close()
                    Return True
                Case Keys.Enter
                    If ActiveControl Is dgvMaster Then
                        subCommit()
                        Return True
                    ElseIf ActiveControl Is txtFrom OrElse ActiveControl Is txtTo Then
                        subSearch()
                        Return True
                    End If
            End Select
            Return MyBase.ProcessCmdKey(msg, keyData)
        End Function

        Private Sub subSearch()
            Dim strTable As String
            Select Case mintInMaster
                Case 3 : strTable = "TENPO"
                Case 14 : strTable = "TANTO"
                Case Else
                    dgvMaster.DataSource = New List(Of MasterRow)
                    Return
            End Select
            Dim strSQL As String = "SELECT CD, NM FROM " & strTable & " WHERE KAISYA = @p0"
            Dim lngFrom As Long = 0, lngTo As Long = Long.MaxValue
            If mblnInCond1_Flag Then
                If Not Long.TryParse(txtFrom.Text, lngFrom) Then lngFrom = mlngInCond1_From
                If Not Long.TryParse(txtTo.Text, lngTo) Then lngTo = mlngInCond1_To
            End If
            dgvMaster.DataSource = mobjCmn.ExecuteQuery(Of MasterRow)(strSQL & " AND CD BETWEEN @p1 AND @p2 ORDER BY CD",
                                                                        mintInKaisya, lngFrom, lngTo).ToList
            ActiveControl = dgvMaster
        End Sub

        Private Sub subCommit()
            If dgvMaster.CurrentRow Is Nothing Then Return
            Dim row = TryCast(dgvMaster.CurrentRow.DataBoundItem, MasterRow)
            If row Is Nothing Then Return
            mlngOutCD = row.CD
            mstrOutNM = row.NM
            mblnOutFlag = True
            DialogResult = DialogResult.OK
        End Sub

    End Class

End Namespace
