Partial Class FormMakeOperate
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormMakeOperate))
        Me.panelInputStartValue = New System.Windows.Forms.Panel()
        Me.txtInputStartValueOutline = New System.Windows.Forms.TextBox()
        Me.lblInputStartValueTitleOutline = New System.Windows.Forms.Label()
        Me.cmdInputStartValueCancel = New System.Windows.Forms.Button()
        Me.lblInputStartValueNG = New System.Windows.Forms.Label()
        Me.cmdInputStartValueOK = New System.Windows.Forms.Button()
        Me.txtInputStartValueAo = New System.Windows.Forms.TextBox()
        Me.txtInputStartValueAka = New System.Windows.Forms.TextBox()
        Me.lblInputStartValueUnitAo = New System.Windows.Forms.Label()
        Me.lblInputStartValueUnitAka = New System.Windows.Forms.Label()
        Me.lblInputStartValueTitleAo = New System.Windows.Forms.Label()
        Me.lblInputStartValueTitleAka = New System.Windows.Forms.Label()
        Me.lblInputStartValueUnitTeihen = New System.Windows.Forms.Label()
        Me.txtInputStartValueTeihen = New System.Windows.Forms.TextBox()
        Me.lblInputStartValueTitleTeihen = New System.Windows.Forms.Label()
        Me.panelInputSankakuValue = New System.Windows.Forms.Panel()
        Me.cmdPoint = New System.Windows.Forms.Button()
        Me.cmdInputSankakuValueCancel = New System.Windows.Forms.Button()
        Me.lblInputSankakuValueNG = New System.Windows.Forms.Label()
        Me.lblTeihen3 = New System.Windows.Forms.Label()
        Me.cmdInputSankakuValueOK = New System.Windows.Forms.Button()
        Me.txtOutline = New System.Windows.Forms.TextBox()
        Me.txtAoMove = New System.Windows.Forms.TextBox()
        Me.txtAkaMove = New System.Windows.Forms.TextBox()
        Me.txtAo = New System.Windows.Forms.TextBox()
        Me.txtAka = New System.Windows.Forms.TextBox()
        Me.txtComment2 = New System.Windows.Forms.TextBox()
        Me.chkAoMove = New System.Windows.Forms.CheckBox()
        Me.chkAkaMove = New System.Windows.Forms.CheckBox()
        Me.lblAo2 = New System.Windows.Forms.Label()
        Me.lblAka2 = New System.Windows.Forms.Label()
        Me.lblKind = New System.Windows.Forms.Label()
        Me.lblOutline = New System.Windows.Forms.Label()
        Me.lblTeihen2 = New System.Windows.Forms.Label()
        Me.lblTeihen1 = New System.Windows.Forms.Label()
        Me.lblAoMove = New System.Windows.Forms.Label()
        Me.lblAkaMove = New System.Windows.Forms.Label()
        Me.lblAo1 = New System.Windows.Forms.Label()
        Me.lblAka1 = New System.Windows.Forms.Label()
        Me.panelTitle = New System.Windows.Forms.Panel()
        Me.lblHeader = New System.Windows.Forms.Label()
        Me.panelFunctionButton = New System.Windows.Forms.FlowLayoutPanel()
        Me.lblFunction = New System.Windows.Forms.Label()
        Me.cmdFunctionFileSave = New System.Windows.Forms.Button()
        Me.imageListOperate = New System.Windows.Forms.ImageList(Me.components)
        Me.cmdFunctionPrint = New System.Windows.Forms.Button()
        Me.cmdFunctionFileNew = New System.Windows.Forms.Button()
        Me.cmdFunctionFileLoad = New System.Windows.Forms.Button()
        Me.cmdFunctionSetting = New System.Windows.Forms.Button()
        Me.cboDebugScreenSize = New System.Windows.Forms.ComboBox()
        Me.lblEdit = New System.Windows.Forms.Label()
        Me.cmdFunctionZoomFull = New System.Windows.Forms.Button()
        Me.cmdFunctionReverse = New System.Windows.Forms.Button()
        Me.cmdFunctionDelete = New System.Windows.Forms.Button()
        Me.cmdFunctionUndo = New System.Windows.Forms.Button()
        Me.cmdFunctionShowScale = New System.Windows.Forms.Button()
        Me.panel3Button = New System.Windows.Forms.FlowLayoutPanel()
        Me.cmd3ButtonA = New System.Windows.Forms.Button()
        Me.cmd3ButtonB = New System.Windows.Forms.Button()
        Me.cmd3ButtonC = New System.Windows.Forms.Button()
        Me.panelInputStartValue2 = New System.Windows.Forms.FlowLayoutPanel()
        Me.cmdInputStartValueRed = New System.Windows.Forms.Button()
        Me.cmdInputStartValueBlue = New System.Windows.Forms.Button()
        Me.panelNormal = New System.Windows.Forms.FlowLayoutPanel()
        Me.lblNormalMessage = New System.Windows.Forms.Label()
        Me.lblGunList = New System.Windows.Forms.Label()
        Me.gridGunList = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.cmdSankakuAddNew = New System.Windows.Forms.Button()
        Me.cmdSankakuAddFile = New System.Windows.Forms.Button()
        Me.cmdSankakuDelete = New System.Windows.Forms.Button()
        Me.panelMenseki = New System.Windows.Forms.FlowLayoutPanel()
        Me.lblMenseki = New System.Windows.Forms.Label()
        Me.gridMenseki = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.radioSelecterMenseki = New System.Windows.Forms.RadioButton()
        Me.panelEditButton = New System.Windows.Forms.FlowLayoutPanel()
        Me.panelGridSelecter = New System.Windows.Forms.FlowLayoutPanel()
        Me.lblGridSelecter = New System.Windows.Forms.Label()
        Me.radioSelecterGunList = New System.Windows.Forms.RadioButton()
        Me.radioSelecterSetting = New System.Windows.Forms.RadioButton()
        Me.panelGunList = New System.Windows.Forms.FlowLayoutPanel()
        Me.splitContainerMake = New System.Windows.Forms.SplitContainer()
        Me.panelGrid = New System.Windows.Forms.FlowLayoutPanel()
        Me.panelSetting = New System.Windows.Forms.FlowLayoutPanel()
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
        Me.cmdSaveSettingFont = New System.Windows.Forms.Button()
        Me.panelZumen = New System.Windows.Forms.FlowLayoutPanel()
        Me.lblZumen = New System.Windows.Forms.Label()
        Me.lblZumenName = New System.Windows.Forms.Label()
        Me.cboZumenName = New System.Windows.Forms.ComboBox()
        Me.lblZumenHen = New System.Windows.Forms.Label()
        Me.cboZumenHen = New System.Windows.Forms.ComboBox()
        Me.lblZumenKakko = New System.Windows.Forms.Label()
        Me.txtZumenKakko = New System.Windows.Forms.TextBox()
        Me.cmdSaveSettingZumen = New System.Windows.Forms.Button()
        Me.PanelZoom = New System.Windows.Forms.FlowLayoutPanel()
        Me.lblZoom = New System.Windows.Forms.Label()
        Me.cmdZoomIn = New System.Windows.Forms.Button()
        Me.cmdZoomOut = New System.Windows.Forms.Button()
        Me.chkAutoZoom = New System.Windows.Forms.CheckBox()
        Me.panelInputStartValue.SuspendLayout()
        Me.panelInputSankakuValue.SuspendLayout()
        Me.panelTitle.SuspendLayout()
        Me.panelFunctionButton.SuspendLayout()
        Me.panel3Button.SuspendLayout()
        Me.panelInputStartValue2.SuspendLayout()
        Me.panelNormal.SuspendLayout()
        CType(Me.gridGunList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panelMenseki.SuspendLayout()
        CType(Me.gridMenseki, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panelEditButton.SuspendLayout()
        Me.panelGridSelecter.SuspendLayout()
        Me.panelGunList.SuspendLayout()
        CType(Me.splitContainerMake, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.splitContainerMake.Panel1.SuspendLayout()
        Me.splitContainerMake.Panel2.SuspendLayout()
        Me.splitContainerMake.SuspendLayout()
        Me.panelGrid.SuspendLayout()
        Me.panelSetting.SuspendLayout()
        Me.panelFont.SuspendLayout()
        Me.panelZumen.SuspendLayout()
        Me.PanelZoom.SuspendLayout()
        Me.SuspendLayout()
        '
        'panelInputStartValue
        '
        Me.panelInputStartValue.BackColor = System.Drawing.SystemColors.Control
        Me.panelInputStartValue.Controls.Add(Me.txtInputStartValueOutline)
        Me.panelInputStartValue.Controls.Add(Me.lblInputStartValueTitleOutline)
        Me.panelInputStartValue.Controls.Add(Me.cmdInputStartValueCancel)
        Me.panelInputStartValue.Controls.Add(Me.lblInputStartValueNG)
        Me.panelInputStartValue.Controls.Add(Me.cmdInputStartValueOK)
        Me.panelInputStartValue.Controls.Add(Me.txtInputStartValueAo)
        Me.panelInputStartValue.Controls.Add(Me.txtInputStartValueAka)
        Me.panelInputStartValue.Controls.Add(Me.lblInputStartValueUnitAo)
        Me.panelInputStartValue.Controls.Add(Me.lblInputStartValueUnitAka)
        Me.panelInputStartValue.Controls.Add(Me.lblInputStartValueTitleAo)
        Me.panelInputStartValue.Controls.Add(Me.lblInputStartValueTitleAka)
        Me.panelInputStartValue.Controls.Add(Me.lblInputStartValueUnitTeihen)
        Me.panelInputStartValue.Controls.Add(Me.txtInputStartValueTeihen)
        Me.panelInputStartValue.Controls.Add(Me.lblInputStartValueTitleTeihen)
        Me.panelInputStartValue.Dock = System.Windows.Forms.DockStyle.Top
        Me.panelInputStartValue.Location = New System.Drawing.Point(0, 39)
        Me.panelInputStartValue.Name = "panelInputStartValue"
        Me.panelInputStartValue.Size = New System.Drawing.Size(450, 41)
        Me.panelInputStartValue.TabIndex = 0
        Me.panelInputStartValue.Visible = False
        '
        'txtInputStartValueOutline
        '
        Me.txtInputStartValueOutline.BackColor = System.Drawing.SystemColors.Window
        Me.txtInputStartValueOutline.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtInputStartValueOutline.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtInputStartValueOutline.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.txtInputStartValueOutline.Location = New System.Drawing.Point(70, 112)
        Me.txtInputStartValueOutline.MaxLength = 0
        Me.txtInputStartValueOutline.Name = "txtInputStartValueOutline"
        Me.txtInputStartValueOutline.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtInputStartValueOutline.Size = New System.Drawing.Size(135, 19)
        Me.txtInputStartValueOutline.TabIndex = 4
        '
        'lblInputStartValueTitleOutline
        '
        Me.lblInputStartValueTitleOutline.AutoSize = True
        Me.lblInputStartValueTitleOutline.BackColor = System.Drawing.SystemColors.Control
        Me.lblInputStartValueTitleOutline.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblInputStartValueTitleOutline.Font = New System.Drawing.Font("MS UI Gothic", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblInputStartValueTitleOutline.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblInputStartValueTitleOutline.Location = New System.Drawing.Point(22, 115)
        Me.lblInputStartValueTitleOutline.Name = "lblInputStartValueTitleOutline"
        Me.lblInputStartValueTitleOutline.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblInputStartValueTitleOutline.Size = New System.Drawing.Size(42, 14)
        Me.lblInputStartValueTitleOutline.TabIndex = 0
        Me.lblInputStartValueTitleOutline.Text = "摘要："
        '
        'cmdInputStartValueCancel
        '
        Me.cmdInputStartValueCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdInputStartValueCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdInputStartValueCancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdInputStartValueCancel.Font = New System.Drawing.Font("MS UI Gothic", 10.5!)
        Me.cmdInputStartValueCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdInputStartValueCancel.Location = New System.Drawing.Point(24, 190)
        Me.cmdInputStartValueCancel.Name = "cmdInputStartValueCancel"
        Me.cmdInputStartValueCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdInputStartValueCancel.Size = New System.Drawing.Size(181, 40)
        Me.cmdInputStartValueCancel.TabIndex = 6
        Me.cmdInputStartValueCancel.Text = "キャンセル"
        Me.cmdInputStartValueCancel.UseVisualStyleBackColor = False
        '
        'lblInputStartValueNG
        '
        Me.lblInputStartValueNG.AutoSize = True
        Me.lblInputStartValueNG.BackColor = System.Drawing.SystemColors.Control
        Me.lblInputStartValueNG.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblInputStartValueNG.Font = New System.Drawing.Font("MS UI Gothic", 10.5!, System.Drawing.FontStyle.Bold)
        Me.lblInputStartValueNG.ForeColor = System.Drawing.Color.Red
        Me.lblInputStartValueNG.Location = New System.Drawing.Point(218, 157)
        Me.lblInputStartValueNG.Name = "lblInputStartValueNG"
        Me.lblInputStartValueNG.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblInputStartValueNG.Size = New System.Drawing.Size(0, 14)
        Me.lblInputStartValueNG.TabIndex = 0
        '
        'cmdInputStartValueOK
        '
        Me.cmdInputStartValueOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdInputStartValueOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdInputStartValueOK.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdInputStartValueOK.Font = New System.Drawing.Font("MS UI Gothic", 10.5!)
        Me.cmdInputStartValueOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdInputStartValueOK.Location = New System.Drawing.Point(24, 144)
        Me.cmdInputStartValueOK.Name = "cmdInputStartValueOK"
        Me.cmdInputStartValueOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdInputStartValueOK.Size = New System.Drawing.Size(181, 40)
        Me.cmdInputStartValueOK.TabIndex = 5
        Me.cmdInputStartValueOK.Text = "三角形を作成する"
        Me.cmdInputStartValueOK.UseVisualStyleBackColor = False
        '
        'txtInputStartValueAo
        '
        Me.txtInputStartValueAo.AcceptsReturn = True
        Me.txtInputStartValueAo.BackColor = System.Drawing.SystemColors.Window
        Me.txtInputStartValueAo.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtInputStartValueAo.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtInputStartValueAo.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtInputStartValueAo.Location = New System.Drawing.Point(112, 82)
        Me.txtInputStartValueAo.MaxLength = 8
        Me.txtInputStartValueAo.Name = "txtInputStartValueAo"
        Me.txtInputStartValueAo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtInputStartValueAo.Size = New System.Drawing.Size(73, 19)
        Me.txtInputStartValueAo.TabIndex = 3
        '
        'txtInputStartValueAka
        '
        Me.txtInputStartValueAka.AcceptsReturn = True
        Me.txtInputStartValueAka.BackColor = System.Drawing.SystemColors.Window
        Me.txtInputStartValueAka.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtInputStartValueAka.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtInputStartValueAka.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtInputStartValueAka.Location = New System.Drawing.Point(112, 52)
        Me.txtInputStartValueAka.MaxLength = 8
        Me.txtInputStartValueAka.Name = "txtInputStartValueAka"
        Me.txtInputStartValueAka.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtInputStartValueAka.Size = New System.Drawing.Size(73, 19)
        Me.txtInputStartValueAka.TabIndex = 2
        '
        'lblInputStartValueUnitAo
        '
        Me.lblInputStartValueUnitAo.AutoSize = True
        Me.lblInputStartValueUnitAo.BackColor = System.Drawing.SystemColors.Control
        Me.lblInputStartValueUnitAo.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblInputStartValueUnitAo.Font = New System.Drawing.Font("MS UI Gothic", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblInputStartValueUnitAo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblInputStartValueUnitAo.Location = New System.Drawing.Point(188, 84)
        Me.lblInputStartValueUnitAo.Name = "lblInputStartValueUnitAo"
        Me.lblInputStartValueUnitAo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblInputStartValueUnitAo.Size = New System.Drawing.Size(17, 14)
        Me.lblInputStartValueUnitAo.TabIndex = 0
        Me.lblInputStartValueUnitAo.Text = "m"
        '
        'lblInputStartValueUnitAka
        '
        Me.lblInputStartValueUnitAka.AutoSize = True
        Me.lblInputStartValueUnitAka.BackColor = System.Drawing.SystemColors.Control
        Me.lblInputStartValueUnitAka.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblInputStartValueUnitAka.Font = New System.Drawing.Font("MS UI Gothic", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblInputStartValueUnitAka.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblInputStartValueUnitAka.Location = New System.Drawing.Point(188, 54)
        Me.lblInputStartValueUnitAka.Name = "lblInputStartValueUnitAka"
        Me.lblInputStartValueUnitAka.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblInputStartValueUnitAka.Size = New System.Drawing.Size(17, 14)
        Me.lblInputStartValueUnitAka.TabIndex = 0
        Me.lblInputStartValueUnitAka.Text = "m"
        '
        'lblInputStartValueTitleAo
        '
        Me.lblInputStartValueTitleAo.AutoSize = True
        Me.lblInputStartValueTitleAo.BackColor = System.Drawing.SystemColors.Control
        Me.lblInputStartValueTitleAo.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblInputStartValueTitleAo.Font = New System.Drawing.Font("MS UI Gothic", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblInputStartValueTitleAo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblInputStartValueTitleAo.Location = New System.Drawing.Point(21, 84)
        Me.lblInputStartValueTitleAo.Name = "lblInputStartValueTitleAo"
        Me.lblInputStartValueTitleAo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblInputStartValueTitleAo.Size = New System.Drawing.Size(88, 14)
        Me.lblInputStartValueTitleAo.TabIndex = 0
        Me.lblInputStartValueTitleAo.Text = "青からの距離："
        '
        'lblInputStartValueTitleAka
        '
        Me.lblInputStartValueTitleAka.AutoSize = True
        Me.lblInputStartValueTitleAka.BackColor = System.Drawing.SystemColors.Control
        Me.lblInputStartValueTitleAka.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblInputStartValueTitleAka.Font = New System.Drawing.Font("MS UI Gothic", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblInputStartValueTitleAka.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblInputStartValueTitleAka.Location = New System.Drawing.Point(21, 54)
        Me.lblInputStartValueTitleAka.Name = "lblInputStartValueTitleAka"
        Me.lblInputStartValueTitleAka.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblInputStartValueTitleAka.Size = New System.Drawing.Size(88, 14)
        Me.lblInputStartValueTitleAka.TabIndex = 0
        Me.lblInputStartValueTitleAka.Text = "赤からの距離："
        '
        'lblInputStartValueUnitTeihen
        '
        Me.lblInputStartValueUnitTeihen.AutoSize = True
        Me.lblInputStartValueUnitTeihen.Font = New System.Drawing.Font("MS UI Gothic", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblInputStartValueUnitTeihen.Location = New System.Drawing.Point(188, 24)
        Me.lblInputStartValueUnitTeihen.Name = "lblInputStartValueUnitTeihen"
        Me.lblInputStartValueUnitTeihen.Size = New System.Drawing.Size(17, 14)
        Me.lblInputStartValueUnitTeihen.TabIndex = 0
        Me.lblInputStartValueUnitTeihen.Text = "m"
        '
        'txtInputStartValueTeihen
        '
        Me.txtInputStartValueTeihen.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtInputStartValueTeihen.Location = New System.Drawing.Point(112, 22)
        Me.txtInputStartValueTeihen.MaxLength = 8
        Me.txtInputStartValueTeihen.Name = "txtInputStartValueTeihen"
        Me.txtInputStartValueTeihen.Size = New System.Drawing.Size(73, 19)
        Me.txtInputStartValueTeihen.TabIndex = 1
        '
        'lblInputStartValueTitleTeihen
        '
        Me.lblInputStartValueTitleTeihen.AutoSize = True
        Me.lblInputStartValueTitleTeihen.Font = New System.Drawing.Font("MS UI Gothic", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblInputStartValueTitleTeihen.Location = New System.Drawing.Point(21, 24)
        Me.lblInputStartValueTitleTeihen.Name = "lblInputStartValueTitleTeihen"
        Me.lblInputStartValueTitleTeihen.Size = New System.Drawing.Size(77, 14)
        Me.lblInputStartValueTitleTeihen.TabIndex = 0
        Me.lblInputStartValueTitleTeihen.Text = "底辺の長さ："
        '
        'panelInputSankakuValue
        '
        Me.panelInputSankakuValue.Controls.Add(Me.cmdPoint)
        Me.panelInputSankakuValue.Controls.Add(Me.cmdInputSankakuValueCancel)
        Me.panelInputSankakuValue.Controls.Add(Me.lblInputSankakuValueNG)
        Me.panelInputSankakuValue.Controls.Add(Me.lblTeihen3)
        Me.panelInputSankakuValue.Controls.Add(Me.cmdInputSankakuValueOK)
        Me.panelInputSankakuValue.Controls.Add(Me.txtOutline)
        Me.panelInputSankakuValue.Controls.Add(Me.txtAoMove)
        Me.panelInputSankakuValue.Controls.Add(Me.txtAkaMove)
        Me.panelInputSankakuValue.Controls.Add(Me.txtAo)
        Me.panelInputSankakuValue.Controls.Add(Me.txtAka)
        Me.panelInputSankakuValue.Controls.Add(Me.txtComment2)
        Me.panelInputSankakuValue.Controls.Add(Me.chkAoMove)
        Me.panelInputSankakuValue.Controls.Add(Me.chkAkaMove)
        Me.panelInputSankakuValue.Controls.Add(Me.lblAo2)
        Me.panelInputSankakuValue.Controls.Add(Me.lblAka2)
        Me.panelInputSankakuValue.Controls.Add(Me.lblKind)
        Me.panelInputSankakuValue.Controls.Add(Me.lblOutline)
        Me.panelInputSankakuValue.Controls.Add(Me.lblTeihen2)
        Me.panelInputSankakuValue.Controls.Add(Me.lblTeihen1)
        Me.panelInputSankakuValue.Controls.Add(Me.lblAoMove)
        Me.panelInputSankakuValue.Controls.Add(Me.lblAkaMove)
        Me.panelInputSankakuValue.Controls.Add(Me.lblAo1)
        Me.panelInputSankakuValue.Controls.Add(Me.lblAka1)
        Me.panelInputSankakuValue.Dock = System.Windows.Forms.DockStyle.Top
        Me.panelInputSankakuValue.Location = New System.Drawing.Point(0, 126)
        Me.panelInputSankakuValue.Name = "panelInputSankakuValue"
        Me.panelInputSankakuValue.Size = New System.Drawing.Size(450, 44)
        Me.panelInputSankakuValue.TabIndex = 2
        Me.panelInputSankakuValue.Visible = False
        '
        'cmdPoint
        '
        Me.cmdPoint.BackColor = System.Drawing.SystemColors.Control
        Me.cmdPoint.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdPoint.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdPoint.Font = New System.Drawing.Font("MS UI Gothic", 10.5!)
        Me.cmdPoint.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdPoint.Location = New System.Drawing.Point(24, 252)
        Me.cmdPoint.Name = "cmdPoint"
        Me.cmdPoint.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdPoint.Size = New System.Drawing.Size(135, 43)
        Me.cmdPoint.TabIndex = 11
        Me.cmdPoint.Text = "図面上の点を" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "指定して作成"
        Me.cmdPoint.UseVisualStyleBackColor = False
        '
        'cmdInputSankakuValueCancel
        '
        Me.cmdInputSankakuValueCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdInputSankakuValueCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdInputSankakuValueCancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdInputSankakuValueCancel.Font = New System.Drawing.Font("MS UI Gothic", 10.5!)
        Me.cmdInputSankakuValueCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdInputSankakuValueCancel.Location = New System.Drawing.Point(165, 200)
        Me.cmdInputSankakuValueCancel.Name = "cmdInputSankakuValueCancel"
        Me.cmdInputSankakuValueCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdInputSankakuValueCancel.Size = New System.Drawing.Size(135, 40)
        Me.cmdInputSankakuValueCancel.TabIndex = 10
        Me.cmdInputSankakuValueCancel.Text = "キャンセル"
        Me.cmdInputSankakuValueCancel.UseVisualStyleBackColor = False
        '
        'lblInputSankakuValueNG
        '
        Me.lblInputSankakuValueNG.AutoSize = True
        Me.lblInputSankakuValueNG.BackColor = System.Drawing.SystemColors.Control
        Me.lblInputSankakuValueNG.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblInputSankakuValueNG.Font = New System.Drawing.Font("MS UI Gothic", 10.5!, System.Drawing.FontStyle.Bold)
        Me.lblInputSankakuValueNG.ForeColor = System.Drawing.Color.Red
        Me.lblInputSankakuValueNG.Location = New System.Drawing.Point(174, 267)
        Me.lblInputSankakuValueNG.Name = "lblInputSankakuValueNG"
        Me.lblInputSankakuValueNG.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblInputSankakuValueNG.Size = New System.Drawing.Size(0, 14)
        Me.lblInputSankakuValueNG.TabIndex = 0
        '
        'lblTeihen3
        '
        Me.lblTeihen3.AutoSize = True
        Me.lblTeihen3.BackColor = System.Drawing.SystemColors.Control
        Me.lblTeihen3.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblTeihen3.Font = New System.Drawing.Font("MS UI Gothic", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTeihen3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTeihen3.Location = New System.Drawing.Point(214, 21)
        Me.lblTeihen3.Name = "lblTeihen3"
        Me.lblTeihen3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTeihen3.Size = New System.Drawing.Size(17, 14)
        Me.lblTeihen3.TabIndex = 0
        Me.lblTeihen3.Text = "m"
        '
        'cmdInputSankakuValueOK
        '
        Me.cmdInputSankakuValueOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdInputSankakuValueOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdInputSankakuValueOK.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdInputSankakuValueOK.Font = New System.Drawing.Font("MS UI Gothic", 10.5!)
        Me.cmdInputSankakuValueOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdInputSankakuValueOK.Location = New System.Drawing.Point(24, 200)
        Me.cmdInputSankakuValueOK.Name = "cmdInputSankakuValueOK"
        Me.cmdInputSankakuValueOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdInputSankakuValueOK.Size = New System.Drawing.Size(135, 40)
        Me.cmdInputSankakuValueOK.TabIndex = 9
        Me.cmdInputSankakuValueOK.Text = "三角形を作成する"
        Me.cmdInputSankakuValueOK.UseVisualStyleBackColor = False
        '
        'txtOutline
        '
        Me.txtOutline.BackColor = System.Drawing.SystemColors.Window
        Me.txtOutline.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtOutline.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtOutline.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.txtOutline.Location = New System.Drawing.Point(69, 167)
        Me.txtOutline.MaxLength = 0
        Me.txtOutline.Name = "txtOutline"
        Me.txtOutline.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtOutline.Size = New System.Drawing.Size(143, 19)
        Me.txtOutline.TabIndex = 7
        '
        'txtAoMove
        '
        Me.txtAoMove.BackColor = System.Drawing.SystemColors.Window
        Me.txtAoMove.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtAoMove.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtAoMove.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtAoMove.Location = New System.Drawing.Point(139, 139)
        Me.txtAoMove.MaxLength = 8
        Me.txtAoMove.Name = "txtAoMove"
        Me.txtAoMove.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtAoMove.Size = New System.Drawing.Size(73, 19)
        Me.txtAoMove.TabIndex = 6
        '
        'txtAkaMove
        '
        Me.txtAkaMove.BackColor = System.Drawing.SystemColors.Window
        Me.txtAkaMove.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtAkaMove.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtAkaMove.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtAkaMove.Location = New System.Drawing.Point(139, 76)
        Me.txtAkaMove.MaxLength = 8
        Me.txtAkaMove.Name = "txtAkaMove"
        Me.txtAkaMove.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtAkaMove.Size = New System.Drawing.Size(73, 19)
        Me.txtAkaMove.TabIndex = 3
        '
        'txtAo
        '
        Me.txtAo.BackColor = System.Drawing.SystemColors.Window
        Me.txtAo.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtAo.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtAo.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtAo.Location = New System.Drawing.Point(139, 109)
        Me.txtAo.MaxLength = 8
        Me.txtAo.Name = "txtAo"
        Me.txtAo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtAo.Size = New System.Drawing.Size(73, 19)
        Me.txtAo.TabIndex = 4
        '
        'txtAka
        '
        Me.txtAka.BackColor = System.Drawing.SystemColors.Window
        Me.txtAka.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtAka.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtAka.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtAka.Location = New System.Drawing.Point(139, 46)
        Me.txtAka.MaxLength = 8
        Me.txtAka.Name = "txtAka"
        Me.txtAka.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtAka.Size = New System.Drawing.Size(73, 19)
        Me.txtAka.TabIndex = 1
        '
        'txtComment2
        '
        Me.txtComment2.AcceptsReturn = True
        Me.txtComment2.BackColor = System.Drawing.SystemColors.Window
        Me.txtComment2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtComment2.Enabled = False
        Me.txtComment2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtComment2.Location = New System.Drawing.Point(283, 165)
        Me.txtComment2.MaxLength = 0
        Me.txtComment2.Name = "txtComment2"
        Me.txtComment2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtComment2.Size = New System.Drawing.Size(55, 19)
        Me.txtComment2.TabIndex = 8
        Me.txtComment2.Text = "芝生"
        Me.txtComment2.Visible = False
        '
        'chkAoMove
        '
        Me.chkAoMove.AutoSize = True
        Me.chkAoMove.BackColor = System.Drawing.SystemColors.Control
        Me.chkAoMove.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkAoMove.Font = New System.Drawing.Font("MS UI Gothic", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.chkAoMove.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAoMove.Location = New System.Drawing.Point(34, 139)
        Me.chkAoMove.Name = "chkAoMove"
        Me.chkAoMove.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkAoMove.Size = New System.Drawing.Size(104, 18)
        Me.chkAoMove.TabIndex = 5
        Me.chkAoMove.Text = "青を赤方向に"
        Me.chkAoMove.UseVisualStyleBackColor = False
        '
        'chkAkaMove
        '
        Me.chkAkaMove.AutoSize = True
        Me.chkAkaMove.BackColor = System.Drawing.SystemColors.Control
        Me.chkAkaMove.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkAkaMove.Font = New System.Drawing.Font("MS UI Gothic", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.chkAkaMove.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAkaMove.Location = New System.Drawing.Point(34, 76)
        Me.chkAkaMove.Name = "chkAkaMove"
        Me.chkAkaMove.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkAkaMove.Size = New System.Drawing.Size(104, 18)
        Me.chkAkaMove.TabIndex = 2
        Me.chkAkaMove.Text = "赤を青方向に"
        Me.chkAkaMove.UseVisualStyleBackColor = False
        '
        'lblAo2
        '
        Me.lblAo2.AutoSize = True
        Me.lblAo2.BackColor = System.Drawing.SystemColors.Control
        Me.lblAo2.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblAo2.Font = New System.Drawing.Font("MS UI Gothic", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblAo2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAo2.Location = New System.Drawing.Point(214, 111)
        Me.lblAo2.Name = "lblAo2"
        Me.lblAo2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblAo2.Size = New System.Drawing.Size(17, 14)
        Me.lblAo2.TabIndex = 0
        Me.lblAo2.Text = "m"
        '
        'lblAka2
        '
        Me.lblAka2.AutoSize = True
        Me.lblAka2.BackColor = System.Drawing.SystemColors.Control
        Me.lblAka2.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblAka2.Font = New System.Drawing.Font("MS UI Gothic", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblAka2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAka2.Location = New System.Drawing.Point(214, 48)
        Me.lblAka2.Name = "lblAka2"
        Me.lblAka2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblAka2.Size = New System.Drawing.Size(17, 14)
        Me.lblAka2.TabIndex = 0
        Me.lblAka2.Text = "m"
        '
        'lblKind
        '
        Me.lblKind.AutoSize = True
        Me.lblKind.BackColor = System.Drawing.SystemColors.Control
        Me.lblKind.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblKind.Enabled = False
        Me.lblKind.Font = New System.Drawing.Font("MS UI Gothic", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblKind.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblKind.Location = New System.Drawing.Point(246, 168)
        Me.lblKind.Name = "lblKind"
        Me.lblKind.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblKind.Size = New System.Drawing.Size(35, 14)
        Me.lblKind.TabIndex = 0
        Me.lblKind.Text = "種別"
        Me.lblKind.Visible = False
        '
        'lblOutline
        '
        Me.lblOutline.AutoSize = True
        Me.lblOutline.BackColor = System.Drawing.SystemColors.Control
        Me.lblOutline.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblOutline.Font = New System.Drawing.Font("MS UI Gothic", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblOutline.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblOutline.Location = New System.Drawing.Point(21, 170)
        Me.lblOutline.Name = "lblOutline"
        Me.lblOutline.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblOutline.Size = New System.Drawing.Size(42, 14)
        Me.lblOutline.TabIndex = 0
        Me.lblOutline.Text = "摘要："
        '
        'lblTeihen2
        '
        Me.lblTeihen2.BackColor = System.Drawing.SystemColors.Control
        Me.lblTeihen2.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblTeihen2.Font = New System.Drawing.Font("MS UI Gothic", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTeihen2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTeihen2.Location = New System.Drawing.Point(140, 19)
        Me.lblTeihen2.Name = "lblTeihen2"
        Me.lblTeihen2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTeihen2.Size = New System.Drawing.Size(73, 19)
        Me.lblTeihen2.TabIndex = 0
        Me.lblTeihen2.Text = "999.999"
        Me.lblTeihen2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblTeihen1
        '
        Me.lblTeihen1.AutoSize = True
        Me.lblTeihen1.BackColor = System.Drawing.SystemColors.Control
        Me.lblTeihen1.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblTeihen1.Font = New System.Drawing.Font("MS UI Gothic", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTeihen1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTeihen1.Location = New System.Drawing.Point(21, 21)
        Me.lblTeihen1.Name = "lblTeihen1"
        Me.lblTeihen1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTeihen1.Size = New System.Drawing.Size(77, 14)
        Me.lblTeihen1.TabIndex = 0
        Me.lblTeihen1.Text = "底辺の長さ："
        '
        'lblAoMove
        '
        Me.lblAoMove.AutoSize = True
        Me.lblAoMove.BackColor = System.Drawing.SystemColors.Control
        Me.lblAoMove.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblAoMove.Font = New System.Drawing.Font("MS UI Gothic", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblAoMove.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAoMove.Location = New System.Drawing.Point(214, 141)
        Me.lblAoMove.Name = "lblAoMove"
        Me.lblAoMove.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblAoMove.Size = New System.Drawing.Size(67, 14)
        Me.lblAoMove.TabIndex = 0
        Me.lblAoMove.Text = "m 動かす。"
        '
        'lblAkaMove
        '
        Me.lblAkaMove.AutoSize = True
        Me.lblAkaMove.BackColor = System.Drawing.SystemColors.Control
        Me.lblAkaMove.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblAkaMove.Font = New System.Drawing.Font("MS UI Gothic", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblAkaMove.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAkaMove.Location = New System.Drawing.Point(214, 78)
        Me.lblAkaMove.Name = "lblAkaMove"
        Me.lblAkaMove.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblAkaMove.Size = New System.Drawing.Size(67, 14)
        Me.lblAkaMove.TabIndex = 0
        Me.lblAkaMove.Text = "m 動かす。"
        '
        'lblAo1
        '
        Me.lblAo1.AutoSize = True
        Me.lblAo1.BackColor = System.Drawing.SystemColors.Control
        Me.lblAo1.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblAo1.Font = New System.Drawing.Font("MS UI Gothic", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblAo1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAo1.Location = New System.Drawing.Point(21, 111)
        Me.lblAo1.Name = "lblAo1"
        Me.lblAo1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblAo1.Size = New System.Drawing.Size(88, 14)
        Me.lblAo1.TabIndex = 0
        Me.lblAo1.Text = "青からの距離："
        '
        'lblAka1
        '
        Me.lblAka1.AutoSize = True
        Me.lblAka1.BackColor = System.Drawing.SystemColors.Control
        Me.lblAka1.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblAka1.Font = New System.Drawing.Font("MS UI Gothic", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblAka1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAka1.Location = New System.Drawing.Point(21, 48)
        Me.lblAka1.Name = "lblAka1"
        Me.lblAka1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblAka1.Size = New System.Drawing.Size(88, 14)
        Me.lblAka1.TabIndex = 0
        Me.lblAka1.Text = "赤からの距離："
        '
        'panelTitle
        '
        Me.panelTitle.BackColor = System.Drawing.SystemColors.ControlText
        Me.panelTitle.Controls.Add(Me.lblHeader)
        Me.panelTitle.Dock = System.Windows.Forms.DockStyle.Top
        Me.panelTitle.Location = New System.Drawing.Point(0, 0)
        Me.panelTitle.Name = "panelTitle"
        Me.panelTitle.Size = New System.Drawing.Size(450, 39)
        Me.panelTitle.TabIndex = 0
        '
        'lblHeader
        '
        Me.lblHeader.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblHeader.Font = New System.Drawing.Font("MS UI Gothic", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblHeader.ForeColor = System.Drawing.SystemColors.Control
        Me.lblHeader.Location = New System.Drawing.Point(0, 0)
        Me.lblHeader.Name = "lblHeader"
        Me.lblHeader.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.lblHeader.Size = New System.Drawing.Size(450, 39)
        Me.lblHeader.TabIndex = 0
        Me.lblHeader.Text = "求積ランドを開始します"
        Me.lblHeader.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'panelFunctionButton
        '
        Me.panelFunctionButton.AutoSize = True
        Me.panelFunctionButton.Controls.Add(Me.lblFunction)
        Me.panelFunctionButton.Controls.Add(Me.cmdFunctionFileSave)
        Me.panelFunctionButton.Controls.Add(Me.cmdFunctionPrint)
        Me.panelFunctionButton.Controls.Add(Me.cmdFunctionFileNew)
        Me.panelFunctionButton.Controls.Add(Me.cmdFunctionFileLoad)
        Me.panelFunctionButton.Controls.Add(Me.cmdFunctionSetting)
        Me.panelFunctionButton.Controls.Add(Me.cboDebugScreenSize)
        Me.panelFunctionButton.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.panelFunctionButton.Location = New System.Drawing.Point(0, 161)
        Me.panelFunctionButton.Name = "panelFunctionButton"
        Me.panelFunctionButton.Size = New System.Drawing.Size(450, 127)
        Me.panelFunctionButton.TabIndex = 10
        Me.panelFunctionButton.Visible = False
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
        Me.lblFunction.TabIndex = 0
        Me.lblFunction.Text = "ファイル・印刷・その他"
        Me.lblFunction.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmdFunctionFileSave
        '
        Me.cmdFunctionFileSave.AutoSize = True
        Me.cmdFunctionFileSave.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdFunctionFileSave.Font = New System.Drawing.Font("MS UI Gothic", 10.5!)
        Me.cmdFunctionFileSave.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdFunctionFileSave.ImageIndex = 6
        Me.cmdFunctionFileSave.ImageList = Me.imageListOperate
        Me.cmdFunctionFileSave.Location = New System.Drawing.Point(3, 38)
        Me.cmdFunctionFileSave.Name = "cmdFunctionFileSave"
        Me.cmdFunctionFileSave.Size = New System.Drawing.Size(117, 40)
        Me.cmdFunctionFileSave.TabIndex = 0
        Me.cmdFunctionFileSave.Text = "ファイル保存"
        Me.cmdFunctionFileSave.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdFunctionFileSave.UseVisualStyleBackColor = True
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
        Me.panelFunctionButton.SetFlowBreak(Me.cmdFunctionPrint, True)
        Me.cmdFunctionPrint.Font = New System.Drawing.Font("MS UI Gothic", 10.5!)
        Me.cmdFunctionPrint.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdFunctionPrint.ImageIndex = 13
        Me.cmdFunctionPrint.ImageList = Me.imageListOperate
        Me.cmdFunctionPrint.Location = New System.Drawing.Point(126, 38)
        Me.cmdFunctionPrint.Name = "cmdFunctionPrint"
        Me.cmdFunctionPrint.Size = New System.Drawing.Size(170, 40)
        Me.cmdFunctionPrint.TabIndex = 1
        Me.cmdFunctionPrint.Text = "印刷レイアウト画面へ"
        Me.cmdFunctionPrint.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdFunctionPrint.UseVisualStyleBackColor = True
        '
        'cmdFunctionFileNew
        '
        Me.cmdFunctionFileNew.AutoSize = True
        Me.cmdFunctionFileNew.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdFunctionFileNew.Font = New System.Drawing.Font("MS UI Gothic", 10.5!)
        Me.cmdFunctionFileNew.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdFunctionFileNew.ImageIndex = 14
        Me.cmdFunctionFileNew.ImageList = Me.imageListOperate
        Me.cmdFunctionFileNew.Location = New System.Drawing.Point(3, 84)
        Me.cmdFunctionFileNew.Name = "cmdFunctionFileNew"
        Me.cmdFunctionFileNew.Size = New System.Drawing.Size(107, 40)
        Me.cmdFunctionFileNew.TabIndex = 2
        Me.cmdFunctionFileNew.Text = "新規作成"
        Me.cmdFunctionFileNew.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdFunctionFileNew.UseVisualStyleBackColor = True
        '
        'cmdFunctionFileLoad
        '
        Me.cmdFunctionFileLoad.AutoSize = True
        Me.cmdFunctionFileLoad.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdFunctionFileLoad.Font = New System.Drawing.Font("MS UI Gothic", 10.5!)
        Me.cmdFunctionFileLoad.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdFunctionFileLoad.ImageIndex = 4
        Me.cmdFunctionFileLoad.ImageList = Me.imageListOperate
        Me.cmdFunctionFileLoad.Location = New System.Drawing.Point(116, 84)
        Me.cmdFunctionFileLoad.Name = "cmdFunctionFileLoad"
        Me.cmdFunctionFileLoad.Size = New System.Drawing.Size(121, 40)
        Me.cmdFunctionFileLoad.TabIndex = 3
        Me.cmdFunctionFileLoad.Text = "ファイルを開く"
        Me.cmdFunctionFileLoad.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdFunctionFileLoad.UseVisualStyleBackColor = True
        '
        'cmdFunctionSetting
        '
        Me.cmdFunctionSetting.AutoSize = True
        Me.cmdFunctionSetting.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdFunctionSetting.Font = New System.Drawing.Font("MS UI Gothic", 10.5!)
        Me.cmdFunctionSetting.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdFunctionSetting.ImageIndex = 18
        Me.cmdFunctionSetting.ImageList = Me.imageListOperate
        Me.cmdFunctionSetting.Location = New System.Drawing.Point(243, 84)
        Me.cmdFunctionSetting.Name = "cmdFunctionSetting"
        Me.cmdFunctionSetting.Size = New System.Drawing.Size(111, 40)
        Me.cmdFunctionSetting.TabIndex = 4
        Me.cmdFunctionSetting.Text = "その他設定"
        Me.cmdFunctionSetting.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdFunctionSetting.UseVisualStyleBackColor = True
        '
        'cboDebugScreenSize
        '
        Me.cboDebugScreenSize.FormattingEnabled = True
        Me.cboDebugScreenSize.Items.AddRange(New Object() {"800 600", "1024 768", "1280 720"})
        Me.cboDebugScreenSize.Location = New System.Drawing.Point(3, 130)
        Me.cboDebugScreenSize.Name = "cboDebugScreenSize"
        Me.cboDebugScreenSize.Size = New System.Drawing.Size(126, 20)
        Me.cboDebugScreenSize.TabIndex = 0
        '
        'lblEdit
        '
        Me.lblEdit.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.panelEditButton.SetFlowBreak(Me.lblEdit, True)
        Me.lblEdit.Font = New System.Drawing.Font("MS UI Gothic", 10.0!, System.Drawing.FontStyle.Bold)
        Me.lblEdit.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblEdit.Location = New System.Drawing.Point(3, 15)
        Me.lblEdit.Margin = New System.Windows.Forms.Padding(3, 15, 3, 3)
        Me.lblEdit.Name = "lblEdit"
        Me.lblEdit.Size = New System.Drawing.Size(504, 20)
        Me.lblEdit.TabIndex = 0
        Me.lblEdit.Text = "三角形の編集"
        Me.lblEdit.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmdFunctionZoomFull
        '
        Me.cmdFunctionZoomFull.AutoSize = True
        Me.cmdFunctionZoomFull.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdFunctionZoomFull.Font = New System.Drawing.Font("MS UI Gothic", 10.5!)
        Me.cmdFunctionZoomFull.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdFunctionZoomFull.ImageIndex = 1
        Me.cmdFunctionZoomFull.ImageList = Me.imageListOperate
        Me.cmdFunctionZoomFull.Location = New System.Drawing.Point(132, 87)
        Me.cmdFunctionZoomFull.Name = "cmdFunctionZoomFull"
        Me.cmdFunctionZoomFull.Size = New System.Drawing.Size(107, 40)
        Me.cmdFunctionZoomFull.TabIndex = 5
        Me.cmdFunctionZoomFull.Text = "全体表示"
        Me.cmdFunctionZoomFull.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdFunctionZoomFull.UseVisualStyleBackColor = True
        '
        'cmdFunctionReverse
        '
        Me.cmdFunctionReverse.AutoSize = True
        Me.cmdFunctionReverse.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdFunctionReverse.Font = New System.Drawing.Font("MS UI Gothic", 10.5!)
        Me.cmdFunctionReverse.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdFunctionReverse.ImageIndex = 5
        Me.cmdFunctionReverse.ImageList = Me.imageListOperate
        Me.cmdFunctionReverse.Location = New System.Drawing.Point(3, 41)
        Me.cmdFunctionReverse.Name = "cmdFunctionReverse"
        Me.cmdFunctionReverse.Size = New System.Drawing.Size(120, 40)
        Me.cmdFunctionReverse.TabIndex = 1
        Me.cmdFunctionReverse.Text = "向きを反転"
        Me.cmdFunctionReverse.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdFunctionReverse.UseVisualStyleBackColor = True
        '
        'cmdFunctionDelete
        '
        Me.cmdFunctionDelete.AutoSize = True
        Me.cmdFunctionDelete.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdFunctionDelete.Font = New System.Drawing.Font("MS UI Gothic", 10.5!)
        Me.cmdFunctionDelete.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdFunctionDelete.ImageIndex = 11
        Me.cmdFunctionDelete.ImageList = Me.imageListOperate
        Me.cmdFunctionDelete.Location = New System.Drawing.Point(237, 41)
        Me.cmdFunctionDelete.Name = "cmdFunctionDelete"
        Me.cmdFunctionDelete.Size = New System.Drawing.Size(120, 40)
        Me.cmdFunctionDelete.TabIndex = 3
        Me.cmdFunctionDelete.Text = "最後を削除"
        Me.cmdFunctionDelete.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdFunctionDelete.UseVisualStyleBackColor = True
        '
        'cmdFunctionUndo
        '
        Me.cmdFunctionUndo.AutoSize = True
        Me.cmdFunctionUndo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdFunctionUndo.Font = New System.Drawing.Font("MS UI Gothic", 10.5!)
        Me.cmdFunctionUndo.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdFunctionUndo.ImageIndex = 12
        Me.cmdFunctionUndo.ImageList = Me.imageListOperate
        Me.cmdFunctionUndo.Location = New System.Drawing.Point(129, 41)
        Me.cmdFunctionUndo.Name = "cmdFunctionUndo"
        Me.cmdFunctionUndo.Size = New System.Drawing.Size(102, 40)
        Me.cmdFunctionUndo.TabIndex = 2
        Me.cmdFunctionUndo.Text = "元に戻す"
        Me.cmdFunctionUndo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdFunctionUndo.UseVisualStyleBackColor = True
        '
        'cmdFunctionShowScale
        '
        Me.cmdFunctionShowScale.AutoSize = True
        Me.cmdFunctionShowScale.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdFunctionShowScale.Font = New System.Drawing.Font("MS UI Gothic", 10.5!)
        Me.cmdFunctionShowScale.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdFunctionShowScale.ImageIndex = 16
        Me.cmdFunctionShowScale.ImageList = Me.imageListOperate
        Me.cmdFunctionShowScale.Location = New System.Drawing.Point(3, 87)
        Me.cmdFunctionShowScale.Name = "cmdFunctionShowScale"
        Me.cmdFunctionShowScale.Size = New System.Drawing.Size(123, 40)
        Me.cmdFunctionShowScale.TabIndex = 4
        Me.cmdFunctionShowScale.Text = "スケール表示"
        Me.cmdFunctionShowScale.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdFunctionShowScale.UseVisualStyleBackColor = True
        '
        'panel3Button
        '
        Me.panel3Button.Controls.Add(Me.cmd3ButtonA)
        Me.panel3Button.Controls.Add(Me.cmd3ButtonB)
        Me.panel3Button.Controls.Add(Me.cmd3ButtonC)
        Me.panel3Button.Dock = System.Windows.Forms.DockStyle.Top
        Me.panel3Button.Location = New System.Drawing.Point(0, 170)
        Me.panel3Button.Name = "panel3Button"
        Me.panel3Button.Size = New System.Drawing.Size(450, 48)
        Me.panel3Button.TabIndex = 3
        Me.panel3Button.Visible = False
        '
        'cmd3ButtonA
        '
        Me.cmd3ButtonA.Dock = System.Windows.Forms.DockStyle.Top
        Me.cmd3ButtonA.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.panel3Button.SetFlowBreak(Me.cmd3ButtonA, True)
        Me.cmd3ButtonA.Font = New System.Drawing.Font("MS UI Gothic", 10.5!)
        Me.cmd3ButtonA.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmd3ButtonA.ImageIndex = 6
        Me.cmd3ButtonA.Location = New System.Drawing.Point(3, 3)
        Me.cmd3ButtonA.Name = "cmd3ButtonA"
        Me.cmd3ButtonA.Size = New System.Drawing.Size(250, 40)
        Me.cmd3ButtonA.TabIndex = 1
        Me.cmd3ButtonA.Text = "新しく図面を作成する"
        Me.cmd3ButtonA.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmd3ButtonA.UseVisualStyleBackColor = True
        '
        'cmd3ButtonB
        '
        Me.cmd3ButtonB.Dock = System.Windows.Forms.DockStyle.Top
        Me.cmd3ButtonB.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.panel3Button.SetFlowBreak(Me.cmd3ButtonB, True)
        Me.cmd3ButtonB.Font = New System.Drawing.Font("MS UI Gothic", 10.5!)
        Me.cmd3ButtonB.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmd3ButtonB.ImageIndex = 5
        Me.cmd3ButtonB.Location = New System.Drawing.Point(3, 49)
        Me.cmd3ButtonB.Name = "cmd3ButtonB"
        Me.cmd3ButtonB.Size = New System.Drawing.Size(250, 40)
        Me.cmd3ButtonB.TabIndex = 2
        Me.cmd3ButtonB.Text = "図面ファイルを開く"
        Me.cmd3ButtonB.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmd3ButtonB.UseVisualStyleBackColor = True
        '
        'cmd3ButtonC
        '
        Me.cmd3ButtonC.Dock = System.Windows.Forms.DockStyle.Top
        Me.cmd3ButtonC.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmd3ButtonC.Font = New System.Drawing.Font("MS UI Gothic", 10.5!)
        Me.cmd3ButtonC.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmd3ButtonC.ImageIndex = 5
        Me.cmd3ButtonC.Location = New System.Drawing.Point(3, 95)
        Me.cmd3ButtonC.Name = "cmd3ButtonC"
        Me.cmd3ButtonC.Size = New System.Drawing.Size(250, 40)
        Me.cmd3ButtonC.TabIndex = 3
        Me.cmd3ButtonC.Text = "終了"
        Me.cmd3ButtonC.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmd3ButtonC.UseVisualStyleBackColor = True
        '
        'panelInputStartValue2
        '
        Me.panelInputStartValue2.Controls.Add(Me.cmdInputStartValueRed)
        Me.panelInputStartValue2.Controls.Add(Me.cmdInputStartValueBlue)
        Me.panelInputStartValue2.Dock = System.Windows.Forms.DockStyle.Top
        Me.panelInputStartValue2.Location = New System.Drawing.Point(0, 80)
        Me.panelInputStartValue2.Name = "panelInputStartValue2"
        Me.panelInputStartValue2.Size = New System.Drawing.Size(450, 46)
        Me.panelInputStartValue2.TabIndex = 1
        Me.panelInputStartValue2.Visible = False
        '
        'cmdInputStartValueRed
        '
        Me.cmdInputStartValueRed.Dock = System.Windows.Forms.DockStyle.Top
        Me.cmdInputStartValueRed.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.panelInputStartValue2.SetFlowBreak(Me.cmdInputStartValueRed, True)
        Me.cmdInputStartValueRed.Font = New System.Drawing.Font("MS UI Gothic", 10.5!)
        Me.cmdInputStartValueRed.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdInputStartValueRed.ImageIndex = 6
        Me.cmdInputStartValueRed.Location = New System.Drawing.Point(3, 3)
        Me.cmdInputStartValueRed.Name = "cmdInputStartValueRed"
        Me.cmdInputStartValueRed.Size = New System.Drawing.Size(250, 40)
        Me.cmdInputStartValueRed.TabIndex = 0
        Me.cmdInputStartValueRed.Text = "赤い三角形"
        Me.cmdInputStartValueRed.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdInputStartValueRed.UseVisualStyleBackColor = True
        '
        'cmdInputStartValueBlue
        '
        Me.cmdInputStartValueBlue.Dock = System.Windows.Forms.DockStyle.Top
        Me.cmdInputStartValueBlue.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.panelInputStartValue2.SetFlowBreak(Me.cmdInputStartValueBlue, True)
        Me.cmdInputStartValueBlue.Font = New System.Drawing.Font("MS UI Gothic", 10.5!)
        Me.cmdInputStartValueBlue.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdInputStartValueBlue.ImageIndex = 5
        Me.cmdInputStartValueBlue.Location = New System.Drawing.Point(3, 49)
        Me.cmdInputStartValueBlue.Name = "cmdInputStartValueBlue"
        Me.cmdInputStartValueBlue.Size = New System.Drawing.Size(250, 40)
        Me.cmdInputStartValueBlue.TabIndex = 1
        Me.cmdInputStartValueBlue.Text = "青い三角形"
        Me.cmdInputStartValueBlue.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdInputStartValueBlue.UseVisualStyleBackColor = True
        '
        'panelNormal
        '
        Me.panelNormal.Controls.Add(Me.lblNormalMessage)
        Me.panelNormal.Dock = System.Windows.Forms.DockStyle.Top
        Me.panelNormal.Location = New System.Drawing.Point(0, 218)
        Me.panelNormal.Name = "panelNormal"
        Me.panelNormal.Size = New System.Drawing.Size(450, 61)
        Me.panelNormal.TabIndex = 4
        '
        'lblNormalMessage
        '
        Me.lblNormalMessage.AutoSize = True
        Me.panelNormal.SetFlowBreak(Me.lblNormalMessage, True)
        Me.lblNormalMessage.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblNormalMessage.Location = New System.Drawing.Point(3, 15)
        Me.lblNormalMessage.Margin = New System.Windows.Forms.Padding(3, 15, 3, 15)
        Me.lblNormalMessage.Name = "lblNormalMessage"
        Me.lblNormalMessage.Size = New System.Drawing.Size(393, 80)
        Me.lblNormalMessage.TabIndex = 0
        Me.lblNormalMessage.Text = Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "三角形を追加する辺をマウスでクリックしてください。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "キーボードの「PageUp」「PageD" &
    "own」キーで対象辺を移動して" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "「Enter」キーで選択することもできます。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.lblNormalMessage.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblGunList
        '
        Me.lblGunList.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.panelGunList.SetFlowBreak(Me.lblGunList, True)
        Me.lblGunList.Font = New System.Drawing.Font("MS UI Gothic", 10.0!, System.Drawing.FontStyle.Bold)
        Me.lblGunList.Location = New System.Drawing.Point(3, 5)
        Me.lblGunList.Margin = New System.Windows.Forms.Padding(3, 5, 3, 3)
        Me.lblGunList.Name = "lblGunList"
        Me.lblGunList.Size = New System.Drawing.Size(438, 20)
        Me.lblGunList.TabIndex = 0
        Me.lblGunList.Text = "編集する図面の選択と追加・削除"
        Me.lblGunList.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'gridGunList
        '
        Me.gridGunList.AllowEditing = False
        Me.gridGunList.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.gridGunList.ColumnInfo = "5,0,0,0,0,90,Columns:"
        Me.gridGunList.ExtendLastCol = True
        Me.panelGunList.SetFlowBreak(Me.gridGunList, True)
        Me.gridGunList.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.None
        Me.gridGunList.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.gridGunList.KeyActionEnter = C1.Win.C1FlexGrid.KeyActionEnum.None
        Me.gridGunList.Location = New System.Drawing.Point(3, 31)
        Me.gridGunList.Name = "gridGunList"
        Me.gridGunList.Rows.Count = 2
        Me.gridGunList.Rows.DefaultSize = 18
        Me.gridGunList.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.gridGunList.Size = New System.Drawing.Size(372, 152)
        Me.gridGunList.TabIndex = 1
        '
        'cmdSankakuAddNew
        '
        Me.cmdSankakuAddNew.AutoSize = True
        Me.cmdSankakuAddNew.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdSankakuAddNew.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdSankakuAddNew.ImageList = Me.imageListOperate
        Me.cmdSankakuAddNew.Location = New System.Drawing.Point(3, 189)
        Me.cmdSankakuAddNew.Name = "cmdSankakuAddNew"
        Me.cmdSankakuAddNew.Size = New System.Drawing.Size(88, 26)
        Me.cmdSankakuAddNew.TabIndex = 2
        Me.cmdSankakuAddNew.Text = "新規追加"
        Me.cmdSankakuAddNew.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdSankakuAddNew.UseVisualStyleBackColor = True
        '
        'cmdSankakuAddFile
        '
        Me.cmdSankakuAddFile.AutoSize = True
        Me.cmdSankakuAddFile.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdSankakuAddFile.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdSankakuAddFile.ImageList = Me.imageListOperate
        Me.cmdSankakuAddFile.Location = New System.Drawing.Point(97, 189)
        Me.cmdSankakuAddFile.Name = "cmdSankakuAddFile"
        Me.cmdSankakuAddFile.Size = New System.Drawing.Size(128, 26)
        Me.cmdSankakuAddFile.TabIndex = 3
        Me.cmdSankakuAddFile.Text = "図面ファイルから追加"
        Me.cmdSankakuAddFile.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdSankakuAddFile.UseVisualStyleBackColor = True
        '
        'cmdSankakuDelete
        '
        Me.cmdSankakuDelete.AutoSize = True
        Me.cmdSankakuDelete.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdSankakuDelete.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdSankakuDelete.ImageList = Me.imageListOperate
        Me.cmdSankakuDelete.Location = New System.Drawing.Point(231, 189)
        Me.cmdSankakuDelete.Name = "cmdSankakuDelete"
        Me.cmdSankakuDelete.Size = New System.Drawing.Size(104, 26)
        Me.cmdSankakuDelete.TabIndex = 4
        Me.cmdSankakuDelete.Text = "選択図面の削除"
        Me.cmdSankakuDelete.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdSankakuDelete.UseVisualStyleBackColor = True
        '
        'panelMenseki
        '
        Me.panelMenseki.Controls.Add(Me.lblMenseki)
        Me.panelMenseki.Controls.Add(Me.gridMenseki)
        Me.panelMenseki.Dock = System.Windows.Forms.DockStyle.Top
        Me.panelMenseki.Location = New System.Drawing.Point(3, 53)
        Me.panelMenseki.Name = "panelMenseki"
        Me.panelMenseki.Size = New System.Drawing.Size(445, 60)
        Me.panelMenseki.TabIndex = 8
        '
        'lblMenseki
        '
        Me.lblMenseki.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.panelMenseki.SetFlowBreak(Me.lblMenseki, True)
        Me.lblMenseki.Font = New System.Drawing.Font("MS UI Gothic", 10.0!, System.Drawing.FontStyle.Bold)
        Me.lblMenseki.Location = New System.Drawing.Point(3, 5)
        Me.lblMenseki.Margin = New System.Windows.Forms.Padding(3, 5, 3, 3)
        Me.lblMenseki.Name = "lblMenseki"
        Me.lblMenseki.Size = New System.Drawing.Size(438, 20)
        Me.lblMenseki.TabIndex = 0
        Me.lblMenseki.Text = "面積表の確認と編集"
        Me.lblMenseki.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'gridMenseki
        '
        Me.gridMenseki.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.gridMenseki.ColumnInfo = "6,0,0,0,0,90,Columns:"
        Me.gridMenseki.ExtendLastCol = True
        Me.gridMenseki.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!)
        Me.gridMenseki.KeyActionEnter = C1.Win.C1FlexGrid.KeyActionEnum.None
        Me.gridMenseki.Location = New System.Drawing.Point(3, 31)
        Me.gridMenseki.Name = "gridMenseki"
        Me.gridMenseki.Rows.Count = 1
        Me.gridMenseki.Rows.DefaultSize = 18
        Me.gridMenseki.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Cell
        Me.gridMenseki.Size = New System.Drawing.Size(390, 83)
        Me.gridMenseki.StyleInfo = resources.GetString("gridMenseki.StyleInfo")
        Me.gridMenseki.TabIndex = 1
        '
        'radioSelecterMenseki
        '
        Me.radioSelecterMenseki.Appearance = System.Windows.Forms.Appearance.Button
        Me.radioSelecterMenseki.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.radioSelecterMenseki.Location = New System.Drawing.Point(3, 15)
        Me.radioSelecterMenseki.Name = "radioSelecterMenseki"
        Me.radioSelecterMenseki.Size = New System.Drawing.Size(95, 26)
        Me.radioSelecterMenseki.TabIndex = 1
        Me.radioSelecterMenseki.Text = "面積表"
        Me.radioSelecterMenseki.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.radioSelecterMenseki.UseVisualStyleBackColor = True
        '
        'panelEditButton
        '
        Me.panelEditButton.AutoSize = True
        Me.panelEditButton.Controls.Add(Me.lblEdit)
        Me.panelEditButton.Controls.Add(Me.cmdFunctionReverse)
        Me.panelEditButton.Controls.Add(Me.cmdFunctionUndo)
        Me.panelEditButton.Controls.Add(Me.cmdFunctionDelete)
        Me.panelEditButton.Controls.Add(Me.cmdFunctionShowScale)
        Me.panelEditButton.Controls.Add(Me.cmdFunctionZoomFull)
        Me.panelEditButton.Dock = System.Windows.Forms.DockStyle.Top
        Me.panelEditButton.Location = New System.Drawing.Point(0, 279)
        Me.panelEditButton.Name = "panelEditButton"
        Me.panelEditButton.Size = New System.Drawing.Size(450, 130)
        Me.panelEditButton.TabIndex = 5
        Me.panelEditButton.Visible = False
        '
        'panelGridSelecter
        '
        Me.panelGridSelecter.AutoSize = True
        Me.panelGridSelecter.Controls.Add(Me.lblGridSelecter)
        Me.panelGridSelecter.Controls.Add(Me.radioSelecterMenseki)
        Me.panelGridSelecter.Controls.Add(Me.radioSelecterGunList)
        Me.panelGridSelecter.Controls.Add(Me.radioSelecterSetting)
        Me.panelGridSelecter.Dock = System.Windows.Forms.DockStyle.Top
        Me.panelGridSelecter.Location = New System.Drawing.Point(3, 3)
        Me.panelGridSelecter.Name = "panelGridSelecter"
        Me.panelGridSelecter.Size = New System.Drawing.Size(406, 44)
        Me.panelGridSelecter.TabIndex = 7
        '
        'lblGridSelecter
        '
        Me.lblGridSelecter.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.panelGridSelecter.SetFlowBreak(Me.lblGridSelecter, True)
        Me.lblGridSelecter.Font = New System.Drawing.Font("MS UI Gothic", 10.0!, System.Drawing.FontStyle.Bold)
        Me.lblGridSelecter.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.lblGridSelecter.Location = New System.Drawing.Point(3, 5)
        Me.lblGridSelecter.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.lblGridSelecter.Name = "lblGridSelecter"
        Me.lblGridSelecter.Size = New System.Drawing.Size(400, 2)
        Me.lblGridSelecter.TabIndex = 0
        Me.lblGridSelecter.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'radioSelecterGunList
        '
        Me.radioSelecterGunList.Appearance = System.Windows.Forms.Appearance.Button
        Me.radioSelecterGunList.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.radioSelecterGunList.Location = New System.Drawing.Point(104, 15)
        Me.radioSelecterGunList.Name = "radioSelecterGunList"
        Me.radioSelecterGunList.Size = New System.Drawing.Size(106, 26)
        Me.radioSelecterGunList.TabIndex = 2
        Me.radioSelecterGunList.Text = "図面一覧"
        Me.radioSelecterGunList.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.radioSelecterGunList.UseVisualStyleBackColor = True
        '
        'radioSelecterSetting
        '
        Me.radioSelecterSetting.Appearance = System.Windows.Forms.Appearance.Button
        Me.radioSelecterSetting.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.radioSelecterSetting.Location = New System.Drawing.Point(216, 15)
        Me.radioSelecterSetting.Name = "radioSelecterSetting"
        Me.radioSelecterSetting.Size = New System.Drawing.Size(106, 26)
        Me.radioSelecterSetting.TabIndex = 3
        Me.radioSelecterSetting.Text = "表示設定"
        Me.radioSelecterSetting.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.radioSelecterSetting.UseVisualStyleBackColor = True
        '
        'panelGunList
        '
        Me.panelGunList.BackColor = System.Drawing.SystemColors.Control
        Me.panelGunList.Controls.Add(Me.lblGunList)
        Me.panelGunList.Controls.Add(Me.gridGunList)
        Me.panelGunList.Controls.Add(Me.cmdSankakuAddNew)
        Me.panelGunList.Controls.Add(Me.cmdSankakuAddFile)
        Me.panelGunList.Controls.Add(Me.cmdSankakuDelete)
        Me.panelGunList.Dock = System.Windows.Forms.DockStyle.Top
        Me.panelGunList.Location = New System.Drawing.Point(3, 119)
        Me.panelGunList.Name = "panelGunList"
        Me.panelGunList.Size = New System.Drawing.Size(444, 48)
        Me.panelGunList.TabIndex = 9
        '
        'splitContainerMake
        '
        Me.splitContainerMake.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splitContainerMake.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.splitContainerMake.IsSplitterFixed = True
        Me.splitContainerMake.Location = New System.Drawing.Point(0, 0)
        Me.splitContainerMake.Name = "splitContainerMake"
        Me.splitContainerMake.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'splitContainerMake.Panel1
        '
        Me.splitContainerMake.Panel1.AutoScroll = True
        Me.splitContainerMake.Panel1.Controls.Add(Me.panelGrid)
        Me.splitContainerMake.Panel1.Controls.Add(Me.panelEditButton)
        Me.splitContainerMake.Panel1.Controls.Add(Me.panelNormal)
        Me.splitContainerMake.Panel1.Controls.Add(Me.panel3Button)
        Me.splitContainerMake.Panel1.Controls.Add(Me.panelInputSankakuValue)
        Me.splitContainerMake.Panel1.Controls.Add(Me.panelInputStartValue2)
        Me.splitContainerMake.Panel1.Controls.Add(Me.panelInputStartValue)
        Me.splitContainerMake.Panel1.Controls.Add(Me.panelTitle)
        '
        'splitContainerMake.Panel2
        '
        Me.splitContainerMake.Panel2.AutoScroll = True
        Me.splitContainerMake.Panel2.BackColor = System.Drawing.SystemColors.Control
        Me.splitContainerMake.Panel2.Controls.Add(Me.panelFunctionButton)
        Me.splitContainerMake.Size = New System.Drawing.Size(450, 1250)
        Me.splitContainerMake.SplitterDistance = 958
        Me.splitContainerMake.TabIndex = 0
        '
        'panelGrid
        '
        Me.panelGrid.AutoSize = True
        Me.panelGrid.Controls.Add(Me.panelGridSelecter)
        Me.panelGrid.Controls.Add(Me.panelMenseki)
        Me.panelGrid.Controls.Add(Me.panelGunList)
        Me.panelGrid.Controls.Add(Me.panelSetting)
        Me.panelGrid.Dock = System.Windows.Forms.DockStyle.Top
        Me.panelGrid.Location = New System.Drawing.Point(0, 409)
        Me.panelGrid.Margin = New System.Windows.Forms.Padding(0, 3, 3, 3)
        Me.panelGrid.Name = "panelGrid"
        Me.panelGrid.Size = New System.Drawing.Size(450, 457)
        Me.panelGrid.TabIndex = 6
        Me.panelGrid.Visible = False
        '
        'panelSetting
        '
        Me.panelSetting.Controls.Add(Me.panelFont)
        Me.panelSetting.Controls.Add(Me.panelZumen)
        Me.panelSetting.Controls.Add(Me.PanelZoom)
        Me.panelSetting.Dock = System.Windows.Forms.DockStyle.Top
        Me.panelSetting.Location = New System.Drawing.Point(0, 173)
        Me.panelSetting.Margin = New System.Windows.Forms.Padding(0, 3, 0, 3)
        Me.panelSetting.Name = "panelSetting"
        Me.panelSetting.Size = New System.Drawing.Size(450, 281)
        Me.panelSetting.TabIndex = 14
        Me.panelSetting.Visible = False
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
        Me.panelFont.Controls.Add(Me.cmdSaveSettingFont)
        Me.panelFont.Dock = System.Windows.Forms.DockStyle.Top
        Me.panelFont.Location = New System.Drawing.Point(3, 3)
        Me.panelFont.Name = "panelFont"
        Me.panelFont.Size = New System.Drawing.Size(450, 129)
        Me.panelFont.TabIndex = 13
        '
        'lblFont
        '
        Me.lblFont.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.panelFont.SetFlowBreak(Me.lblFont, True)
        Me.lblFont.Font = New System.Drawing.Font("MS UI Gothic", 10.0!, System.Drawing.FontStyle.Bold)
        Me.lblFont.Location = New System.Drawing.Point(3, 5)
        Me.lblFont.Margin = New System.Windows.Forms.Padding(3, 5, 3, 3)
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
        Me.lblFontName.Location = New System.Drawing.Point(10, 34)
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
        Me.cboFontName.Location = New System.Drawing.Point(72, 31)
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
        Me.lblFontSize.Location = New System.Drawing.Point(10, 60)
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
        Me.cboFontSize.Location = New System.Drawing.Point(89, 57)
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
        Me.lblFontBold.Location = New System.Drawing.Point(10, 86)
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
        Me.chkFontBold.Location = New System.Drawing.Point(84, 85)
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
        Me.chkFontItalic.Location = New System.Drawing.Point(138, 85)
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
        Me.chkFontUnderLine.Location = New System.Drawing.Point(192, 85)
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
        Me.panelFont.SetFlowBreak(Me.chkFontStrikeOut, True)
        Me.chkFontStrikeOut.Location = New System.Drawing.Point(246, 85)
        Me.chkFontStrikeOut.Margin = New System.Windows.Forms.Padding(3, 5, 3, 3)
        Me.chkFontStrikeOut.Name = "chkFontStrikeOut"
        Me.chkFontStrikeOut.Size = New System.Drawing.Size(77, 16)
        Me.chkFontStrikeOut.TabIndex = 7
        Me.chkFontStrikeOut.Text = "取り消し線"
        Me.chkFontStrikeOut.UseVisualStyleBackColor = True
        '
        'cmdSaveSettingFont
        '
        Me.cmdSaveSettingFont.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdSaveSettingFont.Location = New System.Drawing.Point(10, 107)
        Me.cmdSaveSettingFont.Margin = New System.Windows.Forms.Padding(10, 3, 3, 3)
        Me.cmdSaveSettingFont.Name = "cmdSaveSettingFont"
        Me.cmdSaveSettingFont.Size = New System.Drawing.Size(120, 22)
        Me.cmdSaveSettingFont.TabIndex = 116
        Me.cmdSaveSettingFont.Text = "初期値として保存"
        Me.cmdSaveSettingFont.UseVisualStyleBackColor = True
        '
        'panelZumen
        '
        Me.panelZumen.Controls.Add(Me.lblZumen)
        Me.panelZumen.Controls.Add(Me.lblZumenName)
        Me.panelZumen.Controls.Add(Me.cboZumenName)
        Me.panelZumen.Controls.Add(Me.lblZumenHen)
        Me.panelZumen.Controls.Add(Me.cboZumenHen)
        Me.panelZumen.Controls.Add(Me.lblZumenKakko)
        Me.panelZumen.Controls.Add(Me.txtZumenKakko)
        Me.panelZumen.Controls.Add(Me.cmdSaveSettingZumen)
        Me.panelZumen.Dock = System.Windows.Forms.DockStyle.Top
        Me.panelZumen.Location = New System.Drawing.Point(3, 138)
        Me.panelZumen.Name = "panelZumen"
        Me.panelZumen.Size = New System.Drawing.Size(450, 150)
        Me.panelZumen.TabIndex = 14
        '
        'lblZumen
        '
        Me.lblZumen.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.panelZumen.SetFlowBreak(Me.lblZumen, True)
        Me.lblZumen.Font = New System.Drawing.Font("MS UI Gothic", 10.0!, System.Drawing.FontStyle.Bold)
        Me.lblZumen.Location = New System.Drawing.Point(3, 5)
        Me.lblZumen.Margin = New System.Windows.Forms.Padding(3, 5, 3, 3)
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
        Me.lblZumenName.Location = New System.Drawing.Point(10, 34)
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
        Me.cboZumenName.Location = New System.Drawing.Point(109, 31)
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
        Me.lblZumenHen.Location = New System.Drawing.Point(10, 60)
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
        Me.cboZumenHen.Location = New System.Drawing.Point(109, 57)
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
        Me.lblZumenKakko.Location = New System.Drawing.Point(10, 86)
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
        Me.txtZumenKakko.Location = New System.Drawing.Point(109, 83)
        Me.txtZumenKakko.MaxLength = 3
        Me.txtZumenKakko.Name = "txtZumenKakko"
        Me.txtZumenKakko.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtZumenKakko.Size = New System.Drawing.Size(30, 19)
        Me.txtZumenKakko.TabIndex = 5
        Me.txtZumenKakko.Text = "()"
        '
        'cmdSaveSettingZumen
        '
        Me.cmdSaveSettingZumen.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdSaveSettingZumen.Location = New System.Drawing.Point(10, 108)
        Me.cmdSaveSettingZumen.Margin = New System.Windows.Forms.Padding(10, 3, 3, 3)
        Me.cmdSaveSettingZumen.Name = "cmdSaveSettingZumen"
        Me.cmdSaveSettingZumen.Size = New System.Drawing.Size(120, 22)
        Me.cmdSaveSettingZumen.TabIndex = 115
        Me.cmdSaveSettingZumen.Text = "初期値として保存"
        Me.cmdSaveSettingZumen.UseVisualStyleBackColor = True
        '
        'PanelZoom
        '
        Me.PanelZoom.Controls.Add(Me.lblZoom)
        Me.PanelZoom.Controls.Add(Me.cmdZoomIn)
        Me.PanelZoom.Controls.Add(Me.cmdZoomOut)
        Me.PanelZoom.Controls.Add(Me.chkAutoZoom)
        Me.PanelZoom.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelZoom.Location = New System.Drawing.Point(3, 294)
        Me.PanelZoom.Name = "PanelZoom"
        Me.PanelZoom.Size = New System.Drawing.Size(450, 42)
        Me.PanelZoom.TabIndex = 15
        '
        'lblZoom
        '
        Me.lblZoom.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.PanelZoom.SetFlowBreak(Me.lblZoom, True)
        Me.lblZoom.Font = New System.Drawing.Font("MS UI Gothic", 10.0!, System.Drawing.FontStyle.Bold)
        Me.lblZoom.Location = New System.Drawing.Point(3, 5)
        Me.lblZoom.Margin = New System.Windows.Forms.Padding(3, 5, 3, 3)
        Me.lblZoom.Name = "lblZoom"
        Me.lblZoom.Size = New System.Drawing.Size(504, 20)
        Me.lblZoom.TabIndex = 1
        Me.lblZoom.Text = "拡大／縮小"
        Me.lblZoom.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmdZoomIn
        '
        Me.cmdZoomIn.Location = New System.Drawing.Point(3, 31)
        Me.cmdZoomIn.Name = "cmdZoomIn"
        Me.cmdZoomIn.Size = New System.Drawing.Size(96, 33)
        Me.cmdZoomIn.TabIndex = 116
        Me.cmdZoomIn.Text = "拡大する"
        Me.cmdZoomIn.UseVisualStyleBackColor = True
        '
        'cmdZoomOut
        '
        Me.PanelZoom.SetFlowBreak(Me.cmdZoomOut, True)
        Me.cmdZoomOut.Location = New System.Drawing.Point(105, 31)
        Me.cmdZoomOut.Name = "cmdZoomOut"
        Me.cmdZoomOut.Size = New System.Drawing.Size(96, 33)
        Me.cmdZoomOut.TabIndex = 117
        Me.cmdZoomOut.Text = "縮小する"
        Me.cmdZoomOut.UseVisualStyleBackColor = True
        '
        'chkAutoZoom
        '
        Me.chkAutoZoom.AutoSize = True
        Me.chkAutoZoom.Checked = True
        Me.chkAutoZoom.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkAutoZoom.Location = New System.Drawing.Point(3, 70)
        Me.chkAutoZoom.Name = "chkAutoZoom"
        Me.chkAutoZoom.Size = New System.Drawing.Size(303, 16)
        Me.chkAutoZoom.TabIndex = 118
        Me.chkAutoZoom.Text = "三角入力後に全体を確認できるように表示倍率を変更する"
        Me.chkAutoZoom.UseVisualStyleBackColor = True
        '
        'FormMakeOperate
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(450, 1250)
        Me.ControlBox = False
        Me.Controls.Add(Me.splitContainerMake)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(10000, 10000)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormMakeOperate"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.panelInputStartValue.ResumeLayout(False)
        Me.panelInputStartValue.PerformLayout()
        Me.panelInputSankakuValue.ResumeLayout(False)
        Me.panelInputSankakuValue.PerformLayout()
        Me.panelTitle.ResumeLayout(False)
        Me.panelFunctionButton.ResumeLayout(False)
        Me.panelFunctionButton.PerformLayout()
        Me.panel3Button.ResumeLayout(False)
        Me.panelInputStartValue2.ResumeLayout(False)
        Me.panelNormal.ResumeLayout(False)
        Me.panelNormal.PerformLayout()
        CType(Me.gridGunList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panelMenseki.ResumeLayout(False)
        CType(Me.gridMenseki, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panelEditButton.ResumeLayout(False)
        Me.panelEditButton.PerformLayout()
        Me.panelGridSelecter.ResumeLayout(False)
        Me.panelGunList.ResumeLayout(False)
        Me.panelGunList.PerformLayout()
        Me.splitContainerMake.Panel1.ResumeLayout(False)
        Me.splitContainerMake.Panel1.PerformLayout()
        Me.splitContainerMake.Panel2.ResumeLayout(False)
        Me.splitContainerMake.Panel2.PerformLayout()
        CType(Me.splitContainerMake, System.ComponentModel.ISupportInitialize).EndInit()
        Me.splitContainerMake.ResumeLayout(False)
        Me.panelGrid.ResumeLayout(False)
        Me.panelGrid.PerformLayout()
        Me.panelSetting.ResumeLayout(False)
        Me.panelFont.ResumeLayout(False)
        Me.panelFont.PerformLayout()
        Me.panelZumen.ResumeLayout(False)
        Me.panelZumen.PerformLayout()
        Me.PanelZoom.ResumeLayout(False)
        Me.PanelZoom.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
