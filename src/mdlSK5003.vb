''' <summary>
''' Holds the program-wide constants, shared objects, screen-definition structures and setting
''' fields for the SK5003 report, and has no methods. Every member is Public at module level, so all
''' forms and classes share one instance of each lookup object, form, date helper and DataTable, and
''' read the same setting values. The lookup objects are created here with their connection and
''' common-DB fields still Nothing. Fields without an initializer stay Nothing, 0 or False until
''' code elsewhere sets them.
''' </summary>
Module mdlSK5003

#Region " プログラム情報 "

    Public Const gstrPGMID As String = "SK5003"                 'プログラムＩＤ
    Public Const gstrName As String = "発注予算進行表"            'プログラム名称
    Public Const gstrVER As String = "Ver.1.0.0"                'バージョン

    'ファンクションキー色
    Public ReadOnly gcolB表示 As Color = Color.LightSkyBlue
    Public ReadOnly gcolF表示 As Color = Color.Black
    Public ReadOnly gcolB即印字 As Color = Color.LightGreen
    Public ReadOnly gcolF即印字 As Color = Color.Black
    Public ReadOnly gcolBＰＤＦ As Color = Color.Khaki
    Public ReadOnly gcolFＰＤＦ As Color = Color.Black
    Public ReadOnly gcolBＣＳＶ As Color = Color.PaleGreen
    Public ReadOnly gcolFＣＳＶ As Color = Color.Black

#End Region

#Region " オブジェクト "

    ''' <summary>
    ''' All of these are created once, when the module is first used. Replacing one of these fields
    ''' replaces it for every caller.
    ''' </summary>
    Public gobjCommDB As New clsCommDB                          '共通ＤＢ
    ''' <summary>
    ''' The lookups in clsTenpo, clsTanto and clsSystm call mobjcommDB, which none of them sets, so
    ''' each needs mcnnMate and mobjcommDB assigned before its lookup runs.
    ''' </summary>
    Public gobjTenpo As New clsTenpo                            '店舗マスタ
    Public gobjBumon As New clsBumon                            '部門マスタ
    Public gobjTanto As New clsTanto                            '担当者マスタ
    Public gobjSystm As New clsSystm                            'システムマスタ
    Public gobjSNAME As New clsSNAME                            '名称マスタ
    ''' <summary>
    ''' The forms are created eagerly as single instances. The tests drive gFrmプリント範囲 through this
    ''' field, reading and setting its controls directly.
    ''' </summary>
    Public gFrmMs_Get As New FrmMs_Get                          'マスタ取得
    Public gFrm集計明細 As New Frm集計明細                      '集計明細
    Public gFrmプリント範囲 As New Frmプリント範囲              'プリント範囲
    ''' <summary>
    ''' Set mint締日 and the start and end dates before calling its range functions. A start or end
    ''' date left at 0 makes the Date constructor throw.
    ''' </summary>
    Public gobj日付管理 As New cls日付管理                      '日付管理
    ''' <summary>
    ''' Both tables last for the whole run, so rows and columns left by one report stay until code
    ''' clears them.
    ''' </summary>
    Public gdtbMain As New DataTable                            '集計用メインテーブル
    Public gdtbWork As New DataTable                            'ＳＱＬ結果ワーク

#End Region

#Region " 構造体 "

    '画面項目定義
    Public Structure udt項目Data
        Public mstrName As String
        Public mintFlag As Integer
        Public mintKey As Integer
        Public mintPosX As Integer
        Public mintPosY As Integer
        Public mintIndex As Integer
        Public mintTabStop As Integer
        Public mintHome As Integer
        Public mintOrder As Integer
        Public mintNoteFlag As Integer
        Public mstrNoteContents As String
        Public mintToTxtFlag As Integer
        Public mstrInitFrom As String
        Public mstrInitTo As String
        Public mlngInitFrom As Long
        Public mlngInitTo As Long
        Public mintNnsMaxByte As Integer
        Public mintCopyFlag As Integer
        Public mstrMemo1 As String
        Public mstrMemo2 As String
    End Structure

    'コマンドライン
    Public Structure udtCommandData
        Public mstrCommand As String
    End Structure

    'チェックボックス・ラジオボックス定義
    Public Structure udtボックス項目Data
        ''' <summary>
        ''' Each box has up to six options, and each option has a show flag, an X and Y position, a
        ''' label and a checked state.
        ''' </summary>
        Public mintFlag As Integer
        Public mstrGbxNm As String
        Public mintLocationX As Integer
        Public mintLocationY As Integer
        Public mintSizeWidth As Integer
        Public mintSizeHeight As Integer
        Public mblnchkNm1Flag As Boolean
        Public mintchkNm1_X As Integer
        Public mintchkNm1_Y As Integer
        Public mstrchkNm1 As String
        Public mblnchkNm1_Chk As Boolean
        Public mblnchkNm2Flag As Boolean
        Public mintchkNm2_X As Integer
        Public mintchkNm2_Y As Integer
        Public mstrchkNm2 As String
        Public mblnchkNm2_Chk As Boolean
        Public mblnchkNm3Flag As Boolean
        Public mintchkNm3_X As Integer
        Public mintchkNm3_Y As Integer
        Public mstrchkNm3 As String
        Public mblnchkNm3_Chk As Boolean
        Public mblnchkNm4Flag As Boolean
        Public mintchkNm4_X As Integer
        Public mintchkNm4_Y As Integer
        Public mstrchkNm4 As String
        Public mblnchkNm4_Chk As Boolean
        Public mblnchkNm5Flag As Boolean
        Public mintchkNm5_X As Integer
        Public mintchkNm5_Y As Integer
        Public mstrchkNm5 As String
        Public mblnchkNm5_Chk As Boolean
        Public mblnchkNm6Flag As Boolean
        Public mintchkNm6_X As Integer
        Public mintchkNm6_Y As Integer
        Public mstrchkNm6 As String
        Public mblnchkNm6_Chk As Boolean
    End Structure

    '帳票ヘッダー定義
    Public Structure udt帳票ヘッダー項目Data
        ''' <summary>
        ''' gudt帳票ヘッダー項目Data holds five of these, at indices 0 to 4.
        ''' </summary>
        Public mstrHeaderNm1 As String
        Public mstrHeaderNm2 As String
        Public mstrHeaderNm3 As String
        Public mstrHeaderNm4 As String
        Public mstrHeaderNm5 As String
        Public mstrHeaderNm6 As String
        Public mstrHeaderNm7 As String
        Public mstrHeaderNm8 As String
        Public mstrHeaderNm9 As String
        Public mstrHeaderNm10 As String
        Public mstrHeaderNm11 As String
        Public mstrHeaderNm12 As String
        Public mstrHeaderNm13 As String
        Public mstrHeaderNm14 As String
        Public mstrHeaderNm15 As String
        Public mstrHeaderNm16 As String
        Public mstrHeaderNm17 As String
        Public mstrHeaderNm18 As String
        Public mstrHeaderNm19 As String
        Public mstrHeaderNm20 As String
        Public mstrHeaderNm21 As String
        Public mstrHeaderNm22 As String
        Public mstrHeaderNm23 As String
        Public mstrHeaderNm24 As String
        Public mstrHeaderNm25 As String
        Public mstrHeaderNm26 As String
        Public mstrHeaderNm27 As String
        Public mstrHeaderNm28 As String
        Public mstrHeaderNm29 As String
        Public mstrHeaderNm30 As String
    End Structure

    '集計キー
    Public Structure udtItemData
        Public intTENPO As Integer
        Public intBumon As Integer
        Public intHinKUBN As Integer
    End Structure

    ''' <summary>
    ''' A VB array bound is the upper index, so (23) gives 24 items, (5) gives six and (2) gives
    ''' three.
    ''' </summary>
    Public gudt項目Data(23) As udt項目Data
    Public gudtCommandData(5) As udtCommandData
    Public gudtチェックボックス項目Data(2) As udtボックス項目Data
    Public gudtラジオボックス項目Data(2) As udtボックス項目Data
    Public gudt帳票ヘッダー項目Data(4) As udt帳票ヘッダー項目Data
    Public gItemData As udtItemData
    ''' <summary>
    ''' (12) gives thirteen slots, indices 0 to 12.
    ''' </summary>
    Public gintYYYYMM(12) As Integer                            '月別年月度

#End Region

#Region " 共通変数 "

    Public gHeaderTitle As String                               'ヘッダータイトル
    Public gstrPrinterNm As String                              'プリンター名
    Public gstrAPL_PATH As String                               'アプリケーションパス

    Public gstrWhereTenpo As String                             '店舗条件（マスタ）
    Public gstrWhereTenpo_HS As String                          '店舗条件（発注・仕入）
    Public gstrWhereBumon As String                             '部門条件（マスタ）
    Public gstrWhereBumon_HS As String                          '部門条件（発注・仕入）

    Public gint期首 As Integer
    Public gint締日 As Integer
    Public gintSTART_Date As Integer
    Public gintSTART_Time As Integer

    Public gintRbnFlag1 As Integer
    Public gintRbnFlag2 As Integer
    Public gintRbnFlag3 As Integer
    Public gintRbnFlag4 As Integer

    Public gblnItemTenpo As Boolean                             '個別店舗
    Public gblnAllTenpo As Boolean                              '店舗合計

#End Region

#Region " 初期設定 "

    Public gintIni会社 As Integer
    Public gintIni店舗 As Integer
    Public gstrIni名称 As String
    Public gintIni端末 As Integer
    Public gstrIni端末名称 As String
    ''' <summary>
    ''' Declared Long, as is clsTanto.mlngCD, so a code can pass between them without narrowing.
    ''' </summary>
    Public glngIni担当者 As Long
    Public gintIni複数起動 As Integer
    Public gstrIniオラクル As String
    Public gstrIniCSV_READ_PATH As String
    Public gstrIniCSV_READ_PATHLast As String
    Public gintIniCSV_READ_Last As Integer
    ''' <summary>
    ''' The tests read this field after a cancelled setting dialog and expect the earlier folder to
    ''' still be here.
    ''' </summary>
    Public gstrIniCSV_WRITE_PATH As String
    Public gstrIniCSV_WRITE_PATHLast As String
    Public gintIniCSV_WRITE_Last As Integer
    Public gstrIniEXCEL_PATH As String
    Public gstrIniPDF_PATH As String
    Public gstrIniLOG_PATH As String
    Public gstrIniLOG As String
    Public gintIni端末Level As Integer
    Public gintIni担当Level As Integer
    Public gintIniメンテMode As Integer
    Public gblnIni実行chk As Boolean
    Public gintIniSuperPassWord As Integer
    Public gintIniPrintNo As Integer
    Public gintIni検索 As Integer
    Public gintIni処理店舗 As Integer
    Public gstrIniプリンター As String
    Public gintIni週開始曜日 As Integer

#End Region

End Module
