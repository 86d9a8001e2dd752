' Replacement for the maker's common library cls共通 (not available): the staff password box, which only
' collects the number typed (the caller compares it), and the classes the program only constructs.
Namespace cls共通

    Public Class mFrmPassWord
        Inherits Form

        ''' <summary>入力されたパスワード（キャンセル・未入力は 0）</summary>
        Public mintPassWord As Integer

        Protected WithEvents txtPass As TextBox
        Private WithEvents btnOK As Button
        Private ReadOnly menmCancel As DialogResult

        Public Sub New()
            Me.New("担当者パスワード入力", DialogResult.Cancel)
        End Sub

        ''' <param name="enmCancel">キャンセル・F1 の結果</param>
        Protected Sub New(ByVal strTitle As String, ByVal enmCancel As DialogResult)
            Text = strTitle
            menmCancel = enmCancel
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
            Dim btnCancel As New Button With {.Text = "キャンセル", .Location = New Point(210, 65), .Size = New Size(110, 30),
                                              .DialogResult = enmCancel}
            Controls.AddRange(New Control() {New Label With {.Text = "パスワード:", .Location = New Point(10, 23), .AutoSize = True},
                                             txtPass, btnOK, btnCancel})
            AcceptButton = btnOK
            CancelButton = btnCancel
        End Sub

        Protected Overrides Sub OnVisibleChanged(ByVal e As EventArgs)
            MyBase.OnVisibleChanged(e)
            If Visible Then
                ' 同じインスタンスを繰り返し表示するので毎回クリア
                mintPassWord = 0
                txtPass.Text = ""
                ActiveControl = txtPass
            End If
        End Sub

        Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
            If e.KeyCode = Keys.F1 Then
                DialogResult = menmCancel
                Return
            End If
            MyBase.OnKeyDown(e)
        End Sub

        Private Sub txtPass_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles txtPass.KeyPress
            If Not Char.IsControl(e.KeyChar) AndAlso Not Char.IsDigit(e.KeyChar) Then e.Handled = True
        End Sub

        Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
            subOK()
        End Sub

        Protected Overridable Sub subOK()
            Integer.TryParse(txtPass.Text, mintPassWord)
            DialogResult = DialogResult.OK
        End Sub

    End Class

    ''' <summary>生成されるだけで使われない</summary>
    Public Class mclsTAX
    End Class

    ''' <summary>生成されるだけで使われない</summary>
    Public Class mClsＪＡＮ管理
    End Class

    ''' <summary>生成されるだけで使われない</summary>
    Public Class mcls4Out5in
    End Class

End Namespace
