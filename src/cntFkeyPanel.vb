Option Explicit On
Namespace cntFkeyPanel
    ''' <summary>
    ''' Ｆキーパネル（パネル）。12 個のボタン（1 ページ目 F1-F12、2 ページ目 13-24）とメッセージ行、プログレスバー。
    ''' </summary>
    Public Class cntFkeyPanel
        Inherits Panel

        ''******************** 呼び出し側がセットする値　**********************
        Public mcntFPintF_FUNC(24) As Boolean          'キーの有効フラグ
        ''' <summary>
        ''' The 24-element key arrays are read at indexes 1 to 24, as page 1 covers keys 1 to 12 and
        ''' page 2 covers 13 to 24.
        ''' </summary>
        Public mcntFPstrL_NAME(24) As String           'キー名 (F1 など)
        Public mcntFPstrB_NAME(24) As String           'ボタン名
        Public mcntFPcolBColor(24) As Color
        Public mcntFPcolFColor(24) As Color
        ''' <summary>
        ''' Only index 0 (maximum) and index 1 (current) are read.
        ''' </summary>
        Public mcntFPintPbar(24) As Integer            '(0)=最大 (1)=現在値
        Public mcntFPstrMsg As String                  'メッセージ行

        ''' <summary>
        ''' Raised with the page-mapped key number, 1 to 24.
        ''' </summary>
        Public Event cntFkey_Down(ByVal e As Integer)
        ''' <summary>
        ''' True when the left button goes down, before focus moves; False on mouse up. Both carry
        ''' the page-mapped key number.
        ''' </summary>
        Public Event cntFkey_Mouse(ByVal e As Boolean, ByVal intI As Integer)

        ''' <summary>
        ''' Indexes 1 to 12 hold the buttons. They are empty until mcntFP_Init runs.
        ''' </summary>
        Private mbtnF(12) As FkeyButton
        Private mlblMsg As New Label
        Private mpbrBar As New ProgressBar
        ''' <summary>
        ''' Set by cntsubFP_Disp and used to map buttons and F keys to keys 13 to 24 on page 2.
        ''' </summary>
        Private mintPage As Integer = 1

        Public Sub New()
            ' Wide enough for the 12 buttons: the last starts at 4 + 11*80 + 2*20 = 924 and ends
            ' at 1002.
            Size = New Size(1012, 100)
        End Sub

        ''******************** パネル作成　**********************
        '   目　　的：ボタン 12 個（4 個ずつ 3 組）とメッセージ行を作る
        '****************************************************************
        Public Sub mcntFP_Init()
            ' Must be called once before cntsubFP_Disp or cntsubFP_Focus, which use the buttons
            ' created here.
            mlblMsg.SetBounds(4, 2, 600, 22)
            mlblMsg.Font = New Font("ＭＳ ゴシック", 12)
            mlblMsg.ForeColor = Color.Blue
            mpbrBar.SetBounds(612, 2, 392, 20)
            mpbrBar.Visible = False
            Controls.Add(mlblMsg)
            Controls.Add(mpbrBar)
            For intI As Integer = 1 To 12
                mbtnF(intI) = New FkeyButton
                With mbtnF(intI)
                    .Tag = intI
                    ' Each group of four gets an extra 20 pixels. For example, button 5 is at 4 +
                    ' 320 + 20 = 344, and button 9 at 4 + 640 + 40 = 684.
                    .SetBounds(4 + (intI - 1) * 80 + ((intI - 1) \ 4) * 20, 26, 78, 70)
                    .Font = New Font("ＭＳ ゴシック", 12)
                    ' Pressed arrives before focus moves, MouseUp after, and Click only for a
                    ' completed click on an enabled button.
                    AddHandler .Pressed, AddressOf subBtn_Pressed
                    AddHandler .MouseUp, AddressOf subBtn_MouseUp
                    AddHandler .Click, AddressOf subBtn_Click
                End With
                Controls.Add(mbtnF(intI))
            Next
        End Sub

        ''******************** パネル表示　**********************
        '   目　　的：1=キー 1-12、2=キー 13-24、5=メッセージ、6=プログレスバー
        '****************************************************************
        Public Sub cntsubFP_Disp(ByVal intMode As Integer)
            Select Case intMode
                Case 1, 2
                    mintPage = intMode
                    For intI As Integer = 1 To 12
                        ' On page 2, button 3 shows key 3 + 12 = 15.
                        Dim intK As Integer = intI + (intMode - 1) * 12
                        With mbtnF(intI)
                            .Text = mcntFPstrL_NAME(intK) & vbCrLf & mcntFPstrB_NAME(intK)
                            .BackColor = mcntFPcolBColor(intK)
                            .ForeColor = mcntFPcolFColor(intK)
                            ' A disabled button cannot be clicked and does not raise Pressed.
                            .Enabled = mcntFPintF_FUNC(intK)
                        End With
                    Next
                Case 5
                    mlblMsg.Text = mcntFPstrMsg
                Case 6
                    ' A maximum of 0 hides the bar.
                    If mcntFPintPbar(0) = 0 Then
                        mpbrBar.Visible = False
                    Else
                        mpbrBar.Maximum = mcntFPintPbar(0)
                        ' Math.Min keeps the value within the maximum. ProgressBar raises an
                        ' exception for a value above Maximum.
                        mpbrBar.Value = Math.Min(mcntFPintPbar(1), mcntFPintPbar(0))
                        mpbrBar.Visible = True
                    End If
            End Select
        End Sub

        ''******************** ボタンにフォーカス　**********************
        Public Sub cntsubFP_Focus(ByVal intKey As Integer)
            ' Keys 13 to 24 map to the same buttons as 1 to 12. For example, 15 gives (14 Mod 12)
            ' + 1 = 3.
            mbtnF((intKey - 1) Mod 12 + 1).Focus()
        End Sub

        ''******************** Ｆキー押下チェック　**********************
        '   目　　的：フォームのＦキー (1-12) を表示中のページのキーにして、有効なら cntFkey_Down
        '****************************************************************
        Public Sub cntFkey_Down_Chk(ByVal intKey As Integer)
            ' On page 2, F3 becomes key 15. Numbers above 12 pass through unchanged.
            If mintPage = 2 And intKey <= 12 Then intKey += 12
            ' A disabled key is dropped with no event.
            If mcntFPintF_FUNC(intKey) Then RaiseEvent cntFkey_Down(intKey)
        End Sub

        ''******************** ボタン操作　**********************
        Private Function fncKey(ByVal sender As Object) As Integer
            ' Tag holds the button number 1 to 12 set in mcntFP_Init.
            Return CInt(CType(sender, Control).Tag) + (mintPage - 1) * 12
        End Function
        Private Sub subBtn_Pressed(ByVal sender As Object)
            RaiseEvent cntFkey_Mouse(True, fncKey(sender))
        End Sub
        Private Sub subBtn_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs)
            RaiseEvent cntFkey_Mouse(False, fncKey(sender))
        End Sub
        Private Sub subBtn_Click(ByVal sender As Object, ByVal e As EventArgs)
            Dim intK As Integer = fncKey(sender)
            ' Checks the current flag, which may have changed since the last cntsubFP_Disp.
            If mcntFPintF_FUNC(intK) Then RaiseEvent cntFkey_Down(intK)
        End Sub

        ''' <summary>
        ''' 左ボタン押下をフォーカス移動より前に知らせるボタン。フォームはこの時点で入力ボックスの
        ''' 抜ける時のチェックを止めるので、ボタンがフォーカスを取る前に Pressed を出す。
        ''' </summary>
        Private Class FkeyButton
            Inherits Button
            Public Event Pressed(ByVal sender As Object)
            Protected Overrides Sub WndProc(ByRef m As Message)
                ' Raised before the base handles the message, which is where the button takes
                ' focus.
                If m.Msg = &H201 And Enabled Then RaiseEvent Pressed(Me)   'WM_LBUTTONDOWN
                MyBase.WndProc(m)
            End Sub
        End Class
    End Class
End Namespace
