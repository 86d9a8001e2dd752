Imports System.ComponentModel
Imports Xunit

''' <summary>Taking over an order (受注) and filling quantities from a shipment (出荷).</summary>
Public Class OrderShipmentTests
    ''' <summary>
    ''' Selects the sample order 501's lines. It is shared by Dekosu and by the update that marks
    ''' every line shipped.
    ''' </summary>
    Private Const SampleOrder As String = "WHERE KAISYA = 1 AND S_DATE = 20261210 AND TENPO = 1 AND SEQ = 501"

    Private Shared Function Lines(ByVal frm As frmH0501QF) As List(Of DetailInputViewModel)
        ' Drops rows whose 区分 is 0, such as the blank entry line, so the arrays compare only real
        ' lines.
        Return CType(frm.DetailInputView.DataSource, BindingList(Of DetailInputViewModel)).Where(Function(v) v.Kubn <> 0).ToList
    End Function

    Private Shared Function Kosus(ByVal frm As frmH0501QF) As Decimal()
        Return Lines(frm).Select(Function(v) v.Kosu).ToArray
    End Function

    Private Shared Function Dekosu() As String
        ' Shipped quantities per line in GYO order as a comma list. The cast to SIGNED keeps the
        ' values to whole numbers such as "10".
        Return CStr(Scalar("SELECT GROUP_CONCAT(CAST(DEKOSU AS SIGNED) ORDER BY GYO) FROM JYTZM " & SampleOrder))
    End Function

    ''' <summary>Picks the first row of a dialog's grid and clicks its 選択 button.</summary>
    Private Shared Function PickFirst(ByVal f As Form) As Boolean
        ' Returns False while the grid is empty, so the dialog is offered again on the next tick.
        ' The first visible cell is used because a DataGridView refuses a hidden cell as its
        ' current cell.
        Dim grid = AllControls(f).OfType(Of DataGridView).First
        If grid.Rows.Count = 0 Then Return False
        grid.CurrentCell = grid.Rows(0).Cells.Cast(Of DataGridViewCell).First(Function(c) c.Visible)
        AllControls(f).OfType(Of Button).First(Function(b) b.Text.StartsWith("選択")).PerformClick()
        Return True
    End Function

    Private Shared Function AllControls(ByVal ctl As Control) As IEnumerable(Of Control)
        ' Flattens the control tree depth-first, with each parent before its children.
        Return ctl.Controls.Cast(Of Control).SelectMany(Function(c) {c}.Concat(AllControls(c)))
    End Function

    <Fact>
    Public Sub Order_number_takes_over_the_open_lines_and_saving_writes_the_shipped_quantity_back()
        Using frm = StartForm()
            frm.txtDENP_出荷.Visible = False       ' a screen without the shipment field keeps the open quantities
            Enter(frm.txt受注SEQ, "501")
            Assert.Empty(Messages)
            Assert.Equal(1001L, frm.Kyaku)
            Assert.Equal({6D, 5D, 20D, 0D}, Kosus(frm))
            ' the user lowers line 3 to 8 in the grid
            EditCell(frm, 2, "Kosu", "8")
            Assert.Equal({6D, 5D, 8D, 0D}, Kosus(frm))
            OnDialog = Function(f)
                           ' The only dialog after the save here is the print settings, which is
                           ' cancelled.
                           f.DialogResult = DialogResult.Cancel      ' print settings after the save
                           Return True
                       End Function
            Fkey(frm, F実行)
            Assert.Equal("10,5,8,0", Dekosu())
            Enter(frm.txt受注SEQ, "501")
            Assert.Equal({0D, 0D, 12D, 0D}, Kosus(frm))
        End Using
    End Sub

    <Fact>
    Public Sub Order_number_refuses_unknown_and_fully_shipped_orders()
        Using frm = StartForm()
            Enter(frm.txt受注SEQ, "999")
            Assert.Equal({"この受注伝票はありません。"}, Messages)
            Assert.Empty(Lines(frm))
            Messages.Clear()
            ' Setting DEKOSU to KOSU leaves every line of order 501 fully shipped.
            Scalar("UPDATE JYTZM SET DEKOSU = KOSU " & SampleOrder)
            Enter(frm.txt受注SEQ, "501")
            Assert.Equal({"この受注伝票の明細行はありません。"}, Messages)
            Assert.Empty(Lines(frm))
        End Using
    End Sub

    <Fact>
    Public Sub F11_in_new_mode_takes_over_the_order_picked_in_the_slip_search()
        Using frm = StartForm()
            Dim title As String = Nothing
            OnDialog = Function(f)
                           title = f.Text
                           Return PickFirst(f)
                       End Function
            Fkey(frm, F検索)
            Assert.Equal("受注伝票検索", title)
            Assert.Equal(501, frm.ReceiveSeqNo)
            Assert.Equal(1001L, frm.Kyaku)
            Assert.Equal(4, Lines(frm).Count)
        End Using
    End Sub

    <Fact>
    Public Sub Shipment_number_fills_the_quantities_by_JAN_and_is_taken_over_by_the_save()
        Using frm = StartForm()
            Enter(frm.txt受注SEQ, "501")
            ' With the shipment field visible, the taken-over lines start at quantity 0 and wait
            ' for a shipment.
            Assert.Equal({0D, 0D, 0D, 0D}, Kosus(frm))      ' the shipment gives the quantities
            Enter(frm.txtDENP_出荷, "7001")
            Assert.Empty(Messages)
            Assert.Equal({6D, 5D, 0D, 0D}, Kosus(frm))
            ' Quantities are matched by JAN. Each line amount is quantity times price, 6 × 2000
            ' and 5 × 2000, for a total of 22,000.
            Assert.Equal({12000D, 10000D, 0D, 0D}, Lines(frm).Select(Function(v) v.Urkei).ToArray)
            Assert.Equal("22,000", frm.lblTURkei.Text)
            OnDialog = Function(f)
                           f.DialogResult = DialogResult.Cancel
                           Return True
                       End Function
            Fkey(frm, F実行)
            Assert.Equal("10,5,0,0", Dekosu())
            Assert.Equal(22000D, CDec(Scalar("SELECT MAX(KEI) FROM URTZM WHERE HTTZ_SEQ = 801")))
            Assert.NotEqual(0L, CLng(Scalar("SELECT MIN(URDATE) FROM HTTZM WHERE DENP = 7001")))
            ' no longer offered: neither by its number nor in the shipment search
            Enter(frm.txt受注SEQ, "501")
            Enter(frm.txtDENP_出荷, "7001")
            Assert.Equal({"この出荷伝票番号はありません。"}, Messages)
            Assert.Equal("", frm.txtDENP_出荷.Text)
            Dim offered = -1
            OnDialog = Function(f)
                           ' Counts the rows the shipment search offers. The dialog is then closed
                           ' without a pick.
                           offered = AllControls(f).OfType(Of DataGridView).First.Rows.Count
                           f.Close()
                           Return True
                       End Function
            Fkey(frm, F出荷検索)
            Assert.Equal(0, offered)
        End Using
    End Sub

    <Fact>
    Public Sub F4_fills_the_quantities_from_the_shipment_picked_in_the_search()
        Using frm = StartForm()
            Enter(frm.txt受注SEQ, "501")
            ' F出荷検索 picks the first offered shipment, which is 7001, and fills the quantities as
            ' if it had been typed.
            OnDialog = AddressOf PickFirst
            Fkey(frm, F出荷検索)
            Assert.Equal(7001, frm.ShipmentDenpNo)
            Assert.Equal({6D, 5D, 0D, 0D}, Kosus(frm))
        End Using
    End Sub

    <Fact>
    Public Sub Unknown_shipment_number_is_refused_and_cleared()
        Using frm = StartForm()
            Enter(frm.txt受注SEQ, "501")
            ' An unknown shipment number is refused, its field is emptied, and the zero quantities
            ' stay as they were.
            Enter(frm.txtDENP_出荷, "9999")
            Assert.Equal({"この出荷伝票番号はありません。"}, Messages)
            Assert.Equal("", frm.txtDENP_出荷.Text)
            Assert.Equal({0D, 0D, 0D, 0D}, Kosus(frm))
        End Using
    End Sub
End Class
