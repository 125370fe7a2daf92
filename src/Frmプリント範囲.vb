Imports System.Data.OracleClient

''' <summary>
''' Print-range input form with a header, a function-key footer, From/To boxes for up to 19 numbered
''' items, two check groups, two radio groups, and store and department pickers. Layout and first
''' values come from gudt項目Data and the two box-data arrays. The caller must set these, along with
''' gobjCommDB and mcnnMate, before Load. The form reports focus, edits, box changes and function
''' keys through events for the caller to act on.
''' </summary>
Public Class Frmプリント範囲
    Inherits Form

#Region " 宣言 "

    'カスタムイベント
    Public Event Frmプリント範囲_ShownGo()
    Public Event Frmプリント範囲_Disp_New_Go()
    Public Event Frmプリント範囲_Out(ByVal e As Integer)           'ファンクションキー
    Public Event Frmプリント範囲_TxtIn(ByVal e As Integer)         'テキストフォーカス取得（項目番号）
    Public Event Frmプリント範囲_Lost(ByVal e As Integer)          'テキストフォーカス喪失
    Public Event Frmプリント範囲_Txtchg(ByVal e As Integer)        'テキスト変更
    Public Event Frmプリント範囲_Rbn1Chg(ByVal e As Integer)       'ラジオ１（選択番号）
    Public Event Frmプリント範囲_Rbn2Chg(ByVal e As Integer)       'ラジオ２
    Public Event Frmプリント範囲_Rbn3Chg(ByVal e As Integer)       'ラジオ３
    Public Event Frmプリント範囲_Chk1Chg(ByVal e As Integer)       'チェック１（チェック番号）
    Public Event Frmプリント範囲_Chk2chg(ByVal e As Integer)       'チェック２

    Public CntHP As New CntHP                                   'ヘッダー
    ''' <summary>
    ''' WithEvents lets footer button clicks reach CntFP_cntFP_Click.
    ''' </summary>
    Public WithEvents CntFP As New CntFP                        'フッター
    ''' <summary>
    ''' Index 0 is unused; subFkey_Go ignores any key whose entry is False, and subFkey_Function
    ''' copies these flags to the footer.
    ''' </summary>
    Public Fkey(24) As Boolean                                  'キー有効（1〜12:F1〜F12 13〜24:Shift+F1〜F12）
    ''' <summary>
    ''' Set just before Frmプリント範囲_Out for every key except 3 and 13, so the handler can read the
    ''' input check's result.
    ''' </summary>
    Public mblnERR_On As Boolean                                '入力エラー
    ''' <summary>
    ''' Set when key 3 restores the first values; nothing in this form clears it.
    ''' </summary>
    Public mblnChk_Cancel As Boolean                            '中止中
    ''' <summary>
    ''' Copied from mdlSK5003 on Load and replaced by a successful Shift+F1 change; the module's
    ''' value is not updated here.
    ''' </summary>
    Public glngIni担当者 As Long                                '担当者
    Public mstr画面定義_File As String                          '画面定義ファイル
    Public gobjCommDB As clsCommDB                              '共通ＤＢ
    Public mcnnMate As OracleConnection                         'コネクション
    Friend gudtCommandData() As udtCommandData
    Friend gudtチェックボックス項目Data() As udtボックス項目Data
    Friend gudtラジオボックス項目Data() As udtボックス項目Data
    ''' <summary>
    ''' Indexed by item number 1 to 19; Load and sub初期値_Set read it, so it must be filled before the
    ''' form loads.
    ''' </summary>
    Friend gudt項目Data() As udt項目Data

    '選択リスト
    Public gFrm店舗選択 As New Frm店舗選択
    Public gFrm部門選択 As New Frm部門選択
    Public gFrm仕入選択 As New Frm仕入選択
    Public gFrmメーカー選択 As New Frmメーカー選択
    Public gFrm季節選択 As New Frm季節選択
    ''' <summary>
    ''' Shows the codes picked in the store list; placed only when item 1 uses a picker.
    ''' </summary>
    Private mlbl店舗選択 As New Label                           '選択中の店舗
    Private mlbl部門選択 As New Label                           '選択中の部門

    '入力項目（項目番号 1:店舗 3:日付 4:大分類 5:分類 6:部門 7:仕入先 8:メーカー 9:商品 10:得意先 11:担当者
    '          12:クラス 13:委託 14:レポート 15:レジ 16:品番 17:カラー 18:サイズ 19:季節）
    Public txt店舗From, txt店舗To, txt日付From, txt日付To, txt大分類From, txt大分類To, txt分類From, txt分類To,
           txt部門From, txt部門To, txt仕入先From, txt仕入先To, txtメーカーFrom, txtメーカーTo, txt商品From, txt商品To,
           txt得意先From, txt得意先To, txt担当者From, txt担当者To, txtクラスFrom, txtクラスTo, txt委託From, txt委託To,
           txtレポートFrom, txtレポートTo, txtレジFrom, txtレジTo, txt品番From, txt品番To, txtカラーFrom, txtカラーTo,
           txtサイズFrom, txtサイズTo, txt季節From, txt季節To As New NnsTextBox.NnsTextBox
    ''' <summary>
    ''' Indexed by item number, with slots 0 and 2 left as Nothing and skipped by every loop. Field
    ''' initializers run in declaration order, so the boxes declared above already exist when this
    ''' array is built.
    ''' </summary>
    Private mtxtFrom() As NnsTextBox.NnsTextBox = {Nothing, txt店舗From, Nothing, txt日付From, txt大分類From, txt分類From,
        txt部門From, txt仕入先From, txtメーカーFrom, txt商品From, txt得意先From, txt担当者From, txtクラスFrom, txt委託From,
        txtレポートFrom, txtレジFrom, txt品番From, txtカラーFrom, txtサイズFrom, txt季節From}
    ''' <summary>
    ''' Same indexing as mtxtFrom; the To box for an item is placed only when that item's To flag is
    ''' 1.
    ''' </summary>
    Private mtxtTo() As NnsTextBox.NnsTextBox = {Nothing, txt店舗To, Nothing, txt日付To, txt大分類To, txt分類To,
        txt部門To, txt仕入先To, txtメーカーTo, txt商品To, txt得意先To, txt担当者To, txtクラスTo, txt委託To,
        txtレポートTo, txtレジTo, txt品番To, txtカラーTo, txtサイズTo, txt季節To}

    'チェック・ラジオ（mobjBox 0,1:チェック１,２ 2,3:ラジオ１,２ × 1〜6）
    Public chk1_1, chk1_2, chk1_3, chk1_4, chk1_5, chk1_6, chk2_1, chk2_2, chk2_3, chk2_4, chk2_5, chk2_6 As New CheckBox
    Public rbn1_1, rbn1_2, rbn1_3, rbn1_4, rbn1_5, rbn1_6, rbn2_1, rbn2_2, rbn2_3, rbn2_4, rbn2_5, rbn2_6 As New RadioButton
    ''' <summary>
    ''' Rows are groups (0 and 1 are checks, 2 and 3 are radios) and columns are options 1–6, with
    ''' column 0 unused. Load sets each Tag to row×10+column so handlers can recover both.
    ''' </summary>
    Private mobjBox(,) As Object = {{Nothing, chk1_1, chk1_2, chk1_3, chk1_4, chk1_5, chk1_6},
                                    {Nothing, chk2_1, chk2_2, chk2_3, chk2_4, chk2_5, chk2_6},
                                    {Nothing, rbn1_1, rbn1_2, rbn1_3, rbn1_4, rbn1_5, rbn1_6},
                                    {Nothing, rbn2_1, rbn2_2, rbn2_3, rbn2_4, rbn2_5, rbn2_6}}
    ''' <summary>
    ''' Snapshots taken at Load and never updated, so key 3 can restore the first states after
    ''' subBox_Changed has rewritten the shared arrays.
    ''' </summary>
    Private mudtBox初期(3) As udtボックス項目Data                '最初の値（中止用）

#End Region

#Region " 初期化 "

    Public Sub New()

        Me.ClientSize = New Size(1000, 740)
        Me.FormBorderStyle = FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.KeyPreview = True
        Me.Controls.AddRange({CntHP, CntFP})

        '入力項目のイベント（Tag = 項目番号）
        For intI As Integer = 1 To 19
            ' Items 0 and 2 have no text box and get no handlers.
            If mtxtFrom(intI) Is Nothing Then Continue For
            For Each txt As NnsTextBox.NnsTextBox In {mtxtFrom(intI), mtxtTo(intI)}
                ' Tag carries the item number into the Enter, Leave and TextChanged handlers and
                ' on into their events.
                txt.Tag = intI
                txt.Width = 120
                AddHandler txt.Enter, AddressOf subTxt_Enter
                AddHandler txt.Leave, AddressOf subTxt_Leave
                AddHandler txt.TextChanged, AddressOf subTxt_Changed
            Next
        Next

    End Sub

#End Region

#Region " Load・Shown "

    Private Sub Frmプリント範囲_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load

        Dim intI, intK, intN As Integer

        glngIni担当者 = mdlSK5003.glngIni担当者

        '入力項目（フラグ 0:なし 1:From〜To 10,11:選択リスト）
        For intI = 1 To 19
            ' Flag 0 hides the item. Flag 1 places the From box, and the To box when its To flag
            ' is set. Any other flag places a picker on item 1 or 6, and only the caption on other
            ' items.
            If mtxtFrom(intI) Is Nothing OrElse gudt項目Data(intI).mintFlag = 0 Then Continue For
            With gudt項目Data(intI)
                ' The caption is right-aligned in the 195 pixels ending 5 pixels left of the
                ' input; X = 300 puts it at 100–295.
                subLabel_Add(.mstrName.Trim, .mintPosX - 200, .mintPosY, 195)
                If .mintFlag = 1 Then
                    mtxtFrom(intI).Location = New Point(.mintPosX, .mintPosY)
                    Me.Controls.Add(mtxtFrom(intI))
                    If .mintToTxtFlag = 1 Then
                        subLabel_Add("～", .mintPosX + 122, .mintPosY, 24)
                        ' The tilde sits just after the 120-wide From box and To starts at X+150;
                        ' From at 300 puts the tilde at 422 and To at 450.
                        mtxtTo(intI).Location = New Point(.mintPosX + 150, .mintPosY)
                        Me.Controls.Add(mtxtTo(intI))
                    End If
                ElseIf intI = 1 Or intI = 6 Then
                    '選択ボタンと選択中のコード
                    Dim btn選択 As New Button With {.Text = "選択", .Tag = intI, .Size = New Size(60, 28)}
                    ' Item 1 uses the store label and item 6 the department label; sub初期値_Set
                    ' loads both pickers.
                    Dim lbl選択 As Label = If(intI = 1, mlbl店舗選択, mlbl部門選択)
                    btn選択.Location = New Point(.mintPosX, .mintPosY)
                    lbl選択.Bounds = New Rectangle(.mintPosX + 70, .mintPosY + 4, 500, 20)
                    AddHandler btn選択.Click, AddressOf sub選択_Click
                    Me.Controls.AddRange({btn選択, lbl選択})
                End If
            End With
        Next
        '固定店舗は変更不可
        txt店舗From.ReadOnly = (gintIni処理店舗 <> 99999)
        ' 99999 leaves the store range editable; any other value locks both boxes to that store,
        ' matching fnc初期値.
        txt店舗To.ReadOnly = txt店舗From.ReadOnly

        'チェック・ラジオ（グループのフラグ 1 で表示、各項目はフラグが立つものを表示）
        For intK = 0 To 3
            ' Groups 0 and 2 read entry 1, and groups 1 and 3 read entry 2, of their check or
            ' radio array.
            mudtBox初期(intK) = fncBox_Data(intK)(intK Mod 2 + 1)
            With mudtBox初期(intK)
                Dim gbxBox As New GroupBox With {.Text = mudtBox初期(intK).mstrGbxNm.Trim}
                gbxBox.Bounds = New Rectangle(.mintLocationX, .mintLocationY, .mintSizeWidth, .mintSizeHeight)
                ' The group box is always built so its options have a parent, but it is shown only
                ' with flag 1.
                If .mintFlag = 1 Then Me.Controls.Add(gbxBox)
                For intN = 1 To 6
                    Dim objBox As Object = mobjBox(intK, intN)
                    ' Example: intK 3 and intN 4 give the name "rbn2_4" and the Tag 34.
                    objBox.Name = If(intK < 2, "chk", "rbn") & (intK Mod 2 + 1) & "_" & intN
                    objBox.Tag = intK * 10 + intN
                    ' Field names are built from the option number, such as "mblnchkNm4Flag";
                    ' options whose flag is off are never added to a container and stay off
                    ' screen.
                    If fncBox_Get(mudtBox初期(intK), "mblnchkNm" & intN & "Flag") Then
                        objBox.Text = fncBox_Get(mudtBox初期(intK), "mstrchkNm" & intN).Trim
                        objBox.Location = New Point(fncBox_Get(mudtBox初期(intK), "mintchkNm" & intN & "_X"), fncBox_Get(mudtBox初期(intK), "mintchkNm" & intN & "_Y"))
                        objBox.AutoSize = True
                        gbxBox.Controls.Add(objBox)
                    End If
                    ' Handlers are attached to all six options, shown or not. Radios inside one
                    ' group box exclude each other, so groups 2 and 3 each hold one choice.
                    If intK < 2 Then
                        AddHandler CType(objBox, CheckBox).CheckedChanged, AddressOf subBox_Changed
                    Else
                        AddHandler CType(objBox, RadioButton).CheckedChanged, AddressOf subBox_Changed
                    End If
                Next
            End With
        Next

        '最初の値
        sub初期値_Set()

    End Sub

    ''' <summary>
    ''' Runs after Load has built and filled the controls, so handlers of these events see the first
    ''' values.
    ''' </summary>
    Private Sub Frmプリント範囲_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown

        RaiseEvent Frmプリント範囲_ShownGo()
        RaiseEvent Frmプリント範囲_Disp_New_Go()

    End Sub

    Private Sub subLabel_Add(ByVal strText As String, ByVal intX As Integer, ByVal intY As Integer, ByVal intWidth As Integer)

        ' The label sits 4 pixels below the input's top to line up with its text.
        Me.Controls.Add(New Label With {.Text = strText, .Bounds = New Rectangle(intX, intY + 4, intWidth, 20), .TextAlign = ContentAlignment.TopRight})

    End Sub

    ''' <summary>
    ''' 全入力を最初の値に（Load・中止）
    ''' </summary>
    Private Sub sub初期値_Set()

        Dim intI, intK, intN As Integer

        '入力項目
        For intI = 1 To 19
            ' Setting Text raises TextChanged, so Frmプリント範囲_Txtchg fires for each box during Load
            ' and after key 3.
            If mtxtFrom(intI) Is Nothing Then Continue For
            With gudt項目Data(intI)
                mtxtFrom(intI).Text = fnc初期値(intI, .mlngInitFrom, .mstrInitFrom)
                mtxtTo(intI).Text = fnc初期値(intI, .mlngInitTo, .mstrInitTo)
            End With
        Next

        'チェック・ラジオ
        For intK = 0 To 3
            For intN = 1 To 6
                ' A changed Checked runs subBox_Changed, which writes the restored state back into
                ' the shared arrays and raises the box events.
                mobjBox(intK, intN).Checked = fncBox_Get(mudtBox初期(intK), "mblnchkNm" & intN & "_Chk")
            Next
        Next

        '選択リスト
        gFrm店舗選択.sub店舗_Set(mcnnMate)
        ' Reloading selects every row again, so earlier picks are dropped; mcnnMate must be open
        ' by now.
        gFrm部門選択.sub部門_Set(mcnnMate)
        sub選択_Disp()

    End Sub

    ''' <summary>
    ''' The checks run in order: a fixed store for item 1, then item 16's text, then date items,
    ''' then the numeric default. For example, item 5 with lngInit 0 gives "0".
    ''' </summary>
    Private Function fnc初期値(ByVal intI As Integer, ByVal lngInit As Long, ByVal strInit As String) As String

        If intI = 1 And gintIni処理店舗 <> 99999 Then
            Return CStr(gintIni処理店舗)                                '固定店舗
        ElseIf intI = 16 Then
            Return strInit                                              '品番
        ElseIf gudt項目Data(intI).mintNoteFlag = 2 Then
            ' Date items ignore their stored defaults and put the database date in both boxes; a
            ' yyyyMMdd value of 12345678 would show as "1234/56/78".
            Return Format(gobjCommDB.mintSYSDATE, "0000/00/00")         'ＤＢの日付
        Else
            Return CStr(lngInit)
        End If

    End Function

#End Region

#Region " 入力項目 "

    ''' <summary>
    ''' The trimmed mstrMemo1 of the item in Tag goes to footer slot 5 before the focus event is
    ''' raised.
    ''' </summary>
    Private Sub subTxt_Enter(ByVal sender As Object, ByVal e As EventArgs)

        '項目の説明
        CntFP.mcntFPstrMsg = gudt項目Data(sender.Tag).mstrMemo1.Trim
        CntFP.cntsubFP_Disp(5)
        RaiseEvent Frmプリント範囲_TxtIn(sender.Tag)

    End Sub

    Private Sub subTxt_Leave(ByVal sender As Object, ByVal e As EventArgs)

        RaiseEvent Frmプリント範囲_Lost(sender.Tag)

    End Sub

    Private Sub subTxt_Changed(ByVal sender As Object, ByVal e As EventArgs)

        RaiseEvent Frmプリント範囲_Txtchg(sender.Tag)

    End Sub

    '入力チェック（日付項目は日付、品番以外は数値）　True:エラー
    Private Function fnc入力_Err() As Boolean

        ' Only items with flag 1 are checked, and both boxes are checked even when the To box
        ' isn't placed, since it still holds its first value; an empty box fails either test and
        ' gives True.
        For intI As Integer = 1 To 19
            If mtxtFrom(intI) IsNot Nothing AndAlso intI <> 16 AndAlso gudt項目Data(intI).mintFlag = 1 Then
                For Each txt As NnsTextBox.NnsTextBox In {mtxtFrom(intI), mtxtTo(intI)}
                    ' NoteFlag 2 items must parse as a date, and all others as a number.
                    If Not If(gudt項目Data(intI).mintNoteFlag = 2, IsDate(txt.Text), IsNumeric(txt.Text)) Then
                        Return True
                    End If
                Next
            End If
        Next
        Return False

    End Function

#End Region

#Region " チェック・ラジオ "

    Private Function fncBox_Data(ByVal intK As Integer) As udtボックス項目Data()

        ' Groups 0 and 1 share the check array and groups 2 and 3 the radio array; callers pick
        ' the element with intK Mod 2 + 1.
        Return If(intK < 2, gudtチェックボックス項目Data, gudtラジオボックス項目Data)

    End Function

    '番号付き項目（mblnchkNm{n}Flag など）を名前で読む
    Private Function fncBox_Get(ByVal udtBox As udtボックス項目Data, ByVal strName As String) As Object

        ' Reads a public field by name through reflection; an unknown name makes GetField return
        ' Nothing and the call throw.
        Return GetType(udtボックス項目Data).GetField(strName).GetValue(udtBox)

    End Function

    Private Sub subBox_Changed(ByVal sender As Object, ByVal e As EventArgs)

        ' Tag 23 splits into group 2, option 3.
        Dim intK As Integer = sender.Tag \ 10
        Dim intN As Integer = sender.Tag Mod 10
        Dim udtBox() As udtボックス項目Data = fncBox_Data(intK)
        ' Reflection on an unboxed structure would change only a temporary copy, so the element is
        ' boxed, changed, then stored back into the shared array.
        Dim objBox As ValueType = udtBox(intK Mod 2 + 1)            'ボックス化した構造体に書いて戻す

        GetType(udtボックス項目Data).GetField("mblnchkNm" & intN & "_Chk").SetValue(objBox, sender.Checked)
        udtBox(intK Mod 2 + 1) = objBox

        Select Case intK
            Case 0
                RaiseEvent Frmプリント範囲_Chk1Chg(intN)
            Case 1
                RaiseEvent Frmプリント範囲_Chk2chg(intN)
            Case 2
                ' Unchecking the old radio also fires CheckedChanged, so only the newly checked
                ' radio raises an event; check boxes report both ways.
                If sender.Checked Then RaiseEvent Frmプリント範囲_Rbn1Chg(intN)
            Case 3
                If sender.Checked Then RaiseEvent Frmプリント範囲_Rbn2Chg(intN)
        End Select

    End Sub

#End Region

#Region " 選択リスト "

    Public Sub Sub店舗自由選択()

        ' Modal; Frm選択 commits or reverts its checks on closing, and the label is refreshed
        ' afterwards.
        gFrm店舗選択.ShowDialog(Me)
        sub選択_Disp()

    End Sub

    Private Sub sub選択_Click(ByVal sender As Object, ByVal e As EventArgs)

        ' Tag is the item number given to the picker button in Load: 1 for stores, 6 for
        ' departments.
        If sender.Tag = 1 Then
            Sub店舗自由選択()
        Else
            gFrm部門選択.ShowDialog(Me)
            sub選択_Disp()
        End If

    End Sub

    Private Sub sub選択_Disp()

        mlbl店舗選択.Text = gFrm店舗選択.fnc選択_Text()
        mlbl部門選択.Text = gFrm部門選択.fnc選択_Text()

    End Sub

#End Region

#Region " ファンクションキー "

    'キーの有効・無効をフッターへ
    Public Sub subFkey_Function()

        For intI As Integer = 1 To 24
            CntFP.mcntFPintF_FUNC(intI) = Fkey(intI)
        Next
        ' Shows the unshifted row with the new enabled states.
        CntFP.cntsubFP_Disp(1)

    End Sub

    Private Sub Frmプリント範囲_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown

        ' KeyPreview lets the form see keys before the focused box does. Holding Shift switches
        ' the footer to keys 13–24 until KeyUp.
        If e.KeyCode = Keys.ShiftKey Then
            CntFP.cntsubFP_Disp(2)                                  'Shift+F1〜F12
        ElseIf e.KeyCode >= Keys.F1 And e.KeyCode <= Keys.F12 Then
            e.Handled = True
            ' Marked handled so the focused control doesn't act on the key; Shift+F5 gives 5 + 12
            ' = 17.
            subFkey_Go(e.KeyCode - Keys.F1 + 1 + If(e.Shift, 12, 0))
        End If

    End Sub

    Private Sub Frmプリント範囲_KeyUp(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyUp

        If e.KeyCode = Keys.ShiftKey Then
            CntFP.cntsubFP_Disp(1)                                  'F1〜F12
        End If

    End Sub

    Private Sub CntFP_cntFP_Click(ByVal e As Integer) Handles CntFP.cntFP_Click

        subFkey_Go(e)

    End Sub

    Private Sub subFkey_Go(ByVal intKey As Integer)

        ' Disabled keys do nothing, whether they come from the keyboard or the footer.
        If Fkey(intKey) = False Then Exit Sub

        Select Case intKey
            Case 3
                '中止
                mblnChk_Cancel = True
                ' Restores every input, box and list to its first values, then asks the caller to
                ' redraw.
                sub初期値_Set()
                RaiseEvent Frmプリント範囲_Disp_New_Go()
            ' Shift+F1.
            Case 13
                '担当者
                sub担当者_Change()
            Case Else
                '入力チェックの後、本体へ（F1 の後は本体が全て閉じているので何もしない）
                mblnERR_On = fnc入力_Err()
                RaiseEvent Frmプリント範囲_Out(intKey)
        End Select

    End Sub

    Private Sub sub担当者_Change()

        ' Cancel or an empty reply returns "", which fails IsNumeric and goes to the message
        ' branch.
        Dim strCD As String = InputBox("担当者番号を入力してください。", "担当者")

        ' Shift+F1 left the footer on the shifted row; this restores F1–F12.
        CntFP.cntsubFP_Disp(1)
        With gobjTanto
            .mintKAISYA = gintIni会社
            ' Val turns non-numeric text into 0, so the IsNumeric test below guards the lookup.
            .mlngCD = Val(strCD)
            If IsNumeric(strCD) AndAlso .fncTANTO_Check() Then
                glngIni担当者 = .mlngCD
                ' Header slot 8 shows the code padded to five digits, so 42 becomes "00042".
                CntHP.mcntHP_NAME(8) = Format(glngIni担当者, "00000")
                CntHP.mcntHP_Disp()
            Else
                '担当者なし
                If gobjCommDB.FncGET_MSG(40, 40) = True Then
                    ' If message 40 is missing, the footer keeps its previous text.
                    CntFP.mcntFPstrMsg = gobjCommDB.mstrMsg_1
                End If
                CntFP.cntsubFP_Disp(5)
            End If
        End With

    End Sub

#End Region

End Class
