<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormDialogPrinterSetting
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
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cboPrinter = New System.Windows.Forms.ComboBox()
        Me.lblPrinter = New System.Windows.Forms.Label()
        Me.lblSize = New System.Windows.Forms.Label()
        Me.cboSize = New System.Windows.Forms.ComboBox()
        Me.lblOrientation = New System.Windows.Forms.Label()
        Me.optLand = New System.Windows.Forms.RadioButton()
        Me.optPort = New System.Windows.Forms.RadioButton()
        Me.pd = New System.Drawing.Printing.PrintDocument()
        Me.SuspendLayout()
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(194, 200)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(70, 25)
        Me.cmdOK.TabIndex = 3
        Me.cmdOK.Text = "OK"
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(267, 200)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(70, 25)
        Me.cmdCancel.TabIndex = 4
        Me.cmdCancel.Text = "ｷｬﾝｾﾙ"
        '
        'cboPrinter
        '
        Me.cboPrinter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPrinter.FormattingEnabled = True
        Me.cboPrinter.Location = New System.Drawing.Point(16, 40)
        Me.cboPrinter.Name = "cboPrinter"
        Me.cboPrinter.Size = New System.Drawing.Size(320, 20)
        Me.cboPrinter.TabIndex = 1
        '
        'lblPrinter
        '
        Me.lblPrinter.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.lblPrinter.Font = New System.Drawing.Font("MS UI Gothic", 10.0!, System.Drawing.FontStyle.Bold)
        Me.lblPrinter.Location = New System.Drawing.Point(10, 11)
        Me.lblPrinter.Margin = New System.Windows.Forms.Padding(3, 15, 3, 3)
        Me.lblPrinter.Name = "lblPrinter"
        Me.lblPrinter.Size = New System.Drawing.Size(327, 20)
        Me.lblPrinter.TabIndex = 6
        Me.lblPrinter.Text = "プリンタ"
        Me.lblPrinter.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblSize
        '
        Me.lblSize.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.lblSize.Font = New System.Drawing.Font("MS UI Gothic", 10.0!, System.Drawing.FontStyle.Bold)
        Me.lblSize.Location = New System.Drawing.Point(10, 75)
        Me.lblSize.Margin = New System.Windows.Forms.Padding(3, 15, 3, 3)
        Me.lblSize.Name = "lblSize"
        Me.lblSize.Size = New System.Drawing.Size(327, 20)
        Me.lblSize.TabIndex = 7
        Me.lblSize.Text = "用紙サイズ"
        Me.lblSize.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboSize
        '
        Me.cboSize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSize.FormattingEnabled = True
        Me.cboSize.Location = New System.Drawing.Point(16, 104)
        Me.cboSize.Name = "cboSize"
        Me.cboSize.Size = New System.Drawing.Size(320, 20)
        Me.cboSize.TabIndex = 8
        '
        'lblOrientation
        '
        Me.lblOrientation.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.lblOrientation.Font = New System.Drawing.Font("MS UI Gothic", 10.0!, System.Drawing.FontStyle.Bold)
        Me.lblOrientation.Location = New System.Drawing.Point(10, 139)
        Me.lblOrientation.Margin = New System.Windows.Forms.Padding(3, 15, 3, 3)
        Me.lblOrientation.Name = "lblOrientation"
        Me.lblOrientation.Size = New System.Drawing.Size(327, 20)
        Me.lblOrientation.TabIndex = 9
        Me.lblOrientation.Text = "用紙の向き"
        Me.lblOrientation.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'optLand
        '
        Me.optLand.AutoSize = True
        Me.optLand.Location = New System.Drawing.Point(16, 168)
        Me.optLand.Name = "optLand"
        Me.optLand.Size = New System.Drawing.Size(56, 16)
        Me.optLand.TabIndex = 10
        Me.optLand.TabStop = True
        Me.optLand.Text = "横向き"
        Me.optLand.UseVisualStyleBackColor = True
        '
        'optPort
        '
        Me.optPort.AutoSize = True
        Me.optPort.Location = New System.Drawing.Point(78, 168)
        Me.optPort.Name = "optPort"
        Me.optPort.Size = New System.Drawing.Size(56, 16)
        Me.optPort.TabIndex = 11
        Me.optPort.TabStop = True
        Me.optPort.Text = "縦向き"
        Me.optPort.UseVisualStyleBackColor = True
        '
        'FormDialogPrinterSetting
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(350, 237)
        Me.Controls.Add(Me.optPort)
        Me.Controls.Add(Me.optLand)
        Me.Controls.Add(Me.lblOrientation)
        Me.Controls.Add(Me.cboSize)
        Me.Controls.Add(Me.lblSize)
        Me.Controls.Add(Me.lblPrinter)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cboPrinter)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormDialogPrinterSetting"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "印刷用紙の設定"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private WithEvents cmdOK As System.Windows.Forms.Button
    Private WithEvents cmdCancel As System.Windows.Forms.Button
    Private WithEvents cboPrinter As System.Windows.Forms.ComboBox
    Friend WithEvents lblPrinter As System.Windows.Forms.Label
    Friend WithEvents lblSize As System.Windows.Forms.Label
    Private WithEvents cboSize As System.Windows.Forms.ComboBox
    Friend WithEvents lblOrientation As System.Windows.Forms.Label
    Friend WithEvents optLand As System.Windows.Forms.RadioButton
    Friend WithEvents optPort As System.Windows.Forms.RadioButton
    Private WithEvents pd As System.Drawing.Printing.PrintDocument
End Class
