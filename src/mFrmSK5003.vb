' Sets up the shared database connection and settings, loads a screen-definition XML, and then
' hands the user to the shared range dialog gFrmプリント範囲, whose custom events are answered by the
' handlers here. If the XML file is missing it is written from built-in defaults; its
' comma-separated rows are parsed into the global item, checkbox, radio and header arrays that the
' dialog and the run logic index by fixed position. When F8 is pressed, the run builds WHERE
' fragments from the dialog and then queries order amounts (HACYU) and receipt amounts (SITZM) for
' twelve months counting back from the entered date. Those amounts are added, per month, into
' gdtbMain, which is keyed by store, department and product class, and the table is then sorted
' and written to a CSV that sums both amounts for each month. The fields mdecRec_Cnt and
' mblnSQL_ERR are reset at the start of each run and together decide whether the CSV is written.
Imports System.Data.OracleClient

Public Class mFrmSK5003

    '初期値設定
    Private mblnDBOpen As Boolean                       'ＤＢオープンフラグ
    ''' <summary>
    ''' Relative path that subXml_画面定義_Read appends to gstrAPL_PATH; Shown also hands the same
    ''' string to the dialog, so both forms point at one definition file.
    ''' </summary>
    Private mstr画面定義_File As String = "\INI\SK5003_発注予算進行表.xml"
    Private mstrXml画面定義_File As String
    ''' <summary>
    ''' One encoding serves both the reader in subXml_画面定義_Read and the writer in subXML_NoFile, so
    ''' a default file written on first start reads back unchanged on the next.
    ''' </summary>
    Private Shift_JIS As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")
    ''' <summary>
    ''' Holds the deserialized or default definition; every field is one comma-separated row whose
    ''' element 0 is a placeholder, which is why the parsers start reading at index 1.
    ''' </summary>
    Public mXml画面定義 As XmlData = Nothing
    ''' <summary>
    ''' A single serializer for XmlData, used for deserializing an existing file and for serializing
    ''' the defaults.
    ''' </summary>
    Private serializer As System.Xml.Serialization.XmlSerializer = New System.Xml.Serialization.XmlSerializer(GetType(XmlData))
    ''' <summary>
    ''' A new OracleConnection starts Closed, so Load takes its first branch and replaces this
    ''' object with gobjCommDB's opened connection before any query runs.
    ''' </summary>
    Private mcnnMate As New OracleConnection
    ''' <summary>
    ''' Reused for every query; FncSQL_DataTable_EXEC resets its CommandText and Connection on each
    ''' call.
    ''' </summary>
    Private mcmdMate As New OracleCommand
    '-----------------------------------------------------------------------------

    Private mdecRec_Cnt As Decimal = 0                              '書込レコード数
    Private mdecRec_Cnt_M As Decimal = 0              'スキャン数
    Private mdecRec_Cnt_T As Decimal = 0                         'cnt
    ''' <summary>
    ''' Set by FncSQL_DataTable_EXEC whenever a query throws and cleared at run start; it is checked
    ''' before the record count when deciding whether to write the CSV.
    ''' </summary>
    Private mblnSQL_ERR As Boolean = False                       'ＳＱＬエラー
    Private mTxtBox As NnsTextBox.NnsTextBox                '呼出元テキストボックス


    '-----------------------------------------------------------------------------
    Private mintTag As Integer

    ''' <summary>
    ''' Receives the command-line text in Load; subＣｏｍｍａｎｄ項目定義変換処理 splits it on commas into
    ''' gudtCommandData(1) to (5).
    ''' </summary>
    Private mstrCommand As String                   'ユーザー定義
    ''' <summary>
    ''' Each member is one comma-separated definition row, serialized by name; subXml_to_項目Data maps
    ''' every member except Xml名称 to a fixed array slot.
    ''' </summary>
    Public Structure XmlData
        Public Xml名称 As String
        Public Xmlタイトル As String
        Public Xml店舗 As String
        Public Xml年月 As String
        Public Xml日付 As String
        Public Xml大分類 As String
        Public Xml分類 As String
        Public Xml部門 As String
        Public Xml仕入先 As String
        Public Xmlメーカー As String
        Public Xml商品 As String
        Public Xml得意先 As String
        Public Xml担当者 As String
        Public Xmlクラス As String
        Public Xml委託 As String
        Public Xmlレポート As String
        Public Xmlレジ As String
        Public Xml品番 As String
        Public Xmlカラー As String
        Public Xmlサイズ As String
        Public Xml季節 As String
        Public Xml年月日 As String
        Public Xml年月日２ As String
        Public Xml年月日３ As String
        Public Xml年月日４ As String
        Public Xmlチェック1 As String
        Public Xmlチェック2 As String
        Public Xmlラジオ1 As String
        Public Xmlラジオ2 As String
        Public Xml帳票ヘッダーA As String
        Public Xml帳票ヘッダーB As String
        Public Xml帳票ヘッダーC As String
        Public Xml帳票ヘッダーD As String
        Public Xmlプリンター As String
    End Structure

    ''' <summary>
    ''' Entry point; Application.Run returns only after this form closes, which happens right after
    ''' the dialog shown in the Shown handler returns.
    ''' </summary>
    Public Shared Sub Main()                                            'スタートアップオブジェクト=Main()設定

        Application.Run(New mFrmSK5003)                                'フォームの起動

    End Sub

#Region " FormClosedイベント "

    ''' <summary>
    ''' Writes the current staff number, staff level and last CSV path back into the shared settings
    ''' before psb共通終了 runs, then closes the connection only if this form opened it, and finally
    ''' drops every shared helper object.
    ''' </summary>
    Private Sub mFrmSK5003_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed

        'XML更新
        gobjCommDB.Xml初期設定.Xml担当者 = Format(glngIni担当者, "####0")
        ' The "0" format turns the staff level into a plain integer string, and "####0" does the
        ' same for the staff number, so 42 becomes "42".
        gobjCommDB.Xml初期設定.Xml担当Level = Format(gintIni担当Level, "0")
        gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATHLast = gstrIniCSV_WRITE_PATHLast

        gobjCommDB.psb共通終了()

        'ＤＢ切断
        If mblnDBOpen = True Then
            ' mblnDBOpen is True only when Load opened the connection itself; when Load borrowed
            ' an existing connection, that connection is left open here.
            gobjCommDB.mcnnMate.Close()
        End If

        'オブジェクト終了
        gobjCommDB = Nothing                        'ＤＢオブジェクト
        gobjTenpo = Nothing
        gobjBumon = Nothing
        gobjTanto = Nothing
        gobjSystm = Nothing
        gobjSNAME = Nothing
        gFrmMs_Get = Nothing
        gFrm集計明細 = Nothing
        gFrmプリント範囲 = Nothing

    End Sub

#End Region

#Region " Loadイベント "

    ''' <summary>
    ''' Sets up everything in a fixed order: application path, common start, the connection, sharing
    ''' it with helpers, copying the INI values, reading the command line and the XML, loading
    ''' system dates, and building gdtbMain.
    ''' </summary>
    Private Sub mFrmSK5003_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'AppPath(s)をセット
        gstrAPL_PATH = Application.StartupPath

        ' The path must be set before pfc共通開始, which is the first call given the common object.
        gobjCommDB.mstrPATH = gstrAPL_PATH

        '共通クラス初期処理
        If gobjCommDB.pfc共通開始(Nothing) = False Then
            ' End stops the whole process at once, so FormClosed does not run and nothing is
            ' written back.
            MsgBox("プログラム開始できませんでした。強制終了いたします。")
            End
        End If

        ' A Closed connection here means this form opens one through gobjCommDB and owns it;
        ' otherwise it lends its own connection to gobjCommDB and marks that it does not own it.
        If mcnnMate.State = ConnectionState.Closed Then
            'ＤＢ接続
            If gobjCommDB.pfcDBOpen() = False Then
                MsgBox("データベースに接続できませんでした。強制終了いたします。")
                End
            End If
            mcnnMate = gobjCommDB.mcnnMate
            mblnDBOpen = True
        Else
            ' mblnDBOpen is False here, so FormClosed will not close a connection this form did
            ' not open.
            gobjCommDB.mcnnMate = mcnnMate    'コネクションの共有化
            mblnDBOpen = False
        End If

        ' Every lookup object and sub-form is given the same connection and common object before
        ' any of them queries; fncシステム_get below already depends on this for gobjSystm.
        gobjTenpo.mcnnMate = gobjCommDB.mcnnMate
        gobjBumon.mcnnMate = gobjCommDB.mcnnMate
        gobjTanto.mcnnMate = gobjCommDB.mcnnMate
        gobjSNAME.mcnnMate = gobjCommDB.mcnnMate
        gobjSystm.mcnnMate = gobjCommDB.mcnnMate

        ' The summary form exposes the connection as gcnnMate rather than mcnnMate, unlike the
        ' others.
        gFrmMs_Get.mcnnMate = gobjCommDB.mcnnMate
        gFrm集計明細.gcnnMate = gobjCommDB.mcnnMate
        gFrmプリント範囲.mcnnMate = gobjCommDB.mcnnMate

        gobjTenpo.mobjcommDB = gobjCommDB
        gobjBumon.mobjcommDB = gobjCommDB
        gobjTanto.mobjcommDB = gobjCommDB
        gobjSNAME.mobjcommDB = gobjCommDB
        gobjSystm.mobjcommDB = gobjCommDB
        gFrmプリント範囲.gobjCommDB = gobjCommDB

        ' The start date and time are read from the database clock at the moment the form loads.
        gobjCommDB.pfcGetSysdate()
        gintSTART_Date = gobjCommDB.mintSYSDATE
        gintSTART_Time = gobjCommDB.mintSYSDATE_Time


        'プログラム独自の初期処理
        '会社
        gintIni会社 = gobjCommDB.Xml初期設定.Xml会社
        '店舗
        gintIni店舗 = gobjCommDB.Xml初期設定.Xml店舗
        '名称
        gstrIni名称 = gobjCommDB.Xml初期設定.Xml名称
        '端末
        gintIni端末 = gobjCommDB.Xml初期設定.Xml端末
        '端末名称
        gstrIni端末名称 = gobjCommDB.Xml初期設定.Xml端末名称
        '担当者
        glngIni担当者 = gobjCommDB.Xml初期設定.Xml担当者
        '複数起動
        gintIni複数起動 = gobjCommDB.Xml初期設定.Xml複数起動
        'オラクル
        gstrIniオラクル = gobjCommDB.Xml初期設定.Xmlオラクル
        'データ取込CSV処理
        gstrIniCSV_READ_PATH = gobjCommDB.Xml初期設定.XmlCSV_READ_PATH
        gstrIniCSV_READ_PATHLast = gobjCommDB.Xml初期設定.XmlCSV_READ_PATHLast
        gintIniCSV_READ_Last = gobjCommDB.Xml初期設定.XmlCSV_READ_Last
        'データ書込CSV処理
        gstrIniCSV_WRITE_PATH = gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATH
        gstrIniCSV_WRITE_PATHLast = gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATHLast
        gintIniCSV_WRITE_Last = gobjCommDB.Xml初期設定.XmlCSV_WRITE_Last
        '書出し：EXCEL
        gstrIniEXCEL_PATH = gobjCommDB.Xml初期設定.XmlEXCEL_PATH
        '書出し：PDF
        gstrIniPDF_PATH = gobjCommDB.Xml初期設定.XmlPDF_PATH
        '書出し：LOG
        gstrIniLOG_PATH = gobjCommDB.Xml初期設定.XmlLOG_PATH
        gstrIniLOG = gobjCommDB.Xml初期設定.XmlLOG
        '端末Level
        gintIni端末Level = gobjCommDB.Xml初期設定.Xml端末Level
        '担当者Level
        gintIni担当Level = gobjCommDB.Xml初期設定.Xml担当Level
        'メンテMODE
        gintIniメンテMode = gobjCommDB.Xml初期設定.XmlメンテMode
        '実行chk
        gblnIni実行chk = gobjCommDB.Xml初期設定.Xml実行チェック
        '管理者PassWord
        gintIniSuperPassWord = gobjCommDB.Xml初期設定.XmlSuperPassWord
        'プリントNo
        gintIniPrintNo = gobjCommDB.Xml初期設定.XmlPrintNo
        '検索
        gintIni検索 = gobjCommDB.Xml初期設定.Xml検索
        '処理店舗
        gintIni処理店舗 = gobjCommDB.Xml初期設定.Xml処理店舗
        'プリンター
        gstrIniプリンター = gobjCommDB.Xml初期設定.Xmlプリンター

        '週開始曜日
        gintIni週開始曜日 = gobjCommDB.Xml初期設定.Xml週開始曜日

        ' The command line must be captured before the XML is read, because the parsing chain ends
        ' by splitting mstrCommand.
        mstrCommand = Command()
        '画面定義用XMLファイルを読込む
        subXml_画面定義_Read()


        'システムより、期首・締日を取得
        gobjSystm.subシステム_Clear_All()
        ' Slot 0 is cleared, given the company code, and filled by fncシステム_get; the
        ' start-of-period value and closing day it returns go to gobj日付管理 in every run.
        gobjSystm.mudtSYSTM(0).mintKAISYA = gintIni会社
        gobjSystm.fncシステム_get()

        gint期首 = gobjSystm.mudtSYSTM(0).mintHAJIME
        ' After these two values are set, subMainDataTable_Set builds the gdtbMain schema once for
        ' the whole session.
        gint締日 = gobjSystm.mudtSYSTM(0).mintSIME

        '集計用メインテーブル
        subMainDataTable_Set()

    End Sub

#End Region

#Region " Shownイベント "

    ''' <summary>
    ''' Wires the dialog's events to this form, copies the parsed definition arrays into it,
    ''' configures its header and function keys, and applies command-line choices; it then shows the
    ''' dialog modally and closes this form once the dialog returns.
    ''' </summary>
    Private Sub FrmSK5003_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown


        ' Each AddHandler routes one of the dialog's custom events to a public or private handler
        ' in this form; the print, settings and close actions all arrive through Frmプリント範囲_Out.
        With gFrmプリント範囲
            'custumイベント作成
            AddHandler .Frmプリント範囲_ShownGo, AddressOf gFrmプリント範囲_ShownGo               'ShownGo
            AddHandler .Frmプリント範囲_Disp_New_Go, AddressOf gFrmプリント範囲_Disp_New_Go      '新しく表示
            AddHandler .Frmプリント範囲_Out, AddressOf gFrmプリント範囲_Out                      'プリントイベント
            AddHandler .Frmプリント範囲_TxtIn, AddressOf gFrmプリント範囲_TxtIn                  'Textフォーカス取得
            AddHandler .Frmプリント範囲_Lost, AddressOf gFrmプリント範囲_Lost                    'Textフォーカス喪失
            AddHandler .Frmプリント範囲_Txtchg, AddressOf gFrmプリント範囲_TxtChg                'TextChg
            AddHandler .Frmプリント範囲_Rbn1Chg, AddressOf gFrmプリント範囲_Rbn1Chg              'ラジオButton1
            AddHandler .Frmプリント範囲_Rbn2Chg, AddressOf gFrmプリント範囲_Rbn2Chg              'ラジオButton2
            AddHandler .Frmプリント範囲_Rbn3Chg, AddressOf gFrmプリント範囲_Rbn3Chg              'ラジオButton3
            AddHandler .Frmプリント範囲_Chk1Chg, AddressOf gFrmプリント範囲_Chk1Chg              'チェックBox
            AddHandler .Frmプリント範囲_Chk2chg, AddressOf gFrmプリント範囲_Chk2Chg              'チェックBox2

            ' The dialog receives the relative definition path, not the full one built in
            ' subXml_画面定義_Read.
            .mstr画面定義_File = mstr画面定義_File

            ' After the assignment that follows, the dialog's field and the global refer to the
            ' same array, so the default selections set on the dialog below also show through the
            ' global.
            ReDim .gudtCommandData(UBound(gudtCommandData) + 1)
            .gudtCommandData = gudtCommandData

            ReDim .gudtチェックボックス項目Data(UBound(gudtチェックボックス項目Data) + 1)
            .gudtチェックボックス項目Data = gudtチェックボックス項目Data

            ReDim .gudtラジオボックス項目Data(UBound(gudtラジオボックス項目Data) + 1)
            .gudtラジオボックス項目Data = gudtラジオボックス項目Data

            ReDim .gudt項目Data(UBound(gudt項目Data) + 1)
            .gudt項目Data = gudt項目Data

            'ヘッダータイトル
            gHeaderTitle = gudt項目Data(0).mstrMemo1.TrimEnd
            ' gHeaderTitle is the title row's Memo1 with trailing spaces trimmed; the caption
            ' strips every full-width and half-width space from it and prefixes the program ID, so
            ' the default title becomes gstrPGMID followed by 発注予算進行表（ＣＳＶ出力）.
            .Text = gstrPGMID & Replace(Replace(gHeaderTitle, "　", ""), " ", "")

            ' Header slots 0 to 8 are title, name, version and the labelled store, terminal and
            ' staff numbers; slot 11 is overwritten only when the definition names a printer.
            .CntHP.mcntHP_Init()
            .CntHP.mcntHP_NAME(0) = gHeaderTitle
            .CntHP.mcntHP_NAME(1) = gstrName
            .CntHP.mcntHP_NAME(2) = gstrVER
            .CntHP.mcntHP_NAME(3) = "店舗番号:"
            .CntHP.mcntHP_NAME(4) = Format(gintIni店舗, "####0")
            .CntHP.mcntHP_NAME(5) = "端末番号:"
            .CntHP.mcntHP_NAME(6) = Format(gintIni端末, "####0")
            .CntHP.mcntHP_NAME(7) = "担当者:"
            .CntHP.mcntHP_NAME(8) = Format(glngIni担当者, "####0")
            ' With the default definition Xmlプリンター is an empty string, so slot 11 keeps whatever
            ' mcntHP_Init gave it.
            If Len(mXml画面定義.Xmlプリンター.Trim) > 0 Then
                .CntHP.mcntHP_NAME(11) = mXml画面定義.Xmlプリンター
            End If

            ' Refreshes the header panel with the values just set.
            .CntHP.mcntHP_Disp()


            ' Defines labels and colours for keys 1, 3, 5, 6, 7, 8, 13 and 17; their enable flags
            ' here are only the first pass, and the explicit Fkey values set further down take
            ' precedence.
            .CntFP.mcntFP_Init()
            .CntFP.mcntFPintF_FUNC(0) = True
            .CntFP.mcntFPintF_FUNC(1) = True
            .CntFP.mcntFPstrL_NAME(1) = "F1"
            .CntFP.mcntFPstrB_NAME(1) = "終了"
            .CntFP.mcntFPcolBColor(1) = System.Drawing.Color.LightCoral
            .CntFP.mcntFPcolFColor(1) = System.Drawing.Color.Black

            .CntFP.mcntFPintF_FUNC(3) = False
            .CntFP.mcntFPstrL_NAME(3) = "F3"
            .CntFP.mcntFPstrB_NAME(3) = "中止"
            .CntFP.mcntFPcolBColor(3) = System.Drawing.Color.LightPink
            .CntFP.mcntFPcolFColor(3) = System.Drawing.Color.Red


            .CntFP.mcntFPintF_FUNC(5) = True
            .CntFP.mcntFPstrL_NAME(5) = "F5"
            .CntFP.mcntFPstrB_NAME(5) = "表示"
            .CntFP.mcntFPcolBColor(5) = gcolB表示
            .CntFP.mcntFPcolFColor(5) = gcolF表示

            .CntFP.mcntFPintF_FUNC(6) = True
            .CntFP.mcntFPstrL_NAME(6) = "F6"
            .CntFP.mcntFPstrB_NAME(6) = "即印字"
            .CntFP.mcntFPcolBColor(6) = gcolB即印字
            .CntFP.mcntFPcolFColor(6) = gcolF即印字

            .CntFP.mcntFPintF_FUNC(7) = True
            .CntFP.mcntFPstrL_NAME(7) = "F7"
            .CntFP.mcntFPstrB_NAME(7) = "ＰＤＦ"
            .CntFP.mcntFPcolBColor(7) = gcolBＰＤＦ
            .CntFP.mcntFPcolFColor(7) = gcolFＰＤＦ

            .CntFP.mcntFPintF_FUNC(8) = True
            .CntFP.mcntFPstrL_NAME(8) = "F8"
            .CntFP.mcntFPstrB_NAME(8) = "ＣＳＶ"
            .CntFP.mcntFPcolBColor(8) = gcolBＣＳＶ
            .CntFP.mcntFPcolFColor(8) = gcolFＣＳＶ

            .CntFP.mcntFPintF_FUNC(13) = False
            .CntFP.mcntFPstrL_NAME(13) = "F1 "
            .CntFP.mcntFPstrB_NAME(13) = "担当者"
            .CntFP.mcntFPcolBColor(13) = System.Drawing.Color.LightGray
            .CntFP.mcntFPcolFColor(13) = System.Drawing.Color.Black

            .CntFP.mcntFPintF_FUNC(17) = False
            .CntFP.mcntFPstrL_NAME(17) = "F5 "
            .CntFP.mcntFPstrB_NAME(17) = "設定"
            .CntFP.mcntFPcolBColor(17) = System.Drawing.Color.LightGray
            .CntFP.mcntFPcolFColor(17) = System.Drawing.Color.Black

            ' Copies the enable flags for keys 1 to 24 into the dialog's Fkey array before the
            ' panel is drawn.
            For intI As Integer = 1 To 24
                .Fkey(intI) = .CntFP.mcntFPintF_FUNC(intI)
            Next
            .CntFP.cntsubFP_Disp(1)


            ' Clears the cancel flag that gFrmプリント範囲_Lost checks and then resets on every focus
            ' loss.
            .mblnChk_Cancel = False
            ' Re-renders the staff number zero-padded to five digits, so 42 shows as 00042 in
            ' place of the 42 set earlier.
            .CntHP.mcntHP_NAME(8) = Format(glngIni担当者, "00000")
            .CntHP.mcntHP_Disp()

            ' Final key states: F1, F3, F8, F13 and F17 on, and F5, F6 and F7 off; this switches
            ' on F3, F13 and F17, which were off in the panel flags, and leaves F8 (run) as the
            ' only output key.
            .Fkey(1) = True
            .Fkey(3) = True
            .Fkey(5) = False
            .Fkey(6) = False
            .Fkey(7) = False
            .Fkey(8) = True
            .Fkey(13) = True
            .Fkey(17) = True

            ' Applies the Fkey array to the dialog's keys.
            .subFkey_Function()

            ' Default selections: both boxes of checkbox group 1 and the first option of radio
            ' group 1; in the default definition these are 個別店舗, 店舗合計 and 部門別.
            .gudtチェックボックス項目Data(1).mblnchkNm1_Chk = True
            .gudtチェックボックス項目Data(1).mblnchkNm2_Chk = True

            .gudtラジオボックス項目Data(1).mblnchkNm1_Chk = True

            ' Runs before ShowDialog, so a choice taken from the command line is already set when
            ' the dialog first appears.
            Call subCommand_処理()

            ' Blocks until the dialog closes; while it is open, all work happens in the handlers
            ' wired above.
            .ShowDialog()

            ' Closing this form triggers FormClosed, which writes back the settings and releases
            ' the shared objects.
            Me.Close()
        End With

    End Sub

    ''' <summary>
    ''' Presets an option of radio group 2 from the first command-line argument, but only when that
    ''' group's flag is 1; the default definition's flag for group 2 is 0, so with the defaults
    ''' nothing changes.
    ''' </summary>
    Private Sub subCommand_処理()

        With gFrmプリント範囲

            Dim mintBox As Integer = 2
            If .gudtラジオボックス項目Data(mintBox).mintFlag = 1 Then
                ' An empty command line splits into a single empty string, which VB treats as
                ' equal to Nothing, so it falls into this branch and option 6 is selected.
                If gudtCommandData(1).mstrCommand = Nothing Then            'gudt商品グループCommandData
                    .gudtラジオボックス項目Data(mintBox).mblnchkNm6_Chk = True
                    'ラインCD 
                ElseIf Not IsNumeric(gudtCommandData(1).mstrCommand) Then
                    .gudtラジオボックス項目Data(mintBox).mblnchkNm6_Chk = True
                ElseIf CInt(gudtCommandData(1).mstrCommand) = 0 Then
                    .gudtラジオボックス項目Data(mintBox).mblnchkNm6_Chk = True
                Else
                    ' Arguments 1 to 5 select the matching option; 6, any larger or negative
                    ' value, a non-numeric value and 0 all select option 6. For example, an
                    ' argument of "3" selects option 3.
                    Select Case CInt(gudtCommandData(1).mstrCommand)
                        Case 1
                            .gudtラジオボックス項目Data(mintBox).mblnchkNm1_Chk = True
                        Case 2
                            .gudtラジオボックス項目Data(mintBox).mblnchkNm2_Chk = True
                        Case 3
                            .gudtラジオボックス項目Data(mintBox).mblnchkNm3_Chk = True
                        Case 4
                            .gudtラジオボックス項目Data(mintBox).mblnchkNm4_Chk = True
                        Case 5
                            .gudtラジオボックス項目Data(mintBox).mblnchkNm5_Chk = True
                        Case 6
                            .gudtラジオボックス項目Data(mintBox).mblnchkNm6_Chk = True
                        Case Else
                            .gudtラジオボックス項目Data(mintBox).mblnchkNm6_Chk = True
                    End Select
                End If
            End If

        End With


    End Sub

#End Region

#Region "XML"

    '
    ''' <summary>
    ''' xml
    ''' </summary>
    Private Sub subXml_画面定義_Read()

        ' If the file exists it is deserialized and parsed, and any exception during either step
        ' shows message 90 and ends the program. If the file is missing, the defaults are written
        ' to disk first and then parsed.
        Dim objStramRead As System.IO.StreamReader                  'UPGRADE_NOTE: オブジェクト objStramRead をクリーンアップできませんでした。詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"' をクリックしてください。
        Dim udt画面定義 As XmlData = Nothing

        'パスの設定
        mstrXml画面定義_File = gstrAPL_PATH & mstr画面定義_File

        '既に存在するかを検査
        If System.IO.File.Exists(mstrXml画面定義_File) Then
            objStramRead = New System.IO.StreamReader(mstrXml画面定義_File, Shift_JIS)
            Try
                ' Parsing runs inside the same Try, so a malformed row, such as one with too few
                ' elements or text in a numeric position, also ends the program with message 90.
                mXml画面定義 = serializer.Deserialize(objStramRead)
                objStramRead.Close()
                subXml_to_項目Data()
            Catch objException As Exception
                With gobjCommDB
                    If .FncGET_MSG(90, 90) = True Then
                        MsgBox(.mstrMsg_1)
                    End If
                End With

                ' Closes the reader on the failure path too, before End stops the process.
                objStramRead.Close()
                End
            End Try
        Else
            ' After this the file exists on disk, so the next start reads these defaults from the
            ' XML instead.
            subXML_NoFile()
            subXml_to_項目Data()
        End If

    End Sub
    ''' <summary>
    ''' Fills every XmlData member with built-in rows and serializes them, overwriting the file in
    ''' Shift_JIS. The Xml名称 row only names the columns (Name, Flag, Key, PosX, PosY and so on up to
    ''' Memo1 and Meno2), and those names line up with indices 1 to 18 as read by sub各項目定義変換処理.
    ''' </summary>
    Private Sub subXML_NoFile()

        '一覧
        mXml画面定義.Xml名称 = "Dummy,Name           ,Flag,Key,PosX,PosY,Inde,Tabs,Home,Order,Note,NoteContents          ,ToTxtFlag,InitFrom,     InitTo       ,NnsMaxByte,CopyFlag,Memo1                                                      ,Meno2             ,"
        ' The title row's Flag is 0000, so gudt項目Data(0).mintFlag is 0 and the master seed query
        ' is skipped; its Memo1 supplies gHeaderTitle.
        mXml画面定義.Xmlタイトル = "Dummy,           ,0000,000,0000,0000,0000,0000,0999,00000,0000,                      ,000000000,0000000000000,0000000000000,0000000000,00000000,発注予算進行表（ＣＳＶ出力）                                 ,                  ,"
        ' Flag 0010 parses to 10, which makes the run build the store filter as an IN list from
        ' the store selection form rather than a range; InitTo is 99999 and the maximum length is
        ' 5.
        mXml画面定義.Xml店舗 = "Dummy,店舗コード*:   ,0010,003,0220,0124,0001,0001,0003,00001,0000,店舗                  ,000000001,0000000000000,0000000099999,0000000005,00000001,店舗を設定してください。　０－９９９９９                   ,                  ,"
        mXml画面定義.Xml年月 = "Dummy,基準年月*:     ,0000,000,0220,0176,0000,0000,0900,00000,0002,年月                  ,000000001,0000000000000,0000000999999,0000000008,00000000,年月を設定してください。                                   ,                  ,"
        mXml画面定義.Xml日付 = "Dummy,基準日付*:     ,0001,001,0220,0174,0001,0001,0900,00000,0002,日付                  ,000000000,0000000000000,0000088888888,0000000007,00000000,日付を設定してください。                                   ,                  ,"
        mXml画面定義.Xml大分類 = "Dummy,大分類*:     ,0000,004,0220,0234,0000,0000,0007,00000,0000,大分類                ,000000001,0000000000000,0000000009999,0000000004,00000001,大分類を設定してください。　０－９９９９                   ,                  ,"
        mXml画面定義.Xml分類 = "Dummy,分類*:         ,0000,005,0220,0286,0000,0000,0006,00000,0000,分類                  ,000000000,0000000000000,0000000009999,0000000004,00000001,分類を設定してください。　０－９９９９                     ,                  ,"
        mXml画面定義.Xml部門 = "Dummy,アイテム*:  　 ,0010,006,0220,0224,0002,0001,0005,00001,0000,部門                  ,000000001,0000000000000,0000000009999,0000000004,00000001,部門を設定してください。　０－９９９９                     ,                  ,"
        mXml画面定義.Xml仕入先 = "Dummy,仕入先*:     ,0000,007,0220,0386,0000,0000,0008,00001,0000,仕入先                ,000000001,0000000000000,0000000999999,0000000006,00000001,仕入先を設定してください。　０－９９９９９９               ,                  ,"
        mXml画面定義.Xmlメーカー = "Dummy,ブランド*: ,0000,008,0220,0386,0000,0000,0009,00001,0000,メーカー              ,000000001,0000000000000,0000999999999,0000000009,00000001,メーカーを設定してください。　０－９９９９９９９９９       ,                  ,"
        mXml画面定義.Xml商品 = "Dummy,商品*:         ,0000,010,0220,0498,0000,0000,0101,00001,0000,商品　　              ,000000001,0000000000000,0999999999999,0000000013,00000001,商品を設定してください。　０－９９９９９９９９９           ,                  ,"
        mXml画面定義.Xml得意先 = "Dummy,得意先*:     ,0000,012,0220,0554,0000,0000,0022,00001,0000,得意先　              ,000000001,0000000000000,0999999999999,0000000013,00000001,得意先を設定してください。　０－９９９９９９９９９         ,                  ,"
        mXml画面定義.Xml担当者 = "Dummy,担当者*:   　,0000,011,0220,0234,0000,0000,0014,00001,0000,担当者　　            ,000000001,0000000000000,0000000099999,0000000005,00000001,担当者を設定してください。　０－９９９９９９９９９         ,                  ,"
        mXml画面定義.Xmlクラス = "Dummy,クラス*:   　,0000,009,0220,0498,0000,0000,0023,00001,0000,クラス　　            ,000000001,0000000000000,0000000009999,0000000004,00000001,クラスを設定してください。　０－９９９９                   ,                  ,"
        mXml画面定義.Xml委託 = "Dummy,委託   :     　,0000,019,0220,0554,0000,0000,0999,00001,0000,委託　　　            ,000000001,0000000000000,0000000000009,0000000001,00000001,委託を設定してください。　０－９  　　               　　　,                  ,"
        mXml画面定義.Xmlレポート = "Dummy,レポート : ,0000,015,0220,0582,0000,0000,0999,00001,0000,レポート　            ,000000001,0000000000000,0000000009999,0000000004,00000001,レポート番号を設定してください。　０－９９９９  　　       ,                  ,"
        mXml画面定義.Xmlレジ = "Dummy,レジ番号 :     ,0000,020,0220,0430,0000,0000,0999,00001,0000,レジ番号　            ,000000001,0000000000000,0000000009999,0000000004,00000001,レジ番号を設定してください。　０－９９９９  　　      　　 ,                  ,"
        mXml画面定義.Xml品番 = "Dummy,品番*: 　　　　,0000,021,0220,0436,0000,0000,0030,00001,0000,品番番号　            ,000000001,           ,zzzzzzzzzzzzzzz,0000000015,00000001,品番を設定してください。　　　　　　　　　　　　     　　  ,                  ,"
        mXml画面定義.Xmlカラー = "Dummy,カラー*: 　　,0000,021,0220,0436,0000,0000,1308,00001,0000,カラー　　            ,000000001,0000000000000,0000000000999,0000000003,00000001,カラー番号を設定してください。　　　　　　　　　　　　     ,                  ,"
        mXml画面定義.Xmlサイズ = "Dummy,サイズ*: 　　,0000,021,0220,0486,0000,0000,1306,00001,0000,サイズ                ,000000001,0000000000000,0000000000099,0000000003,00000001,サイズ番号を設定してください。　　　　　　　　　　　　     ,                  ,"
        mXml画面定義.Xml季節 = "Dummy,シーズン*: 　　,0000,021,0220,0486,0000,0000,1303,00001,0000,シーズン              ,000000001,0000000000000,0000000000009,0000000001,00000001,シーズン番号を設定してください。　　　　　　　　　　　　   ,                  ,"
        mXml画面定義.Xml年月日 = "Dummy,年月日*:     ,0000,001,0220,0386,0000,0000,0900,00000,0002,年月日                ,000000001,0000000000000,0000099999999,0000000008,00000000,年月日を設定してください。                                 ,                  ,"
        mXml画面定義.Xml年月日２ = "Dummy,年月日２*: ,0000,001,0220,0436,0000,0000,0900,00000,0002,年月日                ,000000001,0000000000000,0000099999999,0000000008,00000000,年月日を設定してください。                                 ,                  ,"
        mXml画面定義.Xml年月日３ = "Dummy,年月日３*: ,0000,001,0220,0486,0000,0000,0900,00000,0002,年月日                ,000000001,0000000000000,0000099999999,0000000008,00000000,年月日を設定してください。                                 ,                  ,"
        mXml画面定義.Xml年月日４ = "Dummy,年月日４*: ,0000,001,0220,0536,0000,0000,0900,00000,0002,年月日                ,000000001,0000000000000,0000099999999,0000000008,00000000,年月日を設定してください。                                 ,                  ,"

        ' Checkbox rows read as: placeholder, group flag, caption, X, Y, width, height, followed
        ' by six entries of four fields each (flag, X, Y, label), which matches indices 1 to 30 of
        ' subチェックボックス定義変換処理.
        mXml画面定義.Xmlチェック1 = "Dummy,0,プリント店舗,220,410,590,062,1,152,024,個別店舗,1,388,024,店舗合計,0,588,024,box3    ,0,788,024,box4    ,0,588,024,box5    ,0,588,024,box6    ,"
        mXml画面定義.Xmlチェック2 = "Dummy,0,プリント店舗,222,400,590,062,1,152,024,個別店舗,1,388,024,店舗合計,0,588,024,box3    ,0,788,024,box4    ,0,588,024,box5    ,0,588,024,box6    ,"

        ' Radio rows use the checkbox layout; the leading full-width space sits in element 0,
        ' which no parser reads.
        mXml画面定義.Xmlラジオ1 = "　Dummy,0,プリント明細,220,480,590,062,1,152,024,部門別  ,1,388,024,分類別  ,0,588,024,box3    ,0,788,024,box4    ,0,588,024,box5    ,0,588,024,box6    ,"
        mXml画面定義.Xmlラジオ2 = "　Dummy,0,期間指定    ,220,114,220,300,1,060,040,日 次   ,1,060,080,週      ,1,060,120,月　次  ,1,060,160,４半期  ,1,060,200,年　次  ,1,060,240,期間指定,"

        ' Header rows must split into at least 31 elements, because indices 1 to 30 are read; the
        ' run of trailing commas supplies the empty ones.
        mXml画面定義.Xml帳票ヘッダーA = "Dummy,日売上,週売上,月売上,9999/99/99,9999/99/99-9999/99/99,9999/99/99-9999/99/99,部門,部門名称,売上点数,売上金額,構成比,前年比,売上点数,売上金額,構成比,前年比,売上点数,売上金額,構成比,前年比,,,,,,,,,,,,"
        mXml画面定義.Xml帳票ヘッダーB = "Dummy,    ,        ,         ,        ,        ,      ,      ,        ,        ,      ,      ,        ,        ,      ,      ,,,,,,,,,,,,,,,,,"
        mXml画面定義.Xml帳票ヘッダーC = "Dummy,部門,部門名称,売上点数,売上金額,構成比,前年比,売上点数,売上金額,構成比,前年比,売上点数,売上金額,構成比,前年比,,,,,,,,,,,,,,,,,,"
        mXml画面定義.Xml帳票ヘッダーD = "Dummy,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,"

        ' An empty printer name leaves header slot 11 at its initial value in Shown and sets
        ' gstrPrinterNm to an empty string.
        mXml画面定義.Xmlプリンター = ""

        '書き込み用のStreamWriterを指定ファイル名で開く
        Dim objStramWriter As New System.IO.StreamWriter(mstrXml画面定義_File, False, Shift_JIS)


        'シリアル化し、XMLファイルに書き込む
        serializer.Serialize(objStramWriter, mXml画面定義)



        '閉じる
        objStramWriter.Close()
    End Sub
    ''' <summary>
    ''' Splits each definition row on commas and stores it at a fixed slot: items 0 to 23, checkbox
    ''' and radio groups 1 and 2, and header rows 1 to 4. Later code addresses these slots by
    ''' number, for example 1 for store, 6 for department and 16 for 品番.
    ''' </summary>
    Private Sub subXml_to_項目Data()


        '拡張カラム
        gudt項目Data(0).mintHome = 14
        '項目
        Call sub各項目定義変換処理(Split(mXml画面定義.Xmlタイトル, ","), 0)
        ' Slot numbers are positional: gudt項目Data(1) is the store row, and it is tested by the run
        ' and by sub集計明細_共通項目作成.
        Call sub各項目定義変換処理(Split(mXml画面定義.Xml店舗, ","), 1)
        Call sub各項目定義変換処理(Split(mXml画面定義.Xml年月, ","), 2)
        Call sub各項目定義変換処理(Split(mXml画面定義.Xml日付, ","), 3)
        Call sub各項目定義変換処理(Split(mXml画面定義.Xml大分類, ","), 4)
        Call sub各項目定義変換処理(Split(mXml画面定義.Xml分類, ","), 5)
        Call sub各項目定義変換処理(Split(mXml画面定義.Xml部門, ","), 6)
        Call sub各項目定義変換処理(Split(mXml画面定義.Xml仕入先, ","), 7)
        Call sub各項目定義変換処理(Split(mXml画面定義.Xmlメーカー, ","), 8)
        Call sub各項目定義変換処理(Split(mXml画面定義.Xml商品, ","), 9)
        Call sub各項目定義変換処理(Split(mXml画面定義.Xml得意先, ","), 10)
        Call sub各項目定義変換処理(Split(mXml画面定義.Xml担当者, ","), 11)
        Call sub各項目定義変換処理(Split(mXml画面定義.Xmlクラス, ","), 12)
        Call sub各項目定義変換処理(Split(mXml画面定義.Xml委託, ","), 13)
        Call sub各項目定義変換処理(Split(mXml画面定義.Xmlレポート, ","), 14)
        Call sub各項目定義変換処理(Split(mXml画面定義.Xmlレジ, ","), 15)
        ' Slot 16 is the row whose From and To stay as text; sub各項目定義変換処理 tests for this index.
        Call sub各項目定義変換処理(Split(mXml画面定義.Xml品番, ","), 16)
        Call sub各項目定義変換処理(Split(mXml画面定義.Xmlカラー, ","), 17)
        Call sub各項目定義変換処理(Split(mXml画面定義.Xmlサイズ, ","), 18)

        Call sub各項目定義変換処理(Split(mXml画面定義.Xml季節, ","), 19)

        Call sub各項目定義変換処理(Split(mXml画面定義.Xml年月日, ","), 20)
        Call sub各項目定義変換処理(Split(mXml画面定義.Xml年月日２, ","), 21)
        Call sub各項目定義変換処理(Split(mXml画面定義.Xml年月日３, ","), 22)
        Call sub各項目定義変換処理(Split(mXml画面定義.Xml年月日４, ","), 23)

        ' Checkbox group 1 feeds chk1_1 and chk1_2 on the dialog, which are read at run start.
        Call subチェックボックス定義変換処理(Split(mXml画面定義.Xmlチェック1, ","), 1)
        Call subチェックボックス定義変換処理(Split(mXml画面定義.Xmlチェック2, ","), 2)

        Call subラジオボックス定義変換処理(Split(mXml画面定義.Xmlラジオ1, ","), 1)
        Call subラジオボックス定義変換処理(Split(mXml画面定義.Xmlラジオ2, ","), 2)

        ' Header rows are stored for the dialog and for printing; the CSV title line is built
        ' separately in fncCSV_Write_Title.
        Call sub帳票ヘッダー項目定義変換処理(Split(mXml画面定義.Xml帳票ヘッダーA, ","), 1)
        Call sub帳票ヘッダー項目定義変換処理(Split(mXml画面定義.Xml帳票ヘッダーB, ","), 2)
        Call sub帳票ヘッダー項目定義変換処理(Split(mXml画面定義.Xml帳票ヘッダーC, ","), 3)
        Call sub帳票ヘッダー項目定義変換処理(Split(mXml画面定義.Xml帳票ヘッダーD, ","), 4)

        ' The printer name is copied here, and the command-line text is then split and stored
        ' last.
        gstrPrinterNm = mXml画面定義.Xmlプリンター

        'Ｃｏｍｍａｎｄ項目
        Call subＣｏｍｍａｎｄ項目定義変換処理(Split(mstrCommand, ","))

    End Sub
    ''' <summary>
    ''' Copies up to five comma-separated arguments into gudtCommandData(1) to (5); extra arguments
    ''' are ignored, and slots beyond the argument count keep their previous values. For example,
    ''' "3,abc" sets slot 1 to "3" and slot 2 to "abc".
    ''' </summary>
    Private Sub subＣｏｍｍａｎｄ項目定義変換処理(ByVal strData() As String)


        ' Element i goes into slot i+1, so slot 0 is never written from the command line.
        For intI As Integer = 0 To strData.GetUpperBound(0)
            Select Case intI
                Case 0
                    gudtCommandData(1).mstrCommand = strData(0)
                Case 1
                    gudtCommandData(2).mstrCommand = strData(1)
                Case 2
                    gudtCommandData(3).mstrCommand = strData(2)
                Case 3
                    gudtCommandData(4).mstrCommand = strData(3)
                Case 4
                    gudtCommandData(5).mstrCommand = strData(4)
            End Select
        Next


    End Sub
    ''' <summary>
    ''' Copies indices 1 to 30 of one header row into the thirty header names of the given slot; a
    ''' row with fewer than 31 elements raises an index exception.
    ''' </summary>
    Private Sub sub帳票ヘッダー項目定義変換処理(ByVal strData() As String, ByVal intI As Integer)
        '項目
        With gudt帳票ヘッダー項目Data(intI)
            .mstrHeaderNm1 = strData(1)
            .mstrHeaderNm2 = strData(2)
            .mstrHeaderNm3 = strData(3)
            .mstrHeaderNm4 = strData(4)
            .mstrHeaderNm5 = strData(5)
            .mstrHeaderNm6 = strData(6)
            .mstrHeaderNm7 = strData(7)
            .mstrHeaderNm8 = strData(8)
            .mstrHeaderNm9 = strData(9)
            .mstrHeaderNm10 = strData(10)
            .mstrHeaderNm11 = strData(11)
            .mstrHeaderNm12 = strData(12)
            .mstrHeaderNm13 = strData(13)
            .mstrHeaderNm14 = strData(14)
            .mstrHeaderNm15 = strData(15)
            .mstrHeaderNm16 = strData(16)
            .mstrHeaderNm17 = strData(17)
            .mstrHeaderNm18 = strData(18)
            .mstrHeaderNm19 = strData(19)
            .mstrHeaderNm20 = strData(20)
            .mstrHeaderNm21 = strData(21)
            .mstrHeaderNm22 = strData(22)
            .mstrHeaderNm23 = strData(23)
            .mstrHeaderNm24 = strData(24)
            .mstrHeaderNm25 = strData(25)
            .mstrHeaderNm26 = strData(26)
            .mstrHeaderNm27 = strData(27)
            .mstrHeaderNm28 = strData(28)
            .mstrHeaderNm29 = strData(29)
            .mstrHeaderNm30 = strData(30)
        End With

    End Sub
    ''' <summary>
    ''' Fills one checkbox group from the positional row, converting text implicitly to each field's
    ''' type; in the default Xmlチェック1, index 7 is "1", 8 is "152", 9 is "024" and 10 is "個別店舗".
    ''' </summary>
    Private Sub subチェックボックス定義変換処理(ByVal strData() As String, ByVal intI As Integer)
        With gudtチェックボックス項目Data(intI)
            .mintFlag = strData(1)
            .mstrGbxNm = strData(2)
            .mintLocationX = strData(3)
            .mintLocationY = strData(4)
            .mintSizeWidth = strData(5)
            .mintSizeHeight = strData(6)

            ' Each box takes four consecutive elements starting at 7, 11, 15, 19, 23 and 27, so
            ' box n begins at index 4n+3.
            .mblnchkNm1Flag = strData(7)
            .mintchkNm1_X = strData(8)
            .mintchkNm1_Y = strData(9)
            .mstrchkNm1 = strData(10)

            .mblnchkNm2Flag = strData(11)
            .mintchkNm2_X = strData(12)
            .mintchkNm2_Y = strData(13)
            .mstrchkNm2 = strData(14)

            .mblnchkNm3Flag = strData(15)
            .mintchkNm3_X = strData(16)
            .mintchkNm3_Y = strData(17)
            .mstrchkNm3 = strData(18)

            .mblnchkNm4Flag = strData(19)
            .mintchkNm4_X = strData(20)
            .mintchkNm4_Y = strData(21)
            .mstrchkNm4 = strData(22)

            .mblnchkNm5Flag = strData(23)
            .mintchkNm5_X = strData(24)
            .mintchkNm5_Y = strData(25)
            .mstrchkNm5 = strData(26)

            .mblnchkNm6Flag = strData(27)
            .mintchkNm6_X = strData(28)
            .mintchkNm6_Y = strData(29)
            .mstrchkNm6 = strData(30)

        End With

    End Sub

    ''' <summary>
    ''' Same positional layout as the checkbox parser, but it fills radio-group slots; mintFlag at
    ''' index 1 is what subCommand_処理 tests.
    ''' </summary>
    Private Sub subラジオボックス定義変換処理(ByVal strData() As String, ByVal intI As Integer)
        With gudtラジオボックス項目Data(intI)
            .mintFlag = strData(1)
            .mstrGbxNm = strData(2)
            .mintLocationX = strData(3)
            .mintLocationY = strData(4)
            .mintSizeWidth = strData(5)
            .mintSizeHeight = strData(6)

            .mblnchkNm1Flag = strData(7)
            .mintchkNm1_X = strData(8)
            .mintchkNm1_Y = strData(9)
            .mstrchkNm1 = strData(10)

            .mblnchkNm2Flag = strData(11)
            .mintchkNm2_X = strData(12)
            .mintchkNm2_Y = strData(13)
            .mstrchkNm2 = strData(14)

            .mblnchkNm3Flag = strData(15)
            .mintchkNm3_X = strData(16)
            .mintchkNm3_Y = strData(17)
            .mstrchkNm3 = strData(18)

            .mblnchkNm4Flag = strData(19)
            .mintchkNm4_X = strData(20)
            .mintchkNm4_Y = strData(21)
            .mstrchkNm4 = strData(22)

            .mblnchkNm5Flag = strData(23)
            .mintchkNm5_X = strData(24)
            .mintchkNm5_Y = strData(25)
            .mstrchkNm5 = strData(26)

            .mblnchkNm6Flag = strData(27)
            .mintchkNm6_X = strData(28)
            .mintchkNm6_Y = strData(29)
            .mstrchkNm6 = strData(30)

        End With

    End Sub
    ''' <summary>
    ''' Converts one item row into gudt項目Data(intI) by position; numeric text converts implicitly,
    ''' so "0010" becomes 10 and "0000000099999" becomes 99999.
    ''' </summary>
    Private Sub sub各項目定義変換処理(ByVal strData() As String, ByVal intI As Integer)
        '項目
        With gudt項目Data(intI)
            .mstrName = strData(1)
            .mintFlag = strData(2)
            .mintKey = strData(3)
            .mintPosX = strData(4)
            .mintPosY = strData(5)
            .mintIndex = strData(6)
            .mintTabStop = strData(7)
            .mintHome = strData(8)
            .mintOrder = strData(9)
            .mintNoteFlag = strData(10)
            .mstrNoteContents = strData(11)
            ' The To-text flag is honoured only for flag 1 items; for the default store row, whose
            ' flag is 10, the column holds 1 but 0 is stored.
            If .mintFlag = 1 Then
                .mintToTxtFlag = strData(12)
            Else
                .mintToTxtFlag = 0
            End If
            ' Slot 16 keeps its range as trimmed text (the default gives an empty From and
            ' "zzzzzzzzzzzzzzz" as To), because that range is compared as strings; every other
            ' slot parses its range into numbers.
            If intI = 16 Then
                .mstrInitFrom = strData(13).Trim
                .mstrInitTo = strData(14).Trim
            Else
                .mlngInitFrom = strData(13)
                .mlngInitTo = strData(14)
            End If
            ' Index 17 (Memo1) keeps its padding here; Shown trims it when it becomes the header
            ' title.
            .mintNnsMaxByte = strData(15)
            .mintCopyFlag = strData(16)
            .mstrMemo1 = strData(17)
            .mstrMemo2 = strData(18)
        End With
    End Sub

#End Region

#Region " メイン処理 "
    ''' <summary>
    ''' Sums receipt amounts UKEI per store, department and product class for one month range, then
    ''' merges them into gdtbMain as type 2, which adds them to the S_UKEI column for month slot
    ''' intI.
    ''' </summary>
    Private Sub subMainTable_仕入_Data(ByVal intI As Integer, ByVal intStartDate As Integer, ByVal intEndDate As Integer)
        Dim strＳＱＬ文 As String = ""

        strＳＱＬ文 = strＳＱＬ文 & " SELECT "
        strＳＱＬ文 = strＳＱＬ文 & "   NVL(A.TENPO    ,0  ) AS TENPO "
        strＳＱＬ文 = strＳＱＬ文 & "  ,NVL(A.BUMON    ,0  ) AS BUMON "
        strＳＱＬ文 = strＳＱＬ文 & "  ,NVL(B.HINKUBN2 ,0  ) AS HINKUBN "
        strＳＱＬ文 = strＳＱＬ文 & "  ,SUM(NVL(A.UKEI ,0 )) AS S_UKEI "
        strＳＱＬ文 = strＳＱＬ文 & "  ,MAX(NVL(C.NM   ,' ')) AS HINKUBN_NM "
        ' Receipt lines are joined to HINBAN by company, maker and product number to obtain the
        ' class, and to SNAME by class main and sub codes to obtain its name.
        strＳＱＬ文 = strＳＱＬ文 & " FROM SITZM A , HINBAN B , SNAME C"
        strＳＱＬ文 = strＳＱＬ文 & " WHERE "
        strＳＱＬ文 = strＳＱＬ文 & "       A.KAISYA  = " & gintIni会社
        strＳＱＬ文 = strＳＱＬ文 & "   AND A.DELDATE = 0 "
        strＳＱＬ文 = strＳＱＬ文 & "   AND A.BGYO    = 0 "
        strＳＱＬ文 = strＳＱＬ文 & "   AND A.HDENP   > 0 "
        ' These fragments start with " AND " and filter on A.TENPO and A.BUMON; subプリント実行処理 builds
        ' them before the month loop starts.
        strＳＱＬ文 = strＳＱＬ文 & gstrWhereTenpo_HS
        strＳＱＬ文 = strＳＱＬ文 & gstrWhereBumon_HS
        ' The date bounds are integers from gobj日付管理 and are concatenated straight into the SQL
        ' text.
        strＳＱＬ文 = strＳＱＬ文 & "   AND A.S_DATE BETWEEN " & intStartDate & " AND " & intEndDate
        strＳＱＬ文 = strＳＱＬ文 & "   AND A.KAISYA   = B.KAISYA(+) "
        strＳＱＬ文 = strＳＱＬ文 & "   AND A.MAKER    = B.MAKER(+) "
        strＳＱＬ文 = strＳＱＬ文 & "   AND A.HINBAN   = B.HINBAN(+) "
        ' This condition has no (+) marker, so only receipt lines that match a HINBAN row with a
        ' class above zero are summed.
        strＳＱＬ文 = strＳＱＬ文 & "   AND B.HINKUBN2 > 0 "
        strＳＱＬ文 = strＳＱＬ文 & "   AND B.KAISYA   = C.KAISYA(+) "
        strＳＱＬ文 = strＳＱＬ文 & "   AND B.HINKUBN1 = C.MAIN(+) "
        strＳＱＬ文 = strＳＱＬ文 & "   AND B.HINKUBN2 = C.SUB(+) "

        ' One result row per store, department and class; MAX picks a single class name for the
        ' group.
        strＳＱＬ文 = strＳＱＬ文 & " GROUP BY A.TENPO , A.BUMON , B.HINKUBN2 "

        'Ｗｏｒｋデータ
        gdtbWork.Clear()
        ' A return of 0 or -1 leaves gdtbMain unchanged for this month; a failure has already set
        ' mblnSQL_ERR.
        If FncSQL_DataTable_EXEC(strＳＱＬ文, gdtbWork) > 0 Then

            'メインデータ設定処理
            Call subdtbWork_To_dtbMain_Syori(2, intI)

        End If
    End Sub

    ''' <summary>
    ''' Sums outstanding order value per store, department and class for one month range and merges
    ''' it into gdtbMain as type 1, which adds to the H_UKEI column for month slot intI.
    ''' </summary>
    Private Sub subMainTable_発注_Data(ByVal intI As Integer, ByVal intStartDate As Integer, ByVal intEndDate As Integer)
        Dim strＳＱＬ文 As String = ""

        strＳＱＬ文 = ""
        strＳＱＬ文 = strＳＱＬ文 & " SELECT "
        strＳＱＬ文 = strＳＱＬ文 & "   NVL(A.TENPO    ,0  ) AS TENPO "
        strＳＱＬ文 = strＳＱＬ文 & "  ,NVL(A.BUMON    ,0  ) AS BUMON "
        strＳＱＬ文 = strＳＱＬ文 & "  ,NVL(A.HINKUBN2 ,0  ) AS HINKUBN "
        ' Value is (ordered minus received quantity) times unit price, with each null taken as 0;
        ' for example KOSU 10, SIKOSU 4 and UKIN 1500 give 9000.
        strＳＱＬ文 = strＳＱＬ文 & "  ,SUM((NVL(A.KOSU ,0 ) -NVL(SIKOSU,0)) * NVL(A.UKIN,0)) AS H_UKEI "
        strＳＱＬ文 = strＳＱＬ文 & "  ,MAX(NVL(C.NM  ,' ')) AS HINKUBN_NM "
        ' Orders carry their own class codes, so unlike the receipt query no HINBAN join is
        ' needed.
        strＳＱＬ文 = strＳＱＬ文 & " FROM HACYU A , SNAME C"
        strＳＱＬ文 = strＳＱＬ文 & " WHERE "
        strＳＱＬ文 = strＳＱＬ文 & "       A.KAISYA  = " & gintIni会社
        strＳＱＬ文 = strＳＱＬ文 & "   AND A.DELDATE = 0 "
        strＳＱＬ文 = strＳＱＬ文 & gstrWhereTenpo_HS
        strＳＱＬ文 = strＳＱＬ文 & gstrWhereBumon_HS
        ' Orders are placed in a month by NDATE1, while receipts use S_DATE.
        strＳＱＬ文 = strＳＱＬ文 & "   AND A.NDATE1 BETWEEN " & intStartDate & " AND " & intEndDate
        strＳＱＬ文 = strＳＱＬ文 & "   AND A.HINKUBN2 > 0 "
        strＳＱＬ文 = strＳＱＬ文 & "   AND A.KAISYA   = C.KAISYA(+) "
        strＳＱＬ文 = strＳＱＬ文 & "   AND A.HINKUBN1 = C.MAIN(+) "
        strＳＱＬ文 = strＳＱＬ文 & "   AND A.HINKUBN2 = C.SUB(+) "

        strＳＱＬ文 = strＳＱＬ文 & " GROUP BY A.TENPO , A.BUMON , A.HINKUBN2 "

        'Ｗｏｒｋデータ
        gdtbWork.Clear()
        ' Type 1 routes the H_UKEI value into the order column of month slot intI.
        If FncSQL_DataTable_EXEC(strＳＱＬ文, gdtbWork) > 0 Then

            'メインデータ設定処理
            Call subdtbWork_To_dtbMain_Syori(1, intI)

        End If
    End Sub

#End Region

#Region "Ｆrmプリント範囲 Custumイベント処理"

    Public Sub gFrmプリント範囲_TxtIn(ByVal e As Integer)

        Dim intFLG As Integer
        intFLG = e

    End Sub

    Public Sub gFrmプリント範囲_ShownGo()

        With gFrmプリント範囲

        End With

    End Sub

    ''' <summary>
    ''' When gintIni処理店舗 is 99999, the same value that elsewhere allows a From/To store range, the
    ''' store free-selection is opened; otherwise focus goes to the date field.
    ''' </summary>
    Public Sub gFrmプリント範囲_Disp_New_Go()

        With gFrmプリント範囲

            If gintIni処理店舗 = 99999 Then
                .Sub店舗自由選択()
            Else
                .txt日付From.Focus()
            End If

        End With

    End Sub

    Public Sub gFrmプリント範囲_TxtChg(ByVal e As Integer)

        With gFrmプリント範囲

            Dim intTextNo As Integer

            intTextNo = e

        End With

    End Sub

    ''' <summary>
    ''' Returns at once if the dialog reference has been released; otherwise the cancel flag is
    ''' cleared after every focus loss, so it only ever suppresses handling for a single event.
    ''' </summary>
    Public Sub gFrmプリント範囲_Lost(ByVal e As Integer)

        If gFrmプリント範囲 Is Nothing Then
        Else
            With gFrmプリント範囲

                If .mblnChk_Cancel = False Then

                    Dim intTextNo As Integer

                    intTextNo = e

                End If
                .mblnChk_Cancel = False

            End With
        End If

    End Sub

    Public Sub gFrmプリント範囲_Rbn1Chg(ByVal e As Integer)

        Select Case e

            Case 1

            Case 2

            Case 3

            Case 4

            Case 5

        End Select


    End Sub

    Public Sub gFrmプリント範囲_Rbn2Chg(ByVal e As Integer)

        Select Case e

            Case 1
            Case 2
            Case 3
            Case 4
            Case 5
        End Select
    End Sub

    Public Sub gFrmプリント範囲_Rbn3Chg(ByVal e As Integer)

        Select Case e

            Case 1
            Case 2
            Case 3
            Case 4
            Case 5
        End Select
    End Sub

    Public Sub gFrmプリント範囲_Chk1Chg(ByVal e As Integer)

        Select Case e

            Case 1
            Case 2
            Case 3
            Case 4
            Case 5
        End Select


    End Sub

    Public Sub gFrmプリント範囲_Chk2Chg(ByVal e As Integer)


        Select Case e

            Case 1
            Case 2
            Case 3
            Case 4
            Case 5

        End Select


    End Sub

    ''' <summary>
    ''' Shows message 26, asks gobjCommDB for a target file, and on status 0 writes the header lines
    ''' and then one line per gdtbMain row. On success the chosen folder is remembered as the last
    ''' CSV path, which FormClosed saves.
    ''' </summary>
    Private Sub subＣＳＶ書出処理()
        Dim strCSVFileName As String
        Dim intStatus As Integer

        '指定ファイルを読み、データセットに格納
        'ＣＳＶ書出
        With gobjCommDB
            If .FncGET_MSG(26, 26) = True Then
                gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
            End If
        End With
        gFrmプリント範囲.CntFP.cntsubFP_Disp(5)

        ' The title and default file name are built from the header title with every space
        ' removed; by default the name is 発注予算進行表（ＣＳＶ出力）_ followed by the program ID and .csv.
        gobjCommDB.mstrCSV_Write_Title = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "ＣＳＶ書出し"
        ' A setting of 1 starts the save dialog in the last folder used; any other value uses the
        ' configured CSV folder.
        If gintIniCSV_WRITE_Last = 1 Then
            gobjCommDB.mstrCSV_Write_Path = gstrIniCSV_WRITE_PATHLast
        Else
            gobjCommDB.mstrCSV_Write_Path = gstrIniCSV_WRITE_PATH
        End If
        gobjCommDB.mstrCSV_Write_Name = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "_" & gstrPGMID & ".csv"
        gobjCommDB.mstrCSV_Write_Filter = "CSVファイル(*.csv)|*.CSV"
        gobjCommDB.mstrCSV_Write_Filter_Chk = ".CSV"
        ' The call returns through fields: mstrCSV_Write_File_Name holds the chosen file and
        ' mintCSV_Write_Status holds 0 for OK, 1 for cancel, 2 when the file exists, and any other
        ' value for an error.
        gobjCommDB.pfcCSV_Write_Main()
        strCSVFileName = gobjCommDB.mstrCSV_Write_File_Name
        intStatus = gobjCommDB.mintCSV_Write_Status
        Select Case intStatus

            Case 0
                'OK
                If Me.fncCSV_Write_Head() Then              'ヘッダー出力
                    ' Rows are written only after both header lines succeed; each writer shows its
                    ' own error box, so the failure branches here stay silent.
                    If Me.fncCSV_Write_Item() Then                  '項目出力
                        With gobjCommDB
                            If .FncGET_MSG(27, 27) = True Then
                                gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                            End If
                        End With
                        gFrmプリント範囲.CntFP.cntsubFP_Disp(5)

                        ' Only a complete write updates the last path; a cancel or an error leaves
                        ' it unchanged.
                        gstrIniCSV_WRITE_PATHLast = gobjCommDB.mstrCSV_Write_Path
                    Else
                        'エラー・・・項目出力Rtn内でメッセージを出しているので此処ではなし

                    End If
                Else
                    'エラー・・・ヘッダー出力Rtn内でメッセージを出しているので此処ではなし


                End If

            ' Cancel, an existing file and other errors each show only a status-bar message (21,
            ' 22 or 20) and write nothing.
            Case 1
                'キャンセル
                With gobjCommDB
                    If .FncGET_MSG(21, 21) = True Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                    gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
                End With

            Case 2
                'ファイル存在する
                With gobjCommDB
                    If .FncGET_MSG(22, 22) = True Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                    gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
                End With

            Case Else

                'エラー
                With gobjCommDB
                    If .FncGET_MSG(20, 20) = True Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                    gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
                End With

        End Select
    End Sub

    ''' <summary>
    ''' The first line is the space-stripped title followed by the program ID in parentheses and a
    ''' CRLF; it is the only write made with the second argument False, and every later write passes
    ''' True.
    ''' </summary>
    Private Function fncCSV_Write_Head() As Boolean
        fncCSV_Write_Head = True

        Dim strData As String = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "(" & gstrPGMID & ")" & ControlChars.CrLf

        ' Returns True only if both this line and the column title line are written; a failure
        ' shows message 20 in a message box.
        If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, False, strData) Then

            If fncCSV_Write_Title() = True Then
                fncCSV_Write_Head = True
            Else
                Return False
            End If
        Else
            With gobjCommDB
                If .FncGET_MSG(20, 20) = True Then
                    MsgBox(.mstrMsg_1)
                End If
            End With
            Return False
        End If
    End Function

    ''' <summary>
    ''' The title line has six key headings, then twelve month headings from gintYYYYMM(12) down to
    ''' (1), oldest first; if a year-month value is 202403, "0000/00" renders it as 2024/03.
    ''' </summary>
    Private Function fncCSV_Write_Title() As Boolean
        fncCSV_Write_Title = True

        Dim strData As String = ""

        strData = "店舗,店舗名称,アイテム,アイテム名称,品番区分,品番区分名称,"
        ' Slot 1 holds the month of the entered date and slot 12 the month eleven months earlier,
        ' so counting down keeps the headings in date order.
        For intI As Integer = 12 To 1 Step -1
            strData = strData & Format(gintYYYYMM(intI), "0000/00") & " 月 上代 ,"
        Next

        If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, True, strData) Then
            fncCSV_Write_Title = True
        Else
            With gobjCommDB
                If .FncGET_MSG(20, 20) = True Then
                    MsgBox(.mstrMsg_1)
                End If
            End With
            Return False
        End If

    End Function

    ''' <summary>
    ''' Writes one line per gdtbMain row in the table's current, sorted order: the three codes with
    ''' their names, then twelve monthly totals, oldest first, each the sum of the order and receipt
    ''' amounts for that month.
    ''' </summary>
    Private Function fncCSV_Write_Item() As Boolean
        fncCSV_Write_Item = True

        Dim MAX As Integer
        Dim I As Integer

        ' With an empty table MAX is -1, the loop does not run, and the function returns True
        ' having written no rows.
        MAX = gdtbMain.Rows.Count - 1
        I = 0

        'プログレスバー
        gFrmプリント範囲.CntFP.mcntFPintPbar(0) = MAX
        ' The bar's maximum is the last row index, and it is advanced after each successful row.
        gFrmプリント範囲.CntFP.mcntFPintPbar(1) = I
        gFrmプリント範囲.CntFP.cntsubFP_Disp(6)

        Dim strData As String = ""
        Dim rowMain As DataRow

        For I = 0 To MAX

            strData = ""
            rowMain = gdtbMain.Rows(I)

            ' Codes pass through CInt and the "#0" format, so store 7 is written as 7 with no
            ' padding; names are written as stored, with no quoting.
            strData = strData & Format(CInt(rowMain.Item("TENPO")), "#0") & ","
            strData = strData & CStr(rowMain.Item("TENPO_NM")) & ","
            strData = strData & Format(CInt(rowMain.Item("BUMON")), "#0") & ","
            strData = strData & CStr(rowMain.Item("BUMON_NM")) & ","
            strData = strData & Format(CInt(rowMain.Item("HINKUBN")), "#0") & ","
            strData = strData & CStr(rowMain.Item("HINKUBN_NM")) & ","

            ' Month 12 comes first to match the title line; for example H_UKEI_03 of 9000 and
            ' S_UKEI_03 of 2500 write 11500 in the month-3 position. "#0" rounds any fraction to a
            ' whole number.
            strData = strData & Format(CDec(rowMain.Item("H_UKEI_12")) + CDec(rowMain.Item("S_UKEI_12")), "#0") & ","
            strData = strData & Format(CDec(rowMain.Item("H_UKEI_11")) + CDec(rowMain.Item("S_UKEI_11")), "#0") & ","
            strData = strData & Format(CDec(rowMain.Item("H_UKEI_10")) + CDec(rowMain.Item("S_UKEI_10")), "#0") & ","
            strData = strData & Format(CDec(rowMain.Item("H_UKEI_09")) + CDec(rowMain.Item("S_UKEI_09")), "#0") & ","
            strData = strData & Format(CDec(rowMain.Item("H_UKEI_08")) + CDec(rowMain.Item("S_UKEI_08")), "#0") & ","
            strData = strData & Format(CDec(rowMain.Item("H_UKEI_07")) + CDec(rowMain.Item("S_UKEI_07")), "#0") & ","
            strData = strData & Format(CDec(rowMain.Item("H_UKEI_06")) + CDec(rowMain.Item("S_UKEI_06")), "#0") & ","
            strData = strData & Format(CDec(rowMain.Item("H_UKEI_05")) + CDec(rowMain.Item("S_UKEI_05")), "#0") & ","
            strData = strData & Format(CDec(rowMain.Item("H_UKEI_04")) + CDec(rowMain.Item("S_UKEI_04")), "#0") & ","
            strData = strData & Format(CDec(rowMain.Item("H_UKEI_03")) + CDec(rowMain.Item("S_UKEI_03")), "#0") & ","
            strData = strData & Format(CDec(rowMain.Item("H_UKEI_02")) + CDec(rowMain.Item("S_UKEI_02")), "#0") & ","
            strData = strData & Format(CDec(rowMain.Item("H_UKEI_01")) + CDec(rowMain.Item("S_UKEI_01")), "#0") & ","

            ' A failed write shows message 20 and stops the loop at once; lines already written
            ' are not removed.
            If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, True, strData) Then
            Else
                With gobjCommDB
                    If .FncGET_MSG(20, 20) = True Then
                        MsgBox(.mstrMsg_1)
                    End If
                End With
                Return False
            End If
            'プログレスバー
            gFrmプリント範囲.CntFP.mcntFPintPbar(1) = I
            gFrmプリント範囲.CntFP.cntsubFP_Disp(6)

        Next

    End Function

    ''' <summary>
    ''' Builds the gdtbMain schema once at load time: a composite primary key that lets Rows.Find
    ''' locate rows, three name columns defaulting to "", and 24 decimal amount columns (order and
    ''' receipt for months 12 down to 1) defaulting to 0.
    ''' </summary>
    Private Sub subMainDataTable_Set()

        Dim objKey(2) As DataColumn

        gdtbMain.Clear()

        ' The three key columns double as the sort order at the end of a run, and subRowData_Syori
        ' builds its Find key array in this same column order.
        objKey(0) = gdtbMain.Columns.Add("TENPO", GetType(Integer))
        objKey(1) = gdtbMain.Columns.Add("BUMON", GetType(Integer))
        objKey(2) = gdtbMain.Columns.Add("HINKUBN", GetType(Integer))

        'Keyのデフォルト設定
        gdtbMain.Columns("TENPO").DefaultValue = 0
        gdtbMain.Columns("BUMON").DefaultValue = 0
        gdtbMain.Columns("HINKUBN").DefaultValue = 0
        ' Setting the key makes every store, department and class combination unique; a second
        ' source row with the same key must go through subMain_Update, never Rows.Add.
        gdtbMain.PrimaryKey = objKey

        gdtbMain.Columns.Add("TENPO_NM", GetType(String))
        gdtbMain.Columns("TENPO_NM").DefaultValue = ""

        gdtbMain.Columns.Add("BUMON_NM", GetType(String))
        gdtbMain.Columns("BUMON_NM").DefaultValue = ""

        gdtbMain.Columns.Add("HINKUBN_NM", GetType(String))
        gdtbMain.Columns("HINKUBN_NM").DefaultValue = ""

        ' A default of 0 lets a new row accumulate from zero and lets the CSV writer apply CDec to
        ' months that had no data.
        gdtbMain.Columns.Add("H_UKEI_12", GetType(Decimal))
        gdtbMain.Columns("H_UKEI_12").DefaultValue = 0
        gdtbMain.Columns.Add("S_UKEI_12", GetType(Decimal))
        gdtbMain.Columns("S_UKEI_12").DefaultValue = 0
        gdtbMain.Columns.Add("H_UKEI_11", GetType(Decimal))
        gdtbMain.Columns("H_UKEI_11").DefaultValue = 0
        gdtbMain.Columns.Add("S_UKEI_11", GetType(Decimal))
        gdtbMain.Columns("S_UKEI_11").DefaultValue = 0
        gdtbMain.Columns.Add("H_UKEI_10", GetType(Decimal))
        gdtbMain.Columns("H_UKEI_10").DefaultValue = 0
        gdtbMain.Columns.Add("S_UKEI_10", GetType(Decimal))
        gdtbMain.Columns("S_UKEI_10").DefaultValue = 0
        gdtbMain.Columns.Add("H_UKEI_09", GetType(Decimal))
        gdtbMain.Columns("H_UKEI_09").DefaultValue = 0
        gdtbMain.Columns.Add("S_UKEI_09", GetType(Decimal))
        gdtbMain.Columns("S_UKEI_09").DefaultValue = 0
        gdtbMain.Columns.Add("H_UKEI_08", GetType(Decimal))
        gdtbMain.Columns("H_UKEI_08").DefaultValue = 0
        gdtbMain.Columns.Add("S_UKEI_08", GetType(Decimal))
        gdtbMain.Columns("S_UKEI_08").DefaultValue = 0
        gdtbMain.Columns.Add("H_UKEI_07", GetType(Decimal))
        gdtbMain.Columns("H_UKEI_07").DefaultValue = 0
        gdtbMain.Columns.Add("S_UKEI_07", GetType(Decimal))
        gdtbMain.Columns("S_UKEI_07").DefaultValue = 0
        gdtbMain.Columns.Add("H_UKEI_06", GetType(Decimal))
        gdtbMain.Columns("H_UKEI_06").DefaultValue = 0
        gdtbMain.Columns.Add("S_UKEI_06", GetType(Decimal))
        gdtbMain.Columns("S_UKEI_06").DefaultValue = 0
        gdtbMain.Columns.Add("H_UKEI_05", GetType(Decimal))
        gdtbMain.Columns("H_UKEI_05").DefaultValue = 0
        gdtbMain.Columns.Add("S_UKEI_05", GetType(Decimal))
        gdtbMain.Columns("S_UKEI_05").DefaultValue = 0
        gdtbMain.Columns.Add("H_UKEI_04", GetType(Decimal))
        gdtbMain.Columns("H_UKEI_04").DefaultValue = 0
        gdtbMain.Columns.Add("S_UKEI_04", GetType(Decimal))
        gdtbMain.Columns("S_UKEI_04").DefaultValue = 0
        gdtbMain.Columns.Add("H_UKEI_03", GetType(Decimal))
        gdtbMain.Columns("H_UKEI_03").DefaultValue = 0
        gdtbMain.Columns.Add("S_UKEI_03", GetType(Decimal))
        gdtbMain.Columns("S_UKEI_03").DefaultValue = 0
        gdtbMain.Columns.Add("H_UKEI_02", GetType(Decimal))
        gdtbMain.Columns("H_UKEI_02").DefaultValue = 0
        gdtbMain.Columns.Add("S_UKEI_02", GetType(Decimal))
        gdtbMain.Columns("S_UKEI_02").DefaultValue = 0
        gdtbMain.Columns.Add("H_UKEI_01", GetType(Decimal))
        gdtbMain.Columns("H_UKEI_01").DefaultValue = 0
        gdtbMain.Columns.Add("S_UKEI_01", GetType(Decimal))
        gdtbMain.Columns("S_UKEI_01").DefaultValue = 0

    End Sub

    ''' <summary>
    ''' Runs a SELECT on this form's connection and loads the result into the given table, returning
    ''' the row count; on an exception it logs the SQL with psbログ出力ERR, sets mblnSQL_ERR and returns
    ''' -1.
    ''' </summary>
    Public Function FncSQL_DataTable_EXEC(ByVal strSQL As String, ByRef dtbTable As DataTable) As Integer

        Dim rRecordset As OracleDataReader

        dtbTable.Clear()

        Try
            With mcmdMate
                .CommandText = strSQL
                .Connection = mcnnMate

            End With
            ' Uses mcnnMate, which Load set to gobjCommDB's connection.
            rRecordset = mcmdMate.ExecuteReader()


            dtbTable.Clear()
            ' Rows are reloaded with OverwriteChanges after Clear, so the table holds only this
            ' query's result.
            dtbTable.Load(rRecordset, LoadOption.OverwriteChanges)

            ' Returns the row count: 0 for no data, and -1 after logging on any error. An error
            ' also sets mblnSQL_ERR, so the run writes no CSV.
            Return dtbTable.Rows.Count

        Catch objException As Exception

            gobjCommDB.psbログ出力ERR(gstrPGMID, strSQL, Nothing)
            mblnSQL_ERR = True
            Return -1
        End Try

    End Function

    ''' <summary>
    ''' Seeds gdtbMain with every combination of store and department in the filters, each paired
    ''' with each SNAME sub code under that department's HINKUBN, and gives these rows names and
    ''' zero amounts; this runs only when the title row's flag is 1.
    ''' </summary>
    Private Sub subMainTable_基本New_Set()
        Dim strＳＱＬ文 As String = ""

        strＳＱＬ文 = ""
        strＳＱＬ文 = strＳＱＬ文 & " SELECT "
        ' The column aliases match the key and name columns of gdtbMain, so subMain_Insert_Type0
        ' can copy them by name.
        strＳＱＬ文 = strＳＱＬ文 & "   NVL(A.CD  ,0  ) AS TENPO "
        strＳＱＬ文 = strＳＱＬ文 & "  ,NVL(A.NM ,' ') AS TENPO_NM "
        strＳＱＬ文 = strＳＱＬ文 & "  ,NVL(B.CD  ,0  ) AS BUMON "
        strＳＱＬ文 = strＳＱＬ文 & "  ,NVL(B.NM  ,' ') AS BUMON_NM "
        strＳＱＬ文 = strＳＱＬ文 & "  ,NVL(C.SUB ,0  ) AS HINKUBN "
        strＳＱＬ文 = strＳＱＬ文 & "  ,NVL(C.NM  ,' ') AS HINKUBN_NM "
        ' TENPO and BUMON are joined with no condition between them, so every listed store pairs
        ' with every listed department.
        strＳＱＬ文 = strＳＱＬ文 & " FROM TENPO A ,BUMON B , SNAME C"
        strＳＱＬ文 = strＳＱＬ文 & " WHERE "
        strＳＱＬ文 = strＳＱＬ文 & "     A.KAISYA = " & gintIni会社
        ' These fragments are the master-table versions, filtering on A.CD and B.CD, while the
        ' transaction queries use the _HS variants.
        strＳＱＬ文 = strＳＱＬ文 & gstrWhereTenpo

        strＳＱＬ文 = strＳＱＬ文 & "  AND B.KAISYA = " & gintIni会社

        strＳＱＬ文 = strＳＱＬ文 & gstrWhereBumon


        strＳＱＬ文 = strＳＱＬ文 & "  AND B.KAISYA  = C.KAISYA(+) "
        strＳＱＬ文 = strＳＱＬ文 & "  AND B.HINKUBN = C.MAIN(+) "
        ' This condition has no (+), so a department without an SNAME row whose sub code is above
        ' zero produces no seed rows.
        strＳＱＬ文 = strＳＱＬ文 & "  AND C.SUB > 0 "


        strＳＱＬ文 = strＳＱＬ文 & " ORDER By 1,3,5 "

        'Ｗｏｒｋデータ
        gdtbWork.Clear()
        ' Type 0 creates rows only, and leaves any existing key untouched.
        If FncSQL_DataTable_EXEC(strＳＱＬ文, gdtbWork) > 0 Then

            'メインデータ設定処理
            Call subdtbWork_To_dtbMain_Syori(0, 0)

        End If

    End Sub

    ''' <summary>
    ''' Passes each row of gdtbWork, the latest query result, to subRowData_Syori; intType selects
    ''' master (0), order (1) or receipt (2), and intMM selects the month slot.
    ''' </summary>
    Private Sub subdtbWork_To_dtbMain_Syori(ByVal intType As Integer, ByVal intMM As Integer)

        Dim I As Integer

        'ＳＱＬ発行結果分繰り返しＭＡＩＮにデータを作成
        For I = 0 To gdtbWork.Rows.Count - 1
            Call subRowData_Syori(intType, intMM, gdtbWork.Rows(I))
        Next

    End Sub

    ''' <summary>
    ''' Looks up the row's key in gdtbMain, inserting a new row and counting it when the key is
    ''' absent, or adding the amount when it is present. For example, an order row for key (1, 20,
    ''' 5) in month 3 with 9000 creates a row with H_UKEI_03 = 9000, and a later receipt row for
    ''' that key with 2500 sets S_UKEI_03 to 2500.
    ''' </summary>
    Private Sub subRowData_Syori(ByVal intTYpe As Integer, ByVal intMM As Integer, ByVal ROW_Work As DataRow)

        Dim objKey(2) As Object
        Dim rowFind As DataRow

        ' gItemData is shared scratch space: both insert routines read the codes set here, so they
        ' must be called right after these assignments.
        gItemData.intTENPO = CInt(ROW_Work.Item("TENPO"))          '店舗ＣＤ
        gItemData.intBumon = CInt(ROW_Work.Item("BUMON"))          'アイテムＣＤ
        gItemData.intHinKUBN = CInt(ROW_Work.Item("HINKUBN"))      '品番区分ＣＤ


        objKey(0) = gItemData.intTENPO            'キー
        objKey(1) = gItemData.intBumon
        objKey(2) = gItemData.intHinKUBN

        ' Find works because subMainDataTable_Set declared TENPO, BUMON and HINKUBN as the primary
        ' key in this order.
        rowFind = gdtbMain.Rows.Find(objKey)           'メインテーブル検索

        If rowFind Is Nothing Then
            'データが存在しない？
            If intTYpe = 0 Then
                Call subMain_Insert_Type0(intTYpe, intMM, ROW_Work) 'データ作成
            Else
                Call subMain_Insert(intTYpe, intMM, ROW_Work) 'データ作成
            End If
            'レコード数設定
            mdecRec_Cnt += 1

        Else
            '存在する場合は加算
            Call subMain_Update(intTYpe, intMM, rowFind, ROW_Work)

        End If

    End Sub

    ''' <summary>
    ''' Creates a master seed row with codes and names taken straight from the query row; all
    ''' amounts keep their default of 0.
    ''' </summary>
    Private Sub subMain_Insert_Type0(ByVal intType As Integer, ByVal intMM As Integer, ByVal ROW_work As DataRow)

        Dim rowNew As DataRow

        rowNew = gdtbMain.NewRow()      'メインテーブルより行　New

        rowNew("TENPO") = gItemData.intTENPO                 '店舗コード
        rowNew("BUMON") = gItemData.intBumon                 'アイテム
        rowNew("HINKUBN") = gItemData.intHinKUBN            '品番区分


        rowNew("TENPO_NM") = CStr(ROW_work.Item("TENPO_NM"))         '店舗名称
        rowNew("BUMON_NM") = CStr(ROW_work.Item("BUMON_NM"))         'アイテム名称
        rowNew("HINKUBN_NM") = CStr(ROW_work.Item("HINKUBN_NM"))

        gdtbMain.Rows.Add(rowNew)             'データテーブル追加

    End Sub

    ''' <summary>
    ''' Creates a row for a key first seen in order or receipt data; the store and department names
    ''' come from lookups, and a failed lookup leaves the "" default.
    ''' </summary>
    Private Sub subMain_Insert(ByVal intType As Integer, ByVal intMM As Integer, ByVal ROW_work As DataRow)

        Dim rowNew As DataRow

        rowNew = gdtbMain.NewRow()      'メインテーブルより行　New

        rowNew("TENPO") = gItemData.intTENPO                 '店舗コード
        rowNew("BUMON") = gItemData.intBumon                 'アイテム
        rowNew("HINKUBN") = gItemData.intHinKUBN            '品番区分

        With gobjTenpo

            .mintKAISYA = gintIni会社
            .mintCD = gItemData.intTENPO
            'データ検索・取得
            If .fncTENPO_Check() = True Then
                rowNew("TENPO_NM") = .mstrTENPO_Name     '店舗名
            End If

        End With

        With gobjBumon
            .mintKaisya = gintIni会社
            .mintCd = gItemData.intBumon
            '部門名
            If .fncBumon_Check() = True Then
                rowNew("BUMON_NM") = .mstrBumon_Name     '部門
            End If
        End With

        ' Both transaction queries return HINKUBN_NM, taken as MAX over the group, so the class
        ' name comes from the query row.
        rowNew("HINKUBN_NM") = CStr(ROW_work.Item("HINKUBN_NM"))    '品番区分名称

        ' The amount is added to the detached row before Rows.Add, so the row joins the table
        ' already carrying its first month's value.
        Call subMain_Update(intType, intMM, rowNew, ROW_work) '加算

        gdtbMain.Rows.Add(rowNew)             'データテーブル追加

    End Sub

    ''' <summary>
    ''' Adds one query row's amount to a month column: type 1 adds H_UKEI to H_UKEI_mm, any other
    ''' nonzero type adds S_UKEI to S_UKEI_mm, and a month outside 1 to 12 adds nothing.
    ''' </summary>
    Private Sub subMain_Update(ByVal intType As Integer, ByVal intMM As Integer, ByRef rowFind As DataRow, ByVal Row_work As DataRow)

        ' Type 0 (master seed) never carries amounts, so a duplicate seed key leaves the existing
        ' row unchanged.
        If intType = 0 Then
            Exit Sub
        End If

        ' Each case reads its source column by name; both queries wrap their sums in NVL, so the
        ' values reaching CDec are not null.
        Select Case intMM

            Case 1
                If intType = 1 Then
                    rowFind("H_UKEI_01") = CDec(rowFind.Item("H_UKEI_01")) + CDec(Row_work.Item("H_UKEI"))      '発注     : 売上金額
                Else
                    rowFind("S_UKEI_01") = CDec(rowFind.Item("S_UKEI_01")) + CDec(Row_work.Item("S_UKEI"))      '仕入     : 売上金額
                End If


            Case 2
                If intType = 1 Then
                    rowFind("H_UKEI_02") = CDec(rowFind.Item("H_UKEI_02")) + CDec(Row_work.Item("H_UKEI"))      '発注     : 売上金額
                Else
                    rowFind("S_UKEI_02") = CDec(rowFind.Item("S_UKEI_02")) + CDec(Row_work.Item("S_UKEI"))      '仕入     : 売上金額
                End If

            Case 3
                If intType = 1 Then
                    rowFind("H_UKEI_03") = CDec(rowFind.Item("H_UKEI_03")) + CDec(Row_work.Item("H_UKEI"))      '発注     : 売上金額
                Else
                    rowFind("S_UKEI_03") = CDec(rowFind.Item("S_UKEI_03")) + CDec(Row_work.Item("S_UKEI"))      '仕入     : 売上金額
                End If

            Case 4
                If intType = 1 Then
                    rowFind("H_UKEI_04") = CDec(rowFind.Item("H_UKEI_04")) + CDec(Row_work.Item("H_UKEI"))      '発注     : 売上金額
                Else
                    rowFind("S_UKEI_04") = CDec(rowFind.Item("S_UKEI_04")) + CDec(Row_work.Item("S_UKEI"))      '仕入     : 売上金額
                End If

            Case 5
                If intType = 1 Then
                    rowFind("H_UKEI_05") = CDec(rowFind.Item("H_UKEI_05")) + CDec(Row_work.Item("H_UKEI"))      '発注     : 売上金額
                Else
                    rowFind("S_UKEI_05") = CDec(rowFind.Item("S_UKEI_05")) + CDec(Row_work.Item("S_UKEI"))      '仕入     : 売上金額
                End If

            Case 6

                If intType = 1 Then
                    rowFind("H_UKEI_06") = CDec(rowFind.Item("H_UKEI_06")) + CDec(Row_work.Item("H_UKEI"))      '発注     : 売上金額
                Else
                    rowFind("S_UKEI_06") = CDec(rowFind.Item("S_UKEI_06")) + CDec(Row_work.Item("S_UKEI"))      '仕入     : 売上金額
                End If

            Case 7

                If intType = 1 Then
                    rowFind("H_UKEI_07") = CDec(rowFind.Item("H_UKEI_07")) + CDec(Row_work.Item("H_UKEI"))      '発注     : 売上金額
                Else
                    rowFind("S_UKEI_07") = CDec(rowFind.Item("S_UKEI_07")) + CDec(Row_work.Item("S_UKEI"))      '仕入     : 売上金額
                End If

            Case 8

                If intType = 1 Then
                    rowFind("H_UKEI_08") = CDec(rowFind.Item("H_UKEI_08")) + CDec(Row_work.Item("H_UKEI"))      '発注     : 売上金額
                Else
                    rowFind("S_UKEI_08") = CDec(rowFind.Item("S_UKEI_08")) + CDec(Row_work.Item("S_UKEI"))      '仕入     : 売上金額
                End If
            Case 9

                If intType = 1 Then
                    rowFind("H_UKEI_09") = CDec(rowFind.Item("H_UKEI_09")) + CDec(Row_work.Item("H_UKEI"))      '発注     : 売上金額
                Else
                    rowFind("S_UKEI_09") = CDec(rowFind.Item("S_UKEI_09")) + CDec(Row_work.Item("S_UKEI"))      '仕入     : 売上金額
                End If

            Case 10
                If intType = 1 Then
                    rowFind("H_UKEI_10") = CDec(rowFind.Item("H_UKEI_10")) + CDec(Row_work.Item("H_UKEI"))      '発注     : 売上金額
                Else
                    rowFind("S_UKEI_10") = CDec(rowFind.Item("S_UKEI_10")) + CDec(Row_work.Item("S_UKEI"))      '仕入     : 売上金額
                End If
            Case 11

                If intType = 1 Then
                    rowFind("H_UKEI_11") = CDec(rowFind.Item("H_UKEI_11")) + CDec(Row_work.Item("H_UKEI"))      '発注     : 売上金額
                Else
                    rowFind("S_UKEI_11") = CDec(rowFind.Item("S_UKEI_11")) + CDec(Row_work.Item("S_UKEI"))      '仕入     : 売上金額
                End If

            Case 12


                If intType = 1 Then
                    rowFind("H_UKEI_12") = CDec(rowFind.Item("H_UKEI_12")) + CDec(Row_work.Item("H_UKEI"))      '発注     : 売上金額
                Else
                    rowFind("S_UKEI_12") = CDec(rowFind.Item("S_UKEI_12")) + CDec(Row_work.Item("S_UKEI"))      '仕入     : 売上金額
                End If

        End Select


    End Sub

#End Region

#Region " Frm印刷範囲.Chk_Custumイベント処理 "

    ''' <summary>
    ''' Handles the dialog's function keys, where e is the key number: 17 opens the settings form, 1
    ''' closes the dialog, and 8 checks the inputs, runs the aggregation and writes the CSV; keys 5,
    ''' 6 and 7 only reset the progress bar and message.
    ''' </summary>
    Private Sub gFrmプリント範囲_Out(ByVal e As Integer)
        Dim objRptPrint As New mFrmRptPrint
        With gFrmプリント範囲
            .CntFP.mcntFPintPbar(1) = 0
            .CntFP.cntsubFP_Disp(6)

            .CntFP.mcntFPstrMsg = ""
            .CntFP.cntsubFP_Disp(5)

            ' The four radio flags are reset to 0 on every key press, before the key is
            ' dispatched.
            gintRbnFlag1 = 0
            gintRbnFlag2 = 0
            gintRbnFlag3 = 0
            gintRbnFlag4 = 0

            Select Case e

                Case 17
                    '設定
                    Dim objSubFrm As New FrmSK5003_設定
                    ' Modal, so the key panel is redrawn only after the settings form closes.
                    objSubFrm.ShowDialog()
                    objSubFrm = Nothing
                    'F1〜F12
                    .CntFP.cntsubFP_Disp(1)

                ' The staff number from the dialog is copied into the global first, so FormClosed
                ' saves it once the dialog's close ends the ShowDialog in Shown.
                Case 1
                    glngIni担当者 = .glngIni担当者
                    .Close()
                    '終了

                Case 5

                    '印刷
                Case 6
                    '即印字
                Case 7
                    'ＰＤＦ
                Case 8
                    '処理実行
                    'Ｆ８実行処理
                    If fnc実行条件チェック() = True Then

                        'プリント実行処理
                        Call subプリント実行処理()

                        ' The CSV is written only if no query failed and the run added at least
                        ' one row to gdtbMain. After a failed query message 21 is shown.
                        If mblnSQL_ERR Then
                            With gobjCommDB
                                If .FncGET_MSG(21, 21) = True Then
                                    gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                                End If
                            End With
                            .CntFP.cntsubFP_Disp(5)
                        ElseIf mdecRec_Cnt > Decimal.Zero Then
                            subＣＳＶ書出処理()
                        Else
                            .CntFP.mcntFPstrMsg = ""
                            .CntFP.cntsubFP_Disp(5)
                        End If
                    End If

            End Select
        End With
        e = Nothing
    End Sub

    ''' <summary>
    ''' Returns False after showing message 17 when the dialog flags an input error in mblnERR_On;
    ''' otherwise it keeps the True assigned at the start.
    ''' </summary>
    Private Function fnc実行条件チェック() As Boolean
        fnc実行条件チェック = True

        With gFrmプリント範囲

            If .mblnERR_On Then

                With gobjCommDB
                    If .FncGET_MSG(17, 17) = True Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                End With
                .CntFP.cntsubFP_Disp(5)
                Return False
            End If

        End With
    End Function

    '集計へのデータ処理（出力項目）
    Private Sub sub集計明細_共通項目作成()

        ' Fills the summary form's parameters from the dialog: it resets them, sets minimized
        ' daily mode, groups by store, 大分類, 分類 and 部門, and adds a range filter for each active
        ' item, skipping any range that spans the whole code space.
        With gFrm集計明細


            ' subPara_new runs first so that only the filters set below are in effect.
            .subPara_new()
            .gintDataTableNo = 1        '日単位
            .gintBaraType = 0           '個別
            .gblnFrmDisp = True
            .gintTanaDate = 0
            .WindowState = FormWindowState.Minimized

            ' gPara基本 numbers differ from item slots: 3 is store, 4 大分類, 5 分類, 6 部門, 7 仕入先, 8
            ' メーカー, 9 クラス (item 12), 10 商品 (item 9), 11 担当者, 12 得意先 (item 10), 15 レポート, 19 委託, 20
            ' レジ, and 26 to 29 品番, カラー, サイズ and 季節.
            .gPara基本(3).intGroup = 0          '店舗
            .gPara基本(4).intGroup = 1          '大分類
            .gPara基本(5).intGroup = 2          '分類
            .gPara基本(6).intGroup = 3          '部門

            .gPara取得(51).blnGetFlag = True    '仕入先

            .gPara明細(1).blnGetFlag = True     '仕入数
            .gPara明細(4).blnGetFlag = True     '在庫数

            ' An index hint string for the summary query, passed through unchanged.
            .gParaヒント(4).strHinto = " /*+ INDEX(urtzm urtzm_idx_1) */ "


            '項目データ
            'フラグがゼロの項目は除外する。
            If gudt項目Data(1).mintFlag <> 0 Then
                '店舗
                If gudt項目Data(1).mintFlag = 10 Or gudt項目Data(1).mintFlag = 11 Then
                    ' Flags 10 and 11 mean a list chosen on a selection form, so the selected
                    ' codes are copied instead of a From/To range.
                    Call sub店舗_範囲_To_集計()
                Else
                    If gintIni処理店舗 = 99999 Then
                        ' With store entry open (99999), a range of 0 up to 99999 or more means
                        ' all stores and sets no filter; any narrower range filters on it. A fixed
                        ' gintIni処理店舗 always filters on that single store, as From = To.
                        If CLng(gFrmプリント範囲.txt店舗From.Text) = 0 And CLng(gFrmプリント範囲.txt店舗To.Text) >= 99999 Then
                            .gPara基本(3).blnWhereFlag = False
                        Else
                            .gPara基本(3).blnWhereFlag = True
                            .gPara基本(3).lngFrom = CLng(gFrmプリント範囲.txt店舗From.Text)
                            .gPara基本(3).lngTo = CLng(gFrmプリント範囲.txt店舗To.Text)
                        End If
                    Else
                        .gPara基本(3).blnWhereFlag = True
                        .gPara基本(3).lngFrom = gintIni処理店舗
                        .gPara基本(3).lngTo = gintIni処理店舗
                    End If

                End If

            End If

            '年月
            '             : 旧入力項目の為 旧処理を残す
            .gPara基本(1).blnWhereFlag = True


            '大分類
            If gudt項目Data(4).mintFlag = 1 Then
                ' Each item follows the same rule: From 0 with To at or above the maximum adds no
                ' filter. For example, 大分類 0 to 9999 adds none, while 10 to 20 sets the filter
                ' flag with bounds 10 and 20.
                If CLng(gFrmプリント範囲.txt大分類From.Text) = 0 And CLng(gFrmプリント範囲.txt大分類To.Text) >= 9999 Then

                Else
                    .gPara基本(4).blnWhereFlag = True
                    .gPara基本(4).lngFrom = CLng(gFrmプリント範囲.txt大分類From.Text)
                    .gPara基本(4).lngTo = CLng(gFrmプリント範囲.txt大分類To.Text)
                End If
            End If

            '分類
            If gudt項目Data(5).mintFlag = 1 Then
                If CLng(gFrmプリント範囲.txt分類From.Text) = 0 And CLng(gFrmプリント範囲.txt分類To.Text) >= 9999 Then

                Else
                    .gPara基本(5).blnWhereFlag = True
                    .gPara基本(5).lngFrom = CLng(gFrmプリント範囲.txt分類From.Text)
                    .gPara基本(5).lngTo = CLng(gFrmプリント範囲.txt分類To.Text)
                End If
            End If

            '部門
            If gudt項目Data(6).mintFlag <> 0 Then

                ' The department uses the list copy for flags 10 and 11 and the range rule for any
                ' other nonzero flag.
                If gudt項目Data(6).mintFlag = 10 Or gudt項目Data(6).mintFlag = 11 Then
                    Call sub部門_範囲_To_集計()
                Else
                    If CLng(gFrmプリント範囲.txt部門From.Text) = 0 And CLng(gFrmプリント範囲.txt部門To.Text) >= 9999 Then

                    Else
                        .gPara基本(6).blnWhereFlag = True
                        .gPara基本(6).lngFrom = CLng(gFrmプリント範囲.txt部門From.Text)
                        .gPara基本(6).lngTo = CLng(gFrmプリント範囲.txt部門To.Text)
                    End If
                End If

            End If

            '仕入先
            If gudt項目Data(7).mintFlag = 1 Then
                If gudt項目Data(7).mintFlag = 10 Or gudt項目Data(7).mintFlag = 11 Then
                    Call sub仕入先_範囲_To_集計()
                Else
                    If CLng(gFrmプリント範囲.txt仕入先From.Text) = 0 And CLng(gFrmプリント範囲.txt仕入先To.Text) >= 999999 Then

                    Else
                        .gPara基本(7).blnWhereFlag = True
                        .gPara基本(7).lngFrom = CLng(gFrmプリント範囲.txt仕入先From.Text)
                        .gPara基本(7).lngTo = CLng(gFrmプリント範囲.txt仕入先To.Text)
                    End If
                End If
            End If

            'メーカー
            If gudt項目Data(8).mintFlag = 1 Then
                If gudt項目Data(8).mintFlag = 10 Or gudt項目Data(8).mintFlag = 11 Then
                    Call subメーカー_範囲_To_集計()
                Else
                    If CLng(gFrmプリント範囲.txtメーカーFrom.Text) = 0 And CLng(gFrmプリント範囲.txtメーカーTo.Text) >= 999999999 Then

                    Else
                        .gPara基本(8).blnWhereFlag = True
                        .gPara基本(8).lngFrom = CLng(gFrmプリント範囲.txtメーカーFrom.Text)
                        .gPara基本(8).lngTo = CLng(gFrmプリント範囲.txtメーカーTo.Text)
                    End If
                End If
            End If


            'クラス
            If gudt項目Data(12).mintFlag = 1 Then
                ' The クラス item (slot 12) writes to gPara基本(9), not (12).
                If CLng(gFrmプリント範囲.txtクラスFrom.Text) = 0 And CLng(gFrmプリント範囲.txtクラスTo.Text) >= 9999 Then

                Else
                    .gPara基本(9).blnWhereFlag = True
                    .gPara基本(9).lngFrom = CLng(gFrmプリント範囲.txtクラスFrom.Text)
                    .gPara基本(9).lngTo = CLng(gFrmプリント範囲.txtクラスTo.Text)
                End If
            End If

            '商品
            If gudt項目Data(9).mintFlag = 1 Then
                ' CLng of an empty text box raises an exception, so these items need numeric text
                ' whenever their flag is 1.
                If CLng(gFrmプリント範囲.txt商品From.Text) = 0 And CLng(gFrmプリント範囲.txt商品To.Text) >= 9999999999999 Then

                Else
                    .gPara基本(10).blnWhereFlag = True
                    .gPara基本(10).lngFrom = CLng(gFrmプリント範囲.txt商品From.Text)
                    .gPara基本(10).lngTo = CLng(gFrmプリント範囲.txt商品To.Text)
                End If
            End If

            '担当者
            If gudt項目Data(11).mintFlag = 1 Then
                If CLng(gFrmプリント範囲.txt担当者From.Text) = 0 And CLng(gFrmプリント範囲.txt担当者To.Text) >= 9999999999999 Then

                Else
                    .gPara基本(11).blnWhereFlag = True
                    .gPara基本(11).lngFrom = CLng(gFrmプリント範囲.txt担当者From.Text)
                    .gPara基本(11).lngTo = CLng(gFrmプリント範囲.txt担当者To.Text)
                End If
            End If

            '得意先
            If gudt項目Data(10).mintFlag = 1 Then
                If CLng(gFrmプリント範囲.txt得意先From.Text) = 0 And CLng(gFrmプリント範囲.txt得意先To.Text) >= 9999999999999 Then

                Else
                    .gPara基本(12).blnWhereFlag = True
                    .gPara基本(12).lngFrom = CLng(gFrmプリント範囲.txt得意先From.Text)
                    .gPara基本(12).lngTo = CLng(gFrmプリント範囲.txt得意先To.Text)
                End If
            End If

            '委託
            If gudt項目Data(13).mintFlag = 1 Then
                If CLng(gFrmプリント範囲.txt委託From.Text) = 0 And CLng(gFrmプリント範囲.txt委託To.Text) = 999999999 Then

                Else
                    .gPara基本(19).blnWhereFlag = True
                    .gPara基本(19).lngFrom = CLng(gFrmプリント範囲.txt委託From.Text)
                    .gPara基本(19).lngTo = CLng(gFrmプリント範囲.txt委託To.Text)
                End If
            End If

            'レポート
            If gudt項目Data(14).mintFlag = 1 Then
                If CLng(gFrmプリント範囲.txtレポートFrom.Text) = 0 And CLng(gFrmプリント範囲.txtレポートTo.Text) >= 9999 Then

                Else
                    .gPara基本(15).blnWhereFlag = True
                    .gPara基本(15).lngFrom = CLng(gFrmプリント範囲.txtレポートFrom.Text)
                    .gPara基本(15).lngTo = CLng(gFrmプリント範囲.txtレポートTo.Text)
                End If
            End If

            'レジ
            If gudt項目Data(15).mintFlag = 1 Then
                If CLng(gFrmプリント範囲.txtレジFrom.Text) = 0 And CLng(gFrmプリント範囲.txtレジTo.Text) >= 9999 Then

                Else
                    .gPara基本(20).blnWhereFlag = True
                    .gPara基本(20).lngFrom = CLng(gFrmプリント範囲.txtレジFrom.Text)
                    .gPara基本(20).lngTo = CLng(gFrmプリント範囲.txtレジTo.Text)
                End If
            End If

            '品番
            If gudt項目Data(16).mintFlag = 1 Then
                ' The 品番 range is compared as text: an empty From with To at or above
                ' "zzzzzzzzzzzzzzz" means no filter; otherwise the raw strings go into
                ' gstrHINBANFrom and gstrHINBANTo.
                If gFrmプリント範囲.txt品番From.Text = "" And gFrmプリント範囲.txt品番to.Text >= "zzzzzzzzzzzzzzz" Then

                Else
                    .gPara基本(26).blnWhereFlag = True
                    .gstrHINBANFrom = gFrmプリント範囲.txt品番From.Text
                    .gstrHINBANTo = gFrmプリント範囲.txt品番to.Text
                End If
            End If

            'カラー
            If gudt項目Data(17).mintFlag = 1 Then
                If CLng(gFrmプリント範囲.txtカラーFrom.Text) = 0 And CLng(gFrmプリント範囲.txtカラーTo.Text) >= 999 Then

                Else
                    .gPara基本(27).blnWhereFlag = True
                    .gPara基本(27).lngFrom = CLng(gFrmプリント範囲.txtカラーFrom.Text)
                    .gPara基本(27).lngTo = CLng(gFrmプリント範囲.txtカラーTo.Text)
                End If
            End If

            'サイズ
            If gudt項目Data(18).mintFlag = 1 Then
                If CLng(gFrmプリント範囲.txtサイズFrom.Text) = 0 And CLng(gFrmプリント範囲.txtサイズTo.Text) >= 999 Then

                Else
                    .gPara基本(28).blnWhereFlag = True
                    .gPara基本(28).lngFrom = CLng(gFrmプリント範囲.txtサイズFrom.Text)
                    .gPara基本(28).lngTo = CLng(gFrmプリント範囲.txtサイズTo.Text)
                End If
            End If

            '季節
            If gudt項目Data(19).mintFlag = 1 Then
                If gudt項目Data(19).mintFlag = 10 Or gudt項目Data(19).mintFlag = 11 Then
                    Call sub季節_範囲_To_集計()
                Else
                    If CLng(gFrmプリント範囲.txt季節From.Text) = 0 And CLng(gFrmプリント範囲.txt季節To.Text) >= 999 Then

                    Else
                        .gPara基本(29).blnWhereFlag = True
                        .gPara基本(29).lngFrom = CLng(gFrmプリント範囲.txt季節From.Text)
                        .gPara基本(29).lngTo = CLng(gFrmプリント範囲.txt季節To.Text)
                    End If
                End If
            End If

        End With
    End Sub

    ''
    ''' <summary>
    ''' 店舗情報を集計Ｆｒｍに設定
    ''' </summary>
    Private Sub sub店舗_範囲_To_集計()

        ' Rebuilds the summary form's store list from the boxes ticked on the store selection
        ' form; J is the last filled index, so the stored count is J+1. For example, ticks at
        ' positions 0 and 2 of 4 give two codes and a count of 2.
        Dim intItemMax As Integer
        Dim I As Integer

        Dim J As Integer

        intItemMax = gFrmプリント範囲.gFrm店舗選択.mintTenpo_Max

        '集計画面へ
        With gFrm集計明細
            J = -1

            .gPara基本(3).blnWhereFlag = True
            ' ReDim to -1 leaves an empty array, so codes from an earlier call do not carry over.
            ReDim .mudtTENPO_SET(-1)
            .mintTENPO_Free_MAX = 0
            .mblnTenpoFree = True

            For I = 0 To intItemMax - 1
                If gFrmプリント範囲.gFrm店舗選択.mudtTENPO_SET(I).blnTSEL = True Then

                    J = J + 1
                    .mintTENPO_Free_MAX = J + 1
                    ' The array grows by one element per selected store, with earlier elements
                    ' kept.
                    ReDim Preserve .mudtTENPO_SET(J)

                    .mudtTENPO_SET(J) = gFrmプリント範囲.gFrm店舗選択.mudtTENPO_SET(I).intCd

                End If
            Next
        End With
    End Sub

    ''' <summary>
    ''' Same list copy for departments, using the department form's mudtBUMON_SET and its blnBSEL
    ''' flag.
    ''' </summary>
    Private Sub sub部門_範囲_To_集計()

        Dim intItemMax As Integer
        Dim I As Integer

        Dim J As Integer
        intItemMax = gFrmプリント範囲.gFrm部門選択.mintBumon_Max

        '集計画面へ
        With gFrm集計明細
            J = -1

            .gPara基本(6).blnWhereFlag = True
            ReDim .mudtBUMON_SET(-1)
            .mintBUMON_Free_MAX = 0
            .mblnBumonFree = True

            For I = 0 To intItemMax - 1
                If gFrmプリント範囲.gFrm部門選択.mudtBUMON_SET(I).blnBSEL = True Then

                    J = J + 1
                    .mintBUMON_Free_MAX = J + 1
                    ReDim Preserve .mudtBUMON_SET(J)

                    .mudtBUMON_SET(J) = gFrmプリント範囲.gFrm部門選択.mudtBUMON_SET(I).intCd
                End If
            Next
        End With
    End Sub
    ''' <summary>
    ''' Same list copy for suppliers; note the selection form's field names mintSiire_Max and
    ''' mudtSiire_SET and the flag blnSEL.
    ''' </summary>
    Private Sub sub仕入先_範囲_To_集計()

        Dim intItemMax As Integer
        Dim I As Integer

        Dim J As Integer
        intItemMax = gFrmプリント範囲.gFrm仕入選択.mintSiire_Max

        '集計画面へ
        With gFrm集計明細
            J = -1

            .gPara基本(7).blnWhereFlag = True
            ReDim .mudtSIIRE_SET(-1)
            .mintSIIRE_Free_MAX = 0
            .mblnSiireFree = True

            For I = 0 To intItemMax - 1
                If gFrmプリント範囲.gFrm仕入選択.mudtSiire_SET(I).blnSEL = True Then

                    J = J + 1
                    .mintSIIRE_Free_MAX = J + 1
                    ReDim Preserve .mudtSIIRE_SET(J)

                    .mudtSIIRE_SET(J) = gFrmプリント範囲.gFrm仕入選択.mudtSiire_SET(I).intCd
                End If
            Next
        End With

    End Sub
    ''' <summary>
    ''' Same list copy for makers, from gFrmメーカー選択 into mudtMAKER_SET, and gPara基本(8) is set.
    ''' </summary>
    Private Sub subメーカー_範囲_To_集計()
        Dim intItemMax As Integer
        Dim I As Integer

        Dim J As Integer
        intItemMax = gFrmプリント範囲.gFrmメーカー選択.mintmaker_Max

        '集計画面へ
        With gFrm集計明細
            J = -1

            .gPara基本(8).blnWhereFlag = True
            ReDim .mudtMAKER_SET(-1)
            .mintMAKER_Free_MAX = 0
            .mblnMakerFree = True

            For I = 0 To intItemMax - 1
                If gFrmプリント範囲.gFrmメーカー選択.mudtmaker_SET(I).blnSEL = True Then

                    J = J + 1
                    .mintMAKER_Free_MAX = J + 1
                    ReDim Preserve .mudtMAKER_SET(J)

                    .mudtMAKER_SET(J) = gFrmプリント範囲.gFrmメーカー選択.mudtmaker_SET(I).intCd
                End If
            Next
        End With
    End Sub

    '季節
    Private Sub sub季節_範囲_To_集計()

        ' Same list copy for seasons, into mudtKISETU_SET, and gPara基本(29) is set.
        Dim intItemMax As Integer
        Dim I As Integer

        Dim J As Integer
        intItemMax = gFrmプリント範囲.gFrm季節選択.mintKisetu_Max

        '集計画面へ
        With gFrm集計明細
            J = -1

            .gPara基本(29).blnWhereFlag = True
            ReDim .mudtKISETU_SET(-1)
            .mintKISETU_Free_MAX = 0
            .mblnKisetuFree = True

            For I = 0 To intItemMax - 1
                If gFrmプリント範囲.gFrm季節選択.mudtKISETU_SET(I).blnSEL = True Then

                    J = J + 1
                    .mintKISETU_Free_MAX = J + 1
                    ReDim Preserve .mudtKISETU_SET(J)

                    .mudtKISETU_SET(J) = gFrmプリント範囲.gFrm季節選択.mudtKISETU_SET(I).intCd
                End If
            Next
        End With

    End Sub
    ''' <summary>
    ''' Uses the CSV save-dialog fields of gobjCommDB with a PDF folder, name and filter, shows a
    ''' status message for each outcome (29 OK, 21 cancel, 23 exists, 20 otherwise), and returns the
    ''' dialog status to the caller.
    ''' </summary>
    Private Function subPDFFile_Out() As Integer
        Dim strPDFFileName As String
        Dim intStatus As Integer

        gobjCommDB.mstrCSV_Write_Title = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "ＰＤＦ書出し"
        gobjCommDB.mstrCSV_Write_Path = gstrIniPDF_PATH
        gobjCommDB.mstrCSV_Write_Name = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "_" & gstrPGMID & ".PDF"
        gobjCommDB.mstrCSV_Write_Filter = "PDFファイル(*.pdf)|*.PDF"
        gobjCommDB.mstrCSV_Write_Filter_Chk = ".PDF"
        gobjCommDB.pfcCSV_Write_Main()
        strPDFFileName = gobjCommDB.mstrCSV_Write_File_Name
        intStatus = gobjCommDB.mintCSV_Write_Status
        Select Case intStatus

            Case 0
                'OK
                With gobjCommDB
                    If .FncGET_MSG(29, 29) = True Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                End With
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)

            Case 1
                'キャンセル
                With gobjCommDB
                    If .FncGET_MSG(21, 21) = True Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                    gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
                End With

            Case 2
                'ファイル存在する
                With gobjCommDB
                    If .FncGET_MSG(23, 23) = True Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                    gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
                End With

            Case Else

                With gobjCommDB
                    If .FncGET_MSG(20, 20) = True Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                    gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
                End With
        End Select

        Return intStatus
    End Function

    ''' <summary>
    ''' One F8 run: it clears gdtbMain and the run flags and builds the store and department WHERE
    ''' fragments, optionally seeds master rows, then for month slots 1 to 12 queries orders and
    ''' then receipts. Finally it replaces gdtbMain with a copy sorted by store, department and
    ''' class.
    ''' </summary>
    Private Sub subプリント実行処理()

        ' The sort keys are the primary-key columns, so the CSV lists rows by store, then
        ' department, then class.
        Dim strORDER As String = "TENPO , BUMON , HINKUBN "

        Dim DateFrom As Date
        Dim intI As Integer
        Dim intStartDate As Integer
        Dim intEndDate As Integer
        Dim dtbOrder As DataTable
        Dim DView As DataView
        Dim rowView As DataRowView

        With gFrmプリント範囲

            ' The bar advances once after the seed step and twice per month, 25 steps in all
            ' against a maximum of 26.
            .CntFP.mcntFPintPbar(0) = 26
            .CntFP.mcntFPintPbar(1) = 0
            .CntFP.cntsubFP_Disp(6)
            With gobjCommDB
                If .FncGET_MSG(37, 37) = True Then
                    gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                End If
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
            End With


            ' The two store checkboxes of group 1 are copied into globals at run start.
            gblnItemTenpo = gFrmプリント範囲.chk1_1.Checked
            gblnAllTenpo = gFrmプリント範囲.chk1_2.Checked

            'メインテーブルＣＬＥＡＲ
            gdtbMain.Clear()
            ' These resets, together with the gdtbMain.Clear before them, must precede any query;
            ' otherwise amounts and counts from the previous run would carry over into this one.
            mdecRec_Cnt = 0
            mblnSQL_ERR = False

            With gFrmプリント範囲
                'Ｗｈｅｒｅ
                '店舗
                If gudt項目Data(1).mintFlag = 1 Then '項目属性ﾙｰﾙ
                    ' With open store entry the range is taken from From and To; otherwise only
                    ' the From box is used, as an equality test.
                    If gintIni処理店舗 = 99999 Then
                        ' Two versions are built because the master query filters TENPO by A.CD
                        ' while the transaction queries filter by A.TENPO.
                        gstrWhereTenpo = " AND A.CD BETWEEN  " & CInt(.txt店舗From.Text) & " AND " & CInt(.txt店舗To.Text)
                        gstrWhereTenpo_HS = " AND A.TENPO BETWEEN  " & CInt(.txt店舗From.Text) & " AND " & CInt(.txt店舗To.Text)
                    Else
                        gstrWhereTenpo = " AND A.CD = " & CInt(.txt店舗From.Text)
                        gstrWhereTenpo_HS = " AND A.TENPO = " & CInt(.txt店舗From.Text)
                    End If
                Else
                    Dim intTENPO_Max As Integer
                    intTENPO_Max = gFrmプリント範囲.gFrm店舗選択.mintTenpo_Max
                    ' The IN list always starts with 0, so it is valid even when nothing is
                    ' ticked; ticks on stores 3 and 7 give " AND A.CD IN ( 0 ,3,7 ) ". For flags
                    ' other than 1, 10 and 11, the fragments are not assigned here and keep their
                    ' earlier values.
                    If gudt項目Data(1).mintFlag = 10 Or gudt項目Data(1).mintFlag = 11 Then
                        gstrWhereTenpo = " AND A.CD IN ( 0 "
                        gstrWhereTenpo_HS = " AND A.TENPO IN ( 0 "
                        For intI = 0 To intTENPO_Max - 1
                            If .gFrm店舗選択.mudtTENPO_SET(intI).blnTSEL = True Then
                                gstrWhereTenpo = gstrWhereTenpo & "," & Format(.gFrm店舗選択.mudtTENPO_SET(intI).intCd, "####")
                                gstrWhereTenpo_HS = gstrWhereTenpo_HS & "," & Format(.gFrm店舗選択.mudtTENPO_SET(intI).intCd, "####")
                            End If
                        Next
                        gstrWhereTenpo = gstrWhereTenpo & " ) "
                        gstrWhereTenpo_HS = gstrWhereTenpo_HS & " ) "
                    End If

                End If


                '部門
                If gudt項目Data(6).mintFlag = 1 Then '項目属性ﾙｰﾙ
                    ' The master version filters on B.CD, the department table's code, and the
                    ' transaction version on A.BUMON.
                    gstrWhereBumon = " AND B.CD BETWEEN  " & CInt(.txt部門From.Text) & " AND " & CInt(.txt部門To.Text)
                    gstrWhereBumon_HS = " AND A.BUMON BETWEEN  " & CInt(.txt部門From.Text) & " AND " & CInt(.txt部門To.Text)
                Else
                    Dim intBumon_Max As Integer
                    intBumon_Max = gFrmプリント範囲.gFrm部門選択.mintBumon_Max
                    ' The department list follows the store pattern, leading with 0 and adding a
                    ' code for each ticked department.
                    If gudt項目Data(6).mintFlag = 10 Or gudt項目Data(6).mintFlag = 11 Then
                        gstrWhereBumon = " AND B.CD IN ( 0 "
                        gstrWhereBumon_HS = " AND A.BUMON IN ( 0 "
                        For intI = 0 To intBumon_Max - 1
                            If .gFrm部門選択.mudtBUMON_SET(intI).blnBSEL = True Then
                                gstrWhereBumon = gstrWhereBumon & "," & Format(.gFrm部門選択.mudtBUMON_SET(intI).intCd, "####")
                                gstrWhereBumon_HS = gstrWhereBumon_HS & "," & Format(.gFrm部門選択.mudtBUMON_SET(intI).intCd, "####")
                            End If
                        Next
                        gstrWhereBumon = gstrWhereBumon & " ) "
                        gstrWhereBumon_HS = gstrWhereBumon_HS & " ) "
                    End If
                End If
            End With

            'プリントデータの読込み
            If gudt項目Data(0).mintFlag = 1 Then
                ' Seeds zero-amount rows for every master combination, so they appear in the CSV
                ' even without any orders or receipts and also count toward mdecRec_Cnt.
                Call subMainTable_基本New_Set()
            End If

            'プログレスバー
            .CntFP.mcntFPintPbar(1) += 1
            ' The date text is converted with CDate right after this and must hold a valid date,
            ' or the run stops with an exception.
            .CntFP.cntsubFP_Disp(6)


            'メインループ
            DateFrom = CDate(.txt日付From.Text)

            ' Week start, period start and closing day must be set before the month loop, because
            ' the two range calls use them.
            gobj日付管理.mint週開始 = gintIni週開始曜日
            gobj日付管理.mint期首 = gint期首
            gobj日付管理.mint締日 = gint締日

            ' Slot 1 is the month of the entered date and slot 12 the month eleven months earlier;
            ' the CSV reverses this order.
            For intI = 1 To 12

                ' Start and end are both the same day shifted back intI-1 months; AddMonths clamps
                ' the day, so from 2024-03-31 slot 2 gives 2024-02-29. The two Fnc calls then
                ' widen that day into the month range that is read below.
                gobj日付管理.mintStartDate = CInt(Format(DateFrom.AddMonths(-(intI - 1)), "yyyyMMdd"))
                gobj日付管理.mintEndDate = CInt(Format(DateFrom.AddMonths(-(intI - 1)), "yyyyMMdd"))
                gobj日付管理.Fnc日付範囲取得()
                gobj日付管理.Fnc年月範囲取得()
                ' The month range bounds both queries for this slot, and the period value becomes
                ' that slot's CSV heading.
                intStartDate = gobj日付管理.mintStart月日付
                intEndDate = gobj日付管理.mintEnd月日付
                ' gintYYYYMM holds the month labels used by fncCSV_Write_Title.
                gintYYYYMM(intI) = gobj日付管理.mintStart年月度

                '発注データー読込み
                Call subMainTable_発注_Data(intI, intStartDate, intEndDate)
                'プログレスバー
                .CntFP.mcntFPintPbar(1) += 1
                .CntFP.cntsubFP_Disp(6)
                '仕入データー読込み
                Call subMainTable_仕入_Data(intI, intStartDate, intEndDate)
                'プログレスバー
                .CntFP.mcntFPintPbar(1) += 1
                .CntFP.cntsubFP_Disp(6)

            Next

        End With

        'データテーブルの並び変え
        DView = gdtbMain.DefaultView   'デフォルトの並び
        ' Clone copies the schema and primary key but not the rows, so the sorted table still
        ' supports Rows.Find in the next run.
        dtbOrder = gdtbMain.Clone                 'データテーブル複製

        'ビューのソート
        DView.Sort = strORDER
        ' Importing rows in view order produces the sorted copy; the original is then cleared and
        ' gdtbMain is pointed at the copy.
        For Each rowView In DView
            dtbOrder.ImportRow(rowView.Row)
        Next

        'データテーブルをクリア
        gdtbMain.Clear()

        'データテーブルに、ビューからコピー
        gdtbMain = dtbOrder


    End Sub

#End Region

End Class
