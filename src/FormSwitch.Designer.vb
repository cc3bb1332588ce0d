<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormSwitch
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
        Me.radioSwitchInput = New System.Windows.Forms.RadioButton()
        Me.radioSwitchPreview = New System.Windows.Forms.RadioButton()
        Me.SuspendLayout()
        '
        'radioSwitchInput
        '
        Me.radioSwitchInput.Appearance = System.Windows.Forms.Appearance.Button
        Me.radioSwitchInput.Checked = True
        Me.radioSwitchInput.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.radioSwitchInput.Location = New System.Drawing.Point(1, 0)
        Me.radioSwitchInput.Name = "radioSwitchInput"
        Me.radioSwitchInput.Size = New System.Drawing.Size(135, 31)
        Me.radioSwitchInput.TabIndex = 0
        Me.radioSwitchInput.TabStop = True
        Me.radioSwitchInput.Text = "図面入力画面"
        Me.radioSwitchInput.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.radioSwitchInput.UseVisualStyleBackColor = True
        '
        'radioSwitchPreview
        '
        Me.radioSwitchPreview.Appearance = System.Windows.Forms.Appearance.Button
        Me.radioSwitchPreview.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.radioSwitchPreview.Location = New System.Drawing.Point(142, 0)
        Me.radioSwitchPreview.Name = "radioSwitchPreview"
        Me.radioSwitchPreview.Size = New System.Drawing.Size(135, 31)
        Me.radioSwitchPreview.TabIndex = 1
        Me.radioSwitchPreview.Text = "印刷レイアウト画面"
        Me.radioSwitchPreview.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.radioSwitchPreview.UseVisualStyleBackColor = True
        '
        'FormSwitch
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(501, 40)
        Me.ControlBox = False
        Me.Controls.Add(Me.radioSwitchInput)
        Me.Controls.Add(Me.radioSwitchPreview)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Location = New System.Drawing.Point(10000, 10000)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormSwitch"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.ResumeLayout(False)

    End Sub

    Private WithEvents radioSwitchInput As RadioButton
    Private WithEvents radioSwitchPreview As RadioButton
End Class
