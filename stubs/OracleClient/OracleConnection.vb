' Oracle のクライアント・サーバーの代わり（スタンドイン）。
' MySqlConnector で MariaDB（sql_mode=ORACLE）に接続する。
Imports System.Data.Common
Imports MySqlConnector

Namespace System.Data.OracleClient

    Public Class OracleConnection

        Friend mcnnMy As New MySqlConnection                    'MariaDB 接続

        Public Property ConnectionString As String              '接続文字列（Oracle 形式）

        Public Sub New()
        End Sub

        Public Sub New(ByVal strConnect As String)
            ConnectionString = strConnect
        End Sub

        Public ReadOnly Property State As ConnectionState
            Get
                Return mcnnMy.State
            End Get
        End Property

#Region " 接続・切断 "

        Public Sub Open()
            Dim objOra As New DbConnectionStringBuilder
            Dim strSource() As String
            Dim strHost() As String

            '接続文字列変換  Data Source=host[:port]/database;User Id=…;Password=…
            objOra.ConnectionString = ConnectionString
            strSource = CStr(objOra("Data Source")).Split("/"c)
            strHost = strSource(0).Split(":"c)
            Dim objMy As New MySqlConnectionStringBuilder
            With objMy
                .Server = strHost(0)
                If strHost.Length > 1 Then .Port = CUInt(strHost(1))
                .Database = strSource(1)
                .UserID = CStr(objOra("User Id"))
                .Password = CStr(objOra("Password"))
            End With

            mcnnMy.ConnectionString = objMy.ConnectionString
            mcnnMy.Open()

            'Ｏｒａｃｌｅモード
            Using cmdMy As New MySqlCommand("SET SESSION sql_mode='ORACLE'", mcnnMy)
                cmdMy.ExecuteNonQuery()
            End Using
        End Sub

        Public Sub Close()
            mcnnMy.Close()
        End Sub

#End Region

    End Class

End Namespace
