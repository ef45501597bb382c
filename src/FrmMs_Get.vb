Option Explicit On
''' <summary>
''' マスター検索。マスターのコードと名称を一覧し、選んだ行を mblnOutFlag / mlngOutCD / mstrOutNM で返す。
''' </summary>
Public Class FrmMs_Get
    ''******************** 呼出し元との受渡し　**********************
    Public mintInMaster As Integer          '5=アイテム 13=アイテムとサイズ区分 14=担当者
    Public mintInMasterSub As Integer       'サイズ名称のメイン（0の時は6）
    Public mintInKaisya As Integer
    Public mblnInCond1_Flag As Boolean      '条件1：コードの範囲
    Public mstrInCond1_Name As String
    Public mlngInCond1_From As Long
    Public mlngInCond1_To As Long           '0の時は上限なし
    Public mblnInCond2_Flag As Boolean      '条件2：サイズ区分の範囲（マスター13）
    Public mstrInCond2_Name As String
    Public mlngInCond2_From As Long
    Public mlngInCond2_To As Long
    ''' <summary>
    ''' Reset to False each time the form is shown and set to True only in sub選択. Closing by Cancel
    ''' or by the window therefore leaves it False, and mlngOutCD and mstrOutNM keep their earlier
    ''' values.
    ''' </summary>
    Public mblnOutFlag As Boolean           'True=選択あり
    Public mlngOutCD As Long
    Public mstrOutNM As String
    ''' <summary>
    ''' Captured when the form becomes visible and given focus again when it is hidden.
    ''' </summary>
    Private mctl呼出し元 As Control           '表示前にフォーカスのあった項目

    ''******************** 表示　****************************
    '   目　　的：表示のたびに条件を表示し一覧を読み直す
    '**************************************************************** 
    Private Sub FrmMs_Get_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        ' VisibleChanged fires both when the form is shown and when it is closed or hidden, so the
        ' hidden case returns before any reload.
        If Not Me.Visible Then
            'Mono は閉じた後に呼出し元の項目へフォーカスを戻さないので、ここで戻す
            If mctl呼出し元 IsNot Nothing Then mctl呼出し元.Focus()
            Exit Sub
        End If
        ' OpenForms(0) is the first form opened, so this is the control that was active on that
        ' form at show time.
        mctl呼出し元 = Application.OpenForms(0).ActiveControl
        mblnOutFlag = False
        pnlCond1.Visible = mblnInCond1_Flag
        lblCond1.Text = mstrInCond1_Name
        ' The condition boxes are seeded from the input fields. btn検索 later reads them back into
        ' the same fields.
        txtCond1From.Text = CStr(mlngInCond1_From)
        txtCond1To.Text = CStr(mlngInCond1_To)
        pnlCond2.Visible = mblnInCond2_Flag
        lblCond2.Text = mstrInCond2_Name
        txtCond2From.Text = CStr(mlngInCond2_From)
        txtCond2To.Text = CStr(mlngInCond2_To)
        ' Loads after the condition fields are displayed, because subList_Load reads the mlng
        ' fields, not the text boxes.
        subList_Load()
        Me.ActiveControl = dgvList
    End Sub
    ''******************** 一覧読込　****************************
    '   目　　的：マスターの コード・名称 を条件の範囲で一覧に読む
    '  機能説明：13 はアイテムにサイズ区分とその区分のサイズコード・名称を付ける
    '**************************************************************** 
    Protected Overridable Sub subList_Load()
        Dim strSQL As String
        Select Case mintInMaster
            Case 13
                ' For each item, S lists the subs whose MAIN equals the item's SIZEKUBN, and N
                ' looks up each of those subs under MAIN @SUBMAIN for its name. string_agg joins
                ' them as "sub:name" with spaces in sub order, e.g. subs 1 and 2 named S and M
                ' give "1:S 2:M". Thanks to the LEFT JOINs and COALESCE, an item with no subs
                ' still appears with an empty string.
                strSQL = "SELECT B.CD AS ""コード"", B.NM AS ""名称"", B.SIZEKUBN AS ""サイズ区分"", " &
                         "COALESCE(string_agg(S.SUB::text || ':' || COALESCE(N.NM,''), ' ' ORDER BY S.SUB),'') AS ""サイズコード"" " &
                         "FROM BUMON B LEFT JOIN SNAME S ON S.KAISYA = B.KAISYA AND S.MAIN = B.SIZEKUBN " &
                         "LEFT JOIN SNAME N ON N.KAISYA = B.KAISYA AND N.MAIN = @SUBMAIN AND N.SUB = S.SUB WHERE B.KAISYA = @KAISYA"
            Case Else           '14=担当者 それ以外=アイテム
                ' Master 14 reads TANTO. Every other value, 5 included, reads BUMON with the same
                ' two columns.
                strSQL = "SELECT B.CD AS ""コード"", B.NM AS ""名称"" FROM " & If(mintInMaster = 14, "TANTO", "BUMON") & " B WHERE B.KAISYA = @KAISYA"
        End Select
        ' A To value of 0 removes the upper bound. For example, From 100 and To 0 keeps every code
        ' of 100 or more.
        If mblnInCond1_Flag Then strSQL &= " AND B.CD >= @FROM1 AND (@TO1 = 0 OR B.CD <= @TO1)"
        If mintInMaster = 13 Then
            ' The size-division range applies only to master 13, whose query is the only one with
            ' SIZEKUBN in its select list.
            If mblnInCond2_Flag Then strSQL &= " AND B.SIZEKUBN >= @FROM2 AND (@TO2 = 0 OR B.SIZEKUBN <= @TO2)"
            ' string_agg is an aggregate, so the plain columns must be grouped. This is appended
            ' after all WHERE conditions so the SQL stays in valid order.
            strSQL &= " GROUP BY B.CD, B.NM, B.SIZEKUBN"
        End If
        ' ORDER BY 1 sorts by the first column, the code, for every master.
        Dim cmd As New NpgsqlCommand(strSQL & " ORDER BY 1", gobjCommDB.mcnnMate)
        cmd.Parameters.AddWithValue("@KAISYA", mintInKaisya)
        ' All six parameters are bound on every call. The SQL text refers only to those its
        ' appended clauses use.
        cmd.Parameters.AddWithValue("@SUBMAIN", If(mintInMasterSub = 0, 6, mintInMasterSub))
        cmd.Parameters.AddWithValue("@FROM1", mlngInCond1_From)
        cmd.Parameters.AddWithValue("@TO1", mlngInCond1_To)
        cmd.Parameters.AddWithValue("@FROM2", mlngInCond2_From)
        cmd.Parameters.AddWithValue("@TO2", mlngInCond2_To)
        Dim dtb As New DataTable
        Dim adp As New NpgsqlDataAdapter(cmd)
        adp.Fill(dtb)
        dgvList.DataSource = dtb
        dgvList.AutoResizeColumns()
        ' Column 1 is the name in every query, so it takes up the remaining grid width.
        dgvList.Columns(1).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
    End Sub
    ''******************** 選択　****************************
    '   目　　的：今の行のコード・名称を返して閉じる
    '**************************************************************** 
    Protected Overridable Sub sub選択()
        ' With an empty list there is no current row, so nothing is returned and the form stays
        ' open.
        If dgvList.CurrentRow Is Nothing Then Exit Sub
        ' Cell 0 is the code and cell 1 the name, following the SELECT column order.
        mlngOutCD = CLng(dgvList.CurrentRow.Cells(0).Value)
        mstrOutNM = CStr(dgvList.CurrentRow.Cells(1).FormattedValue)
        mblnOutFlag = True
        Me.Close()
    End Sub
    Private Sub btn選択_Click(sender As Object, e As EventArgs) Handles btn選択.Click
        sub選択()
    End Sub
    Private Sub dgvList_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvList.CellDoubleClick
        ' RowIndex is -1 for the header row, so double-clicking a header selects nothing.
        If e.RowIndex >= 0 Then sub選択()
    End Sub
    Private Sub dgvList_KeyDown(sender As Object, e As KeyEventArgs) Handles dgvList.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' The Enter key is marked handled before selection, which closes the form.
            e.Handled = True
            sub選択()
        End If
    End Sub
    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        ' Closes without touching the out fields, so mblnOutFlag stays False.
        Me.Close()
    End Sub
    ''******************** 再検索　****************************
    '   目　　的：画面で変えた条件で一覧を読み直す（検索ボタン、条件入力でEnter）
    '**************************************************************** 
    Private Sub btn検索_Click(sender As Object, e As EventArgs) Handles btn検索.Click
        ' Val reads leading digits and gives 0 for a blank or non-numeric box. For example, "12a"
        ' becomes 12, and a blank To becomes 0, which means no upper limit. The condition 2 boxes
        ' are read even while their panel is hidden.
        mlngInCond1_From = CLng(Val(txtCond1From.Text))
        mlngInCond1_To = CLng(Val(txtCond1To.Text))
        mlngInCond2_From = CLng(Val(txtCond2From.Text))
        mlngInCond2_To = CLng(Val(txtCond2To.Text))
        subList_Load()
    End Sub
    Private Sub txtCond_KeyDown(sender As Object, e As KeyEventArgs) Handles txtCond1From.KeyDown, txtCond1To.KeyDown, txtCond2From.KeyDown, txtCond2To.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' SuppressKeyPress keeps Enter out of the text box, and PerformClick reuses the search
            ' handler.
            e.SuppressKeyPress = True
            btn検索.PerformClick()
        End If
    End Sub
End Class
