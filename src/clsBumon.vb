Imports System.Data.OracleClient

Public Class clsBumon

    Public mcnnMate As OracleConnection                         'コネクション
    Public mobjcommDB As clsCommDB                              '共通ＤＢ

    Public mintKaisya As Integer                                '会社
    Public mintCd As Integer                                    '部門コード
    Public mstrBumon_Name As String                             '部門名称

#Region " 部門チェック "

    Public Function fncBumon_Check() As Boolean

        Dim cmdBumon As New OracleCommand
        Dim rdrBumon As OracleDataReader
        Dim strＳＱＬ文 As String = "SELECT NM FROM BUMON WHERE KAISYA = :KAISYA AND CD = :CD"

        fncBumon_Check = False
        mstrBumon_Name = ""
        Try
            With cmdBumon
                .CommandText = strＳＱＬ文
                .Connection = mcnnMate
                .Parameters.AddWithValue("KAISYA", mintKaisya)
                .Parameters.AddWithValue("CD", mintCd)
            End With
            rdrBumon = cmdBumon.ExecuteReader()
            If rdrBumon.Read() Then
                mstrBumon_Name = rdrBumon.Item("NM").ToString
                fncBumon_Check = True
            End If
            rdrBumon.Close()
        Catch objException As Exception
            mobjcommDB.psbログ出力ERR(gstrPGMID, strＳＱＬ文, objException)
        End Try

    End Function

#End Region

End Class
