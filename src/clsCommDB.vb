Imports System.Data.OracleClient

''' <summary>
''' Shared helper that holds the XML settings, the main connection and the database time, plus
''' query, CSV save and error-log routines.
''' </summary>
Public Class clsCommDB

    '初期設定
    Public Structure XmlData
        ''' <summary>
        ''' All members are strings, so XmlSerializer writes each as a text element named after its
        ''' field; renaming one makes existing files load that member as Nothing.
        ''' </summary>
        Public Xml会社 As String
        Public Xml店舗 As String
        Public Xml名称 As String
        Public Xml端末 As String
        Public Xml端末名称 As String
        Public Xml担当者 As String
        Public Xml複数起動 As String
        Public Xmlオラクル As String
        Public XmlCSV_READ_PATH As String
        Public XmlCSV_READ_PATHLast As String
        Public XmlCSV_READ_Last As String
        Public XmlCSV_WRITE_PATH As String
        Public XmlCSV_WRITE_PATHLast As String
        Public XmlCSV_WRITE_Last As String
        Public XmlEXCEL_PATH As String
        Public XmlPDF_PATH As String
        Public XmlLOG_PATH As String
        Public XmlLOG As String
        Public Xml端末Level As String
        Public Xml担当Level As String
        Public XmlメンテMode As String
        Public Xml実行チェック As String
        Public XmlSuperPassWord As String
        Public XmlPrintNo As String
        Public Xml検索 As String
        Public Xml処理店舗 As String
        Public Xmlプリンター As String
        Public Xml週開始曜日 As String
    End Structure

    ''' <summary>
    ''' The settings file and the log fallback are built by appending to this path, so it should
    ''' have no trailing backslash.
    ''' </summary>
    Public mstrPATH As String                                   'アプリケーションパス
    Public Xml初期設定 As XmlData
    ''' <summary>
    ''' pfcDBOpen replaces this instance with one built from the settings' connection string.
    ''' </summary>
    Public mcnnMate As New OracleConnection                     'コネクション

    ''' <summary>
    ''' Both are filled by pfcGetSysdate from the database clock, not the local machine's clock.
    ''' </summary>
    Public mintSYSDATE As Integer                               'システム日付 yyyyMMdd
    Public mintSYSDATE_Time As Integer                          'システム時刻 HHmmss
    ''' <summary>
    ''' Set by FncGET_MSG; it is empty when no message was found.
    ''' </summary>
    Public mstrMsg_1 As String                                  'メッセージ

    'ＣＳＶ書出
    Public mstrCSV_Write_Title As String
    Public mstrCSV_Write_Path As String
    Public mstrCSV_Write_Name As String
    Public mstrCSV_Write_Filter As String
    Public mstrCSV_Write_Filter_Chk As String
    Public mstrCSV_Write_File_Name As String
    Public mintCSV_Write_Status As Integer                      '0:OK 1:キャンセル 2:ファイル有 9:エラー

    ''' <summary>
    ''' Appended to mstrPATH for both reading and writing the settings.
    ''' </summary>
    Private mstr初期設定_File As String = "\INI\初期設定.xml"
    ''' <summary>
    ''' One encoding is used for the settings, CSV and log files.
    ''' </summary>
    Private Shift_JIS As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")
    Private serializer As System.Xml.Serialization.XmlSerializer = New System.Xml.Serialization.XmlSerializer(GetType(XmlData))

#Region " 開始・終了 "

    ''' <summary>
    ''' Returns False when the file is absent or can't be deserialized, and leaves Xml初期設定 as it
    ''' was.
    ''' </summary>
    Public Function pfc共通開始(ByVal objX As Object) As Boolean

        Dim objStramRead As System.IO.StreamReader

        '既に存在するかを検査
        If System.IO.File.Exists(mstrPATH & mstr初期設定_File) = False Then
            Return False
        End If

        objStramRead = New System.IO.StreamReader(mstrPATH & mstr初期設定_File, Shift_JIS)
        Try
            ' Deserialize returns Object, which is converted to XmlData on assignment; the reader
            ' is closed in Finally even after the Return.
            Xml初期設定 = serializer.Deserialize(objStramRead)
            Return True
        Catch objException As Exception
            Return False
        Finally
            objStramRead.Close()
        End Try

    End Function

    ''' <summary>
    ''' Overwrites the settings file with the current Xml初期設定; write errors are not caught and reach
    ''' the caller.
    ''' </summary>
    Public Sub psb共通終了()

        '書き込み用のStreamWriterを指定ファイル名で開く
        Dim objStramWriter As New System.IO.StreamWriter(mstrPATH & mstr初期設定_File, False, Shift_JIS)

        'シリアル化し、XMLファイルに書き込む
        serializer.Serialize(objStramWriter, Xml初期設定)

        objStramWriter.Close()

    End Sub

#End Region

#Region " ＤＢ "

    Public Function pfcDBOpen() As Boolean

        Try
            ' A bad connection string fails here or in Open; either way the error is logged and
            ' the result is False.
            mcnnMate = New OracleConnection(Xml初期設定.Xmlオラクル)
            mcnnMate.Open()
            Return True
        Catch objException As Exception
            psbログ出力ERR(gstrPGMID, "pfcDBOpen " & objException.Message, objException)
            Return False
        End Try

    End Function

    Public Function pfcGetSysdate() As Boolean

        ' The values come back as text; converting the time to Integer drops leading zeros, so
        ' "093005" becomes 93005.
        Dim objRow() As Object = pfcSQL_Row(mcnnMate, "SELECT TO_CHAR(SYSDATE,'YYYYMMDD'), TO_CHAR(SYSDATE,'HH24MISS') FROM DUAL")

        ' A failed query leaves both fields unchanged.
        If objRow Is Nothing Then Return False
        mintSYSDATE = objRow(0)
        mintSYSDATE_Time = objRow(1)
        Return True

    End Function

    Public Function FncGET_MSG(ByVal intFrom As Integer, ByVal intTo As Integer) As Boolean

        '範囲の先頭のメッセージ
        Dim objRow() As Object = pfcSQL_Row(mcnnMate, "SELECT NM FROM MSG WHERE CD BETWEEN :CDFROM AND :CDTO ORDER BY CD", "CDFROM", intFrom, "CDTO", intTo)

        ' With FncGET_MSG(40, 40) only code 40 matches; nothing found gives "" and False.
        mstrMsg_1 = If(objRow Is Nothing, "", objRow(0).ToString)
        Return objRow IsNot Nothing

    End Function

    ''' <summary>
    ''' ＳＱＬの先頭行の値（パラメータは 名前, 値, 名前, 値 …）　行なし・エラーは Nothing
    ''' </summary>
    Public Function pfcSQL_Row(ByVal cnnMate As OracleConnection, ByVal strSQL As String, ByVal ParamArray objPara() As Object) As Object()

        Dim rdrSQL As OracleDataReader

        ' Starts as Nothing, so no rows or any exception returns Nothing; errors are logged with
        ' the SQL text.
        pfcSQL_Row = Nothing
        Try
            rdrSQL = pfcSQL_Command(cnnMate, strSQL, objPara).ExecuteReader()
            If rdrSQL.Read() Then
                ' Sized to the column count so that GetValues fills every column of the first row;
                ' NULLs arrive as DBNull.Value.
                ReDim pfcSQL_Row(rdrSQL.FieldCount - 1)
                rdrSQL.GetValues(pfcSQL_Row)
            End If
            rdrSQL.Close()
        Catch objException As Exception
            psbログ出力ERR(gstrPGMID, strSQL, objException)
        End Try

    End Function

    ''' <summary>
    ''' パラメータ付きのコマンド（パラメータは 名前, 値, 名前, 値 …）
    ''' </summary>
    Public Function pfcSQL_Command(ByVal cnnMate As OracleConnection, ByVal strSQL As String, ByVal ParamArray objPara() As Object) As OracleCommand

        ' The caller executes the command and owns it.
        pfcSQL_Command = New OracleCommand
        With pfcSQL_Command
            .CommandText = strSQL
            .Connection = cnnMate
            ' Arguments come in pairs, so ("KAISYA", 1, "CD", 5) adds two parameters; an odd count
            ' fails on the missing value.
            For intI As Integer = 0 To objPara.Length - 1 Step 2
                .Parameters.AddWithValue(objPara(intI), objPara(intI + 1))
            Next
        End With

    End Function

#End Region

#Region " ＣＳＶ書出 "

    Public Function pfcCSV_Write_Main() As Boolean

        Dim dlgSave As New SaveFileDialog

        With dlgSave
            ' No overwrite prompt is shown; an existing file is reported as status 2 so the caller
            ' decides.
            .OverwritePrompt = False
            .Title = mstrCSV_Write_Title
            .InitialDirectory = mstrCSV_Write_Path
            .FileName = mstrCSV_Write_Name
            .Filter = mstrCSV_Write_Filter

            ' Cancel keeps the previous file name and path.
            If .ShowDialog() <> DialogResult.OK Then
                'キャンセル
                mintCSV_Write_Status = 1
            Else
                mstrCSV_Write_File_Name = .FileName
                ' The folder is remembered even when the extension check then fails.
                mstrCSV_Write_Path = System.IO.Path.GetDirectoryName(.FileName)
                ' A case-insensitive suffix test, so a check value of ".csv" accepts "A.CSV".
                If .FileName.EndsWith(mstrCSV_Write_Filter_Chk, StringComparison.OrdinalIgnoreCase) = False Then
                    '拡張子エラー
                    mintCSV_Write_Status = 9
                ElseIf System.IO.File.Exists(.FileName) Then
                    'ファイル存在する
                    mintCSV_Write_Status = 2
                Else
                    mintCSV_Write_Status = 0
                End If
            End If
        End With
        dlgSave.Dispose()

        ' Returns True only for status 0; callers read mintCSV_Write_Status for the reason.
        Return mintCSV_Write_Status = 0

    End Function

    ''' <summary>
    ''' Opens, writes one line and closes on each call. The first line should pass blnAppend False
    ''' to start a new file, and later lines True. Any IO error returns False.
    ''' </summary>
    Public Function pfcCSV_Write_Item(ByVal strPGMID As String, ByVal blnAppend As Boolean, ByVal strData As String) As Boolean

        Try
            '１行書込（追加しない時は新規ファイル）
            Dim objStramWriter As New System.IO.StreamWriter(mstrCSV_Write_File_Name, blnAppend, Shift_JIS)
            ' Lines end with CR LF.
            objStramWriter.NewLine = ControlChars.CrLf
            objStramWriter.WriteLine(strData)
            objStramWriter.Close()
            Return True
        Catch objException As Exception
            Return False
        End Try

    End Function

#End Region

#Region " ログ "

    Public Sub psbログ出力ERR(ByVal strPGMID As String, ByVal strSQL As String, ByVal objX As Object)

        Dim strLOG_PATH As String = Xml初期設定.XmlLOG_PATH

        'ログフォルダ未設定はアプリケーションパス
        If Len(strLOG_PATH) = 0 Then
            ' Len of Nothing is 0, so an unset or empty log folder falls back to the application
            ' path.
            strLOG_PATH = mstrPATH
        End If

        Try
            ' One file per program ID, always appended to.
            Dim objStramWriter As New System.IO.StreamWriter(strLOG_PATH & "\" & strPGMID & "_ERR.log", True, Shift_JIS)
            objStramWriter.NewLine = ControlChars.CrLf
            ' Each entry holds the date, time, program ID and strSQL, separated by commas; strSQL
            ' carries the SQL or message text from the caller.
            objStramWriter.WriteLine(Format(Now, "yyyy/MM/dd") & "," & Format(Now, "HH:mm:ss") & "," & strPGMID & "," & strSQL)
            objStramWriter.Close()
        Catch objException As Exception
            'ログ書込エラーは無視
        End Try

    End Sub

#End Region

End Class
