''' <summary>
''' The designer's ComboBox (txt客先備考1/2); the form uses only standard ComboBox members.
''' </summary>
Public Class ComboBoxEx
    Inherits ComboBox

End Class
