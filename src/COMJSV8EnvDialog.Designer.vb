<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class COMJSV8EnvDialog
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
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

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.CreateBookCheckBox = New System.Windows.Forms.CheckBox
        Me.DisplayAlertCheckBox = New System.Windows.Forms.CheckBox
        Me.SelToClipboardCheckBox = New System.Windows.Forms.CheckBox
        Me.DisplayCompleteMessageCheckBox = New System.Windows.Forms.CheckBox
        Me.SJISFontLabel = New System.Windows.Forms.Label
        Me.SJISFontComboBox = New System.Windows.Forms.ComboBox
        Me.EnglishFontLabel = New System.Windows.Forms.Label
        Me.EnglishFontComboBox = New System.Windows.Forms.ComboBox
        Me.GBFontLabel = New System.Windows.Forms.Label
        Me.GBFontComboBox = New System.Windows.Forms.ComboBox
        Me.BIG5FontLabel = New System.Windows.Forms.Label
        Me.BIG5FontComboBox = New System.Windows.Forms.ComboBox
        Me.KoreanFontLabel = New System.Windows.Forms.Label
        Me.KoreanFontComboBox = New System.Windows.Forms.ComboBox
        Me.OK_Button = New System.Windows.Forms.Button
        Me.Cancel_Button = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'CreateBookCheckBox
        '
        Me.CreateBookCheckBox.AutoSize = True
        Me.CreateBookCheckBox.Location = New System.Drawing.Point(12, 12)
        Me.CreateBookCheckBox.Name = "CreateBookCheckBox"
        Me.CreateBookCheckBox.TabIndex = 0
        Me.CreateBookCheckBox.Text = "新しいブックに翻訳する"
        Me.CreateBookCheckBox.UseVisualStyleBackColor = True
        '
        'DisplayAlertCheckBox
        '
        Me.DisplayAlertCheckBox.AutoSize = True
        Me.DisplayAlertCheckBox.Location = New System.Drawing.Point(12, 34)
        Me.DisplayAlertCheckBox.Name = "DisplayAlertCheckBox"
        Me.DisplayAlertCheckBox.TabIndex = 1
        Me.DisplayAlertCheckBox.Text = "翻訳前に確認する"
        Me.DisplayAlertCheckBox.UseVisualStyleBackColor = True
        '
        'SelToClipboardCheckBox
        '
        Me.SelToClipboardCheckBox.AutoSize = True
        Me.SelToClipboardCheckBox.Location = New System.Drawing.Point(12, 56)
        Me.SelToClipboardCheckBox.Name = "SelToClipboardCheckBox"
        Me.SelToClipboardCheckBox.TabIndex = 2
        Me.SelToClipboardCheckBox.Text = "範囲翻訳の結果をクリップボードに出力する"
        Me.SelToClipboardCheckBox.UseVisualStyleBackColor = True
        '
        'DisplayCompleteMessageCheckBox
        '
        Me.DisplayCompleteMessageCheckBox.AutoSize = True
        Me.DisplayCompleteMessageCheckBox.Location = New System.Drawing.Point(12, 78)
        Me.DisplayCompleteMessageCheckBox.Name = "DisplayCompleteMessageCheckBox"
        Me.DisplayCompleteMessageCheckBox.TabIndex = 3
        Me.DisplayCompleteMessageCheckBox.Text = "範囲翻訳の完了メッセージを表示する"
        Me.DisplayCompleteMessageCheckBox.UseVisualStyleBackColor = True
        '
        'SJISFontLabel
        '
        Me.SJISFontLabel.AutoSize = True
        Me.SJISFontLabel.Location = New System.Drawing.Point(12, 116)
        Me.SJISFontLabel.Name = "SJISFontLabel"
        Me.SJISFontLabel.TabIndex = 4
        Me.SJISFontLabel.Text = "日本語フォント"
        '
        'SJISFontComboBox
        '
        Me.SJISFontComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDown
        Me.SJISFontComboBox.FormattingEnabled = True
        Me.SJISFontComboBox.Location = New System.Drawing.Point(160, 112)
        Me.SJISFontComboBox.Name = "SJISFontComboBox"
        Me.SJISFontComboBox.Size = New System.Drawing.Size(200, 20)
        Me.SJISFontComboBox.TabIndex = 5
        '
        'EnglishFontLabel
        '
        Me.EnglishFontLabel.AutoSize = True
        Me.EnglishFontLabel.Location = New System.Drawing.Point(12, 144)
        Me.EnglishFontLabel.Name = "EnglishFontLabel"
        Me.EnglishFontLabel.TabIndex = 6
        Me.EnglishFontLabel.Text = "英語フォント"
        '
        'EnglishFontComboBox
        '
        Me.EnglishFontComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDown
        Me.EnglishFontComboBox.FormattingEnabled = True
        Me.EnglishFontComboBox.Location = New System.Drawing.Point(160, 140)
        Me.EnglishFontComboBox.Name = "EnglishFontComboBox"
        Me.EnglishFontComboBox.Size = New System.Drawing.Size(200, 20)
        Me.EnglishFontComboBox.TabIndex = 7
        '
        'GBFontLabel
        '
        Me.GBFontLabel.AutoSize = True
        Me.GBFontLabel.Location = New System.Drawing.Point(12, 172)
        Me.GBFontLabel.Name = "GBFontLabel"
        Me.GBFontLabel.TabIndex = 8
        Me.GBFontLabel.Text = "中国語(簡体字)フォント"
        '
        'GBFontComboBox
        '
        Me.GBFontComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDown
        Me.GBFontComboBox.FormattingEnabled = True
        Me.GBFontComboBox.Location = New System.Drawing.Point(160, 168)
        Me.GBFontComboBox.Name = "GBFontComboBox"
        Me.GBFontComboBox.Size = New System.Drawing.Size(200, 20)
        Me.GBFontComboBox.TabIndex = 9
        '
        'BIG5FontLabel
        '
        Me.BIG5FontLabel.AutoSize = True
        Me.BIG5FontLabel.Location = New System.Drawing.Point(12, 200)
        Me.BIG5FontLabel.Name = "BIG5FontLabel"
        Me.BIG5FontLabel.TabIndex = 10
        Me.BIG5FontLabel.Text = "中国語(繁体字)フォント"
        '
        'BIG5FontComboBox
        '
        Me.BIG5FontComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDown
        Me.BIG5FontComboBox.FormattingEnabled = True
        Me.BIG5FontComboBox.Location = New System.Drawing.Point(160, 196)
        Me.BIG5FontComboBox.Name = "BIG5FontComboBox"
        Me.BIG5FontComboBox.Size = New System.Drawing.Size(200, 20)
        Me.BIG5FontComboBox.TabIndex = 11
        '
        'KoreanFontLabel
        '
        Me.KoreanFontLabel.AutoSize = True
        Me.KoreanFontLabel.Location = New System.Drawing.Point(12, 228)
        Me.KoreanFontLabel.Name = "KoreanFontLabel"
        Me.KoreanFontLabel.TabIndex = 12
        Me.KoreanFontLabel.Text = "韓国語フォント"
        '
        'KoreanFontComboBox
        '
        Me.KoreanFontComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDown
        Me.KoreanFontComboBox.FormattingEnabled = True
        Me.KoreanFontComboBox.Location = New System.Drawing.Point(160, 224)
        Me.KoreanFontComboBox.Name = "KoreanFontComboBox"
        Me.KoreanFontComboBox.Size = New System.Drawing.Size(200, 20)
        Me.KoreanFontComboBox.TabIndex = 13
        '
        'OK_Button
        '
        Me.OK_Button.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.OK_Button.Location = New System.Drawing.Point(204, 258)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(75, 23)
        Me.OK_Button.TabIndex = 14
        Me.OK_Button.Text = "OK"
        Me.OK_Button.UseVisualStyleBackColor = True
        '
        'Cancel_Button
        '
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(285, 258)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(75, 23)
        Me.Cancel_Button.TabIndex = 15
        Me.Cancel_Button.Text = "キャンセル"
        Me.Cancel_Button.UseVisualStyleBackColor = True
        '
        'COMJSV8EnvDialog
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(372, 293)
        Me.Controls.Add(Me.CreateBookCheckBox)
        Me.Controls.Add(Me.DisplayAlertCheckBox)
        Me.Controls.Add(Me.SelToClipboardCheckBox)
        Me.Controls.Add(Me.DisplayCompleteMessageCheckBox)
        Me.Controls.Add(Me.SJISFontLabel)
        Me.Controls.Add(Me.SJISFontComboBox)
        Me.Controls.Add(Me.EnglishFontLabel)
        Me.Controls.Add(Me.EnglishFontComboBox)
        Me.Controls.Add(Me.GBFontLabel)
        Me.Controls.Add(Me.GBFontComboBox)
        Me.Controls.Add(Me.BIG5FontLabel)
        Me.Controls.Add(Me.BIG5FontComboBox)
        Me.Controls.Add(Me.KoreanFontLabel)
        Me.Controls.Add(Me.KoreanFontComboBox)
        Me.Controls.Add(Me.OK_Button)
        Me.Controls.Add(Me.Cancel_Button)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "COMJSV8EnvDialog"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "環境設定"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents CreateBookCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents DisplayAlertCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents SelToClipboardCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents DisplayCompleteMessageCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents SJISFontLabel As System.Windows.Forms.Label
    Friend WithEvents SJISFontComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents EnglishFontLabel As System.Windows.Forms.Label
    Friend WithEvents EnglishFontComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents GBFontLabel As System.Windows.Forms.Label
    Friend WithEvents GBFontComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents BIG5FontLabel As System.Windows.Forms.Label
    Friend WithEvents BIG5FontComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents KoreanFontLabel As System.Windows.Forms.Label
    Friend WithEvents KoreanFontComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
End Class
