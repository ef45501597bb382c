Option Explicit On
'******************** GrapeCity.Win.ElTabelle 代替 ****************************
'   目　　的：市販の GrapeCity ElTabelle MultiRowSheet の代わりに動く小さな代替品
'  機能説明：SK1232 フォーム（mFrmSK1232）の呼び出しから書き起こし、使うメンバーだけを持つ。
'            1行テンプレートのセルごとに TextBox / ComboBox / CheckBox を行数分並べ、見出し行の下で
'            スクロールさせる。カーソル移動の前に LeaveCell を起こし、e.Cancel でセルに留める。
'    　引数：
' 戻り値　：
' 備　　考：本物の製品ではない。書かれていないメンバーは本物とは別物。
'****************************************************************

'******************** 列挙型（フォームが名指す値のみ） **********************
Public Enum EditType
    EditMode
End Enum
Public Enum ScrollBarStyle
    ThemesAero
End Enum
Public Enum DirectionMode
    None
End Enum
Public Enum MKeyAction
    FirstColCell = 1                    '次の行の先頭セル
    NextCell = 2                        '次のセル
    PreviousCell = 3                    '前のセル
End Enum

'******************** イベント引数 **********************
Public Class MLeaveCellEventArgs
    Inherits System.ComponentModel.CancelEventArgs
End Class
Public Class MRowInsertedEventArgs
    Inherits EventArgs
End Class

'******************** 設定だけの項目（読まれない） **********************
Public Class ColumnHeaderInfo
    Public Property AllowResize As DirectionMode
End Class
Public Class RowHeaderInfo
    Public Property MaxMHeaders As Integer
End Class
Public Class RowFooterInfo
    Public Property MaxMFooters As Integer
End Class

'******************** テンプレート **********************
'   目　　的：1行分のセル定義（キー、種類 Text / CheckBox、見出し、エディタ）
'****************************************************************
Public Class TemplateCell
    Public Property Key As String
    Public Property Kind As String
    Public Property Caption As String
    Public Property Editor As Object
End Class

'resx の文字列 "キー:種類:見出し;..." から作る
<System.ComponentModel.TypeConverter(GetType(TemplateDataConverter))>
Public Class TemplateData
    Friend ReadOnly mcolCells As New List(Of TemplateCell)
End Class

Public Class TemplateDataConverter
    Inherits System.ComponentModel.TypeConverter
    Public Overrides Function CanConvertFrom(context As System.ComponentModel.ITypeDescriptorContext, sourceType As Type) As Boolean
        Return sourceType Is GetType(String)
    End Function
    Public Overrides Function ConvertFrom(context As System.ComponentModel.ITypeDescriptorContext, culture As System.Globalization.CultureInfo, value As Object) As Object
        Dim dat As New TemplateData
        For Each strCell As String In CStr(value).Split(";"c)
            Dim strItem() As String = strCell.Split(":"c)
            dat.mcolCells.Add(New TemplateCell With {.Key = strItem(0), .Kind = strItem(1), .Caption = strItem(2)})
        Next
        Return dat
    End Function
End Class

Public Class Template
    Friend mcolCells As List(Of TemplateCell)
    '1行テンプレートなので intRow は 0 のみ
    Public ReadOnly Property Cells(ByVal intRow As Integer, ByVal intCol As Integer) As TemplateCell
        Get
            Return mcolCells(intCol)
        End Get
    End Property
End Class

Namespace Editors
    '入力もできるドロップダウン（例 "  12 : M"）
    Public Class ComboBoxEditor
        Public ReadOnly Property Items As New ArrayList
    End Class
End Namespace

'******************** セル **********************
'   目　　的：シートの1セル。Value / Text の読み書きが画面の表示になる
'  機能説明：チェックボックスは Value = Boolean、Text = "Checked" / "Unchecked"
'****************************************************************
Public Class Cell
    Friend mSheet As MultiRowSheet
    Friend mrow As Cell()
    Friend mblnCheck As Boolean
    Friend mobjValue As Object
    Friend mctl As Control
    Friend mblnShowing As Boolean

    Public Property Value As Object
        Get
            If mblnCheck Then Return CBool(mobjValue)
            Return mobjValue
        End Get
        Set(ByVal value As Object)
            If mblnCheck Then mobjValue = CBool(value) Else mobjValue = value
            subShow()
        End Set
    End Property

    Public Property Text As String
        Get
            If mblnCheck Then Return If(CBool(mobjValue), "Checked", "Unchecked")
            Return If(mobjValue Is Nothing, "", CStr(mobjValue))
        End Get
        Set(ByVal value As String)
            If mblnCheck Then mobjValue = (value = "Checked") Else mobjValue = value
            subShow()
        End Set
    End Property

    Private Sub subShow()
        mblnShowing = True
        If mblnCheck Then CType(mctl, CheckBox).Checked = CBool(mobjValue) Else mctl.Text = Text
        mblnShowing = False
        mSheet.subEdited(Me)
    End Sub
End Class

'******************** マルチロウシート **********************
'   目　　的：SK1232 のサイズコード一覧（行 = テンプレート1行分のセル）
'  機能説明：最終行の空白行（AllowUserToAddMRows）は書き込まれると行になり、下に空白行を足す
'****************************************************************
Public Class MultiRowSheet
    Inherits Control
    Implements System.ComponentModel.ISupportInitialize

    Public Event LeaveCell As EventHandler(Of MLeaveCellEventArgs)
    Public Event MRowInserted As EventHandler(Of MRowInsertedEventArgs)

    Public Property EditType As EditType
    Public Property ExitOnArrows As Boolean
    Public Property HResizeTipFormat As String
    Public Property ScrollBars As System.Windows.Forms.ScrollBars
    Public Property ScrollBarStyle As ScrollBarStyle
    Public Property ShowScrollTip As System.Windows.Forms.ScrollBars
    Public Property KeepHighlighted As Boolean
    Public Property HighlightEditText As Boolean
    Public ReadOnly Property ColumnHeaders As New ColumnHeaderInfo
    Public ReadOnly Property RowHeaders As New RowHeaderInfo
    Public ReadOnly Property RowFooters As New RowFooterInfo
    Public ReadOnly Property Shortcuts As New Dictionary(Of Keys, MKeyAction())

    Private mData As TemplateData
    Private mTemplate As New Template With {.mcolCells = New List(Of TemplateCell)}
    Private mlstRows As New List(Of Cell())
    Private mdicCell As New Dictionary(Of Control, Cell)   'セルのコントロール → セル
    Private mblnAddRow As Boolean
    Private mintRow As Integer = -1                 'カーソル行（-1 = なし）
    Private mintCol As Integer
    Private mblnInLeave As Boolean                  'LeaveCell 処理中（再発生させない）
    Private mpnlHead As New Panel
    Private mpnlBody As New Panel With {.AutoScroll = True}

    Public Sub New()
        SetStyle(ControlStyles.Selectable, True)
        Controls.Add(mpnlHead)
        Controls.Add(mpnlBody)
    End Sub

    Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
    End Sub
    Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
    End Sub

    Public Property Data As TemplateData
        Get
            Return mData
        End Get
        Set(ByVal value As TemplateData)
            mData = value
            Template = New Template With {.mcolCells = value.mcolCells}
        End Set
    End Property

    Public Property Template As Template
        Get
            Return mTemplate
        End Get
        Set(ByVal value As Template)
            mTemplate = value
            subBuild()
        End Set
    End Property

    Default Public ReadOnly Property Item(ByVal intRow As Integer, ByVal strKey As String) As Cell
        Get
            Do While mlstRows.Count <= intRow
                subAddRow()
            Loop
            Return mlstRows(intRow)(fncCol(strKey))
        End Get
    End Property

    '空白行を含む行数。0 でシートを空にする
    Public Property MaxMRows As Integer
        Get
            Return mlstRows.Count
        End Get
        Set(ByVal value As Integer)
            Do While mlstRows.Count > value
                subRemoveLast()
            Loop
            Do While mlstRows.Count < value
                subAddRow()
            Loop
        End Set
    End Property

    Public Property AllowUserToAddMRows As Boolean
        Get
            Return mblnAddRow
        End Get
        Set(ByVal value As Boolean)
            mblnAddRow = value
            Dim blnBlank As Boolean = mlstRows.Count > 0 AndAlso fncBlank(mlstRows.Last)
            If value And Not blnBlank Then subAddRow()
            If Not value And blnBlank Then subRemoveLast()
        End Set
    End Property

    Public Property ActiveMRowIndex As Integer
        Get
            Return mintRow
        End Get
        Set(ByVal value As Integer)
            subMove(value, mintCol, False)
        End Set
    End Property

    Public Property ActiveCellKey As String
        Get
            If mintRow < 0 Then Return ""
            Return mTemplate.mcolCells(mintCol).Key
        End Get
        Set(ByVal value As String)
            subMove(mintRow, fncCol(value), False)
        End Set
    End Property

    Public Sub Clear()
        For Each row As Cell() In mlstRows
            For Each cel As Cell In row
                cel.Value = Nothing
            Next
        Next
    End Sub

    Public Sub KeyAction(ByVal act As MKeyAction)
        Dim intLast As Integer = mTemplate.mcolCells.Count - 1
        Select Case act
            Case MKeyAction.FirstColCell
                subMove(mintRow + 1, 0, False)
            Case MKeyAction.NextCell
                If mintCol < intLast Then subMove(mintRow, mintCol + 1, False) Else subMove(mintRow + 1, 0, False)
            Case MKeyAction.PreviousCell
                If mintCol > 0 Then subMove(mintRow, mintCol - 1, False) Else subMove(mintRow - 1, intLast, False)
        End Select
    End Sub

    '******************** カーソル移動 ****************************
    '   目　　的：移動前に今のセルの LeaveCell を起こし、Cancel なら留める
    '  機能説明：LeaveCell 処理中の移動はイベントなしでカーソルだけ動かす
    '    　引数：blnByFocus = セルのフォーカス取得による移動
    '****************************************************************
    Private Sub subMove(ByVal intRow As Integer, ByVal intCol As Integer, ByVal blnByFocus As Boolean)
        If intRow < 0 OrElse intRow >= mlstRows.Count OrElse intCol < 0 Then Exit Sub
        If mblnInLeave Then
            mintRow = intRow
            mintCol = intCol
            Exit Sub
        End If
        If intRow = mintRow AndAlso intCol = mintCol Then Exit Sub
        'メッセージボックスの後はフォーカスが戻らないことがある（Mono）ので、先に覚えておく
        Dim blnFocus As Boolean = ContainsFocus
        If mintRow >= 0 Then
            Dim intRow0 As Integer = mintRow
            Dim intCol0 As Integer = mintCol
            Dim e As New MLeaveCellEventArgs
            mblnInLeave = True
            Try
                RaiseEvent LeaveCell(Me, e)
            Finally
                mblnInLeave = False
            End Try
            If e.Cancel Then
                mintRow = Math.Min(intRow0, mlstRows.Count - 1)
                mintCol = intCol0
                If blnFocus Then subFocus()
                Exit Sub
            End If
        End If
        mintRow = Math.Min(intRow, mlstRows.Count - 1)
        mintCol = intCol
        If blnFocus And Not blnByFocus Then subFocus()
    End Sub

    'カーソルのセルにフォーカスを移す（イベント処理が終わってから）
    Private Sub subFocus()
        If IsHandleCreated Then BeginInvoke(New MethodInvoker(AddressOf subFocusNow))
    End Sub
    Private Sub subFocusNow()
        If mintRow < 0 Then Exit Sub
        Dim ctl As Control = mlstRows(mintRow)(mintCol).mctl
        If Not ctl.ContainsFocus Then ctl.Focus()
        mpnlBody.ScrollControlIntoView(ctl)
    End Sub

    Protected Overrides Sub OnGotFocus(ByVal e As EventArgs)
        MyBase.OnGotFocus(e)
        subFocus()
    End Sub

    Private Sub subCell_Enter(ByVal sender As Object, ByVal e As EventArgs)
        If mblnInLeave Then Exit Sub
        Dim cel As Cell = mdicCell(CType(sender, Control))
        subMove(mlstRows.IndexOf(cel.mrow), Array.IndexOf(cel.mrow, cel), True)
    End Sub

    '利用者の入力（コードからの書き込みは Cell.subShow が扱う）
    Private Sub subCell_Changed(ByVal sender As Object, ByVal e As EventArgs)
        Dim cel As Cell = mdicCell(CType(sender, Control))
        If cel.mblnShowing Then Exit Sub
        If cel.mblnCheck Then cel.mobjValue = CType(sender, CheckBox).Checked Else cel.mobjValue = CType(sender, Control).Text
        subEdited(cel)
    End Sub

    '最終の空白行に何か入ったら行にし、下に空白行を足す
    Friend Sub subEdited(ByVal cel As Cell)
        If mblnAddRow AndAlso mlstRows.LastOrDefault() Is cel.mrow AndAlso Not fncBlank(cel.mrow) Then
            subAddRow()
            RaiseEvent MRowInserted(Me, New MRowInsertedEventArgs)
        End If
    End Sub

    'Shortcuts に登録したキー（Enter）を実行する。ほかのキーはフォームへ
    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean
        Dim acts As MKeyAction() = Nothing
        If Shortcuts.TryGetValue(keyData, acts) Then
            For Each act As MKeyAction In acts
                KeyAction(act)
            Next
            Return True
        End If
        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function

    'Mono の ComboBox は中のテキストボックスからも同じキーをフォームへ送るので、2回目は送らない
    Protected Overrides Function ProcessKeyPreview(ByRef m As Message) As Boolean
        Dim ctl As Control = Control.FromHandle(m.HWnd)
        If ctl IsNot Nothing AndAlso TypeOf ctl.Parent Is ComboBox Then Return False
        Return MyBase.ProcessKeyPreview(m)
    End Function

    '******************** 行とコントロール ****************************
    Private Function fncCol(ByVal strKey As String) As Integer
        Return mTemplate.mcolCells.FindIndex(Function(tc) tc.Key = strKey)
    End Function

    Private Function fncBlank(ByVal row As Cell()) As Boolean
        Return row.All(Function(cel) If(cel.mblnCheck, Not CBool(cel.mobjValue), cel.Text = ""))
    End Function

    Private Sub subAddRow()
        Dim row(mTemplate.mcolCells.Count - 1) As Cell
        For intCol As Integer = 0 To row.Length - 1
            row(intCol) = New Cell With {.mSheet = Me, .mrow = row, .mblnCheck = mTemplate.mcolCells(intCol).Kind = "CheckBox"}
            subNewControl(row(intCol), intCol)
        Next
        mlstRows.Add(row)
        subPlace(mlstRows.Count - 1)
        If mintRow < 0 Then
            mintRow = 0
            mintCol = 0
        End If
    End Sub

    Private Sub subRemoveLast()
        For Each cel As Cell In mlstRows.Last
            mdicCell.Remove(cel.mctl)
            cel.mctl.Dispose()
        Next
        mlstRows.RemoveAt(mlstRows.Count - 1)
        mintRow = Math.Min(mintRow, mlstRows.Count - 1)
        If mintRow < 0 Then mintCol = 0
    End Sub

    'テンプレートのセルに合うコントロール（チェック / コンボ / テキスト）
    Private Sub subNewControl(ByVal cel As Cell, ByVal intCol As Integer)
        Dim ed As Editors.ComboBoxEditor = TryCast(mTemplate.mcolCells(intCol).Editor, Editors.ComboBoxEditor)
        If cel.mblnCheck Then
            Dim chk As New CheckBox With {.Checked = CBool(cel.mobjValue), .CheckAlign = ContentAlignment.MiddleCenter}
            AddHandler chk.CheckedChanged, AddressOf subCell_Changed
            cel.mctl = chk
        Else
            If ed Is Nothing Then
                cel.mctl = New TextBox
            Else
                Dim cbo As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDown}
                cbo.Items.AddRange(ed.Items.ToArray)
                cel.mctl = cbo
            End If
            cel.mctl.Text = cel.Text
            AddHandler cel.mctl.TextChanged, AddressOf subCell_Changed
        End If
        mdicCell(cel.mctl) = cel                     'Tag はフォームが使うので空けておく
        AddHandler cel.mctl.Enter, AddressOf subCell_Enter
        mpnlBody.Controls.Add(cel.mctl)
    End Sub

    '見出しと全行のコントロールを作り直す（テンプレート変更時）
    Private Sub subBuild()
        Do While mpnlHead.Controls.Count > 0
            mpnlHead.Controls(0).Dispose()
        Loop
        For Each tc As TemplateCell In mTemplate.mcolCells
            mpnlHead.Controls.Add(New Label With {.Text = tc.Caption, .BorderStyle = BorderStyle.FixedSingle, .TextAlign = ContentAlignment.MiddleCenter})
        Next
        For Each row As Cell() In mlstRows
            For intCol As Integer = 0 To row.Length - 1
                mdicCell.Remove(row(intCol).mctl)
                row(intCol).mctl.Dispose()
                subNewControl(row(intCol), intCol)
            Next
        Next
        subArrange()
    End Sub

    '******************** 配置 ****************************
    Private Function fncRowHeight() As Integer
        Return Font.Height + 10
    End Function

    'チェック列は 60、残りの幅をテキスト列で等分
    Private Function fncWidth(ByVal intCol As Integer) As Integer
        If mTemplate.mcolCells(intCol).Kind = "CheckBox" Then Return 60
        Dim intChecks As Integer = mTemplate.mcolCells.Where(Function(tc) tc.Kind = "CheckBox").Count
        Dim intRest As Integer = Width - 60 * intChecks - SystemInformation.VerticalScrollBarWidth - 4
        Return Math.Max(intRest \ (mTemplate.mcolCells.Count - intChecks), 20)
    End Function

    Private Sub subPlace(ByVal intRow As Integer)
        Dim intX As Integer = 0
        Dim intH As Integer = fncRowHeight()
        For intCol As Integer = 0 To mlstRows(intRow).Length - 1
            mlstRows(intRow)(intCol).mctl.SetBounds(intX, intRow * intH + mpnlBody.AutoScrollPosition.Y, fncWidth(intCol), intH)
            intX += fncWidth(intCol)
        Next
    End Sub

    Private Sub subArrange()
        Dim intH As Integer = fncRowHeight()
        Dim intX As Integer = 0
        mpnlHead.SetBounds(0, 0, Width, intH)
        mpnlBody.SetBounds(0, intH, Width, Math.Max(Height - intH, 0))
        For intCol As Integer = 0 To mpnlHead.Controls.Count - 1
            mpnlHead.Controls(intCol).SetBounds(intX, 0, fncWidth(intCol), intH)
            intX += fncWidth(intCol)
        Next
        For intRow As Integer = 0 To mlstRows.Count - 1
            subPlace(intRow)
        Next
    End Sub

    'フォームの自動スケールが中のコントロールまで広げた後も並べ直す
    Protected Overrides Sub OnLayout(ByVal e As LayoutEventArgs)
        MyBase.OnLayout(e)
        subArrange()
    End Sub

    Protected Overrides Sub OnFontChanged(ByVal e As EventArgs)
        MyBase.OnFontChanged(e)
        subArrange()
    End Sub
End Class
