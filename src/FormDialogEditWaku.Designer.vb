<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FormDialogEditWaku
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormDialogEditWaku))
        Me.LabelWakuEdit = New System.Windows.Forms.Label()
        Me.GridWakuEdit = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.ButtonWakuEditAddInput = New System.Windows.Forms.Button()
        Me.ButtonWakuEditAddText = New System.Windows.Forms.Button()
        Me.ButtonWakuEditAddLine = New System.Windows.Forms.Button()
        Me.ButtonWakuEditDeleteItem = New System.Windows.Forms.Button()
        Me.ButtonWakuEditSave = New System.Windows.Forms.Button()
        Me.ButtonWakuEditSaveAs = New System.Windows.Forms.Button()
        Me.ButtonCancel = New System.Windows.Forms.Button()
        Me.LabelWakuTitle = New System.Windows.Forms.Label()
        Me.TextWakuTitle = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        CType(Me.GridWakuEdit, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LabelWakuEdit
        '
        Me.LabelWakuEdit.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.LabelWakuEdit.Font = New System.Drawing.Font("MS UI Gothic", 10.0!, System.Drawing.FontStyle.Bold)
        Me.LabelWakuEdit.Location = New System.Drawing.Point(10, 65)
        Me.LabelWakuEdit.Margin = New System.Windows.Forms.Padding(3, 15, 3, 0)
        Me.LabelWakuEdit.Name = "LabelWakuEdit"
        Me.LabelWakuEdit.Size = New System.Drawing.Size(489, 20)
        Me.LabelWakuEdit.TabIndex = 135
        Me.LabelWakuEdit.Text = "枠の編集"
        Me.LabelWakuEdit.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GridWakuEdit
        '
        Me.GridWakuEdit.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.GridWakuEdit.ColumnInfo = "6,0,0,0,0,90,Columns:"
        Me.GridWakuEdit.DropMode = C1.Win.C1FlexGrid.DropModeEnum.Manual
        Me.GridWakuEdit.ExtendLastCol = True
        Me.GridWakuEdit.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.None
        Me.GridWakuEdit.KeyActionEnter = C1.Win.C1FlexGrid.KeyActionEnum.None
        Me.GridWakuEdit.Location = New System.Drawing.Point(11, 89)
        Me.GridWakuEdit.Name = "GridWakuEdit"
        Me.GridWakuEdit.Rows.Count = 2
        Me.GridWakuEdit.Rows.DefaultSize = 18
        Me.GridWakuEdit.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.GridWakuEdit.Size = New System.Drawing.Size(489, 417)
        Me.GridWakuEdit.TabIndex = 127
        '
        'ButtonWakuEditAddInput
        '
        Me.ButtonWakuEditAddInput.AutoSize = True
        Me.ButtonWakuEditAddInput.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonWakuEditAddInput.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonWakuEditAddInput.Location = New System.Drawing.Point(11, 516)
        Me.ButtonWakuEditAddInput.Name = "ButtonWakuEditAddInput"
        Me.ButtonWakuEditAddInput.Size = New System.Drawing.Size(106, 24)
        Me.ButtonWakuEditAddInput.TabIndex = 128
        Me.ButtonWakuEditAddInput.Text = "項目追加 入力"
        Me.ButtonWakuEditAddInput.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ButtonWakuEditAddInput.UseVisualStyleBackColor = True
        '
        'ButtonWakuEditAddText
        '
        Me.ButtonWakuEditAddText.AutoSize = True
        Me.ButtonWakuEditAddText.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonWakuEditAddText.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonWakuEditAddText.Location = New System.Drawing.Point(123, 516)
        Me.ButtonWakuEditAddText.Name = "ButtonWakuEditAddText"
        Me.ButtonWakuEditAddText.Size = New System.Drawing.Size(106, 24)
        Me.ButtonWakuEditAddText.TabIndex = 129
        Me.ButtonWakuEditAddText.Text = "項目追加 文字"
        Me.ButtonWakuEditAddText.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ButtonWakuEditAddText.UseVisualStyleBackColor = True
        '
        'ButtonWakuEditAddLine
        '
        Me.ButtonWakuEditAddLine.AutoSize = True
        Me.ButtonWakuEditAddLine.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonWakuEditAddLine.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonWakuEditAddLine.Location = New System.Drawing.Point(235, 516)
        Me.ButtonWakuEditAddLine.Name = "ButtonWakuEditAddLine"
        Me.ButtonWakuEditAddLine.Size = New System.Drawing.Size(106, 24)
        Me.ButtonWakuEditAddLine.TabIndex = 130
        Me.ButtonWakuEditAddLine.Text = "項目追加 線"
        Me.ButtonWakuEditAddLine.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ButtonWakuEditAddLine.UseVisualStyleBackColor = True
        '
        'ButtonWakuEditDeleteItem
        '
        Me.ButtonWakuEditDeleteItem.AutoSize = True
        Me.ButtonWakuEditDeleteItem.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonWakuEditDeleteItem.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonWakuEditDeleteItem.Location = New System.Drawing.Point(394, 516)
        Me.ButtonWakuEditDeleteItem.Name = "ButtonWakuEditDeleteItem"
        Me.ButtonWakuEditDeleteItem.Size = New System.Drawing.Size(106, 24)
        Me.ButtonWakuEditDeleteItem.TabIndex = 131
        Me.ButtonWakuEditDeleteItem.Text = "項目削除"
        Me.ButtonWakuEditDeleteItem.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ButtonWakuEditDeleteItem.UseVisualStyleBackColor = True
        '
        'ButtonWakuEditSave
        '
        Me.ButtonWakuEditSave.AutoSize = True
        Me.ButtonWakuEditSave.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonWakuEditSave.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonWakuEditSave.Location = New System.Drawing.Point(513, 11)
        Me.ButtonWakuEditSave.Name = "ButtonWakuEditSave"
        Me.ButtonWakuEditSave.Size = New System.Drawing.Size(156, 24)
        Me.ButtonWakuEditSave.TabIndex = 132
        Me.ButtonWakuEditSave.Text = "上書保存"
        Me.ButtonWakuEditSave.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ButtonWakuEditSave.UseVisualStyleBackColor = True
        '
        'ButtonWakuEditSaveAs
        '
        Me.ButtonWakuEditSaveAs.AutoSize = True
        Me.ButtonWakuEditSaveAs.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonWakuEditSaveAs.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonWakuEditSaveAs.Location = New System.Drawing.Point(513, 41)
        Me.ButtonWakuEditSaveAs.Name = "ButtonWakuEditSaveAs"
        Me.ButtonWakuEditSaveAs.Size = New System.Drawing.Size(156, 24)
        Me.ButtonWakuEditSaveAs.TabIndex = 133
        Me.ButtonWakuEditSaveAs.Text = "別名保存"
        Me.ButtonWakuEditSaveAs.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ButtonWakuEditSaveAs.UseVisualStyleBackColor = True
        '
        'ButtonCancel
        '
        Me.ButtonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonCancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonCancel.Location = New System.Drawing.Point(513, 89)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(156, 25)
        Me.ButtonCancel.TabIndex = 9
        Me.ButtonCancel.Text = "キャンセル"
        '
        'LabelWakuTitle
        '
        Me.LabelWakuTitle.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.LabelWakuTitle.Font = New System.Drawing.Font("MS UI Gothic", 10.0!, System.Drawing.FontStyle.Bold)
        Me.LabelWakuTitle.Location = New System.Drawing.Point(10, 10)
        Me.LabelWakuTitle.Margin = New System.Windows.Forms.Padding(3, 15, 3, 0)
        Me.LabelWakuTitle.Name = "LabelWakuTitle"
        Me.LabelWakuTitle.Size = New System.Drawing.Size(489, 20)
        Me.LabelWakuTitle.TabIndex = 136
        Me.LabelWakuTitle.Text = "枠の名称"
        Me.LabelWakuTitle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextWakuTitle
        '
        Me.TextWakuTitle.Location = New System.Drawing.Point(11, 36)
        Me.TextWakuTitle.Name = "TextWakuTitle"
        Me.TextWakuTitle.Size = New System.Drawing.Size(216, 19)
        Me.TextWakuTitle.TabIndex = 137
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label1.Location = New System.Drawing.Point(511, 126)
        Me.Label1.Margin = New System.Windows.Forms.Padding(3)
        Me.Label1.Name = "Label1"
        Me.Label1.Padding = New System.Windows.Forms.Padding(3, 8, 3, 8)
        Me.Label1.Size = New System.Drawing.Size(386, 414)
        Me.Label1.TabIndex = 138
        Me.Label1.Text = resources.GetString("Label1.Text")
        '
        'FormDialogEditWaku
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(908, 555)
        Me.ControlBox = False
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TextWakuTitle)
        Me.Controls.Add(Me.LabelWakuTitle)
        Me.Controls.Add(Me.LabelWakuEdit)
        Me.Controls.Add(Me.GridWakuEdit)
        Me.Controls.Add(Me.ButtonWakuEditAddInput)
        Me.Controls.Add(Me.ButtonWakuEditAddText)
        Me.Controls.Add(Me.ButtonWakuEditAddLine)
        Me.Controls.Add(Me.ButtonWakuEditDeleteItem)
        Me.Controls.Add(Me.ButtonWakuEditSave)
        Me.Controls.Add(Me.ButtonWakuEditSaveAs)
        Me.Controls.Add(Me.ButtonCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormDialogEditWaku"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "保存形式の選択"
        CType(Me.GridWakuEdit, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Private WithEvents GridWakuEdit As C1.Win.C1FlexGrid.C1FlexGrid
    Private WithEvents ButtonWakuEditAddInput As Button
    Private WithEvents ButtonWakuEditAddText As Button
    Private WithEvents ButtonWakuEditAddLine As Button
    Private WithEvents ButtonWakuEditDeleteItem As Button
    Private WithEvents ButtonWakuEditSave As Button
    Private WithEvents ButtonWakuEditSaveAs As Button
    Private WithEvents ButtonCancel As Button
    Private WithEvents Label1 As Label
    Private WithEvents LabelWakuEdit As Label
    Private WithEvents LabelWakuTitle As Label
    Private WithEvents TextWakuTitle As TextBox
End Class
