Imports System.Threading
Imports System.Xml.Linq
Imports MySqlConnector

<Assembly: CollectionBehavior(CollectionBehavior.CollectionPerAssembly)>

'テスト共通：本体の起動と操作、テストデータ、設定ファイル・画面定義ファイル
Module mdlTest

    Public ReadOnly mstrINI As String = Path.Combine(Application.StartupPath, "INI", "初期設定.xml")
    Public ReadOnly mstrDEF As String = Path.Combine(Application.StartupPath, "INI", "SK5003_発注予算進行表.xml")
    Public ReadOnly mstrCSV As String = Path.Combine(Path.GetTempPath(), "SK5003_TEST")
    Private Const mstrDB As String = "Server=localhost;Database=sk5003;User ID=sk5003;Password=sk5003"
    Public ReadOnly Shift_JIS As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")
    Private mstr定義原本 As String                                  '既定の画面定義（初回起動で作成）

    'エントリポイント：環境変数 SK5003_CHILD があれば本体を起動して見えたものを出力する（メッセージ → MSG、範囲画面 → RBN＋ラジオ２の選択番号）
    Public Function Main(ByVal args() As String) As Integer
        If Environment.GetEnvironmentVariable("SK5003_CHILD") Is Nothing Then
            Return Xunit.Runner.InProc.SystemConsole.ConsoleRunner.Run(args).GetAwaiter().GetResult()
        End If
        subStart(Function()
                     If fncダイアログ("MessageBoxForm") Then Console.WriteLine("MSG")
                     If fnc店舗選択OK() OrElse Not fnc範囲表示() Then Return False
                     Console.WriteLine("RBN" & fncラジオ選択(2))
                     Return fncキー(Keys.F1)
                 End Function)
        Return 0
    End Function

    '本テストを子プロセスで引数付きで起動し、その出力を返す
    Public Function fnc子プロセス(ByVal strArg As String) As String
        Dim psi As New ProcessStartInfo("mono", """" & Reflection.Assembly.GetEntryAssembly().Location & """ " & strArg) With {
            .UseShellExecute = False, .RedirectStandardOutput = True}
        psi.EnvironmentVariables("SK5003_CHILD") = "1"
        Using prc As Process = Process.Start(psi)
            If Not prc.WaitForExit(60000) Then prc.Kill()
            Return prc.StandardOutput.ReadToEnd().Trim
        End Using
    End Function

#Region " データベース・ファイル "

    Public Sub subSQL(ByVal ParamArray strSQL() As String)
        Using cnn As New MySqlConnection(mstrDB)
            cnn.Open()
            For Each strＳＱＬ文 As String In strSQL
                Using cmd As New MySqlCommand(strＳＱＬ文, cnn)
                    cmd.ExecuteNonQuery()
                End Using
            Next
        End Using
    End Sub

    Public Function fncMSG(ByVal intCd As Integer) As String
        Using cnn As New MySqlConnection(mstrDB)
            cnn.Open()
            Return CStr(New MySqlCommand("SELECT NM FROM MSG WHERE CD = " & intCd, cnn).ExecuteScalar())
        End Using
    End Function

    '各テストの初期状態：マスタ（会社１：店舗１・２、部門１０・２０、締日２０）、既定の設定、画面定義なし
    Public Sub subInit()
        subSQL("DELETE FROM TENPO", "DELETE FROM BUMON", "DELETE FROM SNAME", "DELETE FROM HINBAN",
               "DELETE FROM HACYU", "DELETE FROM SITZM", "DELETE FROM SYSTM", "DELETE FROM TANTO",
               "INSERT INTO SYSTM (KAISYA, HAJIME, SIME) VALUES (1, 3, 20)",
               "INSERT INTO TENPO (KAISYA, CD, NM) VALUES (1, 1, '本店'), (1, 2, '支店'), (2, 3, '他社店')",
               "INSERT INTO BUMON (KAISYA, CD, NM, HINKUBN) VALUES (1, 10, '婦人', 1), (1, 20, '紳士', 2)",
               "INSERT INTO SNAME (KAISYA, MAIN, SUB, NM) VALUES (1, 1, 1, 'ブラウス'), (1, 1, 2, 'スカート'), (1, 2, 1, 'シャツ')",
               "INSERT INTO TANTO (KAISYA, CD, NM) VALUES (1, 1, '一郎'), (1, 123, '花子')")
        File.Copy(Path.ChangeExtension(mstrINI, "org"), mstrINI, True)
        If Directory.Exists(mstrCSV) Then Directory.Delete(mstrCSV, True)
        Directory.CreateDirectory(mstrCSV)
        subIni("XmlCSV_WRITE_PATH", mstrCSV)
        File.Delete(mstrDEF)
    End Sub

    '発注（店舗,部門,区分1,区分2,納品日,数,仕入済数,単価,削除日）
    Public Sub sub発注(ByVal ParamArray strValues() As String)
        For Each strV As String In strValues
            subSQL("INSERT INTO HACYU (KAISYA, TENPO, BUMON, HINKUBN1, HINKUBN2, NDATE1, KOSU, SIKOSU, UKIN, DELDATE) VALUES (1," & strV & ")")
        Next
    End Sub

    '仕入（店舗,部門,メーカー,品番,仕入日,金額,削除日）
    Public Sub sub仕入(ByVal ParamArray strValues() As String)
        For Each strV As String In strValues
            subSQL("INSERT INTO SITZM (KAISYA, TENPO, BUMON, MAKER, HINBAN, S_DATE, UKEI, DELDATE, BGYO, HDENP) VALUES (1," & strV & ", 0, 1)")
        Next
    End Sub

    Public Function fncIni(ByVal strName As String) As String
        Return XDocument.Parse(File.ReadAllText(mstrINI, Shift_JIS)).Root.Element(strName).Value
    End Function

    Public Sub subIni(ByVal strName As String, ByVal strValue As String)
        Dim xdc As XDocument = XDocument.Parse(File.ReadAllText(mstrINI, Shift_JIS))
        xdc.Root.Element(strName).Value = strValue
        File.WriteAllText(mstrINI, xdc.Declaration.ToString() & vbCrLf & xdc.ToString(), Shift_JIS)
    End Sub

    '既定の画面定義の文字列を置き換えて書く（置換前, 置換後, …）。既定の定義は本体を一度起動して得る。
    Public Sub sub画面定義(ByVal ParamArray strPairs() As String)
        If mstr定義原本 Is Nothing Then
            subStart(AddressOf fnc店舗選択OK, Function() fncキー(Keys.F1))
            mstr定義原本 = File.ReadAllText(mstrDEF, Shift_JIS)
            File.Copy(Path.ChangeExtension(mstrINI, "org"), mstrINI, True)
            subIni("XmlCSV_WRITE_PATH", mstrCSV)
        End If
        Dim strDef As String = mstr定義原本
        For intI As Integer = 0 To strPairs.Length - 1 Step 2
            Assert.Contains(strPairs(intI), strDef)
            strDef = strDef.Replace(strPairs(intI), strPairs(intI + 1))
        Next
        File.WriteAllText(mstrDEF, strDef, Shift_JIS)
    End Sub

    Public Function fncCSV() As String
        Return File.ReadAllText(Directory.GetFiles(mstrCSV, "*.csv").Single, Shift_JIS)
    End Function

#End Region

#Region " 本体の起動と操作 "

    ''' <summary>
    ''' 本体を Sub Main で起動し、手順を100ms毎に順に実行する。手順が False を返すと次回もう一度実行する。
    ''' ダイアログを開く手順は閉じるまで戻らないので、その間に次の手順がダイアログに答える。
    ''' </summary>
    Public Sub subStart(ByVal ParamArray fncSteps() As Func(Of Boolean))
        Dim excStep As Exception = Nothing
        Dim thd As New Thread(
            Sub()
                '前回の終了で Nothing になった共有オブジェクトを作り直す
                gobjCommDB = New clsCommDB : gobjTenpo = New clsTenpo : gobjBumon = New clsBumon
                gobjTanto = New clsTanto : gobjSystm = New clsSystm : gobjSNAME = New clsSNAME
                gFrmMs_Get = New FrmMs_Get : gFrm集計明細 = New Frm集計明細 : gFrmプリント範囲 = New Frmプリント範囲
                gobj日付管理 = New cls日付管理 : gdtbMain = New DataTable : gdtbWork = New DataTable
                ReDim gudtチェックボックス項目Data(2), gudtラジオボックス項目Data(2), gudtCommandData(5)

                '手順は BeginInvoke で実行する（Tick の中でダイアログを開くとタイマーが止まるため）
                Dim intI As Integer = 0
                Dim blnPosted As Boolean = False
                Dim ctlPost As New Control
                ctlPost.CreateControl()
                Dim tmr As New System.Windows.Forms.Timer With {.Interval = 100}
                AddHandler tmr.Tick,
                    Sub()
                        If intI >= fncSteps.Length OrElse blnPosted Then Exit Sub
                        blnPosted = True
                        ctlPost.BeginInvoke(
                            Sub()
                                blnPosted = False
                                Dim intNo As Integer = intI
                                intI += 1
                                Try
                                    If Not fncSteps(intNo)() Then intI = intNo
                                Catch ex As Exception
                                    excStep = ex
                                    intI = fncSteps.Length
                                    For Each frm As Form In Application.OpenForms.Cast(Of Form).Reverse.ToList
                                        frm.Close()
                                    Next
                                End Try
                            End Sub)
                    End Sub
                tmr.Start()
                mFrmSK5003.Main()
                tmr.Dispose()
            End Sub)
        thd.SetApartmentState(ApartmentState.STA)
        thd.Start()
        Assert.True(thd.Join(60000), "本体が６０秒で終了しない")
        If excStep IsNot Nothing Then Throw New Exception("手順で例外", excStep)
    End Sub

    'プリント範囲画面が表示されるまで待つ
    Public Function fnc範囲表示() As Boolean
        Return gFrmプリント範囲 IsNot Nothing AndAlso gFrmプリント範囲.Visible
    End Function

    'キーを押す（プリント範囲画面の KeyDown へ）
    Public Function fncキー(ByVal keyData As Keys) As Boolean
        GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).
            Invoke(gFrmプリント範囲, {New KeyEventArgs(keyData)})
        Return True
    End Function

    '開いているダイアログ（型名で探す）に OK / キャンセルで答える。開くまで待つ。
    Public Function fncダイアログ(ByVal strType As String, Optional ByVal blnOK As Boolean = True, Optional ByVal subSet As Action(Of Form) = Nothing) As Boolean
        Dim frm As Form = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(f) f.GetType.Name = strType)
        If frm Is Nothing OrElse Not frm.Visible Then Return False
        If subSet IsNot Nothing Then subSet(frm)
        CType(If(blnOK, frm.AcceptButton, frm.CancelButton), Button).PerformClick()
        Return True
    End Function

    '起動時に開く店舗選択に答える
    Public Function fnc店舗選択OK() As Boolean
        Return fncダイアログ("Frm店舗選択")
    End Function

    Public Function fnc保存(Optional ByVal blnOK As Boolean = True) As Boolean
        Return fncダイアログ("DialogForm", blnOK)
    End Function

    Public Function fncメッセージ() As String
        Return gFrmプリント範囲.CntFP.mcntFPstrMsg
    End Function

    'チェックリストの項目を、コードの一覧にあるものだけチェックする
    Public Sub subチェック(ByVal frm As Form, ByVal ParamArray intCd() As Integer)
        Dim clb As CheckedListBox = frm.Controls.OfType(Of CheckedListBox).Single
        For intI As Integer = 0 To clb.Items.Count - 1
            Dim strItem As String = clb.Items(intI).ToString.Trim
            clb.SetItemChecked(intI, intCd.Any(Function(c) strItem.StartsWith(c & " ")))
        Next
    End Sub

    'ラジオグループの選択番号
    Public Function fncラジオ選択(ByVal intGroup As Integer) As Integer
        For intN As Integer = 1 To 6
            Dim rbn As RadioButton = gFrmプリント範囲.Controls.Find("rbn" & intGroup & "_" & intN, True).FirstOrDefault
            If rbn IsNot Nothing AndAlso rbn.Checked Then Return intN
        Next
        Return 0
    End Function

#End Region

End Module
