<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConfig
    Inherits System.Windows.Forms.Form

    'Form はコンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.chkAtari = New System.Windows.Forms.CheckBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.radFullScreen = New System.Windows.Forms.RadioButton
        Me.radWindow = New System.Windows.Forms.RadioButton
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.cboBomb = New System.Windows.Forms.ComboBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.cboLaser = New System.Windows.Forms.ComboBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.cboShot = New System.Windows.Forms.ComboBox
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'chkAtari
        '
        Me.chkAtari.AutoSize = True
        Me.chkAtari.Location = New System.Drawing.Point(28, 23)
        Me.chkAtari.Name = "chkAtari"
        Me.chkAtari.Size = New System.Drawing.Size(110, 16)
        Me.chkAtari.TabIndex = 0
        Me.chkAtari.Text = "当たり判定を表示"
        Me.chkAtari.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.radFullScreen)
        Me.GroupBox1.Controls.Add(Me.radWindow)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 91)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(126, 96)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        '
        'radFullScreen
        '
        Me.radFullScreen.AutoSize = True
        Me.radFullScreen.Location = New System.Drawing.Point(17, 66)
        Me.radFullScreen.Name = "radFullScreen"
        Me.radFullScreen.Size = New System.Drawing.Size(84, 16)
        Me.radFullScreen.TabIndex = 1
        Me.radFullScreen.TabStop = True
        Me.radFullScreen.Text = "フルスクリーン"
        Me.radFullScreen.UseVisualStyleBackColor = True
        '
        'radWindow
        '
        Me.radWindow.AutoSize = True
        Me.radWindow.Location = New System.Drawing.Point(17, 29)
        Me.radWindow.Name = "radWindow"
        Me.radWindow.Size = New System.Drawing.Size(66, 16)
        Me.radWindow.TabIndex = 0
        Me.radWindow.TabStop = True
        Me.radWindow.Text = "ウィンドウ"
        Me.radWindow.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.cboBomb)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.cboLaser)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Controls.Add(Me.cboShot)
        Me.GroupBox2.Location = New System.Drawing.Point(149, 12)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(121, 175)
        Me.GroupBox2.TabIndex = 2
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "キーコンフィグ"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(6, 126)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(25, 12)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "ボム"
        '
        'cboBomb
        '
        Me.cboBomb.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboBomb.FormattingEnabled = True
        Me.cboBomb.Location = New System.Drawing.Point(6, 144)
        Me.cboBomb.Name = "cboBomb"
        Me.cboBomb.Size = New System.Drawing.Size(101, 20)
        Me.cboBomb.TabIndex = 4
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 75)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(44, 12)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "レーザー"
        '
        'cboLaser
        '
        Me.cboLaser.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboLaser.FormattingEnabled = True
        Me.cboLaser.Location = New System.Drawing.Point(6, 93)
        Me.cboLaser.Name = "cboLaser"
        Me.cboLaser.Size = New System.Drawing.Size(101, 20)
        Me.cboLaser.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 27)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(36, 12)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "ショット"
        '
        'cboShot
        '
        Me.cboShot.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboShot.FormattingEnabled = True
        Me.cboShot.Location = New System.Drawing.Point(6, 45)
        Me.cboShot.Name = "cboShot"
        Me.cboShot.Size = New System.Drawing.Size(101, 20)
        Me.cboShot.TabIndex = 0
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(105, 197)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 3
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(195, 197)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 4
        Me.btnCancel.Text = "キャンセル"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'frmConfig
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(284, 232)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.chkAtari)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmConfig"
        Me.Text = "コンフィグ"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents chkAtari As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents radFullScreen As System.Windows.Forms.RadioButton
    Friend WithEvents radWindow As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cboBomb As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cboLaser As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cboShot As System.Windows.Forms.ComboBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class
