Imports System.Data.OracleClient

''' <summary>
''' 選択リスト（店舗・部門）の共通部分：コード・名称のチェックリストと OK・キャンセル
''' </summary>
Public Class Frm選択
    Inherits Form

    ''' <summary>
    ''' These are parallel lists: entry i of mintCd, mblnSEL and the check list all describe one
    ''' row. mblnSEL holds the committed selection, while the check list holds the pending one.
    ''' </summary>
    Protected mintCd As New List(Of Integer)                    'コード
    Protected mblnSEL As New List(Of Boolean)                   '選択

    Private clb一覧 As New CheckedListBox With {.Bounds = New Rectangle(10, 10, 300, 340), .CheckOnClick = True}
    Private btnOK As New Button With {.Text = "OK", .Bounds = New Rectangle(130, 360, 85, 28), .DialogResult = DialogResult.OK}
    Private btnCancel As New Button With {.Text = "キャンセル", .Bounds = New Rectangle(225, 360, 85, 28), .DialogResult = DialogResult.Cancel}

#Region " 初期化 "

    Public Sub New(ByVal strTitle As String)

        Me.Text = strTitle
        Me.ClientSize = New Size(320, 398)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterParent
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.Controls.AddRange({clb一覧, btnOK, btnCancel})
        Me.AcceptButton = btnOK
        Me.CancelButton = btnCancel

    End Sub

    ''' <summary>
    ''' 一覧（CD, NM）を読み、全て選択にする（パラメータは 名前, 値, …）
    ''' </summary>
    Protected Sub sub一覧_Set(ByVal cnnMate As OracleConnection, ByVal strSQL As String, ByVal ParamArray objPara() As Object)

        Dim rdrList As OracleDataReader

        ' Clearing first makes a reload replace the list instead of appending to it.
        mintCd.Clear()
        mblnSEL.Clear()
        clb一覧.Items.Clear()
        ' Parameters are name, value pairs; query errors are not caught here and reach the caller.
        rdrList = gobjCommDB.pfcSQL_Command(cnnMate, strSQL, objPara).ExecuteReader()
        Do While rdrList.Read()
            mintCd.Add(rdrList.Item("CD"))
            mblnSEL.Add(True)
            ' The code is right-aligned to 5 characters, so code 7 with name X shows as "    7 X".
            clb一覧.Items.Add(Format(rdrList.Item("CD"), "0").PadLeft(5) & " " & rdrList.Item("NM"), True)
        Loop
        rdrList.Close()
        ' Each subclass copies the new list into its own structure array.
        sub選択_Copy()

    End Sub

#End Region

#Region " 選択 "

    '選択を各画面の構造体へ
    Protected Overridable Sub sub選択_Copy()
    End Sub

    '選択中のコード（画面表示用）
    Public Function fnc選択_Text() As String

        ' The index-aware Where keeps codes whose flag is set, so codes 1, 2, 3 with flags on,
        ' off, on give "1 3".
        Return String.Join(" ", mintCd.Where(Function(intCd, intI) mblnSEL(intI)))

    End Function

    'OK：チェックを選択へ　キャンセル：チェックを選択に戻す
    Private Sub Frm選択_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing

        ' OK commits the checks. Any other close (Cancel, Esc or the close box) puts the boxes
        ' back to the committed flags, so the next ShowDialog starts from them.
        For intI As Integer = 0 To mintCd.Count - 1
            If Me.DialogResult = DialogResult.OK Then
                mblnSEL(intI) = clb一覧.GetItemChecked(intI)
            Else
                clb一覧.SetItemChecked(intI, mblnSEL(intI))
            End If
        Next
        sub選択_Copy()

    End Sub

#End Region

End Class
