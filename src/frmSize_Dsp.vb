Option Explicit On
''' <summary>
''' サイズ区分一覧。マスター検索（マスター13）と同じ一覧で、mintInMode 1 の時だけ選んだアイテムを返す。
''' </summary>
Public Class frmSize_Dsp
    ''' <summary>
    ''' Any value other than 1 behaves as output mode.
    ''' </summary>
    Public mintInMode As Integer            '0=出力（表示のみ） 1=検索
    Public mbln選択 As Boolean              '呼出し元が表示中に立てる

    Protected Overrides Sub subList_Load()
        ' Forces master 13 before every base load, whatever the caller set.
        mintInMaster = 13
        ' In output mode only the button is hidden. Double-click and Enter still call sub選択, which
        ' the override below blocks.
        btn選択.Visible = (mintInMode = 1)
        MyBase.subList_Load()
    End Sub
    ''******************** 選択　****************************
    '   目　　的：出力モードでは何も返さない
    '**************************************************************** 
    Protected Overrides Sub sub選択()
        ' In output mode nothing is returned and the form stays open.
        If mintInMode = 1 Then MyBase.sub選択()
    End Sub
End Class
