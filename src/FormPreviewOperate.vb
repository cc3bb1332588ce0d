' Declares the controls and state of an MDI child form, whose constructor builds the designer
' controls and then attaches the form to frmMain as its MDI parent. Fields keep a resize helper,
' numeric text box handlers, earlier text values and initialization flags.
Imports EldeBex.Heron3.PublicModuleDeclare
Imports EldeBex.PublicModuleFileDialog
Imports EldeBex.PublicModule
Imports System.Math
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports System.Runtime.InteropServices

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class FormPreviewOperate
    Inherits System.Windows.Forms.Form

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' The four point text boxes are declared WithEvents, so Handles clauses can bind to their
    ''' events.
    ''' </summary>
    Friend WithEvents txtPointLeft As System.Windows.Forms.TextBox
    Friend WithEvents txtPointTop As System.Windows.Forms.TextBox
    Friend WithEvents lblHyouMenseki As System.Windows.Forms.Label
    Friend WithEvents txtPointRight As System.Windows.Forms.TextBox
    Friend WithEvents txtPointBottom As System.Windows.Forms.TextBox
    Friend WithEvents lblFunction As System.Windows.Forms.Label
    Friend WithEvents lblKoujyoSort As System.Windows.Forms.Label
    Friend WithEvents lblGunList As System.Windows.Forms.Label
    Friend WithEvents lblSoukatu As System.Windows.Forms.Label
    Friend WithEvents cboFontNameAll As System.Windows.Forms.ComboBox
    Friend WithEvents PanelFontNameAll As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents LabelBackgroundPic As System.Windows.Forms.Label
    Friend WithEvents LabelBackgroundPicA As System.Windows.Forms.Label
    Friend WithEvents LabelBackgroundPicB As System.Windows.Forms.Label

    ''' <summary>
    ''' Holds the enum's zero value until it is assigned.
    ''' </summary>
    Friend geShowMode As genumShowMode

    ''' <summary>
    ''' This is Friend, so other types in the assembly can read or replace the resize helper. It is
    ''' created with the form.
    ''' </summary>
    Friend gclsResizeObject As ClassResizeObject = New ClassResizeObject()
    ''' <summary>
    ''' The array is Nothing until it is sized, so it must be allocated before elements are used.
    ''' </summary>
    Private clsTextBoxNumeric() As classHandleTextBoxNumeric
    Private msBeofreText As String
    Private msBeofreTextSoukatu As String ' 総括表の編集履歴を残すため
    Private mbChangingTextMenseki As Boolean
    Private mnInitializing As Byte
    ''' <summary>
    ''' The values 1 and 2 are distinct single bits, so both flags can be combined in one Byte
    ''' without overlapping.
    ''' </summary>
    Private mnInitializingFlag1 As Byte = 1
    Private mnInitializingFlag2 As Byte = 2
    Friend gbResetWakuList As Boolean

    ''' <summary>
    ''' InitializeComponent must run before MdiParent is set. Assigning MdiParent throws if frmMain
    ''' is not an MDI container.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        'この呼び出しは、Windows フォーム デザイナによって必要です。
        InitializeComponent()
        'フォームの親要素指定
        MdiParent = frmMain
    End Sub

End Class
