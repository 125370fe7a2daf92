Imports System.Data.OracleClient

Public Class FrmMs_Get
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Connection for callers to set; nothing here opens or uses it.
    ''' </summary>
    Public mcnnMate As OracleConnection                         'コネクション

End Class
