' Replacement for the maker's function-key panel control (not available): twelve buttons F1–F12
' (F13–F24 while Shift is held) labelled and coloured from the arrays, and a message line.
Namespace cntFkeyPanel

    Public Class cntFkeyPanel
        Inherits UserControl

        ''' <summary>キー番号 1..24 が押された（使用可のキーのみ）</summary>
        Public Event cntFkey_Down(ByVal e As Integer)
        ''' <summary>ボタンにマウスが入った(True)／出た(False)、キー番号 1..24</summary>
        Public Event cntFkey_Mouse(ByVal e As Boolean, ByVal intI As Integer)

        ' 添字 1..24 = F1..F24（0 は未使用）
        Public mcntFPintF_FUNC(24) As Boolean
        Public mcntFPstrL_NAME(24) As String
        Public mcntFPstrB_NAME(24) As String
        Public mcntFPcolBColor(24) As Color
        Public mcntFPcolFColor(24) As Color
        Public mcntFPstrMsg As String = ""

        Public btn01, btn02, btn03, btn04, btn05, btn06, btn07, btn08, btn09, btn10, btn11, btn12 As Button
        Private mbtnKey() As Button
        Private mlblMsg As Label
        ' 0: F1–F12 表示中、12: F13–F24 表示中
        Private mintShift As Integer = 0

        Public Sub New()
            mlblMsg = New Label With {.Dock = DockStyle.Top, .Height = 28, .BorderStyle = BorderStyle.Fixed3D,
                .TextAlign = ContentAlignment.MiddleLeft, .BackColor = Color.White, .ForeColor = Color.Blue,
                .Font = New Font("ＭＳ ゴシック", 12.0!)}
            Dim pnlKey As New Panel With {.Dock = DockStyle.Fill}
            mbtnKey = New Button(11) {}
            For i As Integer = 0 To 11
                Dim btn As New Button With {.Tag = i + 1, .Font = New Font("ＭＳ ゴシック", 11.0!), .TabStop = False,
                    .FlatStyle = FlatStyle.Standard, .UseVisualStyleBackColor = False}
                AddHandler btn.Click, AddressOf btnKey_Click
                AddHandler btn.MouseEnter, AddressOf btnKey_MouseEnter
                AddHandler btn.MouseLeave, AddressOf btnKey_MouseLeave
                mbtnKey(i) = btn
                pnlKey.Controls.Add(btn)
            Next
            AddHandler pnlKey.Resize, Sub() subLayout(pnlKey)
            btn01 = mbtnKey(0) : btn02 = mbtnKey(1) : btn03 = mbtnKey(2) : btn04 = mbtnKey(3)
            btn05 = mbtnKey(4) : btn06 = mbtnKey(5) : btn07 = mbtnKey(6) : btn08 = mbtnKey(7)
            btn09 = mbtnKey(8) : btn10 = mbtnKey(9) : btn11 = mbtnKey(10) : btn12 = mbtnKey(11)
            Controls.Add(pnlKey)
            Controls.Add(mlblMsg)
            mcntFP_Init()
        End Sub

        ''' <summary>配列を初期値に戻す（全キー使用不可）</summary>
        Public Sub mcntFP_Init()
            For i As Integer = 0 To 24
                mcntFPintF_FUNC(i) = False
                mcntFPstrL_NAME(i) = If(i = 0, "", "F" & ((i - 1) Mod 12 + 1).ToString)
                mcntFPstrB_NAME(i) = ""
                mcntFPcolBColor(i) = SystemColors.Control
                mcntFPcolFColor(i) = SystemColors.ControlText
            Next
            mcntFPstrMsg = ""
            mintShift = 0
            cntsubFP_Disp(1)
            cntsubFP_Disp(5)
        End Sub

        ''' <summary>1: F1–F12 表示、2: F13–F24 表示、5: メッセージ表示</summary>
        Public Sub cntsubFP_Disp(ByVal intMode As Integer)
            Select Case intMode
                Case 1, 2
                    mintShift = If(intMode = 2, 12, 0)
                    For i As Integer = 0 To 11
                        Dim n As Integer = i + 1 + mintShift
                        With mbtnKey(i)
                            .Text = mcntFPstrL_NAME(n) & vbCrLf & mcntFPstrB_NAME(n)
                            .BackColor = mcntFPcolBColor(n)
                            .ForeColor = mcntFPcolFColor(n)
                            .Enabled = mcntFPintF_FUNC(n)
                        End With
                    Next
                Case 5
                    mlblMsg.Text = mcntFPstrMsg
                    mlblMsg.Refresh()
            End Select
        End Sub

        ''' <summary>キー n（1..24）のボタンにフォーカス</summary>
        Public Sub cntsubFP_Focus(ByVal intKey As Integer)
            If intKey < 1 OrElse intKey > 24 Then Return
            mbtnKey((intKey - 1) Mod 12).Focus()
        End Sub

        ''' <summary>キーボードのファンクションキー（1..24）。Shift 表示中は +12</summary>
        Public Sub cntFkey_Down_Chk(ByVal intKey As Integer)
            If intKey < 1 OrElse intKey > 24 Then Return
            If intKey <= 12 Then intKey += mintShift
            subKeyDown(intKey)
        End Sub

        Private Sub subKeyDown(ByVal intKey As Integer)
            If mcntFPintF_FUNC(intKey) Then RaiseEvent cntFkey_Down(intKey)
        End Sub

        Private Sub btnKey_Click(ByVal sender As Object, ByVal e As EventArgs)
            subKeyDown(CInt(CType(sender, Button).Tag) + mintShift)
        End Sub

        Private Sub btnKey_MouseEnter(ByVal sender As Object, ByVal e As EventArgs)
            RaiseEvent cntFkey_Mouse(True, CInt(CType(sender, Button).Tag) + mintShift)
        End Sub

        Private Sub btnKey_MouseLeave(ByVal sender As Object, ByVal e As EventArgs)
            RaiseEvent cntFkey_Mouse(False, CInt(CType(sender, Button).Tag) + mintShift)
        End Sub

        ' 4 個ずつ 3 組に並べる
        Private Sub subLayout(ByVal pnl As Panel)
            Dim intGap As Integer = 12
            Dim intW As Integer = Math.Max(20, (pnl.ClientSize.Width - 8 - intGap * 2) \ 12)
            For i As Integer = 0 To 11
                mbtnKey(i).SetBounds(4 + i * intW + (i \ 4) * intGap, 2, intW - 2, Math.Max(20, pnl.ClientSize.Height - 4))
            Next
        End Sub

    End Class

End Namespace
