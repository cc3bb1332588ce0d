<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormDialogVersion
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

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.txt = New System.Windows.Forms.TextBox()
        Me.fra = New System.Windows.Forms.GroupBox()
        Me.lblObiMsg = New System.Windows.Forms.Label()
        Me.prgDonwload = New System.Windows.Forms.ProgressBar()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.lblMsg = New System.Windows.Forms.Label()
        Me.lblLinkUrl = New System.Windows.Forms.Label()
        Me.lblLinkUrlTitle = New System.Windows.Forms.Label()
        Me.lblLink = New System.Windows.Forms.Label()
        Me.lblLine = New System.Windows.Forms.Label()
        Me.lblUrl0 = New System.Windows.Forms.Label()
        Me.lblUrl1 = New System.Windows.Forms.Label()
        Me.lblInfo2 = New System.Windows.Forms.Label()
        Me.lblInfo0 = New System.Windows.Forms.Label()
        Me.lblTitleUpdate = New System.Windows.Forms.Label()
        Me.lblTitleVersion = New System.Windows.Forms.Label()
        Me.fra.SuspendLayout()
        Me.SuspendLayout()
        '
        'txt
        '
        Me.txt.AcceptsReturn = True
        Me.txt.BackColor = System.Drawing.SystemColors.Control
        Me.txt.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txt.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txt.Location = New System.Drawing.Point(16, 202)
        Me.txt.MaxLength = 0
        Me.txt.Multiline = True
        Me.txt.Name = "txt"
        Me.txt.ReadOnly = True
        Me.txt.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txt.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txt.Size = New System.Drawing.Size(373, 53)
        Me.txt.TabIndex = 7
        Me.txt.TabStop = False
        Me.txt.Text = "$"
        '
        'fra
        '
        Me.fra.BackColor = System.Drawing.SystemColors.Control
        Me.fra.Controls.Add(Me.lblObiMsg)
        Me.fra.Controls.Add(Me.prgDonwload)
        Me.fra.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fra.Location = New System.Drawing.Point(16, 265)
        Me.fra.Name = "fra"
        Me.fra.Padding = New System.Windows.Forms.Padding(0)
        Me.fra.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fra.Size = New System.Drawing.Size(373, 85)
        Me.fra.TabIndex = 2
        Me.fra.TabStop = False
        Me.fra.Text = "　ダウンロード状況　"
        '
        'lblObiMsg
        '
        Me.lblObiMsg.BackColor = System.Drawing.Color.Transparent
        Me.lblObiMsg.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblObiMsg.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblObiMsg.Location = New System.Drawing.Point(16, 24)
        Me.lblObiMsg.Name = "lblObiMsg"
        Me.lblObiMsg.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblObiMsg.Size = New System.Drawing.Size(336, 15)
        Me.lblObiMsg.TabIndex = 6
        Me.lblObiMsg.Text = "$"
        '
        'prgDonwload
        '
        Me.prgDonwload.Location = New System.Drawing.Point(18, 42)
        Me.prgDonwload.Name = "prgDonwload"
        Me.prgDonwload.Size = New System.Drawing.Size(334, 22)
        Me.prgDonwload.TabIndex = 10
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(317, 41)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(77, 25)
        Me.cmdCancel.TabIndex = 0
        Me.cmdCancel.Text = "OK"
        Me.cmdCancel.UseVisualStyleBackColor = False
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(16, 362)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(373, 25)
        Me.cmdOK.TabIndex = 3
        Me.cmdOK.Text = "アップデート情報を確認する"
        Me.cmdOK.UseVisualStyleBackColor = False
        '
        'lblMsg
        '
        Me.lblMsg.BackColor = System.Drawing.Color.Transparent
        Me.lblMsg.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblMsg.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMsg.Location = New System.Drawing.Point(16, 165)
        Me.lblMsg.Name = "lblMsg"
        Me.lblMsg.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblMsg.Size = New System.Drawing.Size(377, 97)
        Me.lblMsg.TabIndex = 3
        Me.lblMsg.Text = "株式会社サンプル工房のウェブサイトへ接続し、" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "プログラム・データをアップデートする必要があ" & _
    "るか確認します。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "お客様のプライバシーを侵害することはありま" & _
    "せん。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "更新プログラムの有無を確認するときに、お使いのプログラムに該当す" & _
    "る更新プログラムを調査するうえで必要なプログラムのバージョン情報だけが収集されます。個人を特定するような情報が収集されることはあり" & _
    "ません。"
        '
        'lblLinkUrl
        '
        Me.lblLinkUrl.AutoSize = True
        Me.lblLinkUrl.BackColor = System.Drawing.SystemColors.Control
        Me.lblLinkUrl.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblLinkUrl.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblLinkUrl.ForeColor = System.Drawing.Color.Blue
        Me.lblLinkUrl.Location = New System.Drawing.Point(67, 446)
        Me.lblLinkUrl.Name = "lblLinkUrl"
        Me.lblLinkUrl.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblLinkUrl.Size = New System.Drawing.Size(233, 12)
        Me.lblLinkUrl.TabIndex = 4
        Me.lblLinkUrl.Text = "https://www.vendor.example/users/dl_kl3.html"
        '
        'lblLinkUrlTitle
        '
        Me.lblLinkUrlTitle.AutoSize = True
        Me.lblLinkUrlTitle.BackColor = System.Drawing.SystemColors.Control
        Me.lblLinkUrlTitle.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblLinkUrlTitle.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLinkUrlTitle.Location = New System.Drawing.Point(30, 446)
        Me.lblLinkUrlTitle.Name = "lblLinkUrlTitle"
        Me.lblLinkUrlTitle.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblLinkUrlTitle.Size = New System.Drawing.Size(33, 12)
        Me.lblLinkUrlTitle.TabIndex = 12
        Me.lblLinkUrlTitle.Text = "URL："
        '
        'lblLink
        '
        Me.lblLink.AutoSize = True
        Me.lblLink.BackColor = System.Drawing.Color.Transparent
        Me.lblLink.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblLink.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLink.Location = New System.Drawing.Point(17, 415)
        Me.lblLink.Name = "lblLink"
        Me.lblLink.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblLink.Size = New System.Drawing.Size(363, 24)
        Me.lblLink.TabIndex = 13
        Me.lblLink.Text = "上の自動アップデート機能が正常に動作しない場合は、" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "下記URLをクリックして、株式会社 サンプル工房のウェブ" & _
    "サイトをご確認ください。"
        '
        'lblLine
        '
        Me.lblLine.BackColor = System.Drawing.SystemColors.ControlDark
        Me.lblLine.Location = New System.Drawing.Point(16, 402)
        Me.lblLine.Name = "lblLine"
        Me.lblLine.Size = New System.Drawing.Size(373, 1)
        Me.lblLine.TabIndex = 16
        '
        'lblUrl0
        '
        Me.lblUrl0.AutoSize = True
        Me.lblUrl0.BackColor = System.Drawing.Color.Transparent
        Me.lblUrl0.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblUrl0.ForeColor = System.Drawing.Color.Blue
        Me.lblUrl0.Location = New System.Drawing.Point(30, 88)
        Me.lblUrl0.Name = "lblUrl0"
        Me.lblUrl0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblUrl0.Size = New System.Drawing.Size(131, 12)
        Me.lblUrl0.TabIndex = 1
        Me.lblUrl0.Text = "https://www.vendor.example/"
        Me.lblUrl0.UseMnemonic = False
        '
        'lblUrl1
        '
        Me.lblUrl1.AutoSize = True
        Me.lblUrl1.BackColor = System.Drawing.Color.Transparent
        Me.lblUrl1.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblUrl1.ForeColor = System.Drawing.Color.Blue
        Me.lblUrl1.Location = New System.Drawing.Point(30, 105)
        Me.lblUrl1.Name = "lblUrl1"
        Me.lblUrl1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblUrl1.Size = New System.Drawing.Size(131, 12)
        Me.lblUrl1.TabIndex = 2
        Me.lblUrl1.Text = "mailto:info@vendor.example"
        Me.lblUrl1.UseMnemonic = False
        '
        'lblInfo2
        '
        Me.lblInfo2.AutoSize = True
        Me.lblInfo2.BackColor = System.Drawing.SystemColors.Control
        Me.lblInfo2.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblInfo2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblInfo2.Location = New System.Drawing.Point(22, 67)
        Me.lblInfo2.Name = "lblInfo2"
        Me.lblInfo2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblInfo2.Size = New System.Drawing.Size(214, 12)
        Me.lblInfo2.TabIndex = 20
        Me.lblInfo2.Text = "(c) 2017 ㈱サンプル工房 All rights reserved."
        '
        'lblInfo0
        '
        Me.lblInfo0.BackColor = System.Drawing.Color.Transparent
        Me.lblInfo0.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblInfo0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblInfo0.Location = New System.Drawing.Point(22, 41)
        Me.lblInfo0.Name = "lblInfo0"
        Me.lblInfo0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblInfo0.Size = New System.Drawing.Size(257, 13)
        Me.lblInfo0.TabIndex = 19
        Me.lblInfo0.Text = "$"
        '
        'lblTitleUpdate
        '
        Me.lblTitleUpdate.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.lblTitleUpdate.Font = New System.Drawing.Font("MS UI Gothic", 10.0!, System.Drawing.FontStyle.Bold)
        Me.lblTitleUpdate.Location = New System.Drawing.Point(13, 137)
        Me.lblTitleUpdate.Margin = New System.Windows.Forms.Padding(3, 15, 3, 3)
        Me.lblTitleUpdate.Name = "lblTitleUpdate"
        Me.lblTitleUpdate.Size = New System.Drawing.Size(381, 20)
        Me.lblTitleUpdate.TabIndex = 23
        Me.lblTitleUpdate.Text = "自動アップデート"
        Me.lblTitleUpdate.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblTitleVersion
        '
        Me.lblTitleVersion.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.lblTitleVersion.Font = New System.Drawing.Font("MS UI Gothic", 10.0!, System.Drawing.FontStyle.Bold)
        Me.lblTitleVersion.Location = New System.Drawing.Point(13, 11)
        Me.lblTitleVersion.Margin = New System.Windows.Forms.Padding(3, 15, 3, 3)
        Me.lblTitleVersion.Name = "lblTitleVersion"
        Me.lblTitleVersion.Size = New System.Drawing.Size(381, 20)
        Me.lblTitleVersion.TabIndex = 24
        Me.lblTitleVersion.Text = "バージョン情報"
        Me.lblTitleVersion.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'FormDialogVersion
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(406, 480)
        Me.Controls.Add(Me.lblTitleVersion)
        Me.Controls.Add(Me.lblTitleUpdate)
        Me.Controls.Add(Me.lblUrl0)
        Me.Controls.Add(Me.lblUrl1)
        Me.Controls.Add(Me.lblInfo2)
        Me.Controls.Add(Me.lblInfo0)
        Me.Controls.Add(Me.lblLine)
        Me.Controls.Add(Me.lblLink)
        Me.Controls.Add(Me.lblLinkUrl)
        Me.Controls.Add(Me.lblLinkUrlTitle)
        Me.Controls.Add(Me.txt)
        Me.Controls.Add(Me.fra)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.lblMsg)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Location = New System.Drawing.Point(2, 28)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormDialogVersion"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "バージョン情報"
        Me.fra.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private WithEvents txt As System.Windows.Forms.TextBox
    Private WithEvents lblObiMsg As System.Windows.Forms.Label
    Private WithEvents fra As System.Windows.Forms.GroupBox
    Private WithEvents cmdCancel As System.Windows.Forms.Button
    Private WithEvents cmdOK As System.Windows.Forms.Button
    Private WithEvents lblMsg As System.Windows.Forms.Label
    Private WithEvents prgDonwload As System.Windows.Forms.ProgressBar
    Private WithEvents lblLinkUrl As System.Windows.Forms.Label
    Private WithEvents lblLinkUrlTitle As System.Windows.Forms.Label
    Private WithEvents lblLink As System.Windows.Forms.Label
    Private WithEvents lblLine As System.Windows.Forms.Label
    Private WithEvents lblUrl0 As System.Windows.Forms.Label
    Private WithEvents lblUrl1 As System.Windows.Forms.Label
    Private WithEvents lblInfo2 As System.Windows.Forms.Label
    Private WithEvents lblInfo0 As System.Windows.Forms.Label
    Friend WithEvents lblTitleUpdate As Label
    Friend WithEvents lblTitleVersion As Label
End Class
