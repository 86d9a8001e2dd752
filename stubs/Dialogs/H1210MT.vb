' Replacement for the product master maintenance program H1210MT (another program, not available): a plain
' stand-in window that only shows the product (name, 品番, price) of the given store and JAN; no maintenance.
Imports clsCommDB
Imports clsQFLA.Extensions

Namespace H1210MT

    Public Class FrmH1210MT
        Inherits Form

        Public gintInTenpo As Integer
        Public glngInJan As Long

        Private mobjCommDB As mclsCommDB
        Private mlblInfo As Label

        Private Class SyohnRow
            Public Property HINBAN As String
            Public Property NM As String
            Public Property UKIN As Decimal
        End Class

        Public Sub New(ByVal objCommDB As mclsCommDB, ByVal strPGMID As String)
            mobjCommDB = objCommDB
            Text = "商品マスター（参照）"
            FormBorderStyle = FormBorderStyle.FixedDialog
            MaximizeBox = False
            MinimizeBox = False
            StartPosition = FormStartPosition.CenterScreen
            ClientSize = New Size(460, 200)
            KeyPreview = True
            Font = New Font("ＭＳ ゴシック", 11.25!)
            mlblInfo = New Label With {.Location = New Point(16, 16), .Size = New Size(428, 120)}
            Dim btnClose As New Button With {.Text = "F1 閉じる", .Location = New Point(330, 150), .Size = New Size(110, 32),
                                             .DialogResult = DialogResult.Cancel}
            Controls.AddRange(New Control() {mlblInfo, btnClose})
            AcceptButton = btnClose
            CancelButton = btnClose
        End Sub

        Protected Overrides Sub OnLoad(ByVal e As EventArgs)
            MyBase.OnLoad(e)
            Dim strHead As String = "店舗: " & gintInTenpo.ToString & vbCrLf & "JAN : " & glngInJan.ToString & vbCrLf
            If glngInJan = 0 Then
                mlblInfo.Text = strHead & vbCrLf & "商品の指定がありません。"
                Return
            End If
            Dim lst = mobjCommDB.ExecuteQuery(Of SyohnRow)(
                "SELECT HINBAN, NM, UKIN FROM SYOHN WHERE KAISYA = @p0 AND TENPO = @p1 AND JAN = @p2",
                CInt(mobjCommDB.Xml初期設定.Xml会社), gintInTenpo, glngInJan).ToList
            If lst.Count = 0 Then
                mlblInfo.Text = strHead & vbCrLf & "この商品はマスターにありません。"
            Else
                With lst(0)
                    mlblInfo.Text = strHead & "品番: " & .HINBAN & vbCrLf & "商品名: " & .NM & vbCrLf & "売価: " & .UKIN.ToString("#,0")
                End With
            End If
        End Sub

        Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
            If e.KeyCode = Keys.F1 Then
                Close()
                Return
            End If
            MyBase.OnKeyDown(e)
        End Sub

    End Class

End Namespace
