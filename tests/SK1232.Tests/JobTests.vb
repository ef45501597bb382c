Option Explicit On
''' <summary>
''' 仕事ごとに一つ。画面を Sub Main と同じく開き、利用者と同じ操作で動かす。
''' </summary>
Public Class JobTests
    Inherits clsSK1232Test

    <Fact>
    Public Sub 起動と担当者チェック()
        glngIni担当者 = 99                        'TANTO に無い担当者 → 担当者検索で 7 を選ぶ
        ' The answer is queued before subStart because the staff search opens while the form
        ' starts up. The timer answers modal screens only from the queue, so without it the search
        ' would be closed as unexpected and Dispose would fail.
        subChoose(7)
        subStart()
        Assert.Equal({"1", "1", "7", "山田　太郎"}, {CntHP.mcntHP_NAME(4), CntHP.mcntHP_NAME(6), CntHP.mcntHP_NAME(8), CntHP.mcntHP_NAME(9)})
        Assert.Contains(CntHP.Controls.Cast(Of Control), Function(c) c.Text = "山田　太郎")
        Assert.Contains(CntFP.Controls.OfType(Of Button), Function(b) b.Text.EndsWith("終了"))
        Assert.StartsWith("アイテムコードを入力", fncCtl(Of Label)("lblMemo1").Text)
    End Sub

    <Fact>
    Public Sub アイテムの引当()
        subStart()
        subItem("10")
        Assert.Equal("Tシャツ", txtNM.Text)
        Assert.Equal("サイズ区分：11", fncCtl(Of Label)("lblSIZEKUBN").Text)
        Assert.Equal("", fncCtl(Of Label)("lblMemo1").Text)   '抜けた時にガイドメモを消す
    End Sub

    <Fact>
    Public Sub 変更登録()
        subStart()
        subItem("10")
        Assert.Equal("変更処理", fnc処理区分)
        ' fncSheet lists only rows whose SUB text is not empty, so the blank last row is left out.
        ' Item 10 loads three rows for size class 11.
        Assert.Equal("2:S,3:M,4:L", fncSheet())
        ' Rows 0 to 2 hold the loaded codes, so row 3 is the blank last row. Writing into it turns
        ' it into a row, and the sheet adds a new blank row below it.
        subCell(3, "SUB", "5")                     '新しいコード → 名称はメイン6から
        Assert.Equal("2:S,3:M,4:L,5:LL", fncSheet())
        ' A Boolean goes to the cell's Value. Moving on to SUB then raises LeaveCell for the check
        ' cell.
        subCell(1, "DELFLAG", True, "SUB")         '3 を削除
        subF12("Yes")
        ' Size class 11 is the one shown for item 10 above. In the table, code 3 is gone and code
        ' 5 has been added.
        Assert.Equal("2:S,4:L,5:LL", fncDB(11))
        Assert.Equal("アイテム : 10 のサイズ区分を変更登録しました。", CntFP.mcntFPstrMsg)
        Assert.True(txtITEM.Enabled And txtITEM.Text = "")
    End Sub

    <Fact>
    Public Sub 新規登録()
        subStart()
        subItem("40")
        Assert.Equal("新規処理", fnc処理区分)
        ' A new item starts with only the blank row, which MaxMRows counts.
        Assert.Equal(1, mrsSNAME.MaxMRows)
        Assert.Contains("  12 : フリー", CType(mrsSNAME.Template.Cells(0, 0).Editor, GrapeCity.Win.ElTabelle.Editors.ComboBoxEditor).Items.Cast(Of String))
        subCell(0, "SUB", "2")
        subCell(1, "SUB", "  12 : フリー")          'ドロップダウンから選んだ形
        ' Two written rows plus the blank row added after the second one make three.
        Assert.Equal(3, mrsSNAME.MaxMRows)
        subF12("Yes")
        ' The combo text chosen for row 1 is stored as code 12 with the name after the colon.
        Assert.Equal("2:S,12:フリー", fncDB(13))
        Assert.EndsWith("新規登録しました。", CntFP.mcntFPstrMsg)
    End Sub

    <Fact>
    Public Sub 削除()
        subStart()
        ' F8 before the item is entered selects delete mode, so item 30 is loaded for deletion.
        subKey(Keys.F8)
        subItem("30")
        Assert.Equal("削除処理", fnc処理区分)
        subF12("Yes")
        ' Item 30 uses size class 12, as the log test shows, and the delete leaves no rows for it.
        Assert.Equal("", fncDB(12))
        Assert.EndsWith("削除しました。", CntFP.mcntFPstrMsg)
    End Sub

    <Fact>
    Public Sub 処理区分キー()
        subStart()
        ' Each entry holds the key, the expected mode caption and the expected form back colour,
        ' checked after each key in turn.
        For Each objMode In {({Keys.F6, "新規処理", gcolB新規}), ({Keys.F7, "変更処理", gcolB変更}), ({Keys.F8, "削除処理", gcolB削除}), ({Keys.F5, "フリー処理", gcolBフリー})}
            subKey(CType(objMode(0), Keys))
            Assert.Equal(objMode(1), fnc処理区分)
            Assert.Equal(objMode(2), mfrm.BackColor)
        Next
    End Sub

    <Fact>
    Public Sub 中止と終了()
        subStart()
        subItem("10")
        subKey(Keys.F3)
        ' F3 with an item loaded cancels it: the item box is enabled and emptied, and the sheet
        ' has no rows, not even the blank one.
        Assert.True(txtITEM.Enabled And txtITEM.Text = "" And mrsSNAME.MaxMRows = 0)
        Assert.Equal("フリー処理", fnc処理区分)
        subKey(Keys.F1)
        Assert.False(mfrm.Visible)
    End Sub

    <Fact>
    Public Sub アイテム検索()
        subStart()
        txtITEM.Focus()
        ' Home from the item box opens the item search, and the queued answer picks code 20; the
        ' answer must be queued before the key is sent.
        subChoose(20)
        subKey(Keys.Home)
        Assert.Equal({"20", "ポロシャツ"}, {txtITEM.Text, txtNM.Text})
        Assert.Equal("2:S,3:M,4:L", fncSheet())
    End Sub

    <Fact>
    Public Sub サイズ一覧から検索()
        subStart()
        subChoose(40)
        ' F11 opens the size list search. Item 40 has no size rows yet, so choosing it switches to
        ' new mode.
        subKey(Keys.F11)
        Assert.Equal({"40", "靴下"}, {txtITEM.Text, txtNM.Text})
        Assert.Equal("新規処理", fnc処理区分)
    End Sub

    <Fact>
    Public Sub サイズ一覧出力()
        subStart()
        Dim strList As String = ""
        subAnswer(Sub(frm)
                      Dim dgv As DataGridView = fncCtl(Of DataGridView)("dgvList", frm)
                      ' The closure copies each row's code and column-3 text before the cancel
                      ' button closes the dialog.
                      strList = String.Join("|", dgv.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells(0).Value & " " & r.Cells(3).Value))
                      fncButton(frm, "btnCancel").PerformClick()
                  End Sub)
        subKey(Keys.F9)
        Assert.Contains("10 2:S 3:M 4:L", strList)
        Assert.Equal("", txtITEM.Text)
    End Sub

    <Fact>
    Public Sub 担当者変更()
        subStart()
        subChoose(8)
        ' Two screens open in order: the staff search picks 8, then the password screen gets 1234.
        subPassWord("1234")
        subKey(Keys.F1 Or Keys.Shift)
        Assert.Equal({"00008", "佐藤　花子"}, {CntHP.mcntHP_NAME(8), CntHP.mcntHP_NAME(9)})
    End Sub

    <Fact>
    Public Sub 設定()
        subStart()
        subAnswer(Sub(frm)
                      ' Clearing 実行chk makes F12 run without asking, and index 2 of the mode combo
                      ' makes change mode the start mode; the later steps check both.
                      fncCtl(Of CheckBox)("chk実行chk", frm).Checked = False
                      fncCtl(Of ComboBox)("cmbメンテMode", frm).SelectedIndex = 2
                      fncButton(frm, "btnOK").PerformClick()
                  End Sub)
        subKey(Keys.F5 Or Keys.Shift)
        Assert.True(txtITEM.Focused)               '閉じた後もキーはアイテムボックスへ
        ' The setting is written to the ini file; the base constructor writes the saved copy back
        ' before the next test.
        Assert.Contains("実行chk=0", IO.File.ReadAllLines(gstrAPL_PATH & gstrIni_File))
        subKey(Keys.F3)                            '起動時の処理区分 = 変更
        Assert.Equal("変更処理", fnc処理区分)
        subItem("30")
        subKey(Keys.F12)                           '確認なしで実行
        Assert.EndsWith("変更登録しました。", CntFP.mcntFPstrMsg)
    End Sub

    <Fact>
    Public Sub Fキーパネル()
        subStart()
        ' Only KeyDown is raised, so Shift stays held while the panel captions are checked.
        subRaiseKey("OnKeyDown", Keys.ShiftKey Or Keys.Shift)
        Assert.Contains(CntFP.Controls.OfType(Of Button), Function(b) b.Text.EndsWith("担当者"))
        subRaiseKey("OnKeyUp", Keys.ShiftKey)
        subItem("10")
        subKey(Keys.F1)                            '変更中は F1 無効
        Assert.True(mfrm.Visible)
        ' Clicking the panel button bypasses subKey, so subWait is called by hand to let the
        ' cancel finish.
        CntFP.Controls.OfType(Of Button).First(Function(b) b.Text.EndsWith("中止")).PerformClick()
        subWait()
        Assert.True(txtITEM.Enabled And txtITEM.Text = "")
    End Sub

    <Fact>
    Public Sub 更新ログ()
        Dim strLog As String = IO.Path.Combine(gstrAPL_PATH, gstrIniLog)
        ' The log is deleted first so that Single sees only the line written by this update.
        IO.File.Delete(strLog)
        subStart()
        subItem("30")
        subF12("Yes")
        ' Item 30 is saved without any sheet change and still logs one line naming the size class
        ' and staff 7.
        Assert.EndsWith("clsSNAME ,アイテム : 30 ,サイズ区分コード : 12,変更しました 担当者 : 7", IO.File.ReadAllLines(strLog).Single)
    End Sub
End Class
