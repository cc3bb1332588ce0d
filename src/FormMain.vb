' Main window that hosts the globally held child forms and keeps them laid out inside its client
' area. Closing asks for confirmation, then closes and disposes the child forms and disposes
' clsUndo. Resizing recomputes the shared gwDispWidth and gwDispHeight and places the children in
' that area. SetTitle builds the caption from the current file, staff mode and program mode.
Option Strict Off
Option Explicit On

Imports System.Windows.Forms
Friend Class FormMain
	Inherits System.Windows.Forms.Form
	

	Private Sub FormMain_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
		On Error Resume Next


		' A Windows shutdown or a Task Manager close returns at once, with no prompt and no child
		' disposal, so the close goes ahead.
		Select Case e.CloseReason
			Case CloseReason.WindowsShutDown, CloseReason.TaskManagerClosing
				Exit Sub
		End Select

		Dim spMessage As String
		If gbEdited Then
			spMessage = "編集中の図面を破棄して、「求積ランド｣を終了します。よろしいですか？"
		Else
			spMessage = "「求積ランド｣を終了しますか？"
		End If
		' No is the default button, so pressing Enter never discards edits. Answering No cancels
		' before any child form is disposed.
		'Mono では Esc や閉じるボタンが Cancel を返すので、Yes のときだけ進む
		If MsgBox(spMessage, MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, gsMessageboxTitle) <> MsgBoxResult.Yes Then
			e.Cancel = True
			Exit Sub
		End If


		' Each child is closed and disposed only if it exists; any error is skipped by On Error
		' Resume Next.
		If Not frmSwitch Is Nothing Then frmSwitch.Close() : frmSwitch.Dispose()
		If Not frmMake Is Nothing Then frmMake.Close() : frmMake.Dispose()
		If Not frmMakeOperate Is Nothing Then frmMakeOperate.Close() : frmMakeOperate.Dispose()
		If Not frmPreview Is Nothing Then frmPreview.Close() : frmPreview.Dispose()
		If Not frmPreviewOperate Is Nothing Then frmPreviewOperate.Close() : frmPreviewOperate.Dispose()
		If Not clsUndo Is Nothing Then clsUndo.Dispose()

		' Clearing here keeps a suppressed disposal error from remaining in Err after the handler
		' returns.
		If Err.Number <> 0 Then Err.Clear()

	End Sub

	''' <summary>
	''' Mono の終了処理は子フォームの全コントロールの Validating を起こすので、メイン画面では検証しない。
	''' </summary>
	Public Overrides Function ValidateChildren() As Boolean
		Return True
	End Function

	Private Sub FormMain_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Resize
		On Error Resume Next

		Dim Wktmp As Integer
		If Not (frmMain Is Nothing) Then

			' The usable area is the client size minus the 3D border on both sides, minus 1; for
			' example, a width of 1000 with a border of 2 gives 995.
			gwDispHeight = frmMain.ClientSize.Height - SystemInformation.Border3DSize.Height * 2 - 1
			gwDispWidth = frmMain.ClientSize.Width - SystemInformation.Border3DSize.Width * 2 - 1

			' This is two thirds of the width, converted to Integer: 995 / 3 * 2 = 663.33, which
			' becomes 663. The switch bar takes this width, 32 high, at the top left.
			Wktmp = gwDispWidth / 3 * 2

			If Not frmSwitch Is Nothing Then frmSwitch.SetBounds(0, 0, Wktmp, 32)

			If Not frmMake Is Nothing Then
				' The editing form fills the left part below the switch bar, and its operate form
				' takes the remaining right strip at full height.
				frmMake.SetBounds(0, frmSwitch.Height, Wktmp, gwDispHeight - frmSwitch.Height)
				frmMakeOperate.SetBounds(frmMake.Width, 0, gwDispWidth - frmMake.Width, gwDispHeight)
			End If

			If Not frmPreview Is Nothing Then
				' Preview uses the same bounds as the make pair, so either pair fits the same
				' layout.
				frmPreview.SetBounds(0, frmSwitch.Height, Wktmp, gwDispHeight - frmSwitch.Height)
				frmPreviewOperate.SetBounds(frmPreview.Width, 0, gwDispWidth - frmPreview.Width, gwDispHeight)
			End If

		End If

		If Err.Number <> 0 Then Err.Clear()

	End Sub

	Friend Sub SetTitle()

		Dim spnowfilename = "無題"
		' The name from the first sankakuFile entry is shown only when that file exists on disk;
		' otherwise the title shows "無題".
		If System.IO.File.Exists(sankakuFile(1).NowFilePath & sankakuFile(1).NowFileName) Then
			spnowfilename = sankakuFile(1).NowFilePath & sankakuFile(1).NowFileName
		End If
		Dim spStaff = ""
		If gbStaffMode Then
			spStaff = "- スタッフモード"
		End If
		' Every mode except eMakeDemo and eMakeDoc shows the file name and the staff suffix.
		If geProgMode = genumProgMode.eNormal Then
			Text = "求積ランド３　[" & spnowfilename & "]" & spStaff
		ElseIf geProgMode = genumProgMode.eMakeDemo OrElse geProgMode = genumProgMode.eMakeDoc Then
			Text = "求積ランド３"
		Else
			Text = "求積ランド３　[" & spnowfilename & "]" & spStaff
		End If

	End Sub
End Class
