Imports System.Data.OracleClient

Public Class clsBumon

    Public mcnnMate As OracleConnection                         'コネクション
    Public mobjcommDB As clsCommDB                              '共通ＤＢ

    Public mintKaisya As Integer                                '会社
    Public mintCd As Integer                                    '部門コード
    Public mstrBumon_Name As String                             '部門名称

#Region " 部門チェック "

    ''' <summary>
    ''' Looks up the name for mintKaisya and mintCd over mcnnMate, so mobjcommDB and the connection
    ''' must be set first. No row or a failed query gives an empty name and False.
    ''' </summary>
    Public Function fncBumon_Check() As Boolean

        Dim objRow() As Object = mobjcommDB.pfcSQL_Row(mcnnMate, "SELECT NM FROM BUMON WHERE KAISYA = :KAISYA AND CD = :CD", "KAISYA", mintKaisya, "CD", mintCd)

        mstrBumon_Name = If(objRow Is Nothing, "", objRow(0).ToString)
        Return objRow IsNot Nothing

    End Function

#End Region

End Class
