Option Explicit On
''' <summary>
''' その他名称（SNAME）の読み書き。キーは 会社・メイン・サブ。
''' </summary>
Public Class clsSNAME
    Public Structure udtSNAME
        Dim mintKAISYA As Integer
        Dim mintMAIN As Integer
        Dim mlngSUB As Long
        Dim mlngSUB_old As Long
        Dim mstrNM As String
        Dim mblnDelFlag As Boolean      '削除フラグ
        Dim mblnSkipFlag As Boolean     '更新除外フラグ
        Dim mintTNMTNO As Integer       '端末
        Dim mstrPGMID As String
    End Structure

    ''' <summary>
    ''' These three fields are the key for fncSNAME_SubCheck, fncSNAME_DataTable_Get_2,
    ''' FncSName_Delete_Main and FncSName_Insert_Sub. fncSQL_DataTable_EXEC and fncその他名_get use the
    ''' key in mudtSNAME(0) instead, so both must be set for the method being called.
    ''' </summary>
    Public mintKaisya As Integer
    Public mintMain As Integer
    Public mlngSub As Long
    Public mbln有効(8) As Boolean
    ''' <summary>
    ''' Replaced by a new table on each fncSQL_DataTable_EXEC call.
    ''' </summary>
    Public mDBTable As DataTable
    ''' <summary>
    ''' Must hold an open transaction on mcnnMate before the delete or insert methods run. After a
    ''' False return it has already been rolled back.
    ''' </summary>
    Public mtrnOracle As NpgsqlTransaction
    ''' <summary>
    ''' 0 は１件の検索と登録の受け渡し用。
    ''' </summary>
    Public mudtSNAME(0) As udtSNAME

    Const mstrSELECT As String = "SELECT SUB, NM FROM SNAME WHERE KAISYA = @KAISYA AND MAIN = @MAIN ORDER BY SUB"

    ''******************** サブの存在チェック　**********************
    '   目　　的：会社・メインの行が１件でもあるか
    ' 戻り値　：True＝有り
    '**************************************************************** 
    Public Function fncSNAME_SubCheck() As Boolean
        Using cmd As NpgsqlCommand = gobjCommDB.fncSQL_Command("SELECT EXISTS (SELECT 1 FROM SNAME WHERE KAISYA = @KAISYA AND MAIN = @MAIN)", Nothing,
                                                               "KAISYA", mintKaisya, "MAIN", mintMain)
            ' EXISTS always returns exactly one boolean, so the result is never empty.
            Return CBool(cmd.ExecuteScalar())
        End Using
    End Function

    ''******************** 一覧のSQL　**********************
    '   目　　的：mudtSNAME(0) の会社・メインのサブと名称を、サブ順に読むSQL
    ' 戻り値　：SQL文（fncSQL_DataTable_EXEC に渡す）
    '**************************************************************** 
    Public Function fncSNAME_Select() As String
        ' Returns the SQL text only. The company and main are bound later by fncSQL_DataTable_EXEC
        ' from mudtSNAME(0).
        Return mstrSELECT
    End Function

    ''******************** 一覧の読込　**********************
    '   目　　的：SQL文を mudtSNAME(0) の会社・メインで実行し、mDBTable に入れる
    '    　引数：strSQL＝fncSNAME_Select のSQL文
    ' 戻り値　：True＝正常
    '**************************************************************** 
    Public Function fncSQL_DataTable_EXEC(ByVal strSQL As String) As Boolean
        Try
            ' Whatever SQL is passed in, only KAISYA and MAIN are bound.
            Using cmd As NpgsqlCommand = gobjCommDB.fncSQL_Command(strSQL, Nothing,
                                                                   "KAISYA", mudtSNAME(0).mintKAISYA, "MAIN", mudtSNAME(0).mintMAIN)
                ' The earlier table is dropped here. After an exception, mDBTable may be empty or
                ' partly filled.
                mDBTable = New DataTable
                Using adp As New NpgsqlDataAdapter(cmd)
                    adp.Fill(mDBTable)
                End Using
            End Using
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''******************** コードと名称のテーブル　**********************
    '   目　　的：会社・メインの行で CD・NM のテーブルを作り直す
    '    　引数：dtb＝CD(Int64)・NM(String) のデータテーブル
    ' 戻り値　：True
    '**************************************************************** 
    Public Function fncSNAME_DataTable_Get_2(ByVal dtb As DataTable) As Boolean
        ' The caller's table must have exactly two columns in the order CD (Int64) and NM
        ' (String), because Rows.Add fills them by position.
        dtb.Rows.Clear()
        Using cmd As NpgsqlCommand = gobjCommDB.fncSQL_Command(mstrSELECT, Nothing, "KAISYA", mintKaisya, "MAIN", mintMain)
            Using rdr As NpgsqlDataReader = cmd.ExecuteReader()
                While rdr.Read()
                    ' A NULL name becomes "" through DBNull.ToString. SUB must be a non-null
                    ' bigint for GetInt64.
                    dtb.Rows.Add(rdr.GetInt64(0), rdr(1).ToString)
                End While
            End Using
        End Using
        Return True
    End Function

    ''******************** 名称の取得　**********************
    '   目　　的：mudtSNAME(0) のキーの名称を mudtSNAME(0).mstrNM に入れる
    ' 戻り値　：True＝有り、False＝無し
    '**************************************************************** 
    Public Function fncその他名_get() As Boolean
        Dim objNM As Object
        Using cmd As NpgsqlCommand = gobjCommDB.fncSQL_Command("SELECT NM FROM SNAME WHERE KAISYA = @KAISYA AND MAIN = @MAIN AND SUB = @SUB", Nothing,
                                                               "KAISYA", mudtSNAME(0).mintKAISYA, "MAIN", mudtSNAME(0).mintMAIN, "SUB", mudtSNAME(0).mlngSUB)
            ' ExecuteScalar gives Nothing when no row matches. A NULL name gives DBNull, which is
            ' not Nothing, so that case returns True with "".
            objNM = cmd.ExecuteScalar()
        End Using
        If objNM Is Nothing Then Return False
        mudtSNAME(0).mstrNM = objNM.ToString
        Return True
    End Function

    ''******************** メインの削除　**********************
    '   目　　的：会社・メインの行を mtrnOracle の中で全て削除する
    ' 戻り値　：True＝正常、False＝エラー（mtrnOracle はロールバック済み）
    '**************************************************************** 
    Public Function FncSName_Delete_Main() As Boolean
        ' Removes every sub under the company and main.
        Return fncSQL_Tran_EXEC("DELETE FROM SNAME WHERE KAISYA = @KAISYA AND MAIN = @MAIN", "KAISYA", mintKaisya, "MAIN", mintMain)
    End Function

    ''******************** 受け渡し域のクリア　**********************
    '   目　　的：mudtSNAME(0) を空にする
    '**************************************************************** 
    Public Sub subその他名_Clear_All()
        ' Numbers become 0, flags False and strings Nothing.
        mudtSNAME(0) = New udtSNAME
    End Sub

    ''******************** サブの追加　**********************
    '   目　　的：会社・メイン・サブの行を mudtSNAME(0) の名称・端末・PGMID で mtrnOracle の中で追加する
    ' 戻り値　：True＝正常、False＝エラー（mtrnOracle はロールバック済み）
    '**************************************************************** 
    Public Function FncSName_Insert_Sub() As Boolean
        With mudtSNAME(0)
            ' Inside the With block, mintKaisya, mintMain and mlngSub are the class fields, not
            ' the structure's members. The key comes from the fields, and name, terminal and
            ' program ID come from mudtSNAME(0).
            Return fncSQL_Tran_EXEC("INSERT INTO SNAME (KAISYA, MAIN, SUB, NM, TNMTNO, PGMID) VALUES (@KAISYA, @MAIN, @SUB, @NM, @TNMTNO, @PGMID)",
                                    "KAISYA", mintKaisya, "MAIN", mintMain, "SUB", mlngSub, "NM", .mstrNM, "TNMTNO", .mintTNMTNO, "PGMID", .mstrPGMID)
        End With
    End Function

    ''******************** 更新の実行　**********************
    '   目　　的：mtrnOracle の中で更新SQLを実行し、エラーならロールバックする
    '**************************************************************** 
    Private Function fncSQL_Tran_EXEC(ByVal strSQL As String, ByVal ParamArray objParam() As Object) As Boolean
        Try
            ' The ParamArray array is passed through whole, so the pairs reach fncSQL_Command
            ' unchanged.
            Using cmd As NpgsqlCommand = gobjCommDB.fncSQL_Command(strSQL, mtrnOracle, objParam)
                cmd.ExecuteNonQuery()
            End Using
            Return True
        Catch ex As Exception
            ' After the rollback the transaction cannot be used again, so the caller must begin a
            ' new one.
            mtrnOracle.Rollback()
            Return False
        End Try
    End Function
End Class
