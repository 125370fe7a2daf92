''' <summary>
''' Modal dialog for the CSV output folder and the flag to start from the last-used folder. It loads
''' both from the global settings values when built. Only the OK click copies them back, into the
''' globals and the gobjCommDB settings structure that clsCommDB.psb共通終了 serializes to the settings
''' file. Cancel closes without writing anything.
''' </summary>
Public Class FrmSK5003_設定
    Inherits Form

    Private txtCSV_WRITE_PATH As New TextBox With {.Bounds = New Rectangle(10, 32, 460, 24)}
    Private chkCSV_WRITE_Last As New CheckBox With {.Text = "前回のフォルダから開始する", .Location = New Point(10, 64), .AutoSize = True}
    ''' <summary>
    ''' DialogResult OK makes the button close the dialog after btnOK_Click has run.
    ''' </summary>
    Private WithEvents btnOK As New Button With {.Text = "OK", .Bounds = New Rectangle(290, 100, 85, 28), .DialogResult = DialogResult.OK}
    Private btnCancel As New Button With {.Text = "キャンセル", .Bounds = New Rectangle(385, 100, 85, 28), .DialogResult = DialogResult.Cancel}

#Region " 初期化 "

    Public Sub New()

        Me.Text = gstrPGMID & " 設定"
        Me.ClientSize = New Size(480, 138)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterParent
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.Controls.AddRange({New Label With {.Text = "ＣＳＶ書出しフォルダ:", .Location = New Point(10, 10), .AutoSize = True},
                              txtCSV_WRITE_PATH, chkCSV_WRITE_Last, btnOK, btnCancel})
        Me.AcceptButton = btnOK
        Me.CancelButton = btnCancel

        '現在の設定
        txtCSV_WRITE_PATH.Text = gstrIniCSV_WRITE_PATH
        chkCSV_WRITE_Last.Checked = (gintIniCSV_WRITE_Last = 1)

    End Sub

#End Region

#Region " OK "

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click

        gstrIniCSV_WRITE_PATH = txtCSV_WRITE_PATH.Text
        gintIniCSV_WRITE_Last = If(chkCSV_WRITE_Last.Checked, 1, 0)
        ' Xml初期設定 is a field, so this With writes into the stored structure, not into a copy; the
        ' flag is saved as the text "1" or "0".
        With gobjCommDB.Xml初期設定
            .XmlCSV_WRITE_PATH = gstrIniCSV_WRITE_PATH
            .XmlCSV_WRITE_Last = Format(gintIniCSV_WRITE_Last, "0")
        End With

    End Sub

#End Region

End Class
