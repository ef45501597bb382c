' Maintains the list of size codes stored under an item's size category. The user enters an item
' code, its category is read through gobjBUMON, and that category's rows are loaded into the
' multi-row sheet mrsSNAME for editing. Layout and guide memos come from an XML definition
' deserialized into XmlData and split into the mudt項目Data records; sub画面項目セット処理 applies them only
' after an operator code passes subTANTO_Get. The mode in mint処理区分 decides whether a found
' category is edited as 変更 or a missing one is created as 新規, and the Fkey flags pushed through
' subFkey_Function limit the keys in each state. F12 runs sub実行処理, which deletes the stored rows
' for the category and re-inserts the sheet rows inside one transaction. The flag mblnChk_Cancel
' is shared by the lookup dialogs, the key handlers and txtITEM's LostFocus, so a focus change
' caused by a dialog or a function key skips validation once.
Option Explicit On
Imports GrapeCity.Win.ElTabelle
Public Class mFrmSK1232
    ''' <summary>
    ''' One screen item parsed from a comma-separated definition line, filled by position in
    ''' declaration order by sub各項目定義変換処理. mintLine and mintPos1/mintPos2 become Top and Left,
    ''' mintIndex and mintTabStop become TabIndex and TabStop, and mintLevel gates visibility
    ''' against the terminal and operator levels. A positive mintHome is the master number the
    ''' Home-key lookup passes to gFrmMs_Get.
    ''' </summary>
    Public Structure 項目
        Dim mstrName As String
        Dim mintLevel As Integer
        Dim mintTag As Integer
        Dim mintLine As Integer
        Dim mintPos1 As Integer
        Dim mintPos2 As Integer
        Dim mintPos3 As Integer
        Dim mintPos4 As Integer
        Dim mintIndex As Integer
        Dim mintTabStop As Integer
        Dim mintHome As Integer       'フレックスデータ有
        Dim mstrNewSet As String      '新規時の初期値
        Dim mstrMemo1 As String      'ガイド用メモデータ
        Dim mstrMemo2 As String      'ガイド用メモデータ２(デバック時)
    End Structure

    ''' <summary>
    ''' Slots 0 to 3. Slot 0 only carries mintHome, set to 14 for the operator lookup, and slots 1
    ''' to 3 hold the ID, ITEM and NM definitions in that order.
    ''' </summary>
    Dim mudt項目Data(3) As 項目
    ''' <summary>
    ''' Enable flags indexed 0 to 8. sub画面項目セット処理 sets entries 2 to 7 and then hands the whole array
    ''' to gobjSNAME.mbln有効.
    ''' </summary>
    Public mbln有効(8) As Boolean

    '処理区分
    Const フリー As Integer = 0
    ''' <summary>
    ''' These are the values held in mint処理区分. sub画面初期化 takes gintIniメンテMode only when it is below
    ''' 削除, so a start-up mode can only be 0, 1 or 2.
    ''' </summary>
    Const 新規 As Integer = 1
    Const 変更 As Integer = 2
    Const 削除 As Integer = 3
    Const 出力 As Integer = 4
    Const 印字 As Integer = 5
    Const 設定 As Integer = 6

    ''' <summary>
    ''' Current mode. fnc判定_Get and Fnc判定_Noget turn フリー into 変更 or 新規 once the category is found or
    ''' missing, sub実行処理 picks its messages from it, and Fnc品番区分_実行 picks its steps from it.
    ''' </summary>
    Dim mint処理区分 As Integer

    ''' <summary>
    ''' Highest slot used in mudt項目Data and in the text box and label arrays below, which are sized
    ''' from it.
    ''' </summary>
    Dim mintMax_項目 As Integer = 3
    Dim mDBTable As New DataTable
    ''' <summary>
    ''' This path is relative to gstrAPL_PATH. subXml_画面定義_Read joins the two, which is why this
    ''' part starts with a backslash.
    ''' </summary>
    Dim mstr画面定義_File As String = "\INI\SK1232_ザイズ区分.xml"
    Dim mstrXml画面定義_File As String
    ''' <summary>
    ''' The definition file is read as Shift_JIS text.
    ''' </summary>
    Dim Shift_JIS As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")
    Public mXml画面定義 As XmlData = Nothing
    ''' <summary>
    ''' Each member holds one comma-separated definition line, which subXml_to_項目Data splits into a
    ''' 項目 record.
    ''' </summary>
    Structure XmlData
        Dim XmlID As String
        Dim XmlITEM As String
        Dim XmlNM As String
    End Structure
    ''' <summary>
    ''' Built once per form for the XmlData structure and used only by subXml_画面定義_Read.
    ''' </summary>
    Dim serializer As New System.Xml.Serialization.XmlSerializer(GetType(XmlData))

    ''' <summary>
    ''' Indexed by item slot. Only slots 2 (txtITEM) and 3 (txtNM) are filled, in Frm_Shown.
    ''' </summary>
    Dim cntTextBox(mintMax_項目) As NnsTextBox.NnsTextBox
    Dim cntlbl(mintMax_項目) As Label
    ''' <summary>
    ''' Enable flag per function-key number, indexed by the F constants below. A change reaches the
    ''' panel only when subFkey_Function copies the array to CntFP.
    ''' </summary>
    Dim Fkey(24) As Boolean
    ''' <summary>
    ''' When True, the next txtITEM LostFocus skips validation and subTANTO_Get skips the operator
    ''' check, and both reset it to False. The lookup dialogs set it before opening and clear it
    ''' only when a value is chosen.
    ''' </summary>
    Dim mblnChk_Cancel As Boolean
    ''' <summary>
    ''' True while the current input has not passed its checks. It is set at the start of
    ''' fncItemCheck and subTANTO_Get, and cleared by subTANTO_OK, fnc判定_Get and Fnc判定_Noget. The
    ''' mouse-down handler reads it to decide whether a key press should suppress the next
    ''' validation.
    ''' </summary>
    Dim mblnERR_On As Boolean
    Dim mblnFButton_On As Boolean
    Dim mconCONTROL As New Control
    Dim mlbl処理区分 As New Label
    ''' <summary>
    ''' Item code, name and size category from the last successful fncItemCheck. The category is
    ''' also copied into mintMain, the key used for every size-code query, delete and insert.
    ''' </summary>
    Dim mintBUMON_CD As Integer
    Dim mstrBUMON_NM As String
    Dim mintBUMON_SIZEKUBN As Integer
    Dim mintMain As Integer
    Dim mlngSub As Long
    ''' <summary>
    ''' Tag of the text box that last received focus.
    ''' </summary>
    Dim mintBoxNo As Integer
    ''' <summary>
    ''' Filled from a master-13 lookup result and cleared again at the end of each sheet LeaveCell.
    ''' </summary>
    Dim mintOUTMAIN As Integer
    Dim mintOUTSUB As Integer
    Dim mstrOUTNM As String
    ''******************** Fキー定数　**********************
    Const F終了 As Integer = 1
    Const F中止 As Integer = 3
    Const Fフリー As Integer = 5
    Const F新規 As Integer = 6
    Const F変更 As Integer = 7
    Const F削除 As Integer = 8
    Const F出力 As Integer = 9
    Const F検索 As Integer = 11
    Const F実行 As Integer = 12
    Const F担当 As Integer = 13
    Const F設定 As Integer = 17
    ''******************** フォーム開いた後の処理　**********************

    Private Sub Frm_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' Only slots 2 and 3 are wired. GotFocus reads each box's Tag as a slot in mudt項目Data, and
        ' Leave reads its TabIndex as a slot in cntTextBox.
        cntTextBox(2) = txtITEM
        cntTextBox(3) = txtNM
        cntlbl(2) = lblMain
        cntlbl(3) = Nothing

        Dim IntI As Integer
        For IntI = 2 To 3
            AddHandler cntTextBox(IntI).GotFocus, AddressOf subTextBox_GotFocus
            AddHandler cntTextBox(IntI).Leave, AddressOf subTextBox_Leave
        Next IntI

        ' Both panels are initialised before their name and key arrays are filled and displayed.
        CntHP.mcntHP_Init()
        CntFP.mcntFP_Init()

        Me.Text = " SK1232　サイズ区分メンテナンス"

        'ヘッダー情報の表示
        With CntHP
            .mcntHP_NAME(0) = " test "
            .mcntHP_NAME(1) = gstrName
            .mcntHP_NAME(2) = gstrVER
            .mcntHP_NAME(3) = "店舗番号:"
            .mcntHP_NAME(4) = gintIni店舗
            .mcntHP_NAME(5) = "端末番号:"
            .mcntHP_NAME(6) = gintIni端末
            .mcntHP_NAME(7) = "担当者:"
            .mcntHP_NAME(8) = glngIni担当者
            .mcntHP_Disp()
        End With
        'ファンクション情報の表示
        With CntFP
            ' Each key gets a flag, a key label, a button caption and two colours at its own
            ' index. F中止, F検索 and F実行 start disabled here.
            .mcntFPintF_FUNC(0) = True
            .mcntFPintF_FUNC(F終了) = True
            .mcntFPstrL_NAME(F終了) = "F1"
            .mcntFPstrB_NAME(F終了) = "終了"
            .mcntFPcolBColor(F終了) = Color.LightCoral
            .mcntFPcolFColor(F終了) = Color.Black
            .mcntFPintF_FUNC(F中止) = False
            .mcntFPstrL_NAME(F中止) = "F3"
            .mcntFPstrB_NAME(F中止) = "中止"
            .mcntFPcolBColor(F中止) = Color.LightPink
            .mcntFPcolFColor(F中止) = Color.Red

            .mcntFPintF_FUNC(Fフリー) = True
            .mcntFPstrL_NAME(Fフリー) = "F5"
            .mcntFPstrB_NAME(Fフリー) = "フリー"
            .mcntFPcolBColor(Fフリー) = gcolBフリー
            .mcntFPcolFColor(Fフリー) = gcolFフリー
            .mcntFPintF_FUNC(F新規) = True
            .mcntFPstrL_NAME(F新規) = "F6"
            .mcntFPstrB_NAME(F新規) = "新規"
            .mcntFPcolBColor(F新規) = gcolB新規
            .mcntFPcolFColor(F新規) = gcolF新規
            .mcntFPintF_FUNC(F変更) = True
            .mcntFPstrL_NAME(F変更) = "F7"
            .mcntFPstrB_NAME(F変更) = "変更"
            .mcntFPcolBColor(F変更) = gcolB変更
            .mcntFPcolFColor(F変更) = gcolF変更
            .mcntFPintF_FUNC(F削除) = True
            .mcntFPstrL_NAME(F削除) = "F8"
            .mcntFPstrB_NAME(F削除) = "削除"
            .mcntFPcolBColor(F削除) = gcolB削除
            .mcntFPcolFColor(F削除) = gcolF削除
            .mcntFPintF_FUNC(F出力) = True
            .mcntFPstrL_NAME(F出力) = "F9"
            .mcntFPstrB_NAME(F出力) = "出力"
            .mcntFPcolBColor(F出力) = gcolB印字
            .mcntFPcolFColor(F出力) = gcolF印字

            .mcntFPintF_FUNC(F検索) = False
            .mcntFPstrL_NAME(F検索) = "F11"
            .mcntFPstrB_NAME(F検索) = "検索"
            .mcntFPcolBColor(F検索) = Color.LightGray
            .mcntFPcolFColor(F検索) = Color.Black
            .mcntFPintF_FUNC(F実行) = False
            .mcntFPstrL_NAME(F実行) = "F12"
            .mcntFPstrB_NAME(F実行) = "実行"
            .mcntFPcolBColor(F実行) = Color.WhiteSmoke
            .mcntFPcolFColor(F実行) = Color.DarkGreen
            .mcntFPintF_FUNC(F担当) = True
            .mcntFPstrL_NAME(F担当) = "F1 "
            .mcntFPstrB_NAME(F担当) = "担当者"
            .mcntFPcolBColor(F担当) = Color.LightGray
            .mcntFPcolFColor(F担当) = Color.Black

            .mcntFPintF_FUNC(F設定) = True
            .mcntFPstrL_NAME(F設定) = "F5 "
            .mcntFPstrB_NAME(F設定) = "設定"
            .mcntFPcolBColor(F設定) = Color.LightGray
            .mcntFPcolFColor(F設定) = Color.Black
        End With
        ' Fkey starts from the panel's flags, so later edits made through Fkey build on these
        ' settings.
        Fkey = CntFP.mcntFPintF_FUNC
        With Me.mrsSNAME
            .ColumnHeaders.AllowResize = DirectionMode.None
            .ScrollBars = ScrollBars.Vertical
            ' Enter in the sheet is bound to the FirstColCell action.
            Dim vs As MKeyAction() = {MKeyAction.FirstColCell}
            .Shortcuts.Add(Keys.Enter, vs)
            .KeepHighlighted = False
            .EditType = EditType.EditMode
            .HighlightEditText = True
            .AutoSize = False

        End With
        'サブパネル　終了 中止 表示
        CntFP.cntsubFP_Disp(1)
        ' The order matters here. The XML definition must be read before sub画面初期化, which shows
        ' mudt項目Data(2).mstrMemo1. It must also be read before the operator check, whose success
        ' path calls sub画面項目セット処理 to lay out the controls from that data.
        mint処理区分 = フリー
        sub処理区分画面設定()
        subXml_画面定義_Read()
        sub画面初期化()
        mblnChk_Cancel = False
        ' mblnChk_Cancel was cleared just above, so this check really runs.
        subTANTO_Get(False)
        CntHP.mcntHP_NAME(8) = glngIni担当者
        ' Repeats until header slot 8 holds a positive operator code. A failed check opens the
        ' operator lookup (master 14 through subHome_Key_Down(0)); that lookup's result writes
        ' slot 8 and re-runs the check with the password step.
        Do While CLng(CntHP.mcntHP_NAME(8)) <= 0
            subTANTO_Get(False)
        Loop
        mconCONTROL = txtITEM
        mintBoxNo = 2
        CntHP.mcntHP_Disp()
        txtITEM.Enabled = True
        txtITEM.Focus()
        ' The sheet holds no rows until an item is accepted.
        mrsSNAME.MaxMRows = 0

    End Sub
    ''******************** Fキー　表示　**********************
    Private Sub subFkey_Function()
        ' Writes the local Fkey flags into the panel and redraws it in display mode 1. Every
        ' change to Fkey needs this call before it shows.
        CntFP.mcntFPintF_FUNC = Fkey
        CntFP.cntsubFP_Disp(1)
    End Sub
    ''******************** テキストボックスGotFocus　****************************
    '   目　　的：テキストボックス　Gotﾌｫｰｶｽ時にガイドメモを表示
    '  機能説明：
    '    　引数：
    ' 戻り値　：
    ' 備　　考：
    '**************************************************************** 
    Private Sub subTextBox_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The box's Tag is its slot in mudt項目Data. A Tag of 0 keeps the current memo but still
        ' records 0 in mintBoxNo.
        Dim IntI As Integer
        IntI = CType(sender, NnsTextBox.NnsTextBox).Tag
        If IntI <> 0 Then
            lblMemo1.Text = mudt項目Data(IntI).mstrMemo1
        End If
        mintBoxNo = IntI
    End Sub
    ''******************** テキストボックスLeave　********************************
    '   目　　的：テキストボックス　Leave　時に入力チェック
    '  機能説明：
    '    　引数：
    ' 戻り値　：
    ' 備　　考：
    '**************************************************************** 
    Private Sub subTextBox_Leave(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Remembers where focus went. When the box being left is the last input box (gintLastNns),
        ' focus moves to the F実行 button; the box's own next-focus handling is switched off for
        ' that move and restored afterwards.
        lblMemo1.Text = ""                      'ガイドメモのクリア
        mconCONTROL = Me.ActiveControl

        Dim IntI As Integer
        ' The TabIndex comes from mintIndex in sub画面項目セット処理 and is used as the cntTextBox slot, so
        ' it must be 2 or 3 whenever it equals gintLastNns.
        IntI = CType(sender, NnsTextBox.NnsTextBox).TabIndex

        If gintLastNns = IntI Then
            cntTextBox(IntI).NnsNextFocus = False   '８桁フレックス以外の場合　フォーカス制御を無しに
            subFocus実行()                          '終了時の処理
            cntTextBox(IntI).NnsNextFocus = True    '８桁フレックス以外の場合　フォーカス制御を有りに
        End If
    End Sub
    ''******************** フォーカス　終了時　***********************************
    '   目　　的：終了時にフォーカスをセット
    '  機能説明：
    '    　引数：
    ' 戻り値　：
    ' 備　　考：
    '**************************************************************** 
    Private Sub subFocus実行()
        CntFP.cntsubFP_Focus(F実行)
    End Sub

    ''******************** XML定義を読込　****************************************
    '   目　　的：XmlファイルからのRead
    '  機能説明：
    '    　引数：
    ' 戻り値　：
    ' 備　　考：
    '****************************************************************
    Private Sub subXml_画面定義_Read()
        ' Deserialize, the unpacking and every CInt in sub各項目定義変換処理 all run inside the Try below.
        ' A malformed definition therefore ends with the message box, leaving mudt項目Data with
        ' whatever slots were filled before the failure.
        mstrXml画面定義_File = gstrAPL_PATH & mstr画面定義_File
        'Xmlファイル
        Dim sr As New System.IO.StreamReader(mstrXml画面定義_File, Shift_JIS)
        Try
            mXml画面定義 = CType(serializer.Deserialize(sr), XmlData)
            sr.Close()
            'XMLDataクラスのオプションの項を配列に
            subXml_to_項目Data()

        Catch ex As System.Exception
            MsgBox("Xmlファイルは読めません")
            sr.Close()
        End Try
    End Sub

    ''******************** XMLデータUnpack　****************************
    '   目　　的：XMLDataの内容をUnPack
    '  機能説明：XML画面定義から必要項目をＭ＿配列に移す
    '    　引数：
    ' 戻り値　：
    ' 備　　考：
    '**************************************************************** 
    Private Sub subXml_to_項目Data()
        ' Slot 0 gets no definition line. Its mintHome of 14 is the master used when
        ' subHome_Key_Down is called with 0 for the operator lookup.
        Dim strData() As String = Nothing
        mudt項目Data(0).mintHome = 14
        'ID項目の読込
        strData = Split(mXml画面定義.XmlID, ",")
        sub各項目定義変換処理(strData, 1)
        'ITEM項目の読込
        strData = Split(mXml画面定義.XmlITEM, ",")
        sub各項目定義変換処理(strData, 2)
        '名項目の読込
        strData = Split(mXml画面定義.XmlNM, ",")
        sub各項目定義変換処理(strData, 3)
    End Sub
    ''******************** 項目定義の各行変換　****************************
    '   目　　的：項目定義の各行をストラクチャーに格納
    '  機能説明：
    '    　引数：
    ' 戻り値　：
    ' 備　　考：
    '**************************************************************** 
    Private Sub sub各項目定義変換処理(ByVal strData() As String, ByVal intJ As Integer)
        ' Fields are taken by position. The line "Code,1,2,40,10,120,0,0,2,1,5,,Enter the code,"
        ' gives level 1, tag 2, Top 40, Left 10 for the label and 120 for the box, TabIndex 2,
        ' TabStop 1, Home master 5, an empty new-entry value and the memo text. Split keeps empty
        ' fields, so that line still yields 14 fields.
        mudt項目Data(intJ).mstrName = strData(0)
        mudt項目Data(intJ).mintLevel = CInt(strData(1))
        mudt項目Data(intJ).mintTag = CInt(strData(2))
        mudt項目Data(intJ).mintLine = CInt(strData(3))
        mudt項目Data(intJ).mintPos1 = CInt(strData(4))
        mudt項目Data(intJ).mintPos2 = CInt(strData(5))
        mudt項目Data(intJ).mintPos3 = CInt(strData(6))
        mudt項目Data(intJ).mintPos4 = CInt(strData(7))
        mudt項目Data(intJ).mintIndex = CInt(strData(8))
        mudt項目Data(intJ).mintTabStop = CInt(strData(9))
        mudt項目Data(intJ).mintHome = CInt(strData(10))
        ' Every definition line needs at least 14 comma-separated fields, or this raises
        ' IndexOutOfRangeException.
        mudt項目Data(intJ).mstrNewSet = strData(11)
        mudt項目Data(intJ).mstrMemo1 = strData(12)
        mudt項目Data(intJ).mstrMemo2 = strData(13)
    End Sub
    ''******************** 画面項目のセット　**********************
    '   目　　的：ヘッダ情報及び画面項目のセット処理
    '  機能説明：Xmlファイルから読んだ情報を画面にセット
    '    　引数：
    ' 戻り値　：
    ' 備　　考：
    '**************************************************************** 
    Private Sub sub画面項目セット処理()
        ' Runs after each successful operator check. Header slot 0 takes the trimmed memo of the
        ' ID definition. txtITEM is always shown and marked enabled in mbln有効, and its Home master
        ' is forced to 5 whatever the file says.
        CntHP.mcntHP_NAME(0) = Trim(mudt項目Data(1).mstrMemo1)
        ' 見出し（メイン）
        With lblMain
            .Visible = True
            .Text = mudt項目Data(2).mstrName
            .Top = mudt項目Data(2).mintLine
            .Left = mudt項目Data(2).mintPos1
        End With
        With txtITEM
            .Visible = True
            .Top = mudt項目Data(2).mintLine
            .Left = mudt項目Data(2).mintPos2
            .TabIndex = mudt項目Data(2).mintIndex
            .TabStop = mudt項目Data(2).mintTabStop
            mudt項目Data(2).mintHome = 5
            mbln有効(2) = True
        End With
        ' 見出し（サブ）
        gobjSNAME.mbln有効(3) = False
        mbln有効(3) = False
        With txtNM
            .Visible = False
            ' txtNM is shown only for a positive level that is at least the terminal level or at
            ' least the operator level. For example, level 3 with terminal level 5 and operator
            ' level 2 shows it, because 3 >= 2. Level 0 always hides it.
            If mudt項目Data(3).mintLevel > 0 Then
                If (mudt項目Data(3).mintLevel >= gintIni端末Level) Or (mudt項目Data(3).mintLevel >= gintIni担当Level) Then
                    .Visible = True
                    .Top = mudt項目Data(3).mintLine
                    .Left = mudt項目Data(3).mintPos2
                    .TabIndex = mudt項目Data(3).mintIndex
                    .TabStop = mudt項目Data(3).mintTabStop
                    mbln有効(3) = True
                End If
            End If
        End With

        mbln有効(4) = True
        mbln有効(5) = False
        mbln有効(6) = False
        mbln有効(7) = False

        ' Replaces the earlier single-entry write to gobjSNAME.mbln有効(3) with this form's whole
        ' array.
        gobjSNAME.mbln有効 = mbln有効
    End Sub
    ''******************** 画面初期化　**********************
    '   目　　的：テキストボックス画面の初期化処理
    '  機能説明：
    '    　引数：
    ' 戻り値　：
    ' 備　　考：
    '**************************************************************** 
    Private Sub sub画面初期化()
        ' Resets the screen for a new item: the sheet and both boxes are emptied and every key
        ' except F実行 is enabled. The mode is taken from gintIniメンテMode when that is 0, 1 or 2; for
        ' any other value the previous mode stays.
        mrsSNAME.Visible = False
        mrsSNAME.MaxMRows = 0
        mrsSNAME.Clear()
        txtITEM.Text = ""                       'メインコードボックスのクリア
        txtNM.Text = ""
        gintItem = Nothing

        lblSIZEKUBN.Visible = False
        lblSIZEKUBN.Text = ""                   'サイズ区分

        Fkey(F終了) = True
        Fkey(F中止) = True
        Fkey(Fフリー) = True
        Fkey(F新規) = True
        Fkey(F変更) = True
        Fkey(F削除) = True
        Fkey(F出力) = True
        Fkey(F検索) = True
        Fkey(F実行) = False
        Fkey(F担当) = True
        Fkey(F設定) = True
        subFkey_Function()
        mrsSNAME.MaxMRows = 0
        mblnChk_Cancel = False

        ' sub処理区分画面設定 may turn F検索 off for 変更 after the panel was already pushed above, so the
        ' panel shows that change only at the next subFkey_Function call.
        If gintIniメンテMode < 削除 Then
            mint処理区分 = gintIniメンテMode
            sub処理区分画面設定()
        End If

        txtITEM.Enabled = True
        txtITEM.Focus()
        mintMain = 0
        mlngSub = 0
        If mrsSNAME.MaxMRows > 0 Then
            mrsSNAME.Clear()
            mrsSNAME.MaxMRows = 0
        End If
        mrsSNAME.Visible = True
        mblnChk_Cancel = False
        ' Relies on subXml_画面定義_Read having filled slot 2.
        lblMemo1.Text = mudt項目Data(2).mstrMemo1
    End Sub

    ''******************** ボタンULLDOWNの設定　**********************
    '   目　　的：Ｆキーパネル（クリック時）の処理
    '  機能説明：
    '    　引数：
    ' 戻り値　：
    ' 備　　考：
    '**************************************************************** 
    Private Sub CntFP_cntFkey_Mouse(ByVal e As Boolean, ByVal intI As Integer) Handles CntFP.cntFkey_Mouse
        'パネルData_Down時の処理（インスタンスしたパネルを使用時）
        If e = False Then
            'UP時　（パネル制御）
            mblnChk_Cancel = False
            ' Button released: clear the suppression flag and turn txtNM's exit check back on.
            mblnFButton_On = False
            cntTextBox(3).NnsExitCheck = True
        Else
            'DOWN時　（パネル制御）
            txtITEM.Text = ""
            ' Button pressed on F1, F3, F9, F11 or F13, the keys that close, reset or open a
            ' dialog. The active box's exit check is switched off. If the current input is in
            ' error, mblnChk_Cancel is set so the LostFocus that follows skips validation. CInt of
            ' an empty Tag gives 0, which matches no case.
            If intI = F終了 Or intI = F中止 Or intI = F担当 Or intI = F検索 Or intI = F出力 Then
                Dim intTags As Integer = CInt(Me.ActiveControl.Tag)     'どこのBOXか見分ける時に使用
                '２５０－Ｃのみ使用
                Select Case intTags
                    Case 2, 3
                        cntTextBox(intTags).NnsExitCheck = False        '２５０－Ｃのみは 数字ＯＮＬＹチェックインプットリミットをＯＦＦに
                End Select
                If (mblnERR_On = True) And (mblnFButton_On = False) Then
                    mblnChk_Cancel = True
                End If
            End If
        End If
    End Sub
    ''******************** フォームキーダウン　****************************
    '   目　　的：フォームキーダウン処理　シフトキー　Home キー　F1-12キーの場合の処理
    '  機能説明：
    '    　引数：
    ' 戻り値　：
    ' 備　　考：
    '**************************************************************** 
    Private Sub Frm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        ' Holding Shift empties the item box and switches the panel to display 2; Frm_KeyUp
        ' switches it back to 1.
        If e.KeyCode = Keys.ShiftKey Then
            'シフトキーの処理
            txtITEM.Text = ""
            CntFP.cntsubFP_Disp(2)
        ElseIf e.KeyCode >= Keys.F1 And e.KeyCode <= Keys.F24 Then
            lblMemo1.Text = ""
            ' Keys.F1 is 112, so subtracting 111 gives the F-key number: F1 gives 1, F12 gives 12
            ' and F17 gives 17 (F設定). The number is passed to the panel's cntFkey_Down_Chk.
            CntFP.cntFkey_Down_Chk(e.KeyCode - 111)
        ElseIf e.KeyCode = Keys.Home Then
            'hommeｷｰの処理
            Dim intTag As Integer
            ' Home opens a lookup only in the item box (Tag 2), and only when its definition has a
            ' positive Home master.
            intTag = CInt(Me.ActiveControl.Tag)
            If intTag = 2 Then
                If mudt項目Data(intTag).mintHome > 0 Then
                    subHome_Key_Down(intTag)
                End If
            End If
        End If

    End Sub
    ''*************************** フォームＫＥｙＵＰ処理　*******************************
    '   目　　的：フォームＫＥｙＵＰ処理 シフトキー　の場合の処理
    '  機能説明：
    '    　引数：
    ' 戻り値　：
    ' 備　　考：
    '**************************************************************** 
    Private Sub Frm_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        If e.KeyCode = Keys.ShiftKey Then
            'シフトキーの処理
            CntFP.cntsubFP_Disp(1)
        End If
    End Sub

    '************************* Fキーパネル(クリック時)＆ Fキー押された時の処理　*************************
    '   目　　的：クリック時及びＦキーが押された時の処理
    '  機能説明：フレックスデータによる処理と　Ｆキー処理
    '    　引数：
    ' 戻り値　：
    ' 備　　考：
    '****************************************************************（簡単）
    Private Sub CntFP_cntFkey_Down(ByVal e As Integer) Handles CntFP.cntFkey_Down
        ' Dispatches a function-key number. The four mode keys set mint処理区分, restyle the form,
        ' empty both boxes and return focus to txtITEM. They do not reload the sheet.
        If e = F終了 Then
            '使用宣言
            Me.Close()
        ElseIf e = F中止 Then
            sub画面初期化()     '初期化
        ElseIf e = Fフリー Then
            '処理区分の設定
            mint処理区分 = フリー
            sub処理区分画面設定()
            txtITEM.Text = ""
            txtNM.Text = ""
            txtITEM.Focus()
        ElseIf e = F新規 Then
            '処理区分の設定
            mint処理区分 = 新規
            sub処理区分画面設定()
            txtITEM.Text = ""
            txtNM.Text = ""
            txtITEM.Focus()
        ElseIf e = F変更 Then
            '処理区分の設定
            mint処理区分 = 変更
            sub処理区分画面設定()
            txtITEM.Text = ""
            txtNM.Text = ""
            txtITEM.Focus()
        ElseIf e = F削除 Then
            '処理区分の設定
            mint処理区分 = 削除
            sub処理区分画面設定()
            txtITEM.Text = ""
            txtNM.Text = ""
            txtITEM.Focus()
        ElseIf e = F出力 Then
            sb検索BySize_Out(0)
        ElseIf e = F検索 Then
            sub検索ボタン()
        ElseIf e = F実行 Then
            ' While the shared NnsTextBox error flag is set, F12 only moves focus to the next
            ' control instead of saving.
            If NnsTextBox.NnsTextBox.NnsErrValueSh Then
                Me.SelectNextControl(Me.ActiveControl, True, True, True, True)
            Else
                '確認メッセージ
                sub実行処理()
            End If
        ElseIf e = F担当 Then
            ' F13 suppresses validation and opens the operator lookup through slot 0 (master 14).
            mblnChk_Cancel = True
            subHome_Key_Down(0)
        ElseIf e = F設定 Then
            ' Opens the settings form modally and disposes it as soon as it closes; the panel is
            ' then redrawn in mode 1.
            Dim ObjkeiSet As New FrmSK1232_設定
            ObjkeiSet.ShowDialog()
            ObjkeiSet.Dispose()
            ObjkeiSet = Nothing
            CntFP.cntsubFP_Disp(1)
        End If
    End Sub
    ''******************** 処理区分画面　****************************
    '   目　　的：処理区分の動作
    '  機能説明：処理新規　変更　削除　
    '　　　　　 起動時の処理区分がフリーの時は最初　Txt.fcs
    '　　　　　 起動時の処理区分が新規変更削除の時は画面初期化
    '    　引数：
    ' 戻り値　：
    ' 備　　考：
    '**************************************************************** 
    Private Sub sub処理区分画面設定()
        ' Sets the form colour and the mode label for mint処理区分. 新規 and 変更 enable the sheet and 削除
        ' disables it. 変更 and 削除 also clear F検索 in Fkey without pushing that change to the panel.
        Select Case mint処理区分
            Case フリー
                Me.BackColor = gcolBフリー
                lbl処理区分.ForeColor = gcolFフリー
                lbl処理区分.Text = gstrフリー処理
            Case 新規
                Me.BackColor = gcolB新規
                lbl処理区分.ForeColor = gcolF新規
                lbl処理区分.Text = gstr新規処理
                mrsSNAME.Enabled = True
            Case 変更
                Me.BackColor = gcolB変更
                lbl処理区分.ForeColor = gcolF変更
                lbl処理区分.Text = gstr変更処理
                mrsSNAME.Enabled = True
                Fkey(F検索) = False
            Case 削除
                Me.BackColor = gcolB削除
                lbl処理区分.ForeColor = gcolF削除
                lbl処理区分.Text = gstr削除処理
                mrsSNAME.Enabled = False
                Fkey(F検索) = False
            Case 出力
                Me.BackColor = gcolB印字
                lbl処理区分.ForeColor = gcolF印字
                lbl処理区分.Text = gstr印字処理
        End Select
        ' Only フリー sends focus back to the item box here.
        If mint処理区分 = フリー Then
            txtITEM.Focus()
        End If
    End Sub
    ''********* 検索ボタン　****************************
    '   目　　的：VICS品番のアウトプットの動作
    '  機能説明：メインのみ
    '    　引数：
    ' 戻り値　：
    ' 備　　考：07/29 変更　パラメーター渡し時にマスター戻り値も追加
    '************************************************ 
    Private Sub sub検索ボタン()
        ' Both branches open the listing dialog in search mode 1, whatever gintIni検索 holds.
        If gintIni検索 = 0 Then
            sb検索BySize_Out(1)
        Else
            sb検索BySize_Out(1)
        End If
    End Sub
    '************************** HOMEキーの処理　*******************************
    '   目　　的：フォーカスがあるBOXか　Chekcode入力ボックスの時にマスターローカルの呼び出し
    '  機能説明：
    '    　引数：
    ' 戻り値　：
    ' 備　　考：0から９の数値が入っていたら検索を呼ぶ　それ以外を受付けない
    '**************************************************************** 
    Private Sub subHome_Key_Down(ByVal intTag As Integer)
        ' Slot 0 leads to the operator lookup (master 14). Slot 2 leads to the item lookup, which
        ' is master 5 once the layout has been applied.
        sb検索ByMasterGet(intTag)
    End Sub

    ''******************** 出力時全体　検索 ***************************
    '   目　　的：マスター約品番を作成
    '  機能説明：一時呼び出し
    '    　引数：
    ' 戻り値　：
    ' 備　　考：クラス見直し後
    ''***************************************************************** 

    Private Sub sb検索BySize_Out(ByVal intMode As Integer)
        '検索値があったものだけ出力
        If txtITEM.Text = Nothing Then gintItem = 0 Else gintItem = txtITEM.Text

        ' Mode 0 (F9) only shows the list for master 13; mode 1 (F11) also copies the chosen code
        ' and name into the boxes. mblnChk_Cancel is set before the dialog, so the focus change it
        ' causes skips validation. The flag is cleared only when a row is chosen, so the
        ' SelectNextControl that follows fires txtITEM's LostFocus and validates the new code
        ' through subMain. Before the dialog, gintItem takes txtITEM's text, or 0 when the box is
        ' empty.
        With frmSize_Dsp
            .mblnInCond1_Flag = True
            .mstrInCond1_Name = "メイン:"
            .mlngInCond1_From = 0           '検索開始-5
            .mlngInCond1_To = 0             '検索開始-6
            .mblnInCond2_Flag = False
            .mstrInCond2_Name = ""
            .mlngInCond2_From = 0           '検索開始-5
            .mlngInCond2_To = 0             '検索開始-6
            .mintInMode = intMode           'MODE 0=OUTPUT 1＝検索
            .mintInMaster = 13
            .mintInKaisya = gintIni会社
            mblnChk_Cancel = True
            .mbln選択 = True
            .ShowDialog()
            .mbln選択 = False

            If intMode <> 0 Then
                If .mblnOutFlag = True Then
                    mblnChk_Cancel = False
                    txtITEM.Text = CStr(.mlngOutCD)
                    txtNM.Text = .mstrOutNM
                    txtITEM.Focus()
                    Me.SelectNextControl(txtITEM, True, True, True, True)  'マルチライン対応途中
                End If
            End If
        End With
    End Sub
    ''******************** マスター検索時でのマスター呼び出し　****************************
    '   目　　的：マスターローカルの呼び出し
    '  機能説明：基本SELECT　
    '    　引数：
    ' 戻り値　：
    ' 備　　考：フレックスＩｄがある時に可能
    ''********************************************************************************** 
    Private Sub sb検索ByMasterGet(ByVal intTag As Integer)
        ' The slot's mintHome picks the master: 14 for slot 0, 5 for slot 2 after sub画面項目セット処理,
        ' and otherwise the value from the file.
        Dim intHOME As Integer = mudt項目Data(intTag).mintHome

        With gFrmMs_Get
            .mintInMasterSub = 6
            .mblnInCond1_Flag = False
            .mstrInCond1_Name = ""
            .mlngInCond1_From = 0           '検索開始-5
            .mlngInCond1_To = 999           '検索開始-6
            .mblnInCond2_Flag = False
            .mstrInCond2_Name = ""
            .mlngInCond2_From = 0           '検索開始-5
            .mlngInCond2_To = 0             '検索開始-6
            .mintInMaster = intHOME
            .mintInKaisya = gintIni会社
            mblnChk_Cancel = True

            ' Master 13 enables a first condition fixed to 6..6 and names a second one for codes 1
            ' to 999. The second flag stays False, so the dialog height becomes 500; the height of
            ' 525 needs both flags.
            Select Case .mintInMaster
                Case 5
                    .mblnInCond1_Flag = False
                    .mstrInCond1_Name = "アイテム:"
                    .mlngInCond1_From = 0
                    .mlngInCond1_To = 9999
                Case 13
                    .mintInMasterSub = 6
                    .mblnInCond1_Flag = True
                    .mstrInCond1_Name = "アイテム:"
                    .mlngInCond1_From = 6
                    .mlngInCond1_To = 6
                    .mstrInCond2_Name = "サイズコード:"
                    .mlngInCond2_From = 1
                    .mlngInCond2_To = 999
            End Select
            If .mblnInCond1_Flag Then
                .Height = 500
                If .mblnInCond2_Flag Then
                    .Height = 525
                End If
            End If

            gFrmMs_Get.ShowDialog()
            '進む
            If .mblnOutFlag Then
                mblnChk_Cancel = False
                Select Case .mintInMaster
                    Case 5              '#品番
                        txtITEM.Text = CStr(.mlngOutCD)
                        txtNM.Text = .mstrOutNM
                        Me.SelectNextControl(Me.ActiveControl, True, True, True, True)
                        mintBoxNo = 2

                    Case 13             'メイン
                        mintOUTMAIN = .mlngOutCD
                        mstrOUTNM = .mstrOutNM
                        txtITEM.Text = CStr(.mlngOutCD)
                        txtNM.Text = .mstrOutNM
                        Me.SelectNextControl(Me.ActiveControl, True, True, True, True)
                        fncItemCheck()

                    Case 14
                        CntHP.mcntHP_NAME(8) = Format(.mlngOutCD, "0000")
                        subTANTO_Get(True)
                        Me.SelectNextControl(Me.ActiveControl, True, True, True, True)
                        subFkey_Function()
                        txtITEM.Focus()
                    Case 6
                    Case 7
                    Case 8
                    Case 9
                    Case 10
                    Case 11
                    Case 12

                End Select
            Else
                ' On cancel, only the operator lookup redraws the key panel.
                If intTag = 0 Then
                    subFkey_Function()
                End If
            End If

        End With
    End Sub

    ''********************Fｷｰ入力済の担当コードチェック　****************************
    '   目　　的：担当コード入力後　の入力をチェック
    '  機能説明：マスターローカル関数のコール EXIT＿card
    '    　引数：
    ' 戻り値　：
    ' 備　　考：コードが存在しFlg_Oのみ次に進める
    '**************************************************************** 
    Private Sub subTANTO_Get(ByVal blnCheck As Boolean)

        ' mblnERR_On is raised first and cleared only in subTANTO_OK. With blnCheck False, the
        ' code in header slot 8 is accepted as soon as it exists. With True, an operator whose
        ' mintPassWord is nonzero must enter the same number in gobjPassWord. A missing code or a
        ' wrong password opens the operator lookup again, and a chosen result calls back here.
        mblnERR_On = True

        ' The check is skipped while mblnChk_Cancel is set; the header is still redrawn and the
        ' flag reset below.
        If mblnChk_Cancel <> True Then
            Dim lngWorkTanto As Long        'ワークコードの一時待避
            Dim blnOk As Boolean

            lngWorkTanto = CntHP.mcntHP_NAME(8)
            gobjTanto.mintKAISYA = gintIni会社
            gobjTanto.mlngCD = lngWorkTanto

            blnOk = gobjTanto.fncTANTO_Check()
            If blnOk = True Then
                If blnCheck <> True Then
                    subTANTO_OK(lngWorkTanto)
                ElseIf gobjTanto.mintPassWord = 0 Then
                    subTANTO_OK(lngWorkTanto)
                Else
                    gobjPassWord.ShowDialog()
                    If gobjTanto.mintPassWord = gobjPassWord.mintPassWord Then
                        subTANTO_OK(lngWorkTanto)
                    Else
                        MsgBox("パスワードが違います。担当者入力できません")
                        mblnERR_On = True
                        subHome_Key_Down(0)
                    End If
                End If
            Else
                CntHP.mcntHP_NAME(9) = "担当者未登録"
                mblnERR_On = True
                subHome_Key_Down(0)
            End If
        End If
        CntHP.mcntHP_Disp()
        mblnChk_Cancel = False
    End Sub
    ''' <summary>
    ''' Accepts an operator: writes the code as five digits and the name into the header, and stores
    ''' the code and level in the globals that sub画面項目セット処理 reads for txtNM's visibility. Only then
    ''' is the layout applied.
    ''' </summary>
    Private Sub subTANTO_OK(ByVal lngTanto As Long)
        CntHP.mcntHP_NAME(8) = Format(lngTanto, "00000")
        CntHP.mcntHP_NAME(9) = gobjTanto.mstrTANTO_Name
        glngIni担当者 = lngTanto
        gintIni担当Level = gobjTanto.mintLevel
        mblnERR_On = False
        If txtITEM.Enabled Then
            txtITEM.Focus()
        Else
            Me.SelectNextControl(txtITEM, True, True, True, True)
        End If
        sub画面項目セット処理()
    End Sub
    ''********************　MainCode コードチェック　****************************
    '   目　　的：マスターコードチェック
    '  機能説明：マスターローカル関数のコール CODE_チェック
    '    　引数：
    ' 戻り値　：
    ' 備　　考：コードが存在しFlg_Oのみ次に進める
    '**************************************************************** 
    Private Sub txtMain_LostFocus(sender As Object, e As EventArgs) Handles txtITEM.LostFocus
        ' Validation is skipped once after a dialog or function key set mblnChk_Cancel, and also
        ' for an empty box. Either way the flag ends False.
        If mblnChk_Cancel = True Then GoTo Main_EXIT
        If txtITEM.Text = Nothing Then GoTo Main_EXIT

        subMain()

        '開放
Main_EXIT:
        mblnChk_Cancel = False
    End Sub
    ''' <summary>
    ''' Steps for an accepted item: check the item and its category, then reject blocked categories
    ''' (which also resets the screen). Next, fill the sheet's code combo and decide between 新規 and
    ''' 変更 from whether the category already has rows. Last, load and show those rows.
    ''' </summary>
    Private Sub subMain()

        If fncItemCheck() = False Then
            txtITEM.Focus()
            Exit Sub
        End If
        If fnc使用禁止Check() = False Then Exit Sub

        subGetSIZENM()

        'サイズコードの呼び出し
        If fncSizeCheck() = True Then
            subGetSIZE()
            subテーブル表示(True)          '１行表示
        End If
    End Sub
    ''***************************************************************** 
    Private Function fncItemCheck(Optional ByVal ERR_OK As Boolean = False) As Boolean
        '返信の有無で戻る・及び　Flg_続用
        mblnERR_On = True

        ' mblnERR_On stays True on every path through this function, success included. fnc判定_Get
        ' or Fnc判定_Noget clears it once the mode is settled.
        If mblnChk_Cancel = True Or txtITEM.NnsErrValue = True Then
            mblnChk_Cancel = False
            Return False
        End If
        If txtITEM.Text = Nothing Then
            mblnERR_On = True
            mblnChk_Cancel = False
            Return False
        End If

        Dim intItem As Integer
        Dim blnOk As Boolean

        ' gobjBUMON is reduced to one request slot keyed by company and item code. CInt needs the
        ' box to hold a number.
        intItem = CInt(txtITEM.Text)
        gintItem = intItem
        With gobjBUMON
            ReDim .mudtBUMON(0)
            .mudtBUMON(0).mintKAISYA = gintIni会社
            .mudtBUMON(0).mintCD = intItem

            blnOk = .fnc部門_get()

            If blnOk = True Then
                mintBUMON_CD = intItem
                mstrBUMON_NM = .mudtBUMON(0).mstrNM
                mintBUMON_SIZEKUBN = .mudtBUMON(0).mintSIZEKUBN
                txtNM.Text = mstrBUMON_NM
                ' From here on, mintMain holds the category, the key for every size-code query,
                ' delete and insert.
                mintMain = mintBUMON_SIZEKUBN
                ' An item whose category is 0 is refused even though the item exists.
                If mintBUMON_SIZEKUBN = 0 Then
                    txtNM.Text = "サイズ区分がありません"
                    CntFP.mcntFPstrMsg = ""
                    CntFP.cntsubFP_Disp(5)
                    txtITEM.SelectAll()
                    Return (False)
                End If

                Return (True)
            Else
                txtNM.Text = "アイテムがありません"
                CntFP.mcntFPstrMsg = ""
                CntFP.cntsubFP_Disp(5)
                txtITEM.SelectAll()
            End If
        End With
        mblnChk_Cancel = False
        Return False
    End Function
   
    ''******************** 使用禁止チェック　****************************
    '   目　　的：使用禁止チェック　
    '  機能説明：
    '  　引数：
    ' 戻り値　：
    ' 備　　考：
    '**************************************************************** 
    Private Function fnc使用禁止Check() As Boolean
        ' Listed category values are refused with a message and a full screen reset, and any other
        ' value passes. For example, 8 passes while 9 is refused; 11 to 14, 23 to 29, 33 to 49 and
        ' 51 to 89 also pass.
        Select Case mintBUMON_SIZEKUBN
            Case 1
                Return sub使用禁止msg()
            Case 2
                Return sub使用禁止msg()
            Case 3
                Return sub使用禁止msg()
            Case 4
                Return sub使用禁止msg()
            Case 5
                Return sub使用禁止msg()
            Case 6
                Return sub使用禁止msg()
            Case 7
                Return sub使用禁止msg()
            Case 9
                Return sub使用禁止msg()
            Case 10
                Return sub使用禁止msg()
            Case 15
                Return sub使用禁止msg()
            Case 16
                Return sub使用禁止msg()
            Case 17
                Return sub使用禁止msg()
            Case 18
                Return sub使用禁止msg()
            Case 19
                Return sub使用禁止msg()
            Case 20
                Return sub使用禁止msg()
            Case 21
                Return sub使用禁止msg()
            Case 22
                Return sub使用禁止msg()
            Case 30
                Return sub使用禁止msg()
            Case 31
                Return sub使用禁止msg()
            Case 32
                Return sub使用禁止msg()
            Case 50
                Return sub使用禁止msg()
            Case 90
                Return sub使用禁止msg()
            Case 91
                Return sub使用禁止msg()
            Case 92
                Return sub使用禁止msg()
            Case 93
                Return sub使用禁止msg()
            Case 94
                Return sub使用禁止msg()
            Case 95
                Return sub使用禁止msg()
            Case 96
                Return sub使用禁止msg()
            Case Else
                Return True
        End Select
    End Function
    ''' <summary>
    ''' Always returns False after resetting the screen, so the caller stops.
    ''' </summary>
    Private Function sub使用禁止msg() As Boolean
        MsgBox("アイテムマスタの" & vbCrLf & vbCrLf & "サイズ区分が不適切です。", , "注意")
        sub画面初期化()
        Return False
    End Function

    ''******************** サイズ区分セットの存在チェック　****************************
    '   目　　的：サイズ区分毎のサイズコードの存在チェック
    '  機能説明：
    '    　引数：
    ' 戻り値　：
    ' 備　　考：
    '**************************************************************** 
    Private Function fncSizeCheck() As Boolean
        '************************ SUBCODEの存在チェック　********************************   

        mrsSNAME.MaxMRows = 0
        ' The category is probed with sub code 0 as the key. When fncSNAME_SubCheck succeeds the
        ' category is treated as registered (fnc判定_Get); otherwise it is treated as new
        ' (Fnc判定_Noget).
        Dim blnOk As Boolean
        Dim intRec As Integer
        With gobjSNAME
            .mintKaisya = gintIni会社
            .mintMain = mintMain
            .mlngSub = 0
        End With
        blnOk = gobjSNAME.fncSNAME_SubCheck()

        If blnOk = True Then
            blnOk = fnc判定_Get(intRec)
        Else
            blnOk = Fnc判定_Noget(intRec)
        End If

        Return (blnOk)

    End Function
    ''********************SIZE詳細の呼び出し　****************************
    '   目　　的：サイズ区分所属のサイズコードを検索
    '  機能説明：
    '    　引数：
    ' 戻り値　：
    ' 備　　考：
    '**************************************************************** 
    Private Sub subGetSIZE()
        ' ReDim without Preserve shrinks mudtSNAME to the single request slot and drops the
        ' earlier per-row slots; subテーブル表示 grows it again. gDBTable takes the result only when the
        ' query succeeds, and otherwise keeps the previous table.
        Dim strSELECT As String
        With gobjSNAME
            ReDim .mudtSNAME(0)
            .mudtSNAME(0).mintKAISYA = gintIni会社
            .mudtSNAME(0).mintMAIN = mintBUMON_SIZEKUBN
            .mudtSNAME(0).mlngSUB = 0

            strSELECT = gobjSNAME.fncSNAME_Select
            If gobjSNAME.fncSQL_DataTable_EXEC(strSELECT) = True Then
                gDBTable = gobjSNAME.mDBTable
            End If
        End With
    End Sub

    ''********************SIZE名称の抽出　****************************
    '   目　　的：アイテムに登録された名称を得る
    '  機能説明：ＳＩＺＥコードに登録された名称を得る
    '    　引数：
    ' 戻り値　：
    ' 備　　考：頭１柵　分布
    '**************************************************************** 
    Private Sub subGetSIZENM()
        ' Size names always come from main code 6, the same key fncサイズ名称 uses for single-code
        ' lookups.
        Dim sCl(0) As DataColumn

        ' The columns and primary key are added only on first use; later calls refill the existing
        ' table.
        If gdtbSNAME6.Columns.Count = 0 Then
            sCl(0) = gdtbSNAME6.Columns.Add("CD", GetType(System.Int64))
            gdtbSNAME6.PrimaryKey = sCl
            gdtbSNAME6.Columns.Add("NM", GetType(System.String))
        End If

        With gobjSNAME
            .mintKaisya = gintIni会社
            .mintMain = 6
            .fncSNAME_DataTable_Get_2(gdtbSNAME6)
        End With
        subSet_TemplateItem(gdtbSNAME6)
    End Sub

    ''' <summary>
    ''' Each call replaces the code column's editor with a new combo. Each item is the code
    ''' right-aligned in four characters, then " : ", then the name. For example, code 12 named M
    ''' becomes "  12 : M", and mrsSNAME_LeaveCell later reads the first four characters, "  12",
    ''' back as 12.
    ''' </summary>
    Private Sub subSet_TemplateItem(ByVal dtb As DataTable)
        'dtb = サイズコードのデータテーブル
        'Template.Cells(0, 0) = コンボボックス！
        '入力するとプルダウンが表示され売る
        Dim sT As Template = mrsSNAME.Template
        Dim ce As New GrapeCity.Win.ElTabelle.Editors.ComboBoxEditor()

        Dim strItem As String
        For Each dr As DataRow In dtb.Rows
            strItem = dr("CD").ToString.PadLeft(4) & " : "
            ce.Items.Add(strItem & dr("NM").ToString)
        Next
        sT.Cells(0, 0).Editor = ce

        mrsSNAME.Template = sT
    End Sub

    ''******************** サイズ違い登録の判定　****************************
    '   目　　的：メインコードの存在チェック
    '  機能説明：
    '    　引数：
    ' 戻り値　：True＝＞コードは存在
    ' 備　　考：頭1柵　FALSEの場合変更
    '**************************************************************** 
    Private Function fnc判定_Get(ByVal intMain As Integer) As Boolean
        ' Category already registered. In フリー the mode becomes 変更, while 変更 and 削除 keep their
        ' mode. Both boxes are locked, and only F中止, F変更, F削除, F出力, F実行 and F検索 stay enabled. In
        ' 新規 mode the item is refused as already registered, and the message shows the item code.
        Dim blnOk As Boolean = True
        If mint処理区分 = フリー Or mint処理区分 = 変更 Or mint処理区分 = 削除 Then
            If mint処理区分 = フリー Then
                mint処理区分 = 変更
            End If
            sub処理区分画面設定()

            Fkey(F中止) = True
            Fkey(F変更) = True
            Fkey(F削除) = True
            Fkey(F出力) = True
            Fkey(F実行) = True
            Fkey(F検索) = True
            Fkey(F終了) = False
            Fkey(Fフリー) = False
            Fkey(F新規) = False
            Fkey(F担当) = False
            Fkey(F設定) = False
            subFkey_Function()
            mblnERR_On = False
            txtITEM.Enabled = False
            txtNM.Enabled = False
            CntFP.mcntFPstrMsg = ""

            CntFP.cntsubFP_Disp(5)
        Else
            MsgBox("アイテム : " & CStr(mintBUMON_CD) & " は登録済みです。", , "注意")
            mblnERR_On = True
            txtITEM.SelectAll()
            txtNM.Text = ""
            txtITEM.Focus()
            Return (False)
        End If
        Return (blnOk)
    End Function
    ''' <summary>
    ''' Category missing. フリー or 新規 becomes 新規: both boxes are locked and only F終了, F中止 and F実行 stay
    ''' enabled. In 変更 or 削除 mode the item is refused as not registered.
    ''' </summary>
    Private Function Fnc判定_Noget(ByVal intMain As Integer) As Boolean
        '（8)メインコードがなければ新規
        Dim blnOk As Boolean = True
        If mint処理区分 = フリー Or mint処理区分 = 新規 Then
            mint処理区分 = 新規
            sub処理区分画面設定()
            Fkey(F終了) = True
            Fkey(F中止) = True
            Fkey(F実行) = True
            Fkey(Fフリー) = False
            Fkey(F新規) = False
            Fkey(F変更) = False
            Fkey(F削除) = False
            Fkey(F出力) = False
            Fkey(F検索) = False
            Fkey(F担当) = False
            Fkey(F設定) = False
            mblnERR_On = False
            txtITEM.Enabled = False
            txtNM.Enabled = False
            subFkey_Function()
            CntFP.mcntFPstrMsg = ""
            CntFP.cntsubFP_Disp(5)
            '************************　★★★★★　*************************
            mrsSNAME.AllowUserToAddMRows = True
            gintMaxRow = 0

        Else
            MsgBox("アイテム : " & CStr(mintBUMON_CD) & " は未登録です。", , "注意")
            mblnERR_On = True
            txtITEM.Focus()
            txtITEM.SelectAll()
            txtNM.Text = ""
            Return (False)
        End If
        Return (blnOk)
    End Function

    ''******************** テーブル表示　****************************
    '   目　　的：検索された一覧を表示　
    '  機能説明：検索されたローカルデータをテーブルに表示
    '    　引数：
    ' 戻り値　：
    ' 備　　考：
    '**************************************************************** 
    Private Sub subテーブル表示(ByVal blnRet As Boolean)
        ' Fills the sheet from gDBTable. Sheet row r pairs with slot r + 1 of gobjSNAME.mudtSNAME,
        ' which keeps the loaded code twice (mlngSUB and mlngSUB_old) together with the trimmed
        ' name. A three-row result therefore fills sheet rows 0 to 2 and slots 1 to 3.
        Dim intCol As Integer     'COLUMN数
        Dim intRow As Integer = 0   'ROW数
        Dim intMaxRow As Integer = 0   'ＲＯＷ数

        intMaxRow = 0
        intCol = gDBTable.Columns.Count       ',列の定義
        mrsSNAME.MaxMRows = 0                   'マルチの行を０

        Fkey(F出力) = False
        Fkey(F検索) = False
        ' F出力 and F検索 are turned off while rows are shown.
        subFkey_Function()

        '************************************** 
        ReDim Preserve gobjSNAME.mudtSNAME(gDBTable.Rows.Count)

        ' mudtSNAME was just grown, keeping slot 0, to one slot per result row plus slot 0.
        mrsSNAME.AllowUserToAddMRows = True

        Me.Refresh()
        mrsSNAME.Visible = False
        ' With False, only blanks are written into row 0, and the progress values show zero rows.
        If blnRet = False Then
            '見出しの時
            mrsSNAME(intRow, "SUB").Value = ""
            mrsSNAME(intRow, "NM").Value = ""
            Me.CntFP.mcntFPintPbar(0) = intCol
            Me.CntFP.mcntFPintPbar(1) = intRow
        ElseIf blnRet = True Then

            gintMaxRow = gDBTable.Rows.Count
            For Each dr As DataRow In gDBTable.Rows
                mrsSNAME(intRow, "NM").Value = CStr(dr(1))
                mrsSNAME(intRow, "SUB").Text = CStr(dr(0))

                intMaxRow = intRow + 1

                With gobjSNAME
                    .mudtSNAME(intMaxRow).mintMAIN = mintMain
                    .mudtSNAME(intMaxRow).mlngSUB = dr(0)
                    .mudtSNAME(intMaxRow).mlngSUB_old = dr(0)
                    ' A blank name is stored as a single space.
                    If CStr(dr(1)).Trim = "" Then
                        .mudtSNAME(intMaxRow).mstrNM = " "
                    Else
                        .mudtSNAME(intMaxRow).mstrNM = CStr(dr(1)).Trim
                    End If

                End With
                intRow += 1
            Next
            Me.CntFP.mcntFPintPbar(0) = intCol
            Me.CntFP.mcntFPintPbar(1) = intRow
        End If
        mrsSNAME.Visible = True
        Me.CntFP.mcntFPintPbar(0) = 0
        Me.CntFP.cntsubFP_Disp(6)
        ' Leaves the cursor on the row after the last loaded one, for example row 3 after three
        ' rows.
        mrsSNAME.ActiveMRowIndex = intRow

    End Sub

    ''' <summary>
    ''' Re-allows adding rows after an insert, because a duplicate code turns adding off in
    ''' fnc2ndCode_Chk.
    ''' </summary>
    Private Sub mrsSNAME_MRowInserted(sender As Object, e As MRowInsertedEventArgs) Handles mrsSNAME.MRowInserted
        mrsSNAME.AllowUserToAddMRows = True
    End Sub

    ''' <summary>
    ''' Runs each time a cell is left. For the code column it looks up the name and refuses unknown
    ''' or duplicate codes. For DELFLAG in 変更 mode it records the tick in the row's slot.
    ''' </summary>
    Private Sub mrsSNAME_LeaveCell(sender As Object, e As MLeaveCellEventArgs) Handles mrsSNAME.LeaveCell
        Dim intMaxRow As Integer = 0

        Dim intRow As Integer = 0
        Dim strKey As String
        Dim intSizeCD As Integer = 0           'シート
        Dim strWORK_NM As String = ""

        'HEADERにカーソルが合わさっている時の戻り動作に対応

        intRow = mrsSNAME.ActiveMRowIndex                            'アクティブロー数取得＝META数
        strKey = mrsSNAME.ActiveCellKey

        mrsSNAME.KeepHighlighted = False
        ' No active row, as when the cursor is on the header, or an empty code cell ends the
        ' handler without touching any slot.
        If intRow < 0 Then Exit Sub
        'METAのROW数が０ならば変更の動作ではない
        intMaxRow = intRow + 1
        '入数制限コードが不正ならばエラー
        If mrsSNAME(intRow, "SUB").Text = "" Then
            Exit Sub
        End If
        ' Takes the first four characters, so a combo entry such as "  12 : M" and a typed "12"
        ' both give 12. The text must start with a number.
        intSizeCD = CInt(Mid(mrsSNAME(intRow, "SUB").Text, 1, 4))
        Select Case strKey
            Case "SUB"
                If intSizeCD = 0 Then
                    Exit Sub
                End If
                    ' An unknown code cancels leaving the cell, but does not stop the duplicate
                    ' check below.
                    If fncサイズ名称(intSizeCD, strWORK_NM) = True Then
                        ' The cell is rewritten as the plain code, replacing the combo text.
                        mrsSNAME(intRow, "SUB").Text = CStr(intSizeCD)
                        intSizeCD = CInt(mrsSNAME(intRow, "SUB").Text)
                        mrsSNAME(intRow, "NM").Text = strWORK_NM
                        lblSIZEKUBN.Visible = True
                        lblSIZEKUBN.Text = "サイズ区分：" & mintBUMON_SIZEKUBN
                    Else
                        MsgBox("サイズコードは未登録です。", , "注意")
                        e.Cancel = True
                    End If

        End Select
        ' Slot numbers run one ahead of sheet rows: row 0 is slot 1, and slot 0 is the
        ' single-record request area. This grows the array when the current row has no slot yet,
        ' never shrinks it, and Preserve keeps the slots already there.
        ReDim Preserve gobjSNAME.mudtSNAME(Math.Max(intMaxRow, UBound(gobjSNAME.mudtSNAME)))
        Select Case strKey
            Case "SUB"
                ' A duplicate cancels the move and restores the slot's values. It then steps the
                ' cursor to the previous cell and the next cell, and puts it back on SUB.
                If fnc2ndCode_Chk(intSizeCD, intRow) = False Then
                    e.Cancel = True               '次の項目に移らない
                    ' A duplicate restores the code and name stored for this row's slot, or "0"
                    ' with a blank name when the slot holds none.
                    If gobjSNAME.mudtSNAME(intMaxRow).mlngSUB = 0 Then
                        mrsSNAME(intRow, strKey).Text = "0"
                        mrsSNAME(intRow, "NM").Text = ""
                    Else
                        mrsSNAME(intRow, strKey).Value = gobjSNAME.mudtSNAME(intMaxRow).mlngSUB
                        mrsSNAME(intRow, "NM").Text = gobjSNAME.mudtSNAME(intMaxRow).mstrNM
                    End If
                    mrsSNAME.KeyAction(MKeyAction.PreviousCell)
                    mrsSNAME.KeyAction(MKeyAction.NextCell)
                    mrsSNAME.ActiveCellKey = "SUB"
                Else
                    mrsSNAME.AllowUserToAddMRows = True  '下に自動追加
                End If
            Case "DELFLAG"
                ' Tick changes count only in 変更 mode. A tick sets the delete flag and clears the
                ' skip flag; an untick clears only the delete flag.
                If mint処理区分 = 変更 Then
                    If mrsSNAME(intRow, "DELFLAG").Text = "Checked" Then
                        gobjSNAME.mudtSNAME(intMaxRow).mblnDelFlag = True             '削除フ゜ラク゛ 0=OFF 1=ON
                        gobjSNAME.mudtSNAME(intMaxRow).mblnSkipFlag = False           '更新除外フ゜ラク゛ 0=OFF 1=ON
                    ElseIf mrsSNAME(intRow, "DELFLAG").Text = "Unchecked" Then
                        gobjSNAME.mudtSNAME(intMaxRow).mblnDelFlag = False            '削除フ゜ラク゛ 0=OFF 1=ON
                    End If
                End If
        End Select

        mintOUTMAIN = Nothing
        mstrOUTNM = Nothing
    End Sub
    ''********************　最大Columnに移動　****************************
    '   目　　的：計算結果　最大Columnに移動
    '  機能説明：
    '    　引数：
    ' 戻り値　：
    ' 備　　考：
    '**************************************************************** 
    Private Sub subMAXCOL()
        ' Same focus move as sub実行フォーカス and subFocus実行.
        CntFP.cntsubFP_Focus(F実行)
    End Sub
    ''********************　最大Columnに移動　****************************
    '   目　　的：フォーカスを実行Fキーに移動
    '  機能説明：
    '    　引数：
    ' 戻り値　：
    ' 備　　考：
    '**************************************************************** 
    Private Sub sub実行フォーカス()
        CntFP.cntsubFP_Focus(F実行)
    End Sub

    ''********************　ｻｲｽﾞ名称の取得　****************************
    '   目　　的：選ばれたSIZECDからその名称を引き当てる
    '  機能説明：品番ＣＤ及び名称を与える
    '    　引数：WorkSyohinCode
    ' 戻り値　：
    ' 備　　考：サブ関数としては存在しFlg及び最合せの為　null及び全てインスタンス
    '**************************************************************** 
    Private Function fncサイズ名称(ByVal intWorkCD As Integer, ByRef strNM As String) As Boolean
        Dim blnOk As Boolean

        With gobjSNAME
            ' Only slot 0, the lookup key, is cleared and set. The per-row copies subテーブル表示
            ' stored in slots 1 and up stay.
            .subその他名_Clear_All()
            .mudtSNAME(0).mintKAISYA = gintIni会社
            .mudtSNAME(0).mintMAIN = 6
            .mudtSNAME(0).mlngSUB = intWorkCD
            blnOk = gobjSNAME.fncその他名_get()
            ' On failure, strNM is left unchanged.
            If blnOk = True Then
                strNM = .mudtSNAME(0).mstrNM
                Return (True)
            End If
            Return (False)
        End With
    End Function

    ''' <summary>
    ''' Returns False when the code already appears in another row. Code 0 always passes.
    ''' </summary>
    Private Function fnc2ndCode_Chk(ByVal intWorkCD As Integer, ByVal intNowRow As Integer) As Boolean
        '二次キー重複チェック
        '引数　（キー、処現在項目の行）
        'ROW＝　メタラインの数
        Dim intMaxRow As Integer
        Dim intRow As Integer = mrsSNAME.MaxMRows
        Dim intI As Integer = 0
        intMaxRow = intNowRow + 1

        fnc2ndCode_Chk = True
        '初期値のコードはゼロ
        If intWorkCD = 0 Then
            Return (True)
        End If

        ' Compares rows 0 to MaxMRows - 2 and skips the current row. For example, with MaxMRows of
        ' 4, rows 0, 1 and 2 are checked.
        For intI = 0 To intRow - 2
            '   ここで現在行がＩと同じならば省く
            If intNowRow <> intI Then
                ' An empty code cell reads as 0 and matches no code.
                If intWorkCD = Val(mrsSNAME(intI, "SUB").Text) Then
                    MsgBox("サイズコードはすでに登録されています")
                    ' Marks the row's slot to be skipped and stops further row adding until
                    ' MRowInserted or a later valid code turns adding back on.
                    gobjSNAME.mudtSNAME(intMaxRow).mblnSkipFlag = True          '登録更新スキップ
                    mrsSNAME.AllowUserToAddMRows = False
                    Return (False)
                End If
            End If
        Next
        Return (True)
    End Function


    ''' <summary>
    ''' Double-clicking the box or clicking its label opens the same item lookup as Home, but
    ''' without the positive-Home test.
    ''' </summary>
    Private Sub txtITEM_DoubleClick(sender As Object, e As EventArgs) Handles txtITEM.DoubleClick
        sb検索ByMasterGet(2)
    End Sub
    Private Sub lblMain_Click(sender As Object, e As EventArgs) Handles lblMain.Click
        sb検索ByMasterGet(2)
    End Sub
    ''' <summary>
    ''' Asks for confirmation when gblnIni実行chk is set; a No returns with the screen untouched. It
    ''' then saves through Fnc品番区分_実行. On success it writes a log line and a panel message, on
    ''' failure it shows a message box, and in both cases the screen is reset.
    ''' </summary>
    Private Sub sub実行処理()
        Dim rhk As DialogResult
        Dim strMsg As String = ""
        Dim strLog As String

        If gblnIni実行chk = True Then
            '3)確認メッセージ
            If mint処理区分 = 新規 Then
                strMsg = "　新規登録処理　を実行してもいいですか？　"
            ElseIf mint処理区分 = 変更 Then
                strMsg = "　変更登録処理　を実行してもいいですか？　"
            ElseIf mint処理区分 = 削除 Then
                strMsg = "　削除処理　を実行してもいいですか？　"
            End If
            rhk = MessageBox.Show(strMsg, "確認", MessageBoxButtons.YesNo)
            If rhk = DialogResult.No Then
                Exit Sub
            End If
            '(5)登録　処理
        End If
        If Fnc品番区分_実行() = True Then
            strMsg = ""
            strMsg = strMsg & " ," & "アイテム" & " : " & Format(mintBUMON_CD, "#0")
            strMsg = strMsg & " ," & "サイズ区分コード" & " : " & Format(mintMain, "#0")
            If mint処理区分 = 新規 Then
                strMsg = strMsg & "," & "登録しました"
            ElseIf mint処理区分 = 変更 Then
                strMsg = strMsg & "," & "変更しました"
            ElseIf mint処理区分 = 削除 Then
                strMsg = strMsg & "," & "削除しました"
            End If

            ' For example, item 12, category 3 and operator 45 in 新規 mode give the log line
            ' "clsSNAME ,アイテム : 12 ,サイズ区分コード : 3,登録しました 担当者 : 45".
            strLog = "clsSNAME" & strMsg & " 担当者" & " : " & Format(CLng(CntHP.mcntHP_NAME(8)), "#0")
            gobjCommDB.psbログ出力(strLog)

            If mint処理区分 = 新規 Then
                CntFP.mcntFPstrMsg = "アイテム" & ": " & CStr(mintBUMON_CD) & " のサイズ区分を" & "新規登録しました。"
            ElseIf mint処理区分 = 変更 Then
                CntFP.mcntFPstrMsg = "アイテム" & " : " & CStr(mintBUMON_CD) & " のサイズ区分を" & "変更登録しました。"
            ElseIf mint処理区分 = 削除 Then
                CntFP.mcntFPstrMsg = "アイテム" & " : " & CStr(mintBUMON_CD) & " のサイズ区分を" & "削除しました。"
            End If

            '8)終了メッセージ
            CntFP.cntsubFP_Disp(5)
        Else
            MsgBox("アイテム" & " : " & CStr(mintBUMON_CD) & "のサイズ区分コードの登録(削除)に失敗しました。")

        End If
        '2.できることは　
        ' ＳＥＬＬ・ＩＮＳＥＲＴ・ＤＥＬＥＴ
        sub画面初期化()

    End Sub
    ''' <summary>
    ''' Runs the delete and then the insert on one transaction, begun on gobjCommDB.mcnnMate and
    ''' held in gobjSNAME.mtrnOracle; the commit happens only when every step succeeded. Every mode
    ''' deletes first. 新規 and 変更 then insert the sheet rows, and 削除 stops after the delete. For
    ''' example, 変更 with four sheet rows, one of them ticked in DELFLAG, deletes the stored rows and
    ''' inserts three.
    ''' </summary>
    Private Function Fnc品番区分_実行() As Boolean

        Fnc品番区分_実行 = True

        With gobjSNAME
            .mtrnOracle = gobjCommDB.mcnnMate.BeginTransaction

            Fnc品番区分_実行 = Fnc品番区分_Delete()
            If Fnc品番区分_実行 Then
                Select Case mint処理区分
                    Case 新規, 変更
                        Fnc品番区分_実行 = Fnc品番区分_Insert()
                    Case 削除
                End Select
            Else
                Fnc品番区分_実行 = False
            End If

            If Fnc品番区分_実行 Then
                .mtrnOracle.Commit()
            End If
        End With

    End Function

    ''******************** 品番区分マスターdeleteinsup処理　****************************
    '   目　　的：同一メインコードのデータをDELETEする
    '  機能説明：以下の処理をする

    '      　引数：
    ' 戻り値　：
    ' 備　　考：
    '****************************************************************（簡単）
    Private Function Fnc品番区分_Delete() As Boolean
        ' Keys only on company and category, with no sub code.
        With gobjSNAME
            .mintKaisya = gintIni会社
            .mintMain = mintMain
            Fnc品番区分_Delete = .FncSName_Delete_Main()
        End With
    End Function

    ''' <summary>
    ''' Stops at the first failed insert and returns False, so Fnc品番区分_実行 skips the commit.
    ''' </summary>
    Private Function Fnc品番区分_Insert() As Boolean
        Fnc品番区分_Insert = True
        Dim intRow As Integer

        With gobjSNAME
            For intRow = 0 To mrsSNAME.MaxMRows - 1
                ' Rows with an empty code or a ticked DELFLAG are left out. In 変更 mode this is how
                ' a ticked row gets removed, since the delete step has already run for the whole
                ' category. Codes of 0 or below are skipped as well.
                If CStr(mrsSNAME(intRow, "SUB").Value) = Nothing Or CBool(mrsSNAME(intRow, "DELFLAG").Value) Then Continue For
                    If CInt(mrsSNAME(intRow, "SUB").Value) > 0 Then
                        .mintKaisya = gintIni会社
                        .mintMain = mintMain
                        .mlngSub = CInt(mrsSNAME(intRow, "SUB").Value)
                        ' Slot 0 is cleared and reloaded for each row with the name, terminal
                        ' number and program id, while the key travels in mintKaisya, mintMain and
                        ' mlngSub.
                        .subその他名_Clear_All()
                        .mudtSNAME(0).mstrNM = mrsSNAME(intRow, "NM").Value
                        .mudtSNAME(0).mintTNMTNO = gintIni端末
                        .mudtSNAME(0).mstrPGMID = gstrPGMID
                        If .FncSName_Insert_Sub = False Then
                            Fnc品番区分_Insert = False
                            Exit For
                        End If
                    End If
            Next
        End With
    End Function
End Class
