Imports clsQFLA.Extensions

''' <summary>
''' マスタの一覧（CD, NM の DataTable）と画面共通の小物：名称取得、数値変換、カレンダー、項目番号。
''' </summary>
Module modMaster

    ''' <summary>
    ''' This is a public field, not a Const, so it can be reassigned at run time.
    ''' </summary>
    Public strMSG_TITLE As String = "売上伝票入力"

    '項目番号（KeyCtrl と同じ値、mctrlKey / gudt項目Data の添字）
    Public Const KEY_KUBUN As Integer = KeyCtrl.区分
    Public Const KEY_TENCD As Integer = KeyCtrl.店舗
    Public Const KEY_KYAKU As Integer = KeyCtrl.顧客
    Public Const KEY_TANTO As Integer = KeyCtrl.担当者
    Public Const KEY_RCV_TANTO As Integer = KeyCtrl.受注担当者
    Public Const KEY_S_DATE As Integer = KeyCtrl.処理日付
    Public Const KEY_D_DATE As Integer = KeyCtrl.売上日付
    Public Const KEY_HAIS_KBN As Integer = KeyCtrl.配送区分
    Public Const KEY_TENDER As Integer = KeyCtrl.取引種別

    'マスタ一覧（列 CD, NM）
    Public gdtbTENPO As DataTable
    Public gdtbTANTO As DataTable
    Public gdtbBUMON As DataTable
    Public gdtbCOLOR As DataTable
    Public gdtbSIZE As DataTable
    Public gdtbTani As DataTable
    Public gdtbBkkubn As DataTable

    ''' <summary>
    ''' The fields are named CD and NM to match the column aliases each query below selects.
    ''' </summary>
    Private Class CodeNameRow
        Public CD As Long
        Public NM As String
    End Class

    ''' <summary>店舗一覧を gdtbTENPO に読み、コンボが渡されればそれに結び付ける</summary>
    Public Sub subMF_Index_Get_Tenpo(ByVal cbo As ComboBox)
        ' Each loader replaces the shared table with a new one for gintIni会社. A combo bound
        ' earlier stays on the previous table unless it is passed again.
        gdtbTENPO = fncCodeNameTable("SELECT CD, NM FROM TENPO WHERE KAISYA = @p0 ORDER BY CD", gintIni会社)
        subBindCombo(cbo, gdtbTENPO)
    End Sub

    ''' <summary>担当者一覧を gdtbTANTO に読み、コンボが渡されればそれに結び付ける</summary>
    Public Sub subMF_Index_Get_Tanto(ByVal cbo As ComboBox)
        gdtbTANTO = fncCodeNameTable("SELECT CD, NM FROM TANTO WHERE KAISYA = @p0 ORDER BY CD", gintIni会社)
        subBindCombo(cbo, gdtbTANTO)
    End Sub

    ''' <summary>部門一覧を gdtbBUMON に読み、コンボが渡されればそれに結び付ける</summary>
    Public Sub subMF_Index_Get_Bumon(ByVal cbo As ComboBox)
        gdtbBUMON = fncCodeNameTable("SELECT CD, NM FROM BUMON WHERE KAISYA = @p0 ORDER BY CD", gintIni会社)
        subBindCombo(cbo, gdtbBUMON)
    End Sub

    ''' <summary>名称マスタ（MAIN = intMain）の一覧を dtb に読む（CD = SUB）</summary>
    Public Sub subMF_Index_Get_その他名(ByRef dtb As DataTable, ByVal intMain As Integer, ByVal cbo As ComboBox)
        ' dtb is ByRef so the caller's variable, such as gdtbCOLOR, receives the new table. MAIN
        ' selects the name category, and SUB becomes the CD column.
        dtb = fncCodeNameTable("SELECT SUB AS CD, NM FROM SNAME WHERE KAISYA = @p0 AND MAIN = @p1 ORDER BY SUB", gintIni会社, intMain)
        subBindCombo(cbo, dtb)
    End Sub

    ''' <summary>CD = code の行の NM（無ければ ""）</summary>
    Public Function fncGetNM_MyTable(ByVal dtb As DataTable, ByVal code As Long) As String
        ' fncFindRow does a linear scan, so the lookup cost grows with the size of the table.
        Dim row As DataRow = fncFindRow(dtb, code)
        If row Is Nothing OrElse IsDBNull(row("NM")) Then Return ""
        Return CStr(row("NM"))
    End Function

    ''' <summary>CD = code の行があるか</summary>
    Public Function Exists(ByVal dtb As DataTable, ByVal code As Long) As Boolean
        Return fncFindRow(dtb, code) IsNot Nothing
    End Function

    ''' <summary>数字以外（先頭のマイナスは残す）を除いて Integer に（"2026/12/15" → 20261215）。数字が無い・範囲外は 0</summary>
    Public Function fncCheck_CInt(ByVal strText As String) As Integer
        ' The value is parsed as a Long and range-checked before narrowing, so "3000000000"
        ' returns 0 instead of overflowing.
        Dim lngValue As Long = fncCheck_CLng(strText)
        If lngValue < Integer.MinValue OrElse Integer.MaxValue < lngValue Then Return 0
        Return CInt(lngValue)
    End Function

    ''' <summary>数字以外（先頭のマイナスは残す）を除いて Long に。数字が無い・範囲外は 0</summary>
    Public Function fncCheck_CLng(ByVal strText As String) As Long
        If strText Is Nothing Then Return 0
        strText = strText.Trim
        ' Only a minus sign that is first after Trim is kept. " -12a3 " gives -123, "12-34" gives
        ' 1234 and "a-5" gives 5. The "-" is not a digit, so the loop never adds it twice.
        Dim strNum As String = If(strText.StartsWith("-"), "-", "")
        For Each c As Char In strText
            ' Only ASCII 0–9 pass this test; full-width digits are dropped like any other
            ' character.
            If "0"c <= c AndAlso c <= "9"c Then strNum &= c
        Next
        Dim lngValue As Long
        ' An empty string, a lone "-" or a digit run beyond the Long range fails TryParse and
        ' returns 0.
        If Not Long.TryParse(strNum, lngValue) Then Return 0
        Return lngValue
    End Function

    ''' <summary>
    ''' カレンダーを開き、選んだ日付を yyyy/MM/dd で ctlTarget.Text に入れて True を返す。選ばずに閉じれば False
    ''' </summary>
    Public Function subShowCalendar(ByVal ctlTarget As Control) As Boolean
        ' blnPicked is captured by subPick and becomes True only when a date is written back.
        Dim blnPicked As Boolean = False

        ' Using disposes both the dialog and the calendar once the modal loop ends.
        Using frm As New Form, cal As New MonthCalendar
            With frm
                .Text = "カレンダー"
                .FormBorderStyle = FormBorderStyle.FixedDialog
                .StartPosition = FormStartPosition.CenterParent
                .MinimizeBox = False
                .MaximizeBox = False
                .ShowInTaskbar = False
                ' KeyPreview lets the form's KeyDown handler see Enter and Esc before the calendar
                ' does.
                .KeyPreview = True
                ' Mono draws no days in the default 8.25pt font; the form grows to the calendar's size
                .Font = New Font("ＭＳ ゴシック", 11.25!)
                .AutoSize = True
                .AutoSizeMode = AutoSizeMode.GrowAndShrink
            End With
            cal.MaxSelectionCount = 1

            Dim dtmDate As DateTime
            ' The current text is normalised to eight digits: "2026/12/15" becomes "20261215".
            ' Empty text becomes "00000000", which fails to parse, so the calendar keeps its
            ' default date.
            If DateTime.TryParseExact(fncCheck_CInt(ctlTarget.Text).ToString("00000000"), "yyyyMMdd",
                                      Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, dtmDate) Then
                cal.SetDate(dtmDate)
            End If

            ' Both the DateSelected and Enter paths go through this one lambda, so the written
            ' format and the True result stay the same.
            Dim subPick = Sub(dtmPick As DateTime)
                              ' In a custom format, "/" is replaced by the current culture's date
                              ' separator.
                              ctlTarget.Text = dtmPick.ToString("yyyy/MM/dd")
                              blnPicked = True
                              frm.Close()
                          End Sub
            ' DateSelected fires when a day is chosen with the mouse; keyboard navigation reaches
            ' subPick only through Enter.
            AddHandler cal.DateSelected, Sub(sender As Object, e As DateRangeEventArgs) subPick(e.Start)
            AddHandler frm.KeyDown, Sub(sender As Object, e As KeyEventArgs)
                                        If e.KeyCode = Keys.Enter Then
                                            subPick(cal.SelectionStart)
                                        ElseIf e.KeyCode = Keys.Escape Then
                                            frm.Close()
                                        End If
                                    End Sub

            frm.Controls.Add(cal)
            ' Passing the target's form as owner lets CenterParent center the calendar over it.
            frm.ShowDialog(ctlTarget.FindForm())
        End Using

        Return blnPicked
    End Function

    Private Function fncCodeNameTable(ByVal strSQL As String, ByVal ParamArray args() As Object) As DataTable
        Dim dtb As New DataTable
        ' Every table built here has exactly these two columns, which subBindCombo and fncFindRow
        ' address by name.
        dtb.Columns.Add("CD", GetType(Long))
        dtb.Columns.Add("NM", GetType(String)).DefaultValue = ""
        For Each item As CodeNameRow In gobjCommDB.ExecuteQuery(Of CodeNameRow)(strSQL, args)
            dtb.Rows.Add(item.CD, item.NM)
        Next
        Return dtb
    End Function

    Private Sub subBindCombo(ByVal cbo As ComboBox, ByVal dtb As DataTable)
        ' A Nothing combo means the caller only wants the table loaded.
        If cbo Is Nothing Then Exit Sub
        With cbo
            ' The members are set before DataSource so the combo binds once, with the right
            ' display and value columns.
            .DisplayMember = "NM"
            .ValueMember = "CD"
            .DataSource = dtb
        End With
    End Sub

    Private Function fncFindRow(ByVal dtb As DataTable, ByVal code As Long) As DataRow
        ' A table that was never loaded counts as not found, so fncGetNM_MyTable returns "" and
        ' Exists returns False.
        If dtb Is Nothing Then Return Nothing
        For Each row As DataRow In dtb.Rows
            ' Rows whose CD is DBNull are skipped. The first row with a matching CD wins if codes
            ' repeat.
            If Not IsDBNull(row("CD")) AndAlso CLng(row("CD")) = code Then Return row
        Next
        Return Nothing
    End Function

End Module
