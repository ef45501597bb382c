Option Explicit On
''' <summary>
''' 担当者（TANTO）の読込。キーは 会社・コード。
''' </summary>
Public Class clsTANTO
    ''' <summary>
    ''' The caller sets company and code. fncTANTO_Check fills the name, password and level.
    ''' </summary>
    Public mintKAISYA As Integer
    Public mlngCD As Long
    Public mstrTANTO_Name As String
    Public mintPassWord As Integer      '0＝パスワード無し
    Public mintLevel As Integer

    ''******************** 担当者チェック　**********************
    '   目　　的：会社・コードの担当者があれば、名前・パスワード・レベルを入れる
    ' 戻り値　：True＝有り、False＝無し
    '**************************************************************** 
    Public Function fncTANTO_Check() As Boolean
        Using cmd As NpgsqlCommand = gobjCommDB.fncSQL_Command("SELECT NM, PASSWORD, LVL FROM TANTO WHERE KAISYA = @KAISYA AND CD = @CD", Nothing,
                                                               "KAISYA", mintKAISYA, "CD", mlngCD)
            Using rdr As NpgsqlDataReader = cmd.ExecuteReader()
                ' When there is no row, the name, password and level keep their previous values.
                If Not rdr.Read() Then Return False
                mstrTANTO_Name = rdr(0).ToString
                ' PASSWORD and LVL must be non-null integers, or GetInt32 raises an exception.
                mintPassWord = rdr.GetInt32(1)
                mintLevel = rdr.GetInt32(2)
            End Using
        End Using
        Return True
    End Function
End Class
