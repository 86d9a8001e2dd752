Imports Xunit

''' <summary>History, customer search, master search, staff change, calendar, product master and F3 clear.</summary>
Public Class LookupTests

    ''' <summary>Answers the master search (stores / staff) by picking the row with this code.</summary>
    Private Shared Function PickMaster(ByVal cd As Long) As Func(Of Form, Boolean)
        ' Returns an answerer for OnDialog that returns False for any other form, so the watch
        ' timer offers that form to the next handler call instead. For the master search, it
        ' requires exactly one grid, puts the cursor on the row whose bound CD matches cd, and
        ' clicks 選択. If no row holds that code, SelectRow throws because it uses First.
        Return Function(f)
                   If TypeOf f IsNot frmMASTER_GET.mfrmMASTER_GET Then Return False
                   SelectRow(Find(Of DataGridView)(f).Single, "CD", cd)
                   FindButton(f, "選択").PerformClick()
                   Return True
               End Function
    End Function

    ''' <summary>Answers the customer search: searches all, then picks the row with this code.</summary>
    Private Shared Function PickCustomer(ByVal ccd As Long) As Func(Of Form, Boolean)
        ' The customer search opens with an empty grid, so the first tick only starts the search
        ' and returns False. The same dialog stays unmarked and comes back about 100 ms later, and
        ' the pick happens once rows are present.
        Return Function(f)
                   Dim frm = TryCast(f, frm顧客検索)
                   If frm Is Nothing Then Return False
                   If frm.dgv顧客.RowCount = 0 Then
                       frm.btn検索.PerformClick()      ' the search is asynchronous: pick on a later tick
                       Return False
                   End If
                   ' The choice is confirmed by Return on the grid rather than by a button, so
                   ' this relies on frm顧客検索 treating that key as selection.
                   SelectRow(frm.dgv顧客, "CCD", ccd)
                   Press(frm.dgv顧客, Keys.Return)
                   Return True
               End Function
    End Function

    <Fact>
    Public Sub F5_shows_the_customers_history_within_the_range()
        Using frm = StartForm()
            Dim rows As New List(Of Integer)
            ' Records the history grid's row count three times: as opened, after moving the start
            ' picker one day past the sample slip, and after narrowing both pickers to the slip's
            ' own day. That gives the expected {2, 0, 2}.
            OnDialog = Function(f)
                           If TypeOf f IsNot frm売上履歴 Then Return False
                           Dim dgv = Find(Of DataGridView)(f).Single
                           rows.Add(dgv.RowCount)
                           Dim dtp = Find(Of DateTimePicker)(f)
                           dtp(0).Value = #2026/12/02#
                           FindButton(f, "表示").PerformClick()
                           rows.Add(dgv.RowCount)
                           dtp(0).Value = #2026/12/01#
                           dtp(1).Value = #2026/12/01#
                           FindButton(f, "表示").PerformClick()
                           rows.Add(dgv.RowCount)
                           f.Close()
                           Return True
                       End Function
            Fkey(frm, F顧客情報)
            Assert.Empty(rows)                     ' no customer: nothing opens
            Enter(frm.txt顧客, "1001")
            Fkey(frm, F顧客情報)
            Assert.Equal({2, 0, 2}, rows.ToArray)  ' slip 900 of 2026/12/01: two lines, bounds inclusive
        End Using
    End Sub

    ''' <summary>
    ''' Two ways into the same customer search: Home on the customer field in the plain start, and
    ''' the F顧客検索 key in the start with argument "1", where StartTests show that key enabled.
    ''' </summary>
    <Fact>
    Public Sub Customer_search_fills_customer_and_name_from_Home_and_F18()
        Using frm = StartForm()
            OnDialog = PickCustomer(1002)
            Press(frm.txt顧客, Keys.Home)
            ' Kyaku holds the picked code as a Long, while the label is filled from the master
            ' with the matching name.
            Assert.Equal(1002L, frm.Kyaku)
            Assert.Equal("山田洋品店", frm.lbl顧客NM.Text)
        End Using
        Using frm = StartForm("1")
            OnDialog = PickCustomer(1001)
            Fkey(frm, F顧客検索)
            Assert.Equal(1001L, frm.Kyaku)
            Assert.Equal("株式会社みどり商店", frm.lbl顧客NM.Text)
        End Using
    End Sub

    <Fact>
    Public Sub Store_and_staff_search_fill_field_and_name()
        Using frm = StartForm()
            ' One answerer serves both fields because tmrWatch drops closed dialogs from its seen
            ' set, so the reopened master search is answered again.
            OnDialog = PickMaster(2)
            Press(frm.txtTenpo, Keys.Home)
            Assert.Equal("2", frm.txtTenpo.Text)
            Assert.Equal("駅前店", frm.lblTenpoNM.Text)
            Press(frm.txtTanto, Keys.Home)
            Assert.Equal("2", frm.txtTanto.Text)
            Assert.Equal("鈴木 花子", frm.lblTantoNM.Text)
        End Using
    End Sub

    <Fact>
    Public Sub F13_staff_change_asks_the_staff_password()
        Using frm = StartForm()
            Dim strPass As String = "9999"
            Dim intMasters As Integer = 0
            ' The handler counts master searches. The first is answered with staff 2, and the
            ' password dialog gets whatever strPass holds at that moment, since the closure reads
            ' the variable.
            OnDialog = Function(f)
                           If TypeOf f Is frmMASTER_GET.mfrmMASTER_GET Then
                               intMasters += 1
                               ' Closing instead of picking ends the repeat: the form asks for the
                               ' staff again after a wrong password.
                               If intMasters = 2 Then f.Close() : Return True ' asked again after the refusal: give up
                               Return PickMaster(2)(f)
                           End If
                           If TypeOf f IsNot cls共通.mFrmPassWord Then Return False
                           Find(Of TextBox)(f).Single.Text = strPass
                           FindButton(f, "OK").PerformClick()
                           Return True
                       End Function
            Fkey(frm, F担当)
            Assert.Equal({"パスワードが違います。担当者入力できません"}, Messages)
            Assert.Equal(2, intMasters)
            ' Slot 9 of the header holds the staff name; StartTests show it starts as staff code
            ' 1's name. The refusal must leave it unchanged.
            Assert.Equal("佐藤 一郎", frm.CntHP.mcntHP_NAME(9))
            strPass = "1234"
            ' intMasters is already 2, so this third search falls through to PickMaster(2) and the
            ' right password completes the change.
            Fkey(frm, F担当)
            Assert.Equal("鈴木 花子", frm.CntHP.mcntHP_NAME(9))
            ' Still one message, so the successful change recorded no message box.
            Assert.Single(Messages)
        End Using
    End Sub

    <Fact>
    Public Sub Calendar_writes_the_picked_date_and_closing_changes_nothing()
        Using frm = StartForm()
            Dim key As Keys = Keys.Enter
            Dim intShown As Integer = 0
            ' The calendar dialog is recognised by containing a MonthCalendar. The captured key
            ' decides the outcome: Enter writes the set date back, and Escape (set later) must
            ' leave the field as it was.
            OnDialog = Function(f)
                           Dim cal = Find(Of MonthCalendar)(f).SingleOrDefault
                           If cal Is Nothing Then Return False
                           intShown += 1
                           cal.SetDate(#2026/12/20#)
                           ' Invokes the protected OnKeyDown on the dialog form itself, the same
                           ' way Press does for controls, so the dialog's own key handling chooses
                           ' between accept and cancel.
                           GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(f, {New KeyEventArgs(key)})
                           Return True
                       End Function
            Press(frm.txtDDate, Keys.Home)
            Assert.Equal("2026/12/20", frm.txtDDate.Text)
            key = Keys.Escape
            Dim strSDate = frm.txtS_DATE.Text
            Press(frm.txtS_DATE, Keys.Home)
            Assert.Equal(strSDate, frm.txtS_DATE.Text)
            ' Two openings prove that the Escape case really showed the calendar and did not
            ' merely skip it.
            Assert.Equal(2, intShown)
        End Using
    End Sub

    <Fact>
    Public Sub F20_opens_the_product_master_for_the_store()
        Using frm = StartForm()
            Dim strInfo As String = Nothing
            OnDialog = Function(f)
                           ' The product master form is closed after its first label is read. The
                           ' expected "店舗: 1" matches the store the form starts with.
                           If TypeOf f IsNot H1210MT.FrmH1210MT Then Return False
                           strInfo = Find(Of Label)(f).First.Text
                           f.Close()
                           Return True
                       End Function
            Fkey(frm, F商品ﾏｽﾀ)
            Assert.Contains("店舗: 1", strInfo)
        End Using
    End Sub

    <Fact>
    Public Sub F3_clears_the_slip()
        ' F中止 must reset the customer code to 0, empty its name and drop every grid row, including
        ' the blank entry line.
        Using frm = StartForm()
            Enter(frm.txt顧客, "1001")
            Assert.Equal("株式会社みどり商店", frm.lbl顧客NM.Text)
            Fkey(frm, F中止)
            Assert.Equal(0L, frm.Kyaku)
            Assert.Equal("", frm.lbl顧客NM.Text)
            Assert.Equal(0, frm.DetailInputView.RowCount)
        End Using
    End Sub
End Class
