' Declares the form's buttons, grid, radio buttons, labels, text boxes and flow panels as
' WithEvents fields. Any method of the class can then bind to their events with a Handles clause.
' The IDE1006 naming-style warning is suppressed around the block so that the existing field names
' compile without warnings.
Imports C1.C1Excel
Imports C1.Win.C1FlexGrid

Partial Friend Class FormMakeOperate
    Inherits Form
#Disable Warning IDE1006 ' 命名スタイル
    ''' <summary>
    ''' Because the field is WithEvents, assigning a different control to it moves any Handles-bound
    ''' handlers to that control, and setting it to Nothing detaches them.
    ''' </summary>
    Private WithEvents cmdFunctionUndo As Button
    Private WithEvents cmdFunctionFileSave As Button
    Private WithEvents cmdFunctionFileLoad As Button
    Private WithEvents cmdFunctionFileNew As Button
    Private WithEvents cmdFunctionPrint As Button
    Private WithEvents cmdFunctionShowScale As Button
    Private WithEvents cmdFunctionSetting As Button
    ''' <summary>
    ''' This grid is a ComponentOne C1FlexGrid, so its events and cell model follow that library
    ''' rather than DataGridView.
    ''' </summary>
    Private WithEvents gridGunList As C1FlexGrid
    Private WithEvents cmdSankakuAddFile As Button
    Private WithEvents cmdSankakuDelete As Button
    Private WithEvents cmdSankakuAddNew As Button
    Private WithEvents radioSelecterMenseki As RadioButton
    Private WithEvents panelEditButton As FlowLayoutPanel
    Private WithEvents panelGunList As FlowLayoutPanel
    Private WithEvents panelGridSelecter As FlowLayoutPanel
    Private WithEvents radioSelecterGunList As RadioButton
    Private WithEvents panelGrid As FlowLayoutPanel
    Private WithEvents cmdInputStartValueCancel As Button
    Private WithEvents txtInputStartValueOutline As TextBox
    Private WithEvents lblInputStartValueTitleOutline As Label
    Private WithEvents radioSelecterSetting As RadioButton
    Private WithEvents panelSetting As FlowLayoutPanel
    Private WithEvents panelZumen As FlowLayoutPanel
    Private WithEvents lblZumenName As Label
    Private WithEvents lblZumenHen As Label
    Private WithEvents lblZumenKakko As Label
    Private WithEvents txtZumenKakko As TextBox
    Private WithEvents panelFont As FlowLayoutPanel
    Private WithEvents lblFontName As Label
    Private WithEvents lblFontSize As Label
    Private WithEvents lblFontBold As Label
    Private WithEvents cmdSaveSettingZumen As Button
    Private WithEvents PanelZoom As FlowLayoutPanel
    Private WithEvents cmdZoomIn As Button
    Private WithEvents cmdZoomOut As Button
#Enable Warning IDE1006 ' 命名スタイル
End Class
