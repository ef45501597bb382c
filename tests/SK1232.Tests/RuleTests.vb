Option Explicit On
''' <summary>
''' 仕事が拠って立つ規則：入力の拒否、処理区分の拒否、実行の取りやめと失敗、パスワード。
''' </summary>
Public Class RuleTests
    Inherits clsSK1232Test

    <Fact>
    Public Sub アイテムの拒否()
        subStart()
        subAnswer("OK")
        subItem("0")                               '範囲外（1-9999）
        Assert.Equal("入力は 1-9999です。", mlstMsg.Last)
        ' NnsErrValue marks the rejected value in the item box.
        Assert.True(txtITEM.NnsErrValue)
        subItem("99")
        Assert.Equal("アイテムがありません", txtNM.Text)
        subItem("50")
        Assert.Equal("サイズ区分がありません", txtNM.Text)
        subAnswer("OK")
        subItem("60")                              'サイズ区分 6 は使用禁止
        Assert.EndsWith("サイズ区分が不適切です。", mlstMsg.Last)
        Assert.Equal("", txtITEM.Text)
        ' The refused item is cleared, and no rows are left, not even the blank one.
        Assert.Equal(0, mrsSNAME.MaxMRows)
    End Sub

    <Fact>
    Public Sub サイズコードの拒否()
        subStart()
        subItem("10")
        subAnswer("OK")
        subCell(3, "SUB", "7")                     'メイン6に無いコード
        Assert.Equal("サイズコードは未登録です。", mlstMsg.Last)
        ' LeaveCell is cancelled, so the cursor stays on row 3 SUB instead of moving to NM.
        Assert.Equal({"3", "SUB"}, {CStr(mrsSNAME.ActiveMRowIndex), mrsSNAME.ActiveCellKey})
        subAnswer("OK")
        subCell(3, "SUB", "3")                     '行 1 と重複
        Assert.Equal("サイズコードはすでに登録されています", mlstMsg.Last)
        ' After the duplicate, the cell holds 0 and the cursor again stays on it.
        Assert.Equal({"3", "SUB", "0"}, {CStr(mrsSNAME.ActiveMRowIndex), mrsSNAME.ActiveCellKey, mrsSNAME(3, "SUB").Text})
        subAnswer("OK")
        subCell(0, "SUB", "4")                     '読み込んだ行を重複に → 元のコードと名称に戻る
        Assert.Equal({"2", "S"}, {mrsSNAME(0, "SUB").Text, mrsSNAME(0, "NM").Text})
        subCell(1, "SUB", "")                      'コードを消した行があっても次のコードは調べられる
        subCell(3, "SUB", "5")
        Assert.Equal("LL", mrsSNAME(3, "NM").Text)
    End Sub

    <Fact>
    Public Sub 処理区分の拒否()
        subStart()
        subKey(Keys.F6)
        subAnswer("OK")
        subItem("10")
        ' New mode (F6) refuses an item that already has size rows.
        Assert.Equal("アイテム : 10 は登録済みです。", mlstMsg.Last)
        subKey(Keys.F8)
        subAnswer("OK")
        subItem("40")
        Assert.Equal("アイテム : 40 は未登録です。", mlstMsg.Last)
        Assert.Equal(0, mrsSNAME.MaxMRows)
    End Sub

    <Fact>
    Public Sub 実行の取りやめと失敗()
        ' The check is added before the form starts, so only the insert of code 5 into size class
        ' 11 fails. The base constructor reruns the schema and sample scripts before the next
        ' test.
        Using cmd As New NpgsqlCommand("ALTER TABLE SNAME ADD CHECK (MAIN <> 11 OR SUB <> 5)", gobjCommDB.mcnnMate)
            cmd.ExecuteNonQuery()                  '区分 11 へのコード 5 の追加は失敗する
        End Using
        subStart()
        subItem("10")
        subCell(3, "SUB", "5")
        ' subF12 queues No for the confirmation before pressing F12.
        subF12("No")
        Assert.False(txtITEM.Enabled)              '何もせず編集を続ける
        ' Yes answers the confirmation and OK answers the failure message, in the order they open.
        subAnswer("Yes")
        subAnswer("OK")
        subKey(Keys.F12)
        Assert.EndsWith("の登録(削除)に失敗しました。", mlstMsg.Last)
        Assert.Equal("2:S,3:M,4:L", fncDB(11))    '削除もロールバック
        subItem("30")                              '次の実行はできる
        subF12("Yes")
        Assert.EndsWith("変更登録しました。", CntFP.mcntFPstrMsg)
    End Sub

    <Fact>
    Public Sub パスワード違い()
        subStart()
        subChoose(8)
        subPassWord("1")
        subAnswer("OK")
        ' Queue order: the search picks 8, the password is 1, OK closes the error, and this fourth
        ' answer cancels the next search screen.
        subAnswer(Sub(frm) fncButton(frm, "btnCancel").PerformClick())   '検索をやめる
        subKey(Keys.F1 Or Keys.Shift)
        Assert.Equal("パスワードが違います。担当者入力できません", mlstMsg.Last)
        ' The staff stays 7 after the refused change.
        Assert.Equal({"7", "山田　太郎"}, {CStr(glngIni担当者), CntHP.mcntHP_NAME(9)})
    End Sub
End Class
