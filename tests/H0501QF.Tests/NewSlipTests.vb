Imports Xunit
Imports clsQFLA

''' <summary>
''' Each test opens its form through StartForm, which reloads the sample database, so the rows
''' written here don't carry over to other tests.
''' </summary>
Public Class NewSlipTests
    ''' <summary>F6, header with customer and dates, Enter on 伝票番号 (0 = draw a number).</summary>
    Private Function OpenNewSlip(ByVal kyaku As String, Optional ByVal sDate As String = "2026/12/15", Optional ByVal denp As String = "0") As frmH0501QF
        ' The order matters: F新規 first switches to new mode, then the header is filled in field
        ' order. Enter on txtDenp comes last and checks the whole header; only an accepted header
        ' opens the grid, as the refusal test shows.
        Dim frm = StartForm()
        Fkey(frm, F新規)
        Enter(frm.txt顧客, kyaku)
        Enter(frm.txtS_DATE, sDate)
        Enter(frm.txtDDate, sDate)
        Enter(frm.txtDenp, denp)
        Return frm
    End Function

    Private Function Line(ByVal frm As frmH0501QF, ByVal row As Integer) As DetailInputViewModel
        ' Reads the view model bound to the row, so assertions see the values the form computed
        ' rather than the text shown in the cell.
        Return CType(frm.DetailInputView.Rows(row).DataBoundItem, DetailInputViewModel)
    End Function

    <Fact>
    Public Sub New_slip_by_JAN_and_品番_with_a_discount_is_saved_with_its_lines_and_tax()
        Using frm = OpenNewSlip("1001")
            Dim g = frm.DetailInputView, t = frm.Template1
            Dim denp = frm.DenpNo
            Assert.Equal("株式会社みどり商店", frm.lbl顧客NM.Text)
            ' Once the header is accepted, the customer field is locked. In the refused case it
            ' stays enabled.
            Assert.False(frm.txt顧客.Enabled)
            ' 区分 1 by JAN: price and rate from the master, quantity → line amount
            EnterCell(g, 0, t.Kubn.CellIndex, "1")
            Assert.Equal(t.Jan.CellIndex, g.CurrentCellPosition.CellIndex)
            EnterCell(g, 0, t.Jan.CellIndex, "4900000000016")
            Assert.Equal("ポロシャツ 白 M", Line(frm, 0).SyohnNm)
            Assert.Equal(2000D, Line(frm, 0).Urkin)
            Assert.Equal(50D, Line(frm, 0).Kakeritu)
            EnterCell(g, 0, t.Kosu.CellIndex, "3")
            ' The line amount is quantity times the master price: 3 × 2000 = 6000.
            Assert.Equal(6000D, Line(frm, 0).Urkei)
            ' by 品番 (区分 left 0, JAN empty → 品番): one match loads it, and the cell shows its 品番
            EnterCell(g, 1, t.Kubn.CellIndex, "0")
            EnterCell(g, 1, t.Jan.CellIndex, "")
            ' With 区分 0 and an empty JAN, the cursor skips to 品番.
            Assert.Equal(t.Hinban.CellIndex, g.CurrentCellPosition.CellIndex)
            EnterCell(g, 1, t.Hinban.CellIndex, "B2")
            ' The partial 品番 "B2" has a single match, so that product is loaded and the cell is
            ' rewritten with its full 品番.
            Assert.Equal(4900000000030L, Line(frm, 1).Jan)
            Assert.Equal("B200", Line(frm, 1).Hinban)
            EnterCell(g, 1, t.Kosu.CellIndex, "2")
            ' several matches open frm品番選択; the second (JAN …023, 品番 A100 here) is picked
            Scalar("UPDATE SYOHN SET HINBAN = 'A100' WHERE JAN = 4900000000023")
            ' choices stays at −1 if the chooser never opens, so the later check of 2 also proves
            ' it appeared.
            Dim choices = -1, opened = 0
            OnDialog = Function(f)
                           ' Any other dialog is cancelled and counted as answered, so it cannot
                           ' block the grid input.
                           If TypeOf f IsNot frm品番選択 Then f.DialogResult = DialogResult.Cancel : Return True
                           opened += 1
                           ' dgvHinban and btnOK are non-public fields of frm品番選択, reached by
                           ' reflection.
                           Dim fld = Function(n As String) f.GetType.GetField(n, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(f)
                           Dim dgv = CType(fld("dgvHinban"), DataGridView)
                           choices = dgv.RowCount
                           dgv.CurrentCell = dgv.Rows(1).Cells(0)
                           CType(fld("btnOK"), Button).PerformClick()
                           Return True
                       End Function
            EnterCell(g, 2, t.Kubn.CellIndex, "0")
            EnterCell(g, 2, t.Jan.CellIndex, "")
            EnterCell(g, 2, t.Hinban.CellIndex, "A100")
            Assert.Equal(2, choices)
            Assert.Equal(4900000000023L, Line(frm, 2).Jan)
            EnterCell(g, 2, t.Kosu.CellIndex, "1")
            ' leaving that 品番 unchanged opens no second choice and keeps the quantity
            EnterCell(g, 2, t.Hinban.CellIndex, "A100")
            Assert.Equal(1, opened)
            Assert.Equal(1D, Line(frm, 2).Kosu)
            ' a 内税 product (C300, price incl. tax) and a discount line (区分 4 → 売価)
            EnterCell(g, 3, t.Kubn.CellIndex, "1")
            EnterCell(g, 3, t.Jan.CellIndex, "4900000000047")
            EnterCell(g, 3, t.Kosu.CellIndex, "1")
            EnterCell(g, 4, t.Kubn.CellIndex, "4")
            ' 区分 4 sends the cursor to the price cell, and the entered 500 becomes a line amount
            ' of −500.
            Assert.Equal(t.Urkin.CellIndex, g.CurrentCellPosition.CellIndex)
            EnterCell(g, 4, t.Urkin.CellIndex, "500")
            Assert.Equal(-500D, Line(frm, 4).Urkei)
            ' totals: 8800 = 6000 + 200 + 2000 + 1100 − 500; 外税 10% of 7700 = 770
            Assert.Equal("8,800", frm.lblTURkei.Text)
            Assert.Equal("770", frm.lblTtax.Text)
            Assert.Equal("9,570", frm.lblTotal.Text)
            ' Five filled lines count as valid data; the trailing blank line does not.
            Assert.Equal(5, frm.ValidData.Count)

            Fkey(frm, F実行)
            ' {denp,6} right-aligns the drawn number in six characters, as the message does.
            Assert.Equal($"伝票番号 : {denp,6} を新規登録しました。", frm.CntFP.mcntFPstrMsg)
            ' Shared clause: only this slip's rows whose DELDATE is 0.
            Dim w = $" FROM URTZM WHERE DENP = {denp} AND DELDATE = 0"
            Assert.Equal("1,2,3,4,5", CStr(Scalar("SELECT GROUP_CONCAT(GYO ORDER BY GYO)" & w)))
            ' Each entry is JAN:quantity:URKEN in line order. The discount is stored with JAN 0
            ' and quantity 0. The 内税 line is stored as 1000, its 1100 less the 100 tax.
            Assert.Equal("4900000000016:3:6000,4900000000030:2:200,4900000000023:1:2000,4900000000047:1:1000,0:0:-500",
                         CStr(Scalar("SELECT GROUP_CONCAT(CONCAT(JAN,':',ROUND(KOSU),':',ROUND(URKEN)) ORDER BY GYO)" & w)))
            Assert.Equal(1001L, CLng(Scalar("SELECT MIN(KYAKU)" & w)))
            ' line taxes add up to the slip tax: 外税 770, 内税 100 (1100 × 10/110)
            Assert.Equal(770D, CDec(Scalar("SELECT SUM(URKES - URKEN)" & w & " AND TAXKUBN = 0")))
            Assert.Equal(100D, CDec(Scalar("SELECT SUM(URKES - URKEN)" & w & " AND TAXKUBN = 1")))
            ' JUTZT keys the product names by SEQ equal to the slip number; only the first two
            ' lines are compared.
            Assert.Equal("ポロシャツ 白 M,ボールペン 黒",
                         CStr(Scalar($"SELECT GROUP_CONCAT(SNM ORDER BY GYO) FROM JUTZT WHERE SEQ = {denp} AND GYO <= 2")))
        End Using
    End Sub

    <Fact>
    Public Sub Refusals_existing_slip_unknown_JAN_missing_header_field()
        ' Three separate forms, one per refusal, so each starts from a fresh database.
        Using frm = OpenNewSlip("1001")
            Dim g = frm.DetailInputView, t = frm.Template1
            EnterCell(g, 0, t.Kubn.CellIndex, "1")
            EnterCell(g, 0, t.Jan.CellIndex, "4900000000999")
            ' An unknown JAN is reported in the function-key panel's message; the cursor stays on
            ' the JAN cell and the line's JAN remains 0.
            Assert.Equal("商品 未登録", frm.CntFP.mcntFPstrMsg)
            Assert.Equal(t.Jan.CellIndex, g.CurrentCellPosition.CellIndex)
            Assert.Equal(0L, CType(g.Rows(0).DataBoundItem, DetailInputViewModel).Jan)
        End Using
        ' slip 900 of 2026/12/01 is stored: the header stays open
        Using frm = OpenNewSlip("1001", "2026/12/01", "900")
            ' Joining with "|" makes any second message show up in the failure text.
            Assert.Equal("既にこの伝票はあります。 処理を中止します。", String.Join("|", Messages))
            Assert.True(frm.txt顧客.Enabled)
            Assert.Equal(0, frm.DetailInputView.RowCount)
        End Using
        Using frm = StartForm()
            Fkey(frm, F新規)
            ' An emptied staff field leaves the header incomplete. The reported field's name
            ' varies, so only the message's ending is checked.
            Enter(frm.txtTanto, "")
            Enter(frm.txtDenp, "0")
            Assert.Contains(Messages, Function(m) m.EndsWith("の入力がありません"))
            Assert.Equal(0, frm.DetailInputView.RowCount)
        End Using
    End Sub

    <Fact>
    Public Sub Grid_line_keys_F9_F8_Delete_and_routing_by_区分()
        Using frm = OpenNewSlip("1001")
            Dim g = frm.DetailInputView, t = frm.Template1
            ' The grid is bound to this BindingList. Assert.Same on its items shows that inserts
            ' and removals shift the same objects rather than copies.
            Dim lines = CType(g.DataSource, ComponentModel.BindingList(Of DetailInputViewModel))
            ' 区分 9 → 商品名, 区分 4 → 売価
            EnterCell(g, 0, t.Kubn.CellIndex, "9")
            Assert.Equal(New GrapeCity.Win.MultiRow.CellPosition(0, t.SyohnNm.CellIndex), g.CurrentCellPosition)
            EnterCell(g, 0, t.SyohnNm.CellIndex, "メモ")
            EnterCell(g, 1, t.Kubn.CellIndex, "4")
            Assert.Equal(New GrapeCity.Win.MultiRow.CellPosition(1, t.Urkin.CellIndex), g.CurrentCellPosition)
            EnterCell(g, 1, t.Urkin.CellIndex, "300")
            ' Two filled lines plus the trailing blank line give three rows.
            Assert.Equal(3, g.RowCount)
            Dim memo = lines(0), disc = lines(1)
            ' F9 on 区分 of line 2 inserts a blank line above it
            g.CurrentCellPosition = New GrapeCity.Win.MultiRow.CellPosition(1, t.Kubn.CellIndex)
            ' BeginEdit creates the editing control, which is where the form handles F9, F8 and
            ' Delete.
            g.BeginEdit(True)
            Press(g.EditingControl, Keys.F9)
            Assert.Equal(4, g.RowCount)
            Assert.Same(disc, lines(2))
            Assert.Equal(0, lines(1).Kubn)
            ' F8 removes it again; F8 on the last, empty line does nothing
            Press(g.EditingControl, Keys.F8)
            Assert.Equal(3, g.RowCount)
            Assert.Same(disc, lines(1))
            ' The edit is cancelled before the cursor moves, then a new edit is begun on the
            ' target cell.
            g.CancelEdit()
            g.CurrentCellPosition = New GrapeCity.Win.MultiRow.CellPosition(2, t.Kubn.CellIndex)
            g.BeginEdit(True)
            ' Row 2 is the trailing empty line; F8 there must leave the count at 3.
            Press(g.EditingControl, Keys.F8)
            Assert.Equal(3, g.RowCount)
            ' Delete on 区分 clears the memo line
            g.CancelEdit()
            g.CurrentCellPosition = New GrapeCity.Win.MultiRow.CellPosition(0, t.Kubn.CellIndex)
            g.BeginEdit(True)
            Press(g.EditingControl, Keys.Delete)
            ' Delete blanks the memo line in place: the object is still bound, and only the
            ' discount remains valid data.
            Assert.Equal(0, memo.Kubn)
            Assert.Equal("", memo.SyohnNm)
            Assert.Equal(1, frm.ValidData.Count)
        End Using
    End Sub

    <Fact>
    Public Sub Rounding_tax_by_date_and_totals()
        Dim r As New Rounding
        ' The third argument picks the mode. With 0 digits, mode 1 rounds away from zero (12.1 →
        ' 13), mode 2 rounds halves away from zero (12.5 → 13) and mode 3 cuts (12.9 → 12). Mode 0
        ' with 2 digits gives 1.235 → 1.24.
        Assert.Equal(13D, r.Round(12.1D, 0, 1))
        Assert.Equal(-13D, r.Round(-12.1D, 0, 1))
        Assert.Equal(13D, r.Round(12.5D, 0, 2))
        Assert.Equal(-13D, r.Round(-12.5D, 0, 2))
        Assert.Equal(12D, r.Round(12.9D, 0, 3))
        Assert.Equal(-12D, r.Round(-12.9D, 0, 3))
        Assert.Equal(1.24D, r.Round(1.235D, 2, 0))
        Using frm = StartForm()
            ' 8% before 2019/10/01, 10% from then
            Assert.Equal(108D, New TaxCalculator(gobjCommDB, 2, 20190930).GetPriceWithTax(100D, 10))
            Assert.Equal(110D, New TaxCalculator(gobjCommDB, 2, 20191001).GetPriceWithTax(100D, 10))
            ' The inverse of GetPriceWithTax: 110 with tax gives 100 without.
            Assert.Equal(100D, New TaxCalculator(gobjCommDB, 2, 20191001).GetPriceWithoutTax(110D, 10))
            Assert.Equal(5000D, New TaxCalculator(gobjCommDB, 2, 20191001).GetPriceWithTax(5000D, 30))  ' 非課税 department
            ' 外税 1005 + 100 − 100 (discount), 内税 1100, a memo line that does not count toward tax
            Dim mk = Function(k As Integer, tx As Integer, urkei As Decimal) New DetailInputViewModel With {.Kubn = k, .TaxKubn = tx, .Urkei = urkei, .Kosu = 1, .Dkin = 0}
            Dim lst As New List(Of DetailInputViewModel) From {mk(1, 0, 1005), mk(5, 0, 100), mk(4, 0, -100), mk(1, 1, 1100), mk(9, 0, 0)}
            ' Trace: the subtotal is 1005 + 100 − 100 + 1100 + 0 = 2105, and the 外税 part is 1005 +
            ' 100 − 100 = 1005. Its 10% tax is added, 2105 + 100 = 2205, while the 内税 100 is
            ' already inside the 1100.
            Dim c As New TotalCalculator(lst, New TaxCalculator(gobjCommDB, 3, 20261215))
            Assert.Equal(2105D, c.SubtotalAmount)
            Assert.Equal(1005D, c.ExcludedAmount)
            Assert.Equal(100D, c.ExcludingTax)      ' 100.5 cut
            Assert.Equal(1100D, c.IncludedAmount)
            Assert.Equal(100D, c.IncludingTax)
            Assert.Equal(2205D, c.TotalAmount)
        End Using
    End Sub
End Class
