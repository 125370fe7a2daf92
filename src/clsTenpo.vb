Imports System.Data.OracleClient

Public Class clsTenpo

    Public mcnnMate As OracleConnection                         'コネクション
    Public mobjcommDB As clsCommDB                              '共通ＤＢ

    Public mintKAISYA As Integer                                '会社
    Public mintCD As Integer                                    '店舗コード
    Public mstrTENPO_Name As String                             '店舗名称

#Region " 店舗チェック "

    Public Function fncTENPO_Check() As Boolean

        Dim cmdTenpo As New OracleCommand
        Dim rdrTenpo As OracleDataReader
        Dim strＳＱＬ文 As String = "SELECT NM FROM TENPO WHERE KAISYA = :KAISYA AND CD = :CD"

        fncTENPO_Check = False
        mstrTENPO_Name = ""
        Try
            With cmdTenpo
                .CommandText = strＳＱＬ文
                .Connection = mcnnMate
                .Parameters.AddWithValue("KAISYA", mintKAISYA)
                .Parameters.AddWithValue("CD", mintCD)
            End With
            rdrTenpo = cmdTenpo.ExecuteReader()
            If rdrTenpo.Read() Then
                mstrTENPO_Name = rdrTenpo.Item("NM").ToString
                fncTENPO_Check = True
            End If
            rdrTenpo.Close()
        Catch objException As Exception
            mobjcommDB.psbログ出力ERR(gstrPGMID, strＳＱＬ文, objException)
        End Try

    End Function

#End Region

End Class
