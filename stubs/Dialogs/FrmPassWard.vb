' Replacement for the maker's password dialog (not available): asks for the super password and answers
' DialogResult.Yes only when the number typed equals the common setting XmlSuperPassWord.
Imports clsCommDB

Namespace FrmPassWard

    Public Class frmPassW
        Inherits Form

        Private WithEvents txtPass As TextBox
        Private WithEvents btnOK As Button
        Private WithEvents btnCancel As Button

        Public Sub New()
            Text = "パスワード入力"
            FormBorderStyle = FormBorderStyle.FixedDialog
            MaximizeBox = False
            MinimizeBox = False
            StartPosition = FormStartPosition.CenterScreen
            ClientSize = New Size(330, 110)
            KeyPreview = True
            Font = New Font("ＭＳ ゴシック", 11.25!)
            txtPass = New TextBox With {.Location = New Point(120, 20), .Size = New Size(200, 22), .UseSystemPasswordChar = True,
                                        .ImeMode = ImeMode.Disable, .MaxLength = 9}
            btnOK = New Button With {.Text = "OK", .Location = New Point(110, 65), .Size = New Size(90, 30)}
            btnCancel = New Button With {.Text = "キャンセル", .Location = New Point(210, 65), .Size = New Size(110, 30),
                                         .DialogResult = DialogResult.No}
            Controls.AddRange(New Control() {New Label With {.Text = "パスワード:", .Location = New Point(10, 23), .AutoSize = True},
                                             txtPass, btnOK, btnCancel})
            AcceptButton = btnOK
            CancelButton = btnCancel
        End Sub

        Protected Overrides Sub OnShown(ByVal e As EventArgs)
            MyBase.OnShown(e)
            txtPass.Focus()
        End Sub

        Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
            If e.KeyCode = Keys.F1 Then
                DialogResult = DialogResult.No
                Return
            End If
            MyBase.OnKeyDown(e)
        End Sub

        Private Sub txtPass_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles txtPass.KeyPress
            If Not Char.IsControl(e.KeyChar) AndAlso Not Char.IsDigit(e.KeyChar) Then e.Handled = True
        End Sub

        Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
            If fncPassCheck(txtPass.Text) Then
                DialogResult = DialogResult.Yes
            Else
                MessageBox.Show("パスワードが違います。", "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                txtPass.SelectAll()
                txtPass.Focus()
            End If
        End Sub

        ''' <summary>共通設定のスーパーパスワードと数値で比較（設定が読めなければ不可）</summary>
        Private Function fncPassCheck(ByVal strInput As String) As Boolean
            Dim lngInput As Long
            If Not Long.TryParse(strInput, lngInput) Then Return False
            Dim objCommDB As New mclsCommDB
            objCommDB.mstrPATH = Application.StartupPath
            If Not objCommDB.pfc共通開始(Nothing) Then Return False
            Dim lngPass As Long
            If Not Long.TryParse(objCommDB.Xml初期設定.XmlSuperPassWord, lngPass) Then Return False
            Return lngInput = lngPass
        End Function

    End Class

End Namespace
