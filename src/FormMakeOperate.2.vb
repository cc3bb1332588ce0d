' Sets up the form as an MDI child of frmMain and releases its designer components on disposal.
Imports C1.Win.C1FlexGrid
Imports EldeBex.Heron3.mdlSankaku
Imports EldeBex.Heron3.mdlUtil
Imports C1.C1Excel
Imports C1.Win.C1FlexGrid.Classic

Partial Friend Class FormMakeOperate
	Inherits System.Windows.Forms.Form

	'要素位置検索クラス　初期化時
	Friend gclsResizeObject As ClassResizeObject = New ClassResizeObject()

	''' <summary>
	''' Holds four entries, indexes 0 through 3, because VB array bounds are inclusive.
	''' </summary>
	Private henBackup(3) As gstructureHen

	Private clsTextBoxNumeric(8) As classHandleTextBoxNumeric


#Region "デザインコード"
	' FormはWindows フォーム デザイナによって必要です。
	' 変更はWindows フォーム デザイナを使用して行ってください。
	Public Sub New()
		MyBase.New()
		'この呼び出しは、Windows フォーム デザイナによって必要です。
		InitializeComponent()
		'フォームの親要素指定　これが無いと初期状態においてサイズ最大にした場合左上にフォームが表示される
		MdiParent = frmMain

	End Sub
	'Formはcomponentsのクリーンアップを上書きします。
	Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
		Try
			If disposing Then
				If Not components Is Nothing Then
					components.Dispose()

				End If
			End If
		Finally
			' Runs in Finally so the base form is still disposed if releasing components throws.
			MyBase.Dispose(disposing)
		End Try
	End Sub
	'ﾌｫｰﾑデザイナで必要です。


#End Region

End Class
