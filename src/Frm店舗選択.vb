Imports System.Data.OracleClient

Public Class Frm店舗選択
    Inherits Form

    '選択リスト
    Public Structure udtTENPO_SET
        Public intCd As Integer                                 '店舗コード
        Public blnTSEL As Boolean                               '選択
    End Structure

    Public mintTenpo_Max As Integer                             '件数
    Public mudtTENPO_SET() As udtTENPO_SET

    Private clb店舗 As New CheckedListBox With {.Bounds = New Rectangle(10, 10, 300, 340), .CheckOnClick = True}
    Private btnOK As New Button With {.Text = "OK", .Bounds = New Rectangle(130, 360, 85, 28), .DialogResult = DialogResult.OK}
    Private btnCancel As New Button With {.Text = "キャンセル", .Bounds = New Rectangle(225, 360, 85, 28), .DialogResult = DialogResult.Cancel}

#Region " 初期化 "

    Public Sub New()

        Me.Text = "店舗選択"
        Me.ClientSize = New Size(320, 398)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterParent
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.Controls.AddRange({clb店舗, btnOK, btnCancel})
        Me.AcceptButton = btnOK
        Me.CancelButton = btnCancel

    End Sub

    ''' <summary>
    ''' 会社の店舗を読み、全て選択にする（処理店舗 99999 以外はその店舗のみ）
    ''' </summary>
    Public Sub sub店舗_Set(ByVal cnnMate As OracleConnection)

        Dim cmdTenpo As New OracleCommand
        Dim rdrTenpo As OracleDataReader

        With cmdTenpo
            .Connection = cnnMate
            .CommandText = "SELECT CD, NM FROM TENPO WHERE KAISYA = :KAISYA"
            .Parameters.AddWithValue("KAISYA", gintIni会社)
            If gintIni処理店舗 <> 99999 Then
                .CommandText = .CommandText & " AND CD = :CD"
                .Parameters.AddWithValue("CD", gintIni処理店舗)
            End If
            .CommandText = .CommandText & " ORDER BY CD"
        End With

        mintTenpo_Max = 0
        ReDim mudtTENPO_SET(-1)
        clb店舗.Items.Clear()
        rdrTenpo = cmdTenpo.ExecuteReader()
        Do While rdrTenpo.Read()
            ReDim Preserve mudtTENPO_SET(mintTenpo_Max)
            mudtTENPO_SET(mintTenpo_Max).intCd = rdrTenpo.Item("CD")
            mudtTENPO_SET(mintTenpo_Max).blnTSEL = True
            clb店舗.Items.Add(Format(mudtTENPO_SET(mintTenpo_Max).intCd, "0").PadLeft(5) & " " & rdrTenpo.Item("NM"), True)
            mintTenpo_Max += 1
        Loop
        rdrTenpo.Close()

    End Sub

#End Region

#Region " 選択 "

    '選択中のコード（画面表示用）
    Public Function fnc選択_Text() As String

        fnc選択_Text = ""
        For intI As Integer = 0 To mintTenpo_Max - 1
            If mudtTENPO_SET(intI).blnTSEL Then
                fnc選択_Text = fnc選択_Text & mudtTENPO_SET(intI).intCd & " "
            End If
        Next

    End Function

    'OK：チェックを選択へ　キャンセル：チェックを選択に戻す
    Private Sub Frm店舗選択_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing

        For intI As Integer = 0 To mintTenpo_Max - 1
            If Me.DialogResult = DialogResult.OK Then
                mudtTENPO_SET(intI).blnTSEL = clb店舗.GetItemChecked(intI)
            Else
                clb店舗.SetItemChecked(intI, mudtTENPO_SET(intI).blnTSEL)
            End If
        Next

    End Sub

#End Region

End Class
