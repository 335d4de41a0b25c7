' Wizard page that collects an install folder and a program group name. On load it sets its image,
' default values and every caption from the shared image and text tables. Browse replaces the
' folder text only when the dialog is confirmed. Next stores both trimmed values on Form1 and
' opens FormProcess. Prev opens a new Form1; both moves place the new form at this form's bounds
' and then close this one.
Namespace Galvotix
Public Class FormConfig

    Private Sub FormConfig_Load(sender As Object, e As EventArgs) Handles Me.Load
        'ダブルクリックでウィンドウサイズが変わらないようにする
        Me.MaximizeBox = Not Me.MaximizeBox
        Me.MinimizeBox = Not Me.MinimizeBox

        '画像設定
        PictureBox1.Image = gImageResourceTbl.Item(gImageFileNames(0))
        '初期表示値
        txtInstallDir.Text = DEFAULT_INSTALL_FOLDER
        txtProgramGroup.Text = DEFAULT_PROGRAM_GROUP

        ''言語リソースより文字をセットする
        btnPrev.Text = gTextResourceTbl.Item(Common.TextColumnNames.prev1.ToString)
        btnNext.Text = gTextResourceTbl.Item(Common.TextColumnNames.next1.ToString)
        btnCancel.Text = gTextResourceTbl.Item(Common.TextColumnNames.cancel1.ToString)
        lblSelectFolder.Text = gTextResourceTbl.Item(Common.TextColumnNames.selectFolder.ToString)
        lblMessage2.Text = gTextResourceTbl.Item(Common.TextColumnNames.messageConfig.ToString)
        lblInstallFolder.Text = gTextResourceTbl.Item(Common.TextColumnNames.installFolder1.ToString)
        lblProgramGroup.Text = gTextResourceTbl.Item(Common.TextColumnNames.programGroup1.ToString)
        btnRef.Text = gTextResourceTbl.Item(Common.TextColumnNames.browse.ToString)
        lblMessage1.Text = gTextResourceTbl.Item(Common.TextColumnNames.message.ToString)

        Me.Text = gTextResourceTbl.Item(Common.TextColumnNames.form1.ToString)
    End Sub

    'フォルダー選択画面
    Private Sub btnRef_Click(sender As Object, e As EventArgs) Handles btnRef.Click
        FolderBrowserDialog1.Description = gTextResourceTbl.Item(Common.TextColumnNames.installFolder2.ToString)
        FolderBrowserDialog1.RootFolder = System.Environment.SpecialFolder.MyComputer
        FolderBrowserDialog1.SelectedPath = "C:\Program Files (x86)"
        FolderBrowserDialog1.ShowNewFolderButton = True


        If FolderBrowserDialog1.ShowDialog(Me) = DialogResult.OK Then
            txtInstallDir.Text = FolderBrowserDialog1.SelectedPath
        End If

    End Sub


    '戻る
    Private Sub btnPrev_Click(sender As Object, e As EventArgs) Handles btnPrev.Click
        Dim frm = New Form1
        frm.Show()
        ' SetBounds runs after Show, so the previous page appears exactly where this one was.
        frm.SetBounds(Me.Left, Me.Top, Me.Width, Me.Height)
        Me.Close()
    End Sub

    '次へ
    Private Sub btnNext_Click(sender As Object, e As EventArgs) Handles btnNext.Click
        ' Both values are stored before FormProcess is created and shown.
        Form1.installDir = txtInstallDir.Text.Trim
        Form1.programGroup = txtProgramGroup.Text.Trim

        Dim FormProcess = New FormProcess
        FormProcess.Show()
        FormProcess.SetBounds(Me.Left, Me.Top, Me.Width, Me.Height)
        Me.Close()
    End Sub

    'キャンセル
    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        ' Closing here keeps neither entered value.
        Me.Close()
    End Sub


End Class
End Namespace
