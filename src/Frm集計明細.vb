Imports System.Data.OracleClient

''' <summary>
''' Holds aggregation parameters as public fields and arrays; nothing here reads or fills them.
''' </summary>
Public Class Frm集計明細
    Inherits System.Windows.Forms.Form

    Public gcnnMate As OracleConnection                         'コネクション

    '集計条件
    Public Structure udtPara基本
        ''' <summary>
        ''' Each entry holds a group number, a flag and a Long From–To pair.
        ''' </summary>
        Public intGroup As Integer
        Public blnWhereFlag As Boolean
        Public lngFrom As Long
        Public lngTo As Long
    End Structure

    '取得項目
    Public Structure udtPara取得
        Public blnGetFlag As Boolean
    End Structure

    'ヒント
    Public Structure udtParaヒント
        Public strHinto As String
    End Structure

    ''' <summary>
    ''' Plain public settings with no logic attached in this class.
    ''' </summary>
    Public gintDataTableNo As Integer                           'データテーブル
    Public gintBaraType As Integer                              '個別・合計
    Public gblnFrmDisp As Boolean                               '画面表示
    Public gintTanaDate As Integer                              '棚卸日

    Public gPara基本() As udtPara基本
    Public gPara取得() As udtPara取得
    Public gPara明細() As udtPara取得
    Public gParaヒント() As udtParaヒント

    '自由選択
    Public mudtTENPO_SET() As Integer
    Public mintTENPO_Free_MAX As Integer
    Public mblnTenpoFree As Boolean
    Public mudtBUMON_SET() As Integer
    Public mintBUMON_Free_MAX As Integer
    Public mblnBumonFree As Boolean
    Public mudtSIIRE_SET() As Integer
    Public mintSIIRE_Free_MAX As Integer
    Public mblnSiireFree As Boolean
    Public mudtMAKER_SET() As Integer
    Public mintMAKER_Free_MAX As Integer
    Public mblnMakerFree As Boolean
    Public mudtKISETU_SET() As Integer
    Public mintKISETU_Free_MAX As Integer
    Public mblnKisetuFree As Boolean

    '品番
    Public gstrHINBANFrom As String
    Public gstrHINBANTo As String

#Region " パラメータ "

    ''' <summary>
    ''' ReDim replaces the four arrays with default-valued ones of 30, 52, 5 and 5 entries, since
    ''' each bound is the upper index.
    ''' </summary>
    Public Sub subPara_new()

        ReDim gPara基本(29)
        ReDim gPara取得(51)
        ReDim gPara明細(4)
        ReDim gParaヒント(4)

    End Sub

#End Region

End Class
