Option Explicit On
Namespace NnsTextBox
    ''' <summary>
    ''' 入力制限付きテキストボックス。数値のみ入力、バイト数制限、Enter で次項目、抜ける時の範囲チェックを行う。
    ''' </summary>
    Public Class NnsTextBox
        Inherits TextBox

        Public Enum CHAR_MODE
            両方
        End Enum
        ''' <summary>
        ''' 数値 turns on both the digit-only key filter and the range check on exit.
        ''' </summary>
        Public Enum USE_MODE
            ALL
            数値
        End Enum

        ''******************** プロパティ　**********************
        Public Property NnsCharMode As CHAR_MODE = CHAR_MODE.両方
        Public Property NnsDecimal As Integer
        Public Property NnsDefault As String = ""
        Public Property NnsErrValue As Boolean
        Public Property NnsExitCheck As Boolean = True
        Public Property NnsFormat As String = ""
        ''' <summary>
        ''' 0 means no byte limit, because OnKeyPress checks it only when it is above 0.
        ''' </summary>
        Public Property NnsMaxByte As Integer
        Public Property NnsMaxValue As Decimal
        Public Property NnsMinValue As Decimal
        Public Property NnsMode As USE_MODE = USE_MODE.ALL
        Public Property NnsMsg As String = ""
        Public Property NnsNextFocus As Boolean
        Public Property NnsOnlyChar As String = ""
        Public Property NnsSelAll As Boolean
        Public Property Nnsﾏｲﾅｽ As Boolean
        ''' <summary>
        ''' Shared by every instance, so it holds the result of whichever box was validated last.
        ''' </summary>
        Public Shared Property NnsErrValueSh As Boolean

        ''' <summary>
        ''' True while an error message is queued or showing, so a second validation cannot queue
        ''' another one.
        ''' </summary>
        Private mblnMsgOn As Boolean
        ''' <summary>
        ''' Shift_JIS counts full-width characters as 2 bytes and half-width as 1. With NnsMaxByte
        ''' 4, "ab" plus "あ" is 4 bytes and is accepted, but "abc" plus "あ" is 5 and is rejected.
        ''' </summary>
        Private Shared mencSJIS As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")

        ''******************** キー入力制限　**********************
        '   目　　的：数値モードは数字のみ、NnsMaxByte を超える入力は受付けない
        '****************************************************************
        Protected Overrides Sub OnKeyPress(ByVal e As KeyPressEventArgs)
            If Not Char.IsControl(e.KeyChar) Then
                ' Only ASCII 0 to 9 pass in numeric mode, so minus and decimal point keys are
                ' rejected too.
                If NnsMode = USE_MODE.数値 And (e.KeyChar < "0"c Or e.KeyChar > "9"c) Then
                    e.Handled = True
                ElseIf NnsMaxByte > 0 Then
                    ' Builds the text as it would be after the key, with the selection replaced by
                    ' the typed character, and counts its bytes.
                    Dim strNew As String = Text.Remove(SelectionStart, SelectionLength).Insert(SelectionStart, e.KeyChar)
                    If mencSJIS.GetByteCount(strNew) > NnsMaxByte Then e.Handled = True
                End If
            End If
            ' The base call comes after the checks, so KeyPress event handlers already see Handled
            ' set.
            MyBase.OnKeyPress(e)
        End Sub

        ''******************** Enter キー　**********************
        '   目　　的：NnsNextFocus の時 Enter でタブ順の次の項目へ（キーは捨てる）
        '****************************************************************
        Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
            ' The base runs first so the form's KeyDown handlers see Enter before the key is
            ' swallowed.
            MyBase.OnKeyDown(e)
            If e.KeyCode = Keys.Enter And NnsNextFocus Then
                e.Handled = True
                e.SuppressKeyPress = True
                ' Moves forward in tab order, tab stops only, into nested containers, wrapping to
                ' the first control after the last.
                FindForm().SelectNextControl(Me, True, True, True, True)
            End If
        End Sub

        ''******************** フォーカス取得　**********************
        Protected Overrides Sub OnGotFocus(ByVal e As EventArgs)
            MyBase.OnGotFocus(e)
            If NnsSelAll Then SelectAll()
        End Sub

        ''******************** 抜ける時のチェック　**********************
        '   目　　的：数値モードで NnsMinValue～NnsMaxValue 外なら NnsMsg を出しフォーカスを留める
        '  機能説明：NnsExitCheck が Off の時はチェックせず、次からは On に戻す（Fキー押下中の一回だけ）
        ' 備　　考：空欄と ReadOnly はチェックしない
        '****************************************************************
        Protected Overrides Sub OnValidating(ByVal e As System.ComponentModel.CancelEventArgs)
            ' blnErr first means "should be checked": exit check on, not ReadOnly, numeric mode
            ' and non-empty text.
            Dim blnErr As Boolean = NnsExitCheck And Not [ReadOnly] And NnsMode = USE_MODE.数値 And Text <> ""
            ' With Min 1 and Max 99, "150" fails. With both range properties left at 0, any
            ' non-zero value fails.
            If blnErr Then blnErr = (Val(Text) < NnsMinValue Or Val(Text) > NnsMaxValue)
            ' Reset on every validation, so turning the check off skips only the next exit.
            NnsExitCheck = True
            NnsErrValue = blnErr
            NnsErrValueSh = blnErr
            If blnErr Then
                ' Cancelling the validation keeps focus in this box.
                e.Cancel = True
                If Not mblnMsgOn Then
                    mblnMsgOn = True
                    ' BeginInvoke runs the message after the current event processing ends, not
                    ' inside validation.
                    BeginInvoke(New MethodInvoker(AddressOf subErrMsg))
                End If
            End If
            MyBase.OnValidating(e)
        End Sub

        ''******************** エラーメッセージ　**********************
        '   目　　的：NnsMsg を出してフォーカスを戻す
        ' 備　　考：Mono はクリック一回で二度チェックするので、メッセージは後から一度だけ出す
        '****************************************************************
        Private Sub subErrMsg()
            MsgBox(NnsMsg)
            ' The flag is cleared before focus returns, so a later failed exit can show the
            ' message again.
            mblnMsgOn = False
            Focus()
        End Sub
    End Class
End Namespace
