Imports System.ComponentModel
Imports Xunit

Public Class ChangeDeleteTests
    ''' <summary>Answers the password dialog with the given number and the picker with the given row.</summary>
    Friend Shared Function Answer(ByVal pass As String, Optional ByVal pick As Integer = 0) As Func(Of Form, Boolean)
        ' Returns True for the three dialog types it acts on. It returns False for any other form,
        ' and also for the picker when the picker has no row at index pick.
        Return Function(f)
                   If TypeOf f Is FrmPassWard.frmPassW Then
                       ' The password is typed into the dialog's first TextBox. Nothing else on
                       ' the form is checked, so this relies on that box being the only or first
                       ' one.
                       Find(Of TextBox)(f)(0).Text = pass
                       ' Clicked after this tick, so the watcher can answer a refusal's message box.
                       f.BeginInvoke(Sub()
                                         FindButton(f, "OK").PerformClick()
                                         ' If OK did not end the dialog with DialogResult.Yes, the
                                         ' dialog treats the password as refused, and Cancel is
                                         ' clicked so the dialog closes instead of staying open.
                                         If f.DialogResult <> DialogResult.Yes Then FindButton(f, "キャンセル").PerformClick()
                                     End Sub)
                       Return True
                   ElseIf TypeOf f Is frmDENP_GET.mFrmDENP_GET Then
                       Dim dgv = Find(Of DataGridView)(f)(0)
                       ' An empty grid is filled by clicking search first. Only after that are the
                       ' rows compared with pick.
                       If dgv.Rows.Count = 0 Then FindButton(f, "検索(F11)").PerformClick()
                       If dgv.Rows.Count <= pick Then Return False
                       ' Setting the current cell on the DENP column of row pick is what decides
                       ' which slip the select button returns.
                       dgv.CurrentCell = dgv.Rows(pick).Cells("DENP")
                       FindButton(f, "選択(Enter)").PerformClick()
                       Return True
                   ElseIf TypeOf f Is Frm受注書類印刷QF.Frm印刷設定 Then
                       ' The print settings dialog is always cancelled, so no test ever goes on to
                       ' printing.
                       f.DialogResult = DialogResult.Cancel
                       Return True
                   End If
                   Return False
               End Function
    End Function

    Friend Shared Function Lines(ByVal frm As frmH0501QF) As BindingList(Of DetailInputViewModel)
        ' CType throws InvalidCastException if the grid's DataSource is not this BindingList type.
        Return CType(frm.DetailInputView.DataSource, BindingList(Of DetailInputViewModel))
    End Function

    Private Shared Function History900() As Integer
        ' Counts the history rows of slip 900 that HistoryDao.Find returns for these arguments.
        ' The delete test reads it before and after F12.
        Return (New HistoryDao(gobjCommDB)).Find(1001, 0, 99999999).Count(Function(h) h.DENP = 900)
    End Function

    <Fact>
    Public Sub F7_loads_slip_900_a_quantity_is_changed_and_F12_stores_it()
        Using frm = StartForm()
            OnDialog = Answer("1234")
            Fkey(frm, F変更)
            Assert.Equal(処理Mode.変更, genmMode)
            Enter(frm.txtDenp, "900")
            Assert.Equal({4900000000016L, 4900000000030L}, Lines(frm).Where(Function(l) l.Jan <> 0).Select(Function(l) l.Jan))
            Assert.Equal(2D, Lines(frm)(0).Kosu)
            EnterCell(frm.DetailInputView, 0, frm.Template1.Kosu.CellIndex, "3")
            Assert.Equal(6000D, Lines(frm)(0).Urkei)
            Fkey(frm, F実行)
            Assert.Empty(Messages)
            Assert.Equal(3D, CDec(Scalar("SELECT KOSU FROM URTZM WHERE DENP = 900 AND GYO = 1 AND DELDATE = 0")))
            Assert.Equal(6000D, CDec(Scalar("SELECT URKEN FROM URTZM WHERE DENP = 900 AND GYO = 1 AND DELDATE = 0")))
            Assert.Equal(7000D, CDec(Scalar("SELECT SUM(URKEN) FROM URTZM WHERE DENP = 900 AND DELDATE = 0")))
            Assert.Equal(7000D, CDec(Scalar("SELECT MAX(KEI) FROM URTZM WHERE DENP = 900 AND DELDATE = 0")))
            ' The name table keeps exactly one row per stored line, so two lines give two rows.
            Assert.Equal(2L, CLng(Scalar("SELECT COUNT(*) FROM JUTZT WHERE SEQ = 900")))
        End Using
    End Sub

    <Fact>
    Public Sub F8_loads_slip_900_and_F12_deletes_it()
        Using frm = StartForm()
            Assert.NotEqual(0, History900())
            OnDialog = Answer("1234")
            Fkey(frm, F削除)
            Assert.Equal(処理Mode.削除, genmMode)
            Enter(frm.txtDenp, "900")
            Assert.Equal(2D, Lines(frm)(0).Kosu)
            Fkey(frm, F実行)
            ' GetDenpList skips rows whose DELDATE is not 0. An empty list therefore shows that
            ' every row of slip 900 is flagged.
            Assert.Empty((New clsQFLA.UriageService(gobjCommDB)).GetDenpList(900))
            Assert.Equal(0, History900())
            ' MIN(DELDATE) being non-zero means the rows still exist, each carrying a delete date.
            ' They are flagged, not removed.
            Assert.NotEqual(0L, CLng(Scalar("SELECT MIN(DELDATE) FROM URTZM WHERE DENP = 900")))
        End Using
    End Sub

    <Fact>
    Public Sub Wrong_password_keeps_the_mode_and_an_unknown_number_is_refused()
        Using frm = StartForm()
            OnDialog = Answer("9999")
            Fkey(frm, F変更)
            ' After a refused password, both F7 and F8 leave the mode at 新規. The next assert
            ' expects one refusal message per key.
            Assert.Equal(処理Mode.新規, genmMode)
            Fkey(frm, F削除)
            Assert.Equal(処理Mode.新規, genmMode)
            Assert.Equal(2, Messages.Where(Function(m) m.Contains("パスワードが違います")).Count)

            Messages.Clear()
            OnDialog = Answer("1234")
            Fkey(frm, F変更)
            Enter(frm.txtDenp, "12345")
            Assert.Contains(Messages, Function(m) m.Contains("この売上伝票はありません。"))
            Assert.Empty(Lines(frm).Where(Function(l) l.Jan <> 0))
        End Using
    End Sub

    <Fact>
    Public Sub Several_slips_with_one_number_go_through_the_picker_and_F11_searches()
        Using frm = StartForm()
            ' A second slip 900 on another day.
            Scalar("CREATE TEMPORARY TABLE T AS SELECT * FROM URTZM WHERE DENP = 900; UPDATE T SET S_DATE = 20261202, DDATE = 20261202, KYAKU = 1002, CCD = 1002;" &
                   " UPDATE T SET KOSU = 7 WHERE GYO = 1; INSERT INTO URTZM SELECT * FROM T")
            OnDialog = Answer("1234", 0)
            Fkey(frm, F変更)
            Enter(frm.txtDenp, "900")
            ' Picker row 0 is the 20261202 copy, which the date and the quantity 7 confirm.
            Assert.Equal(20261202, frm.SDate)
            Assert.Equal(7D, Lines(frm)(0).Kosu)

            ' F11 in change mode lists the stored slips (newest first); the second row is slip 900 of 12/01.
            Fkey(frm, F中止)
            ' After aborting, picker row 1 is chosen, which loads the original 20261201 slip with
            ' quantity 2.
            OnDialog = Answer("1234", 1)
            Fkey(frm, F変更)
            Fkey(frm, F検索)
            Assert.Equal(900, frm.DenpNo)
            Assert.Equal(20261201, frm.SDate)
            Assert.Equal(2D, Lines(frm)(0).Kosu)
        End Using
    End Sub

    <Fact>
    Public Sub Mode_1_loads_a_slip_by_its_internal_number()
        Using frm = StartForm("1")
            ' Every row of slip 900 gets internal number 4711, so entering 4711 must load slip
            ' 900. Entering 4712 matches no row.
            Scalar("UPDATE URTZM SET NIBSEQ1 = 4711 WHERE DENP = 900")
            OnDialog = Answer("1234")
            Fkey(frm, F変更)
            Enter(frm.txtNibSeq1, "4711")
            Assert.Equal(900, frm.DenpNo)
            Assert.Equal(2D, Lines(frm)(0).Kosu)
            Enter(frm.txtNibSeq1, "4712")
            Assert.Contains(Messages, Function(m) m.Contains("この受注伝票はありません。"))
        End Using
    End Sub
End Class
