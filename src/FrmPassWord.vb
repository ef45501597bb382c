Option Explicit On
''' <summary>
''' パスワード入力。ShowDialog の後、mintPassWord に入力した番号（取消の時は0）を持つ。
''' </summary>
Public Class FrmPassWord
    ''' <summary>
    ''' 0 means Cancel, window close, or OK with an empty box, since Val("") is 0.
    ''' </summary>
    Public mintPassWord As Integer

    Private Sub FrmPassWord_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        ' Only the show case resets the value. Hiding must keep the value for the caller.
        If Not Me.Visible Then Exit Sub
        mintPassWord = 0
        txtPassWord.Text = ""
        Me.ActiveControl = txtPassWord
    End Sub
    ''' <summary>
    ''' Control characters such as Backspace pass the filter, so editing keys still work.
    ''' </summary>
    Private Sub txtPassWord_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtPassWord.KeyPress
        '数字だけ受付ける
        If Not Char.IsDigit(e.KeyChar) AndAlso Not Char.IsControl(e.KeyChar) Then e.Handled = True
    End Sub
    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        ' Val converts the digit string. A string beyond Integer range makes CInt raise an
        ' overflow exception.
        mintPassWord = CInt(Val(txtPassWord.Text))
        Me.Close()
    End Sub
    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub
End Class
