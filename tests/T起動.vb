'起動、F1 終了、コマンドライン
Public Class T起動

    Public Sub New()
        subInit()
    End Sub

    <Fact>
    Public Sub 起動_範囲画面がヘッダーとキーで開き_F1で両画面を閉じ設定に担当者を残す()
        subIni("Xml担当者", "0012")
        subIni("Xml担当Level", "03")
        Dim strText As String = Nothing, strHead() As String = Nothing, intOn() As Integer = Nothing, strKey As String = Nothing
        subStart(AddressOf fnc店舗選択OK, AddressOf fnc範囲表示,
                 Function()
                     With gFrmプリント範囲.CntFP
                         strText = gFrmプリント範囲.Text
                         strHead = gFrmプリント範囲.CntHP.mcntHP_NAME.Take(9).ToArray
                         intOn = Enumerable.Range(1, 24).Where(Function(n) .mcntFPintF_FUNC(n)).ToArray
                         strKey = String.Join(",", {1, 3, 5, 6, 7, 8, 13, 17}.Select(Function(n) .mcntFPstrL_NAME(n) & .mcntFPstrB_NAME(n)))
                     End With
                     Return True
                 End Function,
                 Function() fncキー(Keys.F1))

        Assert.Equal("SK5003発注予算進行表（ＣＳＶ出力）", strText)
        Assert.Equal({"発注予算進行表（ＣＳＶ出力）", "発注予算進行表", gstrVER, "店舗番号:", "1", "端末番号:", "1", "担当者:", "00012"}, strHead)
        Assert.Equal({1, 3, 8, 13, 17}, intOn)
        Assert.Equal("F1終了,F3中止,F5表示,F6即印字,F7ＰＤＦ,F8ＣＳＶ,F1 担当者,F5 設定", strKey)
        Assert.True(File.Exists(mstrDEF))
        Assert.Equal({"12", "3"}, {fncIni("Xml担当者"), fncIni("Xml担当Level")})
    End Sub

    <Fact>
    Public Sub 起動_設定ファイルなし_データベース停止_読めない画面定義はメッセージで終了()
        File.Delete(mstrINI)
        Assert.Equal("MSG", fnc子プロセス(""))
        File.Copy(Path.ChangeExtension(mstrINI, "org"), mstrINI)
        subIni("Xmlオラクル", "Data Source=localhost:1/sk5003;User Id=sk5003;Password=sk5003")
        Assert.Equal("MSG", fnc子プロセス(""))
        File.Copy(Path.ChangeExtension(mstrINI, "org"), mstrINI, True)
        File.WriteAllText(mstrDEF, "壊れた定義")
        Assert.Equal("MSG", fnc子プロセス(""))
    End Sub

    <Fact>
    Public Sub コマンドライン_ラジオ２有効で引数の番号_空や範囲外は６()
        sub画面定義("　Dummy,0,期間指定", "　Dummy,1,期間指定")
        Assert.Equal({"RBN3", "RBN6", "RBN6", "RBN6"}, {fnc子プロセス("3"), fnc子プロセス(""), fnc子プロセス("x"), fnc子プロセス("7")})
    End Sub

End Class
