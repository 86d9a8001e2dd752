' Replacement for the maker's header panel control (not available): shows the title, program ID,
' version, store/terminal/staff captions and values, staff name and mode caption set in mcntHP_NAME.
Namespace cntHaedPanel

    Public Class cntHeadPanel
        Inherits UserControl

        ''' <summary>0:タイトル 1:PGMID 2:バージョン 3/4:店舗 5/6:端末 7/8:担当者 9:担当者名 10:処理区分</summary>
        Public mcntHP_NAME(10) As String

        Private mlblName(10) As Label

        Public Sub New()
            BackColor = Color.FromArgb(220, 230, 250)
            For i As Integer = 0 To 10
                mlblName(i) = New Label With {.AutoSize = False, .TextAlign = ContentAlignment.MiddleLeft,
                    .Font = New Font("ＭＳ ゴシック", 11.25!), .BackColor = Color.Transparent}
            Next
            Controls.AddRange(mlblName)
            With mlblName(0)
                .Font = New Font("ＭＳ ゴシック", 18.0!, FontStyle.Bold)
                .TextAlign = ContentAlignment.MiddleCenter
            End With
            With mlblName(10)
                .Font = New Font("ＭＳ ゴシック", 14.25!, FontStyle.Bold)
                .TextAlign = ContentAlignment.MiddleCenter
                .ForeColor = Color.White
                .BackColor = Color.SteelBlue
            End With
            For Each i As Integer In {3, 5, 7}
                mlblName(i).TextAlign = ContentAlignment.MiddleRight
            Next
            mcntHP_Init()
        End Sub

        Public Sub mcntHP_Init()
            For i As Integer = 0 To 10
                mcntHP_NAME(i) = ""
            Next
            mcntHP_Disp()
        End Sub

        Public Sub mcntHP_Disp()
            For i As Integer = 0 To 10
                mlblName(i).Text = mcntHP_NAME(i)
            Next
            mlblName(10).Visible = (mcntHP_NAME(10) <> "")
            Refresh()
        End Sub

        ' フォームの自動スケール後にも配置し直すため OnLayout で行う
        Protected Overrides Sub OnLayout(ByVal e As LayoutEventArgs)
            MyBase.OnLayout(e)
            Dim w As Integer = ClientSize.Width
            mlblName(1).SetBounds(6, 4, 150, 22)           ' PGMID
            mlblName(2).SetBounds(6, 28, 150, 22)          ' バージョン
            mlblName(0).SetBounds(160, 4, Math.Max(100, w - 520), 40)
            mlblName(10).SetBounds(160 + (Math.Max(100, w - 520) - 200) \ 2, 50, 200, 30)
            ' 右側：店舗・端末・担当者
            Dim x As Integer = w - 350
            mlblName(3).SetBounds(x, 4, 100, 22) : mlblName(4).SetBounds(x + 100, 4, 240, 22)
            mlblName(5).SetBounds(x, 28, 100, 22) : mlblName(6).SetBounds(x + 100, 28, 240, 22)
            mlblName(7).SetBounds(x, 52, 100, 22) : mlblName(8).SetBounds(x + 100, 52, 70, 22)
            mlblName(9).SetBounds(x + 170, 52, 170, 22)
        End Sub

    End Class

End Namespace
