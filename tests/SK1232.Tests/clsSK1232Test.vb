Option Explicit On
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' テストの土台：Sub Main と同じ初期処理、サンプルデータの入れ直し、画面の起動と操作、ダイアログへの応答。
''' </summary>
Public MustInherit Class clsSK1232Test
    Implements IDisposable

    ''' <summary>
    ''' sub初期処理 runs once per process; every later test reuses its result.
    ''' </summary>
    Private Shared mblnInit As Boolean
    ''' <summary>
    ''' The ini text as it was after the first setup, written back before every test so a setting
    ''' changed by one test does not reach the next.
    ''' </summary>
    Private Shared mstrIni As String
    Protected mfrm As mFrmSK1232
    ''' <summary>
    ''' Filled by the timer from each modal screen that has a msgbox_text field; tests read the last
    ''' entry to check the message shown.
    ''' </summary>
    Protected mlstMsg As New List(Of String)            '出たメッセージボックスの文
    ''' <summary>
    ''' Consumed one answer per modal screen in the order the screens open. A test must queue
    ''' exactly as many answers as screens it opens, because Dispose asserts the queue is empty.
    ''' </summary>
    Private mqueAnswer As New Queue(Of Action(Of Form))   'モーダル画面への応答（順番）
    ''' <summary>
    ''' Keeps the timer from answering the same still-visible screen on every tick; subHidden
    ''' removes an entry when its screen hides, so a reused screen can be answered again.
    ''' </summary>
    Private mhsDone As New HashSet(Of Form)                  '応答済みで開いているモーダル画面
    ''' <summary>
    ''' A Tick every 50 ms, raised from the message loop, so it also runs inside a modal screen's
    ''' loop while the test is blocked in ShowDialog or a message box.
    ''' </summary>
    Private WithEvents mtmr As New Timer With {.Interval = 50}

    Public Sub New()
        If Not mblnInit Then
            sub初期処理()
            mstrIni = IO.File.ReadAllText(gstrAPL_PATH & gstrIni_File)
            mblnInit = True
        End If
        ' Restores the saved ini text and rereads it, so settings start the same in each test.
        IO.File.WriteAllText(gstrAPL_PATH & gstrIni_File, mstrIni)
        subIni_Read()
        Dim strDB As String = IO.Path.Combine(IO.Path.GetDirectoryName(GetType(clsSK1232Test).Assembly.Location), "db")
        ' Runs schema.sql followed by sample.sql from the db folder beside the test assembly as
        ' one command, so each test starts from the sample data.
        Using cmd As New NpgsqlCommand(IO.File.ReadAllText(IO.Path.Combine(strDB, "schema.sql")) & IO.File.ReadAllText(IO.Path.Combine(strDB, "sample.sql")), gobjCommDB.mcnnMate)
            cmd.ExecuteNonQuery()
        End Using
        mtmr.Start()
    End Sub

    ''' <summary>画面を Sub Main と同じく開き、Shown の処理が終わるまで待つ。</summary>
    Protected Sub subStart()
        mfrm = New mFrmSK1232
        mfrm.Show()
        ' Show returns before the Shown handling runs from the message loop, so messages are
        ' pumped until it has run.
        subWait()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Copied before the form is disposed, because screens that open while it closes are closed
        ' by the still-running timer and logged as unexpected; those entries must not fail the
        ' test.
        Dim lstMsg As New List(Of String)(mlstMsg)      '画面を閉じる時に出るものは数えない（タイマーが閉じる）
        If mfrm IsNot Nothing Then mfrm.Dispose()
        ' Stopped only after the form is disposed, so the timer can still deal with screens raised
        ' during closing.
        mtmr.Stop()
        Assert.Empty(mqueAnswer)
        Assert.DoesNotContain(lstMsg, Function(str) str.StartsWith("予期しない画面"))
    End Sub

    Protected Sub subWait(Optional ByVal intMs As Integer = 300)
        Dim dtmEnd As Date = Now.AddMilliseconds(intMs)
        Do While Now < dtmEnd
            ' DoEvents lets the form's handlers and the answering timer run while the test waits
            ' for the time given (300 ms by default).
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
    End Sub

    ''' <summary>名前でコントロールを探す（Private の項目も）。</summary>
    Protected Function fncCtl(Of T As Control)(ByVal strName As String, Optional ByVal frm As Form = Nothing) As T
        ' Searches all nested controls by Name and takes the first match, so private fields are
        ' reached as long as their Name is set; an unknown name throws because the result array is
        ' empty.
        Return CType((If(frm, mfrm)).Controls.Find(strName, True)(0), T)
    End Function
    Protected ReadOnly Property mrsSNAME As GrapeCity.Win.ElTabelle.MultiRowSheet
        Get
            Return fncCtl(Of GrapeCity.Win.ElTabelle.MultiRowSheet)("mrsSNAME")
        End Get
    End Property
    Protected ReadOnly Property txtITEM As NnsTextBox.NnsTextBox
        Get
            Return fncCtl(Of NnsTextBox.NnsTextBox)("txtITEM")
        End Get
    End Property
    Protected ReadOnly Property txtNM As NnsTextBox.NnsTextBox
        Get
            Return fncCtl(Of NnsTextBox.NnsTextBox)("txtNM")
        End Get
    End Property

    ''' <summary>キーを押して離す（フォームの KeyPreview と同じく、フォームの KeyDown / KeyUp へ）。</summary>
    Protected Sub subKey(ByVal key As Keys)
        ' A Shift combination is sent the way a keyboard would: ShiftKey down, the key down and
        ' up, then ShiftKey up.
        Dim blnShift As Boolean = (key And Keys.Shift) = Keys.Shift
        If blnShift Then subRaiseKey("OnKeyDown", Keys.ShiftKey Or Keys.Shift)
        subRaiseKey("OnKeyDown", key)
        subRaiseKey("OnKeyUp", key)
        If blnShift Then subRaiseKey("OnKeyUp", Keys.ShiftKey)
        subWait()
    End Sub
    Protected Sub subRaiseKey(ByVal strEvent As String, ByVal key As Keys, Optional ByVal ctl As Control = Nothing)
        ' Calls Control's protected OnKeyDown or OnKeyUp by reflection on the form, or on ctl when
        ' given, so only the KeyDown and KeyUp handlers run, not key routing such as
        ' ProcessCmdKey.
        GetType(Control).GetMethod(strEvent, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(If(ctl, mfrm), {New KeyEventArgs(key)})
    End Sub

    ''' <summary>アイテムボックスにコードを打って Enter（次の項目へ移り、LostFocus で引き当て）。</summary>
    Protected Sub subItem(ByVal strCD As String)
        ' The short wait lets the focus change be handled before the text is set.
        txtITEM.Focus()
        subWait(100)
        txtITEM.Text = strCD
        ' Enter goes straight to the item box; the form moves on, and the LostFocus that follows
        ' does the lookup.
        subRaiseKey("OnKeyDown", Keys.Enter, txtITEM)
        subWait()
    End Sub

    ''' <summary>シートのセルに入力してカーソルを動かす（動かす前に LeaveCell）。</summary>
    Protected Sub subCell(ByVal intRow As Integer, ByVal strKey As String, ByVal objValue As Object, Optional ByVal strNext As String = "NM")
        With mrsSNAME
            ' Setting the row and then the key each go through the sheet's cursor move, which
            ' raises LeaveCell for the cell the cursor leaves.
            .ActiveMRowIndex = intRow
            .ActiveCellKey = strKey
            ' Booleans go to Value for check cells, and anything else goes to Text; for example
            ' "5" becomes the text "5".
            If TypeOf objValue Is Boolean Then .Item(intRow, strKey).Value = objValue Else .Item(intRow, strKey).Text = CStr(objValue)
            ' Moving to strNext raises LeaveCell for the edited cell, which is where the form
            ' validates the value.
            .ActiveCellKey = strNext
        End With
        subWait()
    End Sub

    Protected Function fncSheet() As String
        Dim lst As New List(Of String)
        With mrsSNAME
            For intRow As Integer = 0 To .MaxMRows - 1
                ' Rows with an empty SUB are skipped, so the blank last row and rows whose code
                ' was erased do not appear.
                If .Item(intRow, "SUB").Text <> "" Then lst.Add(.Item(intRow, "SUB").Text & ":" & .Item(intRow, "NM").Text)
            Next
        End With
        Return String.Join(",", lst)
    End Function

    ''' <summary>サイズ区分の SNAME 行（"SUB:NM,..."）。</summary>
    Protected Function fncDB(ByVal intMain As Integer) As String
        Dim lst As New List(Of String)
        ' Reads company 1 only, ordered by SUB, so the result can be compared directly with
        ' strings such as "2:S,4:L".
        Using cmd As New NpgsqlCommand("SELECT SUB, NM FROM SNAME WHERE KAISYA = 1 AND MAIN = @MAIN ORDER BY SUB", gobjCommDB.mcnnMate)
            cmd.Parameters.AddWithValue("MAIN", intMain)
            Using rdr As NpgsqlDataReader = cmd.ExecuteReader()
                While rdr.Read()
                    lst.Add(rdr(0).ToString & ":" & rdr(1).ToString)
                End While
            End Using
        End Using
        Return String.Join(",", lst)
    End Function

    '一覧ダイアログでコードの行を選んで 選択（btn選択）を押す
    Protected Sub subChoose(ByVal lngCD As Long)
        subAnswer(Sub(frm)
                      Dim dgv As DataGridView = fncCtl(Of DataGridView)("dgvList", frm)
                      ' Column 0 is taken as the code. First throws if no row has the code, which
                      ' ends the Tick handler with an exception rather than a silent failure.
                      dgv.CurrentCell = dgv.Rows.Cast(Of DataGridViewRow).First(Function(r) CLng(r.Cells(0).Value) = lngCD).Cells(0)
                      fncButton(frm, "btn選択").PerformClick()
                  End Sub)
    End Sub
    Protected Sub subPassWord(ByVal strPass As String)
        subAnswer(Sub(frm)
                      fncCtl(Of TextBox)("txtPassWord", frm).Text = strPass
                      fncButton(frm, "btnOK").PerformClick()
                  End Sub)
    End Sub
    Protected ReadOnly Property CntHP As cntHaedPanel.cntHeadPanel
        Get
            Return fncCtl(Of cntHaedPanel.cntHeadPanel)("CntHP")
        End Get
    End Property
    Protected ReadOnly Property CntFP As cntFkeyPanel.cntFkeyPanel
        Get
            Return fncCtl(Of cntFkeyPanel.cntFkeyPanel)("CntFP")
        End Get
    End Property
    Protected Function fnc処理区分() As String
        Return fncCtl(Of Label)("lbl処理区分").Text
    End Function
    Protected Sub subF12(ByVal strAnswer As String)
        subAnswer(strAnswer)
        subKey(Keys.F12)
    End Sub

    ''' <summary>次に開くメッセージボックスのボタン（"OK" "Yes" "No"）を押す。</summary>
    Protected Sub subAnswer(ByVal strButton As String)
        ' The text is matched by fncButton either to a button's Name or to its visible text.
        mqueAnswer.Enqueue(Sub(frm) fncButton(frm, strButton).PerformClick())
    End Sub
    ''' <summary>次に開くモーダル画面（ダイアログ）を操作する。</summary>
    Protected Sub subAnswer(ByVal act As Action(Of Form))
        mqueAnswer.Enqueue(act)
    End Sub
    Protected Function fncButton(ByVal frm As Form, ByVal strText As String) As Button
        ' Only visible buttons count, and & is removed from the text so a mnemonic marker does not
        ' stop a match.
        Return fncAll(frm).OfType(Of Button).First(Function(b) b.Visible And (b.Name = strText Or b.Text.Replace("&", "") = strText))
    End Function
    Private Function fncAll(ByVal ctl As Control) As IEnumerable(Of Control)
        ' Flattens the control tree depth-first, with each control listed before its children.
        Return ctl.Controls.Cast(Of Control).SelectMany(Function(c) {c}.Concat(fncAll(c)))
    End Function

    'モーダル画面が開いていれば、メッセージを記録して次の応答を渡す（応答が無ければ閉じて失敗にする）
    Private Sub mtmr_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles mtmr.Tick
        ' The last open form that is modal and visible is taken as the screen on top.
        Dim frm As Form = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(f) f.Modal And f.Visible)
        If frm Is Nothing OrElse mhsDone.Contains(frm) Then Exit Sub
        mhsDone.Add(frm)
        ' Removing the handler before adding it keeps exactly one handler even if the same screen
        ' is seen again.
        RemoveHandler frm.VisibleChanged, AddressOf subHidden
        AddHandler frm.VisibleChanged, AddressOf subHidden
        ' Only forms with a private instance field named msgbox_text add text to mlstMsg; other
        ' modal screens add nothing.
        Dim fi As Reflection.FieldInfo = frm.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        If fi IsNot Nothing Then mlstMsg.Add(CStr(fi.GetValue(frm)))
        ' With no answer queued, the screen is closed and recorded as unexpected, which Dispose
        ' turns into a failure.
        If mqueAnswer.Count = 0 Then
            mlstMsg.Add("予期しない画面 " & frm.Text)
            frm.Close()
        Else
            mqueAnswer.Dequeue()(frm)
        End If
    End Sub
    Private Sub subHidden(ByVal sender As Object, ByVal e As EventArgs)
        ' Removed once hidden, so a later showing of the same screen is answered again.
        If Not CType(sender, Form).Visible Then mhsDone.Remove(CType(sender, Form))
    End Sub
End Class
