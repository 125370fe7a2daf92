' Oracle のクライアント・サーバーの代わり（スタンドイン）。
' 結果は全件 DataTable に読込み済み（DataTableReader は継承不可のため、その読込みを中継する）。
' 列は名前と型のみ（キー・AllowDBNull 情報なし）なので、使い回す DataTable へ Load しても制約は追加されない。
Imports System.Data.Common

Namespace System.Data.OracleClient

    Public Class OracleDataReader
        Inherits DbDataReader

        Private mrdrTable As DataTableReader                    '読込み済み結果

        Friend Sub New(ByVal dtbTable As DataTable)
            mrdrTable = dtbTable.CreateDataReader()
        End Sub

#Region " プロパティ "

        Public Overrides ReadOnly Property Depth As Integer
            Get
                Return mrdrTable.Depth
            End Get
        End Property

        Public Overrides ReadOnly Property FieldCount As Integer
            Get
                Return mrdrTable.FieldCount
            End Get
        End Property

        Public Overrides ReadOnly Property HasRows As Boolean
            Get
                Return mrdrTable.HasRows
            End Get
        End Property

        Public Overrides ReadOnly Property IsClosed As Boolean
            Get
                Return mrdrTable.IsClosed
            End Get
        End Property

        Public Overrides ReadOnly Property RecordsAffected As Integer
            Get
                Return mrdrTable.RecordsAffected
            End Get
        End Property

        Default Public Overrides ReadOnly Property Item(ByVal ordinal As Integer) As Object
            Get
                Return mrdrTable(ordinal)
            End Get
        End Property

        Default Public Overrides ReadOnly Property Item(ByVal name As String) As Object
            Get
                Return mrdrTable(name)
            End Get
        End Property

#End Region

#Region " メソッド "

        Public Overrides Sub Close()
            mrdrTable.Close()
        End Sub

        Public Overrides Function Read() As Boolean
            Return mrdrTable.Read()
        End Function

        Public Overrides Function NextResult() As Boolean
            Return mrdrTable.NextResult()
        End Function

        Public Overrides Function GetSchemaTable() As DataTable
            Return mrdrTable.GetSchemaTable()
        End Function

        Public Overrides Function GetEnumerator() As IEnumerator
            Return mrdrTable.GetEnumerator()
        End Function

        Public Overrides Function GetName(ByVal ordinal As Integer) As String
            Return mrdrTable.GetName(ordinal)
        End Function

        Public Overrides Function GetOrdinal(ByVal name As String) As Integer
            Return mrdrTable.GetOrdinal(name)
        End Function

        Public Overrides Function GetDataTypeName(ByVal ordinal As Integer) As String
            ' Gives the .NET type name of the DataTable column, whereas the real client reports
            ' Oracle type names such as NUMBER or VARCHAR2.
            Return mrdrTable.GetDataTypeName(ordinal)
        End Function

        ''' <summary>
        ''' Returns the type MySqlConnector reported for the column. This can differ from the real
        ''' client, which gives Decimal for NUMBER columns, and a typed getter such as GetDecimal
        ''' throws on a column that holds another type.
        ''' </summary>
        Public Overrides Function GetFieldType(ByVal ordinal As Integer) As Type
            Return mrdrTable.GetFieldType(ordinal)
        End Function

        Public Overrides Function GetValue(ByVal ordinal As Integer) As Object
            Return mrdrTable.GetValue(ordinal)
        End Function

        Public Overrides Function GetValues(ByVal values() As Object) As Integer
            Return mrdrTable.GetValues(values)
        End Function

        Public Overrides Function IsDBNull(ByVal ordinal As Integer) As Boolean
            Return mrdrTable.IsDBNull(ordinal)
        End Function

        Public Overrides Function GetBoolean(ByVal ordinal As Integer) As Boolean
            Return mrdrTable.GetBoolean(ordinal)
        End Function

        Public Overrides Function GetByte(ByVal ordinal As Integer) As Byte
            Return mrdrTable.GetByte(ordinal)
        End Function

        Public Overrides Function GetBytes(ByVal ordinal As Integer, ByVal dataOffset As Long, ByVal buffer() As Byte, ByVal bufferOffset As Integer, ByVal length As Integer) As Long
            Return mrdrTable.GetBytes(ordinal, dataOffset, buffer, bufferOffset, length)
        End Function

        Public Overrides Function GetChar(ByVal ordinal As Integer) As Char
            Return mrdrTable.GetChar(ordinal)
        End Function

        Public Overrides Function GetChars(ByVal ordinal As Integer, ByVal dataOffset As Long, ByVal buffer() As Char, ByVal bufferOffset As Integer, ByVal length As Integer) As Long
            Return mrdrTable.GetChars(ordinal, dataOffset, buffer, bufferOffset, length)
        End Function

        Public Overrides Function GetDateTime(ByVal ordinal As Integer) As Date
            Return mrdrTable.GetDateTime(ordinal)
        End Function

        Public Overrides Function GetDecimal(ByVal ordinal As Integer) As Decimal
            Return mrdrTable.GetDecimal(ordinal)
        End Function

        Public Overrides Function GetDouble(ByVal ordinal As Integer) As Double
            Return mrdrTable.GetDouble(ordinal)
        End Function

        Public Overrides Function GetFloat(ByVal ordinal As Integer) As Single
            Return mrdrTable.GetFloat(ordinal)
        End Function

        Public Overrides Function GetGuid(ByVal ordinal As Integer) As Guid
            Return mrdrTable.GetGuid(ordinal)
        End Function

        Public Overrides Function GetInt16(ByVal ordinal As Integer) As Short
            Return mrdrTable.GetInt16(ordinal)
        End Function

        Public Overrides Function GetInt32(ByVal ordinal As Integer) As Integer
            Return mrdrTable.GetInt32(ordinal)
        End Function

        Public Overrides Function GetInt64(ByVal ordinal As Integer) As Long
            Return mrdrTable.GetInt64(ordinal)
        End Function

        Public Overrides Function GetString(ByVal ordinal As Integer) As String
            Return mrdrTable.GetString(ordinal)
        End Function

#End Region

    End Class

End Namespace
