Imports System.Data.OracleClient

''' <summary>
''' Holds only a connection and a common DB object, with no methods of its own.
''' </summary>
Public Class clsSNAME

    Public mcnnMate As OracleConnection                         'コネクション
    Public mobjcommDB As clsCommDB                              '共通ＤＢ

End Class
