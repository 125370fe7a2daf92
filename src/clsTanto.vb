Imports System.Data.OracleClient

Public Class clsTanto

    Public mcnnMate As OracleConnection                         'コネクション
    Public mobjcommDB As clsCommDB                              '共通ＤＢ

    Public mintKAISYA As Integer                                '会社
    Public mlngCD As Long                                       '担当者コード
    Public mstrTANTO_Name As String                             '担当者名称

#Region " 担当者チェック "

    Public Function fncTANTO_Check() As Boolean

        Dim cmdTanto As New OracleCommand
        Dim rdrTanto As OracleDataReader
        Dim strＳＱＬ文 As String = "SELECT NM FROM TANTO WHERE KAISYA = :KAISYA AND CD = :CD"

        fncTANTO_Check = False
        mstrTANTO_Name = ""
        Try
            With cmdTanto
                .CommandText = strＳＱＬ文
                .Connection = mcnnMate
                .Parameters.AddWithValue("KAISYA", mintKAISYA)
                .Parameters.AddWithValue("CD", mlngCD)
            End With
            rdrTanto = cmdTanto.ExecuteReader()
            If rdrTanto.Read() Then
                mstrTANTO_Name = rdrTanto.Item("NM").ToString
                fncTANTO_Check = True
            End If
            rdrTanto.Close()
        Catch objException As Exception
            mobjcommDB.psbログ出力ERR(gstrPGMID, strＳＱＬ文, objException)
        End Try

    End Function

#End Region

End Class
