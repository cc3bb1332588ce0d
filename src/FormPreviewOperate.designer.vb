Partial Class FormPreviewOperate
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormPreviewOperate))
        Me.panelFunctionButton = New System.Windows.Forms.FlowLayoutPanel()
        Me.lblFunction = New System.Windows.Forms.Label()
        Me.cmdFunctionPaper = New System.Windows.Forms.Button()
        Me.imageListOperate = New System.Windows.Forms.ImageList(Me.components)
        Me.cmdFunctionPrint = New System.Windows.Forms.Button()
        Me.cmdFunctionReturn = New System.Windows.Forms.Button()
        Me.cmdFunctionFileSave = New System.Windows.Forms.Button()
        Me.cmdFunctionSaveFileOther = New System.Windows.Forms.Button()
        Me.cmdFunctionUndo = New System.Windows.Forms.Button()
        Me.cmdFunctionSetting = New System.Windows.Forms.Button()
        Me.cmdFunctionPreview = New System.Windows.Forms.Button()
        Me.lblUndoCount = New System.Windows.Forms.Label()
        Me.panelHyou = New System.Windows.Forms.FlowLayoutPanel()
        Me.chkHyouVisible = New System.Windows.Forms.CheckBox()
        Me.cmdHyouInitLocation = New System.Windows.Forms.Button()
        Me.lblHyou = New System.Windows.Forms.Label()
        Me.panelHyouMenseki = New System.Windows.Forms.Panel()
        Me.lblMenseki0 = New System.Windows.Forms.Label()
        Me.txtMenseki7 = New System.Windows.Forms.TextBox()
        Me.lblMenseki6 = New System.Windows.Forms.Label()
        Me.vscMenseki5 = New System.Windows.Forms.VScrollBar()
        Me.vscMenseki4 = New System.Windows.Forms.VScrollBar()
        Me.vscMenseki3 = New System.Windows.Forms.VScrollBar()
        Me.vscMenseki6 = New System.Windows.Forms.VScrollBar()
        Me.lblMenseki4 = New System.Windows.Forms.Label()
        Me.vscMenseki7 = New System.Windows.Forms.VScrollBar()
        Me.lblMenseki5 = New System.Windows.Forms.Label()
        Me.vscMenseki2 = New System.Windows.Forms.VScrollBar()
        Me.vscMenseki1 = New System.Windows.Forms.VScrollBar()
        Me.lblMenseki7 = New System.Windows.Forms.Label()
        Me.vscMenseki0 = New System.Windows.Forms.VScrollBar()
        Me.txtMenseki6 = New System.Windows.Forms.TextBox()
        Me.txtMenseki0 = New System.Windows.Forms.TextBox()
        Me.txtMenseki5 = New System.Windows.Forms.TextBox()
        Me.txtMenseki1 = New System.Windows.Forms.TextBox()
        Me.txtMenseki4 = New System.Windows.Forms.TextBox()
        Me.txtMenseki2 = New System.Windows.Forms.TextBox()
        Me.txtMenseki3 = New System.Windows.Forms.TextBox()
        Me.lblMenseki2 = New System.Windows.Forms.Label()
        Me.lblMenseki1 = New System.Windows.Forms.Label()
        Me.lblMenseki3 = New System.Windows.Forms.Label()
        Me.lblHyouMenseki = New System.Windows.Forms.Label()
        Me.cboMensekiRetu = New System.Windows.Forms.ComboBox()
        Me.panelSelecter = New System.Windows.Forms.FlowLayoutPanel()
        Me.radioSelecterZumen = New System.Windows.Forms.RadioButton()
        Me.radioSelecterGun = New System.Windows.Forms.RadioButton()
        Me.radioSelecterHyou = New System.Windows.Forms.RadioButton()
        Me.radioSelecterSoukatu = New System.Windows.Forms.RadioButton()
        Me.radioSelecterTitle = New System.Windows.Forms.RadioButton()
        Me.radioSelecterScale = New System.Windows.Forms.RadioButton()
        Me.radioSelecterHoui = New System.Windows.Forms.RadioButton()
        Me.radioSelecterWaku = New System.Windows.Forms.RadioButton()
        Me.panelTitle = New System.Windows.Forms.FlowLayoutPanel()
        Me.chkTitleVisible = New System.Windows.Forms.CheckBox()
        Me.cmdTitleInitLocation = New System.Windows.Forms.Button()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.gridTitle = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.cmdTitleAdd = New System.Windows.Forms.Button()
        Me.cmdTitleDelete = New System.Windows.Forms.Button()
        Me.panelScale = New System.Windows.Forms.FlowLayoutPanel()
        Me.chkScaleVisible = New System.Windows.Forms.CheckBox()
        Me.cmdScaleInitLocation = New System.Windows.Forms.Button()
        Me.lblScale = New System.Windows.Forms.Label()
        Me.listScale = New System.Windows.Forms.ListBox()
        Me.lblScaleAngle = New System.Windows.Forms.Label()
        Me.sliderScaleAngle = New System.Windows.Forms.TrackBar()
        Me.lblScaleAngleValue = New System.Windows.Forms.Label()
        Me.panelHoui = New System.Windows.Forms.FlowLayoutPanel()
        Me.chkHouiVisible = New System.Windows.Forms.CheckBox()
        Me.cmdHouiInitLocation = New System.Windows.Forms.Button()
        Me.lblHoui = New System.Windows.Forms.Label()
        Me.listHoui = New System.Windows.Forms.ListBox()
        Me.lblHouiAngle = New System.Windows.Forms.Label()
        Me.sliderHouiAngle = New System.Windows.Forms.TrackBar()
        Me.lblHouiAngleValue = New System.Windows.Forms.Label()
        Me.panelWaku = New System.Windows.Forms.FlowLayoutPanel()
        Me.chkWakuVisible = New System.Windows.Forms.CheckBox()
        Me.cmdWakuInitLocation = New System.Windows.Forms.Button()
        Me.lblWaku = New System.Windows.Forms.Label()
        Me.listWaku = New System.Windows.Forms.ListBox()
        Me.ButtonWakuEdit = New System.Windows.Forms.Button()
        Me.lblWakuWidth = New System.Windows.Forms.Label()
        Me.lblWaku1 = New System.Windows.Forms.Label()
        Me.txtWakuWidth = New System.Windows.Forms.TextBox()
        Me.lblWaku1B = New System.Windows.Forms.Label()
        Me.lblWaku3 = New System.Windows.Forms.Label()
        Me.picWakuFillColor = New System.Windows.Forms.PictureBox()
        Me.lblWaku2 = New System.Windows.Forms.Label()
        Me.picWakuColor = New System.Windows.Forms.PictureBox()
        Me.lblWaku4 = New System.Windows.Forms.Label()
        Me.picWakuPattern = New System.Windows.Forms.PictureBox()
        Me.lblWakuInput = New System.Windows.Forms.Label()
        Me.gridWakuInput = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.panelZumen = New System.Windows.Forms.FlowLayoutPanel()
        Me.chkZumenVisible = New System.Windows.Forms.CheckBox()
        Me.cmdZumenInitLocation = New System.Windows.Forms.Button()
        Me.lblZumen = New System.Windows.Forms.Label()
        Me.lblZumenName = New System.Windows.Forms.Label()
        Me.cboZumenName = New System.Windows.Forms.ComboBox()
        Me.lblZumenHen = New System.Windows.Forms.Label()
        Me.cboZumenHen = New System.Windows.Forms.ComboBox()
        Me.lblZumenKakko = New System.Windows.Forms.Label()
        Me.txtZumenKakko = New System.Windows.Forms.TextBox()
        Me.lblZumenMoveText = New System.Windows.Forms.Label()
        Me.chkZumenMoveText = New System.Windows.Forms.CheckBox()
        Me.cmdZumenMoveTextInitLocation = New System.Windows.Forms.Button()
        Me.lblFontAll = New System.Windows.Forms.Label()
        Me.lblFontNameAll = New System.Windows.Forms.Label()
        Me.cboFontNameAll = New System.Windows.Forms.ComboBox()
        Me.panelZumenGun = New System.Windows.Forms.FlowLayoutPanel()
        Me.lblGunList = New System.Windows.Forms.Label()
        Me.gridGunList = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.lblGun = New System.Windows.Forms.Label()
        Me.lblGunName = New System.Windows.Forms.Label()
        Me.txtGunName = New System.Windows.Forms.TextBox()
        Me.lblGunCalc = New System.Windows.Forms.Label()
        Me.optGunCalc0 = New System.Windows.Forms.RadioButton()
        Me.optGunCalc1 = New System.Windows.Forms.RadioButton()
        Me.optGunCalc2 = New System.Windows.Forms.RadioButton()
        Me.optGunCalc3 = New System.Windows.Forms.RadioButton()
        Me.lblGunAngle = New System.Windows.Forms.Label()
        Me.sliderGunAngle = New System.Windows.Forms.TrackBar()
        Me.lblAngle = New System.Windows.Forms.Label()
        Me.lblGunDisplay = New System.Windows.Forms.Label()
        Me.panelGunDisplay = New System.Windows.Forms.Panel()
        Me.picGunFillPattern = New System.Windows.Forms.PictureBox()
        Me.optGunDisplay0 = New System.Windows.Forms.RadioButton()
        Me.picGunFillColor = New System.Windows.Forms.PictureBox()
        Me.lblGunLineColor = New System.Windows.Forms.Label()
        Me.picGunLineColor = New System.Windows.Forms.PictureBox()
        Me.lblGunFillColor = New System.Windows.Forms.Label()
        Me.optGunDisplay1 = New System.Windows.Forms.RadioButton()
        Me.lblGunFillPattern = New System.Windows.Forms.Label()
        Me.panelSoukatu = New System.Windows.Forms.FlowLayoutPanel()
        Me.lblSoukatu = New System.Windows.Forms.Label()
        Me.gridSoukatu = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.cmdSoukatuAdd = New System.Windows.Forms.Button()
        Me.cmdSoukatuDelete = New System.Windows.Forms.Button()
        Me.panelHeader = New System.Windows.Forms.Panel()
        Me.lblHeader = New System.Windows.Forms.Label()
        Me.panelFont = New System.Windows.Forms.FlowLayoutPanel()
        Me.lblFont = New System.Windows.Forms.Label()
        Me.lblFontName = New System.Windows.Forms.Label()
        Me.cboFontName = New System.Windows.Forms.ComboBox()
        Me.lblFontSize = New System.Windows.Forms.Label()
        Me.cboFontSize = New System.Windows.Forms.ComboBox()
        Me.lblFontBold = New System.Windows.Forms.Label()
        Me.chkFontBold = New System.Windows.Forms.CheckBox()
        Me.chkFontItalic = New System.Windows.Forms.CheckBox()
        Me.chkFontUnderLine = New System.Windows.Forms.CheckBox()
        Me.chkFontStrikeOut = New System.Windows.Forms.CheckBox()
        Me.panelScaleValue = New System.Windows.Forms.FlowLayoutPanel()
        Me.lblScaleValue = New System.Windows.Forms.Label()
        Me.lblScaleValueInput = New System.Windows.Forms.Label()
        Me.cboScaleValueInput = New System.Windows.Forms.ComboBox()
        Me.lblScaleValueExplain = New System.Windows.Forms.Label()
        Me.splitContainerPreview = New System.Windows.Forms.SplitContainer()
        Me.PanelBackgroundPic = New System.Windows.Forms.FlowLayoutPanel()
        Me.LabelBackgroundPic = New System.Windows.Forms.Label()
        Me.ButtonBackgroundPicLoad = New System.Windows.Forms.Button()
        Me.ButtonBackgroundPicClear = New System.Windows.Forms.Button()
        Me.LabelBackgroundPicA = New System.Windows.Forms.Label()
        Me.LabelBackgroundPicB = New System.Windows.Forms.Label()
        Me.PanelFontNameAll = New System.Windows.Forms.FlowLayoutPanel()
        Me.cmdSaveSettingPrintFont = New System.Windows.Forms.Button()
        Me.panelKoujyoSort = New System.Windows.Forms.FlowLayoutPanel()
        Me.lblKoujyoSort = New System.Windows.Forms.Label()
        Me.cmdKoujyoSortUpper = New System.Windows.Forms.Button()
        Me.cmdKoujyoSortLower = New System.Windows.Forms.Button()
        Me.panelPoint = New System.Windows.Forms.FlowLayoutPanel()
        Me.lblPoint = New System.Windows.Forms.Label()
        Me.lblPointLeft = New System.Windows.Forms.Label()
        Me.txtPointLeft = New System.Windows.Forms.TextBox()
        Me.lblPointLeft2 = New System.Windows.Forms.Label()
        Me.lblPointTop = New System.Windows.Forms.Label()
        Me.txtPointTop = New System.Windows.Forms.TextBox()
        Me.lblPointTop2 = New System.Windows.Forms.Label()
        Me.lblPointRight = New System.Windows.Forms.Label()
        Me.txtPointRight = New System.Windows.Forms.TextBox()
        Me.lblPointRight2 = New System.Windows.Forms.Label()
        Me.lblPointBottom = New System.Windows.Forms.Label()
        Me.txtPointBottom = New System.Windows.Forms.TextBox()
        Me.lblPointBottom2 = New System.Windows.Forms.Label()
        Me.ButtonWakuDelete = New System.Windows.Forms.Button()
        Me.panelFunctionButton.SuspendLayout()
        Me.panelHyou.SuspendLayout()
        Me.panelHyouMenseki.SuspendLayout()
        Me.panelSelecter.SuspendLayout()
        Me.panelTitle.SuspendLayout()
        CType(Me.gridTitle, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panelScale.SuspendLayout()
        CType(Me.sliderScaleAngle, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panelHoui.SuspendLayout()
        CType(Me.sliderHouiAngle, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panelWaku.SuspendLayout()
        CType(Me.picWakuFillColor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picWakuColor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picWakuPattern, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gridWakuInput, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panelZumen.SuspendLayout()
        Me.panelZumenGun.SuspendLayout()
        CType(Me.gridGunList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sliderGunAngle, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panelGunDisplay.SuspendLayout()
        CType(Me.picGunFillPattern, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picGunFillColor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picGunLineColor, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panelSoukatu.SuspendLayout()
        CType(Me.gridSoukatu, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panelHeader.SuspendLayout()
        Me.panelFont.SuspendLayout()
        Me.panelScaleValue.SuspendLayout()
        CType(Me.splitContainerPreview, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.splitContainerPreview.Panel1.SuspendLayout()
        Me.splitContainerPreview.Panel2.SuspendLayout()
        Me.splitContainerPreview.SuspendLayout()
        Me.PanelBackgroundPic.SuspendLayout()
        Me.PanelFontNameAll.SuspendLayout()
        Me.panelKoujyoSort.SuspendLayout()
        Me.panelPoint.SuspendLayout()
        Me.SuspendLayout()
        '
        'panelFunctionButton
        '
        Me.panelFunctionButton.AutoSize = True
        Me.panelFunctionButton.Controls.Add(Me.lblFunction)
        Me.panelFunctionButton.Controls.Add(Me.cmdFunctionPaper)
        Me.panelFunctionButton.Controls.Add(Me.cmdFunctionPrint)
        Me.panelFunctionButton.Controls.Add(Me.cmdFunctionReturn)
        Me.panelFunctionButton.Controls.Add(Me.cmdFunctionFileSave)
        Me.panelFunctionButton.Controls.Add(Me.cmdFunctionSaveFileOther)
        Me.panelFunctionButton.Controls.Add(Me.cmdFunctionUndo)
        Me.panelFunctionButton.Controls.Add(Me.cmdFunctionSetting)
        Me.panelFunctionButton.Controls.Add(Me.cmdFunctionPreview)
        Me.panelFunctionButton.Controls.Add(Me.lblUndoCount)
        Me.panelFunctionButton.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.panelFunctionButton.Location = New System.Drawing.Point(0, 15)
        Me.panelFunctionButton.Name = "panelFunctionButton"
        Me.panelFunctionButton.Size = New System.Drawing.Size(450, 173)
        Me.panelFunctionButton.TabIndex = 12
        '
        'lblFunction
        '
        Me.lblFunction.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.panelFunctionButton.SetFlowBreak(Me.lblFunction, True)
        Me.lblFunction.Font = New System.Drawing.Font("MS UI Gothic", 10.0!, System.Drawing.FontStyle.Bold)
        Me.lblFunction.Location = New System.Drawing.Point(3, 15)
        Me.lblFunction.Margin = New System.Windows.Forms.Padding(3, 15, 3, 0)
        Me.lblFunction.Name = "lblFunction"
        Me.lblFunction.Size = New System.Drawing.Size(504, 20)
        Me.lblFunction.TabIndex = 125
        Me.lblFunction.Text = "ファイル・印刷・その他"
        Me.lblFunction.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmdFunctionPaper
        '
        Me.cmdFunctionPaper.AutoSize = True
        Me.cmdFunctionPaper.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdFunctionPaper.Font = New System.Drawing.Font("MS UI Gothic", 10.5!)
        Me.cmdFunctionPaper.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdFunctionPaper.ImageIndex = 14
        Me.cmdFunctionPaper.ImageList = Me.imageListOperate
        Me.cmdFunctionPaper.Location = New System.Drawing.Point(3, 38)
        Me.cmdFunctionPaper.Name = "cmdFunctionPaper"
        Me.cmdFunctionPaper.Size = New System.Drawing.Size(111, 40)
        Me.cmdFunctionPaper.TabIndex = 1
        Me.cmdFunctionPaper.Text = "用紙設定"
        Me.cmdFunctionPaper.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdFunctionPaper.UseVisualStyleBackColor = True
        '
        'imageListOperate
        '
        Me.imageListOperate.ImageStream = CType(resources.GetObject("imageListOperate.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imageListOperate.TransparentColor = System.Drawing.Color.Transparent
        Me.imageListOperate.Images.SetKeyName(0, "cancel.png")
        Me.imageListOperate.Images.SetKeyName(1, "center.png")
        Me.imageListOperate.Images.SetKeyName(2, "ic_launcher.png")
        Me.imageListOperate.Images.SetKeyName(3, "new_file.png")
        Me.imageListOperate.Images.SetKeyName(4, "open_file.png")
        Me.imageListOperate.Images.SetKeyName(5, "reverse.png")
        Me.imageListOperate.Images.SetKeyName(6, "save_file.png")
        Me.imageListOperate.Images.SetKeyName(7, "scale_minus.png")
        Me.imageListOperate.Images.SetKeyName(8, "scale_plus.png")
        Me.imageListOperate.Images.SetKeyName(9, "send_mail.png")
        Me.imageListOperate.Images.SetKeyName(10, "show_area.png")
        Me.imageListOperate.Images.SetKeyName(11, "trash.png")
        Me.imageListOperate.Images.SetKeyName(12, "undo.png")
        Me.imageListOperate.Images.SetKeyName(13, "print.png")
        Me.imageListOperate.Images.SetKeyName(14, "new_file.png")
        Me.imageListOperate.Images.SetKeyName(15, "exit.png")
        Me.imageListOperate.Images.SetKeyName(16, "show_scale.png")
        Me.imageListOperate.Images.SetKeyName(17, "show_area2.png")
        Me.imageListOperate.Images.SetKeyName(18, "setting.png")
        '
        'cmdFunctionPrint
        '
        Me.cmdFunctionPrint.AutoSize = True
        Me.cmdFunctionPrint.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdFunctionPrint.Font = New System.Drawing.Font("MS UI Gothic", 10.5!)
        Me.cmdFunctionPrint.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdFunctionPrint.ImageIndex = 13
        Me.cmdFunctionPrint.ImageList = Me.imageListOperate
        Me.cmdFunctionPrint.Location = New System.Drawing.Point(120, 38)
        Me.cmdFunctionPrint.Name = "cmdFunctionPrint"
        Me.cmdFunctionPrint.Size = New System.Drawing.Size(100, 40)
        Me.cmdFunctionPrint.TabIndex = 2
        Me.cmdFunctionPrint.Text = "印刷"
        Me.cmdFunctionPrint.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdFunctionPrint.UseVisualStyleBackColor = True
        '
        'cmdFunctionReturn
        '
        Me.cmdFunctionReturn.AutoSize = True
        Me.cmdFunctionReturn.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.panelFunctionButton.SetFlowBreak(Me.cmdFunctionReturn, True)
        Me.cmdFunctionReturn.Font = New System.Drawing.Font("MS UI Gothic", 10.5!)
        Me.cmdFunctionReturn.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdFunctionReturn.ImageIndex = 15
        Me.cmdFunctionReturn.ImageList = Me.imageListOperate
        Me.cmdFunctionReturn.Location = New System.Drawing.Point(226, 38)
        Me.cmdFunctionReturn.Name = "cmdFunctionReturn"
        Me.cmdFunctionReturn.Size = New System.Drawing.Size(150, 40)
        Me.cmdFunctionReturn.TabIndex = 3
        Me.cmdFunctionReturn.Text = "図面入力画面へ"
        Me.cmdFunctionReturn.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdFunctionReturn.UseVisualStyleBackColor = True
        '
        'cmdFunctionFileSave
        '
        Me.cmdFunctionFileSave.AutoSize = True
        Me.cmdFunctionFileSave.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdFunctionFileSave.Font = New System.Drawing.Font("MS UI Gothic", 10.5!)
        Me.cmdFunctionFileSave.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdFunctionFileSave.ImageIndex = 6
        Me.cmdFunctionFileSave.ImageList = Me.imageListOperate
        Me.cmdFunctionFileSave.Location = New System.Drawing.Point(3, 84)
        Me.cmdFunctionFileSave.Name = "cmdFunctionFileSave"
        Me.cmdFunctionFileSave.Size = New System.Drawing.Size(111, 40)
        Me.cmdFunctionFileSave.TabIndex = 4
        Me.cmdFunctionFileSave.Text = "ファイル保存"
        Me.cmdFunctionFileSave.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdFunctionFileSave.UseVisualStyleBackColor = True
        '
        'cmdFunctionSaveFileOther
        '
        Me.cmdFunctionSaveFileOther.AutoSize = True
        Me.cmdFunctionSaveFileOther.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdFunctionSaveFileOther.Font = New System.Drawing.Font("MS UI Gothic", 10.5!)
        Me.cmdFunctionSaveFileOther.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdFunctionSaveFileOther.ImageIndex = 17
        Me.cmdFunctionSaveFileOther.ImageList = Me.imageListOperate
        Me.cmdFunctionSaveFileOther.Location = New System.Drawing.Point(120, 84)
        Me.cmdFunctionSaveFileOther.Name = "cmdFunctionSaveFileOther"
        Me.cmdFunctionSaveFileOther.Size = New System.Drawing.Size(111, 40)
        Me.cmdFunctionSaveFileOther.TabIndex = 5
        Me.cmdFunctionSaveFileOther.Text = "ファイル出力"
        Me.cmdFunctionSaveFileOther.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdFunctionSaveFileOther.UseVisualStyleBackColor = True
        '
        'cmdFunctionUndo
        '
        Me.cmdFunctionUndo.AutoSize = True
        Me.cmdFunctionUndo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdFunctionUndo.Font = New System.Drawing.Font("MS UI Gothic", 10.5!)
        Me.cmdFunctionUndo.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdFunctionUndo.ImageIndex = 12
        Me.cmdFunctionUndo.ImageList = Me.imageListOperate
        Me.cmdFunctionUndo.Location = New System.Drawing.Point(237, 84)
        Me.cmdFunctionUndo.Name = "cmdFunctionUndo"
        Me.cmdFunctionUndo.Size = New System.Drawing.Size(100, 40)
        Me.cmdFunctionUndo.TabIndex = 6
        Me.cmdFunctionUndo.Text = "元に戻す"
        Me.cmdFunctionUndo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdFunctionUndo.UseVisualStyleBackColor = True
        '
        'cmdFunctionSetting
        '
        Me.cmdFunctionSetting.AutoSize = True
        Me.cmdFunctionSetting.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdFunctionSetting.Font = New System.Drawing.Font("MS UI Gothic", 10.5!)
        Me.cmdFunctionSetting.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdFunctionSetting.ImageIndex = 18
        Me.cmdFunctionSetting.ImageList = Me.imageListOperate
        Me.cmdFunctionSetting.Location = New System.Drawing.Point(3, 130)
        Me.cmdFunctionSetting.Name = "cmdFunctionSetting"
        Me.cmdFunctionSetting.Size = New System.Drawing.Size(111, 40)
        Me.cmdFunctionSetting.TabIndex = 7
        Me.cmdFunctionSetting.Text = "その他設定"
        Me.cmdFunctionSetting.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdFunctionSetting.UseVisualStyleBackColor = True
        '
        'cmdFunctionPreview
        '
        Me.cmdFunctionPreview.AutoSize = True
        Me.cmdFunctionPreview.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdFunctionPreview.Font = New System.Drawing.Font("MS UI Gothic", 10.5!)
        Me.cmdFunctionPreview.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdFunctionPreview.ImageList = Me.imageListOperate
        Me.cmdFunctionPreview.Location = New System.Drawing.Point(120, 130)
        Me.cmdFunctionPreview.Name = "cmdFunctionPreview"
        Me.cmdFunctionPreview.Size = New System.Drawing.Size(140, 40)
        Me.cmdFunctionPreview.TabIndex = 8
        Me.cmdFunctionPreview.Text = "印刷プレビュー" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "（デバッグ用）"
        Me.cmdFunctionPreview.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdFunctionPreview.UseVisualStyleBackColor = True
        '
        'lblUndoCount
        '
        Me.lblUndoCount.AutoSize = True
        Me.lblUndoCount.Location = New System.Drawing.Point(266, 127)
        Me.lblUndoCount.Name = "lblUndoCount"
        Me.lblUndoCount.Size = New System.Drawing.Size(71, 12)
        Me.lblUndoCount.TabIndex = 23
        Me.lblUndoCount.Text = "UndoCounter"
        '
        'panelHyou
        '
        Me.panelHyou.AutoSize = True
        Me.panelHyou.Controls.Add(Me.chkHyouVisible)
        Me.panelHyou.Controls.Add(Me.cmdHyouInitLocation)
        Me.panelHyou.Controls.Add(Me.lblHyou)
        Me.panelHyou.Controls.Add(Me.panelHyouMenseki)
        Me.panelHyou.Controls.Add(Me.lblHyouMenseki)
        Me.panelHyou.Controls.Add(Me.cboMensekiRetu)
        Me.panelHyou.Dock = System.Windows.Forms.DockStyle.Top
        Me.panelHyou.Location = New System.Drawing.Point(0, 189)
        Me.panelHyou.Name = "panelHyou"
        Me.panelHyou.Size = New System.Drawing.Size(433, 215)
        Me.panelHyou.TabIndex = 2
        '
        'chkHyouVisible
        '
        Me.chkHyouVisible.AutoSize = True
        Me.chkHyouVisible.Location = New System.Drawing.Point(10, 9)
        Me.chkHyouVisible.Margin = New System.Windows.Forms.Padding(10, 9, 21, 3)
        Me.chkHyouVisible.Name = "chkHyouVisible"
        Me.chkHyouVisible.Size = New System.Drawing.Size(112, 16)
        Me.chkHyouVisible.TabIndex = 1
        Me.chkHyouVisible.Text = "面積表を表示する"
        Me.chkHyouVisible.UseVisualStyleBackColor = True
        '
        'cmdHyouInitLocation
        '
        Me.cmdHyouInitLocation.AutoSize = True
        Me.cmdHyouInitLocation.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.panelHyou.SetFlowBreak(Me.cmdHyouInitLocation, True)
        Me.cmdHyouInitLocation.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdHyouInitLocation.ImageList = Me.imageListOperate
        Me.cmdHyouInitLocation.Location = New System.Drawing.Point(146, 5)
        Me.cmdHyouInitLocation.Margin = New System.Windows.Forms.Padding(3, 5, 3, 3)
        Me.cmdHyouInitLocation.Name = "cmdHyouInitLocation"
        Me.cmdHyouInitLocation.Size = New System.Drawing.Size(120, 24)
        Me.cmdHyouInitLocation.TabIndex = 2
        Me.cmdHyouInitLocation.Text = "最初の場所に戻す"
        Me.cmdHyouInitLocation.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdHyouInitLocation.UseVisualStyleBackColor = True
        '
        'lblHyou
        '
        Me.lblHyou.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.panelHyou.SetFlowBreak(Me.lblHyou, True)
        Me.lblHyou.Font = New System.Drawing.Font("MS UI Gothic", 10.0!, System.Drawing.FontStyle.Bold)
        Me.lblHyou.Location = New System.Drawing.Point(3, 47)
        Me.lblHyou.Margin = New System.Windows.Forms.Padding(3, 15, 3, 3)
        Me.lblHyou.Name = "lblHyou"
        Me.lblHyou.Size = New System.Drawing.Size(504, 20)
        Me.lblHyou.TabIndex = 3
        Me.lblHyou.Text = "面積表の列幅"
        Me.lblHyou.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'panelHyouMenseki
        '
        Me.panelHyouMenseki.AutoSize = True
        Me.panelHyouMenseki.Controls.Add(Me.lblMenseki0)
        Me.panelHyouMenseki.Controls.Add(Me.txtMenseki7)
        Me.panelHyouMenseki.Controls.Add(Me.lblMenseki6)
        Me.panelHyouMenseki.Controls.Add(Me.vscMenseki5)
        Me.panelHyouMenseki.Controls.Add(Me.vscMenseki4)
        Me.panelHyouMenseki.Controls.Add(Me.vscMenseki3)
        Me.panelHyouMenseki.Controls.Add(Me.vscMenseki6)
        Me.panelHyouMenseki.Controls.Add(Me.lblMenseki4)
        Me.panelHyouMenseki.Controls.Add(Me.vscMenseki7)
        Me.panelHyouMenseki.Controls.Add(Me.lblMenseki5)
        Me.panelHyouMenseki.Controls.Add(Me.vscMenseki2)
        Me.panelHyouMenseki.Controls.Add(Me.vscMenseki1)
        Me.panelHyouMenseki.Controls.Add(Me.lblMenseki7)
        Me.panelHyouMenseki.Controls.Add(Me.vscMenseki0)
        Me.panelHyouMenseki.Controls.Add(Me.txtMenseki6)
        Me.panelHyouMenseki.Controls.Add(Me.txtMenseki0)
        Me.panelHyouMenseki.Controls.Add(Me.txtMenseki5)
        Me.panelHyouMenseki.Controls.Add(Me.txtMenseki1)
        Me.panelHyouMenseki.Controls.Add(Me.txtMenseki4)
        Me.panelHyouMenseki.Controls.Add(Me.txtMenseki2)
        Me.panelHyouMenseki.Controls.Add(Me.txtMenseki3)
        Me.panelHyouMenseki.Controls.Add(Me.lblMenseki2)
        Me.panelHyouMenseki.Controls.Add(Me.lblMenseki1)
        Me.panelHyouMenseki.Controls.Add(Me.lblMenseki3)
        Me.panelHyou.SetFlowBreak(Me.panelHyouMenseki, True)
        Me.panelHyouMenseki.Location = New System.Drawing.Point(10, 73)
        Me.panelHyouMenseki.Margin = New System.Windows.Forms.Padding(10, 3, 3, 3)
        Me.panelHyouMenseki.Name = "panelHyouMenseki"
        Me.panelHyouMenseki.Size = New System.Drawing.Size(298, 75)
        Me.panelHyouMenseki.TabIndex = 4
        '
        'lblMenseki0
        '
        Me.lblMenseki0.AutoSize = True
        Me.lblMenseki0.BackColor = System.Drawing.Color.Transparent
        Me.lblMenseki0.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblMenseki0.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblMenseki0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMenseki0.Location = New System.Drawing.Point(-3, 6)
        Me.lblMenseki0.Name = "lblMenseki0"
        Me.lblMenseki0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblMenseki0.Size = New System.Drawing.Size(23, 12)
        Me.lblMenseki0.TabIndex = 116
        Me.lblMenseki0.Text = "Ｎｏ."
        '
        'txtMenseki7
        '
        Me.txtMenseki7.AcceptsReturn = True
        Me.txtMenseki7.BackColor = System.Drawing.SystemColors.Window
        Me.txtMenseki7.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMenseki7.Font = New System.Drawing.Font("MS UI Gothic", 9.0!)
        Me.txtMenseki7.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMenseki7.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtMenseki7.Location = New System.Drawing.Point(244, 53)
        Me.txtMenseki7.MaxLength = 5
        Me.txtMenseki7.Name = "txtMenseki7"
        Me.txtMenseki7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMenseki7.Size = New System.Drawing.Size(38, 19)
        Me.txtMenseki7.TabIndex = 19
        Me.txtMenseki7.Text = "10.5"
        Me.txtMenseki7.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblMenseki6
        '
        Me.lblMenseki6.AutoSize = True
        Me.lblMenseki6.BackColor = System.Drawing.Color.Transparent
        Me.lblMenseki6.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblMenseki6.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblMenseki6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMenseki6.Location = New System.Drawing.Point(-3, 56)
        Me.lblMenseki6.Name = "lblMenseki6"
        Me.lblMenseki6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblMenseki6.Size = New System.Drawing.Size(29, 12)
        Me.lblMenseki6.TabIndex = 115
        Me.lblMenseki6.Text = "行間"
        '
        'vscMenseki5
        '
        Me.vscMenseki5.Cursor = System.Windows.Forms.Cursors.Default
        Me.vscMenseki5.LargeChange = 1
        Me.vscMenseki5.Location = New System.Drawing.Point(282, 27)
        Me.vscMenseki5.Maximum = 3
        Me.vscMenseki5.Name = "vscMenseki5"
        Me.vscMenseki5.Size = New System.Drawing.Size(16, 20)
        Me.vscMenseki5.TabIndex = 16
        Me.vscMenseki5.Value = 1
        '
        'vscMenseki4
        '
        Me.vscMenseki4.Cursor = System.Windows.Forms.Cursors.Default
        Me.vscMenseki4.LargeChange = 1
        Me.vscMenseki4.Location = New System.Drawing.Point(178, 27)
        Me.vscMenseki4.Maximum = 3
        Me.vscMenseki4.Name = "vscMenseki4"
        Me.vscMenseki4.Size = New System.Drawing.Size(16, 20)
        Me.vscMenseki4.TabIndex = 14
        Me.vscMenseki4.Value = 1
        '
        'vscMenseki3
        '
        Me.vscMenseki3.Cursor = System.Windows.Forms.Cursors.Default
        Me.vscMenseki3.LargeChange = 1
        Me.vscMenseki3.Location = New System.Drawing.Point(74, 27)
        Me.vscMenseki3.Maximum = 3
        Me.vscMenseki3.Name = "vscMenseki3"
        Me.vscMenseki3.Size = New System.Drawing.Size(16, 20)
        Me.vscMenseki3.TabIndex = 12
        Me.vscMenseki3.Value = 1
        '
        'vscMenseki6
        '
        Me.vscMenseki6.Cursor = System.Windows.Forms.Cursors.Default
        Me.vscMenseki6.LargeChange = 1
        Me.vscMenseki6.Location = New System.Drawing.Point(74, 52)
        Me.vscMenseki6.Maximum = 3
        Me.vscMenseki6.Name = "vscMenseki6"
        Me.vscMenseki6.Size = New System.Drawing.Size(16, 20)
        Me.vscMenseki6.TabIndex = 18
        Me.vscMenseki6.Value = 1
        '
        'lblMenseki4
        '
        Me.lblMenseki4.AutoSize = True
        Me.lblMenseki4.BackColor = System.Drawing.Color.Transparent
        Me.lblMenseki4.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblMenseki4.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblMenseki4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMenseki4.Location = New System.Drawing.Point(103, 31)
        Me.lblMenseki4.Name = "lblMenseki4"
        Me.lblMenseki4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblMenseki4.Size = New System.Drawing.Size(29, 12)
        Me.lblMenseki4.TabIndex = 120
        Me.lblMenseki4.Text = "面積"
        '
        'vscMenseki7
        '
        Me.vscMenseki7.Cursor = System.Windows.Forms.Cursors.Default
        Me.vscMenseki7.LargeChange = 1
        Me.vscMenseki7.Location = New System.Drawing.Point(282, 52)
        Me.vscMenseki7.Maximum = 3
        Me.vscMenseki7.Name = "vscMenseki7"
        Me.vscMenseki7.Size = New System.Drawing.Size(16, 20)
        Me.vscMenseki7.TabIndex = 20
        Me.vscMenseki7.Value = 1
        '
        'lblMenseki5
        '
        Me.lblMenseki5.AutoSize = True
        Me.lblMenseki5.BackColor = System.Drawing.Color.Transparent
        Me.lblMenseki5.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblMenseki5.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblMenseki5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMenseki5.Location = New System.Drawing.Point(206, 31)
        Me.lblMenseki5.Name = "lblMenseki5"
        Me.lblMenseki5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblMenseki5.Size = New System.Drawing.Size(29, 12)
        Me.lblMenseki5.TabIndex = 121
        Me.lblMenseki5.Text = "摘要"
        '
        'vscMenseki2
        '
        Me.vscMenseki2.Cursor = System.Windows.Forms.Cursors.Default
        Me.vscMenseki2.LargeChange = 1
        Me.vscMenseki2.Location = New System.Drawing.Point(282, 2)
        Me.vscMenseki2.Maximum = 3
        Me.vscMenseki2.Name = "vscMenseki2"
        Me.vscMenseki2.Size = New System.Drawing.Size(16, 20)
        Me.vscMenseki2.TabIndex = 10
        Me.vscMenseki2.Value = 1
        '
        'vscMenseki1
        '
        Me.vscMenseki1.Cursor = System.Windows.Forms.Cursors.Default
        Me.vscMenseki1.LargeChange = 1
        Me.vscMenseki1.Location = New System.Drawing.Point(178, 2)
        Me.vscMenseki1.Maximum = 3
        Me.vscMenseki1.Name = "vscMenseki1"
        Me.vscMenseki1.Size = New System.Drawing.Size(16, 20)
        Me.vscMenseki1.TabIndex = 8
        Me.vscMenseki1.Value = 1
        '
        'lblMenseki7
        '
        Me.lblMenseki7.AutoSize = True
        Me.lblMenseki7.BackColor = System.Drawing.Color.Transparent
        Me.lblMenseki7.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblMenseki7.Font = New System.Drawing.Font("MS UI Gothic", 9.0!)
        Me.lblMenseki7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMenseki7.Location = New System.Drawing.Point(158, 56)
        Me.lblMenseki7.Name = "lblMenseki7"
        Me.lblMenseki7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblMenseki7.Size = New System.Drawing.Size(81, 12)
        Me.lblMenseki7.TabIndex = 126
        Me.lblMenseki7.Text = "文字・枠の間隔"
        Me.lblMenseki7.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'vscMenseki0
        '
        Me.vscMenseki0.Cursor = System.Windows.Forms.Cursors.Default
        Me.vscMenseki0.LargeChange = 1
        Me.vscMenseki0.Location = New System.Drawing.Point(74, 2)
        Me.vscMenseki0.Maximum = 3
        Me.vscMenseki0.Name = "vscMenseki0"
        Me.vscMenseki0.Size = New System.Drawing.Size(16, 20)
        Me.vscMenseki0.TabIndex = 6
        Me.vscMenseki0.Value = 1
        '
        'txtMenseki6
        '
        Me.txtMenseki6.AcceptsReturn = True
        Me.txtMenseki6.BackColor = System.Drawing.SystemColors.Window
        Me.txtMenseki6.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMenseki6.Font = New System.Drawing.Font("MS UI Gothic", 9.0!)
        Me.txtMenseki6.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMenseki6.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtMenseki6.Location = New System.Drawing.Point(35, 53)
        Me.txtMenseki6.MaxLength = 5
        Me.txtMenseki6.Name = "txtMenseki6"
        Me.txtMenseki6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMenseki6.Size = New System.Drawing.Size(38, 19)
        Me.txtMenseki6.TabIndex = 17
        Me.txtMenseki6.Text = "10.5"
        Me.txtMenseki6.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtMenseki0
        '
        Me.txtMenseki0.AcceptsReturn = True
        Me.txtMenseki0.BackColor = System.Drawing.SystemColors.Window
        Me.txtMenseki0.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMenseki0.Font = New System.Drawing.Font("MS UI Gothic", 9.0!)
        Me.txtMenseki0.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMenseki0.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtMenseki0.Location = New System.Drawing.Point(35, 3)
        Me.txtMenseki0.MaxLength = 5
        Me.txtMenseki0.Name = "txtMenseki0"
        Me.txtMenseki0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMenseki0.Size = New System.Drawing.Size(38, 19)
        Me.txtMenseki0.TabIndex = 5
        Me.txtMenseki0.Text = "10.5"
        Me.txtMenseki0.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtMenseki5
        '
        Me.txtMenseki5.AcceptsReturn = True
        Me.txtMenseki5.BackColor = System.Drawing.SystemColors.Window
        Me.txtMenseki5.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMenseki5.Font = New System.Drawing.Font("MS UI Gothic", 9.0!)
        Me.txtMenseki5.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMenseki5.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtMenseki5.Location = New System.Drawing.Point(244, 28)
        Me.txtMenseki5.MaxLength = 5
        Me.txtMenseki5.Name = "txtMenseki5"
        Me.txtMenseki5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMenseki5.Size = New System.Drawing.Size(38, 19)
        Me.txtMenseki5.TabIndex = 15
        Me.txtMenseki5.Text = "10.5"
        Me.txtMenseki5.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtMenseki1
        '
        Me.txtMenseki1.AcceptsReturn = True
        Me.txtMenseki1.BackColor = System.Drawing.SystemColors.Window
        Me.txtMenseki1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMenseki1.Font = New System.Drawing.Font("MS UI Gothic", 9.0!)
        Me.txtMenseki1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMenseki1.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtMenseki1.Location = New System.Drawing.Point(140, 3)
        Me.txtMenseki1.MaxLength = 5
        Me.txtMenseki1.Name = "txtMenseki1"
        Me.txtMenseki1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMenseki1.Size = New System.Drawing.Size(38, 19)
        Me.txtMenseki1.TabIndex = 7
        Me.txtMenseki1.Text = "10.5"
        Me.txtMenseki1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtMenseki4
        '
        Me.txtMenseki4.AcceptsReturn = True
        Me.txtMenseki4.BackColor = System.Drawing.SystemColors.Window
        Me.txtMenseki4.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMenseki4.Font = New System.Drawing.Font("MS UI Gothic", 9.0!)
        Me.txtMenseki4.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMenseki4.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtMenseki4.Location = New System.Drawing.Point(140, 28)
        Me.txtMenseki4.MaxLength = 5
        Me.txtMenseki4.Name = "txtMenseki4"
        Me.txtMenseki4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMenseki4.Size = New System.Drawing.Size(38, 19)
        Me.txtMenseki4.TabIndex = 13
        Me.txtMenseki4.Text = "10.5"
        Me.txtMenseki4.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtMenseki2
        '
        Me.txtMenseki2.AcceptsReturn = True
        Me.txtMenseki2.BackColor = System.Drawing.SystemColors.Window
        Me.txtMenseki2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMenseki2.Font = New System.Drawing.Font("MS UI Gothic", 9.0!)
        Me.txtMenseki2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMenseki2.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtMenseki2.Location = New System.Drawing.Point(244, 3)
        Me.txtMenseki2.MaxLength = 5
        Me.txtMenseki2.Name = "txtMenseki2"
        Me.txtMenseki2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMenseki2.Size = New System.Drawing.Size(38, 19)
        Me.txtMenseki2.TabIndex = 9
        Me.txtMenseki2.Text = "10.5"
        Me.txtMenseki2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtMenseki3
        '
        Me.txtMenseki3.AcceptsReturn = True
        Me.txtMenseki3.BackColor = System.Drawing.SystemColors.Window
        Me.txtMenseki3.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMenseki3.Font = New System.Drawing.Font("MS UI Gothic", 9.0!)
        Me.txtMenseki3.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMenseki3.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtMenseki3.Location = New System.Drawing.Point(35, 28)
        Me.txtMenseki3.MaxLength = 5
        Me.txtMenseki3.Name = "txtMenseki3"
        Me.txtMenseki3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMenseki3.Size = New System.Drawing.Size(38, 19)
        Me.txtMenseki3.TabIndex = 11
        Me.txtMenseki3.Text = "10.5"
        Me.txtMenseki3.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblMenseki2
        '
        Me.lblMenseki2.AutoSize = True
        Me.lblMenseki2.BackColor = System.Drawing.Color.Transparent
        Me.lblMenseki2.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblMenseki2.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblMenseki2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMenseki2.Location = New System.Drawing.Point(206, 6)
        Me.lblMenseki2.Name = "lblMenseki2"
        Me.lblMenseki2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblMenseki2.Size = New System.Drawing.Size(35, 12)
        Me.lblMenseki2.TabIndex = 118
        Me.lblMenseki2.Text = "斜辺b"
        '
        'lblMenseki1
        '
        Me.lblMenseki1.AutoSize = True
        Me.lblMenseki1.BackColor = System.Drawing.Color.Transparent
        Me.lblMenseki1.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblMenseki1.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblMenseki1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMenseki1.Location = New System.Drawing.Point(103, 6)
        Me.lblMenseki1.Name = "lblMenseki1"
        Me.lblMenseki1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblMenseki1.Size = New System.Drawing.Size(35, 12)
        Me.lblMenseki1.TabIndex = 117
        Me.lblMenseki1.Text = "斜辺a"
        '
        'lblMenseki3
        '
        Me.lblMenseki3.AutoSize = True
        Me.lblMenseki3.BackColor = System.Drawing.SystemColors.Control
        Me.lblMenseki3.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblMenseki3.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblMenseki3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMenseki3.Location = New System.Drawing.Point(-3, 31)
        Me.lblMenseki3.Name = "lblMenseki3"
        Me.lblMenseki3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblMenseki3.Size = New System.Drawing.Size(35, 12)
        Me.lblMenseki3.TabIndex = 119
        Me.lblMenseki3.Text = "斜辺c"
        '
        'lblHyouMenseki
        '
        Me.lblHyouMenseki.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.panelHyou.SetFlowBreak(Me.lblHyouMenseki, True)
        Me.lblHyouMenseki.Font = New System.Drawing.Font("MS UI Gothic", 10.0!, System.Drawing.FontStyle.Bold)
        Me.lblHyouMenseki.Location = New System.Drawing.Point(3, 166)
        Me.lblHyouMenseki.Margin = New System.Windows.Forms.Padding(3, 15, 3, 3)
        Me.lblHyouMenseki.Name = "lblHyouMenseki"
        Me.lblHyouMenseki.Size = New System.Drawing.Size(504, 20)
        Me.lblHyouMenseki.TabIndex = 21
        Me.lblHyouMenseki.Text = "面積表の表示方法"
        Me.lblHyouMenseki.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboMensekiRetu
        '
        Me.cboMensekiRetu.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMensekiRetu.FormattingEnabled = True
        Me.cboMensekiRetu.Location = New System.Drawing.Point(10, 195)
        Me.cboMensekiRetu.Margin = New System.Windows.Forms.Padding(10, 6, 3, 0)
        Me.cboMensekiRetu.Name = "cboMensekiRetu"
        Me.cboMensekiRetu.Size = New System.Drawing.Size(189, 20)
        Me.cboMensekiRetu.TabIndex = 22
        '
        'panelSelecter
        '
        Me.panelSelecter.AutoSize = True
        Me.panelSelecter.Controls.Add(Me.radioSelecterZumen)
        Me.panelSelecter.Controls.Add(Me.radioSelecterGun)
        Me.panelSelecter.Controls.Add(Me.radioSelecterHyou)
        Me.panelSelecter.Controls.Add(Me.radioSelecterSoukatu)
        Me.panelSelecter.Controls.Add(Me.radioSelecterTitle)
        Me.panelSelecter.Controls.Add(Me.radioSelecterScale)
        Me.panelSelecter.Controls.Add(Me.radioSelecterHoui)
        Me.panelSelecter.Controls.Add(Me.radioSelecterWaku)
        Me.panelSelecter.Dock = System.Windows.Forms.DockStyle.Top
        Me.panelSelecter.Location = New System.Drawing.Point(0, 0)
        Me.panelSelecter.Name = "panelSelecter"
        Me.panelSelecter.Size = New System.Drawing.Size(433, 64)
        Me.panelSelecter.TabIndex = 0
        '
        'radioSelecterZumen
        '
        Me.radioSelecterZumen.Appearance = System.Windows.Forms.Appearance.Button
        Me.radioSelecterZumen.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.radioSelecterZumen.Location = New System.Drawing.Point(3, 3)
        Me.radioSelecterZumen.Name = "radioSelecterZumen"
        Me.radioSelecterZumen.Size = New System.Drawing.Size(100, 26)
        Me.radioSelecterZumen.TabIndex = 0
        Me.radioSelecterZumen.Text = "図面（全般）"
        Me.radioSelecterZumen.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.radioSelecterZumen.UseVisualStyleBackColor = True
        '
        'radioSelecterGun
        '
        Me.radioSelecterGun.Appearance = System.Windows.Forms.Appearance.Button
        Me.radioSelecterGun.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.radioSelecterGun.Location = New System.Drawing.Point(109, 3)
        Me.radioSelecterGun.Name = "radioSelecterGun"
        Me.radioSelecterGun.Size = New System.Drawing.Size(100, 26)
        Me.radioSelecterGun.TabIndex = 1
        Me.radioSelecterGun.Text = "図面（個別）"
        Me.radioSelecterGun.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.radioSelecterGun.UseVisualStyleBackColor = True
        '
        'radioSelecterHyou
        '
        Me.radioSelecterHyou.Appearance = System.Windows.Forms.Appearance.Button
        Me.radioSelecterHyou.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.radioSelecterHyou.Location = New System.Drawing.Point(215, 3)
        Me.radioSelecterHyou.Name = "radioSelecterHyou"
        Me.radioSelecterHyou.Size = New System.Drawing.Size(100, 26)
        Me.radioSelecterHyou.TabIndex = 2
        Me.radioSelecterHyou.Text = "面積表（全般）"
        Me.radioSelecterHyou.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.radioSelecterHyou.UseVisualStyleBackColor = True
        '
        'radioSelecterSoukatu
        '
        Me.radioSelecterSoukatu.Appearance = System.Windows.Forms.Appearance.Button
        Me.radioSelecterSoukatu.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.radioSelecterSoukatu.Location = New System.Drawing.Point(321, 3)
        Me.radioSelecterSoukatu.Name = "radioSelecterSoukatu"
        Me.radioSelecterSoukatu.Size = New System.Drawing.Size(100, 26)
        Me.radioSelecterSoukatu.TabIndex = 3
        Me.radioSelecterSoukatu.Text = "面積表（個別）"
        Me.radioSelecterSoukatu.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.radioSelecterSoukatu.UseVisualStyleBackColor = True
        '
        'radioSelecterTitle
        '
        Me.radioSelecterTitle.Appearance = System.Windows.Forms.Appearance.Button
        Me.radioSelecterTitle.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.radioSelecterTitle.Location = New System.Drawing.Point(3, 35)
        Me.radioSelecterTitle.Name = "radioSelecterTitle"
        Me.radioSelecterTitle.Size = New System.Drawing.Size(100, 26)
        Me.radioSelecterTitle.TabIndex = 4
        Me.radioSelecterTitle.Text = "タイトル"
        Me.radioSelecterTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.radioSelecterTitle.UseVisualStyleBackColor = True
        '
        'radioSelecterScale
        '
        Me.radioSelecterScale.Appearance = System.Windows.Forms.Appearance.Button
        Me.radioSelecterScale.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.radioSelecterScale.Location = New System.Drawing.Point(109, 35)
        Me.radioSelecterScale.Name = "radioSelecterScale"
        Me.radioSelecterScale.Size = New System.Drawing.Size(100, 26)
        Me.radioSelecterScale.TabIndex = 5
        Me.radioSelecterScale.Text = "スケール"
        Me.radioSelecterScale.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.radioSelecterScale.UseVisualStyleBackColor = True
        '
        'radioSelecterHoui
        '
        Me.radioSelecterHoui.Appearance = System.Windows.Forms.Appearance.Button
        Me.radioSelecterHoui.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.radioSelecterHoui.Location = New System.Drawing.Point(215, 35)
        Me.radioSelecterHoui.Name = "radioSelecterHoui"
        Me.radioSelecterHoui.Size = New System.Drawing.Size(100, 26)
        Me.radioSelecterHoui.TabIndex = 6
        Me.radioSelecterHoui.Text = "方　位"
        Me.radioSelecterHoui.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.radioSelecterHoui.UseVisualStyleBackColor = True
        '
        'radioSelecterWaku
        '
        Me.radioSelecterWaku.Appearance = System.Windows.Forms.Appearance.Button
        Me.radioSelecterWaku.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.radioSelecterWaku.Location = New System.Drawing.Point(321, 35)
        Me.radioSelecterWaku.Name = "radioSelecterWaku"
        Me.radioSelecterWaku.Size = New System.Drawing.Size(100, 26)
        Me.radioSelecterWaku.TabIndex = 7
        Me.radioSelecterWaku.Text = "枠"
        Me.radioSelecterWaku.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.radioSelecterWaku.UseVisualStyleBackColor = True
        '
        'panelTitle
        '
        Me.panelTitle.Controls.Add(Me.chkTitleVisible)
        Me.panelTitle.Controls.Add(Me.cmdTitleInitLocation)
        Me.panelTitle.Controls.Add(Me.lblTitle)
        Me.panelTitle.Controls.Add(Me.gridTitle)
        Me.panelTitle.Controls.Add(Me.cmdTitleAdd)
        Me.panelTitle.Controls.Add(Me.cmdTitleDelete)
        Me.panelTitle.Dock = System.Windows.Forms.DockStyle.Top
        Me.panelTitle.Location = New System.Drawing.Point(0, 404)
        Me.panelTitle.Name = "panelTitle"
        Me.panelTitle.Size = New System.Drawing.Size(433, 71)
        Me.panelTitle.TabIndex = 3
        '
        'chkTitleVisible
        '
        Me.chkTitleVisible.AutoSize = True
        Me.chkTitleVisible.Location = New System.Drawing.Point(10, 9)
        Me.chkTitleVisible.Margin = New System.Windows.Forms.Padding(10, 9, 21, 3)
        Me.chkTitleVisible.Name = "chkTitleVisible"
        Me.chkTitleVisible.Size = New System.Drawing.Size(111, 16)
        Me.chkTitleVisible.TabIndex = 1
        Me.chkTitleVisible.Text = "タイトルを表示する"
        Me.chkTitleVisible.UseVisualStyleBackColor = True
        '
        'cmdTitleInitLocation
        '
        Me.cmdTitleInitLocation.AutoSize = True
        Me.cmdTitleInitLocation.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.panelTitle.SetFlowBreak(Me.cmdTitleInitLocation, True)
        Me.cmdTitleInitLocation.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdTitleInitLocation.ImageList = Me.imageListOperate
        Me.cmdTitleInitLocation.Location = New System.Drawing.Point(145, 5)
        Me.cmdTitleInitLocation.Margin = New System.Windows.Forms.Padding(3, 5, 3, 3)
        Me.cmdTitleInitLocation.Name = "cmdTitleInitLocation"
        Me.cmdTitleInitLocation.Size = New System.Drawing.Size(120, 24)
        Me.cmdTitleInitLocation.TabIndex = 2
        Me.cmdTitleInitLocation.Text = "最初の場所に戻す"
        Me.cmdTitleInitLocation.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdTitleInitLocation.UseVisualStyleBackColor = True
        '
        'lblTitle
        '
        Me.lblTitle.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.panelTitle.SetFlowBreak(Me.lblTitle, True)
        Me.lblTitle.Font = New System.Drawing.Font("MS UI Gothic", 10.0!, System.Drawing.FontStyle.Bold)
        Me.lblTitle.Location = New System.Drawing.Point(3, 47)
        Me.lblTitle.Margin = New System.Windows.Forms.Padding(3, 15, 3, 3)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(504, 20)
        Me.lblTitle.TabIndex = 3
        Me.lblTitle.Text = "タイトルの編集"
        Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'gridTitle
        '
        Me.gridTitle.AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.None
        Me.gridTitle.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.gridTitle.ColumnInfo = "1,0,0,0,0,90,Columns:"
        Me.gridTitle.ExtendLastCol = True
        Me.panelTitle.SetFlowBreak(Me.gridTitle, True)
        Me.gridTitle.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!)
        Me.gridTitle.KeyActionEnter = C1.Win.C1FlexGrid.KeyActionEnum.None
        Me.gridTitle.Location = New System.Drawing.Point(3, 73)
        Me.gridTitle.Name = "gridTitle"
        Me.gridTitle.Rows.Count = 0
        Me.gridTitle.Rows.DefaultSize = 18
        Me.gridTitle.Rows.Fixed = 0
        Me.gridTitle.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.gridTitle.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.gridTitle.Size = New System.Drawing.Size(278, 132)
        Me.gridTitle.StyleInfo = resources.GetString("gridTitle.StyleInfo")
        Me.gridTitle.TabIndex = 4
        '
        'cmdTitleAdd
        '
        Me.cmdTitleAdd.AutoSize = True
        Me.cmdTitleAdd.BackColor = System.Drawing.SystemColors.Control
        Me.cmdTitleAdd.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdTitleAdd.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdTitleAdd.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdTitleAdd.Location = New System.Drawing.Point(3, 211)
        Me.cmdTitleAdd.Name = "cmdTitleAdd"
        Me.cmdTitleAdd.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdTitleAdd.Size = New System.Drawing.Size(135, 24)
        Me.cmdTitleAdd.TabIndex = 5
        Me.cmdTitleAdd.Text = "追加"
        Me.cmdTitleAdd.UseVisualStyleBackColor = False
        '
        'cmdTitleDelete
        '
        Me.cmdTitleDelete.AutoSize = True
        Me.cmdTitleDelete.BackColor = System.Drawing.SystemColors.Control
        Me.cmdTitleDelete.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdTitleDelete.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdTitleDelete.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdTitleDelete.Location = New System.Drawing.Point(144, 211)
        Me.cmdTitleDelete.Name = "cmdTitleDelete"
        Me.cmdTitleDelete.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdTitleDelete.Size = New System.Drawing.Size(135, 24)
        Me.cmdTitleDelete.TabIndex = 6
        Me.cmdTitleDelete.Text = "削除"
        Me.cmdTitleDelete.UseVisualStyleBackColor = False
        '
        'panelScale
        '
        Me.panelScale.Controls.Add(Me.chkScaleVisible)
        Me.panelScale.Controls.Add(Me.cmdScaleInitLocation)
        Me.panelScale.Controls.Add(Me.lblScale)
        Me.panelScale.Controls.Add(Me.listScale)
        Me.panelScale.Controls.Add(Me.lblScaleAngle)
        Me.panelScale.Controls.Add(Me.sliderScaleAngle)
        Me.panelScale.Controls.Add(Me.lblScaleAngleValue)
        Me.panelScale.Dock = System.Windows.Forms.DockStyle.Top
        Me.panelScale.Location = New System.Drawing.Point(0, 475)
        Me.panelScale.Name = "panelScale"
        Me.panelScale.Size = New System.Drawing.Size(433, 77)
        Me.panelScale.TabIndex = 4
        '
        'chkScaleVisible
        '
        Me.chkScaleVisible.AutoSize = True
        Me.chkScaleVisible.Location = New System.Drawing.Point(10, 9)
        Me.chkScaleVisible.Margin = New System.Windows.Forms.Padding(10, 9, 21, 3)
        Me.chkScaleVisible.Name = "chkScaleVisible"
        Me.chkScaleVisible.Size = New System.Drawing.Size(114, 16)
        Me.chkScaleVisible.TabIndex = 1
        Me.chkScaleVisible.Text = "スケールを表示する"
        Me.chkScaleVisible.UseVisualStyleBackColor = True
        '
        'cmdScaleInitLocation
        '
        Me.cmdScaleInitLocation.AutoSize = True
        Me.cmdScaleInitLocation.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.panelScale.SetFlowBreak(Me.cmdScaleInitLocation, True)
        Me.cmdScaleInitLocation.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdScaleInitLocation.ImageList = Me.imageListOperate
        Me.cmdScaleInitLocation.Location = New System.Drawing.Point(148, 5)
        Me.cmdScaleInitLocation.Margin = New System.Windows.Forms.Padding(3, 5, 3, 3)
        Me.cmdScaleInitLocation.Name = "cmdScaleInitLocation"
        Me.cmdScaleInitLocation.Size = New System.Drawing.Size(120, 24)
        Me.cmdScaleInitLocation.TabIndex = 2
        Me.cmdScaleInitLocation.Text = "最初の場所に戻す"
        Me.cmdScaleInitLocation.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdScaleInitLocation.UseVisualStyleBackColor = True
        '
        'lblScale
        '
        Me.lblScale.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.panelScale.SetFlowBreak(Me.lblScale, True)
        Me.lblScale.Font = New System.Drawing.Font("MS UI Gothic", 10.0!, System.Drawing.FontStyle.Bold)
        Me.lblScale.Location = New System.Drawing.Point(3, 47)
        Me.lblScale.Margin = New System.Windows.Forms.Padding(3, 15, 3, 3)
        Me.lblScale.Name = "lblScale"
        Me.lblScale.Size = New System.Drawing.Size(504, 20)
        Me.lblScale.TabIndex = 3
        Me.lblScale.Text = "スケールの種別選択"
        Me.lblScale.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'listScale
        '
        Me.listScale.BackColor = System.Drawing.SystemColors.Window
        Me.listScale.Cursor = System.Windows.Forms.Cursors.Default
        Me.panelScale.SetFlowBreak(Me.listScale, True)
        Me.listScale.ForeColor = System.Drawing.SystemColors.WindowText
        Me.listScale.ItemHeight = 12
        Me.listScale.Items.AddRange(New Object() {"棒スケール1", "棒スケール2", "棒スケール3"})
        Me.listScale.Location = New System.Drawing.Point(3, 73)
        Me.listScale.Name = "listScale"
        Me.listScale.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.listScale.Size = New System.Drawing.Size(280, 76)
        Me.listScale.TabIndex = 4
        '
        'lblScaleAngle
        '
        Me.lblScaleAngle.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.lblScaleAngle.Cursor = System.Windows.Forms.Cursors.Default
        Me.panelScale.SetFlowBreak(Me.lblScaleAngle, True)
        Me.lblScaleAngle.Font = New System.Drawing.Font("MS UI Gothic", 10.0!, System.Drawing.FontStyle.Bold)
        Me.lblScaleAngle.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblScaleAngle.Location = New System.Drawing.Point(3, 167)
        Me.lblScaleAngle.Margin = New System.Windows.Forms.Padding(3, 15, 3, 3)
        Me.lblScaleAngle.Name = "lblScaleAngle"
        Me.lblScaleAngle.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblScaleAngle.Size = New System.Drawing.Size(504, 20)
        Me.lblScaleAngle.TabIndex = 5
        Me.lblScaleAngle.Text = "表示角度（右回り）"
        Me.lblScaleAngle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'sliderScaleAngle
        '
        Me.sliderScaleAngle.AutoSize = False
        Me.sliderScaleAngle.LargeChange = 90
        Me.sliderScaleAngle.Location = New System.Drawing.Point(10, 193)
        Me.sliderScaleAngle.Margin = New System.Windows.Forms.Padding(10, 3, 3, 3)
        Me.sliderScaleAngle.Maximum = 360
        Me.sliderScaleAngle.Name = "sliderScaleAngle"
        Me.sliderScaleAngle.Size = New System.Drawing.Size(223, 21)
        Me.sliderScaleAngle.SmallChange = 15
        Me.sliderScaleAngle.TabIndex = 6
        Me.sliderScaleAngle.TickFrequency = 15
        Me.sliderScaleAngle.TickStyle = System.Windows.Forms.TickStyle.None
        '
        'lblScaleAngleValue
        '
        Me.lblScaleAngleValue.AutoSize = True
        Me.lblScaleAngleValue.BackColor = System.Drawing.SystemColors.Control
        Me.lblScaleAngleValue.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblScaleAngleValue.Font = New System.Drawing.Font("MS UI Gothic", 10.5!)
        Me.lblScaleAngleValue.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblScaleAngleValue.Location = New System.Drawing.Point(239, 195)
        Me.lblScaleAngleValue.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.lblScaleAngleValue.Name = "lblScaleAngleValue"
        Me.lblScaleAngleValue.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblScaleAngleValue.Size = New System.Drawing.Size(31, 14)
        Me.lblScaleAngleValue.TabIndex = 74
        Me.lblScaleAngleValue.Text = "360ﾟ"
        '
        'panelHoui
        '
        Me.panelHoui.Controls.Add(Me.chkHouiVisible)
        Me.panelHoui.Controls.Add(Me.cmdHouiInitLocation)
        Me.panelHoui.Controls.Add(Me.lblHoui)
        Me.panelHoui.Controls.Add(Me.listHoui)
        Me.panelHoui.Controls.Add(Me.lblHouiAngle)
        Me.panelHoui.Controls.Add(Me.sliderHouiAngle)
        Me.panelHoui.Controls.Add(Me.lblHouiAngleValue)
        Me.panelHoui.Dock = System.Windows.Forms.DockStyle.Top
        Me.panelHoui.Location = New System.Drawing.Point(0, 552)
        Me.panelHoui.Name = "panelHoui"
        Me.panelHoui.Size = New System.Drawing.Size(433, 63)
        Me.panelHoui.TabIndex = 5
        '
        'chkHouiVisible
        '
        Me.chkHouiVisible.AutoSize = True
        Me.chkHouiVisible.Location = New System.Drawing.Point(10, 9)
        Me.chkHouiVisible.Margin = New System.Windows.Forms.Padding(10, 9, 21, 3)
        Me.chkHouiVisible.Name = "chkHouiVisible"
        Me.chkHouiVisible.Size = New System.Drawing.Size(100, 16)
        Me.chkHouiVisible.TabIndex = 1
        Me.chkHouiVisible.Text = "方位を表示する"
        Me.chkHouiVisible.UseVisualStyleBackColor = True
        '
        'cmdHouiInitLocation
        '
        Me.cmdHouiInitLocation.AutoSize = True
        Me.cmdHouiInitLocation.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.panelHoui.SetFlowBreak(Me.cmdHouiInitLocation, True)
        Me.cmdHouiInitLocation.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdHouiInitLocation.ImageList = Me.imageListOperate
        Me.cmdHouiInitLocation.Location = New System.Drawing.Point(134, 5)
        Me.cmdHouiInitLocation.Margin = New System.Windows.Forms.Padding(3, 5, 3, 3)
        Me.cmdHouiInitLocation.Name = "cmdHouiInitLocation"
        Me.cmdHouiInitLocation.Size = New System.Drawing.Size(120, 24)
        Me.cmdHouiInitLocation.TabIndex = 2
        Me.cmdHouiInitLocation.Text = "最初の場所に戻す"
        Me.cmdHouiInitLocation.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdHouiInitLocation.UseVisualStyleBackColor = True
        '
        'lblHoui
        '
        Me.lblHoui.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.panelHoui.SetFlowBreak(Me.lblHoui, True)
        Me.lblHoui.Font = New System.Drawing.Font("MS UI Gothic", 10.0!, System.Drawing.FontStyle.Bold)
        Me.lblHoui.Location = New System.Drawing.Point(3, 47)
        Me.lblHoui.Margin = New System.Windows.Forms.Padding(3, 15, 3, 3)
        Me.lblHoui.Name = "lblHoui"
        Me.lblHoui.Size = New System.Drawing.Size(504, 20)
        Me.lblHoui.TabIndex = 3
        Me.lblHoui.Text = "方位の種別選択"
        Me.lblHoui.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'listHoui
        '
        Me.listHoui.BackColor = System.Drawing.SystemColors.Window
        Me.listHoui.Cursor = System.Windows.Forms.Cursors.Default
        Me.panelHoui.SetFlowBreak(Me.listHoui, True)
        Me.listHoui.ForeColor = System.Drawing.SystemColors.WindowText
        Me.listHoui.ItemHeight = 12
        Me.listHoui.Items.AddRange(New Object() {"矢印1", "矢印2"})
        Me.listHoui.Location = New System.Drawing.Point(3, 73)
        Me.listHoui.Name = "listHoui"
        Me.listHoui.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.listHoui.Size = New System.Drawing.Size(280, 76)
        Me.listHoui.TabIndex = 4
        '
        'lblHouiAngle
        '
        Me.lblHouiAngle.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.lblHouiAngle.Cursor = System.Windows.Forms.Cursors.Default
        Me.panelHoui.SetFlowBreak(Me.lblHouiAngle, True)
        Me.lblHouiAngle.Font = New System.Drawing.Font("MS UI Gothic", 10.0!, System.Drawing.FontStyle.Bold)
        Me.lblHouiAngle.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblHouiAngle.Location = New System.Drawing.Point(3, 167)
        Me.lblHouiAngle.Margin = New System.Windows.Forms.Padding(3, 15, 3, 3)
        Me.lblHouiAngle.Name = "lblHouiAngle"
        Me.lblHouiAngle.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblHouiAngle.Size = New System.Drawing.Size(504, 20)
        Me.lblHouiAngle.TabIndex = 5
        Me.lblHouiAngle.Text = "表示角度（右回り）"
        Me.lblHouiAngle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'sliderHouiAngle
        '
        Me.sliderHouiAngle.AutoSize = False
        Me.sliderHouiAngle.LargeChange = 90
        Me.sliderHouiAngle.Location = New System.Drawing.Point(10, 193)
        Me.sliderHouiAngle.Margin = New System.Windows.Forms.Padding(10, 3, 3, 3)
        Me.sliderHouiAngle.Maximum = 360
        Me.sliderHouiAngle.Name = "sliderHouiAngle"
        Me.sliderHouiAngle.Size = New System.Drawing.Size(223, 21)
        Me.sliderHouiAngle.SmallChange = 15
        Me.sliderHouiAngle.TabIndex = 6
        Me.sliderHouiAngle.TickFrequency = 30
        Me.sliderHouiAngle.TickStyle = System.Windows.Forms.TickStyle.None
        '
        'lblHouiAngleValue
        '
        Me.lblHouiAngleValue.AutoSize = True
        Me.lblHouiAngleValue.BackColor = System.Drawing.SystemColors.Control
        Me.lblHouiAngleValue.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblHouiAngleValue.Font = New System.Drawing.Font("MS UI Gothic", 10.5!)
        Me.lblHouiAngleValue.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblHouiAngleValue.Location = New System.Drawing.Point(239, 195)
        Me.lblHouiAngleValue.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.lblHouiAngleValue.Name = "lblHouiAngleValue"
        Me.lblHouiAngleValue.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblHouiAngleValue.Size = New System.Drawing.Size(31, 14)
        Me.lblHouiAngleValue.TabIndex = 7
        Me.lblHouiAngleValue.Text = "360ﾟ"
        '
        'panelWaku
        '
        Me.panelWaku.Controls.Add(Me.chkWakuVisible)
        Me.panelWaku.Controls.Add(Me.cmdWakuInitLocation)
        Me.panelWaku.Controls.Add(Me.lblWaku)
        Me.panelWaku.Controls.Add(Me.listWaku)
        Me.panelWaku.Controls.Add(Me.ButtonWakuEdit)
        Me.panelWaku.Controls.Add(Me.ButtonWakuDelete)
        Me.panelWaku.Controls.Add(Me.lblWakuWidth)
        Me.panelWaku.Controls.Add(Me.lblWaku1)
        Me.panelWaku.Controls.Add(Me.txtWakuWidth)
        Me.panelWaku.Controls.Add(Me.lblWaku1B)
        Me.panelWaku.Controls.Add(Me.lblWaku3)
        Me.panelWaku.Controls.Add(Me.picWakuFillColor)
        Me.panelWaku.Controls.Add(Me.lblWaku2)
        Me.panelWaku.Controls.Add(Me.picWakuColor)
        Me.panelWaku.Controls.Add(Me.lblWaku4)
        Me.panelWaku.Controls.Add(Me.picWakuPattern)
        Me.panelWaku.Controls.Add(Me.lblWakuInput)
        Me.panelWaku.Controls.Add(Me.gridWakuInput)
        Me.panelWaku.Dock = System.Windows.Forms.DockStyle.Top
        Me.panelWaku.Location = New System.Drawing.Point(0, 615)
        Me.panelWaku.Name = "panelWaku"
        Me.panelWaku.Size = New System.Drawing.Size(433, 551)
        Me.panelWaku.TabIndex = 6
        '
        'chkWakuVisible
        '
        Me.chkWakuVisible.AutoSize = True
        Me.chkWakuVisible.Location = New System.Drawing.Point(10, 9)
        Me.chkWakuVisible.Margin = New System.Windows.Forms.Padding(10, 9, 21, 3)
        Me.chkWakuVisible.Name = "chkWakuVisible"
        Me.chkWakuVisible.Size = New System.Drawing.Size(88, 16)
        Me.chkWakuVisible.TabIndex = 1
        Me.chkWakuVisible.Text = "枠を表示する"
        Me.chkWakuVisible.UseVisualStyleBackColor = True
        '
        'cmdWakuInitLocation
        '
        Me.cmdWakuInitLocation.AutoSize = True
        Me.cmdWakuInitLocation.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.panelWaku.SetFlowBreak(Me.cmdWakuInitLocation, True)
        Me.cmdWakuInitLocation.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdWakuInitLocation.ImageList = Me.imageListOperate
        Me.cmdWakuInitLocation.Location = New System.Drawing.Point(122, 5)
        Me.cmdWakuInitLocation.Margin = New System.Windows.Forms.Padding(3, 5, 3, 3)
        Me.cmdWakuInitLocation.Name = "cmdWakuInitLocation"
        Me.cmdWakuInitLocation.Size = New System.Drawing.Size(120, 24)
        Me.cmdWakuInitLocation.TabIndex = 2
        Me.cmdWakuInitLocation.Text = "最初の場所に戻す"
        Me.cmdWakuInitLocation.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdWakuInitLocation.UseVisualStyleBackColor = True
        '
        'lblWaku
        '
        Me.lblWaku.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.panelWaku.SetFlowBreak(Me.lblWaku, True)
        Me.lblWaku.Font = New System.Drawing.Font("MS UI Gothic", 10.0!, System.Drawing.FontStyle.Bold)
        Me.lblWaku.Location = New System.Drawing.Point(3, 47)
        Me.lblWaku.Margin = New System.Windows.Forms.Padding(3, 15, 3, 3)
        Me.lblWaku.Name = "lblWaku"
        Me.lblWaku.Size = New System.Drawing.Size(504, 20)
        Me.lblWaku.TabIndex = 128
        Me.lblWaku.Text = "枠の種別選択"
        Me.lblWaku.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'listWaku
        '
        Me.listWaku.BackColor = System.Drawing.SystemColors.Window
        Me.listWaku.Cursor = System.Windows.Forms.Cursors.Default
        Me.panelWaku.SetFlowBreak(Me.listWaku, True)
        Me.listWaku.ForeColor = System.Drawing.SystemColors.WindowText
        Me.listWaku.ItemHeight = 12
        Me.listWaku.Location = New System.Drawing.Point(3, 73)
        Me.listWaku.Name = "listWaku"
        Me.listWaku.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.listWaku.Size = New System.Drawing.Size(280, 88)
        Me.listWaku.TabIndex = 3
        '
        'ButtonWakuEdit
        '
        Me.ButtonWakuEdit.AutoSize = True
        Me.ButtonWakuEdit.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonWakuEdit.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonWakuEdit.ImageList = Me.imageListOperate
        Me.ButtonWakuEdit.Location = New System.Drawing.Point(3, 170)
        Me.ButtonWakuEdit.Margin = New System.Windows.Forms.Padding(3, 6, 3, 3)
        Me.ButtonWakuEdit.Name = "ButtonWakuEdit"
        Me.ButtonWakuEdit.Size = New System.Drawing.Size(86, 24)
        Me.ButtonWakuEdit.TabIndex = 132
        Me.ButtonWakuEdit.Text = "編集"
        Me.ButtonWakuEdit.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ButtonWakuEdit.UseVisualStyleBackColor = True
        '
        'lblWakuWidth
        '
        Me.lblWakuWidth.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.panelWaku.SetFlowBreak(Me.lblWakuWidth, True)
        Me.lblWakuWidth.Font = New System.Drawing.Font("MS UI Gothic", 10.0!, System.Drawing.FontStyle.Bold)
        Me.lblWakuWidth.Location = New System.Drawing.Point(3, 212)
        Me.lblWakuWidth.Margin = New System.Windows.Forms.Padding(3, 15, 3, 3)
        Me.lblWakuWidth.Name = "lblWakuWidth"
        Me.lblWakuWidth.Size = New System.Drawing.Size(504, 20)
        Me.lblWakuWidth.TabIndex = 126
        Me.lblWakuWidth.Text = "枠の太さと色"
        Me.lblWakuWidth.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblWaku1
        '
        Me.lblWaku1.BackColor = System.Drawing.SystemColors.Control
        Me.lblWaku1.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblWaku1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblWaku1.Location = New System.Drawing.Point(10, 241)
        Me.lblWaku1.Margin = New System.Windows.Forms.Padding(10, 6, 3, 0)
        Me.lblWaku1.Name = "lblWaku1"
        Me.lblWaku1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblWaku1.Size = New System.Drawing.Size(29, 12)
        Me.lblWaku1.TabIndex = 96
        Me.lblWaku1.Text = "太さ"
        Me.lblWaku1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtWakuWidth
        '
        Me.txtWakuWidth.AcceptsReturn = True
        Me.txtWakuWidth.BackColor = System.Drawing.SystemColors.Window
        Me.txtWakuWidth.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtWakuWidth.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtWakuWidth.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtWakuWidth.Location = New System.Drawing.Point(45, 238)
        Me.txtWakuWidth.MaxLength = 0
        Me.txtWakuWidth.Name = "txtWakuWidth"
        Me.txtWakuWidth.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtWakuWidth.Size = New System.Drawing.Size(64, 19)
        Me.txtWakuWidth.TabIndex = 4
        '
        'lblWaku1B
        '
        Me.lblWaku1B.AutoSize = True
        Me.lblWaku1B.BackColor = System.Drawing.SystemColors.Control
        Me.lblWaku1B.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblWaku1B.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblWaku1B.Location = New System.Drawing.Point(115, 241)
        Me.lblWaku1B.Margin = New System.Windows.Forms.Padding(3, 6, 3, 0)
        Me.lblWaku1B.Name = "lblWaku1B"
        Me.lblWaku1B.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblWaku1B.Size = New System.Drawing.Size(23, 12)
        Me.lblWaku1B.TabIndex = 98
        Me.lblWaku1B.Text = "mm"
        Me.lblWaku1B.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblWaku3
        '
        Me.lblWaku3.AutoSize = True
        Me.lblWaku3.BackColor = System.Drawing.SystemColors.Control
        Me.lblWaku3.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblWaku3.Enabled = False
        Me.lblWaku3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblWaku3.Location = New System.Drawing.Point(144, 241)
        Me.lblWaku3.Margin = New System.Windows.Forms.Padding(3, 6, 3, 0)
        Me.lblWaku3.Name = "lblWaku3"
        Me.lblWaku3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblWaku3.Size = New System.Drawing.Size(65, 12)
        Me.lblWaku3.TabIndex = 5
        Me.lblWaku3.Text = "塗りつぶし色"
        Me.lblWaku3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblWaku3.Visible = False
        '
        'picWakuFillColor
        '
        Me.picWakuFillColor.BackColor = System.Drawing.SystemColors.Window
        Me.picWakuFillColor.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.picWakuFillColor.Cursor = System.Windows.Forms.Cursors.Default
        Me.panelWaku.SetFlowBreak(Me.picWakuFillColor, True)
        Me.picWakuFillColor.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.picWakuFillColor.ForeColor = System.Drawing.SystemColors.ControlText
        Me.picWakuFillColor.Location = New System.Drawing.Point(215, 238)
        Me.picWakuFillColor.Name = "picWakuFillColor"
        Me.picWakuFillColor.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.picWakuFillColor.Size = New System.Drawing.Size(64, 19)
        Me.picWakuFillColor.TabIndex = 5
        Me.picWakuFillColor.TabStop = False
        Me.picWakuFillColor.Visible = False
        '
        'lblWaku2
        '
        Me.lblWaku2.AutoSize = True
        Me.lblWaku2.BackColor = System.Drawing.SystemColors.Control
        Me.lblWaku2.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblWaku2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblWaku2.Location = New System.Drawing.Point(10, 266)
        Me.lblWaku2.Margin = New System.Windows.Forms.Padding(10, 6, 3, 0)
        Me.lblWaku2.Name = "lblWaku2"
        Me.lblWaku2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblWaku2.Size = New System.Drawing.Size(29, 12)
        Me.lblWaku2.TabIndex = 97
        Me.lblWaku2.Text = "枠色"
        Me.lblWaku2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'picWakuColor
        '
        Me.picWakuColor.BackColor = System.Drawing.SystemColors.Window
        Me.picWakuColor.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.picWakuColor.Cursor = System.Windows.Forms.Cursors.Default
        Me.picWakuColor.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.picWakuColor.ForeColor = System.Drawing.SystemColors.ControlText
        Me.picWakuColor.Location = New System.Drawing.Point(45, 263)
        Me.picWakuColor.Name = "picWakuColor"
        Me.picWakuColor.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.picWakuColor.Size = New System.Drawing.Size(64, 19)
        Me.picWakuColor.TabIndex = 95
        Me.picWakuColor.TabStop = False
        '
        'lblWaku4
        '
        Me.lblWaku4.AutoSize = True
        Me.lblWaku4.BackColor = System.Drawing.SystemColors.Control
        Me.lblWaku4.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblWaku4.Enabled = False
        Me.lblWaku4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblWaku4.Location = New System.Drawing.Point(115, 266)
        Me.lblWaku4.Margin = New System.Windows.Forms.Padding(3, 6, 3, 0)
        Me.lblWaku4.Name = "lblWaku4"
        Me.lblWaku4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblWaku4.Size = New System.Drawing.Size(90, 12)
        Me.lblWaku4.TabIndex = 101
        Me.lblWaku4.Text = "塗りつぶしパターン"
        Me.lblWaku4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblWaku4.Visible = False
        '
        'picWakuPattern
        '
        Me.picWakuPattern.BackColor = System.Drawing.SystemColors.Window
        Me.picWakuPattern.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.picWakuPattern.Cursor = System.Windows.Forms.Cursors.Default
        Me.picWakuPattern.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.picWakuPattern.ForeColor = System.Drawing.SystemColors.ControlText
        Me.picWakuPattern.Location = New System.Drawing.Point(211, 263)
        Me.picWakuPattern.Name = "picWakuPattern"
        Me.picWakuPattern.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.picWakuPattern.Size = New System.Drawing.Size(64, 19)
        Me.picWakuPattern.TabIndex = 100
        Me.picWakuPattern.TabStop = False
        Me.picWakuPattern.Visible = False
        '
        'lblWakuInput
        '
        Me.lblWakuInput.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.panelWaku.SetFlowBreak(Me.lblWakuInput, True)
        Me.lblWakuInput.Font = New System.Drawing.Font("MS UI Gothic", 10.0!, System.Drawing.FontStyle.Bold)
        Me.lblWakuInput.Location = New System.Drawing.Point(3, 300)
        Me.lblWakuInput.Margin = New System.Windows.Forms.Padding(3, 15, 3, 3)
        Me.lblWakuInput.Name = "lblWakuInput"
        Me.lblWakuInput.Size = New System.Drawing.Size(504, 20)
        Me.lblWakuInput.TabIndex = 130
        Me.lblWakuInput.Text = "入力項目"
        Me.lblWakuInput.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'gridWakuInput
        '
        Me.gridWakuInput.AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.None
        Me.gridWakuInput.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.gridWakuInput.ColumnInfo = "3,0,0,0,0,90,Columns:"
        Me.gridWakuInput.ExtendLastCol = True
        Me.panelWaku.SetFlowBreak(Me.gridWakuInput, True)
        Me.gridWakuInput.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!)
        Me.gridWakuInput.KeyActionEnter = C1.Win.C1FlexGrid.KeyActionEnum.None
        Me.gridWakuInput.Location = New System.Drawing.Point(3, 326)
        Me.gridWakuInput.Name = "gridWakuInput"
        Me.gridWakuInput.Rows.Count = 0
        Me.gridWakuInput.Rows.DefaultSize = 18
        Me.gridWakuInput.Rows.Fixed = 0
        Me.gridWakuInput.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.gridWakuInput.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.gridWakuInput.Size = New System.Drawing.Size(278, 148)
        Me.gridWakuInput.StyleInfo = resources.GetString("gridWakuInput.StyleInfo")
        Me.gridWakuInput.TabIndex = 5
        '
        'panelZumen
        '
        Me.panelZumen.Controls.Add(Me.chkZumenVisible)
        Me.panelZumen.Controls.Add(Me.cmdZumenInitLocation)
        Me.panelZumen.Controls.Add(Me.lblZumen)
        Me.panelZumen.Controls.Add(Me.lblZumenName)
        Me.panelZumen.Controls.Add(Me.cboZumenName)
        Me.panelZumen.Controls.Add(Me.lblZumenHen)
        Me.panelZumen.Controls.Add(Me.cboZumenHen)
        Me.panelZumen.Controls.Add(Me.lblZumenKakko)
        Me.panelZumen.Controls.Add(Me.txtZumenKakko)
        Me.panelZumen.Controls.Add(Me.lblZumenMoveText)
        Me.panelZumen.Controls.Add(Me.chkZumenMoveText)
        Me.panelZumen.Controls.Add(Me.cmdZumenMoveTextInitLocation)
        Me.panelZumen.Dock = System.Windows.Forms.DockStyle.Top
        Me.panelZumen.Location = New System.Drawing.Point(0, 103)
        Me.panelZumen.Name = "panelZumen"
        Me.panelZumen.Size = New System.Drawing.Size(433, 86)
        Me.panelZumen.TabIndex = 1
        '
        'chkZumenVisible
        '
        Me.chkZumenVisible.AutoSize = True
        Me.chkZumenVisible.Location = New System.Drawing.Point(10, 9)
        Me.chkZumenVisible.Margin = New System.Windows.Forms.Padding(10, 9, 21, 3)
        Me.chkZumenVisible.Name = "chkZumenVisible"
        Me.chkZumenVisible.Size = New System.Drawing.Size(100, 16)
        Me.chkZumenVisible.TabIndex = 1
        Me.chkZumenVisible.Text = "図面を表示する"
        Me.chkZumenVisible.UseVisualStyleBackColor = True
        '
        'cmdZumenInitLocation
        '
        Me.cmdZumenInitLocation.AutoSize = True
        Me.cmdZumenInitLocation.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.panelZumen.SetFlowBreak(Me.cmdZumenInitLocation, True)
        Me.cmdZumenInitLocation.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdZumenInitLocation.ImageList = Me.imageListOperate
        Me.cmdZumenInitLocation.Location = New System.Drawing.Point(134, 5)
        Me.cmdZumenInitLocation.Margin = New System.Windows.Forms.Padding(3, 5, 3, 3)
        Me.cmdZumenInitLocation.Name = "cmdZumenInitLocation"
        Me.cmdZumenInitLocation.Size = New System.Drawing.Size(120, 24)
        Me.cmdZumenInitLocation.TabIndex = 2
        Me.cmdZumenInitLocation.Text = "最初の場所に戻す"
        Me.cmdZumenInitLocation.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdZumenInitLocation.UseVisualStyleBackColor = True
        '
        'lblZumen
        '
        Me.lblZumen.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.panelZumen.SetFlowBreak(Me.lblZumen, True)
        Me.lblZumen.Font = New System.Drawing.Font("MS UI Gothic", 10.0!, System.Drawing.FontStyle.Bold)
        Me.lblZumen.Location = New System.Drawing.Point(3, 47)
        Me.lblZumen.Margin = New System.Windows.Forms.Padding(3, 15, 3, 3)
        Me.lblZumen.Name = "lblZumen"
        Me.lblZumen.Size = New System.Drawing.Size(504, 20)
        Me.lblZumen.TabIndex = 3
        Me.lblZumen.Text = "図面の書式"
        Me.lblZumen.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblZumenName
        '
        Me.lblZumenName.AutoSize = True
        Me.lblZumenName.BackColor = System.Drawing.SystemColors.Control
        Me.lblZumenName.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblZumenName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblZumenName.Location = New System.Drawing.Point(10, 76)
        Me.lblZumenName.Margin = New System.Windows.Forms.Padding(10, 6, 3, 0)
        Me.lblZumenName.Name = "lblZumenName"
        Me.lblZumenName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblZumenName.Size = New System.Drawing.Size(93, 12)
        Me.lblZumenName.TabIndex = 4
        Me.lblZumenName.Text = "三角番号の表示："
        Me.lblZumenName.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cboZumenName
        '
        Me.cboZumenName.DropDownHeight = 250
        Me.cboZumenName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.panelZumen.SetFlowBreak(Me.cboZumenName, True)
        Me.cboZumenName.FormattingEnabled = True
        Me.cboZumenName.IntegralHeight = False
        Me.cboZumenName.Items.AddRange(New Object() {"数字（1・2・3）", "英字（A・B・C）", "英字（a・b・c）", "ひらがな（あ・い・う）", "カタカナ（ｱ・ｲ・ｳ）", "ひらがな（い・ろ・は）", "カタカナ（ｲ・ﾛ・ﾊ）", "なし"})
        Me.cboZumenName.Location = New System.Drawing.Point(109, 73)
        Me.cboZumenName.Name = "cboZumenName"
        Me.cboZumenName.Size = New System.Drawing.Size(170, 20)
        Me.cboZumenName.TabIndex = 3
        '
        'lblZumenHen
        '
        Me.lblZumenHen.AutoSize = True
        Me.lblZumenHen.BackColor = System.Drawing.SystemColors.Control
        Me.lblZumenHen.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblZumenHen.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblZumenHen.Location = New System.Drawing.Point(10, 102)
        Me.lblZumenHen.Margin = New System.Windows.Forms.Padding(10, 6, 3, 0)
        Me.lblZumenHen.Name = "lblZumenHen"
        Me.lblZumenHen.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblZumenHen.Size = New System.Drawing.Size(93, 12)
        Me.lblZumenHen.TabIndex = 6
        Me.lblZumenHen.Text = "　　　　 辺の表示："
        Me.lblZumenHen.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cboZumenHen
        '
        Me.cboZumenHen.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.panelZumen.SetFlowBreak(Me.cboZumenHen, True)
        Me.cboZumenHen.FormattingEnabled = True
        Me.cboZumenHen.Items.AddRange(New Object() {"英字（a・b・c）", "数値", "なし"})
        Me.cboZumenHen.Location = New System.Drawing.Point(109, 99)
        Me.cboZumenHen.Name = "cboZumenHen"
        Me.cboZumenHen.Size = New System.Drawing.Size(170, 20)
        Me.cboZumenHen.TabIndex = 4
        '
        'lblZumenKakko
        '
        Me.lblZumenKakko.AutoSize = True
        Me.lblZumenKakko.BackColor = System.Drawing.SystemColors.Control
        Me.lblZumenKakko.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblZumenKakko.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblZumenKakko.Location = New System.Drawing.Point(10, 128)
        Me.lblZumenKakko.Margin = New System.Windows.Forms.Padding(10, 6, 3, 0)
        Me.lblZumenKakko.Name = "lblZumenKakko"
        Me.lblZumenKakko.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblZumenKakko.Size = New System.Drawing.Size(93, 12)
        Me.lblZumenKakko.TabIndex = 8
        Me.lblZumenKakko.Text = "三角番号の括弧："
        Me.lblZumenKakko.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtZumenKakko
        '
        Me.txtZumenKakko.AcceptsReturn = True
        Me.txtZumenKakko.BackColor = System.Drawing.SystemColors.Window
        Me.txtZumenKakko.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.panelZumen.SetFlowBreak(Me.txtZumenKakko, True)
        Me.txtZumenKakko.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZumenKakko.Location = New System.Drawing.Point(109, 125)
        Me.txtZumenKakko.MaxLength = 3
        Me.txtZumenKakko.Name = "txtZumenKakko"
        Me.txtZumenKakko.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtZumenKakko.Size = New System.Drawing.Size(30, 19)
        Me.txtZumenKakko.TabIndex = 5
        Me.txtZumenKakko.Text = "()"
        '
        'lblZumenMoveText
        '
        Me.lblZumenMoveText.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.lblZumenMoveText.Cursor = System.Windows.Forms.Cursors.Default
        Me.panelZumen.SetFlowBreak(Me.lblZumenMoveText, True)
        Me.lblZumenMoveText.Font = New System.Drawing.Font("MS UI Gothic", 10.0!, System.Drawing.FontStyle.Bold)
        Me.lblZumenMoveText.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblZumenMoveText.Location = New System.Drawing.Point(3, 162)
        Me.lblZumenMoveText.Margin = New System.Windows.Forms.Padding(3, 15, 3, 3)
        Me.lblZumenMoveText.Name = "lblZumenMoveText"
        Me.lblZumenMoveText.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblZumenMoveText.Size = New System.Drawing.Size(504, 20)
        Me.lblZumenMoveText.TabIndex = 10
        Me.lblZumenMoveText.Text = "三角番号や辺の文字移動"
        Me.lblZumenMoveText.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'chkZumenMoveText
        '
        Me.chkZumenMoveText.AutoSize = True
        Me.chkZumenMoveText.Location = New System.Drawing.Point(10, 194)
        Me.chkZumenMoveText.Margin = New System.Windows.Forms.Padding(10, 9, 21, 3)
        Me.chkZumenMoveText.Name = "chkZumenMoveText"
        Me.chkZumenMoveText.Size = New System.Drawing.Size(114, 16)
        Me.chkZumenMoveText.TabIndex = 6
        Me.chkZumenMoveText.Text = "文字を移動可能に"
        Me.chkZumenMoveText.UseVisualStyleBackColor = True
        '
        'cmdZumenMoveTextInitLocation
        '
        Me.cmdZumenMoveTextInitLocation.AutoSize = True
        Me.cmdZumenMoveTextInitLocation.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.panelZumen.SetFlowBreak(Me.cmdZumenMoveTextInitLocation, True)
        Me.cmdZumenMoveTextInitLocation.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdZumenMoveTextInitLocation.ImageList = Me.imageListOperate
        Me.cmdZumenMoveTextInitLocation.Location = New System.Drawing.Point(148, 190)
        Me.cmdZumenMoveTextInitLocation.Margin = New System.Windows.Forms.Padding(3, 5, 3, 3)
        Me.cmdZumenMoveTextInitLocation.Name = "cmdZumenMoveTextInitLocation"
        Me.cmdZumenMoveTextInitLocation.Size = New System.Drawing.Size(135, 24)
        Me.cmdZumenMoveTextInitLocation.TabIndex = 7
        Me.cmdZumenMoveTextInitLocation.Text = "最初の場所に戻す"
        Me.cmdZumenMoveTextInitLocation.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdZumenMoveTextInitLocation.UseVisualStyleBackColor = True
        '
        'lblFontAll
        '
        Me.lblFontAll.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.lblFontAll.Cursor = System.Windows.Forms.Cursors.Default
        Me.PanelFontNameAll.SetFlowBreak(Me.lblFontAll, True)
        Me.lblFontAll.Font = New System.Drawing.Font("MS UI Gothic", 10.0!, System.Drawing.FontStyle.Bold)
        Me.lblFontAll.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFontAll.Location = New System.Drawing.Point(3, 15)
        Me.lblFontAll.Margin = New System.Windows.Forms.Padding(3, 15, 3, 3)
        Me.lblFontAll.Name = "lblFontAll"
        Me.lblFontAll.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblFontAll.Size = New System.Drawing.Size(504, 20)
        Me.lblFontAll.TabIndex = 11
        Me.lblFontAll.Text = "フォントの一括設定"
        Me.lblFontAll.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblFontNameAll
        '
        Me.lblFontNameAll.AutoSize = True
        Me.lblFontNameAll.BackColor = System.Drawing.SystemColors.Control
        Me.lblFontNameAll.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblFontNameAll.Font = New System.Drawing.Font("MS UI Gothic", 9.0!)
        Me.lblFontNameAll.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFontNameAll.Location = New System.Drawing.Point(10, 49)
        Me.lblFontNameAll.Margin = New System.Windows.Forms.Padding(10, 11, 3, 0)
        Me.lblFontNameAll.Name = "lblFontNameAll"
        Me.lblFontNameAll.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblFontNameAll.Size = New System.Drawing.Size(56, 12)
        Me.lblFontNameAll.TabIndex = 76
        Me.lblFontNameAll.Text = "フォント名："
        '
        'cboFontNameAll
        '
        Me.cboFontNameAll.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFontNameAll.FormattingEnabled = True
        Me.cboFontNameAll.IntegralHeight = False
        Me.cboFontNameAll.Location = New System.Drawing.Point(72, 45)
        Me.cboFontNameAll.Margin = New System.Windows.Forms.Padding(3, 7, 3, 3)
        Me.cboFontNameAll.MaxDropDownItems = 32
        Me.cboFontNameAll.Name = "cboFontNameAll"
        Me.cboFontNameAll.Size = New System.Drawing.Size(170, 20)
        Me.cboFontNameAll.TabIndex = 77
        '
        'panelZumenGun
        '
        Me.panelZumenGun.Controls.Add(Me.lblGunList)
        Me.panelZumenGun.Controls.Add(Me.gridGunList)
        Me.panelZumenGun.Controls.Add(Me.lblGun)
        Me.panelZumenGun.Controls.Add(Me.lblGunName)
        Me.panelZumenGun.Controls.Add(Me.txtGunName)
        Me.panelZumenGun.Controls.Add(Me.lblGunCalc)
        Me.panelZumenGun.Controls.Add(Me.optGunCalc0)
        Me.panelZumenGun.Controls.Add(Me.optGunCalc1)
        Me.panelZumenGun.Controls.Add(Me.optGunCalc2)
        Me.panelZumenGun.Controls.Add(Me.optGunCalc3)
        Me.panelZumenGun.Controls.Add(Me.lblGunAngle)
        Me.panelZumenGun.Controls.Add(Me.sliderGunAngle)
        Me.panelZumenGun.Controls.Add(Me.lblAngle)
        Me.panelZumenGun.Controls.Add(Me.lblGunDisplay)
        Me.panelZumenGun.Controls.Add(Me.panelGunDisplay)
        Me.panelZumenGun.Dock = System.Windows.Forms.DockStyle.Top
        Me.panelZumenGun.Location = New System.Drawing.Point(0, 1166)
        Me.panelZumenGun.Name = "panelZumenGun"
        Me.panelZumenGun.Size = New System.Drawing.Size(433, 77)
        Me.panelZumenGun.TabIndex = 7
        '
        'lblGunList
        '
        Me.lblGunList.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.lblGunList.Font = New System.Drawing.Font("MS UI Gothic", 10.0!, System.Drawing.FontStyle.Bold)
        Me.lblGunList.Location = New System.Drawing.Point(3, 5)
        Me.lblGunList.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.lblGunList.Name = "lblGunList"
        Me.lblGunList.Size = New System.Drawing.Size(441, 20)
        Me.lblGunList.TabIndex = 125
        Me.lblGunList.Text = "編集する図面の選択"
        Me.lblGunList.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'gridGunList
        '
        Me.gridGunList.AllowEditing = False
        Me.gridGunList.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.gridGunList.ColumnInfo = "5,0,0,0,0,90,Columns:"
        Me.gridGunList.ExtendLastCol = True
        Me.panelZumenGun.SetFlowBreak(Me.gridGunList, True)
        Me.gridGunList.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.None
        Me.gridGunList.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.gridGunList.KeyActionEnter = C1.Win.C1FlexGrid.KeyActionEnum.None
        Me.gridGunList.Location = New System.Drawing.Point(3, 28)
        Me.gridGunList.Name = "gridGunList"
        Me.gridGunList.Rows.Count = 2
        Me.gridGunList.Rows.DefaultSize = 18
        Me.gridGunList.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.gridGunList.Size = New System.Drawing.Size(372, 152)
        Me.gridGunList.TabIndex = 1
        '
        'lblGun
        '
        Me.lblGun.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.panelZumenGun.SetFlowBreak(Me.lblGun, True)
        Me.lblGun.Font = New System.Drawing.Font("MS UI Gothic", 10.0!, System.Drawing.FontStyle.Bold)
        Me.lblGun.Location = New System.Drawing.Point(3, 198)
        Me.lblGun.Margin = New System.Windows.Forms.Padding(3, 15, 3, 3)
        Me.lblGun.Name = "lblGun"
        Me.lblGun.Size = New System.Drawing.Size(504, 20)
        Me.lblGun.TabIndex = 124
        Me.lblGun.Text = "図面の名称"
        Me.lblGun.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblGunName
        '
        Me.lblGunName.AutoSize = True
        Me.lblGunName.BackColor = System.Drawing.SystemColors.Control
        Me.lblGunName.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblGunName.Font = New System.Drawing.Font("MS UI Gothic", 9.0!)
        Me.lblGunName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblGunName.Location = New System.Drawing.Point(10, 228)
        Me.lblGunName.Margin = New System.Windows.Forms.Padding(10, 7, 0, 3)
        Me.lblGunName.Name = "lblGunName"
        Me.lblGunName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblGunName.Size = New System.Drawing.Size(69, 12)
        Me.lblGunName.TabIndex = 38
        Me.lblGunName.Text = "図面の名称："
        Me.lblGunName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtGunName
        '
        Me.txtGunName.AcceptsReturn = True
        Me.txtGunName.BackColor = System.Drawing.SystemColors.Window
        Me.txtGunName.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.panelZumenGun.SetFlowBreak(Me.txtGunName, True)
        Me.txtGunName.Font = New System.Drawing.Font("MS UI Gothic", 9.0!)
        Me.txtGunName.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtGunName.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtGunName.Location = New System.Drawing.Point(82, 224)
        Me.txtGunName.MaxLength = 0
        Me.txtGunName.Name = "txtGunName"
        Me.txtGunName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtGunName.Size = New System.Drawing.Size(176, 19)
        Me.txtGunName.TabIndex = 2
        '
        'lblGunCalc
        '
        Me.lblGunCalc.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.lblGunCalc.Cursor = System.Windows.Forms.Cursors.Default
        Me.panelZumenGun.SetFlowBreak(Me.lblGunCalc, True)
        Me.lblGunCalc.Font = New System.Drawing.Font("MS UI Gothic", 10.0!, System.Drawing.FontStyle.Bold)
        Me.lblGunCalc.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblGunCalc.Location = New System.Drawing.Point(3, 261)
        Me.lblGunCalc.Margin = New System.Windows.Forms.Padding(3, 15, 3, 3)
        Me.lblGunCalc.Name = "lblGunCalc"
        Me.lblGunCalc.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblGunCalc.Size = New System.Drawing.Size(504, 20)
        Me.lblGunCalc.TabIndex = 39
        Me.lblGunCalc.Text = "面積計算時の増減(図面毎に表示したときのみ有効)"
        Me.lblGunCalc.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'optGunCalc0
        '
        Me.optGunCalc0.AutoSize = True
        Me.optGunCalc0.BackColor = System.Drawing.SystemColors.Control
        Me.optGunCalc0.Checked = True
        Me.optGunCalc0.Cursor = System.Windows.Forms.Cursors.Default
        Me.optGunCalc0.Font = New System.Drawing.Font("MS UI Gothic", 9.0!)
        Me.optGunCalc0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optGunCalc0.Location = New System.Drawing.Point(10, 287)
        Me.optGunCalc0.Margin = New System.Windows.Forms.Padding(10, 3, 0, 3)
        Me.optGunCalc0.Name = "optGunCalc0"
        Me.optGunCalc0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optGunCalc0.Size = New System.Drawing.Size(47, 16)
        Me.optGunCalc0.TabIndex = 3
        Me.optGunCalc0.TabStop = True
        Me.optGunCalc0.Text = "加算"
        Me.optGunCalc0.UseVisualStyleBackColor = False
        '
        'optGunCalc1
        '
        Me.optGunCalc1.AutoSize = True
        Me.optGunCalc1.BackColor = System.Drawing.SystemColors.Control
        Me.optGunCalc1.Cursor = System.Windows.Forms.Cursors.Default
        Me.optGunCalc1.Font = New System.Drawing.Font("MS UI Gothic", 9.0!)
        Me.optGunCalc1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optGunCalc1.Location = New System.Drawing.Point(67, 287)
        Me.optGunCalc1.Margin = New System.Windows.Forms.Padding(10, 3, 0, 3)
        Me.optGunCalc1.Name = "optGunCalc1"
        Me.optGunCalc1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optGunCalc1.Size = New System.Drawing.Size(47, 16)
        Me.optGunCalc1.TabIndex = 4
        Me.optGunCalc1.TabStop = True
        Me.optGunCalc1.Text = "無視"
        Me.optGunCalc1.UseVisualStyleBackColor = False
        '
        'optGunCalc2
        '
        Me.optGunCalc2.AutoSize = True
        Me.optGunCalc2.BackColor = System.Drawing.SystemColors.Control
        Me.optGunCalc2.Cursor = System.Windows.Forms.Cursors.Default
        Me.optGunCalc2.Font = New System.Drawing.Font("MS UI Gothic", 9.0!)
        Me.optGunCalc2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optGunCalc2.Location = New System.Drawing.Point(124, 287)
        Me.optGunCalc2.Margin = New System.Windows.Forms.Padding(10, 3, 0, 3)
        Me.optGunCalc2.Name = "optGunCalc2"
        Me.optGunCalc2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optGunCalc2.Size = New System.Drawing.Size(47, 16)
        Me.optGunCalc2.TabIndex = 5
        Me.optGunCalc2.TabStop = True
        Me.optGunCalc2.Text = "控除"
        Me.optGunCalc2.UseVisualStyleBackColor = False
        '
        'optGunCalc3
        '
        Me.optGunCalc3.AutoSize = True
        Me.optGunCalc3.BackColor = System.Drawing.SystemColors.Control
        Me.optGunCalc3.Cursor = System.Windows.Forms.Cursors.Default
        Me.panelZumenGun.SetFlowBreak(Me.optGunCalc3, True)
        Me.optGunCalc3.Font = New System.Drawing.Font("MS UI Gothic", 9.0!)
        Me.optGunCalc3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optGunCalc3.Location = New System.Drawing.Point(181, 287)
        Me.optGunCalc3.Margin = New System.Windows.Forms.Padding(10, 3, 0, 3)
        Me.optGunCalc3.Name = "optGunCalc3"
        Me.optGunCalc3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optGunCalc3.Size = New System.Drawing.Size(101, 16)
        Me.optGunCalc3.TabIndex = 6
        Me.optGunCalc3.TabStop = True
        Me.optGunCalc3.Text = "空白(加算扱い)"
        Me.optGunCalc3.UseVisualStyleBackColor = False
        '
        'lblGunAngle
        '
        Me.lblGunAngle.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.lblGunAngle.Cursor = System.Windows.Forms.Cursors.Default
        Me.panelZumenGun.SetFlowBreak(Me.lblGunAngle, True)
        Me.lblGunAngle.Font = New System.Drawing.Font("MS UI Gothic", 10.0!, System.Drawing.FontStyle.Bold)
        Me.lblGunAngle.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblGunAngle.Location = New System.Drawing.Point(3, 321)
        Me.lblGunAngle.Margin = New System.Windows.Forms.Padding(3, 15, 3, 3)
        Me.lblGunAngle.Name = "lblGunAngle"
        Me.lblGunAngle.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblGunAngle.Size = New System.Drawing.Size(504, 20)
        Me.lblGunAngle.TabIndex = 40
        Me.lblGunAngle.Text = "表示角度（右回り）"
        Me.lblGunAngle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'sliderGunAngle
        '
        Me.sliderGunAngle.AutoSize = False
        Me.sliderGunAngle.LargeChange = 90
        Me.sliderGunAngle.Location = New System.Drawing.Point(10, 347)
        Me.sliderGunAngle.Margin = New System.Windows.Forms.Padding(10, 3, 3, 3)
        Me.sliderGunAngle.Maximum = 360
        Me.sliderGunAngle.Name = "sliderGunAngle"
        Me.sliderGunAngle.Size = New System.Drawing.Size(223, 21)
        Me.sliderGunAngle.SmallChange = 15
        Me.sliderGunAngle.TabIndex = 7
        Me.sliderGunAngle.TickFrequency = 30
        Me.sliderGunAngle.TickStyle = System.Windows.Forms.TickStyle.None
        '
        'lblAngle
        '
        Me.lblAngle.AutoSize = True
        Me.lblAngle.BackColor = System.Drawing.SystemColors.Control
        Me.lblAngle.Cursor = System.Windows.Forms.Cursors.Default
        Me.panelZumenGun.SetFlowBreak(Me.lblAngle, True)
        Me.lblAngle.Font = New System.Drawing.Font("MS UI Gothic", 10.5!)
        Me.lblAngle.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAngle.Location = New System.Drawing.Point(239, 349)
        Me.lblAngle.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.lblAngle.Name = "lblAngle"
        Me.lblAngle.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblAngle.Size = New System.Drawing.Size(31, 14)
        Me.lblAngle.TabIndex = 15
        Me.lblAngle.Text = "360ﾟ"
        '
        'lblGunDisplay
        '
        Me.lblGunDisplay.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.lblGunDisplay.Cursor = System.Windows.Forms.Cursors.Default
        Me.panelZumenGun.SetFlowBreak(Me.lblGunDisplay, True)
        Me.lblGunDisplay.Font = New System.Drawing.Font("MS UI Gothic", 10.0!, System.Drawing.FontStyle.Bold)
        Me.lblGunDisplay.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblGunDisplay.Location = New System.Drawing.Point(3, 386)
        Me.lblGunDisplay.Margin = New System.Windows.Forms.Padding(3, 15, 3, 3)
        Me.lblGunDisplay.Name = "lblGunDisplay"
        Me.lblGunDisplay.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblGunDisplay.Size = New System.Drawing.Size(504, 20)
        Me.lblGunDisplay.TabIndex = 0
        Me.lblGunDisplay.Text = "線と色"
        Me.lblGunDisplay.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'panelGunDisplay
        '
        Me.panelGunDisplay.Controls.Add(Me.picGunFillPattern)
        Me.panelGunDisplay.Controls.Add(Me.optGunDisplay0)
        Me.panelGunDisplay.Controls.Add(Me.picGunFillColor)
        Me.panelGunDisplay.Controls.Add(Me.lblGunLineColor)
        Me.panelGunDisplay.Controls.Add(Me.picGunLineColor)
        Me.panelGunDisplay.Controls.Add(Me.lblGunFillColor)
        Me.panelGunDisplay.Controls.Add(Me.optGunDisplay1)
        Me.panelGunDisplay.Controls.Add(Me.lblGunFillPattern)
        Me.panelGunDisplay.Location = New System.Drawing.Point(10, 415)
        Me.panelGunDisplay.Margin = New System.Windows.Forms.Padding(10, 6, 3, 3)
        Me.panelGunDisplay.Name = "panelGunDisplay"
        Me.panelGunDisplay.Size = New System.Drawing.Size(271, 79)
        Me.panelGunDisplay.TabIndex = 8
        '
        'picGunFillPattern
        '
        Me.picGunFillPattern.BackColor = System.Drawing.SystemColors.Window
        Me.picGunFillPattern.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picGunFillPattern.Cursor = System.Windows.Forms.Cursors.Default
        Me.picGunFillPattern.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.picGunFillPattern.ForeColor = System.Drawing.SystemColors.ControlText
        Me.picGunFillPattern.Location = New System.Drawing.Point(187, 58)
        Me.picGunFillPattern.Name = "picGunFillPattern"
        Me.picGunFillPattern.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.picGunFillPattern.Size = New System.Drawing.Size(53, 20)
        Me.picGunFillPattern.TabIndex = 11
        Me.picGunFillPattern.TabStop = False
        '
        'optGunDisplay0
        '
        Me.optGunDisplay0.AutoSize = True
        Me.optGunDisplay0.BackColor = System.Drawing.SystemColors.Control
        Me.optGunDisplay0.Cursor = System.Windows.Forms.Cursors.Default
        Me.optGunDisplay0.Font = New System.Drawing.Font("MS UI Gothic", 9.0!)
        Me.optGunDisplay0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optGunDisplay0.Location = New System.Drawing.Point(0, 0)
        Me.optGunDisplay0.Name = "optGunDisplay0"
        Me.optGunDisplay0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optGunDisplay0.Size = New System.Drawing.Size(93, 16)
        Me.optGunDisplay0.TabIndex = 8
        Me.optGunDisplay0.TabStop = True
        Me.optGunDisplay0.Text = "三角形の表示"
        Me.optGunDisplay0.UseVisualStyleBackColor = False
        '
        'picGunFillColor
        '
        Me.picGunFillColor.BackColor = System.Drawing.SystemColors.Window
        Me.picGunFillColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picGunFillColor.Cursor = System.Windows.Forms.Cursors.Default
        Me.picGunFillColor.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.picGunFillColor.ForeColor = System.Drawing.SystemColors.ControlText
        Me.picGunFillColor.Location = New System.Drawing.Point(187, 32)
        Me.picGunFillColor.Name = "picGunFillColor"
        Me.picGunFillColor.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.picGunFillColor.Size = New System.Drawing.Size(53, 20)
        Me.picGunFillColor.TabIndex = 10
        Me.picGunFillColor.TabStop = False
        '
        'lblGunLineColor
        '
        Me.lblGunLineColor.AutoSize = True
        Me.lblGunLineColor.BackColor = System.Drawing.SystemColors.Control
        Me.lblGunLineColor.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblGunLineColor.Font = New System.Drawing.Font("MS UI Gothic", 9.0!)
        Me.lblGunLineColor.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblGunLineColor.Location = New System.Drawing.Point(0, 36)
        Me.lblGunLineColor.Name = "lblGunLineColor"
        Me.lblGunLineColor.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblGunLineColor.Size = New System.Drawing.Size(41, 12)
        Me.lblGunLineColor.TabIndex = 25
        Me.lblGunLineColor.Text = "枠線色"
        '
        'picGunLineColor
        '
        Me.picGunLineColor.BackColor = System.Drawing.SystemColors.Window
        Me.picGunLineColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picGunLineColor.Cursor = System.Windows.Forms.Cursors.Default
        Me.picGunLineColor.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.picGunLineColor.ForeColor = System.Drawing.SystemColors.ControlText
        Me.picGunLineColor.Location = New System.Drawing.Point(46, 32)
        Me.picGunLineColor.Name = "picGunLineColor"
        Me.picGunLineColor.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.picGunLineColor.Size = New System.Drawing.Size(53, 20)
        Me.picGunLineColor.TabIndex = 9
        Me.picGunLineColor.TabStop = False
        '
        'lblGunFillColor
        '
        Me.lblGunFillColor.AutoSize = True
        Me.lblGunFillColor.BackColor = System.Drawing.SystemColors.Control
        Me.lblGunFillColor.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblGunFillColor.Font = New System.Drawing.Font("MS UI Gothic", 9.0!)
        Me.lblGunFillColor.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblGunFillColor.Location = New System.Drawing.Point(111, 36)
        Me.lblGunFillColor.Name = "lblGunFillColor"
        Me.lblGunFillColor.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblGunFillColor.Size = New System.Drawing.Size(65, 12)
        Me.lblGunFillColor.TabIndex = 26
        Me.lblGunFillColor.Text = "塗りつぶし色"
        '
        'optGunDisplay1
        '
        Me.optGunDisplay1.AutoSize = True
        Me.optGunDisplay1.BackColor = System.Drawing.SystemColors.Control
        Me.optGunDisplay1.Cursor = System.Windows.Forms.Cursors.Default
        Me.optGunDisplay1.Font = New System.Drawing.Font("MS UI Gothic", 9.0!)
        Me.optGunDisplay1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optGunDisplay1.Location = New System.Drawing.Point(106, 0)
        Me.optGunDisplay1.Name = "optGunDisplay1"
        Me.optGunDisplay1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optGunDisplay1.Size = New System.Drawing.Size(92, 16)
        Me.optGunDisplay1.TabIndex = 9
        Me.optGunDisplay1.TabStop = True
        Me.optGunDisplay1.Text = "外周のみ表示"
        Me.optGunDisplay1.UseVisualStyleBackColor = False
        '
        'lblGunFillPattern
        '
        Me.lblGunFillPattern.AutoSize = True
        Me.lblGunFillPattern.BackColor = System.Drawing.SystemColors.Control
        Me.lblGunFillPattern.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblGunFillPattern.Font = New System.Drawing.Font("MS UI Gothic", 9.0!)
        Me.lblGunFillPattern.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblGunFillPattern.Location = New System.Drawing.Point(111, 63)
        Me.lblGunFillPattern.Name = "lblGunFillPattern"
        Me.lblGunFillPattern.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblGunFillPattern.Size = New System.Drawing.Size(42, 12)
        Me.lblGunFillPattern.TabIndex = 27
        Me.lblGunFillPattern.Text = "パターン"
        '
        'panelSoukatu
        '
        Me.panelSoukatu.Controls.Add(Me.lblSoukatu)
        Me.panelSoukatu.Controls.Add(Me.gridSoukatu)
        Me.panelSoukatu.Controls.Add(Me.cmdSoukatuAdd)
        Me.panelSoukatu.Controls.Add(Me.cmdSoukatuDelete)
        Me.panelSoukatu.Dock = System.Windows.Forms.DockStyle.Top
        Me.panelSoukatu.Location = New System.Drawing.Point(0, 1243)
        Me.panelSoukatu.Name = "panelSoukatu"
        Me.panelSoukatu.Size = New System.Drawing.Size(433, 75)
        Me.panelSoukatu.TabIndex = 8
        '
        'lblSoukatu
        '
        Me.lblSoukatu.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.lblSoukatu.Font = New System.Drawing.Font("MS UI Gothic", 10.0!, System.Drawing.FontStyle.Bold)
        Me.lblSoukatu.Location = New System.Drawing.Point(3, 5)
        Me.lblSoukatu.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.lblSoukatu.Name = "lblSoukatu"
        Me.lblSoukatu.Size = New System.Drawing.Size(441, 20)
        Me.lblSoukatu.TabIndex = 126
        Me.lblSoukatu.Text = "編集する面積表の選択と控除項目の編集"
        Me.lblSoukatu.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'gridSoukatu
        '
        Me.gridSoukatu.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.gridSoukatu.ColumnInfo = "6,0,0,0,0,90,Columns:"
        Me.gridSoukatu.DropMode = C1.Win.C1FlexGrid.DropModeEnum.Manual
        Me.gridSoukatu.ExtendLastCol = True
        Me.panelSoukatu.SetFlowBreak(Me.gridSoukatu, True)
        Me.gridSoukatu.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.None
        Me.gridSoukatu.KeyActionEnter = C1.Win.C1FlexGrid.KeyActionEnum.None
        Me.gridSoukatu.Location = New System.Drawing.Point(3, 28)
        Me.gridSoukatu.Name = "gridSoukatu"
        Me.gridSoukatu.Rows.Count = 2
        Me.gridSoukatu.Rows.DefaultSize = 18
        Me.gridSoukatu.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.gridSoukatu.Size = New System.Drawing.Size(332, 260)
        Me.gridSoukatu.TabIndex = 1
        '
        'cmdSoukatuAdd
        '
        Me.cmdSoukatuAdd.AutoSize = True
        Me.cmdSoukatuAdd.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdSoukatuAdd.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdSoukatuAdd.ImageList = Me.imageListOperate
        Me.cmdSoukatuAdd.Location = New System.Drawing.Point(3, 294)
        Me.cmdSoukatuAdd.Name = "cmdSoukatuAdd"
        Me.cmdSoukatuAdd.Size = New System.Drawing.Size(106, 24)
        Me.cmdSoukatuAdd.TabIndex = 2
        Me.cmdSoukatuAdd.Text = "控除項目の追加"
        Me.cmdSoukatuAdd.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdSoukatuAdd.UseVisualStyleBackColor = True
        '
        'cmdSoukatuDelete
        '
        Me.cmdSoukatuDelete.AutoSize = True
        Me.cmdSoukatuDelete.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdSoukatuDelete.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdSoukatuDelete.ImageList = Me.imageListOperate
        Me.cmdSoukatuDelete.Location = New System.Drawing.Point(115, 294)
        Me.cmdSoukatuDelete.Name = "cmdSoukatuDelete"
        Me.cmdSoukatuDelete.Size = New System.Drawing.Size(106, 24)
        Me.cmdSoukatuDelete.TabIndex = 3
        Me.cmdSoukatuDelete.Text = "控除項目の削除"
        Me.cmdSoukatuDelete.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdSoukatuDelete.UseVisualStyleBackColor = True
        '
        'panelHeader
        '
        Me.panelHeader.BackColor = System.Drawing.SystemColors.ControlText
        Me.panelHeader.Controls.Add(Me.lblHeader)
        Me.panelHeader.Dock = System.Windows.Forms.DockStyle.Top
        Me.panelHeader.Location = New System.Drawing.Point(0, 64)
        Me.panelHeader.Name = "panelHeader"
        Me.panelHeader.Size = New System.Drawing.Size(433, 39)
        Me.panelHeader.TabIndex = 13
        '
        'lblHeader
        '
        Me.lblHeader.BackColor = System.Drawing.SystemColors.ControlText
        Me.lblHeader.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblHeader.Font = New System.Drawing.Font("MS UI Gothic", 12.0!)
        Me.lblHeader.ForeColor = System.Drawing.SystemColors.Control
        Me.lblHeader.Location = New System.Drawing.Point(0, 0)
        Me.lblHeader.Name = "lblHeader"
        Me.lblHeader.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.lblHeader.Size = New System.Drawing.Size(433, 39)
        Me.lblHeader.TabIndex = 10
        Me.lblHeader.Text = "求積ランドを開始します"
        Me.lblHeader.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'panelFont
        '
        Me.panelFont.Controls.Add(Me.lblFont)
        Me.panelFont.Controls.Add(Me.lblFontName)
        Me.panelFont.Controls.Add(Me.cboFontName)
        Me.panelFont.Controls.Add(Me.lblFontSize)
        Me.panelFont.Controls.Add(Me.cboFontSize)
        Me.panelFont.Controls.Add(Me.lblFontBold)
        Me.panelFont.Controls.Add(Me.chkFontBold)
        Me.panelFont.Controls.Add(Me.chkFontItalic)
        Me.panelFont.Controls.Add(Me.chkFontUnderLine)
        Me.panelFont.Controls.Add(Me.chkFontStrikeOut)
        Me.panelFont.Dock = System.Windows.Forms.DockStyle.Top
        Me.panelFont.Location = New System.Drawing.Point(0, 1468)
        Me.panelFont.Name = "panelFont"
        Me.panelFont.Size = New System.Drawing.Size(433, 50)
        Me.panelFont.TabIndex = 11
        '
        'lblFont
        '
        Me.lblFont.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.panelFont.SetFlowBreak(Me.lblFont, True)
        Me.lblFont.Font = New System.Drawing.Font("MS UI Gothic", 10.0!, System.Drawing.FontStyle.Bold)
        Me.lblFont.Location = New System.Drawing.Point(3, 15)
        Me.lblFont.Margin = New System.Windows.Forms.Padding(3, 15, 3, 3)
        Me.lblFont.Name = "lblFont"
        Me.lblFont.Size = New System.Drawing.Size(504, 20)
        Me.lblFont.TabIndex = 1
        Me.lblFont.Text = "フォント"
        Me.lblFont.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblFontName
        '
        Me.lblFontName.AutoSize = True
        Me.lblFontName.BackColor = System.Drawing.SystemColors.Control
        Me.lblFontName.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblFontName.Font = New System.Drawing.Font("MS UI Gothic", 9.0!)
        Me.lblFontName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFontName.Location = New System.Drawing.Point(10, 44)
        Me.lblFontName.Margin = New System.Windows.Forms.Padding(10, 6, 3, 0)
        Me.lblFontName.Name = "lblFontName"
        Me.lblFontName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblFontName.Size = New System.Drawing.Size(56, 12)
        Me.lblFontName.TabIndex = 75
        Me.lblFontName.Text = "フォント名："
        '
        'cboFontName
        '
        Me.cboFontName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.panelFont.SetFlowBreak(Me.cboFontName, True)
        Me.cboFontName.FormattingEnabled = True
        Me.cboFontName.IntegralHeight = False
        Me.cboFontName.Location = New System.Drawing.Point(72, 41)
        Me.cboFontName.MaxDropDownItems = 32
        Me.cboFontName.Name = "cboFontName"
        Me.cboFontName.Size = New System.Drawing.Size(170, 20)
        Me.cboFontName.TabIndex = 2
        '
        'lblFontSize
        '
        Me.lblFontSize.AutoSize = True
        Me.lblFontSize.BackColor = System.Drawing.SystemColors.Control
        Me.lblFontSize.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblFontSize.Font = New System.Drawing.Font("MS UI Gothic", 9.0!)
        Me.lblFontSize.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFontSize.Location = New System.Drawing.Point(10, 70)
        Me.lblFontSize.Margin = New System.Windows.Forms.Padding(10, 6, 3, 0)
        Me.lblFontSize.Name = "lblFontSize"
        Me.lblFontSize.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblFontSize.Size = New System.Drawing.Size(73, 12)
        Me.lblFontSize.TabIndex = 108
        Me.lblFontSize.Text = "フォントサイズ："
        '
        'cboFontSize
        '
        Me.panelFont.SetFlowBreak(Me.cboFontSize, True)
        Me.cboFontSize.FormattingEnabled = True
        Me.cboFontSize.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboFontSize.IntegralHeight = False
        Me.cboFontSize.Items.AddRange(New Object() {"6", "7", "8", "9", "10", "10.5", "11", "12", "14", "16", "18", "20", "24", "28", "38"})
        Me.cboFontSize.Location = New System.Drawing.Point(89, 67)
        Me.cboFontSize.MaxDropDownItems = 16
        Me.cboFontSize.Name = "cboFontSize"
        Me.cboFontSize.Size = New System.Drawing.Size(83, 20)
        Me.cboFontSize.TabIndex = 3
        '
        'lblFontBold
        '
        Me.lblFontBold.AutoSize = True
        Me.lblFontBold.BackColor = System.Drawing.SystemColors.Control
        Me.lblFontBold.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblFontBold.Font = New System.Drawing.Font("MS UI Gothic", 9.0!)
        Me.lblFontBold.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFontBold.Location = New System.Drawing.Point(10, 96)
        Me.lblFontBold.Margin = New System.Windows.Forms.Padding(10, 6, 3, 0)
        Me.lblFontBold.Name = "lblFontBold"
        Me.lblFontBold.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblFontBold.Size = New System.Drawing.Size(68, 12)
        Me.lblFontBold.TabIndex = 114
        Me.lblFontBold.Text = "フォント装飾："
        '
        'chkFontBold
        '
        Me.chkFontBold.AutoSize = True
        Me.chkFontBold.Location = New System.Drawing.Point(84, 95)
        Me.chkFontBold.Margin = New System.Windows.Forms.Padding(3, 5, 3, 3)
        Me.chkFontBold.Name = "chkFontBold"
        Me.chkFontBold.Size = New System.Drawing.Size(48, 16)
        Me.chkFontBold.TabIndex = 4
        Me.chkFontBold.Text = "太字"
        Me.chkFontBold.UseVisualStyleBackColor = True
        '
        'chkFontItalic
        '
        Me.chkFontItalic.AutoSize = True
        Me.chkFontItalic.Location = New System.Drawing.Point(138, 95)
        Me.chkFontItalic.Margin = New System.Windows.Forms.Padding(3, 5, 3, 3)
        Me.chkFontItalic.Name = "chkFontItalic"
        Me.chkFontItalic.Size = New System.Drawing.Size(48, 16)
        Me.chkFontItalic.TabIndex = 5
        Me.chkFontItalic.Text = "斜体"
        Me.chkFontItalic.UseVisualStyleBackColor = True
        '
        'chkFontUnderLine
        '
        Me.chkFontUnderLine.AutoSize = True
        Me.chkFontUnderLine.Location = New System.Drawing.Point(192, 95)
        Me.chkFontUnderLine.Margin = New System.Windows.Forms.Padding(3, 5, 3, 3)
        Me.chkFontUnderLine.Name = "chkFontUnderLine"
        Me.chkFontUnderLine.Size = New System.Drawing.Size(48, 16)
        Me.chkFontUnderLine.TabIndex = 6
        Me.chkFontUnderLine.Text = "下線"
        Me.chkFontUnderLine.UseVisualStyleBackColor = True
        '
        'chkFontStrikeOut
        '
        Me.chkFontStrikeOut.AutoSize = True
        Me.chkFontStrikeOut.Location = New System.Drawing.Point(246, 95)
        Me.chkFontStrikeOut.Margin = New System.Windows.Forms.Padding(3, 5, 3, 3)
        Me.chkFontStrikeOut.Name = "chkFontStrikeOut"
        Me.chkFontStrikeOut.Size = New System.Drawing.Size(77, 16)
        Me.chkFontStrikeOut.TabIndex = 7
        Me.chkFontStrikeOut.Text = "取り消し線"
        Me.chkFontStrikeOut.UseVisualStyleBackColor = True
        '
        'panelScaleValue
        '
        Me.panelScaleValue.Controls.Add(Me.lblScaleValue)
        Me.panelScaleValue.Controls.Add(Me.lblScaleValueInput)
        Me.panelScaleValue.Controls.Add(Me.cboScaleValueInput)
        Me.panelScaleValue.Controls.Add(Me.lblScaleValueExplain)
        Me.panelScaleValue.Dock = System.Windows.Forms.DockStyle.Top
        Me.panelScaleValue.Location = New System.Drawing.Point(0, 1318)
        Me.panelScaleValue.Name = "panelScaleValue"
        Me.panelScaleValue.Size = New System.Drawing.Size(433, 93)
        Me.panelScaleValue.TabIndex = 9
        '
        'lblScaleValue
        '
        Me.lblScaleValue.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.panelScaleValue.SetFlowBreak(Me.lblScaleValue, True)
        Me.lblScaleValue.Font = New System.Drawing.Font("MS UI Gothic", 10.0!, System.Drawing.FontStyle.Bold)
        Me.lblScaleValue.Location = New System.Drawing.Point(3, 15)
        Me.lblScaleValue.Margin = New System.Windows.Forms.Padding(3, 15, 3, 3)
        Me.lblScaleValue.Name = "lblScaleValue"
        Me.lblScaleValue.Size = New System.Drawing.Size(504, 20)
        Me.lblScaleValue.TabIndex = 121
        Me.lblScaleValue.Text = "縮尺"
        Me.lblScaleValue.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblScaleValueInput
        '
        Me.lblScaleValueInput.AutoSize = True
        Me.lblScaleValueInput.BackColor = System.Drawing.SystemColors.Control
        Me.lblScaleValueInput.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblScaleValueInput.Font = New System.Drawing.Font("MS UI Gothic", 9.0!)
        Me.lblScaleValueInput.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblScaleValueInput.Location = New System.Drawing.Point(10, 44)
        Me.lblScaleValueInput.Margin = New System.Windows.Forms.Padding(10, 6, 3, 0)
        Me.lblScaleValueInput.Name = "lblScaleValueInput"
        Me.lblScaleValueInput.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblScaleValueInput.Size = New System.Drawing.Size(35, 12)
        Me.lblScaleValueInput.TabIndex = 75
        Me.lblScaleValueInput.Text = "縮尺："
        '
        'cboScaleValueInput
        '
        Me.panelScaleValue.SetFlowBreak(Me.cboScaleValueInput, True)
        Me.cboScaleValueInput.FormattingEnabled = True
        Me.cboScaleValueInput.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboScaleValueInput.Items.AddRange(New Object() {"50", "75", "100", "200", "250", "500", "1000", "2000"})
        Me.cboScaleValueInput.Location = New System.Drawing.Point(51, 41)
        Me.cboScaleValueInput.MaxDropDownItems = 32
        Me.cboScaleValueInput.Name = "cboScaleValueInput"
        Me.cboScaleValueInput.Size = New System.Drawing.Size(97, 20)
        Me.cboScaleValueInput.TabIndex = 1
        '
        'lblScaleValueExplain
        '
        Me.lblScaleValueExplain.AutoSize = True
        Me.lblScaleValueExplain.BackColor = System.Drawing.SystemColors.Control
        Me.lblScaleValueExplain.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblScaleValueExplain.Font = New System.Drawing.Font("MS UI Gothic", 9.0!)
        Me.lblScaleValueExplain.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblScaleValueExplain.Location = New System.Drawing.Point(10, 70)
        Me.lblScaleValueExplain.Margin = New System.Windows.Forms.Padding(10, 6, 3, 0)
        Me.lblScaleValueExplain.Name = "lblScaleValueExplain"
        Me.lblScaleValueExplain.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblScaleValueExplain.Size = New System.Drawing.Size(242, 12)
        Me.lblScaleValueExplain.TabIndex = 108
        Me.lblScaleValueExplain.Text = "縮尺が 1/200 の場合は、200 と入力してください。"
        '
        'splitContainerPreview
        '
        Me.splitContainerPreview.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splitContainerPreview.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.splitContainerPreview.IsSplitterFixed = True
        Me.splitContainerPreview.Location = New System.Drawing.Point(0, 0)
        Me.splitContainerPreview.Name = "splitContainerPreview"
        Me.splitContainerPreview.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'splitContainerPreview.Panel1
        '
        Me.splitContainerPreview.Panel1.AutoScroll = True
        Me.splitContainerPreview.Panel1.Controls.Add(Me.PanelBackgroundPic)
        Me.splitContainerPreview.Panel1.Controls.Add(Me.PanelFontNameAll)
        Me.splitContainerPreview.Panel1.Controls.Add(Me.panelKoujyoSort)
        Me.splitContainerPreview.Panel1.Controls.Add(Me.panelFont)
        Me.splitContainerPreview.Panel1.Controls.Add(Me.panelPoint)
        Me.splitContainerPreview.Panel1.Controls.Add(Me.panelScaleValue)
        Me.splitContainerPreview.Panel1.Controls.Add(Me.panelSoukatu)
        Me.splitContainerPreview.Panel1.Controls.Add(Me.panelZumenGun)
        Me.splitContainerPreview.Panel1.Controls.Add(Me.panelWaku)
        Me.splitContainerPreview.Panel1.Controls.Add(Me.panelHoui)
        Me.splitContainerPreview.Panel1.Controls.Add(Me.panelScale)
        Me.splitContainerPreview.Panel1.Controls.Add(Me.panelTitle)
        Me.splitContainerPreview.Panel1.Controls.Add(Me.panelHyou)
        Me.splitContainerPreview.Panel1.Controls.Add(Me.panelZumen)
        Me.splitContainerPreview.Panel1.Controls.Add(Me.panelHeader)
        Me.splitContainerPreview.Panel1.Controls.Add(Me.panelSelecter)
        '
        'splitContainerPreview.Panel2
        '
        Me.splitContainerPreview.Panel2.AutoScroll = True
        Me.splitContainerPreview.Panel2.Controls.Add(Me.panelFunctionButton)
        Me.splitContainerPreview.Size = New System.Drawing.Size(450, 1092)
        Me.splitContainerPreview.SplitterDistance = 900
        Me.splitContainerPreview.TabIndex = 16
        '
        'PanelBackgroundPic
        '
        Me.PanelBackgroundPic.AutoSize = True
        Me.PanelBackgroundPic.Controls.Add(Me.LabelBackgroundPic)
        Me.PanelBackgroundPic.Controls.Add(Me.ButtonBackgroundPicLoad)
        Me.PanelBackgroundPic.Controls.Add(Me.ButtonBackgroundPicClear)
        Me.PanelBackgroundPic.Controls.Add(Me.LabelBackgroundPicA)
        Me.PanelBackgroundPic.Controls.Add(Me.LabelBackgroundPicB)
        Me.PanelBackgroundPic.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelBackgroundPic.Location = New System.Drawing.Point(0, 1656)
        Me.PanelBackgroundPic.Name = "PanelBackgroundPic"
        Me.PanelBackgroundPic.Size = New System.Drawing.Size(433, 128)
        Me.PanelBackgroundPic.TabIndex = 81
        '
        'LabelBackgroundPic
        '
        Me.LabelBackgroundPic.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.PanelBackgroundPic.SetFlowBreak(Me.LabelBackgroundPic, True)
        Me.LabelBackgroundPic.Font = New System.Drawing.Font("MS UI Gothic", 10.0!, System.Drawing.FontStyle.Bold)
        Me.LabelBackgroundPic.Location = New System.Drawing.Point(3, 15)
        Me.LabelBackgroundPic.Margin = New System.Windows.Forms.Padding(3, 15, 3, 3)
        Me.LabelBackgroundPic.Name = "LabelBackgroundPic"
        Me.LabelBackgroundPic.Size = New System.Drawing.Size(504, 20)
        Me.LabelBackgroundPic.TabIndex = 1
        Me.LabelBackgroundPic.Text = "背景画像"
        Me.LabelBackgroundPic.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ButtonBackgroundPicLoad
        '
        Me.ButtonBackgroundPicLoad.AutoSize = True
        Me.ButtonBackgroundPicLoad.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonBackgroundPicLoad.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonBackgroundPicLoad.ImageList = Me.imageListOperate
        Me.ButtonBackgroundPicLoad.Location = New System.Drawing.Point(10, 44)
        Me.ButtonBackgroundPicLoad.Margin = New System.Windows.Forms.Padding(10, 6, 3, 0)
        Me.ButtonBackgroundPicLoad.Name = "ButtonBackgroundPicLoad"
        Me.ButtonBackgroundPicLoad.Size = New System.Drawing.Size(120, 24)
        Me.ButtonBackgroundPicLoad.TabIndex = 8
        Me.ButtonBackgroundPicLoad.Text = "画像を呼出"
        Me.ButtonBackgroundPicLoad.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ButtonBackgroundPicLoad.UseVisualStyleBackColor = True
        '
        'ButtonBackgroundPicClear
        '
        Me.ButtonBackgroundPicClear.AutoSize = True
        Me.ButtonBackgroundPicClear.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.PanelBackgroundPic.SetFlowBreak(Me.ButtonBackgroundPicClear, True)
        Me.ButtonBackgroundPicClear.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonBackgroundPicClear.ImageList = Me.imageListOperate
        Me.ButtonBackgroundPicClear.Location = New System.Drawing.Point(143, 44)
        Me.ButtonBackgroundPicClear.Margin = New System.Windows.Forms.Padding(10, 6, 3, 0)
        Me.ButtonBackgroundPicClear.Name = "ButtonBackgroundPicClear"
        Me.ButtonBackgroundPicClear.Size = New System.Drawing.Size(120, 24)
        Me.ButtonBackgroundPicClear.TabIndex = 9
        Me.ButtonBackgroundPicClear.Text = "画像を消去"
        Me.ButtonBackgroundPicClear.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ButtonBackgroundPicClear.UseVisualStyleBackColor = True
        '
        'LabelBackgroundPicA
        '
        Me.LabelBackgroundPicA.AutoSize = True
        Me.PanelBackgroundPic.SetFlowBreak(Me.LabelBackgroundPicA, True)
        Me.LabelBackgroundPicA.Location = New System.Drawing.Point(10, 78)
        Me.LabelBackgroundPicA.Margin = New System.Windows.Forms.Padding(10, 10, 3, 0)
        Me.LabelBackgroundPicA.Name = "LabelBackgroundPicA"
        Me.LabelBackgroundPicA.Size = New System.Drawing.Size(304, 12)
        Me.LabelBackgroundPicA.TabIndex = 10
        Me.LabelBackgroundPicA.Text = "参考画像を用紙いっぱいに引き伸ばして背景として表示します。"
        '
        'LabelBackgroundPicB
        '
        Me.LabelBackgroundPicB.AutoSize = True
        Me.LabelBackgroundPicB.Location = New System.Drawing.Point(10, 96)
        Me.LabelBackgroundPicB.Margin = New System.Windows.Forms.Padding(10, 6, 3, 0)
        Me.LabelBackgroundPicB.Name = "LabelBackgroundPicB"
        Me.LabelBackgroundPicB.Size = New System.Drawing.Size(155, 24)
        Me.LabelBackgroundPicB.TabIndex = 11
        Me.LabelBackgroundPicB.Text = "※背景画像は印刷されません。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "※背景画像は編集できません。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'PanelFontNameAll
        '
        Me.PanelFontNameAll.Controls.Add(Me.lblFontAll)
        Me.PanelFontNameAll.Controls.Add(Me.lblFontNameAll)
        Me.PanelFontNameAll.Controls.Add(Me.cboFontNameAll)
        Me.PanelFontNameAll.Controls.Add(Me.cmdSaveSettingPrintFont)
        Me.PanelFontNameAll.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelFontNameAll.Location = New System.Drawing.Point(0, 1586)
        Me.PanelFontNameAll.Name = "PanelFontNameAll"
        Me.PanelFontNameAll.Size = New System.Drawing.Size(433, 70)
        Me.PanelFontNameAll.TabIndex = 13
        '
        'cmdSaveSettingPrintFont
        '
        Me.cmdSaveSettingPrintFont.AutoSize = True
        Me.cmdSaveSettingPrintFont.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.PanelFontNameAll.SetFlowBreak(Me.cmdSaveSettingPrintFont, True)
        Me.cmdSaveSettingPrintFont.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdSaveSettingPrintFont.ImageList = Me.imageListOperate
        Me.cmdSaveSettingPrintFont.Location = New System.Drawing.Point(255, 43)
        Me.cmdSaveSettingPrintFont.Margin = New System.Windows.Forms.Padding(10, 5, 3, 3)
        Me.cmdSaveSettingPrintFont.Name = "cmdSaveSettingPrintFont"
        Me.cmdSaveSettingPrintFont.Size = New System.Drawing.Size(120, 24)
        Me.cmdSaveSettingPrintFont.TabIndex = 80
        Me.cmdSaveSettingPrintFont.Text = "初期値として保存"
        Me.cmdSaveSettingPrintFont.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdSaveSettingPrintFont.UseVisualStyleBackColor = True
        '
        'panelKoujyoSort
        '
        Me.panelKoujyoSort.AutoSize = True
        Me.panelKoujyoSort.Controls.Add(Me.lblKoujyoSort)
        Me.panelKoujyoSort.Controls.Add(Me.cmdKoujyoSortUpper)
        Me.panelKoujyoSort.Controls.Add(Me.cmdKoujyoSortLower)
        Me.panelKoujyoSort.Dock = System.Windows.Forms.DockStyle.Top
        Me.panelKoujyoSort.Location = New System.Drawing.Point(0, 1518)
        Me.panelKoujyoSort.Name = "panelKoujyoSort"
        Me.panelKoujyoSort.Size = New System.Drawing.Size(433, 68)
        Me.panelKoujyoSort.TabIndex = 14
        '
        'lblKoujyoSort
        '
        Me.lblKoujyoSort.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.panelKoujyoSort.SetFlowBreak(Me.lblKoujyoSort, True)
        Me.lblKoujyoSort.Font = New System.Drawing.Font("MS UI Gothic", 10.0!, System.Drawing.FontStyle.Bold)
        Me.lblKoujyoSort.Location = New System.Drawing.Point(3, 15)
        Me.lblKoujyoSort.Margin = New System.Windows.Forms.Padding(3, 15, 3, 3)
        Me.lblKoujyoSort.Name = "lblKoujyoSort"
        Me.lblKoujyoSort.Size = New System.Drawing.Size(504, 20)
        Me.lblKoujyoSort.TabIndex = 1
        Me.lblKoujyoSort.Text = "控除項目の並び替え"
        Me.lblKoujyoSort.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmdKoujyoSortUpper
        '
        Me.cmdKoujyoSortUpper.AutoSize = True
        Me.cmdKoujyoSortUpper.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdKoujyoSortUpper.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdKoujyoSortUpper.ImageList = Me.imageListOperate
        Me.cmdKoujyoSortUpper.Location = New System.Drawing.Point(10, 44)
        Me.cmdKoujyoSortUpper.Margin = New System.Windows.Forms.Padding(10, 6, 3, 0)
        Me.cmdKoujyoSortUpper.Name = "cmdKoujyoSortUpper"
        Me.cmdKoujyoSortUpper.Size = New System.Drawing.Size(120, 24)
        Me.cmdKoujyoSortUpper.TabIndex = 8
        Me.cmdKoujyoSortUpper.Text = "上に移動する"
        Me.cmdKoujyoSortUpper.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdKoujyoSortUpper.UseVisualStyleBackColor = True
        '
        'cmdKoujyoSortLower
        '
        Me.cmdKoujyoSortLower.AutoSize = True
        Me.cmdKoujyoSortLower.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.panelKoujyoSort.SetFlowBreak(Me.cmdKoujyoSortLower, True)
        Me.cmdKoujyoSortLower.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdKoujyoSortLower.ImageList = Me.imageListOperate
        Me.cmdKoujyoSortLower.Location = New System.Drawing.Point(143, 44)
        Me.cmdKoujyoSortLower.Margin = New System.Windows.Forms.Padding(10, 6, 3, 0)
        Me.cmdKoujyoSortLower.Name = "cmdKoujyoSortLower"
        Me.cmdKoujyoSortLower.Size = New System.Drawing.Size(120, 24)
        Me.cmdKoujyoSortLower.TabIndex = 9
        Me.cmdKoujyoSortLower.Text = "下に移動する"
        Me.cmdKoujyoSortLower.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdKoujyoSortLower.UseVisualStyleBackColor = True
        '
        'panelPoint
        '
        Me.panelPoint.Controls.Add(Me.lblPoint)
        Me.panelPoint.Controls.Add(Me.lblPointLeft)
        Me.panelPoint.Controls.Add(Me.txtPointLeft)
        Me.panelPoint.Controls.Add(Me.lblPointLeft2)
        Me.panelPoint.Controls.Add(Me.lblPointTop)
        Me.panelPoint.Controls.Add(Me.txtPointTop)
        Me.panelPoint.Controls.Add(Me.lblPointTop2)
        Me.panelPoint.Controls.Add(Me.lblPointRight)
        Me.panelPoint.Controls.Add(Me.txtPointRight)
        Me.panelPoint.Controls.Add(Me.lblPointRight2)
        Me.panelPoint.Controls.Add(Me.lblPointBottom)
        Me.panelPoint.Controls.Add(Me.txtPointBottom)
        Me.panelPoint.Controls.Add(Me.lblPointBottom2)
        Me.panelPoint.Dock = System.Windows.Forms.DockStyle.Top
        Me.panelPoint.Location = New System.Drawing.Point(0, 1411)
        Me.panelPoint.Name = "panelPoint"
        Me.panelPoint.Size = New System.Drawing.Size(433, 57)
        Me.panelPoint.TabIndex = 10
        '
        'lblPoint
        '
        Me.lblPoint.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.panelPoint.SetFlowBreak(Me.lblPoint, True)
        Me.lblPoint.Font = New System.Drawing.Font("MS UI Gothic", 10.0!, System.Drawing.FontStyle.Bold)
        Me.lblPoint.Location = New System.Drawing.Point(3, 15)
        Me.lblPoint.Margin = New System.Windows.Forms.Padding(3, 15, 3, 3)
        Me.lblPoint.Name = "lblPoint"
        Me.lblPoint.Size = New System.Drawing.Size(504, 20)
        Me.lblPoint.TabIndex = 121
        Me.lblPoint.Text = "表示場所"
        Me.lblPoint.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblPointLeft
        '
        Me.lblPointLeft.AutoSize = True
        Me.lblPointLeft.BackColor = System.Drawing.SystemColors.Control
        Me.lblPointLeft.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPointLeft.Font = New System.Drawing.Font("MS UI Gothic", 9.0!)
        Me.lblPointLeft.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPointLeft.Location = New System.Drawing.Point(10, 44)
        Me.lblPointLeft.Margin = New System.Windows.Forms.Padding(10, 6, 3, 0)
        Me.lblPointLeft.Name = "lblPointLeft"
        Me.lblPointLeft.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPointLeft.Size = New System.Drawing.Size(87, 12)
        Me.lblPointLeft.TabIndex = 75
        Me.lblPointLeft.Text = "左端からの距離："
        '
        'txtPointLeft
        '
        Me.txtPointLeft.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtPointLeft.Location = New System.Drawing.Point(103, 41)
        Me.txtPointLeft.Name = "txtPointLeft"
        Me.txtPointLeft.Size = New System.Drawing.Size(54, 19)
        Me.txtPointLeft.TabIndex = 1
        '
        'lblPointLeft2
        '
        Me.lblPointLeft2.AutoSize = True
        Me.lblPointLeft2.BackColor = System.Drawing.SystemColors.Control
        Me.lblPointLeft2.Cursor = System.Windows.Forms.Cursors.Default
        Me.panelPoint.SetFlowBreak(Me.lblPointLeft2, True)
        Me.lblPointLeft2.Font = New System.Drawing.Font("MS UI Gothic", 9.0!)
        Me.lblPointLeft2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPointLeft2.Location = New System.Drawing.Point(170, 44)
        Me.lblPointLeft2.Margin = New System.Windows.Forms.Padding(10, 6, 3, 0)
        Me.lblPointLeft2.Name = "lblPointLeft2"
        Me.lblPointLeft2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPointLeft2.Size = New System.Drawing.Size(23, 12)
        Me.lblPointLeft2.TabIndex = 125
        Me.lblPointLeft2.Text = "mm"
        '
        'lblPointTop
        '
        Me.lblPointTop.AutoSize = True
        Me.lblPointTop.BackColor = System.Drawing.SystemColors.Control
        Me.lblPointTop.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPointTop.Font = New System.Drawing.Font("MS UI Gothic", 9.0!)
        Me.lblPointTop.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPointTop.Location = New System.Drawing.Point(10, 69)
        Me.lblPointTop.Margin = New System.Windows.Forms.Padding(10, 6, 3, 0)
        Me.lblPointTop.Name = "lblPointTop"
        Me.lblPointTop.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPointTop.Size = New System.Drawing.Size(87, 12)
        Me.lblPointTop.TabIndex = 108
        Me.lblPointTop.Text = "上端からの距離："
        '
        'txtPointTop
        '
        Me.txtPointTop.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtPointTop.Location = New System.Drawing.Point(103, 66)
        Me.txtPointTop.Name = "txtPointTop"
        Me.txtPointTop.Size = New System.Drawing.Size(54, 19)
        Me.txtPointTop.TabIndex = 2
        '
        'lblPointTop2
        '
        Me.lblPointTop2.AutoSize = True
        Me.lblPointTop2.BackColor = System.Drawing.SystemColors.Control
        Me.lblPointTop2.Cursor = System.Windows.Forms.Cursors.Default
        Me.panelPoint.SetFlowBreak(Me.lblPointTop2, True)
        Me.lblPointTop2.Font = New System.Drawing.Font("MS UI Gothic", 9.0!)
        Me.lblPointTop2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPointTop2.Location = New System.Drawing.Point(170, 69)
        Me.lblPointTop2.Margin = New System.Windows.Forms.Padding(10, 6, 3, 0)
        Me.lblPointTop2.Name = "lblPointTop2"
        Me.lblPointTop2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPointTop2.Size = New System.Drawing.Size(23, 12)
        Me.lblPointTop2.TabIndex = 126
        Me.lblPointTop2.Text = "mm"
        '
        'lblPointRight
        '
        Me.lblPointRight.AutoSize = True
        Me.lblPointRight.BackColor = System.Drawing.SystemColors.Control
        Me.lblPointRight.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPointRight.Font = New System.Drawing.Font("MS UI Gothic", 9.0!)
        Me.lblPointRight.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPointRight.Location = New System.Drawing.Point(10, 94)
        Me.lblPointRight.Margin = New System.Windows.Forms.Padding(10, 6, 3, 0)
        Me.lblPointRight.Name = "lblPointRight"
        Me.lblPointRight.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPointRight.Size = New System.Drawing.Size(87, 12)
        Me.lblPointRight.TabIndex = 127
        Me.lblPointRight.Text = "右端からの距離："
        '
        'txtPointRight
        '
        Me.txtPointRight.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtPointRight.Location = New System.Drawing.Point(103, 91)
        Me.txtPointRight.Name = "txtPointRight"
        Me.txtPointRight.Size = New System.Drawing.Size(54, 19)
        Me.txtPointRight.TabIndex = 3
        '
        'lblPointRight2
        '
        Me.lblPointRight2.AutoSize = True
        Me.lblPointRight2.BackColor = System.Drawing.SystemColors.Control
        Me.lblPointRight2.Cursor = System.Windows.Forms.Cursors.Default
        Me.panelPoint.SetFlowBreak(Me.lblPointRight2, True)
        Me.lblPointRight2.Font = New System.Drawing.Font("MS UI Gothic", 9.0!)
        Me.lblPointRight2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPointRight2.Location = New System.Drawing.Point(170, 94)
        Me.lblPointRight2.Margin = New System.Windows.Forms.Padding(10, 6, 3, 0)
        Me.lblPointRight2.Name = "lblPointRight2"
        Me.lblPointRight2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPointRight2.Size = New System.Drawing.Size(23, 12)
        Me.lblPointRight2.TabIndex = 131
        Me.lblPointRight2.Text = "mm"
        '
        'lblPointBottom
        '
        Me.lblPointBottom.AutoSize = True
        Me.lblPointBottom.BackColor = System.Drawing.SystemColors.Control
        Me.lblPointBottom.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPointBottom.Font = New System.Drawing.Font("MS UI Gothic", 9.0!)
        Me.lblPointBottom.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPointBottom.Location = New System.Drawing.Point(10, 119)
        Me.lblPointBottom.Margin = New System.Windows.Forms.Padding(10, 6, 3, 0)
        Me.lblPointBottom.Name = "lblPointBottom"
        Me.lblPointBottom.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPointBottom.Size = New System.Drawing.Size(87, 12)
        Me.lblPointBottom.TabIndex = 128
        Me.lblPointBottom.Text = "下端からの距離："
        '
        'txtPointBottom
        '
        Me.txtPointBottom.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtPointBottom.Location = New System.Drawing.Point(103, 116)
        Me.txtPointBottom.Name = "txtPointBottom"
        Me.txtPointBottom.Size = New System.Drawing.Size(54, 19)
        Me.txtPointBottom.TabIndex = 4
        '
        'lblPointBottom2
        '
        Me.lblPointBottom2.AutoSize = True
        Me.lblPointBottom2.BackColor = System.Drawing.SystemColors.Control
        Me.lblPointBottom2.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPointBottom2.Font = New System.Drawing.Font("MS UI Gothic", 9.0!)
        Me.lblPointBottom2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPointBottom2.Location = New System.Drawing.Point(170, 119)
        Me.lblPointBottom2.Margin = New System.Windows.Forms.Padding(10, 6, 3, 0)
        Me.lblPointBottom2.Name = "lblPointBottom2"
        Me.lblPointBottom2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPointBottom2.Size = New System.Drawing.Size(23, 12)
        Me.lblPointBottom2.TabIndex = 132
        Me.lblPointBottom2.Text = "mm"
        '
        'ButtonWakuDelete
        '
        Me.ButtonWakuDelete.AutoSize = True
        Me.ButtonWakuDelete.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.panelWaku.SetFlowBreak(Me.ButtonWakuDelete, True)
        Me.ButtonWakuDelete.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonWakuDelete.ImageList = Me.imageListOperate
        Me.ButtonWakuDelete.Location = New System.Drawing.Point(95, 170)
        Me.ButtonWakuDelete.Margin = New System.Windows.Forms.Padding(3, 6, 3, 3)
        Me.ButtonWakuDelete.Name = "ButtonWakuDelete"
        Me.ButtonWakuDelete.Size = New System.Drawing.Size(86, 24)
        Me.ButtonWakuDelete.TabIndex = 133
        Me.ButtonWakuDelete.Text = "削除"
        Me.ButtonWakuDelete.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ButtonWakuDelete.UseVisualStyleBackColor = True
        '
        'FormPreviewOperate
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(450, 1092)
        Me.ControlBox = False
        Me.Controls.Add(Me.splitContainerPreview)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormPreviewOperate"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.panelFunctionButton.ResumeLayout(False)
        Me.panelFunctionButton.PerformLayout()
        Me.panelHyou.ResumeLayout(False)
        Me.panelHyou.PerformLayout()
        Me.panelHyouMenseki.ResumeLayout(False)
        Me.panelHyouMenseki.PerformLayout()
        Me.panelSelecter.ResumeLayout(False)
        Me.panelTitle.ResumeLayout(False)
        Me.panelTitle.PerformLayout()
        CType(Me.gridTitle, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panelScale.ResumeLayout(False)
        Me.panelScale.PerformLayout()
        CType(Me.sliderScaleAngle, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panelHoui.ResumeLayout(False)
        Me.panelHoui.PerformLayout()
        CType(Me.sliderHouiAngle, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panelWaku.ResumeLayout(False)
        Me.panelWaku.PerformLayout()
        CType(Me.picWakuFillColor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picWakuColor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picWakuPattern, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gridWakuInput, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panelZumen.ResumeLayout(False)
        Me.panelZumen.PerformLayout()
        Me.panelZumenGun.ResumeLayout(False)
        Me.panelZumenGun.PerformLayout()
        CType(Me.gridGunList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sliderGunAngle, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panelGunDisplay.ResumeLayout(False)
        Me.panelGunDisplay.PerformLayout()
        CType(Me.picGunFillPattern, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picGunFillColor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picGunLineColor, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panelSoukatu.ResumeLayout(False)
        Me.panelSoukatu.PerformLayout()
        CType(Me.gridSoukatu, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panelHeader.ResumeLayout(False)
        Me.panelFont.ResumeLayout(False)
        Me.panelFont.PerformLayout()
        Me.panelScaleValue.ResumeLayout(False)
        Me.panelScaleValue.PerformLayout()
        Me.splitContainerPreview.Panel1.ResumeLayout(False)
        Me.splitContainerPreview.Panel1.PerformLayout()
        Me.splitContainerPreview.Panel2.ResumeLayout(False)
        Me.splitContainerPreview.Panel2.PerformLayout()
        CType(Me.splitContainerPreview, System.ComponentModel.ISupportInitialize).EndInit()
        Me.splitContainerPreview.ResumeLayout(False)
        Me.PanelBackgroundPic.ResumeLayout(False)
        Me.PanelBackgroundPic.PerformLayout()
        Me.PanelFontNameAll.ResumeLayout(False)
        Me.PanelFontNameAll.PerformLayout()
        Me.panelKoujyoSort.ResumeLayout(False)
        Me.panelKoujyoSort.PerformLayout()
        Me.panelPoint.ResumeLayout(False)
        Me.panelPoint.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
