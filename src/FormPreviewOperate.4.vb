' Holds the handlers on the preview settings form that turn user edits into shared drawing state
' and then redraw the preview. Inputs come from text boxes, spin-style scroll bars, angle sliders,
' colour swatches and two grids. Accepted values are written into shared arrays: HyouPos,
' statusEtc, statusTitle and statusZumen. Then frmPreview.ClearScreen and RefreshPreview run, and
' clsUndo.MakeUndoData records an undo step. Most handlers turn on On Error Resume Next, so a
' failing statement is skipped and the error is cleared or reported at the end. The paired
' StartEdit and AfterEdit handlers share msBeofreText, so an edit is committed only when the text
' really changed.
Option Strict Off
Option Explicit On
Partial Friend Class FormPreviewOperate
	Inherits System.Windows.Forms.Form
	'面積の表
	
	Public Sub DrawMensekiGrid()
		On Error Resume Next
		' Returns before any work when the table array has not been created yet.
		If HyouPos Is Nothing Then
			Exit Sub
		End If
		
		HyouPos(1).Col1Left = 0
		HyouPos(1).Col2Left = HyouPos(1).Col1Left + ThatsNullNum(Me.txtMenseki0.Text)
		HyouPos(1).Col1Text = HyouPos(1).Col2Left - ThatsNullNum(Me.txtMenseki7.Text)
		HyouPos(1).Col3Left = HyouPos(1).Col2Left + ThatsNullNum(Me.txtMenseki1.Text)
		HyouPos(1).Col2Text = HyouPos(1).Col3Left - ThatsNullNum(Me.txtMenseki7.Text)
		HyouPos(1).Col4Left = HyouPos(1).Col3Left + ThatsNullNum(Me.txtMenseki2.Text)
		HyouPos(1).Col3Text = HyouPos(1).Col4Left - ThatsNullNum(Me.txtMenseki7.Text)
		HyouPos(1).Col5Left = HyouPos(1).Col4Left + ThatsNullNum(Me.txtMenseki3.Text)
		HyouPos(1).Col4Text = HyouPos(1).Col5Left - ThatsNullNum(Me.txtMenseki7.Text)
		HyouPos(1).Col6Left = HyouPos(1).Col5Left + ThatsNullNum(Me.txtMenseki4.Text)
		HyouPos(1).Col5Text = HyouPos(1).Col6Left - ThatsNullNum(Me.txtMenseki7.Text)
		HyouPos(1).TotalWidth = HyouPos(1).Col6Left + ThatsNullNum(Me.txtMenseki5.Text)
		HyouPos(1).Col6Text = HyouPos(1).Col6Left + ThatsNullNum(Me.txtMenseki7.Text)
		HyouPos(1).RowHeight = ThatsNullNum(txtMenseki6.Text)
		
		' Recomputes the same layout from the same boxes, so entry 1 ends with identical values.
		HyouPos(1).Col1Left = 0
		HyouPos(1).Col2Left = HyouPos(1).Col1Left + ThatsNullNum(txtMenseki0.Text)
		HyouPos(1).Col1Text = HyouPos(1).Col2Left - ThatsNullNum(txtMenseki7.Text)
		HyouPos(1).Col3Left = HyouPos(1).Col2Left + ThatsNullNum(txtMenseki1.Text)
		HyouPos(1).Col2Text = HyouPos(1).Col3Left - ThatsNullNum(txtMenseki7.Text)
		HyouPos(1).Col4Left = HyouPos(1).Col3Left + ThatsNullNum(txtMenseki2.Text)
		HyouPos(1).Col3Text = HyouPos(1).Col4Left - ThatsNullNum(txtMenseki7.Text)
		HyouPos(1).Col5Left = HyouPos(1).Col4Left + ThatsNullNum(txtMenseki3.Text)
		HyouPos(1).Col4Text = HyouPos(1).Col5Left - ThatsNullNum(txtMenseki7.Text)
		HyouPos(1).Col6Left = HyouPos(1).Col5Left + ThatsNullNum(txtMenseki4.Text)
		HyouPos(1).Col5Text = HyouPos(1).Col6Left - ThatsNullNum(txtMenseki7.Text)
		HyouPos(1).TotalWidth = HyouPos(1).Col6Left + ThatsNullNum(txtMenseki5.Text)
		HyouPos(1).Col6Text = HyouPos(1).Col6Left + ThatsNullNum(txtMenseki7.Text)
		HyouPos(1).RowHeight = ThatsNullNum(txtMenseki6.Text)
		
		Dim i As Integer
		' Entry 1's Clone is called with each entry from index 2 to the last. Index 0 is never
		' touched here.
		For i = 2 To HyouPos.Length - 1
			HyouPos(1).Clone(HyouPos(i))
		Next 
		
		' Table setup runs before the preview is cleared and redrawn, so the redraw sees the new
		' layout.
		SoukatuHyouSet()
		frmPreview.ClearScreen()
		frmPreview.RefreshPreview()
		
		If Err.Number <> 0 Then
			Err.Clear()
		End If
	End Sub
	'新式　枠色変更
	Private Sub picWakuColor_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles picWakuColor.Click, picWakuPattern.Click, picWakuFillColor.Click
		On Error Resume Next
		If sankakuGunCount = 0 Then
			Exit Sub
		End If
		
		' chgfl gates the preview refresh and the undo snapshot, so reopening a dialog and keeping
		' the same colour records nothing.
		Dim chgfl As Boolean
		If sender.Equals(picWakuColor) Then
			Using dialog As ColorDialog = New ColorDialog()
				dialog.Color = ColorTranslator.FromOle(statusEtc(3).IroOuter)
				' The dialog result is not checked. Cancelling leaves dialog.Color at its preset,
				' so the comparison below finds no change.
				dialog.ShowDialog()
				If statusEtc(3).IroOuter <> ColorTranslator.ToOle(dialog.Color) Then
					statusEtc(3).IroOuter = ColorTranslator.ToOle(dialog.Color)
					chgfl = True
				End If
				dialog.Dispose()
			End Using
			DrawColorBox(3)
		ElseIf sender.Equals(picWakuFillColor) Then 
			Using dialog As ColorDialog = New ColorDialog()
				dialog.Color = ColorTranslator.FromOle(statusEtc(3).IroInner)
				dialog.ShowDialog()
				If statusEtc(3).IroInner <> ColorTranslator.ToOle(dialog.Color) Then
					statusEtc(3).IroInner = ColorTranslator.ToOle(dialog.Color)
					chgfl = True
				End If
				dialog.Dispose()
			End Using
			' The pattern swatch is painted with the fill colour, so a new fill colour redraws
			' both swatch 4 and swatch 5.
			DrawColorBox(4)
			DrawColorBox(5)
		ElseIf sender.Equals(picWakuPattern) Then 
			' Cycles the hatch style through 0 to 7. For example, 7 becomes 8, which wraps back to
			' 0.
			statusEtc(3).IroStyle = statusEtc(3).IroStyle + 1
			If statusEtc(3).IroStyle > 7 Then
				statusEtc(3).IroStyle = 0
			End If
			DrawColorBox(5)
			chgfl = True
		End If
		
		If chgfl = True Then
			frmPreview.ClearScreen()
			frmPreview.RefreshPreview()
			clsUndo.MakeUndoData()
		End If
		
		If Err.Number <> 0 Then
			ErrorShori("fSettei-Picture3_Click")
		End If
	End Sub
	''' <summary>
	''' Repaints one swatch from statusEtc(3). Index 3 shows the outer colour, 4 the fill colour,
	''' and 5 a hatch of the fill colour in the current style. Any other index draws nothing here.
	''' </summary>
	Private Sub DrawColorBox(ByVal Index As Integer)
		On Error Resume Next
		If sankakuGunCount = 0 Then
			Exit Sub
		End If
		
		Select Case Index
			Case 3
				picWakuColor.BackColor = ColorTranslator.FromOle(statusEtc(3).IroOuter)
			Case 4
				picWakuFillColor.BackColor = ColorTranslator.FromOle(statusEtc(3).IroInner)
			Case 5
				' Disposes the old bitmap before replacing it, so each repaint does not leave a
				' GDI image behind.
				If picWakuPattern.Image IsNot Nothing Then
					picWakuPattern.Image.Dispose()
				End If
				picWakuPattern.Image = New Bitmap(picWakuPattern.Width, picWakuPattern.Height)
				Using g As Graphics = Graphics.FromImage(picWakuPattern.Image)
					Using br As Brush = GetBrushHatchStyle(statusEtc(3).IroInner, statusEtc(3).IroStyle, True)
						g.FillRectangle(br, 0, 0, picWakuPattern.Width, picWakuPattern.Height)
					End Using
				End Using
				picWakuPattern.Invalidate()
		End Select
		
		If Err.Number <> 0 Then
			ErrorShori("fSettei-DrawColorBox")
			Resume Next
		End If
	End Sub
	
	''' <summary>
	''' Numeric keypad shortcuts jump the angle sliders: 0 to 0, 1 to 180, 2 to 270 and 9 to 90. The
	''' value -1 means the key is not a shortcut, and then the slider is left alone.
	''' </summary>
	Private Sub sliderAngleOther_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles sliderScaleAngle.KeyDown, sliderHouiAngle.KeyDown
		On Error Resume Next
		Dim trb As TrackBar = TryCast(sender, TrackBar)
		Dim newVal As Integer = -1
		If e.KeyCode = Keys.NumPad0 Then
			newVal = 0
		End If
		If e.KeyCode = Keys.NumPad1 Then
			newVal = 180
		End If
		If e.KeyCode = Keys.NumPad2 Then
			newVal = 270
		End If
		If e.KeyCode = Keys.NumPad9 Then
			newVal = 90
		End If
		If newVal > -1 Then
			' Setting Value raises ValueChanged, which does the storing and redrawing.
			trb.Value = newVal
		End If
		If Err.Number <> 0 Then
            Err.Clear()
        End If
	End Sub
	''' <summary>
	''' Writes a slider's value into statusEtc(1) for the scale slider or statusEtc(2) for the other
	''' slider. The comparison with the stored angle skips the label update, redraw and undo when
	''' the value is already stored.
	''' </summary>
	Private Sub sliderAngleOther_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles sliderScaleAngle.ValueChanged, sliderHouiAngle.ValueChanged
		On Error Resume Next
		Dim trb As TrackBar = TryCast(sender, TrackBar)
		If trb.Equals(sliderScaleAngle) Then
			If statusEtc(1).Angle <> sliderScaleAngle.Value Then
				lblScaleAngleValue.Text = sliderScaleAngle.Value.ToString & "ﾟ"
				statusEtc(1).Angle = sliderScaleAngle.Value
				
				frmPreview.ClearScreen()
				frmPreview.RefreshPreview()
				clsUndo.MakeUndoData()
			End If
		Else
			If statusEtc(2).Angle <> sliderHouiAngle.Value Then
				lblHouiAngleValue.Text = sliderHouiAngle.Value.ToString & "ﾟ"
				statusEtc(2).Angle = sliderHouiAngle.Value
				
				frmPreview.ClearScreen()
				frmPreview.RefreshPreview()
				clsUndo.MakeUndoData()
			End If
		End If

		If Err.Number <> 0 Then
            Err.Clear()
        End If
	End Sub
	
	''' <summary>
	''' Live update of the frame width while typing. mnInitializing nonzero means the form is
	''' filling its controls, so that path is skipped. Hidden boxes are ignored.
	''' </summary>
	Private Sub txtWakuWidth_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtWakuWidth.TextChanged
		On Error Resume Next
		If mnInitializing <> 0 Then
			Exit Sub
		End If
		If txtWakuWidth.Visible = False Then
			Exit Sub
		End If
		
		' A CheckInputValue result of 0 is the only one that applies the text. The text is stored
		' unformatted in Sonota. No undo step is made here; that happens on Validating.
		If CheckInputValue(10,  _
			0.1D, _
			2,  _
			1,  _
			2, ThatsNullNum(txtWakuWidth.Text).ToString) = 0 Then
			statusEtc(3).Sonota = txtWakuWidth.Text
			frmPreview.ClearScreen()
			frmPreview.RefreshPreview()
		End If
		If Err.Number <> 0 Then
			Err.Clear()
		End If
	End Sub
	''' <summary>
	''' On leaving the box, the text is rewritten to one decimal place according to the check
	''' result. Results 1 and 8 become 0.1, 4 becomes 10, and anything else keeps the typed number.
	''' An undo step is recorded afterwards.
	''' </summary>
	Private Sub txtWakuWidth_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtWakuWidth.Validating
		On Error Resume Next
		Dim nRC As Integer
		nRC = CheckInputValue(10,  _
			0.1D, _
			2,  _
			1,  _
			2, ThatsNullNum(txtWakuWidth.Text).ToString)
		Select Case nRC
			Case 1
				txtWakuWidth.Text = FormatDecimalPlaces(0.1D,  _
				1)
			Case 4
				txtWakuWidth.Text = FormatDecimalPlaces(10,  _
				1)
			Case 8
				txtWakuWidth.Text = FormatDecimalPlaces(0.1D,  _
				1)
			Case Else
				txtWakuWidth.Text = FormatDecimalPlaces(ThatsNullNum(txtWakuWidth.Text),  _
				1)
		End Select
		clsUndo.MakeUndoData()
		If Err.Number <> 0 Then
			Err.Clear()
		End If
	End Sub
	''' <summary>
	''' All eight layout boxes share this handler. txtMenseki5 accepts up to 40 and the others up to
	''' 10, and each is checked from 0. An accepted value rebuilds the table layout at once.
	''' </summary>
	Private Sub txtMenseki_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMenseki0.TextChanged, txtMenseki1.TextChanged, txtMenseki2.TextChanged, txtMenseki3.TextChanged, txtMenseki4.TextChanged, txtMenseki7.TextChanged, txtMenseki5.TextChanged, txtMenseki6.TextChanged
		On Error Resume Next
		If mnInitializing <> 0 Then
			Exit Sub
		End If
		Dim mensekiSaidai As Decimal
		Dim txtB As TextBox = TryCast(sender, TextBox)
        If txtB.Equals(txtMenseki5) Then
            mensekiSaidai = 40
        Else
            mensekiSaidai = 10
        End If
        If txtB.Visible = False Then
            Exit Sub
        End If
        If CheckInputValue(mensekiSaidai,  _
        0D, _
        2,  _
        1,  _
        1, ThatsNullNum(txtB.Text).ToString) = 0 Then
            DrawMensekiGrid()
        End If
        If Err.Number <> 0 Then
            Err.Clear()
		End If
	End Sub
	''' <summary>
	''' Rewrites the box to one decimal place on leaving it. Results 1 and 8 become 0, 4 becomes the
	''' box's maximum (40 or 10), and other results keep the number. This check is given ThatsNull
	''' of the text rather than its numeric form.
	''' </summary>
	Private Sub txtMenseki_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtMenseki0.Validating, txtMenseki1.Validating, txtMenseki2.Validating, txtMenseki3.Validating, txtMenseki4.Validating, txtMenseki7.Validating, txtMenseki5.Validating, txtMenseki6.Validating
		On Error Resume Next
		Dim mensekiSaidai As Decimal
		Dim txtB As TextBox = TryCast(sender, TextBox)
        If txtB.Equals(txtMenseki5) Then
            mensekiSaidai = 40
        Else
            mensekiSaidai = 10
        End If
        Dim nRC As Integer
        nRC = CheckInputValue(mensekiSaidai,  _
        0D, _
        2,  _
        1,  _
        1, ThatsNull(txtB.Text))
        Select Case nRC
            Case 1
                txtB.Text = FormatDecimalPlaces(0D,  _
                1)
            Case 4
                txtB.Text = FormatDecimalPlaces(mensekiSaidai,  _
                1)
            Case 8
                txtB.Text = FormatDecimalPlaces(0D,  _
                1)
            Case Else
                txtB.Text = FormatDecimalPlaces(ThatsNullNum(txtB.Text),  _
                1)
        End Select
        clsUndo.MakeUndoData()
        If Err.Number <> 0 Then
            Err.Clear()
        End If
	End Sub
	''' <summary>
	''' Keeps at most the first two characters of the bracket text. For example, "ABC" is stored as
	''' "AB". Triangle names and their positions are then redone and the tables rebuilt before the
	''' redraw.
	''' </summary>
	Private Sub txtZumenKakko_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtZumenKakko.TextChanged
	    On Error Resume Next
        If mnInitializing > 0 Then
            Exit Sub
        End If

        gsSankakuNameKakko = ThatsNull(txtZumenKakko.Text)
		If gsSankakuNameKakko.Length > 2 Then
			gsSankakuNameKakko = gsSankakuNameKakko.Substring(0, 2)
		End If
		TriangleNameTuke()
		TriangleNameItiAll()
		HyouSet(HyouKazu)
		frmPreview.ClearScreen()
		frmPreview.RefreshPreview()
		
		clsUndo.MakeUndoData()
		If Err.Number <> 0 Then
			Err.Clear()
		End If
	End Sub
	''' <summary>
	''' Compares the cell with the text saved by gridTitle_StartEdit and stores it only when it
	''' changed. Grid row r maps to statusTitle(r + 1).
	''' </summary>
	Private Sub gridTitle_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles gridTitle.AfterEdit
		On Error Resume Next
		If msBeofreText <> ThatsNull(gridTitle(e.Row, e.Col)) Then
			statusTitle(gridTitle.Row + 1).Sonota = ThatsNull(gridTitle(e.Row, e.Col))
			frmPreview.ClearScreen()
			frmPreview.RefreshPreview()
			clsUndo.MakeUndoData()
		End If
		gridTitle.ImeMode = System.Windows.Forms.ImeMode.On
		If Err.Number <> 0 Then
			Err.Clear()
		End If
	End Sub
	Private Sub gridTitle_StartEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles gridTitle.StartEdit
		On Error Resume Next
		msBeofreText = ThatsNull(gridTitle(e.Row, e.Col))
		If Err.Number <> 0 Then
			Err.Clear()
		End If
	End Sub
	Private Sub gridTitle_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles gridTitle.Click
		On Error Resume Next
		' The delete button is enabled only when at least one title exists.
		cmdTitleDelete.Enabled = titleCount > 0
		If Err.Number <> 0 Then
			Err.Clear()
		End If
	End Sub
	Private Sub gridTitle_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles gridTitle.Enter
		On Error Resume Next
		gridTitle.ImeMode = System.Windows.Forms.ImeMode.On
		If Err.Number <> 0 Then
			Err.Clear()
		End If
	End Sub
	
	Private Sub gridTitle_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles gridTitle.MouseDown
		On Error Resume Next
		gridTitle.ImeMode = System.Windows.Forms.ImeMode.On
		If Err.Number <> 0 Then
			Err.Clear()
		End If
	End Sub
	
	''' <summary>
	''' Refreshes the font controls for the newly selected title cell.
	''' </summary>
	Private Sub gridTitle_RowColChange(ByVal sender As Object, ByVal e As System.EventArgs) Handles gridTitle.RowColChange
		On Error Resume Next
		SetFontData()
		If Err.Number <> 0 Then
			Err.Clear()
		End If
	End Sub
	Private Sub gridTitle_SelChange(ByVal sender As Object, ByVal e As System.EventArgs) Handles gridTitle.SelChange
		On Error Resume Next
		gridTitle.ImeMode = System.Windows.Forms.ImeMode.Hiragana
		If Err.Number <> 0 Then
			Err.Clear()
		End If
	End Sub
	''' <summary>
	''' Each scroll bar works as a spin button that rests at value 1. Value 2 steps its text box
	''' down by 0.1 and value 0 steps it up by 0.1, within 0 and the box's maximum. For example, 3.0
	''' with value 2 becomes 2.9.
	''' </summary>
	Private Sub VScroll1_Change(ByVal sender As Object, ByVal e As System.EventArgs) Handles vscMenseki0.ValueChanged, vscMenseki1.ValueChanged, vscMenseki2.ValueChanged, vscMenseki3.ValueChanged, vscMenseki4.ValueChanged, vscMenseki5.ValueChanged, vscMenseki6.ValueChanged, vscMenseki7.ValueChanged
		On Error Resume Next
		Dim vscBar As VScrollBar = TryCast(sender, VScrollBar)
		' Resetting the bar to 1 below raises this event again, and this check ends that second
		' call.
		If vscBar.Value = 1 Then
			Exit Sub
		End If
		Dim idx As Integer = GetVscrollIndexColWidth(vscBar)
		Dim txtB As TextBox = GetTextboxColWidth(idx)
		Dim mensekiSaidai As Decimal
		If txtB.Equals(txtMenseki5) Then
			mensekiSaidai = 40
		Else
			mensekiSaidai = 10
		End If
		If vscBar.Value = 2 AndAlso ThatsNullNum(txtB.Text) > 0 Then
			txtB.Text = FormatDecimalPlaces(ThatsNullNum(txtB.Text) - 0.1D,  _
			1)
		ElseIf vscBar.Value = 0 AndAlso ThatsNullNum(txtB.Text) < mensekiSaidai Then 
			txtB.Text = FormatDecimalPlaces(ThatsNullNum(txtB.Text) + 0.1D,  _
			1)
		Else
			' When no step applies, a value already outside 0 to the maximum is clamped to the
			' nearer bound.
			If ThatsNullNum(txtB.Text) < 0 Then
				txtB.Text = FormatDecimalPlaces(0D,  _
				1)
			ElseIf ThatsNullNum(txtB.Text) > mensekiSaidai Then 
				txtB.Text = FormatDecimalPlaces(mensekiSaidai,  _
				1)
			End If
		End If
		vscBar.Value = 1
		' Setting the text also runs txtMenseki_TextChanged. The preview refresh and undo step
		' below run even when the text did not change.
		If txtB.Visible = True Then
			DrawMensekiGrid()
		End If
		frmPreview.ClearScreen()
		frmPreview.RefreshPreview()
		clsUndo.MakeUndoData()
		If Err.Number <> 0 Then
			Err.Clear()
		End If
	End Sub
	
	''' <summary>
	''' Forwards only the end of a scroll gesture to the change handler. If that handler already ran
	''' and reset the bar to 1, the forwarded call exits at its first check.
	''' </summary>
	Private Sub VScroll1_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles vscMenseki0.Scroll, vscMenseki1.Scroll, vscMenseki2.Scroll, vscMenseki3.Scroll, vscMenseki4.Scroll, vscMenseki5.Scroll, vscMenseki6.Scroll, vscMenseki7.Scroll
		On Error Resume Next
		Select Case e.Type
			Case ScrollEventType.EndScroll
				Call VScroll1_Change(sender, New System.EventArgs)
		End Select
		If Err.Number <> 0 Then
			Err.Clear()
		End If
	End Sub
	''' <summary>
	''' Maps indexes 0 to 6 to their layout boxes. Every other index, including the 8 that
	''' GetVscrollIndexColWidth returns for an unknown bar, gives txtMenseki7.
	''' </summary>
	Private Function GetTextboxColWidth(ByVal index As Integer) As TextBox
		On Error Resume Next
		Select Case index
			Case 0
				Return txtMenseki0
			Case 1
				Return txtMenseki1
			Case 2
				Return txtMenseki2
			Case 3
				Return txtMenseki3
			Case 4
				Return txtMenseki4
			Case 5
				Return txtMenseki5
			Case 6
				Return txtMenseki6
			Case Else
				Return txtMenseki7
		End Select
		If Err.Number <> 0 Then
			Err.Clear()
		End If
	End Function
	
	''' <summary>
	''' Reverse of GetTextboxColWidth. Any box other than txtMenseki0 to txtMenseki6 gives 7.
	''' </summary>
	Private Function GetTextboxIndexColWidth(ByVal txtSource As TextBox) As Integer
		On Error Resume Next
		If txtSource.Equals(txtMenseki0) Then
			Return 0
		ElseIf txtSource.Equals(txtMenseki1) Then 
			Return 1
		ElseIf txtSource.Equals(txtMenseki2) Then 
			Return 2
		ElseIf txtSource.Equals(txtMenseki3) Then 
			Return 3
		ElseIf txtSource.Equals(txtMenseki4) Then 
			Return 4
		ElseIf txtSource.Equals(txtMenseki5) Then 
			Return 5
		ElseIf txtSource.Equals(txtMenseki6) Then 
			Return 6
		End If
		
		Return 7
		If Err.Number <> 0 Then
			Err.Clear()
		End If
	End Function
	''' <summary>
	''' Maps indexes 0 to 6 to their scroll bars. Every other index gives vscMenseki7.
	''' </summary>
	Private Function GetVscrollColWidth(ByVal index As Integer) As VScrollBar
		On Error Resume Next
		Select Case index
			Case 0
				Return vscMenseki0
			Case 1
				Return vscMenseki1
			Case 2
				Return vscMenseki2
			Case 3
				Return vscMenseki3
			Case 4
				Return vscMenseki4
			Case 5
				Return vscMenseki5
			Case 6
				Return vscMenseki6
			Case Else
				Return vscMenseki7
		End Select
		
		If Err.Number <> 0 Then
			Err.Clear()
		End If
	End Function
	''' <summary>
	''' Maps the eight scroll bars to 0 to 7. An unrecognised bar gives 8.
	''' </summary>
	Private Function GetVscrollIndexColWidth(ByVal vscSource As VScrollBar) As Integer
		On Error Resume Next
		If vscSource.Equals(vscMenseki0) Then
			Return 0
		ElseIf vscSource.Equals(vscMenseki1) Then 
			Return 1
		ElseIf vscSource.Equals(vscMenseki2) Then 
			Return 2
		ElseIf vscSource.Equals(vscMenseki3) Then 
			Return 3
		ElseIf vscSource.Equals(vscMenseki4) Then 
			Return 4
		ElseIf vscSource.Equals(vscMenseki5) Then 
			Return 5
		ElseIf vscSource.Equals(vscMenseki6) Then 
			Return 6
		ElseIf vscSource.Equals(vscMenseki7) Then 
			Return 7
		End If
		
		Return 8
		If Err.Number <> 0 Then
			Err.Clear()
		End If
	End Function
	''' <summary>
	''' Loads the selected group row's settings into the side controls. Row 0 is skipped because
	''' statusZumen and sankakuFile are indexed directly by grid row from 1.
	''' </summary>
	Private Sub gridGunList_EnterCell(ByVal sender As Object, ByVal e As System.EventArgs) Handles gridGunList.EnterCell
		On Error Resume Next
		If gridGunList.Row < 1 Then
			Exit Sub
		End If
		With gridGunList
			sliderGunAngle.Value = statusZumen(.Row).Angle
			lblAngle.Text = Yukosuti(statusZumen(.Row).Angle).ToString & "ﾟ"
			txtGunName.Text = statusZumen(.Row).Sonota
			
			' Types 0 and 1 both select the first option. A type outside 0 to 4 leaves the options
			' as they were.
			Select Case sankakuFile(.Row).MensekiType
				Case 0
					optGunCalc0.Checked = True
				Case 1
					optGunCalc0.Checked = True
				Case 2
					optGunCalc1.Checked = True
				Case 3
					optGunCalc2.Checked = True
				Case 4
					optGunCalc3.Checked = True
			End Select
			' The page_center bit of HyoujiSettei chooses between the two display options.
			If (statusZumen(.Row).HyoujiSettei And enumHyoujiSettei.page_center) = 0 Then
				optGunDisplay0.Checked = True
			Else
				optGunDisplay1.Checked = True
			End If
		End With
		DrawColorBox(0, gridGunList.Row)
		DrawColorBox(1, gridGunList.Row)
		DrawColorBox(2, gridGunList.Row)
		SetFontData()
		If Err.Number <> 0 Then
			Err.Clear()
		End If
	End Sub
	''' <summary>
	''' Commits a renamed group only when the text differs from the one saved at StartEdit, and
	''' mirrors it into txtGunName. No redraw or undo step happens here.
	''' </summary>
	Private Sub gridGunList_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles gridGunList.AfterEdit
		On Error Resume Next
		If msBeofreText <> ThatsNull(gridGunList(gridGunList.Row, gridGunList.Col)) Then
			statusZumen(gridGunList.Row).Sonota = ThatsNull(gridGunList(gridGunList.Row, gridGunList.Col))
			txtGunName.Text = statusZumen(gridGunList.Row).Sonota
		End If
		If Err.Number <> 0 Then
			Err.Clear()
		End If
	End Sub
	
	Private Sub gridGunList_AfterRowColChange(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RangeEventArgs) Handles gridGunList.AfterRowColChange
		On Error Resume Next
		' Only column 1 is editable, and it uses Hiragana input. The other columns are read-only
		' with the IME off.
		If gridGunList.Col = 1 Then
			gridGunList.AllowEditing = True
			gridGunList.ImeMode = System.Windows.Forms.ImeMode.Hiragana
		Else
			gridGunList.AllowEditing = False
			gridGunList.ImeMode = System.Windows.Forms.ImeMode.Off
		End If
		If Err.Number <> 0 Then
			Err.Clear()
		End If
	End Sub
	
	''' <summary>
	''' Saves the cell text into msBeofreText, the same field the title grid uses, so AfterEdit can
	''' detect a real change.
	''' </summary>
	Private Sub gridGunList_StartEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles gridGunList.StartEdit
		On Error Resume Next
		msBeofreText = ThatsNull(gridGunList(gridGunList.Row, gridGunList.Col))
		If Err.Number <> 0 Then
			Err.Clear()
		End If
	End Sub

End Class
