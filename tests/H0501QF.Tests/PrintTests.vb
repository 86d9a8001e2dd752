Imports System.Reflection
Imports Xunit

Public Class PrintTests
    ''' <summary>
    ''' Holds the preview's pages as captured by Answer. Nothing means no preview opened.
    ''' </summary>
    Private mlstPages As List(Of String)

    ''' <summary>Passwords and print settings answered; the preview's pages are kept and the preview closed.</summary>
    Private Function Answer(ByVal number As Integer, ByVal amounts As Boolean) As Func(Of Form, Boolean)
        ' Dialogs other than print settings and preview go to ChangeDeleteTests.Answer with
        ' "1234".
        Dim other = ChangeDeleteTests.Answer("1234")
        Return Function(f)
                   If TypeOf f Is Frm受注書類印刷QF.Frm印刷設定 Then
                       ' The first number box gets the starting slip number, and the first check
                       ' box decides whether amounts are printed.
                       Find(Of NumericUpDown)(f)(0).Value = number
                       Find(Of CheckBox)(f)(0).Checked = amounts
                       FindButton(f, "OK").PerformClick()
                       Return True
                   ElseIf f.GetType.Name = "FrmPreview" Then
                       ' The preview is matched by type name, and its non-public mlstPage field is
                       ' read before closing.
                       mlstPages = CType(f.GetType.GetField("mlstPage", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(f), List(Of String))
                       f.Close()
                       Return True
                   End If
                   Return other(f)
               End Function
    End Function

    Private Shared Sub LoadForChange(ByVal frm As frmH0501QF)
        Fkey(frm, F変更)
        Enter(frm.txtDenp, "900")
    End Sub

    <Fact>
    Public Sub F12_in_change_mode_previews_the_stored_slip_as_delivery_slips()
        Using frm = StartForm()
            OnDialog = Answer(501, True)
            LoadForChange(frm)
            ' The stored quantity becomes 3, so the line prints 3 × 2,000 = 6,000. With the 1,000
            ' line, the subtotal is 7,000 and the total with 10% tax is 7,700.
            EnterCell(frm.DetailInputView, 0, frm.Template1.Kosu.CellIndex, "3")
            Fkey(frm, F実行)
            ' Pumping gives the save, settings and preview time to run before the pages are
            ' checked.
            Pump(300)
            Assert.NotNull(mlstPages)
            Assert.Single(mlstPages)
            Dim page = mlstPages(0)
            Assert.Contains("納品書番号 : 501", page)
            Assert.Contains("伝票番号   : 900", page)
            Assert.Matches("ポロシャツ 白 M\s+3\s+2,000\s+6,000", page)
            Assert.Matches("ボールペン 黒\s+10\s+100\s+1,000", page)
            Assert.Matches("伝票小計\s+7,000", page)
            Assert.Matches("伝票合計\s+7,700", page)
        End Using
    End Sub

    <Fact>
    Public Sub F10_splits_long_slips_into_pages_and_leaves_amounts_out_when_asked()
        Using frm = StartForm()
            ' Nine more lines: eleven in all, two delivery slips.
            Scalar("CREATE TEMPORARY TABLE T AS SELECT * FROM URTZM WHERE DENP = 900 AND GYO = 2;" &
                   "CREATE TEMPORARY TABLE J AS SELECT * FROM JUTZT WHERE SEQ = 900 AND GYO = 2;" &
                   String.Concat(Enumerable.Range(3, 9).Select(Function(g) $"UPDATE T SET GYO = {g}; INSERT INTO URTZM SELECT * FROM T;" &
                                                                           $"UPDATE J SET GYO = {g}; INSERT INTO JUTZT SELECT * FROM J;")))
            OnDialog = Answer(10, False)
            LoadForChange(frm)
            Fkey(frm, F印刷)
            Pump(300)
            Assert.Equal(2, mlstPages.Count)
            Assert.Contains("納品書番号 : 10    頁 : 1", mlstPages(0))
            Assert.Contains("納品書番号 : 11    頁 : 2", mlstPages(1))
            Assert.Matches("(?m)^11\s+ボールペン 黒\s+10\r?$", mlstPages(1))
            Assert.DoesNotContain("金額", mlstPages(0))
            Assert.DoesNotContain("伝票合計", mlstPages(1))
            Assert.DoesNotContain("1,000", mlstPages(0))

            ' Cancel in the settings stops the print.
            mlstPages = Nothing
            OnDialog = Function(f)
                           If Not TypeOf f Is Frm受注書類印刷QF.Frm印刷設定 Then Return False
                           FindButton(f, "キャンセル").PerformClick()
                           Return True
                       End Function
            Fkey(frm, F印刷)
            Pump(300)
            Assert.Null(mlstPages)
        End Using
    End Sub

    <Fact>
    Public Sub Mode_1_previews_the_unified_slip_and_an_empty_one_not()
        Using frm = StartForm("1")
            OnDialog = Answer(1, True)
            Fkey(frm, F変更)
            ' Nothing loaded: the slip read back is empty and nothing is previewed.
            Fkey(frm, F印刷)
            Pump(300)
            Assert.Null(mlstPages)

            Enter(frm.txtDenp, "900")
            Fkey(frm, F実行)
            Pump(300)
            Assert.Single(mlstPages)
            Dim page = mlstPages(0)
            Assert.Contains("統一伝票", page)
            Assert.Contains("社CD     : 0123  ミドリショウテン", page)
            Assert.Contains("伝票番号 : 900", page)
            ' The unified slip prints the JAN before the name: 2 × 2,000 = 4,000. With the 1,000
            ' line that makes 5,000, and 10% tax gives the 5,500 total.
            Assert.Matches("4900000000016\s+ポロシャツ 白 M\s+2\s+2,000\s+4,000", page)
            Assert.Matches("合計\s+5,500", page)
        End Using
    End Sub
End Class
