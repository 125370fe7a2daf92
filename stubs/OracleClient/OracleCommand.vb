' Oracle のクライアント・サーバーの代わり（スタンドイン）。
' ＳＱＬを MariaDB（sql_mode=ORACLE）向けに変換して MySqlConnector で実行する。
Imports System.Text.RegularExpressions
Imports MySqlConnector

Namespace System.Data.OracleClient

    Public Class OracleCommand

        Public Property CommandText As String                   'ＳＱＬ文
        Public Property Connection As OracleConnection          '接続
        Public ReadOnly Property Parameters As New OracleParameterCollection

        Public Sub New()
        End Sub

#Region " 実行 "

        ''' <summary>
        ''' Unlike the real client, which streams rows from the server, this stub reads every row
        ''' into a DataTable before returning the reader.
        ''' </summary>
        Public Function ExecuteReader() As OracleDataReader
            Dim dtbTable As New DataTable
            Dim intI As Integer

            Using cmdMy As New MySqlCommand(fncSQL変換(CommandText), Connection.mcnnMy)
                'パラメータ
                For Each objPara In Parameters.mdicPara
                    cmdMy.Parameters.AddWithValue("@" & objPara.Key, objPara.Value)
                Next

                '結果を全件読込み（列は名前と型のみ）
                Using rdrMy As MySqlDataReader = cmdMy.ExecuteReader()
                    For intI = 0 To rdrMy.FieldCount - 1
                        dtbTable.Columns.Add(rdrMy.GetName(intI), rdrMy.GetFieldType(intI))
                    Next
                    Do While rdrMy.Read()
                        Dim objValue(rdrMy.FieldCount - 1) As Object
                        rdrMy.GetValues(objValue)
                        dtbTable.Rows.Add(objValue)
                    Loop
                End Using
            End Using

            Return New OracleDataReader(dtbTable)
        End Function

#End Region

#Region " ＳＱＬ変換 "

        Private Function fncSQL変換(ByVal strSQL As String) As String
            Dim objMatch As Match
            Dim lstWhere As New List(Of String)
            Dim dicON As New Dictionary(Of String, String)
            Dim strFrom As String = ""
            Dim strJoin As String = ""
            Dim blnBetween As Boolean = False

            ' :名前 → @名前（引用符内は除く）
            strSQL = Regex.Replace(strSQL, "'[^']*'|:(\w+)",
                                   Function(m) If(m.Groups(1).Success, "@" & m.Groups(1).Value, m.Value))

            '外部結合 (+) が無ければそのまま
            If strSQL.IndexOf("(+)") < 0 Then Return strSQL

            objMatch = Regex.Match(strSQL, "^(?<sel>.*?\bFROM\b)(?<from>.*?)\bWHERE\b(?<where>.*?)(?<tail>\b(GROUP|ORDER)\s+BY\b.*)?$",
                                   RegexOptions.IgnoreCase Or RegexOptions.Singleline)

            'ＷＨＥＲＥ句をＡＮＤで分割（BETWEEN a AND b の AND は分割しない）
            For Each strCond As String In Regex.Split(objMatch.Groups("where").Value, "\bAND\b", RegexOptions.IgnoreCase)
                If blnBetween Then
                    lstWhere(lstWhere.Count - 1) &= " AND " & strCond
                    blnBetween = False
                Else
                    lstWhere.Add(strCond)
                    blnBetween = Regex.IsMatch(strCond, "\bBETWEEN\b", RegexOptions.IgnoreCase)
                End If
            Next

            ' X = 別名.列(+) → 別名のテーブルの ON 条件へ
            For Each strCond As String In lstWhere.ToArray
                Dim objOuter As Match = Regex.Match(strCond, "^\s*(?<x>.+?)\s*=\s*(?<y>(?<al>\w+)\.\w+)\s*\(\+\)\s*$")
                If objOuter.Success Then
                    Dim strAlias As String = objOuter.Groups("al").Value.ToUpper
                    If dicON.ContainsKey(strAlias) Then dicON(strAlias) &= " AND " Else dicON(strAlias) = ""
                    dicON(strAlias) &= objOuter.Groups("x").Value & " = " & objOuter.Groups("y").Value
                    lstWhere.Remove(strCond)
                End If
            Next

            'ＦＲＯＭ句  (+) の無いテーブルを CROSS JOIN、続けて (+) のテーブルを LEFT JOIN（ＦＲＯＭ順）
            For Each strTable As String In objMatch.Groups("from").Value.Split(","c)
                Dim strAlias As String = strTable.Trim.Split(" "c).Last.ToUpper
                If dicON.ContainsKey(strAlias) Then
                    strJoin &= " LEFT JOIN " & strTable.Trim & " ON " & dicON(strAlias)
                Else
                    strFrom &= If(strFrom = "", " ", " CROSS JOIN ") & strTable.Trim
                End If
            Next

            strSQL = objMatch.Groups("sel").Value & strFrom & strJoin
            If lstWhere.Count > 0 Then strSQL &= " WHERE " & String.Join(" AND ", lstWhere)
            Return strSQL & " " & objMatch.Groups("tail").Value
        End Function

#End Region

    End Class

    Public Class OracleParameterCollection

        Friend mdicPara As New Dictionary(Of String, Object)    'パラメータ（名前はコロン無し）

        Public Sub AddWithValue(ByVal strName As String, ByVal objValue As Object)
            mdicPara.Add(strName, objValue)
        End Sub

    End Class

End Namespace
