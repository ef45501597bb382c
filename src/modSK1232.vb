Option Explicit On
''' <summary>
''' SK1232 の共通モジュール。Sub Main、設定ファイルの読み書き、画面が参照するグローバル変数を持つ。
''' </summary>
Public Module modSK1232
    ''******************** 定数　**********************
    Public Const gstrPGMID As String = "SK1232"
    Public Const gstrName As String = "SK1232"
    Public Const gstrVER As String = "Ver 1.00"

    '処理区分の色と表示
    Public gcolBフリー As Color = Color.LightGray
    Public gcolFフリー As Color = Color.Black
    Public gcolB新規 As Color = Color.LightCyan
    Public gcolF新規 As Color = Color.Blue
    Public gcolB変更 As Color = Color.LightYellow
    Public gcolF変更 As Color = Color.DarkGreen
    Public gcolB削除 As Color = Color.MistyRose
    Public gcolF削除 As Color = Color.Red
    Public gcolB印字 As Color = Color.Lavender
    Public gcolF印字 As Color = Color.Purple
    ''' <summary>
    ''' Labels for the processing modes. Each mode has a background and text color pair above.
    ''' </summary>
    Public Const gstrフリー処理 As String = "フリー処理"
    Public Const gstr新規処理 As String = "新規処理"
    Public Const gstr変更処理 As String = "変更処理"
    Public Const gstr削除処理 As String = "削除処理"
    Public Const gstr印字処理 As String = "出力処理"

    ''******************** 設定ファイルの値　**********************
    Public gstrAPL_PATH As String
    ''' <summary>
    ''' Appended straight to gstrAPL_PATH, which has no trailing separator, so this path must start
    ''' with "\".
    ''' </summary>
    Public gstrIni_File As String = "\INI\SK1232.ini"
    Public gintIni店舗 As Integer
    Public gintIni端末 As Integer
    Public glngIni担当者 As Long
    Public gintIni会社 As Integer
    Public gintIni端末Level As Integer
    Public gintIni担当Level As Integer
    ''' <summary>
    ''' Used directly as the SelectedIndex of the settings combo box.
    ''' </summary>
    Public gintIniメンテMode As Integer         '起動時の処理区分 0=フリー 1=新規 2=変更
    Public gintIni検索 As Integer
    Public gblnIni実行chk As Boolean            'F12実行前の確認
    Public gstrIniLog As String                 'ログファイル
    Public gstrIniDB As String                  'データベース接続

    ''******************** 共通の変数とオブジェクト　**********************
    Public gintLastNns As Integer
    Public gintItem As Integer
    Public gintMaxRow As Integer
    Public gDBTable As New DataTable
    Public gdtbSNAME6 As New DataTable
    ''' <summary>
    ''' Created once in sub初期処理 and shared by all classes.
    ''' </summary>
    Public gobjCommDB As clsCommDB
    Public gobjSNAME As clsSNAME
    Public gobjBUMON As clsBUMON
    Public gobjTanto As clsTANTO
    Public gobjPassWord As FrmPassWord
    Public gFrmMs_Get As FrmMs_Get

    Public Sub Main()
        Application.EnableVisualStyles()
        ' Runs before Application.Run so the main form can use the settings, the connection and
        ' the shared objects.
        sub初期処理()
        Application.Run(New mFrmSK1232)
        ' Runs only after the main form closes and Run returns.
        gobjCommDB.mcnnMate.Close()
    End Sub
    ''******************** 初期処理　**********************
    '   目　　的：設定ファイルの読込、データベース接続、共通オブジェクトの作成
    '**************************************************************** 
    Public Sub sub初期処理()
        gstrAPL_PATH = System.IO.Path.GetDirectoryName(GetType(modSK1232).Assembly.Location)
        ' Must come before clsCommDB is created, because its constructor opens gstrIniDB.
        subIni_Read()
        gobjCommDB = New clsCommDB
        gobjSNAME = New clsSNAME
        gobjBUMON = New clsBUMON
        gobjTanto = New clsTANTO
        ' Each form is created once and reused. Their VisibleChanged handlers reset their state on
        ' every show.
        gobjPassWord = New FrmPassWord
        gFrmMs_Get = New FrmMs_Get
    End Sub
    ''******************** 設定ファイル読込　**********************
    '   目　　的：キー=値 の行を読んでグローバル変数にセット
    '**************************************************************** 
    Public Sub subIni_Read()
        For Each strLine As String In System.IO.File.ReadAllLines(gstrAPL_PATH & gstrIni_File)
            ' Only the first "=" splits the line, so a value such as a connection string with its
            ' own "=" is kept whole.
            Dim intP As Integer = strLine.IndexOf("=")
            ' -1 (no "=") and 0 (line starting with "=") are both skipped.
            If intP < 1 Then Continue For
            Dim strVal As String = strLine.Substring(intP + 1).Trim
            Select Case strLine.Substring(0, intP).Trim
                ' Unknown keys are ignored, a repeated key overwrites the earlier value, and a
                ' non-numeric value makes CInt raise an exception.
                Case "店舗" : gintIni店舗 = CInt(strVal)
                Case "端末" : gintIni端末 = CInt(strVal)
                Case "担当者" : glngIni担当者 = CLng(strVal)
                Case "会社" : gintIni会社 = CInt(strVal)
                Case "端末Level" : gintIni端末Level = CInt(strVal)
                Case "メンテMode" : gintIniメンテMode = CInt(strVal)
                Case "検索" : gintIni検索 = CInt(strVal)
                ' Only exactly "1" gives True.
                Case "実行chk" : gblnIni実行chk = (strVal = "1")
                Case "LOG" : gstrIniLog = strVal
                Case "DB" : gstrIniDB = strVal
            End Select
        Next
    End Sub
    ''******************** 設定ファイル書込　**********************
    '   目　　的：設定画面で変えた値を設定ファイルに書き戻す
    '**************************************************************** 
    Public Sub subIni_Write()
        ' Only the three keys below are rewritten, and all other lines are kept as they are. A key
        ' missing from the file is not added.
        Dim strLines() As String = System.IO.File.ReadAllLines(gstrAPL_PATH & gstrIni_File)
        For intI As Integer = 0 To strLines.Length - 1
            ' A line without "=" gives its whole text as the key, which matches none of the cases.
            Select Case strLines(intI).Split("="c)(0).Trim
                Case "メンテMode" : strLines(intI) = "メンテMode=" & gintIniメンテMode
                Case "検索" : strLines(intI) = "検索=" & gintIni検索
                Case "実行chk" : strLines(intI) = "実行chk=" & If(gblnIni実行chk, "1", "0")
            End Select
        Next
        System.IO.File.WriteAllLines(gstrAPL_PATH & gstrIni_File, strLines)
    End Sub
End Module
