Option Explicit On
''' <summary>
''' SK1232 の設定。起動時の処理区分、F12実行前の確認、検索 を表示し、OK で設定ファイルとグローバル変数に保存する。
''' </summary>
Public Class FrmSK1232_設定
    Private mctl呼出し元 As Control           '表示前にフォーカスのあった項目
    ''' <summary>
    ''' The handler runs on both show and hide: showing records the caller's control, and hiding
    ''' returns focus to it.
    ''' </summary>
    Private Sub FrmSK1232_設定_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        If Me.Visible Then
            mctl呼出し元 = Application.OpenForms(0).ActiveControl
        ElseIf mctl呼出し元 IsNot Nothing Then
            'Mono は閉じた後に呼出し元の項目へフォーカスを戻さないので、ここで戻す
            mctl呼出し元.Focus()
        End If
    End Sub
    Private Sub FrmSK1232_設定_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The stored mode must be a valid index of the combo's items, and the search value must
        ' lie within the up-down control's Minimum and Maximum, or these assignments raise
        ' exceptions.
        cmbメンテMode.SelectedIndex = gintIniメンテMode
        chk実行chk.Checked = gblnIni実行chk
        nud検索.Value = gintIni検索
    End Sub
    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        ' The globals are set before subIni_Write, because that routine writes the global values,
        ' not the controls.
        gintIniメンテMode = cmbメンテMode.SelectedIndex
        gblnIni実行chk = chk実行chk.Checked
        gintIni検索 = CInt(nud検索.Value)
        subIni_Write()
        Me.Close()
    End Sub
    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        ' Cancel leaves both the globals and the settings file unchanged.
        Me.Close()
    End Sub
End Class
