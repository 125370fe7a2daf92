''' <summary>
''' Holds a supplier picker's state as code and selected-flag pairs plus a count; nothing here fills
''' or shows them.
''' </summary>
Public Class Frm仕入選択
    Inherits System.Windows.Forms.Form

    '選択リスト
    Public Structure udtSiire_SET
        Public blnSEL As Boolean                                '選択
        Public intCd As Integer                                 '仕入先コード
    End Structure

    Public mintSiire_Max As Integer                             '件数
    Public mudtSiire_SET() As udtSiire_SET

End Class
