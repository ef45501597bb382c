Option Explicit On
''' <summary>
''' アイテム（BUMON）の読込。キーは 会社・コード。
''' </summary>
Public Class clsBUMON
    ''' <summary>
    ''' Only element 0 is used, as both the search key (company, code) and the result (name, size
    ''' division).
    ''' </summary>
    Public Structure udtBUMON
        Dim mintKAISYA As Integer
        Dim mintCD As Integer
        Dim mstrNM As String
        Dim mintSIZEKUBN As Integer     'サイズ区分
    End Structure

    ''' <summary>
    ''' 0 は１件の検索の受け渡し用。
    ''' </summary>
    Public mudtBUMON(0) As udtBUMON

    ''******************** アイテムの取得　**********************
    '   目　　的：mudtBUMON(0) のキーのアイテムの名称とサイズ区分を mudtBUMON(0) に入れる
    ' 戻り値　：True＝有り、False＝無し
    '**************************************************************** 
    Public Function fnc部門_get() As Boolean
        ' The caller must set mintKAISYA and mintCD in element 0 before calling.
        Using cmd As NpgsqlCommand = gobjCommDB.fncSQL_Command("SELECT NM, SIZEKUBN FROM BUMON WHERE KAISYA = @KAISYA AND CD = @CD", Nothing,
                                                               "KAISYA", mudtBUMON(0).mintKAISYA, "CD", mudtBUMON(0).mintCD)
            Using rdr As NpgsqlDataReader = cmd.ExecuteReader()
                ' When there is no row, the name and size division keep their previous values.
                If Not rdr.Read() Then Return False
                mudtBUMON(0).mstrNM = rdr(0).ToString
                ' GetInt32 requires a non-null integer column. A NULL SIZEKUBN raises an
                ' exception.
                mudtBUMON(0).mintSIZEKUBN = rdr.GetInt32(1)
            End Using
        End Using
        Return True
    End Function
End Class
