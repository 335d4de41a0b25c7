Namespace Galvotix
''' <summary>
''' Install page: installs into the folder chosen on the settings page, then Finish starts the
''' installed launcher and ends the wizard.
''' </summary>
Public Class FormProcess

    Private Const BOOSTER_EXE_NAME As String = "booster.exe"

    Private installDir As String
    Private programGroup As String

    Private Sub FormProcess_Load(sender As Object, e As EventArgs) Handles Me.Load
        '画像設定
        PictureBox1.Image = gImageResourceTbl(gImageFileNames(0))
        ''言語リソースより文字をセットする
        lblMessage.Text = gTextResourceTbl(Common.TextColumnNames.messageProcess.ToString)
        btnFinish.Text = gTextResourceTbl(Common.TextColumnNames.finish1.ToString)
        Me.Text = gTextResourceTbl(Common.TextColumnNames.form1.ToString)

        ' Form1's Next skips the settings page, so a blank or unset value takes its default.
        installDir = If(String.IsNullOrWhiteSpace(Form1.installDir), DEFAULT_INSTALL_FOLDER, Form1.installDir)
        programGroup = If(String.IsNullOrWhiteSpace(Form1.programGroup), DEFAULT_PROGRAM_GROUP, Form1.programGroup)

        BackgroundWorker1.RunWorkerAsync()
    End Sub

    'インストール処理 (画面を止めないよう別スレッドで実行)
    Private Sub BackgroundWorker1_DoWork(sender As Object, e As ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        Try
            IO.Directory.CreateDirectory(installDir)
        Catch ex As Exception
        End Try
        BackgroundWorker1.ReportProgress(50)

        ' The bundled archives are extracted in this order; the bar moves from 50 to 80. A failure
        ' ends the install here and RunWorkerCompleted shows it.
        Dim archives = {"mt4new", "booster", "uninstallEx"}
        For i = 0 To archives.Length - 1
            Using zip = GetType(FormProcess).Assembly.GetManifestResourceStream(archives(i) & ".zip")
                Dim fastZip As New ICSharpCode.SharpZipLib.Zip.FastZip() With {.RestoreAttributesOnExtract = True, .RestoreDateTimeOnExtract = True, .CreateEmptyDirectories = True}
                fastZip.ExtractZip(zip, installDir, ICSharpCode.SharpZipLib.Zip.FastZip.Overwrite.Always, Nothing, "", "", True, True)
            End Using
            BackgroundWorker1.ReportProgress(50 + 30 * (i + 1) \ archives.Length)
        Next

        ' The same shortcut is made in the program group of the Start menu and on the desktop.
        Dim boosterPath = IO.Path.Combine(installDir, BOOSTER_EXE_NAME)
        Dim groupDir = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonPrograms), programGroup)
        Try
            IO.Directory.CreateDirectory(groupDir)
        Catch ex As Exception
        End Try
        Try
            For Each linkDir In {groupDir, Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory)}
                Dim shell = CreateObject("WScript.Shell")
                Dim sc = shell.CreateShortcut(IO.Path.Combine(linkDir, programGroup & ".lnk"))
                sc.TargetPath = boosterPath
                sc.Description = programGroup
                sc.IconLocation = boosterPath
                sc.WorkingDirectory = linkDir
                sc.Save()
            Next
        Catch ex As Exception
        End Try

        ' Writing under LocalMachine needs administrator rights; the entry is named after the group.
        Try
            Using key = Microsoft.Win32.Registry.LocalMachine.CreateSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall\" & programGroup)
                key.SetValue("DisplayName", programGroup)
                key.SetValue("InstallLocation", installDir)
                key.SetValue("DisplayIcon", boosterPath)
                key.SetValue("Publisher", My.Application.Info.CompanyName)
                key.SetValue("UninstallString", IO.Path.Combine(installDir, "uninstallEx.exe"))
                key.SetValue("DisplayVersion", My.Application.Info.Version.ToString)
                key.SetValue("ProgramGroup", programGroup)
            End Using
        Catch ex As Exception
        End Try
        BackgroundWorker1.ReportProgress(100)
    End Sub

    Private Sub BackgroundWorker1_ProgressChanged(sender As Object, e As ComponentModel.ProgressChangedEventArgs) Handles BackgroundWorker1.ProgressChanged
        ProgressBar1.Value = e.ProgressPercentage
    End Sub

    Private Sub BackgroundWorker1_RunWorkerCompleted(sender As Object, e As ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted
        If e.Error IsNot Nothing Then
            MessageBox.Show(e.Error.Message, "error", MessageBoxButtons.OK, MessageBoxIcon.Hand)
            Close()
            Return
        End If
        lblMessage.Text = gTextResourceTbl(Common.TextColumnNames.messageComplete.ToString)
        btnFinish.Enabled = True
    End Sub

    '完了ボタン: 起動に失敗しても画面は閉じる
    Private Sub btnFinish_Click(sender As Object, e As EventArgs) Handles btnFinish.Click
        Try
            Process.Start(IO.Path.Combine(installDir, BOOSTER_EXE_NAME))
        Catch ex As Exception
        End Try
        Close()
    End Sub

End Class
End Namespace
