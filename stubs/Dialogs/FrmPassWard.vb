' Replacement for the maker's password dialog (not available): asks for the super password and answers
' DialogResult.Yes only when the number typed equals the common setting XmlSuperPassWord.
Imports clsCommDB

Namespace FrmPassWard

    ''' <summary>cls共通.mFrmPassWord と同じ入力欄。OK で共通設定と照合する</summary>
    Public Class frmPassW
        Inherits cls共通.mFrmPassWord

        Public Sub New()
            MyBase.New("パスワード入力", DialogResult.No)
        End Sub

        Protected Overrides Sub subOK()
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
