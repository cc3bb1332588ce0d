<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormDialogKoujyo
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.txtInput3 = New System.Windows.Forms.TextBox()
        Me.txtInput1 = New System.Windows.Forms.TextBox()
        Me.txtInput2 = New System.Windows.Forms.TextBox()
        Me.lblInput3 = New System.Windows.Forms.Label()
        Me.lblInput3Unit = New System.Windows.Forms.Label()
        Me.lblInput1 = New System.Windows.Forms.Label()
        Me.lblInput1Unit = New System.Windows.Forms.Label()
        Me.lblInput2 = New System.Windows.Forms.Label()
        Me.lblInput2Unit = New System.Windows.Forms.Label()
        Me.txtInput4 = New System.Windows.Forms.TextBox()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.lblInput4Unit = New System.Windows.Forms.Label()
        Me.lblInput4 = New System.Windows.Forms.Label()
        Me.listZukei = New System.Windows.Forms.ListBox()
        Me.lblPrinter = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'txtInput3
        '
        Me.txtInput3.AcceptsReturn = True
        Me.txtInput3.BackColor = System.Drawing.SystemColors.Window
        Me.txtInput3.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtInput3.Font = New System.Drawing.Font("MS UI Gothic", 9.0!)
        Me.txtInput3.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtInput3.Location = New System.Drawing.Point(249, 94)
        Me.txtInput3.MaxLength = 0
        Me.txtInput3.Name = "txtInput3"
        Me.txtInput3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtInput3.Size = New System.Drawing.Size(59, 19)
        Me.txtInput3.TabIndex = 4
        Me.txtInput3.Text = "0"
        '
        'txtInput1
        '
        Me.txtInput1.AcceptsReturn = True
        Me.txtInput1.BackColor = System.Drawing.SystemColors.Window
        Me.txtInput1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtInput1.Font = New System.Drawing.Font("MS UI Gothic", 9.0!)
        Me.txtInput1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtInput1.Location = New System.Drawing.Point(249, 46)
        Me.txtInput1.MaxLength = 0
        Me.txtInput1.Name = "txtInput1"
        Me.txtInput1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtInput1.Size = New System.Drawing.Size(59, 19)
        Me.txtInput1.TabIndex = 2
        Me.txtInput1.Text = "0"
        '
        'txtInput2
        '
        Me.txtInput2.AcceptsReturn = True
        Me.txtInput2.BackColor = System.Drawing.SystemColors.Window
        Me.txtInput2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtInput2.Font = New System.Drawing.Font("MS UI Gothic", 9.0!)
        Me.txtInput2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtInput2.Location = New System.Drawing.Point(249, 70)
        Me.txtInput2.MaxLength = 0
        Me.txtInput2.Name = "txtInput2"
        Me.txtInput2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtInput2.Size = New System.Drawing.Size(59, 19)
        Me.txtInput2.TabIndex = 3
        Me.txtInput2.Text = "0"
        '
        'lblInput3
        '
        Me.lblInput3.AutoSize = True
        Me.lblInput3.BackColor = System.Drawing.SystemColors.Control
        Me.lblInput3.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblInput3.Font = New System.Drawing.Font("MS UI Gothic", 9.0!)
        Me.lblInput3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblInput3.Location = New System.Drawing.Point(207, 97)
        Me.lblInput3.Name = "lblInput3"
        Me.lblInput3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblInput3.Size = New System.Drawing.Size(25, 12)
        Me.lblInput3.TabIndex = 44
        Me.lblInput3.Text = "高さ"
        '
        'lblInput3Unit
        '
        Me.lblInput3Unit.AutoSize = True
        Me.lblInput3Unit.BackColor = System.Drawing.SystemColors.Control
        Me.lblInput3Unit.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblInput3Unit.Font = New System.Drawing.Font("MS UI Gothic", 9.0!)
        Me.lblInput3Unit.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblInput3Unit.Location = New System.Drawing.Point(340, 96)
        Me.lblInput3Unit.Name = "lblInput3Unit"
        Me.lblInput3Unit.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblInput3Unit.Size = New System.Drawing.Size(14, 12)
        Me.lblInput3Unit.TabIndex = 43
        Me.lblInput3Unit.Text = "m"
        '
        'lblInput1
        '
        Me.lblInput1.AutoSize = True
        Me.lblInput1.BackColor = System.Drawing.SystemColors.Control
        Me.lblInput1.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblInput1.Font = New System.Drawing.Font("MS UI Gothic", 9.0!)
        Me.lblInput1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblInput1.Location = New System.Drawing.Point(207, 49)
        Me.lblInput1.Name = "lblInput1"
        Me.lblInput1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblInput1.Size = New System.Drawing.Size(29, 12)
        Me.lblInput1.TabIndex = 34
        Me.lblInput1.Text = "上底"
        '
        'lblInput1Unit
        '
        Me.lblInput1Unit.AutoSize = True
        Me.lblInput1Unit.BackColor = System.Drawing.SystemColors.Control
        Me.lblInput1Unit.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblInput1Unit.Font = New System.Drawing.Font("MS UI Gothic", 9.0!)
        Me.lblInput1Unit.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblInput1Unit.Location = New System.Drawing.Point(340, 48)
        Me.lblInput1Unit.Name = "lblInput1Unit"
        Me.lblInput1Unit.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblInput1Unit.Size = New System.Drawing.Size(14, 12)
        Me.lblInput1Unit.TabIndex = 33
        Me.lblInput1Unit.Text = "m"
        '
        'lblInput2
        '
        Me.lblInput2.AutoSize = True
        Me.lblInput2.BackColor = System.Drawing.SystemColors.Control
        Me.lblInput2.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblInput2.Font = New System.Drawing.Font("MS UI Gothic", 9.0!)
        Me.lblInput2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblInput2.Location = New System.Drawing.Point(207, 73)
        Me.lblInput2.Name = "lblInput2"
        Me.lblInput2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblInput2.Size = New System.Drawing.Size(29, 12)
        Me.lblInput2.TabIndex = 32
        Me.lblInput2.Text = "下底"
        '
        'lblInput2Unit
        '
        Me.lblInput2Unit.AutoSize = True
        Me.lblInput2Unit.BackColor = System.Drawing.SystemColors.Control
        Me.lblInput2Unit.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblInput2Unit.Font = New System.Drawing.Font("MS UI Gothic", 9.0!)
        Me.lblInput2Unit.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblInput2Unit.Location = New System.Drawing.Point(340, 72)
        Me.lblInput2Unit.Name = "lblInput2Unit"
        Me.lblInput2Unit.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblInput2Unit.Size = New System.Drawing.Size(14, 12)
        Me.lblInput2Unit.TabIndex = 31
        Me.lblInput2Unit.Text = "m"
        '
        'txtInput4
        '
        Me.txtInput4.AcceptsReturn = True
        Me.txtInput4.BackColor = System.Drawing.SystemColors.Window
        Me.txtInput4.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtInput4.Font = New System.Drawing.Font("MS UI Gothic", 9.0!)
        Me.txtInput4.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtInput4.Location = New System.Drawing.Point(249, 118)
        Me.txtInput4.MaxLength = 0
        Me.txtInput4.Name = "txtInput4"
        Me.txtInput4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtInput4.Size = New System.Drawing.Size(59, 19)
        Me.txtInput4.TabIndex = 5
        Me.txtInput4.Text = "0"
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(312, 232)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(77, 27)
        Me.cmdCancel.TabIndex = 7
        Me.cmdCancel.Text = "ｷｬﾝｾﾙ"
        Me.cmdCancel.UseVisualStyleBackColor = False
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(229, 232)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(77, 27)
        Me.cmdOK.TabIndex = 6
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = False
        '
        'lblInput4Unit
        '
        Me.lblInput4Unit.AutoSize = True
        Me.lblInput4Unit.BackColor = System.Drawing.SystemColors.Control
        Me.lblInput4Unit.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblInput4Unit.Font = New System.Drawing.Font("MS UI Gothic", 9.0!)
        Me.lblInput4Unit.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblInput4Unit.Location = New System.Drawing.Point(340, 120)
        Me.lblInput4Unit.Name = "lblInput4Unit"
        Me.lblInput4Unit.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblInput4Unit.Size = New System.Drawing.Size(25, 12)
        Me.lblInput4Unit.TabIndex = 27
        Me.lblInput4Unit.Text = "ヶ所"
        '
        'lblInput4
        '
        Me.lblInput4.AutoSize = True
        Me.lblInput4.BackColor = System.Drawing.SystemColors.Control
        Me.lblInput4.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblInput4.Font = New System.Drawing.Font("MS UI Gothic", 9.0!)
        Me.lblInput4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblInput4.Location = New System.Drawing.Point(207, 121)
        Me.lblInput4.Name = "lblInput4"
        Me.lblInput4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblInput4.Size = New System.Drawing.Size(29, 12)
        Me.lblInput4.TabIndex = 25
        Me.lblInput4.Text = "個数"
        '
        'listZukei
        '
        Me.listZukei.AllowDrop = True
        Me.listZukei.BackColor = System.Drawing.SystemColors.Window
        Me.listZukei.Cursor = System.Windows.Forms.Cursors.Default
        Me.listZukei.ForeColor = System.Drawing.SystemColors.WindowText
        Me.listZukei.IntegralHeight = False
        Me.listZukei.ItemHeight = 12
        Me.listZukei.Location = New System.Drawing.Point(11, 38)
        Me.listZukei.Name = "listZukei"
        Me.listZukei.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.listZukei.Size = New System.Drawing.Size(160, 221)
        Me.listZukei.TabIndex = 1
        '
        'lblPrinter
        '
        Me.lblPrinter.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.lblPrinter.Font = New System.Drawing.Font("MS UI Gothic", 10.0!, System.Drawing.FontStyle.Bold)
        Me.lblPrinter.Location = New System.Drawing.Point(10, 11)
        Me.lblPrinter.Margin = New System.Windows.Forms.Padding(3, 15, 3, 3)
        Me.lblPrinter.Name = "lblPrinter"
        Me.lblPrinter.Size = New System.Drawing.Size(164, 20)
        Me.lblPrinter.TabIndex = 105
        Me.lblPrinter.Text = "図形選択"
        Me.lblPrinter.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.Label2.Font = New System.Drawing.Font("MS UI Gothic", 10.0!, System.Drawing.FontStyle.Bold)
        Me.Label2.Location = New System.Drawing.Point(191, 11)
        Me.Label2.Margin = New System.Windows.Forms.Padding(3, 15, 3, 3)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(198, 20)
        Me.Label2.TabIndex = 106
        Me.Label2.Text = "図形作成条件"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'FormDialogKoujyo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(404, 271)
        Me.ControlBox = False
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.lblPrinter)
        Me.Controls.Add(Me.txtInput3)
        Me.Controls.Add(Me.listZukei)
        Me.Controls.Add(Me.txtInput1)
        Me.Controls.Add(Me.txtInput2)
        Me.Controls.Add(Me.lblInput3)
        Me.Controls.Add(Me.lblInput3Unit)
        Me.Controls.Add(Me.lblInput1)
        Me.Controls.Add(Me.lblInput1Unit)
        Me.Controls.Add(Me.lblInput2)
        Me.Controls.Add(Me.lblInput2Unit)
        Me.Controls.Add(Me.txtInput4)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.lblInput4Unit)
        Me.Controls.Add(Me.lblInput4)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Location = New System.Drawing.Point(3, 23)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormDialogKoujyo"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "控除項目の追加"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private WithEvents txtInput3 As System.Windows.Forms.TextBox
    Private WithEvents txtInput1 As System.Windows.Forms.TextBox
    Private WithEvents txtInput2 As System.Windows.Forms.TextBox
    Private WithEvents lblInput3 As System.Windows.Forms.Label
    Private WithEvents lblInput3Unit As System.Windows.Forms.Label
    Private WithEvents lblInput1 As System.Windows.Forms.Label
    Private WithEvents lblInput1Unit As System.Windows.Forms.Label
    Private WithEvents lblInput2 As System.Windows.Forms.Label
    Private WithEvents lblInput2Unit As System.Windows.Forms.Label
    Private WithEvents txtInput4 As System.Windows.Forms.TextBox
    Private WithEvents cmdCancel As System.Windows.Forms.Button
    Private WithEvents cmdOK As System.Windows.Forms.Button
    Private WithEvents lblInput4Unit As System.Windows.Forms.Label
    Private WithEvents lblInput4 As System.Windows.Forms.Label
    Public WithEvents listZukei As System.Windows.Forms.ListBox
    Friend WithEvents lblPrinter As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
End Class
