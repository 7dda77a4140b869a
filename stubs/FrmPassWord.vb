' Stand-in for FrmPassWord (the password prompt): masked number entry.
Namespace FrmPassWord
    Public Class mFrmPassWord
        Inherits Form
        Public mintPassWord As Integer
        Public lblPassWord As New Label With {.Text = "パスワード", .TextAlign = ContentAlignment.MiddleLeft}
        Public txtPassWord As New NnsTextBox.NnsTextBox With {.PasswordChar = "*"c, .MaxLength = 9}
        Public btnOK As New Button With {.Text = "OK", .DialogResult = DialogResult.OK}
        Public btnCancel As New Button With {.Text = "キャンセル", .DialogResult = DialogResult.Cancel}

        Public Sub New()
            Text = "パスワード"
            FormBorderStyle = FormBorderStyle.FixedDialog
            MaximizeBox = False
            MinimizeBox = False
            ShowInTaskbar = False
            StartPosition = FormStartPosition.CenterParent
            ClientSize = New Size(300, 100)
            lblPassWord.SetBounds(12, 14, 90, 24)
            txtPassWord.SetBounds(110, 14, 170, 24)
            btnOK.SetBounds(110, 60, 80, 28)
            btnCancel.SetBounds(200, 60, 80, 28)
            Controls.AddRange(New Control() {lblPassWord, txtPassWord, btnOK, btnCancel})
            AcceptButton = btnOK
            CancelButton = btnCancel
        End Sub

        ' 表示の度に空にする
        Protected Overrides Sub OnVisibleChanged(ByVal e As EventArgs)
            MyBase.OnVisibleChanged(e)
            If Visible Then
                mintPassWord = 0
                txtPassWord.Text = ""
                ActiveControl = txtPassWord
            End If
        End Sub

        Protected Overrides Sub OnFormClosing(ByVal e As FormClosingEventArgs)
            If DialogResult = DialogResult.OK Then mintPassWord = CInt(Val(txtPassWord.Text))
            MyBase.OnFormClosing(e)
        End Sub
    End Class
End Namespace
