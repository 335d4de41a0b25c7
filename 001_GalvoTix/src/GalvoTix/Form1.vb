' Startup form of the installer. On load it fills the global text and image tables through
' Common.SetupResource, then takes its logo, license text, message, captions and title from those
' tables. Config and Next each open another form at this form's position and size, then close this
' one.
Option Explicit On

Namespace Galvotix
Public Class Form1
    Public installDir As String
    Public programGroup As String

    '初期起動時の処理
    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        'resourceをメモリーに展開し、その結果をメンバーに入れる
        Dim cmn As New Common
        ' Every later lookup reads the globals that SetupResource fills, so it must run first. The
        ' failure branch still reads the err entry from gTextResourceTbl.
        If cmn.SetupResource = False Then
            MessageBox.Show(gTextResourceTbl(Common.TextColumnNames.err.ToString()), "error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Close()
            ' Close does not end the Load handler, so Return stops the lookups from running
            ' against tables that failed to load.
            Return
        End If
        '最大化ボタンを無効にする
        Me.MaximizeBox = Not Me.MaximizeBox
        '最小化ボタンを無効にする
        Me.MinimizeBox = Not Me.MinimizeBox

        ' The logo is the image stored under the first name in gImageFileNames.
        PictureBox1.Image = gImageResourceTbl(gImageFileNames(0))
        ' Each key is the enum member's name as a string, so the table's keys must match the
        ' TextColumnNames names exactly.
        txtLicense.Text = gTextResourceTbl(Common.TextColumnNames.License.ToString)

        lblMessage1.Text = gTextResourceTbl(Common.TextColumnNames.message.ToString)

        '設定ボタン
        btnConfig.Text = gTextResourceTbl(Common.TextColumnNames.config1.ToString)

        '次へボタン
        btnNext.Text = gTextResourceTbl(Common.TextColumnNames.next1.ToString)

        'キャンセルボタン
        btnCancel.Text = gTextResourceTbl(Common.TextColumnNames.cancel1.ToString)

        'リストラベル
        LinkLabel1.Text = gTextResourceTbl(Common.TextColumnNames.linkLabel1.ToString)

        'フォームの名前をresourceから取得する
        Me.Text = gTextResourceTbl(Common.TextColumnNames.form1.ToString)

    End Sub

    'link labelクリック時の処理
    Private Sub LinkLabel1_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked

        'visitedステータス
        LinkLabel1.LinkVisited = True
        'リンク先起動
        System.Diagnostics.Process.Start("https://www.metaquotes.net/en/legal/policies")

    End Sub

    '設定ボタンクリック時の処理
    Private Sub btnConfig_Click(sender As Object, e As EventArgs) Handles btnConfig.Click
        ' The new form is shown first, then moved onto this form's bounds, so the hand-off looks
        ' like one window.
        Dim FormConfig As New FormConfig
        'formtwoを表示
        FormConfig.Show()
        'そのフォームが現在のフォームと同じ位置に来るように
        FormConfig.SetBounds(Left, Top, Width, Height)

        ' フォームを閉じる
        Close()
    End Sub

    '次へボタンクリック時の処理
    Private Sub btnNext_Click(sender As Object, e As EventArgs) Handles btnNext.Click

        Dim FormProcess As New FormProcess
        'formtwoを表示
        FormProcess.Show()
        'そのフォームが現在のフォームと同じ位置に来るように
        FormProcess.SetBounds(Left, Top, Width, Height)
        ' フォームを閉じる
        Close()

    End Sub

    '終了ボタンクリック時の処理
    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click

        ' Closes this form without opening any other.
        Close()

    End Sub

End Class
End Namespace
