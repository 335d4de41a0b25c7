Namespace Galvotix
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FormConfig
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormConfig))
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnPrev = New System.Windows.Forms.Button()
        Me.btnNext = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.lblCompany = New System.Windows.Forms.Label()
        Me.lblSelectFolder = New System.Windows.Forms.Label()
        Me.lblInstallFolder = New System.Windows.Forms.Label()
        Me.lblProgramGroup = New System.Windows.Forms.Label()
        Me.lblMessage2 = New System.Windows.Forms.Label()
        Me.txtInstallDir = New System.Windows.Forms.TextBox()
        Me.txtProgramGroup = New System.Windows.Forms.TextBox()
        Me.btnRef = New System.Windows.Forms.Button()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.lblMessage1 = New System.Windows.Forms.Label()
        Me.Panel1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(418, 363)
        Me.btnCancel.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(78, 27)
        Me.btnCancel.TabIndex = 20
        Me.btnCancel.Text = "キャンセル"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnPrev
        '
        Me.btnPrev.Location = New System.Drawing.Point(247, 363)
        Me.btnPrev.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.btnPrev.Name = "btnPrev"
        Me.btnPrev.Size = New System.Drawing.Size(78, 27)
        Me.btnPrev.TabIndex = 19
        Me.btnPrev.Text = "戻る"
        Me.btnPrev.UseVisualStyleBackColor = True
        '
        'btnNext
        '
        Me.btnNext.Location = New System.Drawing.Point(326, 363)
        Me.btnNext.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.btnNext.Name = "btnNext"
        Me.btnNext.Size = New System.Drawing.Size(78, 27)
        Me.btnNext.TabIndex = 18
        Me.btnNext.Text = "次へ"
        Me.btnNext.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Controls.Add(Me.PictureBox1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(518, 58)
        Me.Panel1.TabIndex = 21
        '
        'PictureBox1
        '
        Me.PictureBox1.Location = New System.Drawing.Point(1, -1)
        Me.PictureBox1.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(292, 57)
        Me.PictureBox1.TabIndex = 2
        Me.PictureBox1.TabStop = False
        '
        'lblCompany
        '
        Me.lblCompany.AutoSize = True
        Me.lblCompany.Font = New System.Drawing.Font("MS UI Gothic", 8.307693!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblCompany.Location = New System.Drawing.Point(6, 341)
        Me.lblCompany.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblCompany.Name = "lblCompany"
        Me.lblCompany.Size = New System.Drawing.Size(214, 12)
        Me.lblCompany.TabIndex = 22
        Me.lblCompany.Text = "       GalvoTix Holding Company Limited"
        '
        'lblSelectFolder
        '
        Me.lblSelectFolder.AutoSize = True
        Me.lblSelectFolder.Font = New System.Drawing.Font("MS UI Gothic", 8.307693!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblSelectFolder.Location = New System.Drawing.Point(18, 79)
        Me.lblSelectFolder.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblSelectFolder.Name = "lblSelectFolder"
        Me.lblSelectFolder.Size = New System.Drawing.Size(69, 12)
        Me.lblSelectFolder.TabIndex = 24
        Me.lblSelectFolder.Text = "SelectFolder"
        '
        'lblInstallFolder
        '
        Me.lblInstallFolder.AutoSize = True
        Me.lblInstallFolder.Font = New System.Drawing.Font("MS UI Gothic", 8.307693!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblInstallFolder.Location = New System.Drawing.Point(49, 135)
        Me.lblInstallFolder.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblInstallFolder.Name = "lblInstallFolder"
        Me.lblInstallFolder.Size = New System.Drawing.Size(101, 12)
        Me.lblInstallFolder.TabIndex = 25
        Me.lblInstallFolder.Text = "インストールフォルダ："
        '
        'lblProgramGroup
        '
        Me.lblProgramGroup.AutoSize = True
        Me.lblProgramGroup.Font = New System.Drawing.Font("MS UI Gothic", 8.307693!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblProgramGroup.Location = New System.Drawing.Point(49, 206)
        Me.lblProgramGroup.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblProgramGroup.Name = "lblProgramGroup"
        Me.lblProgramGroup.Size = New System.Drawing.Size(94, 12)
        Me.lblProgramGroup.TabIndex = 26
        Me.lblProgramGroup.Text = "プログラムグループ："
        '
        'lblMessage2
        '
        Me.lblMessage2.AutoSize = True
        Me.lblMessage2.Font = New System.Drawing.Font("MS UI Gothic", 8.307693!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblMessage2.Location = New System.Drawing.Point(23, 175)
        Me.lblMessage2.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblMessage2.Name = "lblMessage2"
        Me.lblMessage2.Size = New System.Drawing.Size(56, 12)
        Me.lblMessage2.TabIndex = 27
        Me.lblMessage2.Text = "Message2"
        '
        'txtInstallDir
        '
        Me.txtInstallDir.Location = New System.Drawing.Point(150, 131)
        Me.txtInstallDir.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.txtInstallDir.Name = "txtInstallDir"
        Me.txtInstallDir.Size = New System.Drawing.Size(264, 19)
        Me.txtInstallDir.TabIndex = 29
        '
        'txtProgramGroup
        '
        Me.txtProgramGroup.Location = New System.Drawing.Point(150, 202)
        Me.txtProgramGroup.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.txtProgramGroup.Name = "txtProgramGroup"
        Me.txtProgramGroup.Size = New System.Drawing.Size(264, 19)
        Me.txtProgramGroup.TabIndex = 30
        '
        'btnRef
        '
        Me.btnRef.Location = New System.Drawing.Point(418, 127)
        Me.btnRef.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.btnRef.Name = "btnRef"
        Me.btnRef.Size = New System.Drawing.Size(78, 27)
        Me.btnRef.TabIndex = 31
        Me.btnRef.Text = "参照..."
        Me.btnRef.UseVisualStyleBackColor = True
        '
        'lblMessage1
        '
        Me.lblMessage1.AutoSize = True
        Me.lblMessage1.Font = New System.Drawing.Font("MS UI Gothic", 8.307693!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblMessage1.Location = New System.Drawing.Point(23, 304)
        Me.lblMessage1.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblMessage1.Name = "lblMessage1"
        Me.lblMessage1.Size = New System.Drawing.Size(56, 12)
        Me.lblMessage1.TabIndex = 32
        Me.lblMessage1.Text = "Message1"
        '
        'FormConfig
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(518, 396)
        Me.Controls.Add(Me.lblMessage1)
        Me.Controls.Add(Me.btnRef)
        Me.Controls.Add(Me.txtProgramGroup)
        Me.Controls.Add(Me.txtInstallDir)
        Me.Controls.Add(Me.lblMessage2)
        Me.Controls.Add(Me.lblProgramGroup)
        Me.Controls.Add(Me.lblInstallFolder)
        Me.Controls.Add(Me.lblSelectFolder)
        Me.Controls.Add(Me.lblCompany)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnPrev)
        Me.Controls.Add(Me.btnNext)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.Name = "FormConfig"
        Me.Text = "GalvoTix MetTrader 4 セットアップ (32ビット)"
        Me.Panel1.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents btnCancel As Button
    Friend WithEvents btnPrev As Button
    Friend WithEvents btnNext As Button
    Friend WithEvents Panel1 As Panel
    Friend WithEvents PictureBox1 As PictureBox
    Friend WithEvents lblCompany As Label
    Friend WithEvents lblSelectFolder As Label
    Friend WithEvents lblInstallFolder As Label
    Friend WithEvents lblProgramGroup As Label
    Friend WithEvents lblMessage2 As Label
    Friend WithEvents txtInstallDir As TextBox
    Friend WithEvents txtProgramGroup As TextBox
    Friend WithEvents btnRef As Button
    Friend WithEvents FolderBrowserDialog1 As FolderBrowserDialog
    Friend WithEvents lblMessage1 As Label
End Class
End Namespace
