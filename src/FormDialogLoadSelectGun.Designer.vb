<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormDialogLoadSelectGun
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
        Me.GridGunList = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.LabelTop = New System.Windows.Forms.Label()
        Me.ButtonOK = New System.Windows.Forms.Button()
        Me.ButtonCancel = New System.Windows.Forms.Button()
        Me.LabelExplain = New System.Windows.Forms.Label()
        CType(Me.GridGunList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GridGunList
        '
        Me.GridGunList.AllowEditing = False
        Me.GridGunList.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.GridGunList.ColumnInfo = "2,0,0,0,0,40,Columns:"
        Me.GridGunList.ExtendLastCol = True
        Me.GridGunList.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.None
        Me.GridGunList.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.GridGunList.KeyActionEnter = C1.Win.C1FlexGrid.KeyActionEnum.None
        Me.GridGunList.Location = New System.Drawing.Point(12, 81)
        Me.GridGunList.Name = "GridGunList"
        Me.GridGunList.Rows.Count = 2
        Me.GridGunList.Rows.DefaultSize = 18
        Me.GridGunList.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.GridGunList.Size = New System.Drawing.Size(378, 165)
        Me.GridGunList.TabIndex = 2
        '
        'LabelTop
        '
        Me.LabelTop.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.LabelTop.Font = New System.Drawing.Font("MS UI Gothic", 10.0!, System.Drawing.FontStyle.Bold)
        Me.LabelTop.Location = New System.Drawing.Point(10, 11)
        Me.LabelTop.Margin = New System.Windows.Forms.Padding(3, 15, 3, 3)
        Me.LabelTop.Name = "LabelTop"
        Me.LabelTop.Size = New System.Drawing.Size(380, 20)
        Me.LabelTop.TabIndex = 7
        Me.LabelTop.Text = "追加する図面の選択"
        Me.LabelTop.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ButtonOK
        '
        Me.ButtonOK.Location = New System.Drawing.Point(247, 259)
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonOK.Size = New System.Drawing.Size(70, 25)
        Me.ButtonOK.TabIndex = 8
        Me.ButtonOK.Text = "OK"
        '
        'ButtonCancel
        '
        Me.ButtonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonCancel.Location = New System.Drawing.Point(320, 259)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(70, 25)
        Me.ButtonCancel.TabIndex = 9
        Me.ButtonCancel.Text = "ｷｬﾝｾﾙ"
        '
        'LabelExplain
        '
        Me.LabelExplain.AutoSize = True
        Me.LabelExplain.Location = New System.Drawing.Point(12, 42)
        Me.LabelExplain.Name = "LabelExplain"
        Me.LabelExplain.Size = New System.Drawing.Size(264, 24)
        Me.LabelExplain.TabIndex = 10
        Me.LabelExplain.Text = "読み込んだ図面ファイルには複数の図面が存在します。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "追加する図面を選択してください。"
        '
        'FormDialogLoadSelectGun
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(402, 296)
        Me.ControlBox = False
        Me.Controls.Add(Me.LabelExplain)
        Me.Controls.Add(Me.ButtonOK)
        Me.Controls.Add(Me.ButtonCancel)
        Me.Controls.Add(Me.LabelTop)
        Me.Controls.Add(Me.GridGunList)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormDialogLoadSelectGun"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "保存形式の選択"
        CType(Me.GridGunList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private WithEvents GridGunList As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents LabelTop As Label
    Private WithEvents ButtonOK As Button
    Private WithEvents ButtonCancel As Button
    Friend WithEvents LabelExplain As Label
End Class
