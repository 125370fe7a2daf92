'プリント範囲画面：店舗・部門の選択、F3 中止、Shift+F1 担当者、Shift+F5 設定、チェック・ラジオ
Public Class T範囲

    ''' <summary>
    ''' xUnit creates a new instance of the class for each test, so this setup runs before every
    ''' test: subInit first, then TＣＳＶ.subデータ.
    ''' </summary>
    Public Sub New()
        subInit()
        TＣＳＶ.subデータ()
    End Sub

    '書いたＣＳＶの行の「店舗-部門」
    Private Shared Function fnc店舗部門() As String()
        ' Reads the written CSV into lines, then deletes the file. Single throws unless exactly
        ' one file is in mstrCSV, so each F8 must write one file and be read before the next F8
        ' runs.
        Dim strLines() As String = fncCSV().Split({vbCrLf}, StringSplitOptions.RemoveEmptyEntries)
        File.Delete(Directory.GetFiles(mstrCSV).Single)
        ' Skips two header lines and joins columns 0 and 2, so a row of 2,x,10 gives 2-10.
        Return strLines.Skip(2).Select(Function(s) s.Split(","c)(0) & "-" & s.Split(","c)(2)).ToArray
    End Function

    <Fact>
    Public Sub 店舗_一覧で選んだ店舗_範囲指定の店舗_固定の処理店舗だけを書く()
        ' Checking store 2 in the store dialog writes both of its departments, 10 and 20.
        TＣＳＶ.subF8({Function() fncダイアログ("Frm店舗選択", True, Sub(f) subチェック(f, 2))}, "2026/12/16", Function() fnc保存())
        Assert.Equal({"2-10", "2-20"}, fnc店舗部門())

        ' With Xml処理店舗 set to 1, F8 runs with no dialog steps and writes store 1 only.
        subIni("Xml処理店舗", "1")
        TＣＳＶ.subF8({}, "2026/12/16", Function() fnc保存())
        Assert.Equal({"1-10"}, fnc店舗部門())

        subIni("Xml処理店舗", "99999")
        ' With the setting 99999, the store dialog steps run and the range is then narrowed to 2
        ' to 2, which gives the same rows as the first case.
        sub画面定義("Dummy,店舗コード*:   ,0010,", "Dummy,店舗コード*:   ,0001,")
        TＣＳＶ.subF8({Function()
                          If Not fnc店舗選択OK() Then Return False
                          gFrmプリント範囲.txt店舗From.Text = "2"
                          gFrmプリント範囲.txt店舗To.Text = "2"
                          Return True
                      End Function}, "2026/12/16", Function() fnc保存())
        Assert.Equal({"2-10", "2-20"}, fnc店舗部門())
    End Sub

    <Fact>
    Public Sub 部門_一覧で選んだ部門だけを書く()
        TＣＳＶ.subF8({AddressOf fnc店舗選択OK, AddressOf fnc範囲表示,
                      Function()
                          ' Clicks the button whose Tag is 6; the next step expects the Frm部門選択
                          ' dialog, where checking department 20 leaves only 2-20.
                          gFrmプリント範囲.Controls.OfType(Of Button).Single(Function(b) b.Tag = 6).PerformClick()
                          Return True
                      End Function,
                      Function() fncダイアログ("Frm部門選択", True, Sub(f) subチェック(f, 20))}, "2026/12/16", Function() fnc保存())
        Assert.Equal({"2-20"}, fnc店舗部門())
    End Sub

    <Fact>
    Public Sub F3_基準日付を戻し店舗選択を開き直す()
        Dim strDate(1) As String
        subStart(AddressOf fnc店舗選択OK, AddressOf fnc範囲表示,
                 Function()
                     strDate(0) = gFrmプリント範囲.txt日付From.Text
                     gFrmプリント範囲.txt日付From.Text = "2000/01/01"
                     Return fncキー(Keys.F3)
                 End Function,
                 AddressOf fnc店舗選択OK,
                 Function()
                     strDate(1) = gFrmプリント範囲.txt日付From.Text
                     Return fncキー(Keys.F1)
                 End Function)
        ' Both captured dates must be today as yyyy/MM/dd. The second shows that after F3 and the
        ' store dialog, the 2000/01/01 entry was replaced.
        Assert.Equal({Format(Today, "yyyy/MM/dd"), Format(Today, "yyyy/MM/dd")}, strDate)
    End Sub

    <Fact>
    Public Sub ShiftF1_担当者マスタにある番号だけをヘッダーとF1後の設定に入れる()
        Dim strSeen As New List(Of String)
        ' Builds a step that types the code into the dialog's single TextBox and accepts it.
        Dim fnc担当者 = Function(strCD As String) New Func(Of Boolean)(
            Function() fncダイアログ("Form", True, Sub(f) f.Controls.OfType(Of TextBox).Single.Text = strCD))
        Dim fnc記録 As Func(Of Boolean) = Function()
                                             strSeen.Add(gFrmプリント範囲.CntHP.mcntHP_NAME(8) & " " & fncメッセージ())
                                             Return True
                                         End Function
        subStart(AddressOf fnc店舗選択OK, AddressOf fnc範囲表示,
                 Function() fncキー(Keys.F1 Or Keys.Shift), fnc担当者("999"), fnc記録,
                 Function() fncキー(Keys.F1 Or Keys.Shift), fnc担当者("123"), fnc記録,
                 Function() fncキー(Keys.F1))
        ' After 999, header item 8 still reads 00001; 123 shows as 00123, zero-padded to five
        ' digits. Both steps expect message 40, and after F1 the setting holds 123.
        Assert.Equal({"00001 " & fncMSG(40), "00123 " & fncMSG(40)}, strSeen)
        Assert.Equal("123", fncIni("Xml担当者"))
    End Sub

    <Fact>
    Public Sub ShiftF5_設定のフォルダへF8が書きF1後も残る_キャンセルは変えない()
        Dim strDir As String = Path.Combine(mstrCSV, "新")
        Dim strCancel As String = Nothing
        Dim fnc設定 = Function(strPath As String, blnOK As Boolean) New Func(Of Boolean)(
            Function() fncダイアログ("FrmSK5003_設定", blnOK, Sub(f) f.Controls.OfType(Of TextBox).Single.Text = strPath))
        Directory.CreateDirectory(strDir)
        TＣＳＶ.subF8({AddressOf fnc店舗選択OK, AddressOf fnc範囲表示,
                      Function() fncキー(Keys.F5 Or Keys.Shift), fnc設定("x", False),
                      Function()
                          ' Captured after the dialog given x was cancelled, so the write path
                          ' must still be mstrCSV.
                          strCancel = gstrIniCSV_WRITE_PATH
                          Return fncキー(Keys.F5 Or Keys.Shift)
                      End Function, fnc設定(strDir, True)}, "2026/12/16", Function() fnc保存())
        Assert.Equal(mstrCSV, strCancel)
        ' The following F8 writes exactly one file into the new folder, and the saved setting
        ' keeps that folder.
        Assert.Single(Directory.GetFiles(strDir))
        Assert.Equal(strDir, fncIni("XmlCSV_WRITE_PATH"))
    End Sub

    <Fact>
    Public Sub チェックとラジオ_フラグ１で選択肢を出し変更でイベントを上げる()
        sub画面定義("Dummy,0,プリント店舗,220,410", "Dummy,1,プリント店舗,220,410", "　Dummy,0,プリント明細", "　Dummy,1,プリント明細")
        Dim strSeen As New List(Of String)
        subStart(AddressOf fnc店舗選択OK, AddressOf fnc範囲表示,
                 Function()
                     With gFrmプリント範囲
                         ' Records the text, Visible and Checked of both options in each group.
                         ' All four are shown, and only 分類別 starts unchecked.
                         strSeen.AddRange({.chk1_1, .chk1_2}.Select(Function(c) c.Text & c.Visible & c.Checked))
                         strSeen.AddRange({.rbn1_1, .rbn1_2}.Select(Function(c) c.Text & c.Visible & c.Checked))
                         ' The handlers are added after the initial state has been read, so only
                         ' the two changes below are recorded, each with the argument 2.
                         AddHandler .Frmプリント範囲_Chk1Chg, Sub(e) strSeen.Add("Chk1Chg" & e)
                         AddHandler .Frmプリント範囲_Rbn1Chg, Sub(e) strSeen.Add("Rbn1Chg" & e)
                         .chk1_2.Checked = False
                         .rbn1_2.Checked = True
                         ' The form's own definition arrays follow the controls: the second check
                         ' option is now False and the second radio option True.
                         strSeen.Add(.gudtチェックボックス項目Data(1).mblnchkNm2_Chk & " " & .gudtラジオボックス項目Data(1).mblnchkNm2_Chk)
                     End With
                     Return fncキー(Keys.F1)
                 End Function)
        Assert.Equal({"個別店舗TrueTrue", "店舗合計TrueTrue", "部門別TrueTrue", "分類別TrueFalse", "Chk1Chg2", "Rbn1Chg2", "False True"}, strSeen)
    End Sub

End Class
