<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class COMJSV8_TransKeikaDlg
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
        Me.MessageLabel = New System.Windows.Forms.Label
        Me.CancelTransButton = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'MessageLabel
        '
        Me.MessageLabel.AutoSize = True
        Me.MessageLabel.Location = New System.Drawing.Point(12, 20)
        Me.MessageLabel.Name = "MessageLabel"
        Me.MessageLabel.TabIndex = 0
        Me.MessageLabel.Text = "翻訳中です。しばらくお待ちください。"
        '
        'CancelTransButton
        '
        Me.CancelTransButton.Location = New System.Drawing.Point(87, 56)
        Me.CancelTransButton.Name = "CancelTransButton"
        Me.CancelTransButton.Size = New System.Drawing.Size(75, 23)
        Me.CancelTransButton.TabIndex = 1
        Me.CancelTransButton.Text = "中止"
        Me.CancelTransButton.UseVisualStyleBackColor = True
        '
        'COMJSV8_TransKeikaDlg
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(250, 91)
        Me.Controls.Add(Me.MessageLabel)
        Me.Controls.Add(Me.CancelTransButton)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "COMJSV8_TransKeikaDlg"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "翻訳中"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents MessageLabel As System.Windows.Forms.Label
    Friend WithEvents CancelTransButton As System.Windows.Forms.Button
End Class
