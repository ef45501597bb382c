Option Explicit On
Namespace cntHaedPanel
    ''' <summary>
    ''' ヘッダーパネル。タイトル、システム名、バージョン、店舗、端末、担当者を表示する。
    ''' </summary>
    Public Class cntHeadPanel
        Inherits UserControl

        ''' <summary>0=タイトル 1=システム名 2=バージョン 3/4=店舗 5/6=端末 7/8=担当者コード 9=担当者名</summary>
        Public mcntHP_NAME(9) As String

        ''' <summary>
        ''' Created in mcntHP_Init. Each index matches the same index of mcntHP_NAME.
        ''' </summary>
        Private mlblHP(9) As Label

        Public Sub New()
            Size = New Size(1012, 95)
            SetStyle(ControlStyles.Selectable, False)      'パネル自体はフォーカスを取らない
        End Sub

        ''******************** パネル作成　**********************
        '   目　　的：10 個のラベルを作る（左にタイトル、右に店舗・端末・担当者）
        '****************************************************************
        Public Sub mcntHP_Init()
            ' Index 0 is the large title on the left, and 1 and 2 sit above it. Rows at y 6, 34
            ' and 62 hold 3/4, 5/6 and 7/8, with 9 at x 806 on the last row.
            Dim rctPos() As Rectangle = {New Rectangle(8, 30, 580, 50), New Rectangle(8, 4, 200, 22),
                New Rectangle(212, 4, 150, 22), New Rectangle(600, 6, 110, 24), New Rectangle(712, 6, 90, 24),
                New Rectangle(600, 34, 110, 24), New Rectangle(712, 34, 90, 24), New Rectangle(600, 62, 110, 24),
                New Rectangle(712, 62, 90, 24), New Rectangle(806, 62, 200, 24)}
            For intI As Integer = 0 To 9
                mlblHP(intI) = New Label
                mlblHP(intI).Bounds = rctPos(intI)
                ' The title uses 20.25 pt bold. Every other label uses 12 pt regular.
                mlblHP(intI).Font = New Font("ＭＳ ゴシック", If(intI = 0, 20.25!, 12), If(intI = 0, FontStyle.Bold, FontStyle.Regular))
                mlblHP(intI).TextAlign = ContentAlignment.MiddleLeft
                Controls.Add(mlblHP(intI))
            Next
            ' The labels at x 600 are right-aligned, so their text ends next to the paired labels
            ' at x 712.
            For Each intI As Integer In {3, 5, 7}
                mlblHP(intI).TextAlign = ContentAlignment.MiddleRight
            Next
        End Sub

        ''******************** パネル表示　**********************
        Public Sub mcntHP_Disp()
            ' mcntHP_Init must run first. A Nothing entry shows as empty.
            For intI As Integer = 0 To 9
                mlblHP(intI).Text = mcntHP_NAME(intI)
            Next
        End Sub
    End Class
End Namespace
