<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormDialogSaveOther
    Inherits System.Windows.Forms.Form

    'Form は Dispose をオーバーライドして、コンポーネントの一覧をクリーンアップします。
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
        Me.cmdSavePdf = New System.Windows.Forms.Button()
        Me.cmdSaveXls = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdSaveSfc = New System.Windows.Forms.Button()
        Me.cmdSaveDxf = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'cmdSavePdf
        '
        Me.cmdSavePdf.Location = New System.Drawing.Point(13, 17)
        Me.cmdSavePdf.Name = "cmdSavePdf"
        Me.cmdSavePdf.Size = New System.Drawing.Size(190, 35)
        Me.cmdSavePdf.TabIndex = 0
        Me.cmdSavePdf.Text = "図面 を PDF形式 で保存"
        Me.cmdSavePdf.UseVisualStyleBackColor = True
        '
        'cmdSaveXls
        '
        Me.cmdSaveXls.Location = New System.Drawing.Point(13, 107)
        Me.cmdSaveXls.Name = "cmdSaveXls"
        Me.cmdSaveXls.Size = New System.Drawing.Size(190, 35)
        Me.cmdSaveXls.TabIndex = 2
        Me.cmdSaveXls.Text = "面積表 を エクセル形式で 保存"
        Me.cmdSaveXls.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(13, 158)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(190, 35)
        Me.cmdCancel.TabIndex = 4
        Me.cmdCancel.Text = "キャンセル"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdSaveSfc
        '
        Me.cmdSaveSfc.Location = New System.Drawing.Point(106, 134)
        Me.cmdSaveSfc.Name = "cmdSaveSfc"
        Me.cmdSaveSfc.Size = New System.Drawing.Size(190, 35)
        Me.cmdSaveSfc.TabIndex = 3
        Me.cmdSaveSfc.Text = "図面 を SFC形式 で保存"
        Me.cmdSaveSfc.UseVisualStyleBackColor = True
        Me.cmdSaveSfc.Visible = False
        '
        'cmdSaveDxf
        '
        Me.cmdSaveDxf.Location = New System.Drawing.Point(13, 62)
        Me.cmdSaveDxf.Name = "cmdSaveDxf"
        Me.cmdSaveDxf.Size = New System.Drawing.Size(190, 35)
        Me.cmdSaveDxf.TabIndex = 1
        Me.cmdSaveDxf.Text = "図面 を DXF形式 で保存"
        Me.cmdSaveDxf.UseVisualStyleBackColor = True
        '
        'FormDialogSaveOther
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(217, 205)
        Me.ControlBox = False
        Me.Controls.Add(Me.cmdSaveDxf)
        Me.Controls.Add(Me.cmdSaveSfc)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdSaveXls)
        Me.Controls.Add(Me.cmdSavePdf)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormDialogSaveOther"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "保存形式の選択"
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents cmdSavePdf As Button
    Private WithEvents cmdSaveXls As Button
    Private WithEvents cmdCancel As Button
    Private WithEvents cmdSaveSfc As Button
    Private WithEvents cmdSaveDxf As Button
End Class
