<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormSplash
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormSplash))
		Me.lblVersion = New System.Windows.Forms.Label()
		Me.imgSplash = New System.Windows.Forms.PictureBox()
		CType(Me.imgSplash, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'lblVersion
		'
		Me.lblVersion.AutoSize = True
		Me.lblVersion.BackColor = System.Drawing.Color.White
		Me.lblVersion.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblVersion.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Bold)
		Me.lblVersion.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblVersion.Location = New System.Drawing.Point(48, 112)
		Me.lblVersion.Name = "lblVersion"
		Me.lblVersion.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblVersion.Size = New System.Drawing.Size(107, 16)
		Me.lblVersion.TabIndex = 3
		Me.lblVersion.Text = "Version 3.0"
		Me.lblVersion.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'imgSplash
		'
		Me.imgSplash.Cursor = System.Windows.Forms.Cursors.Default
		Me.imgSplash.Image = CType(resources.GetObject("imgSplash.Image"), System.Drawing.Image)
		Me.imgSplash.Location = New System.Drawing.Point(0, 0)
		Me.imgSplash.Name = "imgSplash"
		Me.imgSplash.Size = New System.Drawing.Size(600, 375)
		Me.imgSplash.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
		Me.imgSplash.TabIndex = 7
		Me.imgSplash.TabStop = False
		'
		'FormSplash
		'
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
		Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
		Me.ClientSize = New System.Drawing.Size(600, 375)
		Me.ControlBox = False
		Me.Controls.Add(Me.lblVersion)
		Me.Controls.Add(Me.imgSplash)
		Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
		Me.Location = New System.Drawing.Point(17, 94)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "FormSplash"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.TopMost = True
		CType(Me.imgSplash, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
	Private WithEvents lblVersion As System.Windows.Forms.Label
	Private WithEvents imgSplash As System.Windows.Forms.PictureBox
End Class
