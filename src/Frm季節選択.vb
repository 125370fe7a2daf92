''' <summary>
''' Holds a season picker's state as code and selected-flag pairs plus a count; nothing here loads
''' or shows them.
''' </summary>
Public Class Frm季節選択
    Inherits System.Windows.Forms.Form

    '選択リスト
    Public Structure udtKISETU_SET
        Public blnSEL As Boolean                                '選択
        Public intCd As Integer                                 '季節コード
    End Structure

    Public mintKisetu_Max As Integer                             '件数
    Public mudtKISETU_SET() As udtKISETU_SET

End Class
