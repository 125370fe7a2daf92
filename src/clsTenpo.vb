Imports System.Data.OracleClient

Public Class clsTenpo

    Public mcnnMate As OracleConnection                         'コネクション
    Public mobjcommDB As clsCommDB                              '共通ＤＢ

    Public mintKAISYA As Integer                                '会社
    Public mintCD As Integer                                    '店舗コード
    Public mstrTENPO_Name As String                             '店舗名称

#Region " 店舗チェック "

    ''' <summary>
    ''' Looks up the name by company and code. mobjcommDB and mcnnMate are not set in this class, so
    ''' they must be assigned before this call.
    ''' </summary>
    Public Function fncTENPO_Check() As Boolean

        Dim objRow() As Object = mobjcommDB.pfcSQL_Row(mcnnMate, "SELECT NM FROM TENPO WHERE KAISYA = :KAISYA AND CD = :CD", "KAISYA", mintKAISYA, "CD", mintCD)

        ' A missing row sets the name to an empty string rather than keeping the previous name,
        ' and the function then returns False.
        mstrTENPO_Name = If(objRow Is Nothing, "", objRow(0).ToString)
        Return objRow IsNot Nothing

    End Function

#End Region

End Class
