' Replacement for the maker's NnsTextBox control (not available): a TextBox with numeric/date input,
' range check on leaving, Enter to the next control and select-all on entry, as the designer sets it.
Imports System.ComponentModel

Namespace NnsTextBox

    Public Class NnsTextBox
        Inherits TextBox

        Public Enum CHAR_MODE
            ALL
            cmNML
        End Enum

        ''' <summary>umNONE: free text; USE_BYTE: number (NnsMinValue..NnsMaxValue); USE_DATE: date yyyyMMdd</summary>
        Public Enum USE_MODE
            umNONE
            USE_BYTE
            USE_DATE
        End Enum

        ''' <summary>False while a key that must not be stopped by field errors (F1, F3, F13) is pointed at</summary>
        Public Shared NnsExitCheckSh As Boolean = True

        Public Property NnsCharMode As CHAR_MODE = CHAR_MODE.ALL
        Public Property NnsDecimal As Integer = 0
        Public Property NnsDefault As String = ""
        Public Property NnsErrValue As Boolean = False
        Public Property NnsExitCheck As Boolean = True
        Public Property NnsFormat As String = ""
        Public Property NnsMaxByte As Integer = 32767
        Public Property NnsMaxValue As Decimal = 0D
        Public Property NnsMinValue As Decimal = 0D
        Public Property NnsMode As USE_MODE = USE_MODE.umNONE
        Public Property NnsMsg As String = ""
        Public Property NnsNextFocus As Boolean = False
        Public Property NnsOnlyChar As String = ""
        Public Property NnsSelAll As Boolean = True
        Public Property Nnsﾏｲﾅｽ As Boolean = False

        Protected Overrides Sub OnEnter(ByVal e As EventArgs)
            MyBase.OnEnter(e)
            ' A mouse click places the caret after Enter, so the selection is made afterwards.
            If NnsSelAll AndAlso IsHandleCreated Then BeginInvoke(New MethodInvoker(AddressOf SelectAll))
        End Sub

        Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
            MyBase.OnKeyDown(e)
            If e.KeyCode = Keys.Enter AndAlso Not e.Handled AndAlso NnsNextFocus AndAlso Not AcceptsReturn Then
                e.SuppressKeyPress = True
                Dim ctlParent As Control = If(FindForm(), Parent)
                If ctlParent IsNot Nothing Then ctlParent.SelectNextControl(Me, Not e.Shift, True, True, True)
            End If
        End Sub

        Protected Overrides Sub OnKeyPress(ByVal e As KeyPressEventArgs)
            MyBase.OnKeyPress(e)
            If e.Handled OrElse Char.IsControl(e.KeyChar) Then Return
            Dim c As Char = e.KeyChar
            If NnsOnlyChar <> "" AndAlso NnsOnlyChar.IndexOf(c) < 0 Then
                e.Handled = True
                Return
            End If
            Select Case NnsMode
                Case USE_MODE.USE_DATE
                    e.Handled = Not Char.IsDigit(c)
                Case USE_MODE.USE_BYTE
                    If Char.IsDigit(c) Then Return
                    If c = "."c AndAlso NnsDecimal > 0 AndAlso Not Text.Remove(SelectionStart, SelectionLength).Contains(".") Then Return
                    If c = "-"c AndAlso Nnsﾏｲﾅｽ AndAlso SelectionStart = 0 AndAlso Not Text.Remove(SelectionStart, SelectionLength).Contains("-") Then Return
                    e.Handled = True
            End Select
        End Sub

        Protected Overrides Sub OnValidating(ByVal e As CancelEventArgs)
            If NnsExitCheck AndAlso NnsExitCheckSh AndAlso Not [ReadOnly] AndAlso NnsMode <> USE_MODE.umNONE Then
                Dim strText As String = Text.Trim
                If NnsMode = USE_MODE.USE_DATE Then strText = strText.Replace("/", "")
                If strText = "" Then
                    Text = NnsDefault
                ElseIf fncCheck(strText) Then
                    If NnsFormat <> "" Then Text = CDec(strText).ToString(NnsFormat)
                Else
                    MessageBox.Show(If(NnsMsg = "", "入力の値が正しくありません", NnsMsg), "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    e.Cancel = True
                    SelectAll()
                    Return
                End If
            End If
            MyBase.OnValidating(e)
        End Sub

        ''' <summary>数値：小数桁・マイナス・範囲。日付：yyyyMMdd の実在日付と範囲</summary>
        Private Function fncCheck(ByVal strText As String) As Boolean
            Dim decValue As Decimal
            If Not Decimal.TryParse(strText, decValue) Then Return False
            If NnsMode = USE_MODE.USE_DATE Then
                Dim dtm As DateTime
                If Not DateTime.TryParseExact(strText, "yyyyMMdd", Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, dtm) Then Return False
            Else
                If decValue < 0 AndAlso Not Nnsﾏｲﾅｽ Then Return False
                If decValue <> Math.Round(decValue, NnsDecimal) Then Return False
            End If
            Return NnsMinValue <= decValue AndAlso decValue <= NnsMaxValue
        End Function

    End Class

End Namespace
