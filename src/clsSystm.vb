Imports System.Data.OracleClient

Public Class clsSystm

    Public mcnnMate As OracleConnection                         'コネクション
    Public mobjcommDB As clsCommDB                              '共通ＤＢ

    'システム
    Public Structure udtSYSTM
        Public mintKAISYA As Integer                            '会社
        Public mintHAJIME As Integer                            '期首月
        Public mintSIME As Integer                              '締日
    End Structure

    Public mudtSYSTM(0) As udtSYSTM

#Region " システム取得 "

    Public Sub subシステム_Clear_All()

        ReDim mudtSYSTM(0)

    End Sub

    Public Function fncシステム_get() As Boolean

        Dim cmdSystm As New OracleCommand
        Dim rdrSystm As OracleDataReader
        Dim strＳＱＬ文 As String = "SELECT HAJIME, SIME FROM SYSTM WHERE KAISYA = :KAISYA"

        fncシステム_get = False
        Try
            With cmdSystm
                .CommandText = strＳＱＬ文
                .Connection = mcnnMate
                .Parameters.AddWithValue("KAISYA", mudtSYSTM(0).mintKAISYA)
            End With
            rdrSystm = cmdSystm.ExecuteReader()
            If rdrSystm.Read() Then
                With mudtSYSTM(0)
                    .mintHAJIME = rdrSystm.Item("HAJIME")
                    .mintSIME = rdrSystm.Item("SIME")
                End With
                fncシステム_get = True
            End If
            rdrSystm.Close()
        Catch objException As Exception
            mobjcommDB.psbログ出力ERR(gstrPGMID, strＳＱＬ文, objException)
        End Try

    End Function

#End Region

End Class
