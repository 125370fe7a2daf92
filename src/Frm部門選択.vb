Imports System.Data.OracleClient

''' <summary>
''' Department picker built on Frm選択; it lists every department of gintIni会社 and mirrors codes and
''' flags into mudtBUMON_SET.
''' </summary>
Public Class Frm部門選択
    Inherits Frm選択

    '選択リスト
    Public Structure udtBUMON_SET
        Public intCd As Integer                                 '部門コード
        Public blnBSEL As Boolean                               '選択
    End Structure

    Public mintBumon_Max As Integer                             '件数
    Public mudtBUMON_SET() As udtBUMON_SET

    Public Sub New()

        MyBase.New("部門選択")

    End Sub

    ''' <summary>
    ''' 会社の部門を読み、全て選択にする
    ''' </summary>
    Public Sub sub部門_Set(ByVal cnnMate As OracleConnection)

        ' Unlike the store picker, no single-code filter applies here.
        sub一覧_Set(cnnMate, "SELECT CD, NM FROM BUMON WHERE KAISYA = :KAISYA ORDER BY CD", "KAISYA", gintIni会社)

    End Sub

    Protected Overrides Sub sub選択_Copy()

        mintBumon_Max = mintCd.Count
        ' Rebuilt after every load and close; no rows gives a zero-length array.
        ReDim mudtBUMON_SET(mintBumon_Max - 1)
        For intI As Integer = 0 To mintBumon_Max - 1
            mudtBUMON_SET(intI).intCd = mintCd(intI)
            mudtBUMON_SET(intI).blnBSEL = mblnSEL(intI)
        Next

    End Sub

End Class
