Option Explicit On
''' <summary>
''' SK1232 の設定。起動時の処理区分、F12実行前の確認、検索 を表示し、OK で設定ファイルとグローバル変数に保存する。
''' </summary>
Public Class FrmSK1232_設定
    Private Sub FrmSK1232_設定_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        cmbメンテMode.SelectedIndex = gintIniメンテMode
        chk実行chk.Checked = gblnIni実行chk
        nud検索.Value = gintIni検索
    End Sub
    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        gintIniメンテMode = cmbメンテMode.SelectedIndex
        gblnIni実行chk = chk実行chk.Checked
        gintIni検索 = CInt(nud検索.Value)
        subIni_Write()
        Me.Close()
    End Sub
    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub
End Class
