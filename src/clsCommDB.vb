Option Explicit On
''' <summary>
''' 共通のデータベースクラス。設定ファイルの接続文字列で開いた接続と、ログ出力を持つ。
''' </summary>
Public Class clsCommDB
    ''' <summary>
    ''' One connection, opened in the constructor and closed by Main after the main form ends. Every
    ''' class reaches it through gobjCommDB.
    ''' </summary>
    Public mcnnMate As NpgsqlConnection

    ''******************** 接続　**********************
    '   目　　的：設定ファイルの DB= の接続文字列でデータベースに接続する
    '**************************************************************** 
    Public Sub New()
        ' gstrIniDB must already be read, which sub初期処理 ensures by calling subIni_Read first.
        mcnnMate = New NpgsqlConnection(gstrIniDB)
        mcnnMate.Open()
    End Sub

    ''******************** ログ出力　**********************
    '   目　　的：設定ファイルの LOG= のファイルに日時付きで１行追加する
    '    　引数：strLog＝ログの内容
    '**************************************************************** 
    Public Sub psbログ出力(ByVal strLog As String)
        ' InvariantCulture keeps the "/" and ":" separators the same on any machine culture.
        Dim strLine As String = Now.ToString("yyyy/MM/dd HH:mm:ss ", Globalization.CultureInfo.InvariantCulture) & strLog & vbCrLf
        ' AppendAllText creates the file if it is missing. UTF8Encoding(False) writes no byte
        ' order mark.
        System.IO.File.AppendAllText(System.IO.Path.Combine(gstrAPL_PATH, gstrIniLog), strLine, New System.Text.UTF8Encoding(False))
    End Sub

    ''******************** パラメータ付きコマンド　**********************
    '   目　　的：mcnnMate 上のコマンドを作り、パラメータを付ける
    '    　引数：strSQL＝SQL文、trn＝トランザクション（無い時は Nothing）、
    '           objParam＝パラメータ名と値の組（"KAISYA", 1, "MAIN", 6 ...）、値の Nothing は NULL
    ' 戻り値　：コマンド
    '**************************************************************** 
    Public Function fncSQL_Command(ByVal strSQL As String, ByVal trn As NpgsqlTransaction, ByVal ParamArray objParam() As Object) As NpgsqlCommand
        Dim cmd As New NpgsqlCommand(strSQL, mcnnMate, trn)
        ' The arguments are read as name, value pairs. For 4 arguments intI takes 0 and 2. With an
        ' odd count, the last name has no value and is ignored.
        For intI As Integer = 0 To objParam.Length - 2 Step 2
            ' A value of Nothing is bound as DBNull.Value, so it becomes SQL NULL.
            cmd.Parameters.AddWithValue(CStr(objParam(intI)), If(objParam(intI + 1), DBNull.Value))
        Next
        Return cmd
    End Function
End Class
