''' <summary>
''' Holds a maker picker's state as code and selected-flag pairs plus a count; nothing here loads or
''' shows them.
''' </summary>
Public Class Frmメーカー選択
    Inherits System.Windows.Forms.Form

    '選択リスト
    Public Structure udtmaker_SET
        Public blnSEL As Boolean                                '選択
        Public intCd As Integer                                 'メーカーコード
    End Structure

    Public mintmaker_Max As Integer                             '件数
    Public mudtmaker_SET() As udtmaker_SET

End Class
