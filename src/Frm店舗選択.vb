Imports System.Data.OracleClient

''' <summary>
''' Store picker built on the shared Frm選択 list, keeping its own copy of codes and flags in
''' mudtTENPO_SET.
''' </summary>
Public Class Frm店舗選択
    Inherits Frm選択

    '選択リスト
    Public Structure udtTENPO_SET
        Public intCd As Integer                                 '店舗コード
        Public blnTSEL As Boolean                               '選択
    End Structure

    Public mintTenpo_Max As Integer                             '件数
    Public mudtTENPO_SET() As udtTENPO_SET

    Public Sub New()

        MyBase.New("店舗選択")

    End Sub

    ''' <summary>
    ''' 会社の店舗を読み、全て選択にする（処理店舗 99999 以外はその店舗のみ）
    ''' </summary>
    Public Sub sub店舗_Set(ByVal cnnMate As OracleConnection)

        ' 99999 lists every store of the company; any other value lists only that store's rows.
        If gintIni処理店舗 = 99999 Then
            sub一覧_Set(cnnMate, "SELECT CD, NM FROM TENPO WHERE KAISYA = :KAISYA ORDER BY CD", "KAISYA", gintIni会社)
        Else
            sub一覧_Set(cnnMate, "SELECT CD, NM FROM TENPO WHERE KAISYA = :KAISYA AND CD = :CD ORDER BY CD", "KAISYA", gintIni会社, "CD", gintIni処理店舗)
        End If

    End Sub

    Protected Overrides Sub sub選択_Copy()

        mintTenpo_Max = mintCd.Count
        ' Rebuilt after every load and close; an empty list gives ReDim(-1), which is a
        ' zero-length array.
        ReDim mudtTENPO_SET(mintTenpo_Max - 1)
        For intI As Integer = 0 To mintTenpo_Max - 1
            mudtTENPO_SET(intI).intCd = mintCd(intI)
            mudtTENPO_SET(intI).blnTSEL = mblnSEL(intI)
        Next

    End Sub

End Class
