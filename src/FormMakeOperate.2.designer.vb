Partial Class FormMakeOperate
    Inherits System.Windows.Forms.Form

    Private WithEvents cmdInputStartValueOK As System.Windows.Forms.Button
    Private WithEvents cmdInputSankakuValueOK As System.Windows.Forms.Button

    Private WithEvents panelInputStartValue As System.Windows.Forms.Panel
    Private WithEvents lblInputStartValueTitleTeihen As System.Windows.Forms.Label
    Private WithEvents lblInputStartValueUnitTeihen As System.Windows.Forms.Label
    Private WithEvents txtInputStartValueTeihen As System.Windows.Forms.TextBox

    Private WithEvents panelInputSankakuValue As System.Windows.Forms.Panel

    Private WithEvents cmdPoint As System.Windows.Forms.Button
    Private WithEvents txtOutline As System.Windows.Forms.TextBox
    Private WithEvents txtAoMove As System.Windows.Forms.TextBox
    Private WithEvents txtAkaMove As System.Windows.Forms.TextBox
    Private WithEvents txtAo As System.Windows.Forms.TextBox
    Private WithEvents txtAka As System.Windows.Forms.TextBox
    Private WithEvents txtComment2 As System.Windows.Forms.TextBox
    Private WithEvents chkAoMove As System.Windows.Forms.CheckBox
    Private WithEvents chkAkaMove As System.Windows.Forms.CheckBox
    Private WithEvents lblAo2 As System.Windows.Forms.Label
    Private WithEvents lblAka2 As System.Windows.Forms.Label
    Private WithEvents lblKind As System.Windows.Forms.Label
    Private WithEvents lblOutline As System.Windows.Forms.Label
    Private WithEvents lblTeihen2 As System.Windows.Forms.Label
    Private WithEvents lblTeihen1 As System.Windows.Forms.Label
    Private WithEvents lblAoMove As System.Windows.Forms.Label
    Private WithEvents lblAkaMove As System.Windows.Forms.Label
    Private WithEvents lblAo1 As System.Windows.Forms.Label
    Private WithEvents lblAka1 As System.Windows.Forms.Label

    Private WithEvents panelTitle As System.Windows.Forms.Panel

    Private WithEvents panelFunctionButton As System.Windows.Forms.FlowLayoutPanel
    Private WithEvents cmdFunctionReverse As System.Windows.Forms.Button
    Private WithEvents cmdFunctionDelete As System.Windows.Forms.Button
    Private WithEvents imageListOperate As System.Windows.Forms.ImageList
    Private WithEvents lblHeader As System.Windows.Forms.Label

    Private WithEvents panel3Button As System.Windows.Forms.FlowLayoutPanel
    Private WithEvents cmd3ButtonA As System.Windows.Forms.Button
    Private WithEvents cmd3ButtonB As System.Windows.Forms.Button
    Private WithEvents cmd3ButtonC As System.Windows.Forms.Button

    Private WithEvents lblInputStartValueNG As System.Windows.Forms.Label
    Private WithEvents txtInputStartValueAo As System.Windows.Forms.TextBox
    Private WithEvents txtInputStartValueAka As System.Windows.Forms.TextBox
    Private WithEvents lblInputStartValueUnitAo As System.Windows.Forms.Label
    Private WithEvents lblInputStartValueUnitAka As System.Windows.Forms.Label
    Private WithEvents lblInputStartValueTitleAo As System.Windows.Forms.Label
    Private WithEvents lblInputStartValueTitleAka As System.Windows.Forms.Label
    Private WithEvents panelInputStartValue2 As System.Windows.Forms.FlowLayoutPanel
    Private WithEvents cmdInputStartValueRed As System.Windows.Forms.Button
    Private WithEvents cmdInputStartValueBlue As System.Windows.Forms.Button

    Private WithEvents panelNormal As System.Windows.Forms.FlowLayoutPanel
    Private WithEvents lblNormalMessage As System.Windows.Forms.Label

    Private WithEvents lblInputSankakuValueNG As System.Windows.Forms.Label

    Private WithEvents lblTeihen3 As System.Windows.Forms.Label

    Private WithEvents cmdInputSankakuValueCancel As System.Windows.Forms.Button
    Private WithEvents panelMenseki As System.Windows.Forms.FlowLayoutPanel
    Private WithEvents gridMenseki As C1.Win.C1FlexGrid.C1FlexGrid

    Private WithEvents cmdFunctionZoomFull As System.Windows.Forms.Button
End Class
