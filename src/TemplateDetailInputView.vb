Imports GrapeCity.Win.MultiRow

''' <summary>
''' 明細入力のテンプレート。セルは入力順で、各セルは DetailInputViewModel の同名プロパティ（Tani は TaniName）に結び付く。
''' </summary>
Public Class TemplateDetailInputView
    Inherits Template

    ''' <summary>
    ''' Each cell binds to the model property of the same name. The Kubn and Jan codes turn off
    ''' thousands grouping so they show as plain digits.
    ''' </summary>
    Public ReadOnly Kubn As New NumericUpDownCell With {.Name = "Kubn", .HeaderText = "区分", .Width = 35, .ThousandsSeparator = False}
    Public ReadOnly Jan As New NumericUpDownCell With {.Name = "Jan", .HeaderText = "JANコード", .Width = 100, .ThousandsSeparator = False}
    Public ReadOnly Hinban As New TextBoxCell With {.Name = "Hinban", .HeaderText = "品番", .Width = 75}
    Public ReadOnly SyohnNm As New TextBoxCell With {.Name = "SyohnNm", .HeaderText = "商品名", .Width = 150}
    Public ReadOnly Color As New TextBoxCell With {.Name = "Color", .HeaderText = "色", .Width = 50}
    Public ReadOnly SSize As New TextBoxCell With {.Name = "SSize", .HeaderText = "サイズ", .Width = 50}
    ''' <summary>
    ''' The negative minimum lets the stock count show a shortage, and the quantity cell below uses
    ''' the same lower bound.
    ''' </summary>
    Public ReadOnly ZKosu As New NumericUpDownCell With {.Name = "ZKosu", .HeaderText = "在庫数", .Width = 50, .Minimum = -9999999D}
    Public ReadOnly Irisuu As New NumericUpDownCell With {.Name = "Irisuu", .HeaderText = "入数", .Width = 45}
    Public ReadOnly Box As New NumericUpDownCell With {.Name = "Box", .HeaderText = "箱数", .Width = 45}
    Public ReadOnly Kosu As New NumericUpDownCell With {.Name = "Kosu", .HeaderText = "数量", .Width = 55, .Minimum = -9999999D}
    ''' <summary>
    ''' Tani is the only cell whose Name differs from its bound field. It shows the unit's name
    ''' text, not its code.
    ''' </summary>
    Public ReadOnly Tani As New TextBoxCell With {.Name = "Tani", .DataField = "TaniName", .HeaderText = "単位", .Width = 45}
    Public ReadOnly Teika As New NumericUpDownCell With {.Name = "Teika", .HeaderText = "定価", .Width = 70}
    ''' <summary>
    ''' Open1 is shown but can never be typed into or reached by cursor moves.
    ''' </summary>
    Public ReadOnly Open1 As New TextBoxCell With {.Name = "Open1", .HeaderText = "OPEN", .Width = 35, .ReadOnly = True, .Selectable = False}
    Public ReadOnly Kakeritu As New NumericUpDownCell With {.Name = "Kakeritu", .HeaderText = "掛率", .Width = 50, .DecimalPlaces = 2}
    Public ReadOnly Urkin As New NumericUpDownCell With {.Name = "Urkin", .HeaderText = "売価", .Width = 70, .DecimalPlaces = 2, .Minimum = -99999999D}
    Public ReadOnly TaxKubn As New ComboBoxCell With {.Name = "TaxKubn", .HeaderText = "税区分", .Width = 55}
    Public ReadOnly Memo As New TextBoxCell With {.Name = "Memo", .HeaderText = "備考", .Width = 80}
    ''' <summary>
    ''' The line amount is display-only, and its minimum allows large negative totals such as
    ''' discount lines.
    ''' </summary>
    Public ReadOnly Urkei As New NumericUpDownCell With {.Name = "Urkei", .HeaderText = "売上金額", .Width = 80, .Minimum = -9999999999D, .ReadOnly = True, .Selectable = False}

    Public Sub New()
        ' Cells are appended in this array's order, so this list, not the field order above, fixes
        ' each cell's position and CellIndex in the row.
        For Each c As Cell In {Kubn, Jan, Hinban, SyohnNm, Color, SSize, ZKosu, Irisuu, Box, Kosu, Tani, Teika, Open1, Kakeritu, Urkin, TaxKubn, Memo, Urkei}
            Row.Cells.Add(c)
        Next
    End Sub

End Class
