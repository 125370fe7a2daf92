Imports System.Data.OracleClient

Public Class clsTanto

    Public mcnnMate As OracleConnection                         'コネクション
    Public mobjcommDB As clsCommDB                              '共通ＤＢ

    Public mintKAISYA As Integer                                '会社
    Public mlngCD As Long                                       '担当者コード
    Public mstrTANTO_Name As String                             '担当者名称

#Region " 担当者チェック "

    ''' <summary>
    ''' Looks up the name by company and code. mobjcommDB and mcnnMate are not set in this class, so
    ''' they must be assigned before this call.
    ''' </summary>
    Public Function fncTANTO_Check() As Boolean

        Dim objRow() As Object = mobjcommDB.pfcSQL_Row(mcnnMate, "SELECT NM FROM TANTO WHERE KAISYA = :KAISYA AND CD = :CD", "KAISYA", mintKAISYA, "CD", mlngCD)

        ' A missing row sets the name to an empty string rather than keeping the previous name,
        ' and the function then returns False.
        mstrTANTO_Name = If(objRow Is Nothing, "", objRow(0).ToString)
        Return objRow IsNot Nothing

    End Function

#End Region

End Class
