Imports System.Data.OracleClient

Public Class Frm部門選択
    Inherits Form

    '選択リスト
    Public Structure udtBUMON_SET
        Public intCd As Integer                                 '部門コード
        Public blnBSEL As Boolean                               '選択
    End Structure

    Public mintBumon_Max As Integer                             '件数
    Public mudtBUMON_SET() As udtBUMON_SET

    Private clb部門 As New CheckedListBox With {.Bounds = New Rectangle(10, 10, 300, 340), .CheckOnClick = True}
    Private btnOK As New Button With {.Text = "OK", .Bounds = New Rectangle(130, 360, 85, 28), .DialogResult = DialogResult.OK}
    Private btnCancel As New Button With {.Text = "キャンセル", .Bounds = New Rectangle(225, 360, 85, 28), .DialogResult = DialogResult.Cancel}

#Region " 初期化 "

    Public Sub New()

        Me.Text = "部門選択"
        Me.ClientSize = New Size(320, 398)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterParent
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.Controls.AddRange({clb部門, btnOK, btnCancel})
        Me.AcceptButton = btnOK
        Me.CancelButton = btnCancel

    End Sub

    ''' <summary>
    ''' 会社の部門を読み、全て選択にする
    ''' </summary>
    Public Sub sub部門_Set(ByVal cnnMate As OracleConnection)

        Dim cmdBumon As New OracleCommand
        Dim rdrBumon As OracleDataReader

        With cmdBumon
            .Connection = cnnMate
            .CommandText = "SELECT CD, NM FROM BUMON WHERE KAISYA = :KAISYA ORDER BY CD"
            .Parameters.AddWithValue("KAISYA", gintIni会社)
        End With

        mintBumon_Max = 0
        ReDim mudtBUMON_SET(-1)
        clb部門.Items.Clear()
        rdrBumon = cmdBumon.ExecuteReader()
        Do While rdrBumon.Read()
            ReDim Preserve mudtBUMON_SET(mintBumon_Max)
            mudtBUMON_SET(mintBumon_Max).intCd = rdrBumon.Item("CD")
            mudtBUMON_SET(mintBumon_Max).blnBSEL = True
            clb部門.Items.Add(Format(mudtBUMON_SET(mintBumon_Max).intCd, "0").PadLeft(5) & " " & rdrBumon.Item("NM"), True)
            mintBumon_Max += 1
        Loop
        rdrBumon.Close()

    End Sub

#End Region

#Region " 選択 "

    '選択中のコード（画面表示用）
    Public Function fnc選択_Text() As String

        fnc選択_Text = ""
        For intI As Integer = 0 To mintBumon_Max - 1
            If mudtBUMON_SET(intI).blnBSEL Then
                fnc選択_Text = fnc選択_Text & mudtBUMON_SET(intI).intCd & " "
            End If
        Next

    End Function

    'OK：チェックを選択へ　キャンセル：チェックを選択に戻す
    Private Sub Frm部門選択_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing

        For intI As Integer = 0 To mintBumon_Max - 1
            If Me.DialogResult = DialogResult.OK Then
                mudtBUMON_SET(intI).blnBSEL = clb部門.GetItemChecked(intI)
            Else
                clb部門.SetItemChecked(intI, mudtBUMON_SET(intI).blnBSEL)
            End If
        Next

    End Sub

#End Region

End Class
