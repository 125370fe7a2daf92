''' <summary>
''' Bottom-docked footer with a message label, twelve function-key buttons and a progress bar, all
''' driven by public arrays that the owning form fills before calling cntsubFP_Disp. Settings for 24
''' keys live in arrays indexed 1 to 24. The twelve buttons show either keys 1–12 or keys 13–24,
''' depending on the row last displayed. A button click is turned back into a key number from its
''' Tag and that row, then raised as cntFP_Click. Nothing is redrawn until cntsubFP_Disp runs, so
''' the owner must call it after changing the arrays.
''' </summary>
Public Class CntFP
    Inherits UserControl

    'ボタンクリック（キー番号 1〜24）
    Public Event cntFP_Click(ByVal e As Integer)

    'キー毎の設定（1〜12:F1〜F12 13〜24:Shift+F1〜F12）
    Public mcntFPintF_FUNC(24) As Boolean
    Public mcntFPstrL_NAME(24) As String
    Public mcntFPstrB_NAME(24) As String
    Public mcntFPcolBColor(24) As Color
    Public mcntFPcolFColor(24) As Color
    Public mcntFPstrMsg As String                               'メッセージ
    Public mcntFPintPbar(1) As Integer                          'プログレスバー（0:最大 1:値）

    Private mbtnF(12) As Button
    Private mlblMsg As New Label
    Private mpgbBar As New ProgressBar
    ''' <summary>
    ''' Set only by cntsubFP_Disp(1 or 2); subF_Click uses it to map a button to key 1–12 or 13–24.
    ''' </summary>
    Private mintRow As Integer = 1                              '表示中の段（1:F1〜F12 2:Shift）

#Region " 初期化 "

    Public Sub New()

        Me.Dock = DockStyle.Bottom
        Me.Height = 100
        mlblMsg.Bounds = New Rectangle(4, 2, 990, 22)
        mlblMsg.BorderStyle = BorderStyle.Fixed3D
        mpgbBar.Bounds = New Rectangle(4, 80, 990, 14)
        Me.Controls.AddRange({mlblMsg, mpgbBar})
        'ファンクションボタン（４つ毎に間を空ける）
        For intI As Integer = 1 To 12
            ' Buttons start disabled until a row is displayed with their enable flag on. The left
            ' edge is 4 + (n−1)×80 + ((n−1)\4)×10, so button 5 sits at 334, after a 10-pixel gap
            ' following every fourth button.
            mbtnF(intI) = New Button With {.Tag = intI, .TabStop = False, .Enabled = False,
                                           .Bounds = New Rectangle(4 + (intI - 1) * 80 + ((intI - 1) \ 4) * 10, 28, 78, 48)}
            AddHandler mbtnF(intI).Click, AddressOf subF_Click
            Me.Controls.Add(mbtnF(intI))
        Next

    End Sub

    Public Sub mcntFP_Init()

        ' ReDim gives fresh arrays of default values (False, Nothing, empty colour, 0); the
        ' controls keep their old look until cntsubFP_Disp runs.
        ReDim mcntFPintF_FUNC(24), mcntFPstrL_NAME(24), mcntFPstrB_NAME(24), mcntFPcolBColor(24), mcntFPcolFColor(24), mcntFPintPbar(1)
        mcntFPstrMsg = ""

    End Sub

#End Region

#Region " 表示 "

    Public Sub cntsubFP_Disp(ByVal intNo As Integer)

        ' Only 1, 2, 5 and 6 do anything; any other number is ignored.
        Select Case intNo
            Case 1, 2
                'ファンクション（1:F1〜F12 2:Shift+F1〜F12）
                mintRow = intNo
                For intI As Integer = 1 To 12
                    ' Example: with row 2 and button 3, this reads key 3 + 12 = 15.
                    Dim intKey As Integer = intI + (intNo - 1) * 12
                    With mbtnF(intI)
                        .Text = mcntFPstrL_NAME(intKey) & vbCrLf & mcntFPstrB_NAME(intKey)
                        .BackColor = mcntFPcolBColor(intKey)
                        .ForeColor = mcntFPcolFColor(intKey)
                        .Enabled = mcntFPintF_FUNC(intKey)
                    End With
                Next
            Case 5
                'メッセージ
                mlblMsg.Text = mcntFPstrMsg
                mlblMsg.Refresh()
            Case 6
                'プログレスバー
                mpgbBar.Maximum = mcntFPintPbar(0)
                ' The value must lie between the bar's Minimum and the Maximum just set, or
                ' ProgressBar throws.
                mpgbBar.Value = mcntFPintPbar(1)
                mpgbBar.Refresh()
        End Select

    End Sub

    Private Sub subF_Click(ByVal sender As Object, ByVal e As EventArgs)

        ' Tag holds the button number 1–12; with row 2 showing, button 3 raises 15.
        RaiseEvent cntFP_Click(sender.Tag + (mintRow - 1) * 12)

    End Sub

#End Region

End Class
