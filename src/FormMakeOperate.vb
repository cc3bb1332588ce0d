' Declares the designer-side members of a partial form: combo boxes, labels, check boxes and a
' split container held as WithEvents fields, so Handles clauses can bind to their events. It also
' declares two Friend mode fields and the two enums that supply their values. Each mode field
' starts at eNone, because a new field holds zero. The private text, count and flag fields are not
' assigned in this part.
Imports C1.Win.C1FlexGrid

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Friend Class FormMakeOperate
    Inherits System.Windows.Forms.Form

    'デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    Friend WithEvents cboDebugScreenSize As System.Windows.Forms.ComboBox
    Friend WithEvents lblEdit As System.Windows.Forms.Label
    Friend WithEvents lblFunction As System.Windows.Forms.Label
    Friend WithEvents lblGunList As System.Windows.Forms.Label
    Friend WithEvents splitContainerMake As System.Windows.Forms.SplitContainer
    Friend WithEvents lblGridSelecter As System.Windows.Forms.Label
    Friend WithEvents lblMenseki As System.Windows.Forms.Label
    Friend WithEvents lblZumen As System.Windows.Forms.Label
    Friend WithEvents cboZumenName As System.Windows.Forms.ComboBox
    Friend WithEvents cboZumenHen As System.Windows.Forms.ComboBox
    Friend WithEvents lblFont As System.Windows.Forms.Label
    Friend WithEvents cboFontName As System.Windows.Forms.ComboBox
    Friend WithEvents cboFontSize As System.Windows.Forms.ComboBox
    Friend WithEvents chkFontBold As System.Windows.Forms.CheckBox
    Friend WithEvents chkFontItalic As System.Windows.Forms.CheckBox
    Friend WithEvents chkFontUnderLine As System.Windows.Forms.CheckBox
    Friend WithEvents chkFontStrikeOut As System.Windows.Forms.CheckBox
    Friend WithEvents lblZoom As Label
    Friend WithEvents chkAutoZoom As CheckBox

    Friend geShowMode As FormMakeOperate.genumShowMode
    Friend geShowGridMode As FormMakeOperate.genumShowGridMode

    'リサイズクラス
    ''' <summary>
    ''' String fields start as Nothing, not as an empty string. A comparison that must tell "never
    ''' set" apart from "set to empty" has to check for Nothing explicitly.
    ''' </summary>
    Private msBeofreText As String
    Private msBeofreTextMenseki As String

    Private henCountBackup As Integer

    ''' <summary>
    ''' Starts False until code sets it.
    ''' </summary>
    Private mbInitializing As Boolean

    ''' <summary>
    ''' With no explicit values, members number 0 to 9 in declaration order, so inserting or
    ''' reordering members changes the integer behind each mode.
    ''' </summary>
    Friend Enum genumShowMode As Integer
        eNone
        eStart
        eInputStart
        eInputStart2
        eNormal
        eInput
        eInputAddStart
        eInputAddStart2
        eSetScale
        eTemporaryScale
    End Enum

    ''' <summary>
    ''' Numbered 0 to 3 in order, with eNone as 0, the default value of geShowGridMode.
    ''' </summary>
    Friend Enum genumShowGridMode As Integer
        eNone
        eMenseki
        eGunList
        eSetting
    End Enum

End Class
