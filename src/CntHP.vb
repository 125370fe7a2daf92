''' <summary>
''' Top-docked header that shows twelve strings in fixed-position labels, with slot 0 enlarged as a
''' bold title. The owner writes mcntHP_NAME and then calls mcntHP_Disp to copy the strings onto the
''' labels. mcntHP_Init only empties the array; the labels keep their text until the next display.
''' </summary>
Public Class CntHP
    Inherits UserControl

    '表示項目（0:タイトル 1:名称 2:バージョン 3,4:店舗 5,6:端末 7,8:担当者 9,10:予備 11:プリンター）
    Public mcntHP_NAME(11) As String
    Private mlblHP(11) As Label

#Region " 初期化 "

    Public Sub New()

        '表示位置
        Dim pntPos() As Point = {New Point(10, 8), New Point(14, 54), New Point(240, 54),
                                 New Point(640, 8), New Point(730, 8), New Point(640, 30), New Point(730, 30),
                                 New Point(640, 52), New Point(730, 52), New Point(800, 52), New Point(640, 74), New Point(730, 74)}

        Me.Dock = DockStyle.Top
        Me.Height = 100
        For intI As Integer = 0 To 11
            ' Label i takes position i from the table above.
            mlblHP(intI) = New Label With {.Location = pntPos(intI), .AutoSize = True}
            Me.Controls.Add(mlblHP(intI))
        Next
        'タイトル
        mlblHP(0).Font = New Font(Me.Font.FontFamily, 16, FontStyle.Bold)

    End Sub

#End Region

#Region " 表示 "

    Public Sub mcntHP_Init()

        ReDim mcntHP_NAME(11)

    End Sub

    Public Sub mcntHP_Disp()

        For intI As Integer = 0 To 11
            mlblHP(intI).Text = mcntHP_NAME(intI)
        Next

    End Sub

#End Region

End Class
