' Replacement for the commercial MultiRow grid (not available): a one-line-per-row grid on DataGridView with the members the form uses.
Imports System.ComponentModel
Imports System.Globalization

Namespace GrapeCity.Win.MultiRow

    ''' <summary>
    ''' Only the one edit mode the form sets exists here, while the MultiRow library's EditMode
    ''' enumeration offers several modes, such as starting an edit on Enter or only from code.
    ''' </summary>
    Public Enum EditMode
        EditOnKeystrokeOrF2
    End Enum

    Public Enum GradientStyle
        None
    End Enum

    Public Enum GradientDirection
        None
    End Enum

    Public Enum MouseWheelScroll
        ScrollByCells
    End Enum

    Public Structure CellPosition
        Public ReadOnly Property RowIndex As Integer
        Public ReadOnly Property CellIndex As Integer

        Public Sub New(ByVal rowIndex As Integer, ByVal cellIndex As Integer)
            Me.RowIndex = rowIndex
            Me.CellIndex = cellIndex
        End Sub
    End Structure

    Public Class CellStyle
        Public Property BackColor As Color = Color.Empty
        Public Property DisabledBackColor As Color = Color.Empty
        Public Property GradientStyle As GradientStyle
        Public Property GradientDirection As GradientDirection
        Public Property GradientColors As Color()

        Friend Function Clone() As CellStyle
            Return DirectCast(MemberwiseClone(), CellStyle)
        End Function
    End Class

    ''' <summary>セル（テンプレートのセル、または行ごとの複製）</summary>
    Public Class Cell
        Public Property Name As String
        ''' <summary>バインドするプロパティ名（省略時は Name）</summary>
        Public Property DataField As String
        Public Property HeaderText As String
        Public Property Width As Integer = 80
        Public Property [ReadOnly] As Boolean
        Public Property Style As New CellStyle
        Private mintCellIndex As Integer = -1
        Private mblnSelectable As Boolean = True
        Private mblnVisible As Boolean = True
        Friend mobjSection As Section

        Public Property CellIndex As Integer
            Get
                Return mintCellIndex
            End Get
            Friend Set(ByVal value As Integer)
                mintCellIndex = value
            End Set
        End Property

        Public Property Selectable As Boolean
            Get
                Return mblnSelectable
            End Get
            Set(ByVal value As Boolean)
                mblnSelectable = value
                Redraw()
            End Set
        End Property

        Public Property Visible As Boolean
            Get
                Return mblnVisible
            End Get
            Set(ByVal value As Boolean)
                mblnVisible = value
                Redraw()
            End Set
        End Property

        ''' <summary>編集中はエディタの文字列、それ以外は表示文字列</summary>
        Public ReadOnly Property EditedFormattedValue As Object
            Get
                Dim grid = If(mobjSection Is Nothing, Nothing, mobjSection.Grid)
                If grid IsNot Nothing AndAlso grid.IsEditing(Me) Then Return grid.EditingControl.Text
                Return FormatText(Value)
            End Get
        End Property

        Friend ReadOnly Property Field As String
            Get
                Return If(String.IsNullOrEmpty(DataField), Name, DataField)
            End Get
        End Property

        ''' <summary>
        ''' This property is Friend here and never kept in the cell itself. Reads and writes go by
        ''' reflection to the bound item's property named by Field. With no bound item, or no such
        ''' property, the getter gives Nothing and the setter drops the value. In MultiRow,
        ''' Cell.Value is public, and an unbound cell holds its own value.
        ''' </summary>
        Friend Property Value As Object
            Get
                Dim item = If(mobjSection Is Nothing, Nothing, mobjSection.DataBoundItem)
                If item Is Nothing Then Return Nothing
                Dim p = item.GetType().GetProperty(Field)
                Return If(p Is Nothing, Nothing, p.GetValue(item, Nothing))
            End Get
            Set(ByVal value As Object)
                Dim item = If(mobjSection Is Nothing, Nothing, mobjSection.DataBoundItem)
                If item Is Nothing Then Return
                Dim p = item.GetType().GetProperty(Field)
                If p Is Nothing OrElse Not p.CanWrite Then Return
                If value Is Nothing Then
                    If p.PropertyType.IsValueType Then Return
                Else
                    Try
                        value = Convert.ChangeType(value, p.PropertyType, CultureInfo.CurrentCulture)
                    Catch ex As OverflowException
                        Return  ' 型に収まらない入力は書き戻さない
                    End Try
                End If
                p.SetValue(item, value, Nothing)
            End Set
        End Property

        Private Sub Redraw()
            If mobjSection IsNot Nothing AndAlso mobjSection.Grid IsNot Nothing AndAlso mobjSection.Index >= 0 Then
                mobjSection.Grid.InvalidateCell(mintCellIndex, mobjSection.Index)
            End If
        End Sub

        Friend Overridable Function FormatText(ByVal val As Object) As String
            Return If(val Is Nothing, String.Empty, CStr(val))
        End Function

        Friend Overridable Function EditText(ByVal val As Object) As String
            Return FormatText(val)
        End Function

        Friend Overridable Function Parse(ByVal text As String) As Object
            Return text
        End Function

        Friend Function Clone(ByVal owner As Section) As Cell
            Dim c = DirectCast(MemberwiseClone(), Cell)
            c.Style = Style.Clone()
            c.mobjSection = owner
            Return c
        End Function
    End Class

    Public Class TextBoxCell
        Inherits Cell
    End Class

    Public Class NumericUpDownCell
        Inherits Cell
        ''' <summary>
        ''' Minimum is stored but not enforced here. Parse and the editor accept values below it,
        ''' and the numeric editor even lets a minus sign through. MultiRow's NumericUpDownCell
        ''' keeps the value within its Minimum and Maximum.
        ''' </summary>
        Public Property Minimum As Decimal
        Public Property DecimalPlaces As Integer
        Public Property ThousandsSeparator As Boolean = True

        Friend Overrides Function FormatText(ByVal val As Object) As String
            If val Is Nothing Then Return String.Empty
            Dim dec = Convert.ToDecimal(val)
            ' A zero value shows as an empty cell here, and EditText also gives an empty editor
            ' for it. MultiRow's NumericUpDownCell displays zero as a number.
            If dec = 0D Then Return String.Empty
            Return dec.ToString(If(ThousandsSeparator, "#,0", "0") & If(DecimalPlaces > 0, "." & New String("0"c, DecimalPlaces), ""))
        End Function

        Friend Overrides Function EditText(ByVal val As Object) As String
            If val Is Nothing OrElse Convert.ToDecimal(val) = 0D Then Return String.Empty
            Return Convert.ToDecimal(val).ToString("0" & If(DecimalPlaces > 0, "." & New String("0"c, DecimalPlaces), ""))
        End Function

        Friend Overrides Function Parse(ByVal text As String) As Object
            Dim dec As Decimal
            If Not Decimal.TryParse(text, NumberStyles.Number, CultureInfo.CurrentCulture, dec) Then Return Nothing
            Return Math.Round(dec, DecimalPlaces)
        End Function
    End Class

    Public Class ComboBoxCell
        Inherits Cell
        Public Property DisplayMember As String
        Public Property ValueMember As String
        Public Property DataSource As Object

        Friend Function Items() As List(Of Object)
            Dim lst As New List(Of Object)
            If TypeOf DataSource Is IEnumerable Then
                For Each o In DirectCast(DataSource, IEnumerable)
                    lst.Add(o)
                Next
            End If
            Return lst
        End Function

        Friend Shared Function Member(ByVal item As Object, ByVal name As String) As Object
            If item Is Nothing OrElse String.IsNullOrEmpty(name) Then Return item
            Dim p = item.GetType().GetProperty(name)
            If p IsNot Nothing Then Return p.GetValue(item, Nothing)
            Dim f = item.GetType().GetField(name)
            Return If(f Is Nothing, item, f.GetValue(item))
        End Function

        Friend Overrides Function FormatText(ByVal val As Object) As String
            For Each o In Items()
                If Convert.ToString(Member(o, ValueMember)) = Convert.ToString(val) Then Return Convert.ToString(Member(o, DisplayMember))
            Next
            Return MyBase.FormatText(val)
        End Function
    End Class

    Public Class CellCollection
        Inherits System.Collections.ObjectModel.Collection(Of Cell)

        Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As Cell)
            item.CellIndex = index
            MyBase.InsertItem(index, item)
        End Sub
    End Class

    ''' <summary>行（テンプレートの行、またはグリッドの1行）</summary>
    Public Class Section
        Public ReadOnly Property Cells As New CellCollection
        Friend ReadOnly Grid As GcMultiRow

        Friend Sub New(ByVal grid As GcMultiRow)
            Me.Grid = grid
        End Sub

        Public ReadOnly Property Index As Integer
            Get
                Return If(Grid Is Nothing, -1, Grid.mlstRows.IndexOf(Me))
            End Get
        End Property

        Public ReadOnly Property DataBoundItem As Object
            Get
                Dim i = Index
                If i < 0 OrElse Grid.mlstData Is Nothing OrElse i >= Grid.mlstData.Count Then Return Nothing
                Return Grid.mlstData(i)
            End Get
        End Property
    End Class

    Public Class Template
        Public ReadOnly Property Row As New Section(Nothing)
    End Class

    ''' <summary>
    ''' Only an indexer into the grid's row list is offered here, with no Count, Add or Remove, so
    ''' rows come and go only through DataSource. MultiRow's row collection also has these members.
    ''' </summary>
    Public Class RowCollection
        Private ReadOnly mobjGrid As GcMultiRow

        Friend Sub New(ByVal grid As GcMultiRow)
            mobjGrid = grid
        End Sub

        Default Public ReadOnly Property Item(ByVal index As Integer) As Section
            Get
                Return mobjGrid.mlstRows(index)
            End Get
        End Property
    End Class

    Public Class CellEventArgs
        Inherits EventArgs
        Public ReadOnly Property RowIndex As Integer
        Public ReadOnly Property CellIndex As Integer

        Public Sub New(ByVal rowIndex As Integer, ByVal cellIndex As Integer)
            Me.RowIndex = rowIndex
            Me.CellIndex = cellIndex
        End Sub
    End Class

    Public Class CellValidatingEventArgs
        Inherits CellEventArgs
        Public ReadOnly Property FormattedValue As Object
        Public Property Cancel As Boolean

        Public Sub New(ByVal rowIndex As Integer, ByVal cellIndex As Integer, ByVal formattedValue As Object)
            MyBase.New(rowIndex, cellIndex)
            Me.FormattedValue = formattedValue
        End Sub
    End Class

    Public Class CellParsingEventArgs
        Inherits CellEventArgs
        Public Property Value As Object

        Public Sub New(ByVal rowIndex As Integer, ByVal cellIndex As Integer, ByVal value As Object)
            MyBase.New(rowIndex, cellIndex)
            Me.Value = value
        End Sub
    End Class

    Public Class NewCellPositionNeededEventArgs
        Inherits CellEventArgs
        Public Property NewCellPosition As CellPosition

        Public Sub New(ByVal rowIndex As Integer, ByVal cellIndex As Integer, ByVal newPosition As CellPosition)
            MyBase.New(rowIndex, cellIndex)
            NewCellPosition = newPosition
        End Sub
    End Class

    Public Class EditingControlShowingEventArgs
        Inherits EventArgs
        Public ReadOnly Property Control As Control

        Public Sub New(ByVal control As Control)
            Me.Control = control
        End Sub
    End Class

    ''' <summary>文字セルの編集コントロール</summary>
    Public Class TextBoxEditingControl
        Inherits TextBox

        Friend Sub RaiseKeyDown(ByVal e As KeyEventArgs)
            OnKeyDown(e)
        End Sub

        Friend Sub TypeChar(ByVal c As Char)
            Dim e As New KeyPressEventArgs(c)
            OnKeyPress(e)
            If Not e.Handled Then
                SelectedText = c
            End If
        End Sub
    End Class

    ''' <summary>数値セルの編集コントロール（数字・符号・小数点だけ受け付ける）</summary>
    Public Class NumericTextBoxEditingControl
        Inherits TextBoxEditingControl

        Public Sub New()
            TextAlign = HorizontalAlignment.Right
        End Sub

        Protected Overrides Sub OnKeyPress(ByVal e As KeyPressEventArgs)
            MyBase.OnKeyPress(e)
            If Not Char.IsControl(e.KeyChar) AndAlso Not Char.IsDigit(e.KeyChar) AndAlso e.KeyChar <> "-"c AndAlso e.KeyChar <> "."c Then
                e.Handled = True
            End If
        End Sub
    End Class

    Public Class SelectionAction
        Private ReadOnly mobjMove As Action(Of GcMultiRow)

        Friend Sub New(ByVal move As Action(Of GcMultiRow))
            mobjMove = move
        End Sub

        Public Sub Execute(ByVal target As GcMultiRow)
            mobjMove(target)
        End Sub
    End Class

    ''' <summary>
    ''' Only these two actions exist here, while MultiRow's SelectionActions offers many more, such
    ''' as moves to the previous cell or to other rows.
    ''' </summary>
    Public NotInheritable Class SelectionActions
        Public Shared ReadOnly MoveToNextCell As New SelectionAction(Sub(g) g.MoveToNext(1, True))
        Public Shared ReadOnly MoveToFirstCell As New SelectionAction(Sub(g) g.MoveToFirst())
    End Class

    Public Class ShortcutKeyManager
        Friend ReadOnly mdicKeys As New Dictionary(Of Keys, SelectionAction)

        Public Sub Register(ByVal action As SelectionAction, ByVal keys As Keys)
            mdicKeys(keys) = action
        End Sub
    End Class

    ''' <summary>明細グリッド。表示は DataGridView、編集は重ねた編集コントロール、値はバインド先の同名プロパティ。</summary>
    Public Class GcMultiRow
        Inherits DataGridView

        Friend ReadOnly mlstRows As New List(Of Section)
        Friend mlstData As IList
        Private mobjDataSource As Object
        Private mobjTemplate As Template
        Private mobjCurSection As Section
        Private mintCurCell As Integer = -1
        Private mblnReadOnly As Boolean
        Private mblnBusy As Boolean
        Private mctlEdit As Control
        Private mobjEditStart As Object
        Private ReadOnly mtxtEdit As New TextBoxEditingControl With {.BorderStyle = BorderStyle.None, .Visible = False}
        Private ReadOnly mnumEdit As New NumericTextBoxEditingControl With {.BorderStyle = BorderStyle.None, .Visible = False}
        Private ReadOnly mcboEdit As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Visible = False}
        Private ReadOnly mlstComboValues As New List(Of Object)

        Public ReadOnly Property ShortcutKeyManager As New ShortcutKeyManager
        ''' <summary>
        ''' This property is stored but never read. Editing here always starts on a typed character
        ''' or F2, through OnKeyPress and ProcessCmdKey, whatever mode is set. In the MultiRow grid,
        ''' this setting decides what starts an edit.
        ''' </summary>
        Public Shadows Property EditMode As EditMode
        ''' <summary>
        ''' This property is stored only and has no effect here. Columns can still be dragged wider
        ''' through the base grid, and row resizing is switched off in the constructor. In MultiRow,
        ''' this setting decides whether the user may resize.
        ''' </summary>
        Public Property AllowUserToResize As Boolean
        ''' <summary>
        ''' This property is stored only, and the mouse wheel scrolls the base grid as usual. In
        ''' MultiRow, this setting picks how far one wheel step scrolls.
        ''' </summary>
        Public Property MouseWheelScroll As MouseWheelScroll
        Public Shadows ReadOnly Property AlternatingRowsDefaultCellStyle As New CellStyle
        Public Shadows ReadOnly Property Rows As RowCollection

        Public Shadows Event CellEnter As EventHandler(Of CellEventArgs)
        Public Shadows Event CellClick As EventHandler(Of CellEventArgs)
        Public Shadows Event CellValidating As EventHandler(Of CellValidatingEventArgs)
        Public Shadows Event CellParsing As EventHandler(Of CellParsingEventArgs)
        Public Shadows Event EditingControlShowing As EventHandler(Of EditingControlShowingEventArgs)
        Public Event NewCellPositionNeeded As EventHandler(Of NewCellPositionNeededEventArgs)

        Public Sub New()
            Rows = New RowCollection(Me)
            MyBase.ReadOnly = True
            MyBase.AllowUserToAddRows = False
            MyBase.AllowUserToDeleteRows = False
            MyBase.AllowUserToResizeRows = False
            MyBase.AutoGenerateColumns = False
            MyBase.MultiSelect = False
            MyBase.RowHeadersVisible = False
            MyBase.SelectionMode = DataGridViewSelectionMode.CellSelect
            MyBase.EditMode = DataGridViewEditMode.EditProgrammatically
            ShortcutKeyManager.Register(SelectionActions.MoveToNextCell, Keys.Tab)
            For Each ctl As Control In New Control() {mtxtEdit, mnumEdit, mcboEdit}
                Controls.Add(ctl)
                AddHandler ctl.Validating, AddressOf Editor_Validating
            Next
        End Sub

#Region "プロパティ"
        Public Property Template As Template
            Get
                Return mobjTemplate
            End Get
            Set(ByVal value As Template)
                CancelEdit()
                mobjTemplate = value
                Columns.Clear()
                If value IsNot Nothing Then
                    For Each c In value.Row.Cells
                        Dim col As New DataGridViewTextBoxColumn With {.Name = c.Name, .HeaderText = c.HeaderText, .Width = c.Width,
                            .SortMode = DataGridViewColumnSortMode.NotSortable, .ReadOnly = True}
                        If TypeOf c Is NumericUpDownCell Then col.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        Columns.Add(col)
                    Next
                End If
                ResetSections()
            End Set
        End Property

        Public Shadows Property DataSource As Object
            Get
                Return mobjDataSource
            End Get
            Set(ByVal value As Object)
                CancelEdit()
                If TypeOf mobjDataSource Is IBindingList Then RemoveHandler DirectCast(mobjDataSource, IBindingList).ListChanged, AddressOf Data_ListChanged
                mobjDataSource = value
                ' Only an IList source gives rows here. A DataTable, or another IListSource, is
                ' not unwrapped to its list, so it shows no rows. MultiRow binds such sources
                ' through the list they supply.
                mlstData = TryCast(value, IList)
                If TypeOf value Is IBindingList Then AddHandler DirectCast(value, IBindingList).ListChanged, AddressOf Data_ListChanged
                ResetSections()
            End Set
        End Property

        Public Shadows Property [ReadOnly] As Boolean
            Get
                Return mblnReadOnly
            End Get
            Set(ByVal value As Boolean)
                If value Then CancelEdit()
                mblnReadOnly = value
            End Set
        End Property

        Default Public Shadows ReadOnly Property Item(ByVal rowIndex As Integer, ByVal cellIndex As Integer) As Cell
            Get
                Return mlstRows(rowIndex).Cells(cellIndex)
            End Get
        End Property

        Public Shadows ReadOnly Property CurrentRow As Section
            Get
                Return mobjCurSection
            End Get
        End Property

        Public Shadows ReadOnly Property CurrentCell As Cell
            Get
                If mobjCurSection Is Nothing OrElse mintCurCell < 0 Then Return Nothing
                Return mobjCurSection.Cells(mintCurCell)
            End Get
        End Property

        Public Property CurrentCellPosition As CellPosition
            Get
                If mobjCurSection Is Nothing Then Return New CellPosition(-1, -1)
                Return New CellPosition(mobjCurSection.Index, mintCurCell)
            End Get
            Set(ByVal value As CellPosition)
                MoveTo(value)
            End Set
        End Property

        ''' <summary>編集中のコントロール（編集中でなければ非表示の文字用エディタ）</summary>
        Public Shadows ReadOnly Property EditingControl As Control
            Get
                Return If(mctlEdit, mtxtEdit)
            End Get
        End Property

        Friend Function IsEditing(ByVal cell As Cell) As Boolean
            Return mctlEdit IsNot Nothing AndAlso cell Is CurrentCell
        End Function
#End Region

#Region "データとの同期"
        Private Function NewSection() As Section
            Dim s As New Section(Me)
            For Each c In mobjTemplate.Row.Cells
                s.Cells.Add(c.Clone(s))
            Next
            Return s
        End Function

        Private Sub ResetSections()
            Dim lstOld As New List(Of Section)(mlstRows)
            Dim intCur = If(mobjCurSection Is Nothing, -1, mobjCurSection.Index)
            mlstRows.Clear()
            MyBase.Rows.Clear()
            mobjCurSection = Nothing
            If mobjTemplate Is Nothing OrElse mlstData Is Nothing OrElse Columns.Count = 0 Then Return
            For i = 0 To mlstData.Count - 1
                Dim s = NewSection()
                ' 同じ件数の作り直し（テンプレートの再設定）では行ごとの状態を引き継ぐ
                If lstOld.Count = mlstData.Count Then
                    For Each c In s.Cells
                        Dim o = lstOld(i).Cells(c.CellIndex)
                        c.Selectable = o.Selectable
                        c.Visible = o.Visible
                        c.Style = o.Style
                    Next
                End If
                mlstRows.Add(s)
            Next
            If mlstRows.Count > 0 Then MyBase.Rows.Add(mlstRows.Count)
            If intCur >= 0 AndAlso intCur < mlstRows.Count AndAlso lstOld.Count = mlstRows.Count Then mobjCurSection = mlstRows(intCur)
            SyncBaseCurrent()
        End Sub

        Private Sub Data_ListChanged(ByVal sender As Object, ByVal e As ListChangedEventArgs)
            If mobjTemplate Is Nothing OrElse Columns.Count = 0 Then Return
            Select Case e.ListChangedType
                Case ListChangedType.ItemAdded
                    mlstRows.Insert(e.NewIndex, NewSection())
                    MyBase.Rows.Insert(e.NewIndex, 1)
                    SyncBaseCurrent()
                Case ListChangedType.ItemDeleted
                    If e.NewIndex < 0 OrElse e.NewIndex >= mlstRows.Count Then Return
                    Dim s = mlstRows(e.NewIndex)
                    If s Is mobjCurSection Then CancelEdit()
                    mlstRows.RemoveAt(e.NewIndex)
                    MyBase.Rows.RemoveAt(e.NewIndex)
                    If s Is mobjCurSection Then
                        mobjCurSection = Nothing
                        If mlstRows.Count > 0 Then
                            mobjCurSection = mlstRows(Math.Min(e.NewIndex, mlstRows.Count - 1))
                            If Not mobjCurSection.Cells(mintCurCell).Selectable Then mintCurCell = FirstCell(mobjCurSection.Index)
                        End If
                        SyncBaseCurrent()
                        If mobjCurSection IsNot Nothing Then RaiseEvent CellEnter(Me, New CellEventArgs(mobjCurSection.Index, mintCurCell))
                    Else
                        SyncBaseCurrent()
                    End If
                Case ListChangedType.ItemChanged
                    If e.NewIndex < 0 OrElse e.NewIndex >= mlstRows.Count Then Return
                    InvalidateRow(e.NewIndex)
                    ' 編集中の行の値がコードで変わったら、エディタにも反映する（検証中は除く）
                    If mctlEdit IsNot Nothing AndAlso Not mblnBusy AndAlso mlstRows(e.NewIndex) Is mobjCurSection Then
                        Dim val = CurrentCell.Value
                        If Not Object.Equals(val, mobjEditStart) Then
                            mobjEditStart = val
                            SetEditorValue(CurrentCell, val)
                        End If
                    End If
                Case Else
                    CancelEdit()
                    ResetSections()
            End Select
        End Sub

        Private Sub SyncBaseCurrent()
            Try
                If mobjCurSection Is Nothing OrElse mintCurCell < 0 Then
                    MyBase.CurrentCell = Nothing
                Else
                    MyBase.CurrentCell = MyBase.Rows(mobjCurSection.Index).Cells(mintCurCell)
                End If
            Catch ex As InvalidOperationException
                ' 表示の都合で移れないときは、表示上のカーソルだけ残す
            End Try
        End Sub

        Protected Overrides Sub OnCellFormatting(ByVal e As DataGridViewCellFormattingEventArgs)
            If e.RowIndex >= 0 AndAlso e.RowIndex < mlstRows.Count AndAlso e.ColumnIndex >= 0 Then
                Dim c = mlstRows(e.RowIndex).Cells(e.ColumnIndex)
                e.Value = If(c.Visible, c.FormatText(c.Value), String.Empty)
                e.FormattingApplied = True
                Dim clrAlt = If(AlternatingRowsDefaultCellStyle.GradientColors IsNot Nothing AndAlso AlternatingRowsDefaultCellStyle.GradientColors.Length > 0,
                                AlternatingRowsDefaultCellStyle.GradientColors(0), AlternatingRowsDefaultCellStyle.BackColor)
                If Not c.Selectable AndAlso c.Style.DisabledBackColor <> Color.Empty Then
                    e.CellStyle.BackColor = c.Style.DisabledBackColor
                ElseIf c.Style.BackColor <> Color.Empty Then
                    e.CellStyle.BackColor = c.Style.BackColor
                ElseIf e.RowIndex Mod 2 = 1 AndAlso clrAlt <> Color.Empty Then
                    e.CellStyle.BackColor = clrAlt
                End If
                If Not c.Selectable OrElse c.ReadOnly Then e.CellStyle.ForeColor = Color.DimGray
            End If
            MyBase.OnCellFormatting(e)
        End Sub
#End Region

#Region "セル移動"
        Private Function CanEnter(ByVal row As Integer, ByVal cell As Integer) As Boolean
            Dim c = mlstRows(row).Cells(cell)
            Return c.Selectable AndAlso c.Visible
        End Function

        Private Function FirstCell(ByVal row As Integer) As Integer
            For i = 0 To mlstRows(row).Cells.Count - 1
                If CanEnter(row, i) Then Return i
            Next
            Return 0
        End Function

        ''' <summary>次（step=1）または前（step=-1）の選択可能なセル。なければ Nothing。</summary>
        Private Function FindCell(ByVal row As Integer, ByVal cell As Integer, ByVal intStep As Integer) As CellPosition?
            Dim n = Columns.Count
            Dim k = row * n + cell + intStep
            Do While k >= 0 AndAlso k < mlstRows.Count * n
                If CanEnter(k \ n, k Mod n) Then Return New CellPosition(k \ n, k Mod n)
                k += intStep
            Loop
            Return Nothing
        End Function

        Friend Sub MoveToFirst()
            If mlstRows.Count = 0 Then Return
            Dim row = If(mobjCurSection Is Nothing, 0, mobjCurSection.Index)
            MoveTo(New CellPosition(row, FirstCell(row)))
        End Sub

        ''' <summary>Enter/Tab: 次のセルを求め、NewCellPositionNeeded で変更を受けてから移る。</summary>
        Friend Sub MoveToNext(ByVal intStep As Integer, ByVal blnAsk As Boolean)
            If mobjCurSection Is Nothing Then
                MoveToFirst()
                Return
            End If
            Dim pos = CurrentCellPosition
            Dim nxt = FindCell(pos.RowIndex, pos.CellIndex, intStep)
            Dim e As New NewCellPositionNeededEventArgs(pos.RowIndex, pos.CellIndex, If(nxt, pos))
            If blnAsk Then RaiseEvent NewCellPositionNeeded(Me, e)
            MoveTo(e.NewCellPosition)
        End Sub

        ''' <summary>今のセルを検証・確定してから pos へ移る。検証で止められたら False。</summary>
        Friend Function MoveTo(ByVal pos As CellPosition) As Boolean
            If pos.RowIndex < 0 OrElse pos.RowIndex >= mlstRows.Count OrElse pos.CellIndex < 0 OrElse pos.CellIndex >= Columns.Count Then Return False
            Dim target = mlstRows(pos.RowIndex)
            If Not LeaveCell(True) Then Return False
            If target Is mobjCurSection AndAlso pos.CellIndex = mintCurCell Then Return True
            If target.Index < 0 Then Return False   ' 検証中に削除された
            mobjCurSection = target
            mintCurCell = pos.CellIndex
            SyncBaseCurrent()
            RaiseEvent CellEnter(Me, New CellEventArgs(target.Index, mintCurCell))
            Return True
        End Function

        ''' <summary>CellValidating（Cancel で編集を続ける）→ 編集中なら CellParsing と書き戻し。</summary>
        Private Function LeaveCell(ByVal blnFocusGrid As Boolean) As Boolean
            Dim cell = CurrentCell
            If cell Is Nothing OrElse mblnBusy Then Return cell Is Nothing
            mblnBusy = True
            Try
                Dim e As New CellValidatingEventArgs(mobjCurSection.Index, mintCurCell, cell.EditedFormattedValue)
                RaiseEvent CellValidating(Me, e)
                If e.Cancel Then
                    If mctlEdit IsNot Nothing AndAlso blnFocusGrid Then mctlEdit.Focus()
                    Return False
                End If
                If mctlEdit IsNot Nothing AndAlso mobjCurSection.Index >= 0 Then
                    Dim val As Object
                    If mctlEdit Is mcboEdit Then
                        val = If(mcboEdit.SelectedIndex < 0, Nothing, mlstComboValues(mcboEdit.SelectedIndex))
                    Else
                        val = cell.Parse(mctlEdit.Text)
                    End If
                    Dim p As New CellParsingEventArgs(mobjCurSection.Index, mintCurCell, val)
                    RaiseEvent CellParsing(Me, p)
                    cell.Value = p.Value
                    InvalidateRow(mobjCurSection.Index)
                End If
                HideEditor(blnFocusGrid)
            Finally
                mblnBusy = False
            End Try
            Return True
        End Function

        Private Sub Editor_Validating(ByVal sender As Object, ByVal e As CancelEventArgs)
            ' フォーカスがグリッドの外へ出るときの確定
            If mblnBusy OrElse mctlEdit Is Nothing OrElse sender IsNot mctlEdit Then Return
            If Not LeaveCell(False) Then e.Cancel = True
        End Sub
#End Region

#Region "編集"
        Public Shadows Function BeginEdit(ByVal selectAll As Boolean) As Boolean
            Dim cell = CurrentCell
            If cell Is Nothing OrElse mblnReadOnly OrElse cell.ReadOnly OrElse Not cell.Selectable OrElse Not cell.Visible Then Return False
            If mctlEdit IsNot Nothing Then Return True
            SyncBaseCurrent()
            Dim ctl As Control = If(TypeOf cell Is NumericUpDownCell, mnumEdit, If(TypeOf cell Is ComboBoxCell, CType(mcboEdit, Control), mtxtEdit))
            mobjEditStart = cell.Value
            mctlEdit = ctl
            SetEditorValue(cell, mobjEditStart)
            Dim rect = GetCellDisplayRectangle(mintCurCell, mobjCurSection.Index, False)
            ctl.Font = Font
            ctl.SetBounds(rect.X + 1, rect.Y + 2, rect.Width - 2, rect.Height - 3)
            ctl.Visible = True
            ctl.BringToFront()
            RaiseEvent EditingControlShowing(Me, New EditingControlShowingEventArgs(ctl))
            ctl.Focus()
            If TypeOf ctl Is TextBox Then
                If selectAll Then
                    DirectCast(ctl, TextBox).SelectAll()
                Else
                    DirectCast(ctl, TextBox).SelectionStart = ctl.Text.Length
                End If
            End If
            Return True
        End Function

        Private Sub SetEditorValue(ByVal cell As Cell, ByVal val As Object)
            If mctlEdit Is mcboEdit Then
                Dim combo = DirectCast(cell, ComboBoxCell)
                mcboEdit.Items.Clear()
                mlstComboValues.Clear()
                For Each o In combo.Items()
                    mcboEdit.Items.Add(Convert.ToString(ComboBoxCell.Member(o, combo.DisplayMember)))
                    mlstComboValues.Add(ComboBoxCell.Member(o, combo.ValueMember))
                Next
                mcboEdit.SelectedIndex = mlstComboValues.FindIndex(Function(v) Convert.ToString(v) = Convert.ToString(val))
            ElseIf mctlEdit IsNot Nothing Then
                mctlEdit.Text = cell.EditText(val)
            End If
        End Sub

        Public Shadows Function CancelEdit() As Boolean
            HideEditor(True)
            Return True
        End Function

        Private Sub HideEditor(ByVal blnFocusGrid As Boolean)
            If mctlEdit Is Nothing Then Return
            Dim ctl = mctlEdit
            mctlEdit = Nothing
            Dim blnBusy = mblnBusy
            mblnBusy = True
            Try
                If blnFocusGrid AndAlso ctl.ContainsFocus Then Focus()
                ctl.Visible = False
            Finally
                mblnBusy = blnBusy
            End Try
        End Sub

        Protected Overrides Sub OnScroll(ByVal e As ScrollEventArgs)
            MyBase.OnScroll(e)
            If mctlEdit IsNot Nothing AndAlso mobjCurSection IsNot Nothing Then
                Dim rect = GetCellDisplayRectangle(mintCurCell, mobjCurSection.Index, False)
                mctlEdit.SetBounds(rect.X + 1, rect.Y + 2, rect.Width - 2, rect.Height - 3)
            End If
        End Sub
#End Region

#Region "キーとマウス"
        Protected Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean
            If mlstRows.Count > 0 Then
                If ShortcutKeyManager.mdicKeys.ContainsKey(keyData) Then
                    ShortcutKeyManager.mdicKeys(keyData).Execute(Me)
                    Return True
                End If
                Select Case keyData
                    Case Keys.Shift Or Keys.Tab
                        MoveToNext(-1, False)
                        Return True
                    Case Keys.Escape
                        If mctlEdit IsNot Nothing Then
                            CancelEdit()
                            Return True
                        End If
                    Case Keys.F2
                        If mctlEdit Is Nothing Then
                            BeginEdit(False)
                            Return True
                        End If
                    Case Keys.Up, Keys.Down
                        If mobjCurSection IsNot Nothing AndAlso mctlEdit IsNot mcboEdit Then
                            Dim r = mobjCurSection.Index + If(keyData = Keys.Up, -1, 1)
                            If r >= 0 AndAlso r < mlstRows.Count Then
                                MoveTo(New CellPosition(r, If(CanEnter(r, mintCurCell), mintCurCell, FirstCell(r))))
                            End If
                            Return True
                        End If
                    Case Keys.Left, Keys.Right
                        If mctlEdit Is Nothing AndAlso mobjCurSection IsNot Nothing Then
                            MoveToNext(If(keyData = Keys.Left, -1, 1), False)
                            Return True
                        End If
                End Select
            End If
            Return MyBase.ProcessCmdKey(msg, keyData)
        End Function

        Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
            ' 行キー（Delete/F8/F9/Home）は編集を始めて編集コントロールへ渡す
            Select Case e.KeyCode
                Case Keys.Delete, Keys.F8, Keys.F9, Keys.Home
                    If mctlEdit Is Nothing AndAlso BeginEdit(True) AndAlso TypeOf mctlEdit Is TextBoxEditingControl Then
                        DirectCast(mctlEdit, TextBoxEditingControl).RaiseKeyDown(e)
                    End If
            End Select
        End Sub

        Protected Overrides Sub OnKeyPress(ByVal e As KeyPressEventArgs)
            If mctlEdit Is Nothing AndAlso Not Char.IsControl(e.KeyChar) AndAlso BeginEdit(False) Then
                If TypeOf mctlEdit Is TextBoxEditingControl Then
                    mctlEdit.Text = String.Empty
                    DirectCast(mctlEdit, TextBoxEditingControl).TypeChar(e.KeyChar)
                End If
                e.Handled = True
            End If
        End Sub

        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            Dim hit = HitTest(e.X, e.Y)
            If hit.Type <> DataGridViewHitTestType.Cell OrElse hit.RowIndex >= mlstRows.Count Then
                MyBase.OnMouseDown(e)
                Return
            End If
            If Not Focused AndAlso mctlEdit Is Nothing Then Focus()
            Dim blnSame = mobjCurSection IsNot Nothing AndAlso hit.RowIndex = mobjCurSection.Index AndAlso hit.ColumnIndex = mintCurCell
            If CanEnter(hit.RowIndex, hit.ColumnIndex) Then
                If Not MoveTo(New CellPosition(hit.RowIndex, hit.ColumnIndex)) Then Return
                If blnSame AndAlso mctlEdit Is Nothing Then BeginEdit(False)
            End If
            RaiseEvent CellClick(Me, New CellEventArgs(hit.RowIndex, hit.ColumnIndex))
        End Sub
#End Region

    End Class

End Namespace
