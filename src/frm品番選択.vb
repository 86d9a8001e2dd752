Imports clsQFLA

''' <summary>
''' 品番に当たる商品が複数の時の選択: 選ぶと DialogResult.OK と SelectedJan。
''' </summary>
Public Class frm品番選択
    Inherits Form

    ''' <summary>
    ''' _selectedJan stays 0 until subPick runs, so SelectedJan is meaningful only after
    ''' DialogResult.OK.
    ''' </summary>
    Private _selectedJan As Long
    Private ReadOnly dgvHinban As New DataGridView
    Private ReadOnly btnOK As New Button
    Private ReadOnly btn戻る As New Button

    Public ReadOnly Property SelectedJan As Long
        Get
            Return _selectedJan
        End Get
    End Property

    Public Sub New(ByVal lstHinban As List(Of HinbanDto))

        With Me
            .Text = "品番選択"
            .StartPosition = FormStartPosition.CenterParent
            .MinimizeBox = False
            .MaximizeBox = False
            .ShowInTaskbar = False
            .Size = New Size(720, 400)
        End With

        With dgvHinban
            .Dock = DockStyle.Fill
            .ReadOnly = True
            .AllowUserToAddRows = False
            .AllowUserToDeleteRows = False
            .MultiSelect = False
            .SelectionMode = DataGridViewSelectionMode.FullRowSelect
            .RowHeadersVisible = False
            ' The JAN column must stay at index 0, because subPick reads Cells(0).
            .Columns.Add("JAN", "JAN")
            .Columns.Add("HINBAN", "品番")
            .Columns.Add("NM", "品名")
            .Columns.Add("COLOR", "カラー")
            .Columns.Add("SSIZE", "サイズ")
            ' Only the first three columns get explicit widths; カラー and サイズ keep the default
            ' width.
            .Columns(0).Width = 130
            .Columns(1).Width = 120
            .Columns(2).Width = 240
            ' The DTO values are copied into an unbound grid once, so later changes to lstHinban
            ' do not appear.
            For Each d In lstHinban
                .Rows.Add(d.lngJAN, d.strHINBAN, d.strNM, d.strCOLOR, d.strSSIZE)
            Next
        End With

        Dim pnlBtn As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 40, .FlowDirection = FlowDirection.RightToLeft, .Padding = New Padding(4)}
        btn戻る.Text = "戻る(Esc)"
        btnOK.Text = "OK(Enter)"
        btn戻る.AutoSize = True
        btnOK.AutoSize = True
        pnlBtn.Controls.Add(btn戻る)
        pnlBtn.Controls.Add(btnOK)

        Me.Controls.Add(dgvHinban)
        Me.Controls.Add(pnlBtn)

        AddHandler btnOK.Click, Sub() subPick()
        AddHandler btn戻る.Click, Sub() Me.Close()
        AddHandler dgvHinban.CellDoubleClick, Sub(s, e) If e.RowIndex >= 0 Then subPick()
    End Sub

    ''' <summary>
    ''' Esc closes the form without a selection. Enter picks the current row unless btn戻る has focus.
    ''' Handling this here means the grid never receives Enter and cannot move down a row.
    ''' </summary>
    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean
        Select Case keyData
            Case Keys.Escape
                Me.Close()
                Return True
            Case Keys.Enter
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
        If dgvHinban.CurrentRow Is Nothing Then Exit Sub
        ' CLng converts the cell value that was filled from d.lngJAN.
        _selectedJan = CLng(dgvHinban.CurrentRow.Cells(0).Value)
        Me.DialogResult = DialogResult.OK
    End Sub

End Class
