<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormPreview
#Region "Windows フォーム デザイナによって生成されたコード "

    <System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
        MyBase.New()
        'この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()

        MdiParent = frmMain
        frmMain.Show()
    End Sub

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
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
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormPreview))
        Me.p = New System.Drawing.Printing.PrintDocument
        Me.picPreview = New System.Windows.Forms.PictureBox
        Me.prnSetup = New System.Windows.Forms.PageSetupDialog
        Me.prnDialog = New System.Windows.Forms.PrintDialog
        Me.preDialog = New System.Windows.Forms.PrintPreviewDialog
        Me.imgBackPic = New System.Windows.Forms.PictureBox
        CType(Me.picPreview, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgBackPic, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'picPreview
        '
        Me.picPreview.BackColor = System.Drawing.SystemColors.Window
        Me.picPreview.Location = New System.Drawing.Point(415, 93)
        Me.picPreview.Name = "picPreview"
        Me.picPreview.Size = New System.Drawing.Size(94, 73)
        Me.picPreview.TabIndex = 2
        Me.picPreview.TabStop = False
        '
        'prnSetup
        '
        Me.prnSetup.AllowMargins = False
        Me.prnSetup.AllowPrinter = False
        Me.prnSetup.Document = Me.p
        Me.prnSetup.EnableMetric = True
        Me.prnSetup.MinMargins = New System.Drawing.Printing.Margins(5, 5, 5, 5)
        '
        'prnDialog
        '
        Me.prnDialog.AllowCurrentPage = True
        Me.prnDialog.AllowPrintToFile = False
        Me.prnDialog.Document = Me.p
        Me.prnDialog.UseEXDialog = True
        '
        'preDialog
        '
        Me.preDialog.AutoScrollMargin = New System.Drawing.Size(0, 0)
        Me.preDialog.AutoScrollMinSize = New System.Drawing.Size(0, 0)
        Me.preDialog.ClientSize = New System.Drawing.Size(400, 300)
        Me.preDialog.Document = Me.p
        Me.preDialog.Enabled = True
        Me.preDialog.Icon = CType(resources.GetObject("preDialog.Icon"), System.Drawing.Icon)
        Me.preDialog.Name = "preDialog"
        Me.preDialog.Visible = False
        '
        'imgBackPic
        '
        Me.imgBackPic.Cursor = System.Windows.Forms.Cursors.Default
        Me.imgBackPic.Location = New System.Drawing.Point(525, 59)
        Me.imgBackPic.Name = "imgBackPic"
        Me.imgBackPic.Size = New System.Drawing.Size(34, 35)
        Me.imgBackPic.TabIndex = 12
        Me.imgBackPic.TabStop = False
        Me.imgBackPic.Visible = False
        '
        'FormPreview
        '
        Me.AllowDrop = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.WindowFrame
        Me.ClientSize = New System.Drawing.Size(619, 250)
        Me.ControlBox = False
        Me.Controls.Add(Me.imgBackPic)
        Me.Controls.Add(Me.picPreview)
        Me.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormPreview"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        CType(Me.picPreview, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgBackPic, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents p As System.Drawing.Printing.PrintDocument
    Friend WithEvents picPreview As System.Windows.Forms.PictureBox
    Friend WithEvents prnSetup As System.Windows.Forms.PageSetupDialog
    Friend WithEvents prnDialog As System.Windows.Forms.PrintDialog
    Friend WithEvents preDialog As System.Windows.Forms.PrintPreviewDialog
    Friend WithEvents imgBackPic As System.Windows.Forms.PictureBox
#End Region
End Class
