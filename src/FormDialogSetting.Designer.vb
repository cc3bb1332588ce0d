<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormDialogSetting
    Inherits System.Windows.Forms.Form

    'Form 1 オーバーライドし、コンポーネントの一覧をクリーンアップします。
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
        Me.cmdOk = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cboRoundMethodLine = New System.Windows.Forms.ComboBox()
        Me.cboRoundPosLine = New System.Windows.Forms.ComboBox()
        Me.lblRoundLine = New System.Windows.Forms.Label()
        Me.cboRoundMethodArea = New System.Windows.Forms.ComboBox()
        Me.cboRoundPosArea = New System.Windows.Forms.ComboBox()
        Me.lblRoundArea = New System.Windows.Forms.Label()
        Me.cmdUpdate = New System.Windows.Forms.Button()
        Me.lblLineWidth = New System.Windows.Forms.Label()
        Me.cboLineWidth = New System.Windows.Forms.ComboBox()
        Me.lblLineWidth2 = New System.Windows.Forms.Label()
        Me.lblObjectSize = New System.Windows.Forms.Label()
        Me.cboObjectSize = New System.Windows.Forms.ComboBox()
        Me.cmdVersion = New System.Windows.Forms.Button()
        Me.lblRound = New System.Windows.Forms.Label()
        Me.lblLine = New System.Windows.Forms.Label()
        Me.lblObject = New System.Windows.Forms.Label()
        Me.lblObjectExplain1 = New System.Windows.Forms.Label()
        Me.lblObjectExplain2 = New System.Windows.Forms.Label()
        Me.lblAutoDemo = New System.Windows.Forms.Label()
        Me.cmdAutoDemo = New System.Windows.Forms.Button()
        Me.lblAutoDemoExplain = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'cmdOk
        '
        Me.cmdOk.Location = New System.Drawing.Point(225, 372)
        Me.cmdOk.Name = "cmdOk"
        Me.cmdOk.Size = New System.Drawing.Size(72, 28)
        Me.cmdOk.TabIndex = 14
        Me.cmdOk.Text = "OK"
        Me.cmdOk.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(303, 372)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(72, 28)
        Me.cmdCancel.TabIndex = 15
        Me.cmdCancel.Text = "キャンセル"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cboRoundMethodLine
        '
        Me.cboRoundMethodLine.BackColor = System.Drawing.SystemColors.Window
        Me.cboRoundMethodLine.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboRoundMethodLine.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboRoundMethodLine.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboRoundMethodLine.Items.AddRange(New Object() {"四捨五入", "切り捨て", "切り上げ"})
        Me.cboRoundMethodLine.Location = New System.Drawing.Point(184, 40)
        Me.cboRoundMethodLine.Name = "cboRoundMethodLine"
        Me.cboRoundMethodLine.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboRoundMethodLine.Size = New System.Drawing.Size(134, 20)
        Me.cboRoundMethodLine.TabIndex = 3
        '
        'cboRoundPosLine
        '
        Me.cboRoundPosLine.BackColor = System.Drawing.SystemColors.Window
        Me.cboRoundPosLine.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboRoundPosLine.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboRoundPosLine.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboRoundPosLine.Location = New System.Drawing.Point(74, 40)
        Me.cboRoundPosLine.Name = "cboRoundPosLine"
        Me.cboRoundPosLine.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboRoundPosLine.Size = New System.Drawing.Size(107, 20)
        Me.cboRoundPosLine.TabIndex = 2
        '
        'lblRoundLine
        '
        Me.lblRoundLine.AutoSize = True
        Me.lblRoundLine.BackColor = System.Drawing.Color.Transparent
        Me.lblRoundLine.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblRoundLine.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblRoundLine.Location = New System.Drawing.Point(18, 43)
        Me.lblRoundLine.Name = "lblRoundLine"
        Me.lblRoundLine.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblRoundLine.Size = New System.Drawing.Size(47, 12)
        Me.lblRoundLine.TabIndex = 1
        Me.lblRoundLine.Text = "辺の長さ"
        '
        'cboRoundMethodArea
        '
        Me.cboRoundMethodArea.BackColor = System.Drawing.SystemColors.Window
        Me.cboRoundMethodArea.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboRoundMethodArea.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboRoundMethodArea.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboRoundMethodArea.Items.AddRange(New Object() {"四捨五入", "切り捨て", "切り上げ"})
        Me.cboRoundMethodArea.Location = New System.Drawing.Point(184, 66)
        Me.cboRoundMethodArea.Name = "cboRoundMethodArea"
        Me.cboRoundMethodArea.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboRoundMethodArea.Size = New System.Drawing.Size(134, 20)
        Me.cboRoundMethodArea.TabIndex = 6
        '
        'cboRoundPosArea
        '
        Me.cboRoundPosArea.BackColor = System.Drawing.SystemColors.Window
        Me.cboRoundPosArea.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboRoundPosArea.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboRoundPosArea.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboRoundPosArea.Items.AddRange(New Object() {"小数点1桁目", "小数点2桁目", "小数点3桁目", "小数点4桁目", "小数点5桁目"})
        Me.cboRoundPosArea.Location = New System.Drawing.Point(74, 66)
        Me.cboRoundPosArea.Name = "cboRoundPosArea"
        Me.cboRoundPosArea.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboRoundPosArea.Size = New System.Drawing.Size(107, 20)
        Me.cboRoundPosArea.TabIndex = 5
        '
        'lblRoundArea
        '
        Me.lblRoundArea.AutoSize = True
        Me.lblRoundArea.BackColor = System.Drawing.Color.Transparent
        Me.lblRoundArea.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblRoundArea.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblRoundArea.Location = New System.Drawing.Point(18, 69)
        Me.lblRoundArea.Name = "lblRoundArea"
        Me.lblRoundArea.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblRoundArea.Size = New System.Drawing.Size(29, 12)
        Me.lblRoundArea.TabIndex = 4
        Me.lblRoundArea.Text = "面積"
        '
        'cmdUpdate
        '
        Me.cmdUpdate.Location = New System.Drawing.Point(147, 372)
        Me.cmdUpdate.Name = "cmdUpdate"
        Me.cmdUpdate.Size = New System.Drawing.Size(72, 28)
        Me.cmdUpdate.TabIndex = 13
        Me.cmdUpdate.Text = "更新"
        Me.cmdUpdate.UseVisualStyleBackColor = True
        '
        'lblLineWidth
        '
        Me.lblLineWidth.AutoSize = True
        Me.lblLineWidth.BackColor = System.Drawing.Color.Transparent
        Me.lblLineWidth.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblLineWidth.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLineWidth.Location = New System.Drawing.Point(18, 131)
        Me.lblLineWidth.Name = "lblLineWidth"
        Me.lblLineWidth.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblLineWidth.Size = New System.Drawing.Size(47, 12)
        Me.lblLineWidth.TabIndex = 7
        Me.lblLineWidth.Text = "線の太さ"
        '
        'cboLineWidth
        '
        Me.cboLineWidth.BackColor = System.Drawing.SystemColors.Window
        Me.cboLineWidth.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboLineWidth.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboLineWidth.Items.AddRange(New Object() {"0.25", "0.35", "0.5", "0.7", "1.0"})
        Me.cboLineWidth.Location = New System.Drawing.Point(74, 128)
        Me.cboLineWidth.Name = "cboLineWidth"
        Me.cboLineWidth.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboLineWidth.Size = New System.Drawing.Size(64, 20)
        Me.cboLineWidth.TabIndex = 8
        Me.cboLineWidth.Text = "0.25"
        '
        'lblLineWidth2
        '
        Me.lblLineWidth2.AutoSize = True
        Me.lblLineWidth2.BackColor = System.Drawing.Color.Transparent
        Me.lblLineWidth2.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblLineWidth2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLineWidth2.Location = New System.Drawing.Point(144, 131)
        Me.lblLineWidth2.Name = "lblLineWidth2"
        Me.lblLineWidth2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblLineWidth2.Size = New System.Drawing.Size(23, 12)
        Me.lblLineWidth2.TabIndex = 9
        Me.lblLineWidth2.Text = "mm"
        '
        'lblObjectSize
        '
        Me.lblObjectSize.AutoSize = True
        Me.lblObjectSize.BackColor = System.Drawing.Color.Transparent
        Me.lblObjectSize.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblObjectSize.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblObjectSize.Location = New System.Drawing.Point(18, 193)
        Me.lblObjectSize.Name = "lblObjectSize"
        Me.lblObjectSize.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblObjectSize.Size = New System.Drawing.Size(114, 12)
        Me.lblObjectSize.TabIndex = 10
        Me.lblObjectSize.Text = "操作ボタンなどの大きさ"
        '
        'cboObjectSize
        '
        Me.cboObjectSize.BackColor = System.Drawing.SystemColors.Window
        Me.cboObjectSize.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboObjectSize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboObjectSize.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboObjectSize.Items.AddRange(New Object() {"標準", "大きく（+20％）", "大きく（+50％）", "小さく（-20％）", "小さく（-50％）"})
        Me.cboObjectSize.Location = New System.Drawing.Point(138, 189)
        Me.cboObjectSize.Name = "cboObjectSize"
        Me.cboObjectSize.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboObjectSize.Size = New System.Drawing.Size(107, 20)
        Me.cboObjectSize.TabIndex = 11
        '
        'cmdVersion
        '
        Me.cmdVersion.Location = New System.Drawing.Point(13, 372)
        Me.cmdVersion.Name = "cmdVersion"
        Me.cmdVersion.Size = New System.Drawing.Size(89, 28)
        Me.cmdVersion.TabIndex = 12
        Me.cmdVersion.Text = "バージョン情報"
        Me.cmdVersion.UseVisualStyleBackColor = True
        '
        'lblRound
        '
        Me.lblRound.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.lblRound.Font = New System.Drawing.Font("MS UI Gothic", 10.0!, System.Drawing.FontStyle.Bold)
        Me.lblRound.Location = New System.Drawing.Point(10, 11)
        Me.lblRound.Margin = New System.Windows.Forms.Padding(3, 15, 3, 3)
        Me.lblRound.Name = "lblRound"
        Me.lblRound.Size = New System.Drawing.Size(365, 20)
        Me.lblRound.TabIndex = 16
        Me.lblRound.Text = "数値の丸め"
        Me.lblRound.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblLine
        '
        Me.lblLine.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.lblLine.Font = New System.Drawing.Font("MS UI Gothic", 10.0!, System.Drawing.FontStyle.Bold)
        Me.lblLine.Location = New System.Drawing.Point(10, 99)
        Me.lblLine.Margin = New System.Windows.Forms.Padding(3, 15, 3, 3)
        Me.lblLine.Name = "lblLine"
        Me.lblLine.Size = New System.Drawing.Size(365, 20)
        Me.lblLine.TabIndex = 17
        Me.lblLine.Text = "線"
        Me.lblLine.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblObject
        '
        Me.lblObject.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.lblObject.Font = New System.Drawing.Font("MS UI Gothic", 10.0!, System.Drawing.FontStyle.Bold)
        Me.lblObject.Location = New System.Drawing.Point(9, 158)
        Me.lblObject.Margin = New System.Windows.Forms.Padding(3, 15, 3, 3)
        Me.lblObject.Name = "lblObject"
        Me.lblObject.Size = New System.Drawing.Size(365, 20)
        Me.lblObject.TabIndex = 18
        Me.lblObject.Text = "操作画面"
        Me.lblObject.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblObjectExplain1
        '
        Me.lblObjectExplain1.AutoSize = True
        Me.lblObjectExplain1.BackColor = System.Drawing.Color.Transparent
        Me.lblObjectExplain1.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblObjectExplain1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblObjectExplain1.Location = New System.Drawing.Point(18, 218)
        Me.lblObjectExplain1.Name = "lblObjectExplain1"
        Me.lblObjectExplain1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblObjectExplain1.Size = New System.Drawing.Size(337, 12)
        Me.lblObjectExplain1.TabIndex = 19
        Me.lblObjectExplain1.Text = "　画面サイズに対してボタンサイズ等のバランスが悪いときに調整します。"
        '
        'lblObjectExplain2
        '
        Me.lblObjectExplain2.AutoSize = True
        Me.lblObjectExplain2.BackColor = System.Drawing.Color.Transparent
        Me.lblObjectExplain2.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblObjectExplain2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblObjectExplain2.Location = New System.Drawing.Point(18, 234)
        Me.lblObjectExplain2.Name = "lblObjectExplain2"
        Me.lblObjectExplain2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblObjectExplain2.Size = New System.Drawing.Size(353, 12)
        Me.lblObjectExplain2.TabIndex = 20
        Me.lblObjectExplain2.Text = "　画面サイズに対して大きくしすぎると正常に表示できない場合があります。"
        '
        'lblAutoDemo
        '
        Me.lblAutoDemo.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.lblAutoDemo.Font = New System.Drawing.Font("MS UI Gothic", 10.0!, System.Drawing.FontStyle.Bold)
        Me.lblAutoDemo.Location = New System.Drawing.Point(9, 261)
        Me.lblAutoDemo.Margin = New System.Windows.Forms.Padding(3, 15, 3, 3)
        Me.lblAutoDemo.Name = "lblAutoDemo"
        Me.lblAutoDemo.Size = New System.Drawing.Size(365, 20)
        Me.lblAutoDemo.TabIndex = 21
        Me.lblAutoDemo.Text = "オートデモ（操作説明動画）"
        Me.lblAutoDemo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmdAutoDemo
        '
        Me.cmdAutoDemo.Location = New System.Drawing.Point(20, 291)
        Me.cmdAutoDemo.Name = "cmdAutoDemo"
        Me.cmdAutoDemo.Size = New System.Drawing.Size(161, 28)
        Me.cmdAutoDemo.TabIndex = 22
        Me.cmdAutoDemo.Text = "オートデモを表示する"
        Me.cmdAutoDemo.UseVisualStyleBackColor = True
        '
        'lblAutoDemoExplain
        '
        Me.lblAutoDemoExplain.AutoSize = True
        Me.lblAutoDemoExplain.BackColor = System.Drawing.Color.Transparent
        Me.lblAutoDemoExplain.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblAutoDemoExplain.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAutoDemoExplain.Location = New System.Drawing.Point(18, 327)
        Me.lblAutoDemoExplain.Name = "lblAutoDemoExplain"
        Me.lblAutoDemoExplain.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblAutoDemoExplain.Size = New System.Drawing.Size(290, 12)
        Me.lblAutoDemoExplain.TabIndex = 23
        Me.lblAutoDemoExplain.Text = "　オートデモで操作の流れや画面ごとの機能を確認できます。"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(18, 344)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(204, 12)
        Me.Label1.TabIndex = 24
        Me.Label1.Text = "　操作方法が分からない時にご覧ください。"
        '
        'FormDialogSetting
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(386, 412)
        Me.ControlBox = False
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblAutoDemoExplain)
        Me.Controls.Add(Me.cmdAutoDemo)
        Me.Controls.Add(Me.lblAutoDemo)
        Me.Controls.Add(Me.lblObjectExplain2)
        Me.Controls.Add(Me.lblObjectExplain1)
        Me.Controls.Add(Me.lblLine)
        Me.Controls.Add(Me.cmdVersion)
        Me.Controls.Add(Me.lblObjectSize)
        Me.Controls.Add(Me.cboObjectSize)
        Me.Controls.Add(Me.lblLineWidth2)
        Me.Controls.Add(Me.cboLineWidth)
        Me.Controls.Add(Me.lblLineWidth)
        Me.Controls.Add(Me.cmdUpdate)
        Me.Controls.Add(Me.lblRoundArea)
        Me.Controls.Add(Me.cboRoundMethodArea)
        Me.Controls.Add(Me.cboRoundPosArea)
        Me.Controls.Add(Me.cboRoundMethodLine)
        Me.Controls.Add(Me.cboRoundPosLine)
        Me.Controls.Add(Me.lblRoundLine)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOk)
        Me.Controls.Add(Me.lblRound)
        Me.Controls.Add(Me.lblObject)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormDialogSetting"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "その他設定"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmdOk As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Private WithEvents cboRoundMethodLine As System.Windows.Forms.ComboBox
    Private WithEvents cboRoundPosLine As System.Windows.Forms.ComboBox
    Private WithEvents lblRoundLine As System.Windows.Forms.Label
    Private WithEvents cboRoundMethodArea As System.Windows.Forms.ComboBox
    Private WithEvents cboRoundPosArea As System.Windows.Forms.ComboBox
    Private WithEvents lblRoundArea As System.Windows.Forms.Label
    Friend WithEvents cmdUpdate As System.Windows.Forms.Button
    Private WithEvents lblLineWidth As System.Windows.Forms.Label
    Private WithEvents cboLineWidth As System.Windows.Forms.ComboBox
    Private WithEvents lblLineWidth2 As System.Windows.Forms.Label
    Private WithEvents lblObjectSize As System.Windows.Forms.Label
    Private WithEvents cboObjectSize As System.Windows.Forms.ComboBox
    Friend WithEvents cmdVersion As System.Windows.Forms.Button
    Friend WithEvents lblRound As System.Windows.Forms.Label
    Friend WithEvents lblLine As System.Windows.Forms.Label
    Friend WithEvents lblObject As System.Windows.Forms.Label
    Private WithEvents lblObjectExplain1 As System.Windows.Forms.Label
    Private WithEvents lblObjectExplain2 As System.Windows.Forms.Label
    Friend WithEvents lblAutoDemo As System.Windows.Forms.Label
    Friend WithEvents cmdAutoDemo As System.Windows.Forms.Button
    Private WithEvents lblAutoDemoExplain As System.Windows.Forms.Label
    Private WithEvents Label1 As System.Windows.Forms.Label
End Class
